''' <summary>
''' Delegate for warning callbacks that receive the owning Form.
''' </summary>
Public Delegate Sub SystemWarningCallback(ByVal Owner As Form)
