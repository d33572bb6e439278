' Wraps a slider with a caption and a value label. It passes the range and step settings straight
' through to the slider. Each time the slider moves, the value label is rebuilt and ValueChanged
' is raised. The label shows the integer value scaled down by ValueDecimals, framed by ValuePrefix
' and ValueSuffix.
Namespace WinForms.Controls
Public Class ValueSlider
    
    ''' <summary>
    ''' Raised only after the value label has been updated, so handlers see a label that matches the
    ''' value.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Makes Text appear in the designer's property grid.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Overrides Property Text() As String
        Get
            Return lblCaption.Text
        End Get
        Set(value As String)
            lblCaption.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not update the label itself. The label changes through the slider's
    ''' ValueChanged handler, and only if the value actually changes.
    ''' </summary>
    Property Value() As Integer
        Get
            Return sldValue.Value
        End Get
        Set(value As Integer)
            sldValue.Value = value
        End Set
    End Property

    Property LargeChange() As Integer
        Get
            Return sldValue.LargeChange
        End Get
        Set(value As Integer)
            sldValue.LargeChange = value
        End Set
    End Property
    Property SmallChange() As Integer
        Get
            Return sldValue.SmallChange
        End Get
        Set(value As Integer)
            sldValue.SmallChange = value
        End Set
    End Property
    Property TickFrequency() As Integer
        Get
            Return sldValue.TickFrequency
        End Get
        Set(value As Integer)
            sldValue.TickFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the label because a new range may affect the value that is shown.
    ''' </summary>
    Property Maximum() As Integer
        Get
            Return sldValue.Maximum
        End Get
        Set(value As Integer)
            sldValue.Maximum = value
            UpdateValueLabel()
        End Set
    End Property
    Property Minimum() As Integer
        Get
            Return sldValue.Minimum
        End Get
        Set(value As Integer)
            sldValue.Minimum = value
            UpdateValueLabel()
        End Set
    End Property

    Private _ValuePrefix As String
    Property ValuePrefix() As String
        Get
            Return _ValuePrefix
        End Get
        Set(value As String)
            _ValuePrefix = value
            UpdateValueLabel()
        End Set
    End Property

    Private _ValueSuffix As String
    Property ValueSuffix() As String
        Get
            Return _ValueSuffix
        End Get
        Set(value As String)
            _ValueSuffix = value
            UpdateValueLabel()
        End Set
    End Property

    ''' <summary>
    ''' The number of decimal places shown. The slider's integer value is divided by 10 raised to
    ''' this number before it is displayed.
    ''' </summary>
    Private _ValueDecimals As Integer = 0
    Property ValueDecimals() As Integer
        Get
            Return _ValueDecimals
        End Get
        Set(value As Integer)
            _ValueDecimals = value
            UpdateValueLabel()
        End Set
    End Property

    Private Sub sldValue_ValueChanged(sender As Object, e As EventArgs) Handles sldValue.ValueChanged
        UpdateValueLabel()
        RaiseEvent ValueChanged(Me, e)
    End Sub

    ''' <summary>
    ''' With Value 1234 and ValueDecimals 2, the value is divided by 100 to give 12.34 and formatted
    ''' with "0.00". A prefix or suffix that is Nothing adds nothing.
    ''' </summary>
    Private Sub UpdateValueLabel()
        Dim str_value As String = sldValue.Value.ToString
        If ValueDecimals > 0 Then
            Dim dbl_tmpvalue As Double = sldValue.Value / (10 ^ ValueDecimals)
            ' String.Format uses the current culture here, so the decimal separator follows the
            ' user's settings.
            str_value = String.Format("{0:0." & New String("0"c, ValueDecimals) & "}", dbl_tmpvalue)
        End If
        lblValue.Text = ValuePrefix & str_value & ValueSuffix
        ' Repaints the label at once instead of waiting for the next paint message.
        lblValue.Refresh()
    End Sub

End Class
End Namespace
