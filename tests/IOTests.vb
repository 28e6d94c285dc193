Imports Priritia.IO

' 011: the settings files the parts write with FilePut and read back with FileGet.
Public Class IOTests
    <Fact>
    Public Sub OneAndTwoDimensionalSettingsRoundTrip()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "io-" & Guid.NewGuid.ToString("N")) & "/"
        IO.Directory.CreateDirectory(folder)
        Dim row() As String = {"a", "", "slot two"}
        Assert.True(New FileAccess1D().Write(folder, ".dat", "main", row))
        Dim back(2) As String
        Assert.True(FileAccess1D.Read(folder, ".dat", "main", back))
        Assert.Equal("a", back(0))
        Assert.True(back(1) = "") ' an empty cell may come back as Nothing, which VB reads as ""
        Assert.Equal("slot two", back(2))

        Dim grid(1, 1) As String
        grid(0, 0) = "x" : grid(1, 1) = "y"
        Assert.True(New FileAccess2D().Write(folder, "", "grid.dat", grid))
        Dim grid2(1, 1) As String
        Assert.True(FileAccess2D.Read(folder, "", "grid.dat", grid2))
        Assert.Equal("x", grid2(0, 0))
        Assert.Equal("y", grid2(1, 1))
        Assert.False(FileAccess1D.Read(folder, "", "missing.dat", back))
    End Sub
End Class
