' Drives the admin window's own buttons and checks both the form state they leave behind and what
' the bot then answers to chat users. xUnit makes a new instance for each test, so the constructor
' records the selected tab of both tab controls and Dispose puts them back afterwards.
' Dialog-opening buttons are answered through DialogAction, which Answer and FillCommand set
' before Press clicks the button. Reconnect toggles the bot offline and online so that stored
' settings such as saved rooms take effect. The tests then use Ask replies from their own UINs to
' confirm that each admin change reaches users.
Imports System.Diagnostics
Imports System.Text.RegularExpressions

''' <summary>
''' The admin window's own screens, run from their buttons: each test puts the tabs it switched
''' back as it found them. UINs 600000-699999.
''' </summary>
Public Class AdminTests
    Implements IDisposable

    ''' <summary>
    ''' The tabs selected when the test started; Dispose restores them so a test that switches pages
    ''' leaves the next one where it found it.
    ''' </summary>
    Private ReadOnly tab1, tab2 As TabPage

    ''' <summary>
    ''' Runs before every test, so each one starts with the bot online and with a fresh record of
    ''' the current tabs.
    ''' </summary>
    Public Sub New()
        EnsureOnline()
        tab1 = Main.TabControl1.SelectedTab
        tab2 = Main.TabControl2.SelectedTab
    End Sub

    ''' <summary>
    ''' Runs after every test, even a failing one, which keeps tab changes from leaking into later
    ''' tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Main.TabControl1.SelectedTab = tab1
        Main.TabControl2.SelectedTab = tab2
    End Sub

    ''' <summary>
    ''' Clicks a button that opens an InputBox and types text into it (Nothing cancels).
    ''' </summary>
    Private Sub Answer(ByVal b As Button, ByVal text As String)
        ' The text is written into the dialog's first TextBox even when it is Nothing; only the
        ' returned Boolean decides whether the dialog is accepted or cancelled.
        DialogAction = Function(f)
                           FindAll(Of TextBox)(f).First().Text = text
                           Return text IsNot Nothing
                       End Function
        Press(b)
    End Sub

    ''' <summary>
    ''' Builds a handler for the user-command dialog: it fills the name and path, picks the first
    ''' entry of the type combo, and returns ok, so False dismisses the dialog after filling it.
    ''' </summary>
    Private Function FillCommand(ByVal cmd As String, ByVal path As String, ByVal ok As Boolean) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim d As telmebex.dialog_set_usercmd = CType(f, telmebex.dialog_set_usercmd)
                   d.text_usr_cmd.Text = cmd
                   d.combo_usr_cmd.SelectedIndex = 0
                   d.text_usr_cmd_path.Text = path
                   Return ok
               End Function
    End Function

    ''' <summary>
    ''' Going offline and back online makes the bot reload what is stored, and the wait on KeepAlive
    ''' keeps the test from asking anything before the link is up again.
    ''' </summary>
    Private Sub Reconnect()
        Press(Main.butt_offline)
        Press(Main.butt_online)
        Assert.True(WaitFor(Function() Main.icq.KeepAlive))
    End Sub

    <Fact>
    Public Sub CustomCommandIsAddedChangedDeletedAndAnswersWithAFile()
        ' Two files with different text let the test tell which path the command points at after
        ' it is modified.
        Dim fileA As String = AppDir & "cmd600a.txt", fileB As String = AppDir & "cmd600b.txt"
        File.WriteAllText(fileA, "первый файл 600", Main.ENC)
        File.WriteAllText(fileB, "второй файл 600", Main.ENC)
        Dim cmds As ListBox = Main.list_user_commands
        Dim count As Integer = cmds.Items.Count
        ' The first dialog is filled but dismissed, so the list must keep its old count.
        DialogAction = FillCommand("faq600", fileA, False)
        Press(Main.butt_add_uesercmd)
        Assert.Equal(count, cmds.Items.Count)
        DialogAction = FillCommand("faq600", fileA, True)
        Press(Main.butt_add_uesercmd)
        Assert.Contains("faq600", cmds.Items.Cast(Of String))
        ' The command is stored as faq600 but asked for as FAQ600, so matching is checked to
        ' ignore case.
        Assert.StartsWith("первый файл 600", Ask("600001", "FAQ600"))

        cmds.SelectedItem = "faq600"
        Dim opened As String = Nothing
        ' Records what the modify dialog opened with before it is overwritten, which proves the
        ' dialog is preloaded from the selected command.
        DialogAction = Function(f)
                           Dim d As telmebex.dialog_set_usercmd = CType(f, telmebex.dialog_set_usercmd)
                           opened = d.text_usr_cmd.Text & "|" & d.combo_usr_cmd.Text & "|" & d.text_usr_cmd_path.Text
                           d.text_usr_cmd.Text = "faq601"
                           d.text_usr_cmd_path.Text = fileB
                           Return True
                       End Function
        Press(Main.butt_mod_uesercmd)
        ' Index 0 of the type combo, as chosen by FillCommand, shows the text Отправить текст.
        Assert.Equal("faq600|Отправить текст|" & fileA, opened)
        Assert.DoesNotContain("faq600", cmds.Items.Cast(Of String))
        Assert.StartsWith("второй файл 600", Ask("600001", "faq601"))

        cmds.SelectedItem = "faq601"
        Press(Main.butt_del_uesercmd)
        Assert.Equal(count, cmds.Items.Count)
        ' After deletion the name no longer returns the file's text.
        Assert.DoesNotContain("файл 600", Ask("600001", "faq601"))
    End Sub

    <Fact>
    Public Sub SavedRoomsAreAddedRenamedDeletedAndOpenWhenTheBotConnects()
        Dim saved As ListBox = Main.list_srooms
        Answer(Main.butt_addroom, "Зал600")
        ' A second add with the same name is refused with a message and must not add a second
        ' entry.
        Answer(Main.butt_addroom, "Зал600")
        Assert.Equal("Такая комната уже существует", Shown.Last)
        Assert.Single(saved.Items.Cast(Of String).Where(Function(r) r = "Зал600"))
        saved.SelectedItem = "Зал600"
        ' The cancelled rename must leave the room unchanged; only the next call renames it.
        Answer(Main.butt_modroom, Nothing)
        Answer(Main.butt_modroom, "Холл600")
        Assert.DoesNotContain("Зал600", saved.Items.Cast(Of String))

        ' Saved rooms are opened when the bot connects, so after reconnecting the renamed room
        ' appears in list_rooms and in the users reply.
        Reconnect()
        Assert.Contains("Холл600", Main.list_rooms.Items.Cast(Of String))
        Assert.Contains("[Холл600]:", Ask("600002", "users"))

        saved.SelectedItem = "Холл600"
        Press(Main.butt_delroom)
        Assert.DoesNotContain("Холл600", saved.Items.Cast(Of String))
        ' After deletion and another reconnect the room is no longer opened.
        Reconnect()
        Assert.DoesNotContain("[Холл600]:", Ask("600002", "users"))
    End Sub

    <Fact>
    Public Sub TextEditorsStoreTheirTextsAndTheAdAndRulesReachUsers()
        ' Each editor button is paired with the userbase key its text is stored under.
        Dim editors = {(Main.butt_openrekl, "rekl"), (Main.butt_openhelp, "help"), (Main.butt_openrules, "rules"), (Main.butt_opensup, "support")}
        Dim old As New List(Of String)
        For Each ed In editors
            Dim stored As String = telmebex.userbase.ReadString(ed.Item2)
            ' Editing without saving must return the stored text and leave the store as it was.
            Assert.Equal(stored, EditText(ed.Item1, "черновик", False))
            Assert.Equal(stored, telmebex.userbase.ReadString(ed.Item2))
            EditText(ed.Item1, ed.Item2 & " 600", True)
            Assert.Equal(ed.Item2 & " 600", telmebex.userbase.ReadString(ed.Item2))
            ' The previous texts are kept in the same order as editors so the loop below can put
            ' each one back.
            old.Add(stored)
        Next
        ' With check_addrekl on, the rekl text follows the rules text on a new line; the checkbox
        ' is then set back to its earlier state.
        Dim addrekl As Boolean = Main.check_addrekl.Checked
        Main.check_addrekl.Checked = False
        Assert.Equal("rules 600", Ask("600003", "rules"))
        Main.check_addrekl.Checked = True
        Assert.Equal("rules 600" & vbCrLf & "rekl 600", Ask("600003", "rules"))
        Main.check_addrekl.Checked = addrekl
        For i As Integer = 0 To editors.Length - 1
            EditText(editors(i).Item1, old(i), True)
        Next

        ' The list is saved with surrounding spaces and no space after the comma; words receives
        ' the text the editor opened with, which is saved back at the end.
        Dim words As String = EditText(Main.butt_openmatbase, " мат600а,мат600б ", True)
        Assert.Equal({"мат600а", "мат600б"}, Main.matlist)
        ' The trimmed words must land both in matlist and, in the same order, in the cenz_base
        ' table.
        Assert.Equal({"мат600а", "мат600б"}, DatabaseTests.Sql(Main.text_BasePath.Text, "select cenzword from cenz_base order by rowid"))
        ' The editor shows the words joined by a comma and a space, and opening it without saving
        ' leaves matlist at two entries.
        Assert.Equal("мат600а, мат600б", EditText(Main.butt_openmatbase, "", False))
        Assert.Equal(2, Main.matlist.Count)
        EditText(Main.butt_openmatbase, words, True)
    End Sub

    <Fact>
    Public Sub VoteOptionsFollowInTheResultsAndResetClearsCountsAndVoters()
        Main.TabControl1.SelectedTab = Main.TabPage9
        ' Remembers which radio button was checked so it can be checked again at the end; Nothing
        ' means none was checked.
        Dim front As RadioButton = {Main.rtab1, Main.rtab2, Main.rtab3}.FirstOrDefault(Function(r) r.Checked)
        Main.rtab2.Checked = True
        Dim votes As ListBox = Main.list_votes
        Answer(Main.butt_addvote, "да600")
        Answer(Main.butt_addvote, "нет600")
        ' Results list every option with its count, one per line, in list order.
        Assert.Contains("да600 - 0" & vbNewLine & "нет600 - 0" & vbNewLine, Main.text_votesres.Text)
        Answer(Main.butt_addvote, "да600")
        Assert.Equal("Такой вариант уже существует", Shown.Last)
        votes.SelectedItem = "нет600"
        Answer(Main.butt_modvote, Nothing)
        ' Renaming to a name that is already taken is refused with the same message as a duplicate
        ' add.
        Answer(Main.butt_modvote, "да600")
        Assert.Equal("Такой вариант уже существует", Shown.Last)
        Answer(Main.butt_modvote, "может600")
        Assert.Contains("да600 - 0" & vbNewLine & "может600 - 0" & vbNewLine, Main.text_votesres.Text)
        Assert.Single(votes.Items.Cast(Of String).Where(Function(v) v = "да600"))

        Ask("600004", "reg Голосующий")
        ' Vote numbers start at 1, so the option's zero-based index plus one is the number to
        ' send.
        Dim n As Integer = votes.Items.IndexOf("может600") + 1
        ' The first vote is accepted with TextBox95's text; the same UIN voting again gets
        ' TextBox96's text and the count stays at 1.
        Assert.StartsWith(Main.TextBox95.Text, Ask("600004", "ivote " & n))
        Assert.Contains("может600 - 1", Main.text_votesres.Text)
        Assert.StartsWith(Main.TextBox96.Text, Ask("600004", "ivote " & n))
        ' The reset clears both the counts and the list of who voted, so the same UIN is accepted
        ' again and the count goes back to 1.
        Press(Main.butt_cleanvote)
        Assert.Contains("может600 - 0", Main.text_votesres.Text)
        Assert.StartsWith(Main.TextBox95.Text, Ask("600004", "ivote " & n))
        Assert.Contains("может600 - 1", Main.text_votesres.Text)
        Dim voteson As Boolean = Main.check_voteson.Checked
        Main.check_voteson.Checked = False
        ' With check_voteson off, vote gets TextBox91's text; turned on, the numbered list appears
        ' as number, dash and option.
        Assert.StartsWith(Main.TextBox91.Text, Ask("600004", "vote"))
        Main.check_voteson.Checked = True
        Assert.Contains(n & " - может600", Ask("600004", "vote"))
        Main.check_voteson.Checked = voteson

        votes.SelectedItem = "да600"
        Press(Main.butt_delvote)
        ' A newline is put in front so the match must begin a line, and the surviving option keeps
        ' its count after another option is deleted.
        Assert.Contains(vbNewLine & "может600 - 1", vbNewLine & Main.text_votesres.Text)
        votes.SelectedItem = "может600"
        Press(Main.butt_delvote)
        Assert.DoesNotContain("600", Main.text_votesres.Text)
        If front IsNot Nothing Then front.Checked = True
    End Sub

    <Fact>
    Public Sub ChatTabShowsRoomMessagesTheLogAndTheStatistics()
        Main.TabControl1.SelectedTab = Main.TabPage1
        Main.TabControl2.SelectedTab = Main.TabPage4
        ' Val reads the leading number of a label, so text after the number is ignored and an
        ' empty label reads as 0.
        Dim stat = Function(s As Control) CInt(Val(s.Text))
        Dim rcv As Integer = stat(Main.s2), sent As Integer = stat(Main.s3)
        Dim newUsers As Integer = stat(Main.s4), reg As Integer = stat(Main.s5), inChat As Integer = stat(Main.s6)
        ' reg, go and привет600 make the three incoming messages expected on s2 below.
        Ask("600005", "reg Болтун")
        Ask("600005", "go")
        Server.Deliver("600005", BotUin, "привет600")
        Main.list_rooms.SelectedItem = Main.TextBox79.Text
        Assert.True(WaitFor(Function() Main.text_chat.Text.Contains("привет600")), Main.text_chat.Text)
        Main.list_rooms.SelectedItem = "Лог"
        Assert.Contains("Подключаемся...", Main.text_chat.Text)

        Assert.Equal(rcv + 3, stat(Main.s2))
        Assert.True(stat(Main.s3) >= sent + 2)
        Assert.Equal(newUsers + 1, stat(Main.s4))
        Assert.Equal(reg + 1, stat(Main.s5))
        Assert.Equal(inChat + 1, stat(Main.s6))
        ' s7 must be one less than the items of list_rooms, which also hold the Лог entry selected
        ' above.
        Assert.Equal(CStr(Main.list_rooms.Items.Count - 1), Main.s7.Text)
        Dim up As String = Main.s1.Text
        Assert.Matches("^\d+ д\. \d\d:\d\d:\d\d$", up)
        ' s1 must match the pattern and then change within five seconds.
        Assert.True(WaitFor(Function() Main.s1.Text <> up, 5000))

        ' With text_TIMEOUT at 1000 the six sends are queued; Pump lets the new value take effect
        ' before sending.
        Main.text_TIMEOUT.Text = "1000"
        Pump(100)
        For i As Integer = 1 To 6
            Main.Send("очередь600", "600006")
        Next
        ' s8 must reach 3% while the queue is full; setting text_TIMEOUT back to 20 must then let
        ' all six messages reach 600006.
        Assert.True(WaitFor(Function() Main.s8.Text = "3%", 3000), Main.s8.Text)
        Main.text_TIMEOUT.Text = "20"
        Assert.True(WaitFor(Function() SentTo("600006").Count = 6))
        ' Leaving the chat must bring s6 back to its value from before the test.
        Ask("600005", "exit")
        Assert.True(WaitFor(Function() stat(Main.s6) = inChat))
    End Sub

    <Fact>
    Public Sub HideToTrayAndAClickOnTheIconBringsTheWindowBack()
        ' Hiding must make the window invisible and the tray icon visible; Pump gives the tray
        ' time to place the icon before it is clicked.
        Press(Main.butt_hideontray)
        Assert.False(Main.Visible)
        Assert.True(Main.nic.Visible)
        Pump(500)
        Try
            ' trayer (tests/run.sh) docks the icon at the right end of its panel, top right of the screen.
            Using p As Process = Process.Start("xdotool", "mousemove " & (Screen.PrimaryScreen.Bounds.Right - 10) & " 16 click 1")
                WaitFor(Function() p.HasExited)
            End Using
            Assert.True(WaitFor(Function() Main.Visible, 3000))
            Assert.False(Main.nic.Visible)
        Finally
            ' If the click did not bring the window back, it is shown here so later tests still
            ' have a visible form.
            If Not Main.Visible Then Main.Show()
        End Try
    End Sub

End Class
