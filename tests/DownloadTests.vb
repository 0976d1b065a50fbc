''' <summary>
''' The tile-server stand-in on a free port, shared by the download tests.
''' </summary>
Public Class TileServerFixture
    Implements IDisposable
    ''' <summary>
    ''' Loopback port found free in the constructor and passed to TileServer.exe on its command
    ''' line; DownloadTests builds its source URLs from it.
    ''' </summary>
    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Sub New()
        ' Binding to port 0 lets the system pick a free port; the probe is stopped at once so the
        ' server process can bind that port itself.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        ' The exe path is quoted so a folder with spaces stays one argument.
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(ExeFolder, "TileServer.exe") & """ " & Port) With {.UseShellExecute = False})
        ' Polls up to 50 times, 100 ms apart, until a connection succeeds; after the last failure
        ' the constructor returns anyway and the downloads fail instead.
        For attempt As Integer = 1 To 50
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch e As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the fixture once, after all tests of the class, ending the server
        ' process.
        Server.Kill()
    End Sub
End Class

''' <summary>
''' Downloads from the stand-in: the program started with a .conf path as a user starts it, and
''' STOP in the window.
''' </summary>
Public Class DownloadTests
    Implements IClassFixture(Of TileServerFixture)
    ''' <summary>
    ''' Each is one Urls.txt line: base URL; extension; label. The server ignores the path prefix,
    ''' so they differ only in the extension.
    ''' </summary>
    Private ReadOnly PngSource, HiDpiSource As String
    ' Metres per pixel at level 10.
    Private Shared ReadOnly Pixel10 As Double = 2 * Math.PI * 6378137 / 256 / 1024

    Public Sub New(ByVal server As TileServerFixture)
        PngSource = "http://127.0.0.1:" & server.Port & "/geolandbasemap/; .png; Standard"
        HiDpiSource = "http://127.0.0.1:" & server.Port & "/bmaphidpi/; .jpeg; HiDPI"
    End Sub

    ''' <summary>
    ''' Runs the program on a .conf for the area N/S/W/E into folder\out and gives the lines of TC.log.
    ''' </summary>
    Private Function Download(ByVal folder As String, ByVal source As String, ByVal levels As String, ByVal area As String, ByVal flags As String) As String()
        ' Written to the folder the program starts in, since Start makes that the working
        ' directory.
        File.WriteAllLines(Path.Combine(folder, "Urls.txt"), {PngSource, HiDpiSource})
        Dim bounds As String() = area.Split(" "c)
        ' Area is "N S W E" and levels "from-to"; the three flag characters map to overwrite,
        ' world files and jpg naming in that order, so "010" asks for world files only.
        Dim values As String() = {"Test", bounds(0), bounds(1), bounds(2), bounds(3), levels.Split("-"c)(0), levels.Split("-"c)(1), Path.Combine(folder, "out"), source, flags.Substring(0, 1), flags.Substring(1, 1), flags.Substring(2, 1)}
        Dim keys As String() = {"Konfig_Name", "Nord", "Sued", "West", "Ost", "Level_von", "Level_bis", "Zielverzeichnis", "Url", "Tiles_Ueberschreiben", "Worldfiles_erzeugen", "Jpegs_als_Jpgs_speichern"}
        Dim conf As String = Path.Combine(folder, "area.conf")
        ' Pairs keys(i) with values(i), so both arrays must keep the same order; each value is
        ' quoted, as IniTests reads back unquoted.
        File.WriteAllLines(conf, {"[Options]"}.Concat(keys.Select(Function(key, i) key & "=""" & values(i) & """")))
        Using program As Process = Start(folder, conf)
            Dim ended As Boolean = program.WaitForExit(120000)
            If Not ended Then program.Kill()
            Assert.True(ended, "the unattended run did not end")
        End Using
        Return File.ReadAllLines(Path.Combine(folder, "out", "TC.log"))
    End Function

    ''' <summary>
    ''' Paths relative to out, with forward slashes and sorted, so assertions read like
    ''' "10/357/539.png" on any system.
    ''' </summary>
    Private Shared Function Tiles(ByVal folder As String, ByVal pattern As String) As String()
        Dim root As String = Path.Combine(folder, "out")
        Return Directory.GetFiles(root, pattern, SearchOption.AllDirectories).Select(Function(f) f.Substring(root.Length + 1).Replace("\", "/")).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Sub UnattendedRunFetchesEveryTileWithWorldFilesAndLog()
        Dim folder As String = NewFolder()
        ' At level 10 a tile spans 256 x Pixel10, about 39136 m, counted from -20037508 m: west
        ' 1060000 gives column 539, east 1150000 column 541, north 6040000 row 357, south 5916000
        ' row 360; level 11 gives rows 715-721 and columns 1078-1082, 47 tiles in all.
        Dim log As String() = Download(folder, PngSource, "10-11", "6040000 5916000 1060000 1150000", "010")
        Dim expected As New List(Of String)
        For Each level In {New With {.Z = 10, .Rows = {357, 360}, .Columns = {539, 541}}, New With {.Z = 11, .Rows = {715, 721}, .Columns = {1078, 1082}}}
            For row As Integer = level.Rows(0) To level.Rows(1)
                For column As Integer = level.Columns(0) To level.Columns(1)
                    expected.Add(level.Z & "/" & row & "/" & column & ".png")
                Next
            Next
        Next
        Assert.Equal(expected.OrderBy(Function(f) f), Tiles(folder, "*.png"))
        Assert.Equal(expected.Count, Tiles(folder, "*.pgw").Length)
        Assert.Equal(expected.Count, log.Count(Function(line) line.EndsWith("; heruntergeladen")))
        Dim world As Double() = File.ReadAllLines(Path.Combine(folder, "out", "10", "357", "539.pgw")).Select(Function(line) Double.Parse(line, Globalization.CultureInfo.InvariantCulture)).ToArray()
        Dim half As Double = Math.PI * 6378137
        ' Pixel size, two zero rotation terms, negative pixel height, then the tile's top-left
        ' corner: 539*256*Pixel10 - half, about 1056667 m, and half - 357*256*Pixel10, about
        ' 6066042 m.
        Dim expectedWorld As Double() = {Pixel10, 0, 0, -Pixel10, 539 * 256 * Pixel10 - half, -357 * 256 * Pixel10 + half}
        Assert.Equal(6, world.Length)
        For i As Integer = 0 To 5
            Assert.Equal(expectedWorld(i), world(i), 6)
        Next
    End Sub

    <Fact>
    Sub SecondRunSkipsOrOverwritesAndMissingTilesAreReported()
        Dim folder As String = NewFolder()
        ' North equals south and west equals east, so each run covers the single tile 10/359/540.
        Const Point As String = "5950000 5950000 1100000 1100000"
        Assert.EndsWith("; heruntergeladen", Download(folder, PngSource, "10-10", Point, "000").Single())
        Assert.EndsWith("; schon vorhanden", Download(folder, PngSource, "10-10", Point, "000").Single())
        ' Overwrite flag on: the existing tile is fetched again.
        Assert.EndsWith("; heruntergeladen", Download(folder, PngSource, "10-10", Point, "100").Single())
        ' Level 20 lies outside the server's levels 0 to 19, so it answers 404 and nothing is
        ' saved.
        Assert.EndsWith("; nicht gefunden", Download(folder, PngSource, "20-20", Point, "000").Single())
        Assert.Equal({"10/359/540.png"}, Tiles(folder, "*.png"))
    End Sub

    <Fact>
    Sub HiDpiJpegsAreSavedAsJpgWithHalfPixelWorldFiles()
        Dim folder As String = NewFolder()
        Const Point As String = "5950000 5950000 1100000 1100000"
        Download(folder, HiDpiSource, "10-10", Point, "011")
        ' "*.jp*g" matches both .jpeg and .jpg, so this also shows no .jpeg file was kept.
        Assert.Equal({"10/359/540.jpg"}, Tiles(folder, "*.jp*g"))
        Dim world As String() = File.ReadAllLines(Path.Combine(folder, "out", "10", "359", "540.jgw"))
        ' The HiDPI source gets half the level-10 pixel size in its world file.
        Assert.Equal(Pixel10 / 2, Double.Parse(world(0), Globalization.CultureInfo.InvariantCulture), 6)
        Assert.Equal(-Pixel10 / 2, Double.Parse(world(3), Globalization.CultureInfo.InvariantCulture), 6)
        ' A rerun finds the tile under its .jpg name and skips it.
        Assert.EndsWith("; schon vorhanden", Download(folder, HiDpiSource, "10-10", Point, "011").Single())
        Dim noWorldFiles As String = NewFolder()
        Download(noWorldFiles, HiDpiSource, "10-10", Point, "001")
        Assert.Equal({"10/359/540.jpg"}, Tiles(noWorldFiles, "*.jp*g"))
    End Sub

    <Fact>
    Sub StopEndsTheRunAfterTheCurrentTile()
        Dim folder As String = NewFolder()
        Using form As New Form1()
            form.CbUrl.Items.Add(PngSource)
            form.CbUrl.SelectedIndex = 0
            form.TbDestFolder.Text = folder
            form.TbMinLevel.Text = "10"
            form.TbMaxLevel.Text = "10"
            ' The first change of the status label clicks STOP, so the stop arrives while the run
            ' started by ButtDo is in progress.
            AddHandler form.LabelAusgabe.TextChanged, Sub(sender, e) Click(form.ButtStop)
            Click(form.ButtDo)
            Assert.Equal("Kopiervorgang abgebrochen!", form.LabelAusgabe.Text)
            ' Only the tile being fetched when STOP came is on disk.
            Assert.Single(Directory.GetFiles(folder, "*.png", SearchOption.AllDirectories))
        End Using
    End Sub

    ''' <summary>
    ''' A click as the user gives it. PerformClick needs a shown window, and showing Form1 here would
    ''' run Form1_Load on the test host's own arguments.
    ''' </summary>
    Private Shared Sub Click(ByVal target As Button)
        ' Invokes the protected Button.OnClick, which raises Click and runs the form's handlers on
        ' this thread.
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub
End Class
