' On load, the form reads identification values from the current user's registry, then uses APISUB
' to pick one of two JSON PUT calls or a test dialog, and closes itself. Each PUT method builds a
' JSON body from the X-prefixed fields and the current date and time, and sends it to a path under
' My.Settings.URLREGISTRO. It parses the reply into the V-prefixed fields and writes a result code
' back to the registry. RETCOD is 1 when the reply object has properties, 2 for an empty object, 3
' for an empty body and 0 when any exception is caught.
Imports System.Net
Imports System.Text
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Public Class FormAPI

    ''' <summary>
    ''' Outcome code of the most recent PUT call, also stored in the registry as the RETCOD value
    ''' once the call finishes.
    ''' </summary>
    Public RETCOD As Integer
    Public XIDEV As String
    ''' <summary>
    ''' Chooses the action run by FormAPI_Load; any value other than the three it matches just
    ''' closes the form.
    ''' </summary>
    Public APISUB As String
    'Dados de origem para regstro API
    Public XVXX As String
    Public XNSERIE As String
    Public XNSERIE0 As String
    Public XTIPO As String
    Public XVERSAO As String
    Public XEMAIL As String
    Public XCGC As String
    Public XCLIENTE As String
    Public XUF As String
    Public XUNAME As String
    Public XCNAME As String
    Public XSERIAL As String
    Public XCHAVE As String

    'Dados de retorno para regstro API
    Public VVXX As String
    Public VNSERIE As String
    Public VNSERIE0 As String
    Public VTIPO As String
    Public VVERSAO As String
    Public VEMAIL As String
    Public VCGC As String
    Public VCLIENTE As String
    Public VUF As String
    Public VUNAME As String
    Public VCNAME As String
    Public VSERIAL As String
    Public VCHAVE As String

    Public LINHA As String
    Public JSURL As String
    ''' <summary>
    ''' Raw body of the last server reply, kept after the method returns.
    ''' </summary>
    Public JSON As String

    Private Sub FormAPI_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim xRegKey As Microsoft.Win32.RegistryKey
        ' IDEV read from this key names the per-device subkey opened next, so this key must be
        ' read first.
        xRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VALNERO")
        XIDEV = xRegKey.GetValue("IDEV")
        XVXX = xRegKey.GetValue("IDVE")
        XUNAME = xRegKey.GetValue("UNAME")
        XCNAME = xRegKey.GetValue("CNAME")
        APISUB = xRegKey.GetValue("APISUB")
        xRegKey.Close()

        ' The subkey path is built by appending XIDEV, so an IDEV of "A1" opens the subkey "A1"
        ' beneath the first key.
        xRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VALNERO\" & XIDEV)
        XNSERIE = xRegKey.GetValue("NSERIE")
        XNSERIE0 = xRegKey.GetValue("NSERIE0")
        XTIPO = xRegKey.GetValue("ITIPOPROT")
        xRegKey.Close()

        ' Me.Close runs after whichever action finishes; for the test form, ShowDialog returns
        ' only once that dialog is closed.
        If APISUB = "APIINS" Then SELMENOINS()
        If APISUB = "APIINS000" Then SELMENOINS000()
        If APISUB = "TESTEEXE" Then
            Dim T As New FormTESTEHTTP
            T.ShowDialog()
        End If
        Me.Close()
    End Sub
    'INSERIR REGSTRO NO BD SELMENO
    Public Sub SELMENOINS()

        ' XTIPO is changed in place, so each call to SELMENOINS appends another "X" before it is
        ' sent as "chave".
        XTIPO = XTIPO & "X"
        ' Date and time come from one DateTime.Now, so they agree; nhora uses a 24-hour clock, so
        ' 2:07:09 PM gives "140709".
        Dim svalue As DateTime = DateTime.Now
        Dim ndata As String = svalue.ToString("yyMMdd")
        Dim nhora As String = svalue.ToString("HHmmss")


        ' Resetting first means a failed call leaves RETCOD at 0 and these three V fields empty,
        ' not values from an earlier call.
        RETCOD = 0
        VUNAME = ""
        VCNAME = ""
        VTIPO = ""

        Dim xRegKey As Microsoft.Win32.RegistryKey
        Try
            Dim requestBody As String

            ' JsonConvert.ToString quotes each value and escapes any double quote or backslash in it.
            requestBody = "{""nserie0"": " & JsonConvert.ToString(XNSERIE0) & "," &
                      """uname"": " & JsonConvert.ToString(XUNAME) & "," &
                      """cname"": " & JsonConvert.ToString(XCNAME) & "," &
                      """ndata"": " & Chr(34) & ndata & Chr(34) & "," &
                      """nhora"": " & Chr(34) & nhora & Chr(34) & "," &
                      """chave"": " & JsonConvert.ToString(XTIPO) & "}"

            ' ContentLength must be the UTF-8 byte count, which exceeds the string length when
            ' non-ASCII characters are present.
            Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(requestBody)
            Dim jsURL As String
            jsURL = My.Settings.URLREGISTRO & "/apiupdins"

            ' This setting is process-wide on ServicePointManager, so it also applies to later
            ' requests.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim httpRequest As System.Net.HttpWebRequest = TryCast(System.Net.WebRequest.Create(jsURL), System.Net.HttpWebRequest)
            httpRequest.Proxy = Nothing
            ' 10000 ms is 10 seconds; exceeding it raises a WebException, which ends in RETCOD 0.
            httpRequest.Timeout = 10000
            httpRequest.ContentLength = byteArray.Length
            httpRequest.ContentType = "application/json"
            httpRequest.Method = "PUT"
            ' The body must be fully written and the stream closed before GetResponse sends the
            ' request.
            Using dataStream As Stream = httpRequest.GetRequestStream
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
            Using response As WebResponse = httpRequest.GetResponse
                Dim responseStream As Stream = response.GetResponseStream
                Dim reader As New StreamReader(responseStream)
                Dim responseFromServer As String = reader.ReadToEnd
                reader.Close()
                JSON = responseFromServer
            End Using


            ' A body that is not valid JSON makes JObject.Parse throw, giving code 0 rather than
            ' 3.
            If Len(JSON) > 0 Then
                Dim vRESPOSTA As JObject
                vRESPOSTA = JObject.Parse(JSON)
                ' Count is the number of top-level properties, so "{}" gives code 2. If any
                ' property read below is absent, the indexer returns Nothing and ToString throws,
                ' ending in code 0 with earlier V fields already set.
                If vRESPOSTA.Count() > 0 Then
                    ' ENCONTRADO
                    VNSERIE0 = vRESPOSTA("nserie0").ToString
                    VUNAME = vRESPOSTA("uname").ToString
                    VCNAME = vRESPOSTA("cname").ToString
                    VTIPO = vRESPOSTA("chave").ToString
                    RETCOD = 1
                Else
                    '  NAO ENCONTRADO
                    RETCOD = 2
                End If
            Else
                '  NAO ENCONTRADO
                RETCOD = 3
            End If

        Catch ex As WebException When ex.Response IsNot Nothing
            ' Closing the error response releases its connection; a WebException with no response,
            ' such as a timeout, falls to the general Catch instead.
            ex.Response.Close()
            RETCOD = 0
        Catch
            RETCOD = 0
        End Try

        ' CreateSubKey opens the key for writing and creates it if absent; the Integer RETCOD is
        ' written whether the call succeeded or not.
        xRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VALNERO")
        xRegKey.SetValue("RETCOD", RETCOD)
        xRegKey.Close()

    End Sub
    'PESQUISA REGSTRO NO BD SELMENO
    Public Sub SELMENOINS000()

        Dim svalue As DateTime = DateTime.Now
        Dim ndata As String = svalue.ToString("yyMMdd")
        Dim nhora As String = svalue.ToString("HHmmss")


        RETCOD = 0
        VUNAME = ""
        VCNAME = ""
        Dim VNDATA As String
        Dim VUDATA As String
        VNDATA = ""
        VUDATA = ""
        Dim xRegKey As Microsoft.Win32.RegistryKey
        Try
            Dim requestBody As String
            ' This body sends nvxx from XVXX instead of nserie0 and has no chave, and it goes to
            ' the apiupdins000x path.
            requestBody = "{""nvxx"": " & JsonConvert.ToString(XVXX) & "," &
                       """uname"": " & JsonConvert.ToString(XUNAME) & "," &
                       """cname"": " & JsonConvert.ToString(XCNAME) & "," &
                       """ndata"": " & Chr(34) & ndata & Chr(34) & "," &
                       """nhora"": " & Chr(34) & nhora & Chr(34) & "}"

            Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(requestBody)
            Dim jsURL As String
            jsURL = My.Settings.URLREGISTRO & "/apiupdins000x"

            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            ' Unlike SELMENOINS, no Timeout is set here, so the HttpWebRequest default of 100
            ' seconds applies.
            Dim httpRequest As System.Net.HttpWebRequest = TryCast(System.Net.WebRequest.Create(jsURL), System.Net.HttpWebRequest)
            httpRequest.Proxy = Nothing
            httpRequest.ContentLength = byteArray.Length
            httpRequest.ContentType = "application/json"
            httpRequest.Method = "PUT"
            Using dataStream As Stream = httpRequest.GetRequestStream
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
            Using response As WebResponse = httpRequest.GetResponse
                Dim responseStream As Stream = response.GetResponseStream
                Dim reader As New StreamReader(responseStream)
                Dim responseFromServer As String = reader.ReadToEnd
                reader.Close()
                JSON = responseFromServer
            End Using


            If Len(JSON) > 0 Then
                Dim vRESPOSTA As JObject
                vRESPOSTA = JObject.Parse(JSON)
                ' Five properties are read here, so the reply must also carry ndata and udata to
                ' reach code 1.
                If vRESPOSTA.Count() > 0 Then
                    ' ENCONTRADO
                    VVXX = vRESPOSTA("nvxx").ToString
                    VUNAME = vRESPOSTA("uname").ToString
                    VCNAME = vRESPOSTA("cname").ToString
                    VNDATA = vRESPOSTA("ndata").ToString
                    VUDATA = vRESPOSTA("udata").ToString
                    RETCOD = 1
                    ' MsgBox blocks until it is dismissed, so the registry write below waits for
                    ' the user.
                    MsgBox("ENCONTRADO")
                Else
                    '  NAO ENCONTRADO
                    RETCOD = 2
                End If
            Else
                '  NAO ENCONTRADO
                RETCOD = 3
            End If

        Catch ex As WebException When ex.Response IsNot Nothing
            ex.Response.Close()
            RETCOD = 0
        Catch
            RETCOD = 0
        End Try

        ' Same write as in SELMENOINS; a caught exception still stores 0 here.
        xRegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VALNERO")
        xRegKey.SetValue("RETCOD", RETCOD)
        xRegKey.Close()

    End Sub

End Class
