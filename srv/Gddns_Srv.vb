' The local service that Form1 starts. "-i" listens on 127.0.0.1:5553 for one message a
' connection (add|email|password|domain id|record id|host, del|domain id|record id,
' is|domain id|record id) and keeps each marked record pointed at this machine with Record.Ddns.
' "-u" ends the running instance. The marks are kept in a file beside the program.
Module Gddns_Srv
    ReadOnly marksfile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Gddns_Srv.marks")
    ReadOnly marks As New Dictionary(Of String, String())
    Const Interval As Integer = 5 * 60 * 1000

    Sub Main(ByVal args() As String)
        If args.Length = 0 Then Exit Sub
        If args(0) = "-u" Then Uninstall()
        If args(0) = "-i" Then Install()
    End Sub

    Private Sub Uninstall()
        ' Asks the running instance to quit, then waits until nothing answers on the port.
        Dim quit As Boolean = True
        Do
            Try
                Using sock As New Net.Sockets.TcpClient("127.0.0.1", 5553)
                    If quit Then sock.Client.Send(Text.Encoding.ASCII.GetBytes("quit"))
                    quit = False
                End Using
            Catch ex As Net.Sockets.SocketException
                Exit Sub
            End Try
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Private Sub Install()
        If IO.File.Exists(marksfile) Then
            For Each l As String In IO.File.ReadAllLines(marksfile)
                Dim m() As String = l.Split("|"c)
                If m.Length = 5 Then marks(m(2) & "|" & m(3)) = m
            Next
        End If
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 5553)
        listener.Server.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim updater As New Threading.Thread(AddressOf DdnsAll) With {.IsBackground = True}
        updater.Start()
        Do
            Using sock As Net.Sockets.Socket = listener.AcceptSocket()
                Dim buf(1023) As Byte
                Dim f() As String = Text.Encoding.ASCII.GetString(buf, 0, sock.Receive(buf)).Split("|"c)
                SyncLock marks
                    Select Case f(0)
                        Case "add"
                            If f.Length = 6 Then
                                Dim m() As String = {f(1), f(2), f(3), f(4), f(5)}
                                marks(f(3) & "|" & f(4)) = m
                                Save()
                                Threading.ThreadPool.QueueUserWorkItem(AddressOf Ddns, m)
                            End If
                        Case "del"
                            If f.Length = 3 AndAlso marks.Remove(f(1) & "|" & f(2)) Then Save()
                        Case "is"
                            sock.Send(Text.Encoding.ASCII.GetBytes(If(f.Length = 3 AndAlso marks.ContainsKey(f(1) & "|" & f(2)), "2", "0")))
                        Case "quit"
                            listener.Stop()
                            Exit Sub
                    End Select
                End SyncLock
            End Using
        Loop
    End Sub

    Private Sub Save()
        Dim lines As New List(Of String)
        For Each m As String() In marks.Values
            lines.Add(String.Join("|", m))
        Next
        IO.File.WriteAllLines(marksfile, lines)
    End Sub

    Private Sub DdnsAll()
        Do
            Dim all As List(Of String())
            SyncLock marks
                all = New List(Of String())(marks.Values)
            End SyncLock
            For Each m As String() In all
                Ddns(m)
            Next
            Threading.Thread.Sleep(Interval)
        Loop
    End Sub

    ' Points the record at the address the API sees this request come from. The API address is
    ' Form1's, and GDDNS_API replaces it for both.
    Private Sub Ddns(ByVal state As Object)
        Dim m() As String = state
        Try
            Using wc As New Net.WebClient
                wc.BaseAddress = If(Environment.GetEnvironmentVariable("GDDNS_API"), "https://www.dnspod.com/API/")
                wc.Headers.Add(Net.HttpRequestHeader.ContentType, "application/x-www-form-urlencoded")
                wc.UploadString("Record.Ddns", "login_email=" & Net.WebUtility.UrlEncode(m(0)) & "&login_password=" & Net.WebUtility.UrlEncode(m(1)) & "&format=xml" & "&domain_id=" & m(2) & "&record_id=" & m(3) & "&sub_domain=" & Net.WebUtility.UrlEncode(m(4)))
            End Using
        Catch ex As Net.WebException
        End Try
    End Sub
End Module
