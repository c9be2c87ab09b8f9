Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Serves fixed pages from 127.0.0.1 for the tests, also as a proxy; any other path answers 404.
''' </summary>
Public Class LocalWebServer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener()
    Private ReadOnly pages As Dictionary(Of String, Tuple(Of String, Byte()))
    Public ReadOnly BaseUrl As String

    Public Sub New(pages As Dictionary(Of String, Tuple(Of String, Byte())))
        Me.pages = pages
        BaseUrl = "http://127.0.0.1:" & FreePort() & "/"
        ' Any host name, so that requests sent to it as a proxy are served too.
        listener.Prefixes.Add(BaseUrl.Replace("127.0.0.1", "*"))
        listener.Start()
        Dim serving As New Thread(AddressOf Serve)
        serving.IsBackground = True
        serving.Start()
    End Sub

    ''' <summary>A port on 127.0.0.1 that nothing listens on.</summary>
    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    Private Sub Serve()
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim page As Tuple(Of String, Byte()) = Nothing
            If pages.TryGetValue(context.Request.Url.AbsolutePath, page) Then
                context.Response.ContentType = page.Item1
                context.Response.OutputStream.Write(page.Item2, 0, page.Item2.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

End Class
