' Adapts an NPSProfessionalColorTableEx to the ISkinColorTable interface: each interface property
' reads the matching color from the wrapped table at call time, so later changes to that table
' show through without rebuilding the adapter. Two properties map to differently named source
' members, and extended colors are not supplied at all.
Option Explicit On
Option Infer Off
Imports System.Drawing

''' <summary>
''' Read-only wrapper that defines no colors of its own; every value comes from Source except the
''' result of GetExtendedColor.
''' </summary>
Public Class ExtensionSkinColorTable : Implements ISkinColorTable
    ''' <summary>
    ''' Set once by the constructor and never replaced; every property getter reads from it, so a
    ''' Nothing source makes each property read throw a NullReferenceException.
    ''' </summary>
    Private Source As NPSProfessionalColorTableEx
    ''' <summary>
    ''' Stores the given table as is, without validation, so a missing table only surfaces on the
    ''' first property read.
    ''' </summary>
    Public Sub New(Source As NPSProfessionalColorTableEx)
        Me.Source = Source
    End Sub
    ''' <summary>
    ''' The properties from here on forward one-to-one to members of the same name, except Panel and
    ''' PanelInactive.
    ''' </summary>
    Public ReadOnly Property WindowBase As Color Implements ISkinColorTable.WindowBase
        Get
            Return Source.WindowBase
        End Get
    End Property
    Public ReadOnly Property WindowBackground As Color Implements ISkinColorTable.WindowBackground
        Get
            Return Source.WindowBackground
        End Get
    End Property
    Public ReadOnly Property ApplicationWorkspace As Color Implements ISkinColorTable.ApplicationWorkspace
        Get
            Return Source.ApplicationWorkspace
        End Get
    End Property
    ''' <summary>
    ''' The interface's single Panel color is taken from the middle stop of the source's panel
    ''' gradient; no other gradient stop reaches callers through this adapter.
    ''' </summary>
    Public ReadOnly Property Panel As Color Implements ISkinColorTable.Panel
        Get
            Return Source.PanelGradientMiddle
        End Get
    End Property
    ''' <summary>
    ''' Likewise maps to the source's inactive gradient color rather than to a member named
    ''' PanelInactive.
    ''' </summary>
    Public ReadOnly Property PanelInactive As Color Implements ISkinColorTable.PanelInactive
        Get
            Return Source.PanelGradientInactive
        End Get
    End Property
    Public ReadOnly Property PanelBorder As Color Implements ISkinColorTable.PanelBorder
        Get
            Return Source.PanelBorder
        End Get
    End Property
    Public ReadOnly Property PanelLogicalBorder As Color Implements ISkinColorTable.PanelLogicalBorder
        Get
            Return Source.PanelLogicalBorder
        End Get
    End Property
    Public ReadOnly Property ModernBackground As Color Implements ISkinColorTable.ModernBackground
        Get
            Return Source.ModernBackground
        End Get
    End Property
    Public ReadOnly Property ModernForeground As Color Implements ISkinColorTable.ModernForeground
        Get
            Return Source.ModernForeground
        End Get
    End Property
    Public ReadOnly Property ModernAccentBackground As Color Implements ISkinColorTable.ModernAccentBackground
        Get
            Return Source.ModernAccentBackground
        End Get
    End Property
    Public ReadOnly Property ModernAccentBackgroundHover As Color Implements ISkinColorTable.ModernAccentBackgroundHover
        Get
            Return Source.ModernAccentBackgroundHover
        End Get
    End Property
    Public ReadOnly Property ModernAccentBackgroundPressed As Color Implements ISkinColorTable.ModernAccentBackgroundPressed
        Get
            Return Source.ModernAccentBackgroundPressed
        End Get
    End Property
    Public ReadOnly Property ModernAccentForeground As Color Implements ISkinColorTable.ModernAccentForeground
        Get
            Return Source.ModernAccentForeground
        End Get
    End Property
    Public ReadOnly Property ModernAccentLink As Color Implements ISkinColorTable.ModernAccentLink
        Get
            Return Source.ModernAccentLink
        End Get
    End Property
    Public ReadOnly Property ModernAccentLinkHover As Color Implements ISkinColorTable.ModernAccentLinkHover
        Get
            Return Source.ModernAccentLinkHover
        End Get
    End Property
    Public ReadOnly Property ModernAccentSubtleHover As Color Implements ISkinColorTable.ModernAccentSubtleHover
        Get
            Return Source.ModernAccentSubtleHover
        End Get
    End Property
    Public ReadOnly Property DialogControls As Color Implements ISkinColorTable.DialogControls
        Get
            Return Source.DialogControls
        End Get
    End Property
    Public ReadOnly Property MenuText As Color Implements ISkinColorTable.MenuText
        Get
            Return Source.MenuText
        End Get
    End Property
    Public ReadOnly Property ControlText As Color Implements ISkinColorTable.ControlText
        Get
            Return Source.ControlText
        End Get
    End Property
    ''' <summary>
    ''' Returns Color.Empty for every element name, including Nothing, so callers that test for
    ''' Color.Empty fall back to their own default.
    ''' </summary>
    Public Function GetExtendedColor(Element As String) As Color Implements ISkinColorTable.GetExtendedColor
        Return Color.Empty
    End Function
End Class
