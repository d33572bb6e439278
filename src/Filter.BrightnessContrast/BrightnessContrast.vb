Imports Zentavia.NPS.ExtensionModel
Imports System.Drawing

''' <summary>
'''The main class for the extension.
''' </summary>
''' <remarks></remarks>
Public Class BrightnessContrast
    Implements INPSFilter

    ''' <summary>
    ''' Implements the Parameters property of the INPSFilter interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Parameters() As Dictionary(Of String, String) Implements INPSFilter.Parameters
    ''' <summary>
    ''' Implements the DisplayName property of the INPSFilter interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    ''' <summary>
    ''' Implements the InternalName property of the INPSFilter interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Property InternalName As String Implements INPSFilter.InternalName
    ''' <summary>
    ''' Implements the ProgressNotifier property of the INPSFilter interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    ''' <summary>
    ''' Implements the CancelFilter property of the INPSFilter interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    ''' <summary>
    ''' Byte R/G/B/Alpha = 4 bytes per pixel (ARGB)
    ''' </summary>
    ''' <remarks></remarks>
    Const BYTES_PER_PIXEL = 4

    ' Note that these values are in OpenCV BGRA order

    ''' <summary>
    ''' Constant for the Blue channel
    ''' </summary>
    ''' <remarks></remarks>
    Const CH_B = 0

    ''' <summary>
    ''' Constant for the Green channel
    ''' </summary>
    ''' <remarks></remarks>
    Const CH_G = 1

    ''' <summary>
    ''' Constant for the Red channel
    ''' </summary>
    ''' <remarks></remarks>
    Const CH_R = 2

    ''' <summary>
    ''' Constant for the Alpha channel
    ''' </summary>
    ''' <remarks></remarks>
    Const CH_A = 3

    ''' <summary>
    '''Initializes the Parameters property with default values. Must be called when filter is called the first time.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("BrightnessLevel") = 0
        Parameters("ContrastLevel") = 0
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub

    ''' <summary>
    ''' Implements the ApplyFilter Function of the INPSFilter interface. Access information containted in Parameters for parameters.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter

        ' Values are stored as strings and converted here. A missing key or text that is not a
        ' number or Boolean throws.
        Dim BrightnessLevel As Double = Parameters("BrightnessLevel")
        Dim ContrastLevel As Integer = Parameters("ContrastLevel")
        Dim ConL As Double

        ' Negative levels shrink contrast linearly, e.g. -128 gives 127/255, about 0.498. Positive
        ' levels grow it quadratically, e.g. 64 gives 1.25.
        If ContrastLevel < 0 Then
            ConL = (255 + ContrastLevel) / 255
        ElseIf ContrastLevel > 0 Then
            ConL = (ContrastLevel / 128) ^ 2 + 1
        Else
            ConL = 1.0
        End If

        Dim EnableRed As Boolean = Parameters("Channels.Red")
        Dim EnableGreen As Boolean = Parameters("Channels.Green")
        Dim EnableBlue As Boolean = Parameters("Channels.Blue")
        Dim EnableAlpha As Boolean = Parameters("Channels.Alpha")

        Dim B, G, R, A As Integer

        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1

                B = source(x, y, CH_B)
                G = source(x, y, CH_G)
                R = source(x, y, CH_R)
                A = source(x, y, CH_A)

                If EnableRed Then
                    ' Contrast scales the distance from mid-grey, since this equals 128 + (R -
                    ' 128) * ConL. For R = 200 and ConL = 1.25 that gives 218, and values outside
                    ' 0..255 are clamped. The Double result is rounded to Integer on the way into
                    ' ToByte.
                    R = ToByte(R * ConL + 128 - ConL * 128)
                    ' Brightness is added after the contrast result has been clamped, so changing
                    ' the order would give different results at the ends of the range.
                    R = ToByte(R + BrightnessLevel)
                End If
                If EnableGreen Then
                    G = ToByte(G * ConL + 128 - ConL * 128)
                    G = ToByte(G + BrightnessLevel)
                End If
                If EnableBlue Then
                    B = ToByte(B * ConL + 128 - ConL * 128)
                    B = ToByte(B + BrightnessLevel)
                End If
                If EnableAlpha Then
                    A = ToByte(A * ConL + 128 - ConL * 128)
                    A = ToByte(A + BrightnessLevel)
                End If

                dest(x, y, CH_B) = If(B < 0, 0, If(B > 255, 255, B))
                dest(x, y, CH_G) = If(G < 0, 0, If(G > 255, 255, G))
                dest(x, y, CH_R) = If(R < 0, 0, If(R > 255, 255, R))
                dest(x, y, CH_A) = If(A < 0, 0, If(A > 255, 255, A))
            Next
            ' Only report progress on every 16th row
            If y Mod 16 = 0 Then
                ' This is never reached when the height is 0, so there is no division by zero.
                ProgressNotifier.Progress = (CDbl(y) / CDbl(srcSize.Height)) * 100
                If CancelFilter Then Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Ensures an integer value between 0 and 255.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ToByte(Value As Integer) As Byte
        If Value < 0 Then Return 0
        If Value > 255 Then Return 255
        Return Value
    End Function

    ''' <summary>
    '''Constructor for the class. Remember to set InternalName and DisplayName!
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Parameters must exist before SetDefaultParams writes into it.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

End Class
