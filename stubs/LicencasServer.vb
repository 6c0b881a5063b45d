' Stand-in for the licence server, on loopback: it always refuses. Every request gets a short
' refusal text that names its method and path, with status 200 so that the test window shows it;
' nothing it says grants anything.
Module LicencasServer

    Function Answer(method As String, path As String, body As String) As Tuple(Of Integer, String)
        Return Tuple.Create(200, "LICENCA RECUSADA: " & method & " " & path)
    End Function

End Module
