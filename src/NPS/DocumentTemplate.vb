' Holds a named document template, defined either by a size and background colour or by a source
' string, and renders it for display through ToString.
Imports System.Drawing

Public Class DocumentTemplate
    Public Property Name As String = ""
    Public Property Size As Size = New Size(0, 0)
    Public Property BackColor As String = ""
    Public Property Source As String
    Property Internal As Boolean

    Public Sub New()

    End Sub

    Public Sub New(Name As String, Size As Size, BackColor As String, Optional Internal As Boolean = True)
        Me.Name = Name
        Me.Size = Size
        Me.BackColor = BackColor
        Me.Internal = Internal
    End Sub

    Public Sub New(Name As String, Source As String)
        Me.Name = Name
        Me.Source = Source
        Me.Internal = False
    End Sub

    ''' <summary>
    ''' An unnamed template shows only its size, such as "800x600". A named one with a positive size
    ''' shows "Letter (800x600)", and otherwise just the name, since source-based templates keep a
    ''' 0x0 size.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me.Name = "" Then
            Return Me._Size.Width & "x" & Me._Size.Height
        Else
            If Me.Size.Width > 0 AndAlso Me.Size.Height > 0 Then
                Return Me._Name & " (" & Me._Size.Width & "x" & Me._Size.Height & ")"
            Else
                Return Me.Name
            End If
        End If
    End Function
End Class
