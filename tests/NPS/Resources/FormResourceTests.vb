Imports System.Windows.Forms
Imports Xunit

Namespace ResourcesTests
Public Class FormResourceTests
    ''' <summary>
    ''' Every form and user control of NPS.exe that the program creates with New() opens and closes
    ''' without a resource error (a missing .resx or entry throws in InitializeComponent).
    ''' </summary>
    <Fact>
    Public Sub EveryFormAndControlOpens()
        Dim failures As New List(Of String)
        Dim types = GetType(Zentavia.NPS.My.Resources.Resources).Assembly.GetTypes().
            Where(Function(t) GetType(Control).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso
                      (GetType(Form).IsAssignableFrom(t) OrElse GetType(UserControl).IsAssignableFrom(t)) AndAlso
                      t.GetConstructor(Type.EmptyTypes) IsNot Nothing).ToList()
        For Each t In types
            Try
                Using c = CType(Activator.CreateInstance(t), Control)
                    If TypeOf c Is Form Then
                        Dim f = CType(c, Form)
                        f.ShowInTaskbar = False
                        f.Show()
                        f.Close()
                    Else
                        Using host As New Form With {.ShowInTaskbar = False}
                            host.Controls.Add(c)
                            host.Show()
                            host.Close()
                        End Using
                    End If
                End Using
            Catch ex As Exception
                Dim inner = If(ex.InnerException, ex)
                If TypeOf inner Is Resources.MissingManifestResourceException OrElse inner.Message.Contains("resource") Then failures.Add(t.FullName & ": " & inner.Message)
            End Try
        Next
        Assert.True(types.Count > 0)
        Assert.True(failures.Count = 0, String.Join(Environment.NewLine, failures))
    End Sub
End Class
End Namespace
