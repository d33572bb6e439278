''' <summary>
''' Contract for controls that apply skin colors on request.
''' </summary>
Public Interface ISkinnable
    Sub SetSkinColors()
End Interface
