' Declares the one property an extension exposes, which holds its host.
Namespace ExtensionModel
Public Interface INPSExtension

    Property Host() As INPSExtensionHost

End Interface
End Namespace
