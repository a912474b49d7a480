' Tests the bot's link to the messaging server through the main window and the Server object:
' signing on and off with the buttons, refusals for empty fields and a wrong password, signing on
' again after a dropped link, status changes, the reply queue and long or Cyrillic messages. Most
' tests call EnsureOnline first. In Finally blocks they put back the fields, timers and checkboxes
' they changed and sign on again, so the next test starts from the same state. Two tests work
' below the window: one drives a SignOnClient against a raw TcpListener, and one starts a second
' copy of the program as a child process.
Imports System.Diagnostics

Public Class ConnectionTests

    ''' <summary>The log as the "Лог" entry of the chat tab shows it.</summary>
    Private Function LogText() As String
        ' Selecting the "Лог" item makes text_chat show the log. Pump(100) gives the selection
        ' time to take effect before the text is read.
        Main.list_rooms.SelectedIndex = Main.list_rooms.Items.IndexOf("Лог")
        Pump(100)
        Return Main.text_chat.Text
    End Function

    Private Function Occurrences(ByVal text As String, ByVal part As String) As Integer
        ' Counts matches by splitting on part and taking one less than the number of pieces. For
        ' example, "a-b-c" split on "-" gives 3 pieces, so the count is 2. StringSplitOptions.None
        ' keeps empty pieces, so "--" still counts 2.
        Return text.Split({part}, StringSplitOptions.None).Length - 1
    End Function

    <Fact>
    Public Sub ConnectButtonSignsOnAndTheLogSaysOnline()
        EnsureOnline()
        Assert.True(Server.IsOnline(BotUin))
        ' While signed on, the online button stays disabled so it cannot be pressed a second time.
        Assert.False(Main.butt_online.Enabled)
        Main.list_rooms.SelectedIndex = 0
        ' Item 0 of the room list is selected so that text_chat shows the text where "В сети!" is
        ' expected. The chat text is passed as the failure message.
        Assert.True(WaitFor(Function() Main.text_chat.Text.Contains("В сети!")), Main.text_chat.Text)
    End Sub

    <Fact>
    Public Sub AFrameWhoseHeaderComesInTwoReadsIsTakenWhole()
        ' Port 0 lets the system pick a free port, and the client is pointed at the port that
        ' LocalEndpoint reports.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim client As New Messaging.SignOnClient With {.Host = "localhost", .Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port, .Uin = "400003"}
        Dim failed As String = Nothing
        ' The handler stores the failure description. failed must still be Nothing at the end, so
        ' a header split across reads must not count as a failure.
        AddHandler client.Failed, Sub(d) failed = d
        ' Connect is called after listener.Start, so the connection attempt waits in the
        ' listener's queue until AcceptTcpClient takes it.
        client.Connect(Messaging.SignOnClient.UserStatus.Online)
        Using server As Net.Sockets.TcpClient = listener.AcceptTcpClient()
            Dim stream As Net.Sockets.NetworkStream = server.GetStream()
            ' The server's hello, its six-byte header cut after three bytes.
            stream.Write({&H2A, 1, 0}, 0, 3)
            ' The pause makes the client's first read very likely end after three bytes. The
            ' client then has to keep the partial header and join it to the next read.
            Threading.Thread.Sleep(300)
            ' This completes the six-byte header and adds four more bytes, ten bytes in all across
            ' the two writes.
            stream.Write({1, 0, 4, 0, 0, 0, 1}, 0, 7)
            Dim reply(1) As Byte
            stream.ReadTimeout = 5000
            ' A single read with a 5-second timeout. Getting the reply &H2A, 1 shows that the
            ' client took the whole frame and answered it.
            stream.Read(reply, 0, 2)
            Assert.Equal({&H2A, 1}, reply)
            Assert.Null(failed)
            ' The client is disconnected before the Using block closes the server side of the
            ' socket.
            client.DisConnect()
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ConnectButtonAsksForEachEmptyField()
        EnsureOnline()
        ' fields and asks are parallel arrays: asks(i) is the prompt expected when fields(i) is
        ' the only empty field.
        Dim fields() As TextBox = {Main.text_UIN, Main.text_PASS, Main.text_admuin}
        Dim asks() As String = {"Введите UIN чат-бота", "Введите пароль чат-бота", "Введите UIN админа"}
        ' The bot is signed off first, so butt_online is enabled and the presses reach the field
        ' checks.
        Press(Main.butt_offline)
        Try
            For i As Integer = 0 To 2
                Dim was As String = fields(i).Text
                fields(i).Text = ""
                Press(Main.butt_online)
                ' The field is restored before the assertion, so a failed check still leaves the
                ' field filled for the Finally block.
                fields(i).Text = was
                Assert.Equal(asks(i), Shown.Last())
            Next
            ' None of the three refused presses may start a session.
            Assert.False(Main.icq.KeepAlive)
        Finally
            EnsureOnline()
        End Try
    End Sub

    Private Function WindowsTitled(ByVal title As String) As Integer
        ' wmctrl -l prints one window per line with its title last. The output is read as UTF-8 so
        ' that Cyrillic titles compare correctly.
        Dim psi As New ProcessStartInfo("wmctrl", "-l") With {.UseShellExecute = False, .RedirectStandardOutput = True,
                                                              .StandardOutputEncoding = System.Text.Encoding.UTF8}
        Dim p As Process = Process.Start(psi)
        Dim lines() As String = p.StandardOutput.ReadToEnd().Split(ChrW(10))
        ' ReadToEnd comes before WaitForExit, so the child is never left blocked on a full output
        ' pipe.
        p.WaitForExit()
        ' Any line ending with the title counts, including a window whose longer title merely ends
        ' with it.
        Return lines.Count(Function(l) l.EndsWith(title))
    End Function

    <Fact>
    Public Sub StartArgumentSignsOnFromTheStoredSettingsAndHidesTheWindow()
        EnsureStarted()
        ' A GUID keeps the folder unique across runs.
        Dim uin As String = "400001", dir As String = Path.Combine(Path.GetTempPath(), "start-" & Guid.NewGuid.ToString("N"))
        Server.AddAccount(uin, "start1")
        Directory.CreateDirectory(dir)
        ' Only the top-level files of AppDir are copied, not its subfolders.
        For Each f As String In Directory.GetFiles(AppDir)
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' The settings go into the copy's base.mdb, so only the child program reads them and the
        ' test's own window keeps its settings.
        Using db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & dir & "/base.mdb")
            db.Open()
            Dim settings As New Dictionary(Of String, String) From {{"text_UIN", uin}, {"text_admuin", "400002"},
                {"text_PASS", telmebex.modules.functions.CreatePASS("start1")}}
            For Each s In settings
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("insert or replace into settings (name, txt) values (@n, @t)", db)
                    cmd.Parameters.AddWithValue("@n", s.Key)
                    cmd.Parameters.AddWithValue("@t", s.Value)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' Windows with the main title are counted before the child starts. The test's own main
        ' window is part of this count.
        Dim before As Integer = WindowsTitled(Main.Text)
        Dim psi As New ProcessStartInfo("mono", "telmebex.exe start") With {.WorkingDirectory = dir, .UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono match file paths without regard to case and accept
        ' backslashes. This lets the program's Windows-style paths resolve in the copied folder.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim child As Process = Process.Start(psi)
        Try
            ' The child has up to 30 seconds to sign on. No button is pressed, so the UIN it uses
            ' can only come from the stored settings.
            Assert.True(WaitFor(Function() Server.IsOnline(uin), 30000))
            Pump(1500)
            ' An unchanged count after 1.5 seconds shows that the child opened no visible main
            ' window.
            Assert.Equal(before, WindowsTitled(Main.Text))
        Finally
            ' The child is killed and waited for before the folder is deleted, so none of its
            ' files are still in use.
            child.Kill()
            child.WaitForExit()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub DisconnectButtonSignsOff()
        EnsureOnline()
        Try
            Press(Main.butt_offline)
            ' Both sides are checked: the server sees the UIN gone, and the client's KeepAlive is
            ' off.
            Assert.True(WaitFor(Function() Not Server.IsOnline(BotUin)))
            Assert.False(Main.icq.KeepAlive)
            Assert.True(Main.butt_online.Enabled)
            Assert.False(Main.butt_offline.Enabled)
        Finally
            EnsureOnline()
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheRefusalInTheLogAsAnError()
        EnsureOnline()
        Dim refusal As String = "Ошибка: UIN и пароль не совпадают, введите снова."
        ' The refusals already in the log are counted first, so an older identical line cannot
        ' satisfy the wait.
        Dim before As Integer = Occurrences(LogText(), refusal)
        Try
            Press(Main.butt_offline)
            Main.text_PASS.Text = "wrong"
            Press(Main.butt_online)
            Assert.True(WaitFor(Function() Occurrences(LogText(), refusal) > before), LogText())
            Assert.False(Server.IsOnline(BotUin))
        Finally
            ' The right password is restored before EnsureOnline, so signing on again succeeds.
            Main.text_PASS.Text = BotPass
            EnsureOnline()
        End Try
    End Sub

    <Fact>
    Public Sub PingerSignsOnAgainWhenTheLinkDrops()
        EnsureOnline()
        Dim interval As Integer = Main.timer_pinger.Interval
        Try
            ' A 300 ms interval lets the pinger notice the dropped link well inside WaitFor's
            ' limit. The Finally block puts the saved interval back.
            Main.timer_pinger.Interval = 300
            Assert.True(Server.Drop(BotUin))
            ' Reconnecting means both that the server sees the UIN online and that the client's
            ' KeepAlive is on again.
            Assert.True(WaitFor(Function() Server.IsOnline(BotUin) And Main.icq.KeepAlive))
            Assert.Contains("Бот вылетел. Перезаходим...", LogText())
            Assert.False(Main.butt_online.Enabled)
        Finally
            Main.timer_pinger.Interval = interval
            EnsureOnline()
        End Try
    End Sub

    <Fact>
    Public Sub StatusListSetsEachStatusWhileOnline()
        EnsureOnline()
        ' Maps each combo item's text to the status value the server must record. Several items
        ' map to flag values rather than away-type statuses, and the test pins those exact values.
        ' Online comes last, so the loop ends with the bot in its usual status.
        Dim expected As New Dictionary(Of String, Messaging.SignOnClient.UserStatus) From {
            {"Готов поболтать", Messaging.SignOnClient.UserStatus.FreeForChat},
            {"Злой", Messaging.SignOnClient.UserStatus.WebFlag},
            {"Депрессия", Messaging.SignOnClient.UserStatus.Birthday},
            {"Дома", Messaging.SignOnClient.UserStatus.HideIp},
            {"На работе", Messaging.SignOnClient.UserStatus.ShowIp},
            {"Кушаю", Messaging.SignOnClient.UserStatus.WebAware},
            {"Отошел", Messaging.SignOnClient.UserStatus.Away},
            {"Недоступен", Messaging.SignOnClient.UserStatus.NotAvailable},
            {"Занят", Messaging.SignOnClient.UserStatus.Occupied},
            {"Не беспокоить", Messaging.SignOnClient.UserStatus.DoNotDisturb},
            {"В сети", Messaging.SignOnClient.UserStatus.Online}}
        Dim was As Integer = Main.combo_STATUS.SelectedIndex
        Try
            ' Equal counts mean the loop covers every item in the combo.
            Assert.Equal(expected.Count, Main.combo_STATUS.Items.Count)
            For Each s In expected
                Main.combo_STATUS.SelectedIndex = Main.combo_STATUS.Items.IndexOf(s.Key)
                ' The enum value is converted with CUInt to compare with the status the server
                ' last recorded. The item text is the failure message.
                Assert.True(WaitFor(Function() Server.LastStatus(BotUin) = CUInt(s.Value), 3000), s.Key)
            Next
        Finally
            Main.combo_STATUS.SelectedIndex = was
        End Try
    End Sub

    <Fact>
    Public Sub RepliesQueueAndLeaveOnePerSenderTickWithTheAdWhileChecked()
        EnsureOnline()
        ' ad is the stored "rekl" text that replies must end with while check_addrekl is checked.
        Dim uin As String = "400011", ad As String = telmebex.userbase.ReadString("rekl"), was As Boolean = Main.check_addrekl.Checked
        Try
            Main.check_addrekl.Checked = True
            Main.text_TIMEOUT.Text = "600"
            ' Waiting here confirms that editing text_TIMEOUT reaches timer_sender before any
            ' message arrives.
            Assert.True(WaitFor(Function() Main.timer_sender.Interval = 600))
            For i As Integer = 1 To 3
                ' Three messages from one sender arrive at once, so their replies must queue.
                Server.Deliver(uin, BotUin, "hello")
            Next
            Assert.True(WaitFor(Function() SentTo(uin).Count = 1))
            Pump(250)
            ' After 250 ms, still less than one 600 ms tick, only the first reply has gone out.
            Assert.Equal(1, SentTo(uin).Count)
            Assert.Equal(1, Main.GetZagr())                 ' the other two wait in MainBuff: 1 % of 200 slots
            Assert.True(WaitFor(Function() SentTo(uin).Count = 3))
            ' The first reply ends with CRLF followed by the ad.
            Assert.EndsWith(vbCrLf & ad, SentTo(uin)(0))
            ' The interval goes back to 20 before the last Ask, so its reply does not wait 600 ms.
            Main.text_TIMEOUT.Text = "20"
            Main.check_addrekl.Checked = False
            Assert.DoesNotContain(ad, Ask(uin, "hello"))
        Finally
            Main.check_addrekl.Checked = was
            Main.text_TIMEOUT.Text = "20"
        End Try
    End Sub

    <Fact>
    Public Sub ReplyOver2500CharactersArrivesInPartsOfCyrillicUcs2()
        EnsureOnline()
        Dim uin As String = "400012", help As String = telmebex.userbase.ReadString("help"), was As Boolean = Main.check_addrekl.Checked
        ' Six characters repeated 1000 times make 6000, which splits into parts of 2500, 2500 and
        ' 1000. Ё and щ make each part need Cyrillic UCS-2.
        Dim text As String = String.Concat(Enumerable.Repeat("Ёжик щ", 1000))
        Try
            Main.check_addrekl.Checked = False
            ' Replacing the stored help text makes the "help" command reply with it. The Finally
            ' block restores the old text.
            telmebex.userbase.WriteString("help", text)
            Server.Deliver(uin, BotUin, "help")
            Assert.True(WaitFor(Function() SentTo(uin).Count = 3))
            ' The pause lets any fourth part arrive and fail the count check that follows.
            Pump(300)
            Assert.Equal({2500, 2500, 1000}, SentTo(uin).Select(Function(m) m.Length))
            ' Joining the parts gives back the exact text, so nothing is lost or altered where the
            ' text was cut.
            Assert.Equal(text, String.Concat(SentTo(uin)))
        Finally
            telmebex.userbase.WriteString("help", help)
            Main.check_addrekl.Checked = was
        End Try
    End Sub

    <Fact>
    Public Sub IncomingCyrillicArrivesWithHtmlTagsAndControlCharactersDropped()
        Assert.Contains(" Ёжиков" & vbNewLine, Ask("400021", "reg Ёжиков"))
        ' The HTML and b tags and the BEL character ChrW(7) must be dropped, leaving the command
        ' "reg Щукарь".
        Assert.Contains(" Щукарь" & vbNewLine, Ask("400022", "<HTML><b>reg</b> Щу" & ChrW(7) & "карь</HTML>"))
    End Sub

End Class
