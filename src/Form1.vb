''' <summary>
''' A Windows form that manages DNS domains and their records through a remote API that takes form
''' posts, and flags chosen records for dynamic updating by a local helper service. Logging in posts
''' the credentials to Domain.List and fills the domain list. Clicking a domain stores its id in
''' domainid and loads that domain's records. Selecting a record copies its fields into the edit
''' boxes and sets subdomainid, subdomainname and ddns_, which the add, modify, delete and dynamic
''' handlers then read. Every API call re-sends the email and password, posts an action name
''' relative to WebClient1's base address, and counts a reply whose code element is 1 as success.
''' Dynamic flags go to a service on localhost port 5553 as pipe-separated text commands, and the
''' form starts that service on load.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' domainid is set by the last domain click, and subdomainid and subdomainname by the last
    ''' record selection. Every request builder reads these values instead of the current list
    ''' selection, so an action applies to whatever was clicked last.
    ''' </summary>
    Dim domainid, subdomainid, subdomainname As Object
    ''' <summary>
    ''' True when the selected record's dynamic column read as True. xiugaijilu, shanchujilu_Click
    ''' and ddns_Click use it to choose their service commands.
    ''' </summary>
    Dim ddns_ As Boolean

    ''' <summary>
    ''' No session is kept, so logging in only reloads the domain list with the credentials
    ''' currently typed.
    ''' </summary>
    Private Sub login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles login.Click
        GetDomain()
    End Sub

    Private Function domainstatus(ByVal v As String) As String
        ' Only the exact status "enable" shows as 正常; any other value, including an empty one,
        ' shows as 禁用.
        If v = "enable" Then domainstatus = "正常" Else domainstatus = "禁用"
    End Function

    Private Sub domain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles domain.Click
        ' The first column holds the id text, and Int turns it into a number whose ToString gives
        ' the digits back, e.g. "123" becomes 123. SelectedItems(0) needs a selected item when the
        ' click arrives.
        domainid = Int(domain.SelectedItems(0).Text)
        GetSubDomain()
    End Sub

    Private Sub GetDomain()
        ' The list is cleared before the request, so a failed login leaves it empty.
        domain.Items.Clear()
        Dim postdata, ret As String
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml"
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Domain.List", postdata)
        Dim m As System.Text.RegularExpressions.Match
        Dim nre As System.Text.RegularExpressions.Regex
        Dim item
        ' Success is judged on the first code element only, and only the exact text 1 counts. The
        ' \S* means the code must hold no whitespace.
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            ' The five elements must appear in exactly this order with only whitespace between
            ' them. A block in any other shape is silently skipped.
            nre = New System.Text.RegularExpressions.Regex("<id>(\S*)</id>\s*<name>(\S*)</name>\s*<grade>\S*</grade>\s*<status>(\S*)</status>\s*<records>(\S*)</records>", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
            m = nre.Match(ret)
            Do While m.Success
                ' The columns are id, name and status label. The item is late-bound, so
                ' SubItems.Add is resolved at run time.
                item = domain.Items.Add(m.Groups(1).Value)
                item.SubItems.Add(m.Groups(2).Value)
                item.SubItems.Add(domainstatus(m.Groups(3).Value))
                ' NextMatch resumes after the previous block, so each domain block in the reply
                ' yields one row.
                m = m.NextMatch()
            Loop
        Else
            MsgBox("请检查用户名和密码是否正确.", MsgBoxStyle.Critical, "登陆失败")
        End If
    End Sub

    Private Sub GetSubDomain()
        subdomain.Items.Clear()
        ' A reload drops the selection, so the form goes back to add mode. Callers that still need
        ' the old record id must use it before calling this.
        subdomainid = 0
        GroupBox4.Text = "添加记录"
        Dim postdata, ret As String
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain_id=" & domainid.ToString
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Record.List", postdata)
        Dim m As System.Text.RegularExpressions.Match
        Dim nre As System.Text.RegularExpressions.Regex
        Dim item
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            ' Group order is id, name, line, type, ttl, value, mx, enabled. The enabled value is
            ' captured but not shown.
            nre = New System.Text.RegularExpressions.Regex("<id>(\S*)</id>\s*<name>(\S*)</name>\s*<line>(\S*)</line>\s*<type>(\S*)</type>\s*<ttl>(\S*)</ttl>\s*<value>(\S*)</value>\s*<mx>(\S*)</mx>\s*<enabled>(\S*)</enabled>", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
            m = nre.Match(ret)
            Do While m.Success
                ' The on-screen column order is id, line, name, value, type, mx, ttl, dynamic,
                ' which differs from the group order. subdomain_ItemSelectionChanged reads the
                ' columns by these indices, so the two must change together.
                item = subdomain.Items.Add(m.Groups(1).Value)
                ' linelabel and linecode must stay exact inverses, because the label shown here is
                ' turned back into the API code on create and modify. Values not in the table pass
                ' through unchanged both ways.
                item.SubItems.Add(linelabel(m.Groups(3).Value))
                item.SubItems.Add(m.Groups(2).Value)
                item.SubItems.Add(m.Groups(6).Value)
                item.SubItems.Add(m.Groups(4).Value)
                item.SubItems.Add(m.Groups(7).Value)
                item.SubItems.Add(m.Groups(5).Value)
                ' One socket round trip to the service per row. The Boolean is stored as the text
                ' "True" or "False".
                item.SubItems.Add(isddns(m.Groups(1).Value))
                m = m.NextMatch()
            Loop
        ElseIf System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>7</code>" Then
        Else
            MsgBox("获取记录失败.", MsgBoxStyle.Critical)
            Exit Sub
        End If
    End Sub

    Private Function linelabel(ByVal v As String) As String
        Select Case v
            Case "default"
                Return "通用"
            Case "tel"
                Return "电信"
            Case "cnc"
                Return "联通"
            Case "edu"
                Return "教育"
            Case Else
                Return v
        End Select
    End Function

    ''' <summary>
    ''' For example, "电信" goes out as "tel", while a line typed by hand that is not in the table,
    ''' such as "tel", is sent as typed.
    ''' </summary>
    Private Function linecode(ByVal v As String) As String
        Select Case v
            Case "通用"
                Return "default"
            Case "电信"
                Return "tel"
            Case "联通"
                Return "cnc"
            Case "教育"
                Return "edu"
            Case Else
                Return v
        End Select
    End Function

    Private Sub subdomain_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles subdomain.ItemSelectionChanged
        If e.IsSelected Then
            GroupBox4.Text = "修改记录"
            ' Each box is filled from the column index set in GetSubDomain. Index 2 also becomes
            ' subdomainname, which addddns later sends.
            subdomainid = Int(subdomain.Items(e.ItemIndex).SubItems(0).Text)
            line.Text = subdomain.Items(e.ItemIndex).SubItems(1).Text
            subdomainname = subdomain.Items(e.ItemIndex).SubItems(2).Text
            hostname.Text = subdomainname
            value.Text = subdomain.Items(e.ItemIndex).SubItems(3).Text
            type.Text = subdomain.Items(e.ItemIndex).SubItems(4).Text
            mx.Text = subdomain.Items(e.ItemIndex).SubItems(5).Text
            ttl.Text = subdomain.Items(e.ItemIndex).SubItems(6).Text
            ' This relies on the Boolean's text form: "True" has length 4 and "False" has length
            ' 5, so only a True column sets ddns_.
            ddns_ = subdomain.Items(e.ItemIndex).SubItems(7).Text.Length = 4
        Else
            ' Deselecting restores the add-mode defaults. ddns_ and subdomainname keep their last
            ' values.
            GroupBox4.Text = "添加记录"
            subdomainid = 0
            line.Text = "通用"
            hostname.Text = ""
            value.Text = ""
            type.Text = "A"
            mx.Text = "1"
            ttl.Text = "15"
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        line.Text = "通用"
        type.Text = "A"
        ' Environ returns an empty string for an unset variable, so the base address is replaced
        ' only when GDDNS_API has a value.
        If Environ("GDDNS_API") <> "" Then WebClient1.BaseAddress = Environ("GDDNS_API")

        ' Style 0 hides the window. The -u run is waited for before the -i run starts, and the
        ' second run is not waited for.
        Shell("Gddns_Srv.exe -u", 0, True)
        Shell("Gddns_Srv.exe -i", 0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A subdomainid of 0 means add, otherwise modify. It is reset to 0 when the selection is
        ' cleared or the record list is reloaded, and it is Nothing before any selection, which
        ' also compares equal to 0 here.
        If subdomainid = 0 Then
            tianjiajilu()
        Else
            xiugaijilu()
        End If
    End Sub

    Private Sub tianjiajilu()
        Dim postdata, ret As String
        ' The line label in the box is turned back into its API code with linecode. Every user
        ' field is URL-encoded.
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain_id=" & domainid.ToString & "&sub_domain=" & Net.WebUtility.UrlEncode(hostname.Text) & "&record_type=" & Net.WebUtility.UrlEncode(type.Text) & "&record_line=" & Net.WebUtility.UrlEncode(linecode(line.Text)) & "&value=" & Net.WebUtility.UrlEncode(value.Text) & "&mx=" & Net.WebUtility.UrlEncode(mx.Text) & "&ttl=" & Net.WebUtility.UrlEncode(ttl.Text)
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Record.Create", postdata)
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            ' Reloading also resets subdomainid to 0, so the form stays in add mode after an add.
            GetSubDomain()
            MsgBox("添加新的主机记录成功.", MsgBoxStyle.Information, "成功")
        Else
            MsgBox("添加新的主机记录失败.", MsgBoxStyle.Critical, "失败")
        End If
    End Sub

    Private Sub xiugaijilu()
        Dim postdata, ret As String
        ' This is the same form as Record.Create plus record_id, taken from the selected row.
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain_id=" & domainid.ToString & "&record_id=" & subdomainid.ToString & "&sub_domain=" & Net.WebUtility.UrlEncode(hostname.Text) & "&record_type=" & Net.WebUtility.UrlEncode(type.Text) & "&record_line=" & Net.WebUtility.UrlEncode(linecode(line.Text)) & "&value=" & Net.WebUtility.UrlEncode(value.Text) & "&mx=" & Net.WebUtility.UrlEncode(mx.Text) & "&ttl=" & Net.WebUtility.UrlEncode(ttl.Text)
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Record.Modify", postdata)
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            ' The service entry is replaced under the same ids with the new host name. This has to
            ' happen before GetSubDomain, because that call resets subdomainid to 0 and the
            ' service messages send it.
            If ddns_ Then
                delddns()
                subdomainname = hostname.Text
                addddns()
            End If
            GetSubDomain()
            MsgBox("修改主机记录成功.", MsgBoxStyle.Information, "成功")
        Else
            MsgBox("修改主机记录失败.", MsgBoxStyle.Critical, "失败")
        End If
    End Sub

    Private Sub domain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles domain.MouseUp
        If e.Button = MouseButtons.Right Then
            ' Both menu items are disabled first, so exactly one ends up enabled: add with no
            ' domain selected, delete with one selected.
            tianjiayuming.Enabled = False
            shanchuyuming.Enabled = False

            If domain.SelectedIndices.Count = 0 Then
                tianjiayuming.Enabled = True
            Else
                shanchuyuming.Enabled = True
            End If
        End If
    End Sub

    Private Sub tianjiayuming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tianjiayuming.Click
        Dim domainname As String
        domainname = InputBox("输入欲添加的域名", "添加域名", "abc.com")
        If domainname = "" Then Exit Sub
        Dim postdata, ret As String
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain=" & Net.WebUtility.UrlEncode(domainname)
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Domain.Create", postdata)
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            GetDomain()
            MsgBox("添加新域名成功.", MsgBoxStyle.Information, "成功")
        Else
            MsgBox("添加新域名失败.", MsgBoxStyle.Critical, "失败")
        End If
    End Sub

    Private Sub shanchuyuming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shanchuyuming.Click
        Dim postdata, ret As String
        ' The domain removed is domainid from the last domain click, not necessarily the row under
        ' the right-click.
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain_id=" & domainid.ToString
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Domain.Remove", postdata)
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            GetDomain()
            MsgBox("删除域名成功.", MsgBoxStyle.Information, "成功")
        Else
            MsgBox("删除域名失败.", MsgBoxStyle.Critical, "失败")
        End If
    End Sub

    Private Sub subdomain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles subdomain.MouseUp
        If e.Button = MouseButtons.Right Then
            ' Delete and dynamic toggle make sense only for a selected record, whose id and ddns_
            ' they use.
            If subdomain.SelectedIndices.Count = 0 Then
                shanchujilu.Enabled = False
                ddns.Enabled = False
            Else
                shanchujilu.Enabled = True
                ddns.Enabled = True
            End If
        End If
    End Sub

    Private Sub shanchujilu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shanchujilu.Click
        Dim postdata, ret As String
        postdata = "login_email=" & Net.WebUtility.UrlEncode(uid.Text) & "&login_password=" & Net.WebUtility.UrlEncode(pwd.Text) & "&format=xml" & "&domain_id=" & domainid.ToString & "&record_id=" & subdomainid.ToString
        WebClient1.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
        ret = WebClient1.UploadString("Record.Remove", postdata)
        If System.Text.RegularExpressions.Regex.Match(ret, "<code>\S*</code>").Value = "<code>1</code>" Then
            ' The service entry is removed only after the API delete succeeds, and before the
            ' reload resets subdomainid.
            If ddns_ Then delddns()
            GetSubDomain()
            MsgBox("删除记录成功.", MsgBoxStyle.Information, "成功")
        Else
            MsgBox("删除记录失败.", MsgBoxStyle.Critical, "失败")
        End If
    End Sub

    Private Sub addddns()
        Dim sock As New Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        Dim ep As New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.1"), 5553)
        sock.Connect(ep)
        ' The command is add|email|password|domainid|recordid|name, and no reply is read. ASCII
        ' encoding turns any non-ASCII character, such as in a name, into '?'.
        sock.Send(System.Text.Encoding.ASCII.GetBytes("add|" + uid.Text + "|" + pwd.Text + "|" + domainid.ToString + "|" + subdomainid.ToString + "|" + subdomainname))
        sock.Close()
    End Sub

    Private Sub delddns()
        Dim sock As New Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        Dim ep As New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.1"), 5553)
        sock.Connect(ep)
        ' The command is del|domainid|recordid, identifying the entry by ids alone.
        sock.Send(System.Text.Encoding.ASCII.GetBytes("del|" + domainid.ToString + "|" + subdomainid.ToString))
        sock.Close()
    End Sub

    Private Function isddns(ByVal rid As String) As Boolean
        Dim sock As New Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        Dim ep As New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.1"), 5553)

        ' The two-byte buffer starts zeroed. When Connect or Receive fails, the SocketException is
        ' swallowed and recv(0) stays 0.
        Dim recv(1) As Byte
        Try
            sock.Connect(ep)
            ' The domain comes from domainid and the record from the row being built, giving
            ' is|domainid|recordid.
            sock.Send(System.Text.Encoding.ASCII.GetBytes("is|" + domainid.ToString + "|" + rid))
            sock.Receive(recv)
        Catch ex As Net.Sockets.SocketException
        Finally
            sock.Close()
        End Try
        ' Only the first byte of the reply is read, and "2" means the record is marked dynamic.
        ' Any other byte, no reply or no service gives False.
        If recv(0) = Asc("2") Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ddns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddns.Click
        ' This toggles based on the selected row's shown state. The reload then asks the service
        ' again, so the dynamic column shows the new state.
        If ddns_ Then
            delddns()
            GetSubDomain()
        Else
            addddns()
            GetSubDomain()
        End If
    End Sub
End Class
