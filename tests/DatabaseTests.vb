' Tests the database in two ways. Fresh copies of the program run as child processes in temporary
' folders, to check the one-time import of old .cfg files and saving on close. The test's own
' window drives the database tab. RunProgram starts a child and closes each new window with wmctrl
' until the child exits, so a single run covers both start and close; an optional action runs once
' the child's main window appears. Sql opens a database file directly through SQLite, binding
' values as @p0, @p1 and so on. The tests use it both to set up rows and to read back the first
' column of results.
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports telmebex.userbase

''' <summary>
''' The database: the old settings import at start and saving on close (the program run as a
''' child process and closed with wmctrl), the "База данных" tab, and the Jet SQL and engine rules
''' under them. UINs 300000-309999.
''' </summary>
Public Class DatabaseTests
    Implements IDisposable

    ' A button acts only on the tab in front; the tab the test found is put back after it.
    Private ReadOnly tab As TabPage = Main.TabControl1.SelectedTab

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit calls Dispose after each test, so the tab found when the class was constructed is
        ' put back.
        Main.TabControl1.SelectedTab = tab
    End Sub

    <Fact>
    Public Sub OldSettingsFilesAreImportedAtStartAndDeleted()
        ' The folder has no base.mdb, so the start has to build one from the old settings.
        Dim dir As String = NewProgramDir()
        Dim old As String = dir & "old.mdb"
        File.WriteAllBytes(old, telmebex.My.Resources.usersdump)
        Dim files As New Dictionary(Of String, String) From {
            {"settings/encoding.cfg", "utf-8"},
            {"settings/settings.cfg", Lines("300001", "passcode=" & telmebex.modules.CreatePASS("пароль"), "300002", "7", "", "", "9", "11",
                                            "Занят", "1500", old, "4", "33", "1", "0", "1", "0", "1", "0")},
            {"settings/commands.cfg", Lines("бан", "exit", "go", "help", "kik", "info", "reg", "rename", "skom", "kom", "rules",
                                            "myinfo", "mygorod", "adm", "users", "vkom", "7", "top", "стат")},
            {"settings/user_commands.cfg", Lines("прайс", "Отправить текст", "files\price.txt", "отзыв", "Записать текст", "files\rev.txt")},
            {"settings/messages.cfg", Lines(Enumerable.Range(1, 76).Select(Function(n) "сообщение " & n).ToArray())},
            {"settings/rooms.cfg", Lines("Кухня", "", "Балкон")},
            {"files/matbase.txt", Lines("плохое", "", "дурное")},
            {"files/reklama.txt", "реклама"}, {"files/rules.txt", "правила"}, {"files/support.txt", "отзывы"}, {"files/help.txt", "справка"}}
        For Each f As KeyValuePair(Of String, String) In files
            File.WriteAllText(dir & f.Key, f.Value)
        Next
        RunProgram(dir)
        ' After one run every imported file is gone, and old.mdb is no longer at its path.
        Assert.Empty(files.Keys.Concat({"old.mdb"}).Where(Function(f) File.Exists(dir & f)))
        Dim db As String = dir & "base.mdb"
        Dim names() As String = {"text_UIN", "text_admuin", "text_vikid", "text_msglimit", "text_timchat", "combo_STATUS", "text_TIMEOUT",
            "text_rooms_limit", "text_users_limit", "check_addrekl", "Check_cityon", "check_antimat", "Check_onoff", "Check_killpust",
            "check_vkill", "combo_enc", "cmd_ban", "text_topl", "cmd_stat", "TextBox1", "TextBox76"}
        Assert.Equal({"300001", "300002", "7", "9", "11", "Занят", "1500", "4", "33", "True", "False", "True", "False", "True",
                      "False", "UTF-8", "бан", "7", "стат", "сообщение 1", "сообщение 76"}, names.Select(Function(n) Setting(db, n)))
        ' The password is stored encoded, and GetPASS turns it back into the text that was encoded
        ' for the passcode line.
        Assert.Equal("пароль", telmebex.modules.GetPASS(Setting(db, "text_PASS")))
        Assert.Equal({"прайс|Отправить текст|files\price.txt", "отзыв|Записать текст|files\rev.txt"},
                     Sql(db, "select cmd || '|' || type || '|' || path from user_commands order by rowid"))
        Assert.Equal({"Кухня", "Балкон"}, Sql(db, "select room from rooms order by rowid"))
        Assert.Equal({"плохое", "дурное"}, Sql(db, "select cenzword from cenz_base order by rowid"))
        Assert.Equal({"реклама", "правила", "отзывы", "справка"},
                     {"rekl", "rules", "support", "help"}.Select(Function(n) Sql(db, "select txt from strings where name=@p0", n).Single()))
        Directory.Delete(dir, True)
        ' Beside a base.mdb that is already there, the old database is not moved and the settings go into base.mdb.
        dir = NewProgramDir()
        File.WriteAllBytes(dir & "old.mdb", telmebex.My.Resources.usersdump)
        File.WriteAllBytes(dir & "base.mdb", telmebex.My.Resources.usersdump)
        File.WriteAllText(dir & "settings/settings.cfg", Lines("300003", "", "300004", "7", "", "", "9", "11", "Занят", "1500", dir & "old.mdb"))
        RunProgram(dir)
        Assert.False(File.Exists(dir & "settings/settings.cfg"))
        ' With base.mdb already present, the imported UIN is stored in that file.
        Assert.Equal("300003", Setting(dir & "base.mdb", "text_UIN"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ClosingStoresSettingsListsAndVoteCountsThatTheNextStartReadsBack()
        Dim dir As String = NewProgramDir()
        Dim db As String = dir & "base.mdb"
        RunProgram(dir)
        For Each s As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
                {"text_users_limit", "44"}, {"check_antimat", "True"}, {"TextBox79", "Гостиная"}}
            ' Settings are changed between the runs, so the second run starts from known values.
            Sql(db, "update settings set txt=@p1 where name=@p0", s.Key, s.Value)
        Next
        Sql(db, "insert into user_commands (cmd, type, path) values (@p0, @p1, @p2)", "прайс", "Отправить текст", "files\price.txt")
        Sql(db, "insert into rooms (room) values (@p0), (@p1)", "Кухня", "Балкон")
        Sql(db, "insert into cenz_base (cenzword) values (@p0), (@p1)", "плохое", "дурное")
        Sql(db, "insert into vote (id, vote, v) values (@p0, @p1, @p2), (@p3, @p4, @p5)", 1, "Да", 5, 2, "Нет", 3)
        ' stored holds what the second run reads at start and must write back on close.
        Dim stored As List(Of String) = Snapshot(db)
        ' While the second run is open its tables change under it: closing has to store what it read
        ' at start, over the rows still there, each once.
        RunProgram(dir, Sub()
                            Sql(db, "update settings set txt=@p0 where name in (@p1, @p2, @p3)", "1", "text_users_limit", "check_antimat", "TextBox79")
                            Sql(db, "update user_commands set type=@p0", "")
                            Sql(db, "delete from rooms")
                            Sql(db, "delete from cenz_base")
                            Sql(db, "update vote set v=@p0", 0)
                        End Sub)
        ' An equal list, order and count included, shows each row is stored once, with the values
        ' read at start and not the changes made while the program was open.
        Assert.Equal(stored, Snapshot(db))
        ' This shows the snapshot holds the changed values rather than defaults.
        Assert.Contains("44", stored)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub DatabaseTabListsFiltersShowsSavesAndMovesUsers()
        ' The registration reply contains the text of TextBox54.
        Assert.Contains(Main.TextBox54.Text, Ask("300101", "reg DbtabAlpha"))
        Assert.Contains(Main.TextBox54.Text, Ask("300102", "reg DbtabBeta"))
        Main.TabControl1.SelectedTab = Main.TabPage2
        Main.butt_refbase.PerformClick()
        ' Except allows other users to be listed too; both test nicks just have to appear.
        Assert.Empty({"DbtabAlpha", "DbtabBeta"}.Except(Items(Main.list_users)))
        ' A lower-case filter matches both nicks, so filtering ignores case.
        Main.text_users_filter.Text = "dbtab"
        Assert.Equal({"DbtabAlpha", "DbtabBeta"}, Items(Main.list_users))
        Main.list_users.SelectedItem = "DbtabAlpha"
        ' Card fields in order: uin, nick, city, rating, renamed, info, ban. A new user has an
        ' empty city, rating 0 and no ban.
        Assert.Equal({"300101", "DbtabAlpha", "", "0", "0", "", "False"}, Card())
        Main.text_user_city.Text = "МИНСК"
        Main.text_user_rating.Text = "12"
        Main.text_user_info.Text = "о себе"
        Main.check_user_ban.Checked = True
        Main.date_user_ban.Value = Today.AddDays(3)
        Main.butt_savebase.PerformClick()
        Assert.Equal("МИНСК", GetCity("300101"))
        Assert.Equal(12, GetRating("300101"))
        Assert.True(IsBanUser("300101"))
        Main.butt_tomoders.PerformClick()
        Assert.True(IsModerUser("300101"))
        ' Moving a user to the moderators removes them from the users list.
        Assert.Equal({"DbtabBeta"}, Items(Main.list_users))
        Main.text_moders_filter.Text = "DBTABALPHA"
        Assert.Equal({"DbtabAlpha"}, Items(Main.list_moders))
        Main.list_users.SelectedItem = "DbtabBeta"
        ' A moderator's card loads even after another user was selected first.
        Main.list_moders.SelectedIndex = 0
        Assert.Equal({"300101", "DbtabAlpha", "МИНСК", "12", "0", "о себе", "True"}, Card())
        Assert.Equal(Today.AddDays(3), Main.date_user_ban.Value.Date)
        Main.butt_tousers.PerformClick()
        Assert.False(IsModerUser("300101"))
        Main.text_users_filter.Text = ""
        Main.text_moders_filter.Text = ""
        Main.butt_refbase.PerformClick()
        Assert.Empty({"DbtabAlpha", "DbtabBeta"}.Except(Items(Main.list_users)))
        Assert.DoesNotContain("DbtabAlpha", Items(Main.list_moders))
    End Sub

    <Fact>
    Public Sub RazbanLiftsOnlyBansEndedByTodayAndSetsTheirDateToZero()
        EnsureStarted()
        Dim reged As Boolean
        Dim nicks() As String = {"Razbanpast", "Razbantoday", "Razbannext"}
        Main.TabControl1.SelectedTab = Main.TabPage2
        ' Banned for a day, then the card moves the end to yesterday, today and tomorrow.
        For i As Integer = 0 To 2
            ' reged is an output of RegisterUser that the test does not check.
            RegisterUser("30030" & i, nicks(i), reged)
            BanUser("30030" & i, "спам", "300309", 1)
            Main.butt_refbase.PerformClick()
            Main.list_users.SelectedItem = nicks(i)
            ' Setting i - 1 days moves the ban's end to yesterday, today and tomorrow for i = 0, 1
            ' and 2.
            Main.date_user_ban.Value = Today.AddDays(i - 1)
            Main.check_user_ban.Checked = True
            Main.butt_savebase.PerformClick()
        Next
        Razban()
        ' Bans ending yesterday and today are lifted; the one ending tomorrow stays.
        Assert.Equal({False, False, True}, {"300300", "300301", "300302"}.Select(Function(u) IsBanUser(u)))
        Main.butt_refbase.PerformClick()
        Main.list_users.SelectedItem = "Razbanpast"
        ' 30 December 1899 is the zero of the OLE Automation date, the date stored for a lifted
        ' ban.
        Assert.Equal(New Date(1899, 12, 30), Main.date_user_ban.Value)
        Assert.False(Main.check_user_ban.Checked)
    End Sub

    Private Shared Function Items(ByVal list As ListBox) As List(Of String)
        Return list.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
    End Function

    Private Shared Function Card() As String()
        Return {Main.text_user_uin.Text, Main.text_user_nick.Text, Main.text_user_city.Text, Main.text_user_rating.Text,
                Main.text_user_renamed.Text, Main.text_user_info.Text, CStr(Main.check_user_ban.Checked)}
    End Function

    Private Shared Function Lines(ByVal ParamArray l() As String) As String
        ' Lines are joined with CRLF and no line ending follows the last line.
        Return String.Join(vbCrLf, l)
    End Function

    ''' <summary>A new folder with the program's files and its settings and files folders, no base.mdb.</summary>
    Private Shared Function NewProgramDir() As String
        ' The trailing "/" lets callers append names directly.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telmebex-db-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(dir & "settings")
        Directory.CreateDirectory(dir & "files")
        For Each f As String In Directory.GetFiles(AppDir)
            Dim n As String = Path.GetFileName(f)
            ' Only the program, ADODB.dll and System.* files are copied, so no base.mdb comes
            ' along. The telmebex.exe prefix also matches files that start with that name.
            If n.StartsWith("telmebex.exe") Or n = "ADODB.dll" Or n.StartsWith("System.") Then File.Copy(f, dir & n)
        Next
        Return dir
    End Function

    ''' <summary>Open windows: id and title.</summary>
    Private Shared Function OpenWindows() As Dictionary(Of String, String)
        Dim psi As New ProcessStartInfo("wmctrl", "-l") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim found As New Dictionary(Of String, String)
            ' The pattern matches a window id, two more columns (desktop and host), then the
            ' title. Multiline makes ^ and $ apply to each line, and TrimEnd removes trailing
            ' spaces and CR.
            For Each m As Match In Regex.Matches(p.StandardOutput.ReadToEnd(), "^(\S+)\s+\S+\s+\S+\s(.*)$", RegexOptions.Multiline)
                found(m.Groups(1).Value) = m.Groups(2).Value.TrimEnd()
            Next
            p.WaitForExit()
            Return found
        End Using
    End Function

    ''' <summary>
    ''' Runs the program in dir as its user does: every window it opens, its message boxes and then
    ''' its main window (once whileOpen has run), is closed with wmctrl until the program ends.
    ''' </summary>
    Private Shared Sub RunProgram(ByVal dir As String, Optional ByVal whileOpen As Action = Nothing)
        ' Windows open before the start are recorded, so only the child's windows are closed.
        Dim before As ICollection(Of String) = OpenWindows().Keys
        Dim psi As New ProcessStartInfo("mono", "telmebex.exe") With {.WorkingDirectory = dir, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim until As Date = Now.AddSeconds(30)
            ' The loop checks every 200 ms and gives up after 30 seconds by killing the child.
            Do Until p.WaitForExit(200)
                If Now > until Then p.Kill() : Throw New TimeoutException("the program did not end")
                For Each w As KeyValuePair(Of String, String) In OpenWindows().Where(Function(x) Not before.Contains(x.Key))
                    ' The action runs once, when a window with the main title first appears and
                    ' before it is closed. It is then cleared so it never runs again.
                    If w.Value = Main.Text And whileOpen IsNot Nothing Then whileOpen() : whileOpen = Nothing
                    ' Closing by id with -c asks the window to close, so the program's own closing
                    ' code runs.
                    Process.Start(New ProcessStartInfo("wmctrl", "-i -c " & w.Key) With {.UseShellExecute = False}).WaitForExit()
                Next
            Loop
        End Using
        ' An action still set means the main window never appeared.
        If whileOpen IsNot Nothing Then Throw New Exception("the main window did not open")
    End Sub

    ''' <summary>Runs a statement on a database file, values as @p0, @p1...; the first column of each row.</summary>
    Friend Shared Function Sql(ByVal db As String, ByVal text As String, ByVal ParamArray values() As Object) As List(Of String)
        Dim rows As New List(Of String)
        ' Each call opens and closes its own connection, so the file is not held open while a
        ' child program runs.
        Using con As New SqliteConnection("Data Source=" & db)
            con.Open()
            Using cmd As New SqliteCommand(text, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                ' Updates and inserts go through ExecuteReader as well; they return no rows, so
                ' the list stays empty.
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Do While r.Read()
                        rows.Add(CStr(r.GetValue(0)))
                    Loop
                End Using
            End Using
        End Using
        Return rows
    End Function

    Private Shared Function Setting(ByVal db As String, ByVal name As String) As String
        ' Single throws unless exactly one row holds the setting.
        Return Sql(db, "select txt from settings where name=@p0", name).Single()
    End Function

    Private Shared Function Snapshot(ByVal db As String) As List(Of String)
        ' The snapshot holds the three settings, then the rows of user_commands, rooms, cenz_base
        ' and vote joined with union all.
        Return {"text_users_limit", "check_antimat", "TextBox79"}.Select(Function(n) Setting(db, n)).Concat(
            Sql(db, "select cmd || '|' || type || '|' || path from user_commands union all select room from rooms union all " &
                    "select cenzword from cenz_base union all select id || '|' || vote || '|' || v from vote")).ToList()
    End Function

End Class
