Imports Xunit
Imports Zentavia.NPS.ExtensionModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class OutputFolderTests
    <Fact>
    Public Sub ZentaviaNPSLibraryShipsInTheOutputFolder()
        Assert.True(IO.File.Exists(IO.Path.Combine(OutDir, "ZentaviaNPS.dll")))
    End Sub

    Friend Shared ReadOnly Property OutDir As String
        Get
            ' Climbs three levels from the test assembly's base directory to a folder named out;
            ' GetFullPath collapses the .. segments, and ExtensionFolderTests also reads its
            ' Extensions folder.
            Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out"))
        End Get
    End Property
End Class
