' Stand-in for the DNSPod domain API, so that Gddns can be tried and tested here: a small HTTP
' server on 127.0.0.1 that keeps one account's domains and records in memory.
' Start: mono DnsPodStub.exe port email password; the API address is then http://127.0.0.1:port/API/
' Answers carry <code>1</code> when done, -1 when the login does not match and 2 when a domain or
' record id is unknown or a required field is empty; then nothing changes.
Module DnsPodStub
    Class Domain
        Public Id, Name As String
        Public Records As New List(Of Dictionary(Of String, String))
    End Class

    ''' <summary>
    ''' Domains and records live only in memory and share one id counter, so a fresh stub gives the
    ''' first domain id 1 and that domain's first record id 2. Everything is lost when the stub
    ''' exits, unlike the real service, which keeps an account's domains.
    ''' </summary>
    ReadOnly domains As New List(Of Domain)
    Dim lastid As Integer
    Dim email, password As String

    Sub Main(ByVal args() As String)
        email = args(1)
        password = args(2)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/API/")
        listener.Start()
        Do
            Dim ctx As Net.HttpListenerContext = listener.GetContext()
            Dim f As New Dictionary(Of String, String)
            For Each pair As String In New IO.StreamReader(ctx.Request.InputStream).ReadToEnd().Split("&"c)
                Dim kv() As String = pair.Split(New Char() {"="c}, 2)
                If kv.Length = 2 Then f(kv(0)) = Net.WebUtility.UrlDecode(kv(1))
            Next
            Dim ret As String = Answer(ctx.Request.Url.Segments.Last(), f, ctx.Request.RemoteEndPoint.Address.ToString())
            Dim body() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<dnspod>" & vbLf & ret & "</dnspod>" & vbLf)
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Function Status(ByVal code As Integer) As String
        Return "<status>" & vbLf & "<code>" & code & "</code>" & vbLf & "</status>" & vbLf
    End Function

    Private Function Field(ByVal f As Dictionary(Of String, String), ByVal name As String) As String
        Return If(f.ContainsKey(name), f(name), "")
    End Function

    Private Function Answer(ByVal method As String, ByVal f As Dictionary(Of String, String), ByVal remote As String) As String
        If Field(f, "login_email") <> email OrElse Field(f, "login_password") <> password Then Return Status(-1)
        If method = "Domain.List" Then
            Dim ret As String = Status(1) & "<domains>" & vbLf
            For Each d As Domain In domains
                ret &= "<domain>" & vbLf & "<id>" & d.Id & "</id>" & vbLf & "<name>" & d.Name & "</name>" & vbLf & "<grade>D_Free</grade>" & vbLf &
                    "<status>enable</status>" & vbLf & "<records>" & d.Records.Count & "</records>" & vbLf & "</domain>" & vbLf
            Next
            Return ret & "</domains>" & vbLf
        ElseIf method = "Domain.Create" Then
            If Field(f, "domain") = "" Then Return Status(2)
            lastid += 1
            domains.Add(New Domain With {.Id = lastid, .Name = f("domain")})
            Return Status(1)
        End If

        Dim dom As Domain = domains.Find(Function(d) d.Id = Field(f, "domain_id"))
        If dom Is Nothing Then Return Status(2)
        Dim rec As Dictionary(Of String, String) = dom.Records.Find(Function(r) r("id") = Field(f, "record_id"))
        Select Case method
            Case "Domain.Remove"
                domains.Remove(dom)
            Case "Record.List"
                Dim ret As String = Status(1) & "<records>" & vbLf
                For Each r As Dictionary(Of String, String) In dom.Records
                    ret &= "<record>" & vbLf
                    For Each name As String In {"id", "name", "line", "type", "ttl", "value", "mx", "enabled"}
                        ret &= "<" & name & ">" & r(name) & "</" & name & ">" & vbLf
                    Next
                    ret &= "</record>" & vbLf
                Next
                Return ret & "</records>" & vbLf
            Case "Record.Create", "Record.Modify"
                If method = "Record.Modify" AndAlso rec Is Nothing OrElse Field(f, "value") = "" Then Return Status(2)
                If method = "Record.Create" Then
                    lastid += 1
                    rec = New Dictionary(Of String, String) From {{"id", lastid}, {"enabled", "1"}}
                    dom.Records.Add(rec)
                End If
                rec("name") = Field(f, "sub_domain")
                rec("type") = Field(f, "record_type")
                rec("line") = Field(f, "record_line")
                rec("value") = f("value")
                rec("mx") = Field(f, "mx")
                rec("ttl") = Field(f, "ttl")
            Case "Record.Remove"
                If Not dom.Records.Remove(rec) Then Return Status(2)
            Case "Record.Ddns"
                If rec Is Nothing Then Return Status(2)
                rec("name") = Field(f, "sub_domain")
                rec("value") = remote
            Case Else
                Return Status(2)
        End Select
        Return Status(1)
    End Function
End Module
