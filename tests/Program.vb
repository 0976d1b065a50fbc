''' <summary>
''' Starts the built program as its own process, as a user does, from a folder of the test's own.
''' </summary>
Module Program
    Public ReadOnly ExeFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bmd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Function Start(ByVal folder As String, ByVal arguments As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(ExeFolder, "Basemap-Downloader.exe") & """ " & arguments)
        info.WorkingDirectory = folder
        info.UseShellExecute = False
        Return Process.Start(info)
    End Function
End Module
