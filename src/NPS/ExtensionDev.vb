''' <summary>
''' Defines extension kinds, dialog modes and a menu-item structure; both enums number their members
''' from zero in declaration order.
''' </summary>
Public Enum NPSExtensionType
    Unknown
    GeneralAddin
    Filter
    ImportExport
    FiletypeHandler
    [Scriptable]
End Enum


Public Enum NPSExtensionDialogMode
    Normal
    NoDialog
    Inline
End Enum

'Add-on menu item blueprint 
Public Structure NPSExtensionMenu
    Public Parent As String
    Public [Group] As String
    Public Location As Integer
    Public BeginsGroup As Boolean
    Public EndsGroup As Boolean
    Public Icon As Image
End Structure
