''' <summary>
''' Event data for a changed setting: the constructor copies section, key and value strings, plus
''' two flags defaulting to False, into public mutable fields.
''' </summary>
Public Class SettingChangedEventArgs
    Inherits EventArgs
    Public Section As String
    Public Key As String
    Public Value As String
    Public RestartRequired As Boolean
    Public NewInstanceRequired As Boolean
    Public Sub New(Section As String, Key As String, Value As String, Optional RestartRequired As Boolean = False, Optional NewInstanceRequired As Boolean = False)
        Me.Section = Section
        Me.Key = Key
        Me.Value = Value
        Me.RestartRequired = RestartRequired
        Me.NewInstanceRequired = NewInstanceRequired
    End Sub
End Class
