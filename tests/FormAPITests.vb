Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

' FormAPI as the VALNERO main program joins it: registry values written, the form shown so that its
' Load runs the job, RETCOD read back from the registry. The servers are the test's loopback server.
Public Class FormAPITests
    Implements IDisposable

    Private ReadOnly Server As New LoopbackServer
    ' The text of each message box that opened, in order; the timer closes them.
    Private ReadOnly Messages As New List(Of String)
    ' The buttons of the HTTP test window that the timer clicked, and the timer's ticks.
    Private Clicked, Ticks As Integer

    Public Sub New()
        SELMENO.My.Settings("URLREGISTRO") = Server.Url
        SELMENO.My.Settings("URLLICENCAS") = Server.Url
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub

    Private Function RunFormAPI(apisub As String) As Integer
        Using key = Registry.CurrentUser.CreateSubKey("Software\VALNERO")
            key.SetValue("IDEV", "7")
            key.SetValue("IDVE", "V1")
            key.SetValue("UNAME", "ANA")
            key.SetValue("CNAME", "PC1")
            key.SetValue("APISUB", apisub)
            key.SetValue("RETCOD", -1)
        End Using
        Using key = Registry.CurrentUser.CreateSubKey("Software\VALNERO\7")
            key.SetValue("NSERIE", "123")
            key.SetValue("NSERIE0", "1230")
            key.SetValue("ITIPOPROT", "5")
        End Using
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf CloseDialogs
        timer.Start()
        Dim form As New SELMENO.FormAPI
        form.Show()
        timer.Dispose()
        Assert.True(form.IsDisposed)
        Using key = Registry.CurrentUser.OpenSubKey("Software\VALNERO")
            Return CInt(key.GetValue("RETCOD"))
        End Using
    End Function

    ' Each tick closes an open message box, keeping its text; else, in the HTTP test window, clicks
    ' the next of its four buttons once the last click's message box is closed, then closes it.
    ' After 30 seconds it closes every form, so that a job that hangs fails the test.
    Private Sub CloseDialogs(sender As Object, e As EventArgs)
        Ticks += 1
        For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
            Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(dialog)))
                dialog.Close()
                Return
            End If
        Next
        For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
            Dim window = TryCast(dialog, SELMENO.FormTESTEHTTP)
            If Ticks > 600 OrElse (window IsNot Nothing AndAlso Clicked = 4) Then
                dialog.Close()
            ElseIf window IsNot Nothing AndAlso Messages.Count = Clicked Then
                Dim buttons = {window.BTTESTEHTTP, window.BTTESTEHTTP1, window.BTTESTEHTTP2, window.BTTESTEWEB}
                window.BeginInvoke(New Action(AddressOf buttons(Clicked).PerformClick))
                Clicked += 1
            End If
        Next
    End Sub

    <Fact>
    Public Sub ApiinsSendsTheRecordAndGivesRetcod1()
        Server.Reply = "{""nserie0"": ""1230"", ""uname"": ""ANA"", ""cname"": ""PC1"", ""chave"": ""5X""}"
        Assert.Equal(1, RunFormAPI("APIINS"))
        Dim request = Assert.Single(Server.Requests)
        Assert.StartsWith("PUT /apiupdins {""nserie0"": ""1230"",""uname"": ""ANA"",""cname"": ""PC1"",", request)
        Assert.EndsWith(",""chave"": ""5X""}", request)
    End Sub

    <Fact>
    Public Sub ApiinsGives2ForAnEmptyObject3ForAnEmptyBodyAnd0ForAnErrorStatus()
        Server.Reply = "{}"
        Assert.Equal(2, RunFormAPI("APIINS"))
        Server.Reply = ""
        Assert.Equal(3, RunFormAPI("APIINS"))
        Server.Status = 500
        Server.Reply = "{""nserie0"": ""1230""}"
        Assert.Equal(0, RunFormAPI("APIINS"))
    End Sub

    <Fact>
    Public Sub Apiins000ShowsEncontradoAndGives1WhenFoundAnd2ForAnEmptyObject()
        Server.Reply = "{""nvxx"": ""V1"", ""uname"": ""ANA"", ""cname"": ""PC1"", ""ndata"": ""261201"", ""udata"": ""261215""}"
        Assert.Equal(1, RunFormAPI("APIINS000"))
        Assert.Equal({"ENCONTRADO"}, Messages)
        Assert.StartsWith("PUT /apiupdins000x {""nvxx"": ""V1"",""uname"": ""ANA"",""cname"": ""PC1"",", Assert.Single(Server.Requests))
        Server.Reply = "{}"
        Assert.Equal(2, RunFormAPI("APIINS000"))
        Assert.Single(Messages)
    End Sub

    <Fact>
    Public Sub TesteexeButtonsEachGetTheLicenceServerAndShowItsAnswer()
        Server.Reply = "RECUSADO"
        Assert.Equal(-1, RunFormAPI("TESTEEXE"))
        Assert.Equal(4, Clicked)
        Assert.Equal(Enumerable.Repeat("GET / ", 4), Server.Requests)
        Assert.Equal(Enumerable.Repeat("RECUSADO", 4), Messages)
    End Sub

    <Fact>
    Public Sub AnyOtherApisubLeavesRetcodAsItWas()
        Assert.Equal(-1, RunFormAPI("NADA"))
        Assert.Empty(Server.Requests)
    End Sub

End Class
