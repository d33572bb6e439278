' Stands in for the vendor's NPS setup program, the payload the update server offers (stubs/NPSServer,
' data/update.ini File=). NPSConfig.exe /update runs it in NPS's Update folder with the offered
' SetupCommandLineArgs once NPS has closed, then starts NPS again. It can't put a newer NPS in place:
' it notes its run in setup.log beside itself and ends with exit code 0, so NPS keeps its version and
' offers the update again at its next start.
Imports System.IO

Module NPSSetup
    Sub Main(args As String())
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup.log"), Date.Now.ToString("s") & " NPSUpdate.exe " & String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
