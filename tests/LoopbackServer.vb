Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The tests' own HTTP server on 127.0.0.1: it answers every request with Status and Reply and keeps
' each request as "METHOD PATH BODY".
Friend Class LoopbackServer
    Implements IDisposable

    Public Status As Integer = 200
    Public Reply As String = ""
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Url As String
    Private ReadOnly Listener As New HttpListener

    ''' <summary>
    ''' Asks the system for a free loopback port by binding a TcpListener to port 0, reads the port
    ''' it got, then frees it for the HttpListener; Url has no trailing slash, so the prefix adds
    ''' one.
    ''' </summary>
    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Listener.Prefixes.Add(Url & "/")
        Listener.Start()
        Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(result As IAsyncResult)
        ' Closing the listener still runs the pending callback; this check returns then without
        ' ending a context.
        If Not Listener.IsListening Then Return
        Dim context = Listener.EndGetContext(result)
        ' Re-arms before handling this request, so the next one can be accepted meanwhile.
        Listener.BeginGetContext(AddressOf Answer, Nothing)
        Using reader As New StreamReader(context.Request.InputStream)
            ' Callbacks run on pool threads while tests read Requests, hence the lock.
            SyncLock Requests
                Requests.Add(context.Request.HttpMethod & " " & context.Request.Url.AbsolutePath & " " & reader.ReadToEnd())
            End SyncLock
        End Using
        ' Status and Reply are read as each answer is written, so a test can change them between
        ' runs.
        Dim bytes = Text.Encoding.UTF8.GetBytes(Reply)
        context.Response.StatusCode = Status
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub

End Class
