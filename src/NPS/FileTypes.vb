''' <summary>
''' Two enums numbered from zero, so Default and Global each equal 0.
''' </summary>
Public Enum NPSConfigFileFormat
    [Default]
    Flat
    Sectioned
    Legacy
End Enum

Public Enum ScriptScope
    [Global]
    Instance
    Document
    Layer
    [Selection]
End Enum
