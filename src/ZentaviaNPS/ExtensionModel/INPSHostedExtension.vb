' Marks an extension that receives an INPSExtensionHost through a settable property.
Namespace ExtensionModel
    Public Interface INPSHostedExtension

        Property ExtensionHost() As INPSExtensionHost

    End Interface

End Namespace
