' Image filter that shifts colors in XYZ space. For each pixel of the source BGRA array, it
' converts to XYZ, changes each component, converts back and writes the result to dest. A
' component is either replaced by an absolute value or adjusted by the matching X, Y or Z
' parameter, scaled or added depending on AdjustmentMethod. Settings are stored as strings in
' Parameters and converted back to numbers and flags at the start of ApplyFilter. Progress and
' cancellation are checked every 16 rows.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel
Public Class XYZMixer
    Implements INPSFilter, INPSHostedExtension

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    ''' <summary>
    ''' Proportional scales a component by the parameter; Additive adds the parameter to it
    ''' directly.
    ''' </summary>
    Private Enum ChannelAdjustmentMethod
        Proportional
        Additive
    End Enum
    ''' <summary>
    ''' The values are stored as text through implicit conversion and read back by conversion in
    ''' ApplyFilter, so the key names here must match the ones read there.
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("X") = 0
        Parameters("Y") = 0
        Parameters("Z") = 0
        Parameters("AdjustmentMethod") = ChannelAdjustmentMethod.Proportional
        Parameters("AbsoluteX") = False
        Parameters("AbsoluteY") = False
        Parameters("AbsoluteZ") = False
    End Sub
    Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        ' Each read converts the stored string; a value that does not convert throws an invalid
        ' cast exception before any pixel is written.
        Dim ax As Integer = Parameters("X")
        Dim ay As Integer = Parameters("Y")
        Dim az As Integer = Parameters("Z")
        Dim am As ChannelAdjustmentMethod = Parameters("AdjustmentMethod")
        Dim absx As Boolean = Parameters("AbsoluteX")
        Dim absy As Boolean = Parameters("AbsoluteY")
        Dim absz As Boolean = Parameters("AbsoluteZ")

        Dim c1 As Integer, c2 As Integer, c3 As Integer
        Dim cb As Integer, cg As Integer, cr As Integer, ca As Integer

        ' The arrays are indexed (x, y, channel), with channels 0 to 3 holding blue, green, red
        ' and alpha; only the srcSize area is visited.
        For y As Integer = 0 To srcSize.Height - 1
            For x As Integer = 0 To srcSize.Width - 1
                cb = source(x, y, 0)
                cg = source(x, y, 1)
                cr = source(x, y, 2)
                ca = source(x, y, 3)
                ' Channel 0 goes in as blue, and the conversion back writes blue into cb
                ' again, so the output channel order matches the input.
                ColorSpaces.XYZ.RGBtoXYZ(cr, cg, cb, c1, c2, c3)

                If absx Then
                    c1 = ax
                Else
                    If am = ChannelAdjustmentMethod.Proportional Then
                        ' Multiplies X by (ax+100)/100; example: c1=40 and ax=50 give 0.4 × 1.5 ×
                        ' 100 = 60, and ax=-100 gives 0.
                        c1 = (c1 / 100) * ((ax + 100) / 100) * 100
                    Else
                        c1 = c1 + ax
                    End If
                End If

                If absy Then
                    c2 = ay
                Else
                    If am = ChannelAdjustmentMethod.Proportional Then
                        ' Scales (c2+128) by (ay+128)/128, then removes the 128 offset again.
                        ' Example: c2=50 and ay=64 give 178 × 1.5 - 128 = 139; ay=0 leaves the
                        ' value unchanged.
                        c2 = ((c2 + 128) / 256) * ((ay + 128) / 128) * 256 - 128
                    Else
                        c2 = c2 + ay
                    End If
                End If

                If absz Then
                    c3 = az
                Else
                    If am = ChannelAdjustmentMethod.Proportional Then
                        c3 = ((c3 + 128) / 256) * ((az + 128) / 128) * 256 - 128
                    Else
                        c3 = c3 + az
                    End If
                End If

                ' c1 to c3 are Integers, so the XYZ values were already rounded when RGBtoXYZ
                ' wrote them.
                ColorSpaces.XYZ.XYZtoRGB(c1, c2, c3, cr, cg, cb)

                ' Assigning to a Byte outside 0 to 255 would overflow, so each channel is limited
                ' first; alpha is passed through from the source.
                dest(x, y, 0) = If(cb < 0, 0, If(cb > 255, 255, cb))
                dest(x, y, 1) = If(cg < 0, 0, If(cg > 255, 255, cg))
                dest(x, y, 2) = If(cr < 0, 0, If(cr > 255, 255, cr))
                dest(x, y, 3) = If(ca < 0, 0, If(ca > 255, 255, ca))
            Next
            ' Runs on rows 0, 16, 32 and so on, so the reported percentage never reaches 100. A
            ' cancel is noticed only on these rows, and returning False leaves dest partly
            ' written.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = (y / srcSize.Height) * 100
                If CancelFilter Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The dictionary must exist before SetDefaultParams, which writes into it by key.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
