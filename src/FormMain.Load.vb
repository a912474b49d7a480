' Runs the main form's startup and its button and list handlers for a chat bot: loading settings,
' going online and offline, showing room logs, and editing moderators and user commands. Load
' works in a fixed order: it picks the text encoding, converts legacy settings files, makes sure
' base.mdb exists and opens ConMain on it, then reads tables or creates them. Next it imports and
' deletes the remaining legacy files, writes default texts, and then fetches remote notices or
' starts the bot. ConMain, ENC, uCMDS, rooms and users are shared by all the handlers here. uCMDS
' must stay index-aligned with list_user_commands.
Imports System.IO
Imports System.Text
Imports System.Reflection.Assembly
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every legacy file it reads is deleted right after import, so each one is converted only
    ''' once. The database connection must be open before userbase or IBK_BASE_ENIGE touch any
    ''' table.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' iload stays True for the whole load and is set back to False only in the last step.
        iload = True
        Dim buff As String

        Dim fs As System.IO.FileStream
        Dim sr As System.IO.StreamReader
        Dim st As String
        ' This runs first so ENC is set before any other legacy file is read with it.
        If System.IO.File.Exists(AppPath & "settings\encoding.cfg") Then
            st = ReadAll(AppPath & "settings\encoding.cfg")
            ' LCase makes the match case-insensitive, so "UTF8" and "utf-8" both pick UTF-8.
            Select Case LCase(st)
                Case "utf-8", "utf8"
                    ENC = System.Text.Encoding.UTF8
                    combo_enc.Text = "UTF-8"
                Case Else
                    ' Any other content, including an empty file, falls back to code page 1251.
                    ENC = System.Text.Encoding.GetEncoding(1251)
                    combo_enc.Text = "Win-1251"
            End Select
            System.IO.File.Delete(AppPath & "settings\encoding.cfg")
        End If
        ' The old settings.cfg is a fixed sequence of lines with no keys. Each ReadLine below
        ' fills the next field, so the field order must match the file exactly.
        If System.IO.File.Exists(AppPath & "settings\settings.cfg") Then
            Me.Activate()
            MsgBox("Программа обнаружила старые файлы настроек. Будет произведено автоматическое конвертирование всех настроек и файлов в файл базы данных.", vbInformation, "Внимание")
            fs = New System.IO.FileStream(AppPath & "settings\settings.cfg", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            text_UIN.Text = sr.ReadLine()
            st = sr.ReadLine
            ' Mid starts after the 9-character prefix and takes the rest. For "passcode=abc"
            ' (length 12), Mid(st, 10, 3) gives "abc", and that value is passed to GetPASS.
            If Strings.Left(st, 9) = "passcode=" Then st = GetPASS(Mid(st, 10, st.Length - 9))
            text_PASS.Text = st
            text_admuin.Text = sr.ReadLine
            text_vikid.Text = sr.ReadLine
            text_prisil.Text = sr.ReadLine
            text_dlchat.Text = sr.ReadLine
            text_msglimit.Text = sr.ReadLine
            text_timchat.Text = sr.ReadLine
            combo_STATUS.Text = sr.ReadLine
            text_TIMEOUT.Text = sr.ReadLine
            text_BasePath.Text = sr.ReadLine
            text_rooms_limit.Text = sr.ReadLine
            text_users_limit.Text = sr.ReadLine
            ' Val turns "1" into 1, so the box is checked. Both "0" and a blank or non-numeric
            ' line give 0, so the box is unchecked.
            check_addrekl.Checked = Not (Val(sr.ReadLine) = 0)
            Check_cityon.Checked = Not (Val(sr.ReadLine) = 0)
            check_antimat.Checked = Not (Val(sr.ReadLine) = 0)
            Check_onoff.Checked = Not (Val(sr.ReadLine) = 0)
            Check_killpust.Checked = Not (Val(sr.ReadLine) = 0)
            check_vkill.Checked = Not (Val(sr.ReadLine) = 0)
            sr.Close()
            fs.Close()
            ' The old database is moved only when it exists and no base.mdb is there yet; an
            ' existing base.mdb is kept and takes the settings.
            If System.IO.File.Exists(text_BasePath.Text) And Not System.IO.File.Exists(AppPath & "base.mdb") Then
                System.IO.File.Move(text_BasePath.Text, AppPath & "base.mdb")
                Me.Activate()
                MsgBox("Файл базы был перемещён под именем base.mdb в папку с программой.", vbInformation, "Информация")
            End If
            ' After conversion, the database path always points at base.mdb in the program folder,
            ' whatever the old file named.
            text_BasePath.Text = AppPath & "base.mdb"
            System.IO.File.Delete(AppPath & "settings\settings.cfg")
        End If
        ' Writes the bundled empty database only when base.mdb is missing, also when the old
        ' settings named no database to move. An existing base.mdb is never overwritten.
        If (Not (System.IO.File.Exists(AppPath & "base.mdb"))) Then
            System.IO.File.WriteAllBytes(AppPath & "base.mdb", My.Resources.usersdump)
            Me.Activate()
            MsgBox("Файл базы base.mdb установлен в дирректорию с программой.", vbInformation, "Информация")
        End If
        ' This is set again outside the conversion branch, so every later step uses AppPath
        ' base.mdb no matter how the path was set earlier.
        text_BasePath.Text = AppPath & "base.mdb"
        ConMain = New ADODB.Connection
        ' The path is wrapped in single quotes inside the Data Source value.
        ConMain.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & text_BasePath.Text & "'", "", "", -1)
        ' In ADO, state 1 means open. Any other state only shows the damage message, and loading
        ' goes on.
        If ConMain.State <> 1 Then
            Me.Activate()
            MsgBox("База данных base.mdb повреждена. Попробуйте выполнить восстановление базы данных при помощи MS Office Access (сервис -> сжать и восстановить базу данных)", vbCritical, "Ошибка")
        End If
        RefreshDbUI()
        ' When IsVer2 reports true, saved settings and lists are read from the settings,
        ' user_commands, rooms, cenz_base and vote tables. Otherwise MakeNewTables is called and
        ' nothing is read here.
        If userbase.IsVer2() Then
            Dim temp As IBK_BASE_ENIGE
            temp = New IBK_BASE_ENIGE(ConMain)
            Dim nam, txt As String

            ' Each settings row is a name/text pair. It is offered to every listed panel, and
            ' ReadBlock on each panel decides what it uses.
            temp.SELECTSQL("select * from settings", False)
            Do While Not temp.EOF
                nam = temp.GETVALUE("name")
                txt = temp.GETVALUE("txt")
                ' The same pair goes to all seven containers in turn, so a control matched in more
                ' than one of them gets the value from each call.
                userbase.ReadBlock(TabPage1, nam, txt)
                userbase.ReadBlock(TabPage2, nam, txt)
                userbase.ReadBlock(TabPage8, nam, txt)
                userbase.ReadBlock(cmd_panel, nam, txt)
                userbase.ReadBlock(interface_box, nam, txt)
                userbase.ReadBlock(dialog_golo, nam, txt)
                userbase.ReadBlock(Group_vic, nam, txt)
                temp.MOVENEXT()
            Loop
            temp.CLOSE()

            ' Commands are added to uCMDS and list_user_commands in the same order, which keeps
            ' item i of each pointing to the same command.
            temp.SELECTSQL("select * from user_commands", False)
            Do While Not temp.EOF
                Dim UCMD As user_cmd
                UCMD.cmd = Trim(temp.GETVALUE("cmd"))
                UCMD.type = Trim(temp.GETVALUE("type"))
                UCMD.path = Trim(temp.GETVALUE("path"))
                uCMDS.Add(UCMD)
                list_user_commands.Items.Add(UCMD.cmd)
                temp.MOVENEXT()
            Loop
            temp.CLOSE()

            ' The rooms table fills list_srooms. onbot turns each entry into a room when the bot
            ' goes online.
            temp.SELECTSQL("select * from rooms", False)
            Do While Not temp.EOF
                list_srooms.Items.Add(Trim(temp.GETVALUE("room")))
                temp.MOVENEXT()
            Loop
            temp.CLOSE()

            ' These words fill matlist. The legacy matbase.txt import below adds more words to the
            ' same list.
            temp.SELECTSQL("select * from cenz_base", False)
            Do While Not temp.EOF
                matlist.Add(Trim(temp.GETVALUE("cenzword")))
                temp.MOVENEXT()
            Loop
            temp.CLOSE()

            temp.SELECTSQL("select * from vote", False)
            Do While Not temp.EOF
                list_votes.Items.Add(Trim(temp.GETVALUE("vote")))
                ' votecounts is filled in step with list_votes, so item i of each describes the same
                ' vote. Both must be added to and removed from together. Unlike the vote text, the
                ' value of v is not trimmed.
                votecounts.Add(temp.GETVALUE("v"))
                temp.MOVENEXT()
            Loop
            temp.CLOSE()

            ' The reader object is released, and the database stays reachable through ConMain.
            temp = Nothing
        Else
            userbase.MakeNewTables()
        End If

        ' The legacy commands.cfg holds 19 lines, one per command field in the order below. Its
        ' values replace whatever the settings table loaded into the same controls.
        If System.IO.File.Exists(AppPath & "settings\commands.cfg") Then
            fs = New System.IO.FileStream(AppPath & "settings\commands.cfg", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            cmd_ban.Text = sr.ReadLine
            cmd_exit.Text = sr.ReadLine
            cmd_go.Text = sr.ReadLine
            cmd_help.Text = sr.ReadLine
            cmd_kik.Text = sr.ReadLine
            cmd_read_info.Text = sr.ReadLine
            cmd_reg.Text = sr.ReadLine
            cmd_rename.Text = sr.ReadLine
            cmd_room_create.Text = sr.ReadLine
            cmd_room_go.Text = sr.ReadLine
            cmd_rules.Text = sr.ReadLine
            cmd_set_info.Text = sr.ReadLine
            cmd_setcity.Text = sr.ReadLine
            cmd_sup.Text = sr.ReadLine
            cmd_users_all.Text = sr.ReadLine
            cmd_users_room.Text = sr.ReadLine
            ' The 17th line goes to text_topl, and only then do the top and stat commands follow.
            ' The file order must be kept.
            text_topl.Text = sr.ReadLine
            cmd_top.Text = sr.ReadLine
            cmd_stat.Text = sr.ReadLine
            sr.Close()
            fs.Close()
            System.IO.File.Delete(AppPath & "settings\commands.cfg")
        End If
        ' Each command takes three lines: cmd, type and path. EndOfStream is checked only before
        ' each group of three, not between its lines.
        If System.IO.File.Exists(AppPath & "settings\user_commands.cfg") Then
            fs = New System.IO.FileStream(AppPath & "settings\user_commands.cfg", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            ' Entries are appended after any read from the user_commands table, so the two sources
            ' are merged without removing duplicates.
            Do Until sr.EndOfStream
                Dim UCMD As user_cmd
                UCMD.cmd = sr.ReadLine()
                UCMD.type = sr.ReadLine()
                UCMD.path = sr.ReadLine()
                uCMDS.Add(UCMD)
                list_user_commands.Items.Add(UCMD.cmd)
            Loop
            sr.Close()
            fs.Close()
            System.IO.File.Delete(AppPath & "settings\user_commands.cfg")
        End If
        ' Blank lines are skipped, and every other line is appended to matlist.
        If System.IO.File.Exists(AppPath & "files\matbase.txt") Then
            fs = New System.IO.FileStream(AppPath & "files\matbase.txt", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            Do Until sr.EndOfStream
                buff = sr.ReadLine()
                ' The line is stored untrimmed, unlike the words from cenz_base.
                If buff <> "" Then matlist.Add(buff)
            Loop
            sr.Close()
            fs.Close()
            System.IO.File.Delete(AppPath & "files\matbase.txt")
        End If
        ' Rooms from the file are appended after those from the rooms table, and blank lines are
        ' skipped.
        If System.IO.File.Exists(AppPath & "settings\rooms.cfg") Then
            fs = New System.IO.FileStream(AppPath & "settings\rooms.cfg", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            Do Until sr.EndOfStream
                buff = sr.ReadLine()
                If buff <> "" Then list_srooms.Items.Add(buff)
            Loop
            sr.Close()
            fs.Close()
            System.IO.File.Delete(AppPath & "settings\rooms.cfg")
        End If

        ' The text is kept in the reklama variable and also saved in the database under the "rekl"
        ' key.
        If System.IO.File.Exists(AppPath & "files\reklama.txt") Then
            reklama = ReadAll(AppPath & "files\reklama.txt")
            userbase.WriteString("rekl", reklama)
            System.IO.File.Delete(AppPath & "files\reklama.txt")
        End If
        ' The rules, support and help files are each read with ENC, saved under their own key, and
        ' deleted.
        If System.IO.File.Exists(AppPath & "files\rules.txt") Then
            userbase.WriteString("rules", System.IO.File.ReadAllText(AppPath & "files\rules.txt", ENC))
            System.IO.File.Delete(AppPath & "files\rules.txt")
        End If
        If System.IO.File.Exists(AppPath & "files\support.txt") Then
            userbase.WriteString("support", System.IO.File.ReadAllText(AppPath & "files\support.txt", ENC))
            System.IO.File.Delete(AppPath & "files\support.txt")
        End If
        If System.IO.File.Exists(AppPath & "files\help.txt") Then
            userbase.WriteString("help", System.IO.File.ReadAllText(AppPath & "files\help.txt", ENC))
            System.IO.File.Delete(AppPath & "files\help.txt")
        End If
        ' Each default below is written only when its key reads back empty, so any saved or
        ' imported text is kept.
        If userbase.ReadString("rekl") = "" Then
            userbase.WriteString("rekl", "__________________" & vbNewLine & "Cюда можете поместить текст рекламы...")
        End If
        If userbase.ReadString("help") = "" Then
            userbase.WriteString("help", "Справка ICQ чат бота:" & vbNewLine & _
                                    "Команды:" & vbNewLine & _
                                    "!reg <ник> - регистрация" & vbNewLine & _
                                    "!rules - правила чата" & vbNewLine & _
                                    "!go - зайти в чат" & vbNewLine & _
                                    "!exit - выйти из чата" & vbNewLine & vbNewLine & _
                                    "!top - топ 10 самых активных" & vbNewLine & _
                                    "!mygorod <город> - указать свой город" & vbNewLine & _
                                    "!myinfo <инфо> - установить информацию о себе" & vbNewLine & _
                                    "!info <ник> - прочесть информацию о пользователе" & vbNewLine & _
                                    "!rename <новое имя> - переименоваться" & vbNewLine & _
                                    "!skom <имя комнаты> - создать комнату" & vbNewLine & _
                                    "!kom <имя комнаты> - перейти в комнату" & vbNewLine & _
                                    "!vkom <имя комнаты> - список тех кто в комнате (для текущей комнаты имя указывать не обязательно)" & vbNewLine & _
                                    "!users - список тех кто в чате" & vbNewLine & _
                                    "!vote - текущее голосование" & vbNewLine & _
                                    "!ivote <номер варианта> - проголосовать" & vbNewLine & _
                                    "!rvote - результаты голосования" & vbNewLine & _
                                    "!uinfo <uin> - поиск пользователя по UINу" & vbNewLine & _
                                    "!sendrat <количество>;<ник> - передать рейтинг" & vbNewLine & _
                                    "!inv <uin> - пригласить в чат" & vbNewLine & _
                                    "!vic <ответ> - ответить в викторине" & vbNewLine & _
                                    "!adm <сообщение> - написать сообщение админу" & vbNewLine & _
                                    "!stat - статистика" & vbNewLine & _
                                    "!help - справка" & vbNewLine & vbNewLine & _
                                    "(c) 2009 by chatbot.example")

        End If
        ' The default rules are five numbered lines joined with vbNewLine.
        If userbase.ReadString("rules") = "" Then
            userbase.WriteString("rules", "Правила чата:" & vbNewLine & _
                                    "1. Не оскорблять участников чата" & vbNewLine & _
                                    "2. Не материться" & vbNewLine & _
                                    "3. Рассылка спама запрещена" & vbNewLine & _
                                    "4. Флуд в чате запрещен" & vbNewLine & _
                                    "5. Действия модераторов не обсуждаются")
        End If
        ' This sets the invite message default, which is likewise written only when the stored
        ' value is empty.
        If userbase.ReadString("invite") = "" Then
            userbase.WriteString("invite", "Вы приглашены в этот чат. Для справки отправьте help")
        End If

        ' messages.cfg holds 76 lines that map in order to TextBox1 through TextBox76. Any lines
        ' past the 76th are not read.
        If System.IO.File.Exists(AppPath & "settings\messages.cfg") Then
            fs = New System.IO.FileStream(AppPath & "settings\messages.cfg", IO.FileMode.Open)
            sr = New System.IO.StreamReader(fs, ENC)
            TextBox1.Text = sr.ReadLine
            TextBox2.Text = sr.ReadLine
            TextBox3.Text = sr.ReadLine
            TextBox4.Text = sr.ReadLine
            TextBox5.Text = sr.ReadLine
            TextBox6.Text = sr.ReadLine
            TextBox7.Text = sr.ReadLine
            TextBox8.Text = sr.ReadLine
            TextBox9.Text = sr.ReadLine
            TextBox10.Text = sr.ReadLine
            TextBox11.Text = sr.ReadLine
            TextBox12.Text = sr.ReadLine
            TextBox13.Text = sr.ReadLine
            TextBox14.Text = sr.ReadLine
            TextBox15.Text = sr.ReadLine
            TextBox16.Text = sr.ReadLine
            TextBox17.Text = sr.ReadLine
            TextBox18.Text = sr.ReadLine
            TextBox19.Text = sr.ReadLine
            TextBox20.Text = sr.ReadLine
            TextBox21.Text = sr.ReadLine
            TextBox22.Text = sr.ReadLine
            TextBox23.Text = sr.ReadLine
            TextBox24.Text = sr.ReadLine
            TextBox25.Text = sr.ReadLine
            TextBox26.Text = sr.ReadLine
            TextBox27.Text = sr.ReadLine
            TextBox28.Text = sr.ReadLine
            TextBox29.Text = sr.ReadLine
            TextBox30.Text = sr.ReadLine
            TextBox31.Text = sr.ReadLine
            TextBox32.Text = sr.ReadLine
            TextBox33.Text = sr.ReadLine
            TextBox34.Text = sr.ReadLine
            TextBox35.Text = sr.ReadLine
            TextBox36.Text = sr.ReadLine
            TextBox37.Text = sr.ReadLine
            TextBox38.Text = sr.ReadLine
            TextBox39.Text = sr.ReadLine
            TextBox40.Text = sr.ReadLine
            TextBox41.Text = sr.ReadLine
            TextBox42.Text = sr.ReadLine
            TextBox43.Text = sr.ReadLine
            TextBox44.Text = sr.ReadLine
            TextBox45.Text = sr.ReadLine
            TextBox46.Text = sr.ReadLine
            TextBox47.Text = sr.ReadLine
            TextBox48.Text = sr.ReadLine
            TextBox49.Text = sr.ReadLine
            TextBox50.Text = sr.ReadLine
            TextBox51.Text = sr.ReadLine
            TextBox52.Text = sr.ReadLine
            TextBox53.Text = sr.ReadLine
            TextBox54.Text = sr.ReadLine
            TextBox55.Text = sr.ReadLine
            TextBox56.Text = sr.ReadLine
            TextBox57.Text = sr.ReadLine
            TextBox58.Text = sr.ReadLine
            TextBox59.Text = sr.ReadLine
            TextBox60.Text = sr.ReadLine
            TextBox61.Text = sr.ReadLine
            TextBox62.Text = sr.ReadLine
            TextBox63.Text = sr.ReadLine
            TextBox64.Text = sr.ReadLine
            TextBox65.Text = sr.ReadLine
            TextBox66.Text = sr.ReadLine
            TextBox67.Text = sr.ReadLine
            TextBox68.Text = sr.ReadLine
            TextBox69.Text = sr.ReadLine
            TextBox70.Text = sr.ReadLine
            TextBox71.Text = sr.ReadLine
            TextBox72.Text = sr.ReadLine
            TextBox73.Text = sr.ReadLine
            TextBox74.Text = sr.ReadLine
            TextBox75.Text = sr.ReadLine
            TextBox76.Text = sr.ReadLine
            sr.Close()
            fs.Close()
            System.IO.File.Delete(AppPath & "settings\messages.cfg")
        End If

        ' Defaults apply only when neither the legacy files nor the database set these combos.
        If combo_enc.Text = "" Then combo_enc.Text = "Win-1251"
        If combo_STATUS.Text = "" Then combo_STATUS.Text = "В сети"

        ' The handler is called directly, so ENC follows the combo text even if setting Text did
        ' not raise the event.
        combo_enc_SelectedIndexChanged(combo_enc, EventArgs.Empty)

        ' The license text is fetched every time the form loads.
        RefreshLic()

        Dim msgtext As String = ""
        ' The notice is shown only when the download succeeds and returns non-empty text. msgboxed
        ' records that it was shown.
        If DownloadFile(msglink, msgtext) AndAlso msgtext.Length <> 0 Then
            Me.Activate()
            MsgBox(msgtext)
            msgboxed = True
        End If
        ' When the program is started with the single argument "start", the bot goes online and
        ' the window is hidden. Otherwise the window is brought to the front.
        If Command() = "start" Then
            onbot()
            HideMe()
        Else
            Me.Activate()
        End If
        ' Statistics are refreshed once, after every setting and list has been loaded.
        RefStat()
        iload = False


    End Sub
    ''' <summary>
    ''' Only the two exact texts "UTF-8" and "Win-1251" change ENC. Any other text leaves the
    ''' current encoding in place.
    ''' </summary>
    Private Sub combo_enc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_enc.SelectedIndexChanged
        Select Case combo_enc.Text
            Case "UTF-8"
                ENC = System.Text.Encoding.UTF8
            Case "Win-1251"
                ENC = System.Text.Encoding.GetEncoding(1251)
        End Select
    End Sub
    ''' <summary>
    ''' On a successful download, bare LF line breaks become vbNewLine so the text box shows
    ''' separate lines. For example, "a" &amp; vbLf &amp; "b" becomes "a" &amp; vbNewLine &amp; "b".
    ''' The refresh button is hidden only on success, so a failed fetch can be retried with it.
    ''' </summary>
    Private Sub RefreshLic()
        Dim tempstr As String = ""
        If DownloadFileUTF(liclink, tempstr) Then
            text_lic.Text = tempstr.Replace(vbLf, vbNewLine)
            Butt_licref.Visible = False
        End If
    End Sub
    Private Sub Butt_licref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butt_licref.Click
        RefreshLic()
    End Sub
    ''' <summary>
    ''' Shows the log for the room selected in list_rooms and refreshes the statistics labels. It
    ''' does nothing when no room is selected.
    ''' </summary>
    Private Sub Refreshlogs()
        If list_rooms.SelectedIndex = -1 Then Exit Sub
        Dim chtext As String
        Dim i As Integer

        ' The "Лог" item shows the general log buffer, and any other item is treated as a room
        ' name.
        Select Case list_rooms.Items.Item(list_rooms.SelectedIndex)
            Case "Лог"
                text_chat.Text = LogBuff
            Case Else
                Dim room As Integer
                ' The room is found by name through GetRoomId, not by list position. This matters
                ' because list_rooms has the extra "Лог" item at index 0.
                room = GetRoomId(list_rooms.Items.Item(list_rooms.SelectedIndex))
                chtext = ""
                ' The loop runs 0 To chsiz inclusive, so chsiz + 1 buffer slots are read. Empty
                ' slots are skipped, and each message is followed by a line break.
                For i = 0 To chsiz
                    Dim temp As String
                    temp = rooms(room).buff(i).msg
                    If temp <> "" Then
                        chtext = chtext & temp & vbNewLine
                    End If
                Next
                text_chat.Text = chtext
                ' The caret is moved to the end so the newest message is scrolled into view.
                text_chat.SelectionStart = Len(text_chat.Text)
                text_chat.ScrollToCaret()
        End Select
        s1.Text = GetNormDate(uptime)
        s2.Text = RCV
        s3.Text = OTP
        s4.Text = NewUsers
        s5.Text = userbase.GetRegUsersCount
        s6.Text = users.Count
        s7.Text = rooms.Count
        s8.Text = GetZagr() & "%"
    End Sub
    Private Sub butt_online_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles butt_online.Click
        onbot()
    End Sub
    Private Sub butt_offline_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles butt_offline.Click
        offbot()
    End Sub
    ''' <summary>
    ''' Needs a bot UIN, a password and an admin UIN, and stops with a message at the first one
    ''' missing.
    ''' </summary>
    Sub onbot()
        If text_UIN.Text = "" Then
            MsgBox("Введите UIN чат-бота")
            Exit Sub
        End If
        If text_PASS.Text = "" Then
            MsgBox("Введите пароль чат-бота")
            Exit Sub
        End If
        If text_admuin.Text = "" Then
            MsgBox("Введите UIN админа")
            Exit Sub
        End If
        ' offbot runs before the database check. Any running session and room list are cleared
        ' even when going online then fails.
        offbot()
        ' State 0 is ADO's closed state, meaning no usable database is open.
        If ConMain.State = 0 Then
            MsgBox("Укажите базу данных чат-бота (вкладка 'База данных')")
            Exit Sub
        End If
        ' The main room named in TextBox79 is always rooms(0). The saved rooms follow it in
        ' list_srooms order.
        rooms.Add(New room(TextBox79.Text, True))
        list_rooms.Items.Add("Лог")
        list_rooms.SelectedIndex = 0
        ' list_rooms holds "Лог" first and then the same rooms as the rooms list, so list position
        ' is one more than the room's index.
        list_rooms.Items.Add(TextBox79.Text)
        For i = 0 To list_srooms.Items.Count - 1
            rooms.Add(New room(CStr(list_srooms.Items.Item(i)), True))
            list_rooms.Items.Add(list_srooms.Items.Item(i))
        Next
        Refreshlogs()
        trace("Подключаемся...")
        ' Credentials come from the text boxes at call time, and the start status is mapped from
        ' the combo text by GetStatus.
        icq.UIN = text_UIN.Text
        icq.Password = text_PASS.Text
        icq.connect(GetStatus(combo_STATUS.Text))
        online = True
    End Sub
    ''' <summary>
    ''' Disconnects and clears rooms, users and list_rooms, so the next onbot rebuilds them from
    ''' list_srooms.
    ''' </summary>
    Sub offbot()
        trace("Отключены")
        icq.DisConnect()
        ' The rooms list is cleared together with list_rooms, which keeps the two in step for the
        ' next connect.
        rooms.Clear()
        users.Clear()
        list_rooms.Items.Clear()
        online = False
        butt_online.Enabled = True
        butt_offline.Enabled = False
    End Sub
    ''' <summary>
    ''' picture_wait is made visible and the form is repainted before RefreshDbUI runs, so it shows
    ''' while the database lists are rebuilt.
    ''' </summary>
    Private Sub butt_refbase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_refbase.Click
        picture_wait.Visible = True
        Me.Update()
        RefreshDbUI()
    End Sub
    Private Sub list_users_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list_users.SelectedIndexChanged
        RefreshDbUserInfo(list_users.Text)
    End Sub
    Private Sub list_moders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list_moders.SelectedIndexChanged
        RefreshDbUserInfo(list_moders.Text)
    End Sub
    Private Sub butt_savebase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_savebase.Click
        SaveDbUserInfo(text_user_uin.Text)
    End Sub
    Private Sub butt_tousers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_tousers.Click
        ' The database flag is changed first, and then the nick is moved from the moderator list
        ' to the user list.
        If list_moders.SelectedIndex = -1 Then Exit Sub
        ' The nick is taken from the list's selected text, and the same text is added to the other
        ' list before removal.
        SetModer(list_moders.Text, False)
        list_users.Items.Add(list_moders.Text)
        list_moders.Items.RemoveAt(list_moders.SelectedIndex)
    End Sub
    Private Sub butt_tomoders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_tomoders.Click
        If list_users.SelectedIndex = -1 Then Exit Sub
        SetModer(list_users.Text, True)
        list_moders.Items.Add(list_users.Text)
        list_users.Items.RemoveAt(list_users.SelectedIndex)
    End Sub
    ''' <summary>
    ''' The user list is rebuilt from the main table on every keystroke, showing only non-moderators
    ''' whose nick contains the filter text.
    ''' </summary>
    Private Sub text_users_filter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles text_users_filter.TextChanged
        list_users.Items.Clear()
        Dim temp As IBK_BASE_ENIGE
        temp = New IBK_BASE_ENIGE(ConMain)
        ' Single quotes in the filter are doubled inside the SQL literal. Typing "o'k" searches
        ' for "%o''k%".
        temp.SELECTSQL("select * from main where (nick like '%" & Replace(text_users_filter.Text, "'", "''") & "%') and (moder<>true)", False)
        ' When the query returns no rows, the list stays empty and the reader is still closed.
        If Not temp.EOF Then
            temp.MOVEFIRST()
            While Not temp.EOF
                list_users.Items.Add(temp.GETVALUE("nick"))
                temp.MOVENEXT()
            End While
        End If
        temp.CLOSE()
        temp = Nothing
    End Sub
    Private Sub text_moders_filter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles text_moders_filter.TextChanged
        list_moders.Items.Clear()
        Dim temp As IBK_BASE_ENIGE
        temp = New IBK_BASE_ENIGE(ConMain)
        temp.SELECTSQL("select * from main where (nick like '%" & Replace(text_moders_filter.Text, "'", "''") & "%') and (moder=true)", False)
        If Not temp.EOF Then
            temp.MOVEFIRST()
            While Not temp.EOF
                list_moders.Items.Add(temp.GETVALUE("nick"))
                temp.MOVENEXT()
            End While
        End If
        temp.CLOSE()
        temp = Nothing
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("notepad """ & Application.StartupPath & "\files\reklama.txt""", AppWinStyle.NormalFocus)
    End Sub

    Private Sub butt_openhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("notepad """ & Application.StartupPath & "\files\help.txt""", AppWinStyle.NormalFocus)
    End Sub
    Private Sub butt_openrules_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("notepad """ & Application.StartupPath & "\files\rules.txt""", AppWinStyle.NormalFocus)
    End Sub
    Private Sub butt_opensup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("notepad """ & Application.StartupPath & "\files\support.txt""", AppWinStyle.NormalFocus)
    End Sub
    ''' <summary>
    ''' Edit is set to False to open the dialog for a new command. Cancelling adds nothing.
    ''' </summary>
    Private Sub butt_add_uesercmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_add_uesercmd.Click
        dialog_set_usercmd.Edit = False
        If dialog_set_usercmd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim UCMD As user_cmd
        UCMD.cmd = dialog_set_usercmd.text_usr_cmd.Text
        UCMD.type = dialog_set_usercmd.combo_usr_cmd.Text
        UCMD.path = dialog_set_usercmd.text_usr_cmd_path.Text
        ' The command is added to uCMDS and list_user_commands together, which keeps their indexes
        ' aligned.
        uCMDS.Add(UCMD)
        list_user_commands.Items.Add(UCMD.cmd)
        UCMD = Nothing
    End Sub

    ''' <summary>
    ''' Removes the first uCMDS entry whose cmd equals the selected text, along with the selected
    ''' list item. When two commands share a name, the first one in uCMDS is the one removed.
    ''' </summary>
    Private Sub butt_del_uesercmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_del_uesercmd.Click
        If list_user_commands.SelectedIndex = -1 Then Exit Sub
        Dim i As Long
        ' The loop stops right after the removal, so it never moves past the list it just
        ' shortened.
        For i = 0 To uCMDS.Count - 1
            If uCMDS(i).cmd = list_user_commands.Items.Item(list_user_commands.SelectedIndex).ToString Then
                uCMDS.RemoveAt(i)
                list_user_commands.Items.RemoveAt(list_user_commands.SelectedIndex)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the first uCMDS entry matching the selected name and opens the dialog filled with its
    ''' values and Edit set to True. Cancelling leaves both lists unchanged.
    ''' </summary>
    Private Sub butt_mod_uesercmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_mod_uesercmd.Click
        If list_user_commands.SelectedIndex = -1 Then Exit Sub
        Dim i As Long
        Dim selcmd As String
        Dim UCMD As user_cmd
        ' The selected text is the key, because the list holds only command names.
        selcmd = list_user_commands.Items.Item(list_user_commands.SelectedIndex)
        For i = 0 To uCMDS.Count - 1
            If uCMDS(i).cmd = selcmd Then
                dialog_set_usercmd.text_usr_cmd.Text = uCMDS(i).cmd
                dialog_set_usercmd.combo_usr_cmd.Text = uCMDS(i).type
                dialog_set_usercmd.text_usr_cmd_path.Text = uCMDS(i).path
                dialog_set_usercmd.Edit = True
                ' ShowDialog blocks here, so the index i and the selected list item are still
                ' those of the match when it returns.
                If dialog_set_usercmd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
                UCMD.cmd = dialog_set_usercmd.text_usr_cmd.Text
                UCMD.type = dialog_set_usercmd.combo_usr_cmd.Text
                UCMD.path = dialog_set_usercmd.text_usr_cmd_path.Text
                ' The old entry is removed from both lists and the edited one is appended, so an
                ' edited command moves to the end of both while they stay aligned.
                uCMDS.RemoveAt(i)
                list_user_commands.Items.RemoveAt(list_user_commands.SelectedIndex)
                uCMDS.Add(UCMD)
                list_user_commands.Items.Add(UCMD.cmd)
                Exit Sub
            End If
        Next
    End Sub
End Class
