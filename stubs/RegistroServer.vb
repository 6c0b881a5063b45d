' Replacement for the registration server, on loopback. Records last while it runs.
'   PUT /apiupdins: a record with an empty nserie0 is not stored ({}); else it is stored under its
'   nserie0, replacing an earlier one, and answered with its fields.
'   PUT /apiupdins000x: a record stored under the same nvxx is found, its udata becomes the sent
'   ndata, and nvxx, uname, cname, ndata and udata are answered; none found: the sent record is
'   stored with udata = ndata and {} is answered.
'   A body that is not a JSON object: 400; any other method or path: 404.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module RegistroServer

    Private ReadOnly Inserts As New Dictionary(Of String, JObject)
    Private ReadOnly Searches As New Dictionary(Of String, JObject)

    Function Answer(method As String, path As String, body As String) As Tuple(Of Integer, String)
        If method <> "PUT" OrElse (path <> "/apiupdins" AndAlso path <> "/apiupdins000x") Then
            Return Tuple.Create(404, "")
        End If
        Dim record As JObject
        Try
            record = JObject.Parse(body)
        Catch ex As JsonReaderException
            Return Tuple.Create(400, ex.Message)
        End Try
        Return Tuple.Create(200, If(path = "/apiupdins", Insert(record), Search(record)).ToString(Formatting.None))
    End Function

    Private Function Insert(record As JObject) As JObject
        Dim nserie0 = CStr(record("nserie0"))
        If String.IsNullOrEmpty(nserie0) Then Return New JObject()
        Inserts(nserie0) = record
        Return record
    End Function

    Private Function Search(record As JObject) As JObject
        Dim nvxx = CStr(record("nvxx"))
        Dim found As JObject = Nothing
        If Not Searches.TryGetValue(nvxx, found) Then
            record("udata") = record("ndata")
            Searches(nvxx) = record
            Return New JObject()
        End If
        found("udata") = record("ndata")
        Return New JObject(From name In {"nvxx", "uname", "cname", "ndata", "udata"}
                           Select New JProperty(name, found(name)))
    End Function

End Module
