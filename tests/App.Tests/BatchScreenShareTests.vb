''' <summary>
''' Drives the BatchScreenShare dialog end to end against a Python upload stub started as its own
''' process, with WebRequest.DefaultWebProxy pointed at the stub so the dialog's requests reach it
''' whatever host they name. Three JPEGs are written, and the SLUS and SLES ones are shared on the
''' first run and reported as existing on the second, while the SLPM one never shows up in the log.
''' A LocalWebServer proxy then stands in for a failing upload, and once it is disposed, for an
''' unreachable server. RunDialog returns the list box lines followed by both status labels.
''' </summary>
Public Class BatchScreenShareTests

    <Fact>
    Public Sub UploadsNewScreenshotsThenFindsThemStored()
        Dim art As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' Passed to the stub as its storage folder; the two shared files are expected there byte
        ' for byte after the first run.
        Dim store As String = art & "-store"
        SaveJpeg(Path.Combine(art, "SLUS_123.45_SCR.JPG"), 250, 188, Color.Red)
        SaveJpeg(Path.Combine(art, "SLES_500.01_SCR2.JPG"), 250, 188, Color.Blue)
        SaveJpeg(Path.Combine(art, "SLPM_111.11_SCR.JPG"), 100, 100, Color.Green)

        Dim port As Integer = LocalWebServer.FreePort()
        Dim dir As String = Path.GetDirectoryName(GetType(BatchScreenShareTests).Assembly.Location)
        ' Walks up from the test assembly's folder to the first ancestor that holds a stubs
        ' directory.
        Do Until Directory.Exists(Path.Combine(dir, "stubs"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim server As Process = Process.Start(New ProcessStartInfo("python3",
            $"""{Path.Combine(dir, "stubs", "upload_server.py")}"" {port} ""{store}""") With {.UseShellExecute = False})
        Dim oldProxy As IWebProxy = WebRequest.DefaultWebProxy
        Try
            ' Polls up to 100 times, 100 ms apart (about 10 s), until the stub accepts a TCP
            ' connection on its port.
            For i = 1 To 100
                Try
                    Using c As New Sockets.TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)

            Dim log As List(Of String) = RunDialog(art)
            Assert.Contains("SLUS_123.45_SCR.JPG - Response: OK", log)
            Assert.Contains("SLES_500.01_SCR2.JPG - Response: OK", log)
            Assert.DoesNotContain(log, Function(s) s.Contains("SLPM"))
            Assert.Contains("Shared: 2", log)
            Assert.Equal({"SLES_500.01_SCR2.JPG", "SLUS_123.45_SCR.JPG"}, Directory.GetFiles(store).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Assert.Equal(File.ReadAllBytes(Path.Combine(art, "SLUS_123.45_SCR.JPG")), File.ReadAllBytes(Path.Combine(store, "SLUS_123.45_SCR.JPG")))

            log = RunDialog(art)
            Assert.Contains("SLUS_123.45_SCR.JPG - Already exists. Can't upload.", log)
            Assert.Contains("SLES_500.01_SCR2.JPG - Already exists. Can't upload.", log)
            Assert.Contains("Already Exists: 2", log)

            ' An upload that fails, then a server that can't be reached: each file is logged as an error and skipped.
            Using failing As New LocalWebServer(New Dictionary(Of String, Tuple(Of String, Byte())) From {
                    {"/opl/upload_scr_check.php", Tuple.Create("text/plain", Text.Encoding.ASCII.GetBytes("UPLOAD"))}})
                WebRequest.DefaultWebProxy = New WebProxy(failing.BaseUrl)
                log = RunDialog(art)
            End Using
            Assert.Contains(log, Function(s) s.StartsWith("SLUS_123.45_SCR.JPG - ERROR: ") And s.Contains("(404)"))
            Assert.Contains(log, Function(s) s.StartsWith("SLES_500.01_SCR2.JPG - ERROR: ") And s.Contains("(404)"))
            Assert.Contains("Shared: 0", log)
            ' The failing server was disposed at End Using but is still the default proxy, so this
            ' run sees a port nobody listens on.
            log = RunDialog(art)
            Assert.Equal(2, log.Where(Function(s) s.Contains(" - ERROR: ")).Count())
        Finally
            ' Restoring the proxy and killing the stub in Finally keeps later tests off the dead
            ' proxy and leaves no stub process behind.
            WebRequest.DefaultWebProxy = oldProxy
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    Private Shared Sub SaveJpeg(file As String, w As Integer, h As Integer, c As Color)
        Using b As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>Presses Start Sharing, closes the final message box, then the dialog; gives up after 30 s. Gives the log, then the Shared and Already Exists labels.</summary>
    Private Shared Function RunDialog(art As String) As List(Of String)
        Using dlg As New BatchScreenShare(), timer As New Timer With {.Interval = 100}
            Dim sawBox As Boolean = False
            Dim clock As Stopwatch = Stopwatch.StartNew()
            ' The click waits for Shown because ShowDialog blocks the test thread until the dialog
            ' closes.
            AddHandler dlg.Shown, Sub() dlg.Button1.PerformClick()
            AddHandler timer.Tick,
                Sub()
                    ' Any form besides the dialog is taken to be the message box and closed; once
                    ' one has been seen and none remain, or after 30 s, the dialog is closed and
                    ' ShowDialog returns.
                    Dim others = Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot dlg).ToList()
                    others.ForEach(Sub(f) f.Close())
                    sawBox = sawBox Or others.Count > 0
                    If (sawBox And others.Count = 0) Or clock.Elapsed.TotalSeconds > 30 Then dlg.Close()
                End Sub
            timer.Start()
            dlg.ShowDialog(art)
            Assert.True(sawBox, "no message box came")
            Return dlg.ListBox1.Items.Cast(Of String)().Concat({dlg.L_Status_Shared.Text, dlg.L_Status_Exists.Text}).ToList()
        End Using
    End Function

End Class
