' Turns each pixel of a four-channel byte image into a tinted sepia tone. It averages the colour
' channels, adds optional random grain, then shifts red, green and blue by intensity and
' temperature offsets. The constructor creates Parameters and fills in defaults, which the host
' can change before calling ApplyFilter. ApplyFilter walks the source row by row, writes dest, and
' reports progress and checks CancelFilter on every 16th row.
Imports Zentavia.NPS.ExtensionModel
Imports Zentavia.NPS.Core
Imports System.Drawing

Public Class Sepia
    Implements INPSFilter
    Implements INPSHostedExtension

    ''' <summary>
    ''' Expose the local parameter dictionary to outer part
    ''' </summary>
    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    ''' <summary>
    ''' The name displayed on the UI
    ''' </summary>
    Public Property DisplayName As String Implements INPSFilter.DisplayName

    ''' <summary>
    ''' The name used for internal communication, should be unique.
    ''' </summary>
    Public Property InternalName As String Implements INPSFilter.InternalName

    ''' <summary>
    ''' Expose the ProgressNotifier to host
    ''' </summary>
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    ''' <summary>
    ''' Should filter stop?
    ''' </summary>
    Public Property CancelFilter As Boolean Implements INPSFilter.CancelFilter


    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' Set default params
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        ' Values are stored as strings ("64") in the String dictionary and parsed back to Integer
        ' in ApplyFilter.
        Parameters.Item("Intensity") = 64
        Parameters.Item("Temperature") = 0
        Parameters.Item("Grain") = 0
    End Sub

    ''' <summary>
    ''' Real operation will be finished here
    ''' </summary>
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim intensity As Integer = CType(Parameters.Item("Intensity"), Integer)
        Dim temp As Integer = CType(Parameters.Item("Temperature"), Integer)
        Dim grain As Integer = CType(Parameters.Item("Grain"), Integer)
        Dim bSrc, gSrc, rSrc, aSrc, gray As Integer
        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1

                bSrc = source(x, y, 0)
                gSrc = source(x, y, 1)
                rSrc = source(x, y, 2)
                aSrc = source(x, y, 3)
                ' Average of the three colour channels plus noise from about -grain/2 up to
                ' grain/2; with grain 0 no noise is added.
                gray = ((rSrc + gSrc + bSrc) \ 3) + Rnd() * grain - grain / 2
                ' With defaults (intensity 64, temperature 0), a grey of 100 gives red 164, green
                ' 132 and blue 100; a positive temperature raises red and lowers green and blue.
                rSrc = gray + (intensity + temp)
                gSrc = gray + ((intensity - temp) / 2)
                bSrc = gray - temp / 2
                aSrc = aSrc
                ' Results are kept within 0..255 so the CByte conversions below cannot overflow.
                If rSrc < 0 Then rSrc = 0
                If gSrc < 0 Then gSrc = 0
                If bSrc < 0 Then bSrc = 0
                If rSrc > 255 Then rSrc = 255
                If gSrc > 255 Then gSrc = 255
                If bSrc > 255 Then bSrc = 255
                dest(x, y, 0) = CByte(If(bSrc < 0, 0, If(bSrc > 255, 255, bSrc)))
                dest(x, y, 1) = CByte(If(gSrc < 0, 0, If(gSrc > 255, 255, gSrc)))
                dest(x, y, 2) = CByte(If(rSrc < 0, 0, If(rSrc > 255, 255, rSrc)))
                dest(x, y, 3) = CByte(If(aSrc < 0, 0, If(aSrc > 255, 255, aSrc)))
            Next

            ' Returning False here stops the filter early and leaves dest only partly written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100
                If CancelFilter Then
                    Return False
                End If

            End If
        Next

        Return True
    End Function

    Public Sub New()
        CancelFilter = False
        ' Init Parameters
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()

    End Sub
End Class
