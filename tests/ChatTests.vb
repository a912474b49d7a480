' Sends chat users' commands to the bot as UINs and checks its replies, the database through
' telmebex.userbase, and the form's lists and counters. Expected replies are built from the form's
' TextBox texts rather than literal wording, so the tests follow whatever reply texts the form
' holds. Each test uses its own UINs, so records left in the userbase by one test do not disturb
' another. Reg, Join and Leave move users into and out of the chat, Gets waits for messages sent
' to a UIN, and FastChat shortens the relay timer for tests that wait on relayed text. Settings a
' test changes are set back in Finally blocks, because the form is shared by all tests.
Imports System.Reflection

''' <summary>
''' Jobs 12 to 27: chat users' messages to the bot through the stand-in server, and the timed
''' rules. UINs 500000-599999: 5JJ0nn for job JJ, 54x0nn for the rules tests.
''' </summary>
Public Class ChatTests

    ''' <summary>
    ''' Nicks are c followed by the UIN, so 540001 registers as c540001.
    ''' </summary>
    Private Shared Function Nick(ByVal uin As String) As String
        Return "c" & uin
    End Function

    ''' <summary>
    ''' Registers each UIN and asserts the reply confirms its nick, so a taken or refused nick fails
    ''' the test at once.
    ''' </summary>
    Private Shared Sub Reg(ByVal ParamArray uins() As String)
        For Each u As String In uins
            Assert.Contains(Main.TextBox54.Text & " " & Nick(u), Ask(u, "reg " & Nick(u)))
        Next
    End Sub

    ''' <summary>
    ''' Each UIN must be let into the chat, shown by TextBox24's text in the reply.
    ''' </summary>
    Private Shared Sub Join(ByVal ParamArray uins() As String)
        For Each u As String In uins
            Assert.Contains(Main.TextBox24.Text, Ask(u, "go"))
        Next
    End Sub

    ''' <summary>
    ''' Sends exit only to UINs still in Main.users, so it can run in Finally even when a test
    ''' already removed them.
    ''' </summary>
    Private Shared Sub Leave(ByVal ParamArray uins() As String)
        For Each u As String In uins
            If InChat(u) Then Ask(u, "exit")
        Next
    End Sub

    Private Shared Function InChat(ByVal uin As String) As Boolean
        Return Main.users.Any(Function(x) x.uin = uin)
    End Function

    ''' <summary>Waits until the bot has sent uin a message holding text.</summary>
    Private Shared Function Gets(ByVal uin As String, ByVal text As String, Optional ByVal ms As Integer = 5000) As Boolean
        ' Polls everything sent to the UIN so far, so a message that arrived before the call also
        ' counts.
        Return WaitFor(Function() SentTo(uin).Any(Function(m) m.Contains(text)), ms)
    End Function

    ''' <summary>Relay every second (text_timchat 1), or back to the default 12.</summary>
    Private Shared Sub FastChat(ByVal fast As Boolean)
        ' Both the text box and the timer interval are set, so the timer changes at once and not
        ' only when the text is next read.
        Main.text_timchat.Text = If(fast, "1", "12")
        Main.Timer_chatter.Interval = If(fast, 1000, 12000)
    End Sub

    ' ---- one test a job ----

    <Fact>
    Public Sub RegRegistersANickAndOtherTextFromAnUnregisteredUserGetsTheHint()
        ' Any text from an unregistered UIN is answered with the hint naming the reg command.
        Assert.Contains(Main.TextBox11.Text & " reg", Ask("512001", "привет"))
        Dim r As String = Ask("512001", "reg Vasya512")
        Assert.Contains(Main.TextBox54.Text & " Vasya512", r)
        Assert.Contains(Main.TextBox45.Text & " go", r)
        ' Registration must be readable both ways, nick from UIN and UIN from nick.
        Assert.Equal("Vasya512", telmebex.userbase.uin2nik("512001"))
        Assert.Equal("512001", telmebex.userbase.nik2uin("Vasya512"))
    End Sub

    <Fact>
    Public Sub HelpAndRulesReplyWithTheStoredTexts()
        Assert.Contains(telmebex.userbase.ReadString("help"), Ask("513001", "help"))
        ' Command words are matched ignoring case and a leading exclamation mark, as !RuLeS shows.
        Assert.Contains(telmebex.userbase.ReadString("rules"), Ask("513001", "!RuLeS"))
    End Sub

    <Fact>
    Public Sub InfoAndUinfoShowAUsersCard()
        Reg("514001", "514002")
        Ask("514001", "myinfo рыбак")
        Dim card As String = Ask("514002", "info " & Nick("514001"))
        Assert.Contains(Main.TextBox49.Text & " " & Nick("514001") & ":", card)
        Assert.Contains(Main.TextBox81.Text & " 514001", card)
        Assert.Contains(Main.TextBox85.Text & " рыбак", card)
        ' uinfo with 514-001 must give the same card as the nick lookup, so the dash is dropped
        ' from the number.
        Assert.Equal(card, Ask("514002", "uinfo 514-001"))
        Assert.Contains(Main.TextBox1.Text, Ask("514002", "info nobody514"))
        Assert.Contains(Main.TextBox1.Text, Ask("514002", "uinfo 514999"))
        ' A short number such as 12 gets TextBox117's text, unlike an unknown but well-formed UIN,
        ' which gets TextBox1's text.
        Assert.Contains(Main.TextBox117.Text, Ask("514002", "uinfo 12"))
    End Sub

    <Fact>
    Public Sub GoSkomKomVkomUsersAndExitMoveUsersThroughTheRooms()
        Reg("515001", "515002")
        Join("515001")
        ' skom creates the room and moves its creator in; kom with R515 joins it despite the
        ' different case.
        Assert.Contains(Main.TextBox27.Text, Ask("515001", "skom r515"))
        Assert.Contains("r515", Main.list_rooms.Items.Cast(Of String))
        Assert.Contains(Main.TextBox24.Text, Ask("515002", "kom R515"))
        Dim list As String = Ask("515001", "vkom")
        Assert.Contains(Main.TextBox74.Text & "r515" & Main.TextBox75.Text, list)
        ' vkom lists the room's members one per line in the order they entered; users lists them
        ' comma-separated under the room's name.
        Assert.Contains(Nick("515001") & vbNewLine & Nick("515002"), list)
        Assert.Contains("[r515]:" & vbCrLf & Nick("515001") & ", " & Nick("515002"), Ask("515002", "users"))
        Assert.Contains(Main.TextBox20.Text, Ask("515001", "kom " & Main.TextBox79.Text))
        ' After 515001 goes back to the main room, r515's member list no longer names it.
        Assert.DoesNotContain(Nick("515001"), Ask("515002", "vkom r515"))
        Assert.Contains(Main.TextBox16.Text, Ask("515001", "exit"))
        Assert.False(InChat("515001"))
        ' A second exit from a user who is no longer in the chat gets TextBox13's text.
        Assert.Contains(Main.TextBox13.Text, Ask("515001", "exit"))
        Leave("515002")
    End Sub

    <Fact>
    Public Sub ChatTextReachesTheOthersInTheRoomWithCityPrefixAndLengthLimit()
        Reg("516001", "516002", "516003")
        Ask("516001", "mygorod Тверь")
        Join("516001", "516002")
        ' Check_cityon prefixes relayed text with the sender's city in upper case and brackets;
        ' Check_dontsendme keeps the sender from getting its own line back.
        Main.Check_cityon.Checked = True
        Main.Check_dontsendme.Checked = True
        FastChat(True)
        Try
            Ask("516001", "Привет из Твери", 300)
            Assert.True(Gets("516002", "[ТВЕРЬ]" & Nick("516001") & ": Привет из Твери"))
            Pump(300)
            Assert.False(SentTo("516001").Any(Function(m) m.Contains("Привет из Твери")))
            ' With a limit of 10, the 16-character message is cut to 1234567890 and the tail
            ' abcdef is never relayed.
            Main.text_msglimit.Text = "10"
            Ask("516002", "1234567890abcdef", 300)
            Assert.True(Gets("516001", Nick("516002") & ": 1234567890" & vbCrLf))
            Assert.False(SentTo("516001").Any(Function(m) m.Contains("abcdef")))
            ' With check_vkill off, an unknown !command gets TextBox48's text; a registered UIN
            ' that is not in the chat gets the go hint.
            Main.check_vkill.Checked = False
            Assert.Contains(Main.TextBox48.Text, Ask("516001", "!abracadabra"))
            Assert.Contains(Main.TextBox45.Text & " go", Ask("516003", "а меня слышно?"))
        Finally
            Main.check_vkill.Checked = True
            Main.text_msglimit.Text = "200"
            Main.Check_cityon.Checked = False
            Main.Check_dontsendme.Checked = False
            FastChat(False)
            Leave("516001", "516002")
        End Try
    End Sub

    <Fact>
    Public Sub MygorodMyinfoAndRenameChangeTheProfileAndRenameIsAnnounced()
        Reg("517001", "517002")
        Join("517002")
        FastChat(True)
        Try
            Assert.Contains(Main.TextBox14.Text, Ask("517001", "mygorod Казань"))
            ' The city is stored in upper case, and mygorod with no argument clears it to an empty
            ' string.
            Assert.Equal("КАЗАНЬ", telmebex.userbase.GetCity("517001"))
            Assert.Contains(Main.TextBox35.Text, Ask("517001", "myinfo о себе"))
            Assert.Contains(Main.TextBox36.Text, Ask("517001", "mygorod"))
            Assert.Equal("", telmebex.userbase.GetCity("517001"))
            ' A rename is both stored under the new nick and announced to the chat with the old
            ' and new nick.
            Assert.Contains(Main.TextBox51.Text & " Renamed517", Ask("517001", "rename Renamed517"))
            Assert.Equal("517001", telmebex.userbase.nik2uin("Renamed517"))
            Assert.True(Gets("517002", "[SERVER]: " & Main.TextBox9.Text & " " & Nick("517001") & Main.TextBox63.Text & " Renamed517"))
            Dim card As String = Ask("517002", "info Renamed517")
            Assert.Contains(Main.TextBox84.Text & " 1", card)
            Assert.Contains(Main.TextBox85.Text & " о себе", card)
            Assert.Contains(Main.TextBox33.Text, Ask("517001", "myinfo"))
        Finally
            FastChat(False)
            Leave("517002")
        End Try
    End Sub

    <Fact>
    Public Sub TopListsTheHighestRatingsAndStatShowsTheBotStatistics()
        Reg("518001", "518002")
        ' Ratings this high put both users at the top of the list whatever other tests left
        ' behind; they are reset to 0 at the end.
        telmebex.userbase.SetRating("518001", 9000001)
        telmebex.userbase.SetRating("518002", 9000000)
        Dim top As String = Ask("518002", "top")
        Assert.StartsWith(Main.TextBox71.Text & "10 " & Main.TextBox72.Text, top)
        ' Entries are numbered from 1 in falling rating order, as nick(rating), one per line.
        Assert.Contains("1. " & Nick("518001") & "(9000001)" & vbCrLf & "2. " & Nick("518002") & "(9000000)", top)
        Dim stat As String = Ask("518002", "stat")
        Assert.StartsWith(Main.TextBox80.Text, stat)
        Assert.Contains(Main.l5.Text & ": " & telmebex.userbase.GetRegUsersCount(), stat)
        telmebex.userbase.SetRating("518001", 0)
        telmebex.userbase.SetRating("518002", 0)
    End Sub

    <Fact>
    Public Sub AdmStoresTheReviewAndInvSendsTheInviteToAnUnregisteredUin()
        Reg("519001", "519002")
        Assert.Contains(Main.TextBox3.Text, Ask("519001", "adm Бот хороший"))
        ' The review is appended to the stored support text with the sender's UIN.
        Assert.Contains(", uin=519001, Бот хороший", telmebex.userbase.ReadString("support"))
        Assert.Contains(Main.TextBox2.Text, Ask("519001", "adm"))
        ' An unregistered UIN gets the stored invite text; an already registered UIN and the
        ' sender's own UIN are refused with other texts.
        Assert.Contains(Main.TextBox114.Text, Ask("519001", "inv 519999"))
        Assert.Contains(telmebex.userbase.ReadString("invite"), SentTo("519999").Last())
        Assert.Contains(Main.TextBox116.Text, Ask("519001", "inv 519002"))
        Assert.Contains(Main.TextBox115.Text, Ask("519001", "inv 519001"))
    End Sub

    <Fact>
    Public Sub SendratMovesRatingToAnotherUser()
        Reg("520001", "520002")
        telmebex.userbase.SetRating("520001", 50)
        ' Moving 20 of 50 leaves 30 with the sender and 20 with the receiver, who is told the
        ' amount and the sender's nick.
        Assert.Contains(Main.TextBox110.Text, Ask("520001", "sendrat 20;" & Nick("520002")))
        Assert.Equal(30L, telmebex.userbase.GetRating("520001"))
        Assert.Equal(20L, telmebex.userbase.GetRating("520002"))
        Assert.Contains(Main.TextBox111.Text & " 20 " & Main.TextBox112.Text & " " & Nick("520001"), SentTo("520002").Last())
    End Sub

    <Fact>
    Public Sub VoteListsTheOptionsIvoteCountsAndRvoteShowsTheResults()
        Reg("521001")
        ' n is the number of the last added option, so n - 1 is чай521 and n is кофе521.
        Dim n As Integer = AddVoteOptions("чай521", "кофе521")
        Main.check_voteson.Checked = True
        Try
            Dim vote As String = Ask("521001", "vote")
            Assert.Contains(Main.maintext.Text, vote)
            Assert.Contains(n - 1 & " - чай521" & vbNewLine & n & " - кофе521", vote)
            Assert.Contains(Main.TextBox95.Text, Ask("521001", "ivote " & n))
            ' rvote sends the results as a separate message, which is why they are read from the
            ' last message sent to the UIN.
            Assert.Contains(Main.TextBox97.Text & vbNewLine, Ask("521001", "rvote"))
            Assert.Contains("чай521 - 0" & vbNewLine & "кофе521 - 1", SentTo("521001").Last())
        Finally
            RemoveVoteOptions(2)
        End Try
    End Sub

    ''' <summary>Adds options at the end of the vote list; returns the number of the last.</summary>
    Private Shared Function AddVoteOptions(ByVal ParamArray names() As String) As Integer
        ' Each option needs a matching zero count in votecounts, so both lists grow together and
        ' their indices stay aligned.
        For Each v As String In names
            Main.list_votes.Items.Add(v)
            Main.votecounts.Add(0)
        Next
        Main.RefStat()
        ' With three options already present, adding two gives a count of 5, so n = 5, чай521 is
        ' option 4 and кофе521 is option 5.
        Return Main.list_votes.Items.Count
    End Function

    ''' <summary>
    ''' Removes from the end of both lists, undoing AddVoteOptions when no other options were added
    ''' in between, and switches voting off.
    ''' </summary>
    Private Shared Sub RemoveVoteOptions(ByVal count As Integer)
        For i As Integer = 1 To count
            Main.list_votes.Items.RemoveAt(Main.list_votes.Items.Count - 1)
            Main.votecounts.RemoveAt(Main.votecounts.Count - 1)
        Next
        Main.RefStat()
        Main.check_voteson.Checked = False
    End Sub

    ''' <summary>
    ''' Turns quizzes on with a short interval until the form's timer asks a question, then puts
    ''' the interval back; returns the right answer and the prize from label_vic.
    ''' </summary>
    Private Shared Function StartQuiz() As Long()
        ' label_vic is cleared first so the wait below sees only the new quiz and not text left by
        ' an earlier one.
        Main.label_vic.Text = ""
        Main.Check_vicon.Checked = True
        Main.text_vicinterval.Text = "0.001"
        Try
            Assert.True(WaitFor(Function() Main.label_vic.Text.Contains("викторина идёт")))
        Finally
            ' The interval is set back even when no question appeared, so a failed wait does not
            ' leave quizzes firing constantly.
            Main.text_vicinterval.Text = "30"
        End Try
        Dim lines() As String = Main.label_vic.Text.Split({vbCrLf}, StringSplitOptions.None)
        Return {CLng(lines(3).Split(":"c)(1)), CLng(lines(2).Split(":"c)(1))}
    End Function

    <Fact>
    Public Sub QuizAsksAQuestionWhileQuizzesAreOnAndTheRightAnswerWinsThePrize()
        Reg("522001", "522002")
        Join("522001")
        FastChat(True)
        Try
            Dim q() As Long = StartQuiz()
            Assert.True(Gets("522001", "[SERVER]: " & Main.TextBox99.Text))
            ' Answer plus one is always wrong; the right answer with a leading ! must win and
            ' raise the rating by exactly the prize.
            Assert.Contains(Main.TextBox104.Text, Ask("522002", "vic " & (q(0) + 1)))
            Dim before As Long = telmebex.userbase.GetRating("522001")
            Assert.Contains(Main.TextBox107.Text, Ask("522001", "!vic " & q(0)))
            Assert.Equal(before + q(1), telmebex.userbase.GetRating("522001"))
            Assert.True(Gets("522001", Main.TextBox105.Text & " " & Nick("522001") & " " & Main.TextBox106.Text & " " & q(0)))
        Finally
            Main.Check_vicon.Checked = False
            FastChat(False)
            Leave("522001")
        End Try
    End Sub

    <Fact>
    Public Sub ModeratorsKickAndBanAndBannedUsersAreRefused()
        Reg("523001", "523002", "523003")
        ' Only 523001 is a moderator; 523002 and 523003 are in the chat so kick and ban can remove
        ' them.
        telmebex.userbase.CreateModer("523001")
        Join("523002", "523003")
        Assert.Contains(Main.TextBox7.Text, Ask("523001", "kik " & Nick("523002") & ";флуд"))
        Assert.True(Gets("523002", Main.TextBox44.Text & " флуд"))
        Assert.False(InChat("523002"))
        ' ban 2 bans for two days, so refusals must name the date two days from today and end with
        ' the reason.
        Assert.Contains(Main.TextBox47.Text, Ask("523001", "ban 2;" & Nick("523003") & ";спам"))
        Assert.True(Gets("523003", Main.TextBox44.Text & " спам"))
        Assert.False(InChat("523003"))
        Assert.True(telmebex.userbase.IsBanUser("523003"))
        ' Every way into the chat and a rename are refused while banned, and the nick stays
        ' unchanged.
        For Each cmd As String In {"go", "kom " & Main.TextBox79.Text, "skom r523", "rename Other523"}
            Dim r As String = Ask("523003", cmd)
            Assert.StartsWith(Main.TextBox50.Text & " " & CStr(Date.Today.AddDays(2)), r)
            Assert.EndsWith(Main.TextBox70.Text & " спам", r.TrimEnd())
        Next
        Assert.False(InChat("523003"))
        Assert.Equal(Nick("523003"), telmebex.userbase.uin2nik("523003"))
    End Sub

    <Fact>
    Public Sub OnlyTheAdminUinSetsTheAdAndTheModerators()
        Reg("524001")
        Dim rekl As String = telmebex.userbase.ReadString("rekl")
        Try
            ' Admin commands are refused for ordinary UINs and accepted for AdminUin in any letter
            ' case.
            Assert.Contains("Команда недоступна", Ask("524001", "SETREKL моя реклама"))
            Assert.Contains("Команда недоступна", Ask("524001", "reklon"))
            Assert.Contains("Команда недоступна", Ask("524001", "SETMODER 524001"))
            Assert.Contains("Реклама изменена", Ask(AdminUin, "SETREKL Реклама 524"))
            Assert.Equal("Реклама 524", telmebex.userbase.ReadString("rekl"))
            Assert.Contains("Реклама включена", Ask(AdminUin, "REKLON"))
            ' While on, the rekl text is added after the help text on its own line.
            Assert.EndsWith(vbCrLf & "Реклама 524", Ask("524001", "help"))
            Assert.Contains("Реклама отключена", Ask(AdminUin, "rekloff"))
            Assert.DoesNotContain("Реклама 524", Ask("524001", "help"))
            Assert.Contains("UIN 524001 получил статус модератора", Ask(AdminUin, "SETMODER 524001"))
            Assert.True(telmebex.userbase.IsModerUser("524001"))
            Assert.Contains(Main.TextBox77.Text, SentTo("524001").Last())
            Assert.Contains("UIN 524001 потерял статус модератора", Ask(AdminUin, "DELMODER 524001"))
            Assert.False(telmebex.userbase.IsModerUser("524001"))
            Assert.Contains(Main.TextBox78.Text, SentTo("524001").Last())
            Assert.Contains("Данный пользователь отсутствует в базе", Ask(AdminUin, "SETMODER 524999"))
        Finally
            Main.check_addrekl.Checked = False
            ' The stored rekl text and the checkbox are put back even if an assertion fails.
            telmebex.userbase.WriteString("rekl", rekl)
        End Try
    End Sub

    Private Shared Function UserCmd(ByVal cmd As String, ByVal type As String, ByVal path As String) As telmebex.FormMain.user_cmd
        ' Setting fields on a variable declared without New means user_cmd is a structure, so
        ' Remove below finds the entry by comparing all three fields.
        Dim c As telmebex.FormMain.user_cmd
        c.cmd = cmd
        c.type = type
        c.path = path
        Main.uCMDS.Add(c)
        Return c
    End Function

    <Fact>
    Public Sub CustomCommandsReplyWithAFileOrWriteTheMessageToAFile()
        EnsureStarted()
        File.WriteAllText(AppDir & "send525.txt", "Текст из файла 525", Main.ENC)
        File.Delete(AppDir & "write525.txt")
        Dim send As telmebex.FormMain.user_cmd = UserCmd("txt525", "Отправить текст", AppDir & "send525.txt")
        Dim write As telmebex.FormMain.user_cmd = UserCmd("zap525", "Записать текст", AppDir & "write525.txt")
        Try
            ' TXT525 in upper case runs txt525.
            Assert.Contains("Текст из файла 525", Ask("525001", "TXT525"))
            Assert.Contains(Main.TextBox76.Text, Ask("525001", "zap525 заявка"))
            ' zap525 appends the line to the file after the sender's UIN and a bracket, keeping
            ' both spaces before the text.
            Assert.Contains(" 525001]:  заявка", File.ReadAllText(AppDir & "write525.txt", Main.ENC))
        Finally
            Main.uCMDS.Remove(send)
            Main.uCMDS.Remove(write)
        End Try
    End Sub

    <Fact>
    Public Sub ChatLogKeepsEveryIncomingMessageWhileLoggingIsOn()
        Reg("526001")
        Dim log As String = AppDir & "chatlog.txt"
        Main.check_log.Checked = True
        Try
            ' Logging is on only for !help, so the log must hold that line and not the rules
            ' message sent after it was switched off.
            Ask("526001", "!help")
        Finally
            Main.check_log.Checked = False
        End Try
        Ask("526001", "rules")
        Dim text As String = File.ReadAllText(log, Main.ENC)
        Assert.Contains("] " & Nick("526001") & "(526001): !help" & vbNewLine, text)
        Assert.DoesNotContain("(526001): rules", text)
    End Sub

    <Fact>
    Public Sub PingerKicksIdleUsersDropsEmptyRoomsAndEvery120TicksAddsRatingAndLiftsExpiredBans()
        Reg("527001", "527002", "527003")
        ' The private counter uppps is read and written by reflection because the test needs to
        ' put it one short of 120.
        Dim uppps As FieldInfo = GetType(telmebex.FormMain).GetField("uppps", BindingFlags.NonPublic Or BindingFlags.Instance)
        Main.timer_pinger.Interval = 100
        Try
            Join("527001")
            Assert.Contains(Main.TextBox47.Text, Ask(AdminUin, "ban 1;" & Nick("527003") & ";флуд"))
            ' Sets the ban end to yesterday directly in the database so the next pass of the
            ' pinger finds it expired.
            DatabaseTests.Sql(Main.text_BasePath.Text, "update main set ban_to=@p0 where uin=@p1", Date.Today.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss"), "527003")
            Dim before As Long = telmebex.userbase.GetRating("527001")
            uppps.SetValue(Main, 119)
            ' A value below 119 shows the pinger has run past 119 and restarted the count; only
            ' 527001, which is in the chat, gains one point.
            Assert.True(WaitFor(Function() CInt(uppps.GetValue(Main)) < 119))
            Assert.Equal(before + 1, telmebex.userbase.GetRating("527001"))
            Assert.Equal(0L, telmebex.userbase.GetRating("527002"))
            Assert.False(telmebex.userbase.IsBanUser("527003"))
            Assert.Contains(Main.TextBox27.Text, Ask("527001", "skom r527"))
            Join("527002")
            ' An idle limit of 0.02 makes the pinger kick both users; r527 then has nobody in it
            ' and is dropped, while the main room stays.
            Main.text_vikid.Text = "0.02"
            For Each u As String In {"527001", "527002"}
                Assert.True(Gets(u, Main.TextBox44.Text & " 0.02 " & Main.TextBox38.Text))
                Assert.False(InChat(u))
            Next
            Assert.True(WaitFor(Function() Not Main.list_rooms.Items.Contains("r527")))
            Assert.Contains(Main.TextBox79.Text, Main.list_rooms.Items.Cast(Of String))
        Finally
            Main.text_vikid.Text = "10"
            Main.timer_pinger.Interval = 30000
        End Try
    End Sub

    ' ---- the rules and refusals the jobs rest on ----

    <Fact>
    Public Sub RegistrationRefusesServerMixedLettersShortLongAndTakenNicks()
        Reg("540001")
        ' Each key must be refused with its text: the reserved nick server, mixed scripts, two
        ' letters, sixteen letters, and C540001, taken by c540001 despite the case.
        Dim refusals As New Dictionary(Of String, String) From {
            {"reg server", Main.TextBox58.Text}, {"reg Vasyaвася", Main.TextBox56.Text},
            {"reg ab", Main.TextBox55.Text}, {"reg abcdefghijklmnop", Main.TextBox53.Text},
            {"reg C540001", Main.TextBox52.Text}}
        For Each kv In refusals
            Assert.Contains(kv.Value, Ask("540002", kv.Key))
        Next
        ' reg with no nick must register nothing.
        Ask("540002", "reg", 1000)
        Assert.False(telmebex.userbase.IsRegUser("540002"))
        Assert.Contains(Main.TextBox54.Text & " Вася540", Ask("540002", "reg Вася540"))
        ' reg540abcdefghi has 15 characters and is accepted, so the refused 16-letter nick above
        ' sits just past the limit.
        Assert.Contains(Main.TextBox54.Text & " reg540abcdefghi", Ask("540003", "reg reg540abcdefghi"))
    End Sub

    <Fact>
    Public Sub RoomCommandsRefuseMissingUnknownTakenAndLongNamesAndFullLimits()
        Reg("547001")
        ' kom and skom with no name get TextBox18's text; an unknown room gets TextBox22's text.
        Assert.Contains(Main.TextBox18.Text, Ask("547001", "kom"))
        Assert.Contains(Main.TextBox18.Text, Ask("547001", "skom"))
        Assert.Contains(Main.TextBox22.Text, Ask("547001", "kom nowhere547"))
        Join("547001")
        ' go while already in the chat gets TextBox10's text; an existing name in lower case
        ' counts as taken; r547abcdefg, with 11 characters, is refused as too long.
        Assert.Contains(Main.TextBox10.Text, Ask("547001", "go"))
        Assert.Contains(Main.TextBox32.Text, Ask("547001", "skom " & LCase(Main.TextBox79.Text)))
        Assert.Contains(Main.TextBox31.Text, Ask("547001", "skom r547abcdefg"))
        ' With a room limit of 1 no new room can be made; with a user limit of 0 every way in is
        ' refused.
        Main.text_rooms_limit.Text = "1"
        Try
            Assert.Contains(Main.TextBox34.Text, Ask("547001", "skom r547"))
            Leave("547001")
            Main.text_rooms_limit.Text = "20"
            Main.text_users_limit.Text = "0"
            For Each cmd As String In {"go", "kom " & Main.TextBox79.Text, "skom r547"}
                Assert.Contains(Main.TextBox21.Text, Ask("547001", cmd))
            Next
        Finally
            Main.text_rooms_limit.Text = "20"
            Main.text_users_limit.Text = "200"
        End Try
        Assert.False(InChat("547001"))
        Assert.DoesNotContain("r547", Main.list_rooms.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub KickAndBanCheckTheirArgumentsAndZeroDaysLiftsABan()
        Reg("541001", "541002")
        telmebex.userbase.CreateModer("541001")
        Dim n As String = Nick("541002")
        ' A UIN that is not a moderator is refused both commands.
        Assert.Contains(Main.TextBox5.Text, Ask("541002", "kik " & Nick("541001") & ";просто так"))
        Assert.Contains(Main.TextBox5.Text, Ask("541002", "ban 1;" & Nick("541001") & ";просто так"))
        ' Arguments must be nick;reason: a missing or empty nick or a missing reason gets
        ' TextBox4's text.
        For Each bad As String In {"kik", "kik " & n, "kik ;причина"}
            Assert.Contains(Main.TextBox4.Text, Ask("541001", bad))
        Next
        Assert.Contains(Main.TextBox1.Text, Ask("541001", "kik nobody541;причина"))
        ' 541002 is registered but not in the chat, so kicking it gets TextBox8's text.
        Assert.Contains(Main.TextBox8.Text, Ask("541001", "kik " & n & ";причина"))
        ' ban needs days;nick;reason; a missing part, an empty nick or negative days gets
        ' TextBox6's text.
        For Each bad As String In {"ban", "ban 1;" & n, "ban 1;;причина", "ban -1;" & n & ";причина"}
            Assert.Contains(Main.TextBox6.Text, Ask("541001", bad))
        Next
        Assert.Contains(Main.TextBox1.Text, Ask("541001", "ban 1;nobody541;причина"))
        Assert.False(telmebex.userbase.IsBanUser("541002"))
        Assert.Contains(Main.TextBox47.Text, Ask("541001", "ban 3;" & n & ";причина"))
        Assert.True(telmebex.userbase.IsBanUser("541002"))
        ' ban with 0 days lifts the ban, and 541002 can then enter the chat again.
        Assert.Contains(Main.TextBox86.Text, Ask("541001", "ban 0;" & n & ";прощён"))
        Assert.False(telmebex.userbase.IsBanUser("541002"))
        Join("541002")
        Leave("541002")
    End Sub

    <Fact>
    Public Sub SendratRefusesBadAmountsSelfTooMuchAndUnknownNicks()
        Reg("542001", "542002")
        telmebex.userbase.SetRating("542001", 10)
        Dim n As String = Nick("542002")
        ' A missing, zero or negative amount, or a missing or empty nick, gets TextBox108's text.
        For Each bad As String In {"sendrat", "sendrat 0;" & n, "sendrat -5;" & n, "sendrat 5", "sendrat 5;"}
            Assert.Contains(Main.TextBox108.Text, Ask("542001", bad))
        Next
        Assert.Contains(Main.TextBox113.Text, Ask("542001", "sendrat 5;" & Nick("542001")))
        ' 11 is one more than the 10 held; no refusal may move any rating.
        Assert.Contains(Main.TextBox109.Text, Ask("542001", "sendrat 11;" & n))
        Assert.Contains(Main.TextBox1.Text, Ask("542001", "sendrat 5;nobody542"))
        Assert.Equal(10L, telmebex.userbase.GetRating("542001"))
        Assert.Equal(0L, telmebex.userbase.GetRating("542002"))
        ' Sending the whole balance is allowed and leaves the sender at 0.
        Assert.Contains(Main.TextBox110.Text, Ask("542001", "sendrat 10;" & n))
        Assert.Equal(0L, telmebex.userbase.GetRating("542001"))
        Assert.Equal(10L, telmebex.userbase.GetRating("542002"))
    End Sub

    <Fact>
    Public Sub VoteNumbersTheOptionsFromOneAndEachUinVotesOnce()
        Reg("543001", "543002")
        Main.check_voteson.Checked = False
        Assert.Contains(Main.TextBox91.Text, Ask("543001", "vote"))
        Dim n As Integer = AddVoteOptions("да543", "нет543")
        Main.check_voteson.Checked = True
        Try
            ' A missing or non-numeric number gets TextBox92's text, and n + 1, one past the last
            ' option, gets TextBox93's text.
            Assert.Contains(Main.TextBox92.Text, Ask("543001", "ivote"))
            Assert.Contains(Main.TextBox92.Text, Ask("543001", "ivote ноль"))
            Assert.Contains(Main.TextBox93.Text, Ask("543001", "ivote " & n + 1))
            Assert.Contains(Main.TextBox95.Text, Ask("543001", "ivote " & n - 1))
            Assert.Contains(Main.TextBox96.Text, Ask("543001", "ivote " & n))
            ' votecounts is zero-based and n is the count, so n - 2 is the first added option and
            ' n - 1 the second.
            Assert.Equal(1L, Main.votecounts(n - 2))
            Assert.Equal(0L, Main.votecounts(n - 1))
            Assert.Contains("да543 - 1" & vbNewLine & "нет543 - 0", Main.text_votesres.Text)
            ' Another UIN can still vote, raising the first option to 2.
            Assert.Contains(Main.TextBox95.Text, Ask("543002", "ivote " & n - 1))
            Assert.Equal(2L, Main.votecounts(n - 2))
        Finally
            RemoveVoteOptions(2)
        End Try
    End Sub

    <Fact>
    Public Sub QuizCreatedNowGivesThePrizeOnlyToTheFirstRightAnswer()
        Reg("544001", "544002")
        Main.Check_vicon.Checked = False
        Assert.Contains(Main.TextBox102.Text, Ask("544001", "vic 1"))
        Main.Check_vicon.Checked = True
        Try
            Dim tab As TabPage = Main.TabControl1.SelectedTab
            Main.TabControl1.SelectedTab = Main.TabPage9
            ' rtab3 is checked and butt_createvic pressed while TabPage9 is shown; the previous
            ' tab is selected again right after.
            Main.rtab3.Checked = True
            Main.label_vic.Text = ""
            Press(Main.butt_createvic)
            Main.TabControl1.SelectedTab = tab
            Assert.Contains("викторина идёт", Main.label_vic.Text)
            ' The answer is the text after Верный ответ: in label_vic, trimmed.
            Dim answer As String = Main.label_vic.Text.Split({"Верный ответ:"}, StringSplitOptions.None)(1).Trim()
            Assert.Contains(Main.TextBox107.Text, Ask("544001", "vic " & answer))
            Dim before As Long = telmebex.userbase.GetRating("544002")
            ' A second right answer gets TextBox103's text and no prize.
            Assert.Contains(Main.TextBox103.Text, Ask("544002", "vic " & answer))
            Assert.Equal(before, telmebex.userbase.GetRating("544002"))
        Finally
            Main.Check_vicon.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub QuizSumsPastThirtyTwoBitsAndMixedOperatorsComeOutRight()
        ' 200*250*240*230 is 2,760,000,000, above the 32-bit limit of 2,147,483,647; 100-7*3/2+5
        ' gives 94.5, as 7*3/2 is 10.5.
        Assert.Equal(2760000000.0, telmebex.modules.functions.Calculator(" 200*250*240*230"))
        Assert.Equal(94.5, telmebex.modules.functions.Calculator(" 100-7*3/2+5"))
    End Sub

    <Fact>
    Public Sub AntimatWordKicksTheSenderAndIsNotRelayed()
        Reg("545001", "545002")
        Join("545001", "545002")
        Main.matlist.Add("бранное545")
        FastChat(True)
        Try
            ' With check_antimat off the word is relayed; on, the upper-case form is still caught
            ' and its sender kicked.
            Main.check_antimat.Checked = False
            Ask("545001", "тут бранное545 слово", 300)
            Assert.True(Gets("545002", Nick("545001") & ": тут бранное545 слово"))
            Main.check_antimat.Checked = True
            Assert.Contains(Main.TextBox44.Text & " " & Main.TextBox46.Text, Ask("545001", "снова БРАННОЕ545!"))
            Assert.False(InChat("545001"))
            ' 1.5 seconds is longer than the one-second relay interval, so a relayed line would
            ' already have reached 545002.
            Pump(1500)
            Assert.False(SentTo("545002").Any(Function(m) m.Contains("БРАННОЕ545")))
        Finally
            Main.check_antimat.Checked = True
            Main.matlist.Remove("бранное545")
            FastChat(False)
            Leave("545001", "545002")
        End Try
    End Sub

    <Fact>
    Public Sub SendTextCommandWithAMissingFileGetsNoReply()
        EnsureStarted()
        Dim missing As telmebex.FormMain.user_cmd = UserCmd("show546", "Отправить текст", AppDir & "none546.txt")
        Try
            ' The command's file does not exist, so no reply arrives within the second Ask waits.
            Assert.Equal("", Ask("546001", "show546", 1000))
        Finally
            Main.uCMDS.Remove(missing)
        End Try
    End Sub

End Class
