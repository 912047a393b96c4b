' Each test starts the API stand-in afresh, opens Form1 as the program does (its Load starts the
' real Gddns_Srv.exe) and works its controls as a user would. Run from the build output.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The same port is passed to the stub at start and reaches Form1 and the service through
    ''' GDDNS_API, so the three must agree.
    ''' </summary>
    Const Api As String = "http://127.0.0.1:18053/API/"
    ' Fields with characters that a form body must encode.
    Const Email As String = "me+dns@abc.com"
    Const Password As String = "s&c=r%t+1"
    ReadOnly stub As Process
    ReadOnly form As New Form1

    Public Sub New()
        ' Stops any service left running before its marks file is deleted, so it cannot write the
        ' old marks back.
        Srv("-u")
        IO.File.Delete("Gddns_Srv.marks")
        ' Set before form.Show, so the service started by Form1's Load inherits this variable
        ' along with the rest of this process's environment.
        Environment.SetEnvironmentVariable("GDDNS_API", Api)
        stub = Process.Start(New ProcessStartInfo("mono", "DnsPodStub.exe 18053 " & Email & " " & Password) With {.UseShellExecute = False})
        ' Post gives "" while nothing answers, so this waits until the stub is listening.
        WaitFor(Function() Post("Domain.List") <> "")
        form.Show()
        ' Waits until the service answers on its port; with no marks it answers "0".
        WaitFor(Function() Service("is|0|0") <> "")
        form.uid.Text = Email
        form.pwd.Text = Password
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        stub.Kill()
        ' Also stops a service started directly by MarksOutliveTheServiceRestart.
        Srv("-u")
    End Sub

    Private Sub Srv(ByVal args As String)
        Process.Start(New ProcessStartInfo("mono", "Gddns_Srv.exe " & args) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    ' Posts to the stand-in for the account, as Form1 does, and gives its answer.
    Private Function Post(ByVal method As String, Optional ByVal fields As String = "") As String
        Try
            Using wc As New Net.WebClient
                ' EscapeDataString turns '+', '&' and '=' into %-codes, so the stub's UrlDecode
                ' gives the email and password back unchanged instead of splitting them or turning
                ' '+' into a space.
                Return wc.UploadString(Api & method, "login_email=" & Uri.EscapeDataString(Email) & "&login_password=" & Uri.EscapeDataString(Password) & "&format=xml" & fields)
            End Using
        Catch ex As Net.WebException
            Return ""
        End Try
    End Function

    ' Sends one message to the service and gives its answer, "" when it does not answer.
    Private Function Service(ByVal message As String) As String
        Try
            Using sock As New Net.Sockets.TcpClient("127.0.0.1", 5553)
                sock.Client.Send(Text.Encoding.ASCII.GetBytes(message))
                ' One byte is enough, since the service answers "is" with a single character. For
                ' other messages it closes without sending anything, so Receive gives 0 and this
                ' returns "".
                Dim recv(0) As Byte
                Return Text.Encoding.ASCII.GetString(recv, 0, sock.Client.Receive(recv))
            End Using
        Catch ex As Net.Sockets.SocketException
            Return ""
        End Try
    End Function

    ' Runs a user's step and answers each dialog it opens: the input box with the given text
    ' (Nothing cancels it), a message box with OK. Gives the dialogs' titles.
    Private Function Dialogs(ByVal userStep As Action, Optional ByVal input As String = Nothing) As List(Of String)
        Dim titles As New List(Of String)
        ' The ticks are handled while a dialog's modal loop runs, and each tick answers at most
        ' one dialog because of Exit For.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       ' Skips the main form and hidden forms, so only the dialog
                                       ' that is open is answered.
                                       If f Is form OrElse Not f.Visible Then Continue For
                                       titles.Add(f.Text)
                                       Dim box As TextBox = f.Controls.OfType(Of TextBox).FirstOrDefault()
                                       If box IsNot Nothing AndAlso input IsNot Nothing Then box.Text = input
                                       ' OK for a form without a text box, or when text was given.
                                       ' An input box with input Nothing gets Cancel. Calling with
                                       ' "" therefore submits an empty name rather than
                                       ' cancelling.
                                       f.DialogResult = If(box Is Nothing OrElse input IsNot Nothing, DialogResult.OK, DialogResult.Cancel)
                                       Exit For
                                   Next
                               End Sub
        timer.Start()
        userStep()
        timer.Dispose()
        Return titles
    End Function

    Private Sub Fire(ByVal target As Control, ByVal handler As String, ByVal e As EventArgs)
        ' Calls the control's protected On… method, so the event is raised as if the user had
        ' acted. Setting a property such as Selected does not raise Click.
        target.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {e})
    End Sub

    Private Sub RightClick(ByVal list As ListView)
        ' A right-button release at (5,5) raises MouseUp as a right-click on the list would.
        Fire(list, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
    End Sub

    Private Function Row(ByVal list As ListView, ByVal index As Integer) As String
        ' Joins the row's cells with commas, for example "1,abc.com,正常".
        Return String.Join(",", list.Items(index).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
    End Function

    ' Logs in, clicks the first domain and, with select, selects its first record.
    Private Sub OpenDomain(Optional ByVal selectRecord As Boolean = False)
        form.login.PerformClick()
        form.domain.Items(0).Selected = True
        Fire(form.domain, "OnClick", EventArgs.Empty)
        If selectRecord Then form.subdomain.Items(0).Selected = True
    End Sub

    Private Sub AddDomainWithRecord()
        Post("Domain.Create", "&domain=abc.com")
        ' On a fresh stub this gives domain id 1 and record id 2, with line "tel", which the form
        ' shows as 电信.
        Post("Record.Create", "&domain_id=1&sub_domain=www&record_type=A&record_line=tel&value=1.2.3.4&mx=5&ttl=600")
    End Sub

    Private Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim tries As Integer = 0
        ' Gives up after about 5 seconds (51 checks 100 ms apart) without failing, so the
        ' assertion that follows does the check.
        Do Until done() OrElse tries > 50
            Threading.Thread.Sleep(100)
            tries += 1
        Loop
    End Sub

    <Fact>
    Public Sub StartOpensTheFormAndOneService()
        Assert.Equal("DNSPod 客户端 v2.1  by valravel", form.Text)
        ' "0" shows that the service answers and holds no mark, since the constructor deleted the
        ' marks file.
        Assert.Equal("0", Service("is|1|2"))
    End Sub

    <Fact>
    Public Sub LoginListsTheDomains()
        Post("Domain.Create", "&domain=abc.com")
        Post("Domain.Create", "&domain=xyz.net")
        ' An empty list means the login opened no dialog.
        Assert.Empty(Dialogs(AddressOf form.login.PerformClick))
        Assert.Equal({"1,abc.com,正常", "2,xyz.net,正常"}, {Row(form.domain, 0), Row(form.domain, 1)})
    End Sub

    <Fact>
    Public Sub WrongPasswordFailsWithAnEmptyList()
        Post("Domain.Create", "&domain=abc.com")
        form.pwd.Text = "wrong"
        ' The stub answers -1 for the wrong password, and the form reports it with one dialog.
        Assert.Equal({"登陆失败"}, Dialogs(AddressOf form.login.PerformClick))
        Assert.Equal(0, form.domain.Items.Count)
    End Sub

    <Fact>
    Public Sub ClickingADomainListsItsRecords()
        AddDomainWithRecord()
        OpenDomain()
        Assert.Equal("2,电信,www,1.2.3.4,A,5,600,False", Row(form.subdomain, 0))
    End Sub

    <Fact>
    Public Sub FailingRecordListIsReported()
        AddDomainWithRecord()
        form.login.PerformClick()
        ' The domain is removed on the stub after login, so the form still lists it, but
        ' Record.List now answers 2.
        Post("Domain.Remove", "&domain_id=1")
        form.domain.Items(0).Selected = True
        Assert.Single(Dialogs(Sub() Fire(form.domain, "OnClick", EventArgs.Empty)))
        Assert.Equal(0, form.subdomain.Items.Count)
    End Sub

    <Fact>
    Public Sub SelectingARecordFillsTheFieldsAndClearingResetsThem()
        AddDomainWithRecord()
        OpenDomain(True)
        Assert.Equal({"修改记录", "电信", "www", "1.2.3.4", "A", "5", "600"}, {form.GroupBox4.Text, form.line.Text, form.hostname.Text, form.value.Text, form.type.Text, form.mx.Text, form.ttl.Text})
        form.subdomain.Items(0).Selected = False
        ' Clearing the selection brings back the fields' defaults for a new record.
        Assert.Equal({"添加记录", "通用", "", "", "A", "1", "15"}, {form.GroupBox4.Text, form.line.Text, form.hostname.Text, form.value.Text, form.type.Text, form.mx.Text, form.ttl.Text})
    End Sub

    <Fact>
    Public Sub AddingARecordCreatesIt()
        Post("Domain.Create", "&domain=abc.com")
        OpenDomain()
        form.line.Text = "联通"
        form.hostname.Text = "mail"
        ' '+', '&' and '%' check that the form encodes the value before posting it.
        form.value.Text = "k=v+1&x%"
        form.type.Text = "TXT"
        form.mx.Text = "10"
        form.ttl.Text = "300"
        Assert.Equal({"成功"}, Dialogs(AddressOf form.Button1.PerformClick))
        Assert.Equal("2,联通,mail,k=v+1&x%,TXT,10,300,False", Row(form.subdomain, 0))
        ' The stub stores the code the form sends for the line, here cnc for 联通.
        Assert.Contains("<line>cnc</line>", Post("Record.List", "&domain_id=1"))
    End Sub

    <Fact>
    Public Sub AddingARecordWithoutValueFails()
        Post("Domain.Create", "&domain=abc.com")
        OpenDomain()
        form.hostname.Text = "www"
        ' The stub answers 2 when the value is empty, and nothing is created.
        Assert.Equal({"失败"}, Dialogs(AddressOf form.Button1.PerformClick))
        Assert.Equal(0, form.subdomain.Items.Count)
        Assert.DoesNotContain("<record>", Post("Record.List", "&domain_id=1"))
    End Sub

    <Fact>
    Public Sub ModifyingADynamicRecordRegistersItsNewName()
        AddDomainWithRecord()
        OpenDomain(True)
        form.ddns.PerformClick()
        ' The service sends Record.Ddns, and the stub sets the value to the caller's address,
        ' 127.0.0.1.
        WaitFor(Function() Post("Record.List", "&domain_id=1").Contains("<value>127.0.0.1</value>"))
        form.subdomain.Items(0).Selected = True
        form.hostname.Text = "home"
        form.value.Text = "9.9.9.9"
        Assert.Equal({"成功"}, Dialogs(AddressOf form.Button1.PerformClick))
        Assert.StartsWith("2,电信,home,", Row(form.subdomain, 0))
        WaitFor(Function() Post("Record.List", "&domain_id=1").Contains("<value>127.0.0.1</value>"))
        Assert.Contains("<name>home</name>" & vbLf & "<line>tel</line>", Post("Record.List", "&domain_id=1"))
        Assert.Contains("<value>127.0.0.1</value>", Post("Record.List", "&domain_id=1"))
    End Sub

    <Fact>
    Public Sub DeletingADynamicRecordDropsItsMark()
        AddDomainWithRecord()
        OpenDomain(True)
        form.ddns.PerformClick()
        form.subdomain.Items(0).Selected = True
        Assert.Equal({"成功"}, Dialogs(AddressOf form.shanchujilu.PerformClick))
        Assert.Equal(0, form.subdomain.Items.Count)
        Assert.DoesNotContain("<record>", Post("Record.List", "&domain_id=1"))
        ' The mark for domain 1, record 2 went away together with the record.
        Assert.Equal("0", Service("is|1|2"))
        ' With nothing selected, the button adds a record again.
        form.hostname.Text = "new"
        form.value.Text = "5.6.7.8"
        Assert.Equal({"成功"}, Dialogs(AddressOf form.Button1.PerformClick))
        ' The shared counter continues after the deleted record 2, so the new record gets id 3.
        Assert.StartsWith("3,", Row(form.subdomain, 0))
    End Sub

    <Fact>
    Public Sub MarkingARecordDynamicPointsItHereAndUnmarkingDropsIt()
        AddDomainWithRecord()
        OpenDomain(True)
        form.ddns.PerformClick()
        ' The last column shows whether the record is marked.
        Assert.EndsWith(",True", Row(form.subdomain, 0))
        WaitFor(Function() Post("Record.List", "&domain_id=1").Contains("<value>127.0.0.1</value>"))
        Assert.Contains("<value>127.0.0.1</value>", Post("Record.List", "&domain_id=1"))
        form.subdomain.Items(0).Selected = True
        form.ddns.PerformClick()
        Assert.EndsWith(",False", Row(form.subdomain, 0))
        ' Unmarking removes the mark from the service at once, so no wait is needed.
        Assert.Equal("0", Service("is|1|2"))
    End Sub

    <Fact>
    Public Sub MarksOutliveTheServiceRestart()
        ' Sends the mark to the service directly. The service answers nothing to "add", and the
        ' mark is saved to its file.
        Service("add|" & Email & "|" & Password & "|1|2|www")
        Srv("-u")
        ' "" because nothing listens on the port any more.
        Assert.Equal("", Service("is|1|2"))
        Process.Start(New ProcessStartInfo("mono", "Gddns_Srv.exe -i") With {.UseShellExecute = False})
        WaitFor(Function() Service("is|1|2") <> "")
        ' The new instance read the mark back from the file it loads at start.
        Assert.Equal("2", Service("is|1|2"))
    End Sub

    <Fact>
    Public Sub AddingADomainCreatesIt()
        ' The first title is the input box and the second the success message.
        Assert.Equal({"添加域名", "成功"}, Dialogs(AddressOf form.tianjiayuming.PerformClick, "new.com"))
        Assert.Equal("1,new.com,正常", Row(form.domain, 0))
        Assert.Contains("<name>new.com</name>", Post("Domain.List"))
    End Sub

    <Fact>
    Public Sub EmptyOrCancelledDomainNameSendsNothing()
        ' An empty name and a cancelled box each open only the input box, with no result message.
        Assert.Equal({"添加域名"}, Dialogs(AddressOf form.tianjiayuming.PerformClick, ""))
        Assert.Equal({"添加域名"}, Dialogs(AddressOf form.tianjiayuming.PerformClick))
        Assert.DoesNotContain("<domain>", Post("Domain.List"))
    End Sub

    <Fact>
    Public Sub RemovingADomainRemovesIt()
        AddDomainWithRecord()
        OpenDomain()
        Assert.Equal({"成功"}, Dialogs(AddressOf form.shanchuyuming.PerformClick))
        Assert.Equal(0, form.domain.Items.Count)
        Assert.DoesNotContain("<domain>", Post("Domain.List"))
    End Sub

    <Fact>
    Public Sub MenusOfferOnlyWhatTheSelectionAllows()
        AddDomainWithRecord()
        form.login.PerformClick()
        RightClick(form.domain)
        RightClick(form.subdomain)
        ' With nothing selected, only adding a domain is offered.
        Assert.Equal({True, False, False, False}, {form.tianjiayuming.Enabled, form.shanchuyuming.Enabled, form.shanchujilu.Enabled, form.ddns.Enabled})
        OpenDomain(True)
        RightClick(form.domain)
        RightClick(form.subdomain)
        ' Once a domain and a record are selected, this reverses: adding a domain is off and the
        ' other three items are on.
        Assert.Equal({False, True, True, True}, {form.tianjiayuming.Enabled, form.shanchuyuming.Enabled, form.shanchujilu.Enabled, form.ddns.Enabled})
    End Sub
End Class
