Imports System.Windows.Forms
Imports Xunit

Namespace ResourcesTests
Public Class FormResourceTests
    ''' <summary>
    ''' Every form and user control of NPS.exe is created: InitializeComponent reads each entry of its
    ''' .resx, so a missing .resx or entry throws here. The start handler is left out: creating it starts
    ''' the program (the start tests open the main window through it).
    ''' </summary>
    <Fact>
    Public Sub EveryFormAndControlReadsItsResources()
        Dim failures As New List(Of String)
        Dim types = GetType(Zentavia.NPS.My.Resources.Resources).Assembly.GetTypes().
            Where(Function(t) Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso
                      (GetType(Form).IsAssignableFrom(t) OrElse GetType(UserControl).IsAssignableFrom(t)) AndAlso
                      t.GetConstructor(Type.EmptyTypes) IsNot Nothing AndAlso t IsNot GetType(Zentavia.NPS.frmStartupHandler)).ToList()
        ' Settings are loaded first, as the program does before it creates any window.
        NPSTestSettings.UseTempSettings()
        For Each t In types
            Try
                CType(Activator.CreateInstance(t), Control).Dispose()
            Catch ex As Exception
                Dim inner = If(ex.InnerException, ex)
                If TypeOf inner Is Resources.MissingManifestResourceException OrElse inner.Message.Contains("resource") Then failures.Add(t.FullName & ": " & inner.Message)
            End Try
        Next
        Assert.True(types.Count > 100, types.Count.ToString())
        Assert.True(failures.Count = 0, String.Join(Environment.NewLine, failures))
    End Sub
End Class
End Namespace
