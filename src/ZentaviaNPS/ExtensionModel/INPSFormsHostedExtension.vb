' Marks an extension that receives an INPSFormsHost through a settable property.
Namespace ExtensionModel
	Public Interface INPSFormsHostedExtension

		Property FormsHost() As INPSFormsHost

	End Interface

End Namespace
