' Tests window controls that start a job, checking each result where it lands: log file bytes, the
' licence box, the stored invite text, panel order and news broadcasts. Register puts a test user
' into a known state through chat commands, so reruns find the same nick, city and chat presence.
' Tests use UINs in the 200001-209999 range. Broadcast sends one piece of news and reports which
' of three fixed users received it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>The window's controls that start a job: encoding, licence, quiz, invite, panels, news.</summary>
Public Class ControlTests

    Private Shared Sub Register(ByVal uin As String, ByVal nick As String, ByVal city As String, ByVal inChat As Boolean)
        ' The user is registered only when no nick is stored yet, so a rerun does not register
        ' twice. The city and chat presence are set again on every call.
        If telmebex.userbase.uin2nik(uin) = "" Then Ask(uin, "reg " & nick)
        Ask(uin, "mygorod " & city)
        If inChat Then Ask(uin, "go") Else Ask(uin, "exit")
    End Sub

    <Fact>
    Public Sub EncodingChoiceSetsTheEncodingOfFiles()
        EnsureOnline()
        Dim log As String = AppDir & "chatlog.txt"
        Main.check_log.Checked = True
        Try
            Main.combo_enc.SelectedItem = "UTF-8"
            ' The log is deleted before each message, so the file holds only text written in the
            ' chosen encoding and can be decoded with a single encoding.
            File.Delete(log)
            Ask("200001", "привет")
            Assert.Contains("привет", Encoding.UTF8.GetString(File.ReadAllBytes(log)))
            Main.combo_enc.SelectedItem = "Win-1251"
            File.Delete(log)
            Ask("200001", "пока")
            ' Code page 1251 is the Windows Cyrillic encoding that the "Win-1251" item names.
            Assert.Contains("пока", Encoding.GetEncoding(1251).GetString(File.ReadAllBytes(log)))
        Finally
            Main.check_log.Checked = False
            ' The combo is set back to Win-1251 after the test.
            Main.combo_enc.SelectedItem = "Win-1251"
        End Try
    End Sub

    <Fact>
    Public Sub RefreshButtonFetchesTheLicenceText()
        EnsureStarted()
        Reveal(Main.Butt_licref)
        ' The fetch at start failed (the host does not resolve), so the button is there.
        Assert.True(Main.Butt_licref.Visible)
        ' The hosts file is saved whole, so the Finally block can restore it exactly.
        Dim hosts As String = File.ReadAllText("/etc/hosts")
        Dim listener As New TcpListener(IPAddress.Loopback, 80)
        listener.Start()
        ' The added line sends the licence host to the loopback listener on port 80.
        File.AppendAllText("/etc/hosts", "127.0.0.1 www.chat-service.example" & vbLf)
        Try
            ' The one-request server runs on its own thread, so it can answer while the test
            ' thread is inside Press.
            Dim served As New Threading.Thread(
                Sub()
                    Using c As TcpClient = listener.AcceptTcpClient()
                        Dim s As NetworkStream = c.GetStream()
                        Dim request(4095) As Byte
                        ' The request is read once and its content is not checked.
                        s.Read(request, 0, request.Length)
                        ' The body separates lines with LF, yet the assertion expects CRLF, so the
                        ' program must convert line endings when it fills text_lic.
                        Dim body As Byte() = Encoding.UTF8.GetBytes("Лицензия" & vbLf & "до 2027")
                        ' Content-Length tells the client where the body ends.
                        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                        s.Write(head, 0, head.Length)
                        s.Write(body, 0, body.Length)
                    End Using
                End Sub)
            served.Start()
            Press(Main.Butt_licref)
            Assert.Equal("Лицензия" & vbCrLf & "до 2027", Main.text_lic.Text)
            ' The refresh button hides once the fetch succeeds.
            Assert.False(Main.Butt_licref.Visible)
        Finally
            File.WriteAllText("/etc/hosts", hosts)
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub InviteEditorStoresTheTextThatInvitesSend()
        EnsureOnline()
        Dim stored As String = telmebex.userbase.ReadString("invite")
        ' The third argument decides whether the editor saves. The next check shows that False
        ' leaves the stored text unchanged.
        EditText(Main.butt_openinvite, "Заходите к нам", True)
        Assert.Equal("Заходите к нам", telmebex.userbase.ReadString("invite"))
        EditText(Main.butt_openinvite, "не сохранять", False)
        Assert.Equal("Заходите к нам", telmebex.userbase.ReadString("invite"))
        Register("200021", "Inviter", "ZZINV", False)
        ' The inv command sends the stored invite text to 209999.
        Ask("200021", "inv 209999")
        Assert.True(WaitFor(Function() SentTo("209999").Any(Function(m) m.StartsWith("Заходите к нам"))))
        ' This restores the invite text the test found.
        telmebex.userbase.WriteString("invite", stored)
    End Sub

    <Fact>
    Public Sub PanelButtonsBringTheirPanelToTheFront()
        EnsureStarted()
        ' All three panels share this parent page. GetChildIndex 0 is the front of the WinForms
        ' z-order.
        Dim page As Control = Main.newssend.Parent
        Press(Main.rtab2)
        Assert.Equal(0, page.Controls.GetChildIndex(Main.dialog_golo))
        Press(Main.rtab3)
        Assert.Equal(0, page.Controls.GetChildIndex(Main.Group_vic))
        Press(Main.rtab1)
        Assert.Equal(0, page.Controls.GetChildIndex(Main.newssend))
    End Sub

    Private Shared Function Broadcast(ByVal text As String, ByVal who As RadioButton, ByVal city As String) As String()
        Main.maintext_news.Text = text
        who.Checked = True
        ' The city filter is on only when a city is given.
        Main.check_cityfilter.Checked = city <> ""
        Main.text_city.Text = city
        Press(Main.butt_news_start)
        ' The start button is enabled again once the broadcast ends, so the wait allows up to 30
        ' seconds for it.
        Assert.True(WaitFor(Function() Main.butt_news_start.Enabled, 30000))
        Pump(300)
        ' Recipients are listed in the fixed order of this array, so the expected arrays compare
        ' element by element.
        Return {"200031", "200032", "200033"}.Where(Function(u) SentTo(u).Any(Function(m) m.StartsWith(text))).ToArray()
    End Function

    <Fact>
    Public Sub NewsGoesToTheChosenRecipients()
        EnsureOnline()
        Main.treck_news.Value = 10
        ' 200031 is in chat with city ZZNEWS, 200032 is out of chat with zznews, and 200033 is in
        ' chat with ZZOTHER.
        Register("200031", "NewsIn", "ZZNEWS", True)
        Register("200032", "NewsOut", "zznews", False)
        Register("200033", "NewsElse", "ZZOTHER", True)
        ' The checks below show how each choice selects recipients. rb_news1 with "zznews" reaches
        ' 200031 and 200032, so the city match ignores case and covers users both in and out of
        ' chat. rb_news2 reaches only users in chat, and rb_news3 only users out of chat. rb_news2
        ' without a city reaches both users in chat.
        Assert.Equal({"200031", "200032"}, Broadcast("Новость 1", Main.rb_news1, "zznews"))
        Assert.Equal({"200031"}, Broadcast("Новость 2", Main.rb_news2, "ZZNEWS"))
        Assert.Equal({"200032"}, Broadcast("Новость 3", Main.rb_news3, "ZZNEWS"))
        Assert.Equal({"200031", "200033"}, Broadcast("Новость 4", Main.rb_news2, ""))
        ' The progress bar ends full after the last broadcast.
        Assert.Equal(Main.pb_news.Maximum, Main.pb_news.Value)
        ' Both users leave chat so later tests do not find them there.
        Ask("200031", "exit")
        Ask("200033", "exit")
    End Sub

    <Fact>
    Public Sub NewsPausesAndGoesOnWhereItStopped()
        EnsureOnline()
        Main.treck_news.Value = 10
        For Each u As String In {"200041", "200042", "200043"}
            ' Three users in ZZPAUSE, all out of chat, so rb_news1 with the city filter has
            ' exactly three recipients.
            Register(u, "Pause" & u, "ZZPAUSE", False)
        Next
        Main.maintext_news.Text = "Пауза и дальше"
        Main.rb_news1.Checked = True
        Main.check_cityfilter.Checked = True
        Main.text_city.Text = "ZZPAUSE"
        Press(Main.butt_news_start)
        Assert.True(WaitFor(Function() Main.label_newsstat.Text = "Отправлено 1 из 3"))
        Press(Main.butt_news_pause)
        Assert.True(Main.butt_news_start.Enabled)
        Assert.False(Main.butt_news_pause.Enabled)
        ' 2.5 seconds with no change in the count shows that the pause holds.
        Pump(2500)
        Assert.Equal("Отправлено 1 из 3", Main.label_newsstat.Text)
        Press(Main.butt_news_start)
        Assert.True(WaitFor(Function() Main.butt_news_start.Enabled, 10000))
        ' The start button goes on from the pause: the count reaches 3 of 3 instead of starting
        ' over.
        Assert.Equal("Отправлено 3 из 3", Main.label_newsstat.Text)
        Assert.False(Main.butt_news_pause.Enabled)
        Pump(300)
        For Each u As String In {"200041", "200042", "200043"}
            ' Each user received exactly one copy, so resuming did not send the first message
            ' again.
            Assert.Equal(1, SentTo(u).Where(Function(m) m.StartsWith("Пауза и дальше")).Count())
        Next
    End Sub

End Class
