' Reads and writes a document template's name, size and background color as four keys of an INI
' file; load and save use the same key names, so a template saved here loads back with the same
' values.
Option Explicit On
Option Infer Off
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO

Friend Module mdlTemplates
    Public Function LoadBasicTemplateFromFile(FullPath As String) As DocumentTemplate
        Dim NowIni As New INIFile(FullPath, True)
        ' Missing keys take defaults: the name falls back to the file name without extension
        ' (templates\A4.ini gives A4), width and height to 0, and the color to "white".
        Dim TemplateName As String = NowIni.GetString("Template.Name", System.IO.Path.GetFileNameWithoutExtension(FullPath))
        Dim TemplateWidth As Integer = NowIni.GetInteger("Template.Width", 0)
        Dim TemplateHeight As Integer = NowIni.GetInteger("Template.Height", 0)
        Dim TemplateBackgroundColor As String = NowIni.GetString("Template.BackColor", "white")
        ' The background color is passed on as the stored text; it is not parsed into a Color
        ' here.
        Return New DocumentTemplate(TemplateName, New Size(TemplateWidth, TemplateHeight), TemplateBackgroundColor, False)
    End Function
    Public Sub SaveBasicTemplateToFile(template As DocumentTemplate, FullPath As String)
        Dim templateIni As New INIFile(FullPath, True)
        templateIni.WriteString("Template.Name", template.Name)
        templateIni.WriteInteger("Template.Width", template.Size.Width)
        templateIni.WriteInteger("Template.Height", template.Size.Height)
        templateIni.WriteString("Template.BackColor", template.BackColor)
        templateIni.Save(NPSConfigFileFormat.Sectioned, 0)
    End Sub
End Module
