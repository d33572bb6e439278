Imports System.Collections.ObjectModel
Imports System.Text.RegularExpressions
Module mdlValidation
    ''' <summary>
    ''' Extracts the first word inside square brackets at the start of each line from validation output text.
    ''' </summary>
    ''' <param name="str">A string intended to contain component names as produced by the validation routine</param>
    ''' <returns>A newline-separated string containing the validation component list. This is used by the validation routine to create the .validation manifest file.</returns>
    Function GetValidationComponents(str As String) As String
        Dim strDelimiter As String = vbNewLine
        ' Multiline lets ^ match at every line start. The lazy group stops at the first closing
        ' bracket, so "[Core] [x]" yields Core, and "[]" yields an empty entry.
        Dim matchesList As IEnumerable(Of Match) = Regex.Matches(str, "^\[(.*?)\]", RegexOptions.Multiline).Cast(Of Match)()
        ' Repeated names are kept once. Input with no bracketed lines gives an empty string.
        Return String.Join(strDelimiter, matchesList.Select(Function(m) m.Groups(1).Value).Distinct().ToList())
    End Function

    ''' <summary>
    ''' Creates a dummy form to perform validation independent of the application lifecycle and locking
    ''' </summary>
    Function ValidateIndependently() As String
        'Create the dummy form
        Dim validationForm As New frmPaint With {
            .Width = 64,
            .Height = 64
        }
        CenterForm(validationForm, Nothing)

        validationForm.SilentMode = True
        validationForm.Opacity = 0
        validationForm.InstanceID = GenerateInstanceID()
        validationForm.Show()

        validationForm.CommandLineArgs = New ReadOnlyCollection(Of String)(New String() {"/validate"})
        ' Extensions are loaded only if none are loaded yet, so an earlier load is not repeated.
        If NPSExtensions.Count = 0 Then LoadExtensions()

        validationForm.Hide()
        UpdateSplashProgressLarge("Validating installation", False)
        Dim strReport As String = Nothing
        Try
            strReport = validationForm.ValidateInstall(True)
        Finally
            validationForm.Close()
            validationForm.Dispose()
        End Try

        Return strReport
    End Function
End Module

Public Class NPSValidationException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
    Public Sub New()
        MyBase.New("An error occurred during validation.")
    End Sub
End Class
