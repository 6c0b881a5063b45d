' Fetches the body at the URL held in My.Settings.URLLICENCAS and shows it in a message box, with
' each button trying a different request setup. Three handlers build a WebRequest with different
' credentials, proxy and timeout settings, and the fourth uses WebClient.DownloadString. The
' handlers share nothing but that setting. Each request runs synchronously on the UI thread, so
' the form waits until the response arrives, and any exception goes uncaught here.
Imports System.Net
Imports System.IO

Public Class FormTESTEHTTP
    Private Sub FormTESTEHTTP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Show()
    End Sub

    Private Sub BTTESTEHTTP_Click(sender As Object, e As EventArgs) Handles BTTESTEHTTP.Click
        TESTEHTTP()
    End Sub
    Sub TESTEHTTP()
        'ESTA COM PROBLEMA COM ERRO DE LIC ANTIGA SER DESATIVADA
        Dim xURL As String = My.Settings.URLLICENCAS
        ' The HttpWebRequest assignment holds only for http or https URLs, because other schemes
        ' produce a different WebRequest type.
        Dim request As HttpWebRequest = WebRequest.Create(xURL)
        ' GetResponse throws a WebException for error status codes, so only successful bodies
        ' reach the message box.
        Dim response As HttpWebResponse = request.GetResponse()
        Dim dataStream As Stream = response.GetResponseStream()
        Dim reader As New StreamReader(dataStream)
        Dim responseFromServer As String = reader.ReadToEnd()
        MsgBox(responseFromServer)
        reader.Close()
        response.Close()
    End Sub

    Private Sub BTTESTEHTTP1_Click(sender As Object, e As EventArgs) Handles BTTESTEHTTP1.Click
        'ASSIM TAMBEM NAO FUNCIONOU READBASIC
        Dim xURL As String = My.Settings.URLLICENCAS
        Dim request As HttpWebRequest = WebRequest.Create(xURL)
        Dim myCache As New CredentialCache
        ' The credential matches only this URI prefix and the Basic scheme, and it is sent after
        ' the server challenges.
        myCache.Add(New Uri(xURL), "Basic", New NetworkCredential("<USUARIO>", "<SENHA>"))
        request.Credentials = myCache
        ' Setting Proxy to Nothing skips the system proxy and connects directly.
        request.Proxy = Nothing
        ' Timeout is in milliseconds, so 15000 gives 15 seconds for GetResponse.
        request.Timeout = 15000
        Dim response As HttpWebResponse = request.GetResponse()
        Dim dataStream As Stream = response.GetResponseStream()
        Dim reader As New StreamReader(dataStream)
        Dim responseFromServer As String = reader.ReadToEnd()
        MsgBox(responseFromServer)
        reader.Close()
        response.Close()
    End Sub

    Private Sub BTTESTEHTTP2_Click(sender As Object, e As EventArgs) Handles BTTESTEHTTP2.Click
        Dim uriAdress As New Uri(My.Settings.URLLICENCAS)
        Dim myRequest As WebRequest = WebRequest.Create(uriAdress)
        ' These are the current Windows user's credentials, used when the server asks for
        ' integrated authentication.
        myRequest.Credentials = CredentialCache.DefaultCredentials
        myRequest.Proxy = Nothing
        myRequest.Timeout = 15000
        Dim myResponse As WebResponse = myRequest.GetResponse()
        'Retrieve the sites response to our request
        Using dataStream As Stream = myResponse.GetResponseStream()
            'Get the stream of data (HTML) from the response 
            Dim reader As New StreamReader(dataStream)
            'Read the data stream
            Dim responseFromServer As String = reader.ReadToEnd()
            MsgBox(responseFromServer)
        End Using
        'Clean up the response
        myResponse.Close()
    End Sub

    Private Sub BTTESTEWEB_Click(sender As Object, e As EventArgs) Handles BTTESTEWEB.Click
        'FUNCIONOU
        Dim xURLXXX As String = My.Settings.URLLICENCAS
        Dim client As New WebClient
        Dim json As String = client.DownloadString(xURLXXX)
        ' The downloaded string is already held, so the client can be disposed before it is shown.
        client.Dispose()
        MsgBox(json)
    End Sub

End Class
