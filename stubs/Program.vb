' Entry of the stand-ins for what SELMENO talks to on this machine (see README.md):
'   Stubs.exe registro PORT   the registration server's replacement on 127.0.0.1:PORT
'   Stubs.exe licencas PORT   the licence server's stand-in on 127.0.0.1:PORT
'   Stubs.exe valnero SELMENO.exe IDEV IDVE UNAME CNAME APISUB NSERIE NSERIE0 ITIPOPROT
'                             the VALNERO main program's stand-in
Module Program

    Function Main(args As String()) As Integer
        Select Case args(0)
            Case "registro" : Serve(args(1), AddressOf RegistroServer.Answer)
            Case "licencas" : Serve(args(1), AddressOf LicencasServer.Answer)
            Case "valnero" : Valnero.Run(args(1), args.Skip(2).ToArray())
            Case Else : Return 2
        End Select
        Return 0
    End Function

    ' Answers each request on 127.0.0.1:port, one at a time, with the status and text that answer
    ' gives for its method, path and body.
    Sub Serve(port As String, answer As Func(Of String, String, String, Tuple(Of Integer, String)))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim body As String
            Using reader As New StreamReader(context.Request.InputStream)
                body = reader.ReadToEnd()
            End Using
            Dim reply = answer(context.Request.HttpMethod, context.Request.Url.AbsolutePath, body)
            Console.WriteLine(context.Request.HttpMethod & " " & context.Request.Url.AbsolutePath & " " & body & " -> " & reply.Item1 & " " & reply.Item2)
            Dim bytes = Text.Encoding.UTF8.GetBytes(reply.Item2)
            context.Response.StatusCode = reply.Item1
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
