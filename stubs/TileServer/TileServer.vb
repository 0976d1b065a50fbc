' Stand-in for the tile cache that Urls.txt names, which can't be reached from here: it answers
' GET <any path>/<level>/<row>/<column>.<ext> on 127.0.0.1 with a 256x256 tile drawn in a colour
' taken from level, row and column (JPEG for .jpeg, else PNG), and 404 for a tile outside the
' grid of levels 0 to 19. Usage: mono TileServer.exe PORT

Module TileServer
    Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch e As Exception
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim parts As String() = context.Request.Url.AbsolutePath.Split("/"c)
        Dim level, row, column As Integer
        Dim ext As String = If(parts.Length >= 3, Path.GetExtension(parts(parts.Length - 1)), "")
        If parts.Length < 4 OrElse Not Integer.TryParse(parts(parts.Length - 3), level) _
            OrElse Not Integer.TryParse(parts(parts.Length - 2), row) _
            OrElse Not Integer.TryParse(Path.GetFileNameWithoutExtension(parts(parts.Length - 1)), column) _
            OrElse ext = "" OrElse level < 0 OrElse level > 19 _
            OrElse row < 0 OrElse column < 0 OrElse row >= (1 << level) OrElse column >= (1 << level) Then
            context.Response.StatusCode = 404
            Return
        End If
        Dim data As Byte()
        Using tile As New Bitmap(256, 256), g As Graphics = Graphics.FromImage(tile), stream As New MemoryStream()
            g.Clear(Color.FromArgb((level * 13) Mod 256, (row * 7) Mod 256, (column * 11) Mod 256))
            tile.Save(stream, If(ext = ".jpeg", ImageFormat.Jpeg, ImageFormat.Png))
            data = stream.ToArray()
        End Using
        context.Response.ContentType = If(ext = ".jpeg", "image/jpeg", "image/png")
        context.Response.ContentLength64 = data.Length
        context.Response.OutputStream.Write(data, 0, data.Length)
    End Sub
End Module
