''' <summary>
''' Starts the program with no argument in a folder holding a copy of Urls.txt, and expects it still
''' running after five seconds.
''' </summary>
Public Class StartTests
    <Fact>
    Sub WithoutArgumentTheWindowStaysOpen()
        Dim folder As String = NewFolder()
        File.Copy(Path.Combine(ExeFolder, "Urls.txt"), Path.Combine(folder, "Urls.txt"))
        Using program As Process = Start(folder, "")
            Dim ended As Boolean = program.WaitForExit(5000)
            If Not ended Then program.Kill()
            Assert.False(ended, "the program ended at once")
        End Using
    End Sub
End Class
