' Adjusts the alpha channel of a four-channel image held as a (x, y, channel) byte array. B, G and
' R are copied unchanged from source to dest, and A is recomputed for each pixel from the "Alpha"
' amount and a mode, both read from Parameters. The constructor creates the dictionary and fills
' in defaults before ApplyFilter can read them. ApplyFilter walks row by row, clamps every channel
' to 0–255, and every 16 rows reports progress and checks CancelFilter.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Alpha 
    Implements INPSFilter

    ''' <summary>
    ''' The third array index selects the channel, in B, G, R, A order.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4
    Private Const CH_B As Integer = 0
    Private Const CH_G = 1
    Private Const CH_R = 2
    Private Const CH_A = 3

    Public Enum AdjustmentMode
        Proportional
        Additive
        Absolute
    End Enum

    Public Property Parameters As Generic.Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters.Item("Alpha") = 0
        Parameters.Item("AdjustmentMode") = AdjustmentMode.Proportional
#Disable Warning BC42016 ' Tipo de conversión no válida: "Boolean" a "String".
        Parameters.Item("Absolute") = False
#Enable Warning BC42016 ' Tipo de conversión no válida: "Boolean" a "String".
    End Sub

    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim Alphavar As Integer = CInt(Parameters("Alpha"))
        ' Values are held as strings, so the mode must be stored as its numeric value for CInt to
        ' parse it.
        Dim RAM_mode As AdjustmentMode = CInt(Parameters("AdjustmentMode"))
        Dim r, g, b As Integer
        Dim RAM_A As Integer

        ' A "true" flag overrides the stored mode and is then blanked, so it applies to this call
        ' only.
        If Parameters.ContainsKey("Absolute") Then
            If Parameters("Absolute").ToLower = "true" Then
                RAM_mode = AdjustmentMode.Absolute
            End If
            Parameters("Absolute") = ""
        End If

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1 Step 1
                b = source(x, y, CH_B)
                g = source(x, y, CH_G)
                r = source(x, y, CH_R)
                RAM_A = source(x, y, CH_A)
                Select Case RAM_mode
                    Case AdjustmentMode.Additive
                        RAM_A += Alphavar
                    Case AdjustmentMode.Proportional
                        ' Scales A by (Alphavar + 255) / 255: with A = 100, Alphavar = 255 gives
                        ' 200, and Alphavar = -255 gives 0.
                        RAM_A = RAM_A / 255 * ((Alphavar + 255) / 255) * 255
                    Case AdjustmentMode.Absolute
                        RAM_A = Alphavar
                End Select

                dest(x, y, CH_B) = If(b < 0, 0, If(b > 255, 255, b))
                dest(x, y, CH_G) = If(g < 0, 0, If(g > 255, 255, g))
                dest(x, y, CH_R) = If(r < 0, 0, If(r > 255, 255, r))
                ' Only A can leave the byte range; for example, Additive with A = 200 and Alphavar
                ' = 100 gives 300, stored as 255.
                dest(x, y, CH_A) = If(RAM_A < 0, 0, If(RAM_A > 255, 255, RAM_A))
            Next
            If (y Mod 16) = 0 Then
                ' For example, y = 16 with a height of 64 reports 25.
                ProgressNotifier.Progress = y / srcSize.Height * 100
                If CancelFilter Then Return False
            End If

        Next
        Return True
    End Function

    Public Sub New()
        Parameters = New Generic.Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
