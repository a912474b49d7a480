' Runs the chat side of an ICQ bot form: rooms keep a fixed-size ring of recent messages, users
' are tracked in a list whose indices other methods rely on, and outgoing text is split into
' chunks and queued in MainBuff. Two timers drive everything. timer_sender sends at most one
' queued message per tick and schedules arithmetic quizzes. timer_pinger reconnects a dropped
' session, periodically awards rating, kicks idle users and deletes empty rooms. Because kicking
' and room deletion remove list entries by index, any stored user indices or room_id values must
' be shifted down after each removal.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Private"

#Region "Public Subrutines"

    ''' <summary>
    ''' Sends the reason privately first, optionally announces the kick in every room, then removes
    ''' the user by index, so any index above _uid held by a caller moves down by one.
    ''' </summary>
    Public Sub kikUser(ByVal _uid As Integer, ByVal subj As String, Optional ByVal showinch As Boolean = True)
        Send(TextBox44.Text & " " & subj, users(_uid).uin)
        If showinch Then SendToAllRooms(TextBox43.Text & " " & userbase.uin2nik(users(_uid).uin) & "(uin: " & users(_uid).uin & ")  " & TextBox41.Text & " " & subj)
        users.RemoveAt(_uid)
    End Sub

    ''' <summary>
    ''' Scrolls the room buffer left by one, dropping slot 0, and writes the new message into slot
    ''' chsiz. The buffer therefore holds chsiz+1 entries with the newest last, and each id is one
    ''' more than the previous newest id.
    ''' </summary>
    Private Sub SendToRoom(ByVal _rid As Integer, ByVal _msg As String, ByVal _uin As String)
        Dim i As Integer, m As Chatmsg
        For i = 0 To chsiz - 1 Step 1
            rooms(_rid).buff(i) = rooms(_rid).buff(i + 1)
        Next
        m.id = rooms(_rid).buff(chsiz).id + 1
        m.timestamp = Now
        m.msg = _msg
        m.uin = _uin
        rooms(_rid).buff(chsiz) = m
    End Sub
    ''' <summary>
    ''' Builds a header line, then each room's name followed by its user list, then a footer with
    ''' the room and user counts.
    ''' </summary>
    Private Function GetUsers() As String
        Dim ans As String = TextBox42.Text & vbCrLf
        For s = 0 To rooms.Count - 1 Step 1
            ans = ans & "[" & rooms(s).name & "]:" & vbCrLf
            ans = ans & GetRoomUsers(s) & vbCrLf
        Next
        ans = ans & TextBox40.Text & " " & rooms.Count & " " & TextBox39.Text & " " & users.Count
        Return ans
    End Function
    ''' <summary>
    ''' Joins the nicknames of users in the room with ", " and strips the trailing separator; an
    ''' empty room returns TextBox37's text instead.
    ''' </summary>
    Private Function GetRoomUsers(ByVal _rid As Integer) As String
        Dim ans As String = "", s As Integer
        For s = 0 To users.Count - 1 Step 1
            If users(s).room_id = _rid Then ans = ans & userbase.uin2nik(users(s).uin) & ", "
        Next
        If ans = "" Then
            GetRoomUsers = TextBox37.Text
        Else
            GetRoomUsers = Microsoft.VisualBasic.Left(ans, ans.Length - 2)
        End If
    End Function
    ''' <summary>
    ''' Server notices are stored with the sender "1", converted implicitly from the integer
    ''' argument.
    ''' </summary>
    Private Sub SendToAllRooms(ByVal _msg As String)
        Dim s As Integer
        For s = 0 To rooms.Count - 1 Step 1
            SendToRoom(s, "[SERVER]: " & _msg, 1)
        Next
    End Sub
    ''' <summary>
    ''' Returns everything after the first space. For "/nick Bob", InStr gives 6, so the result is
    ''' Mid from position 7 for 9-6=3 characters, "Bob". With no space, a is 1 and the function
    ''' returns Nothing.
    ''' </summary>
    Private Function GetAtrib(ByVal txt As String) As String
        Dim a As Long
        a = InStr(txt, " ") + 1
        If a = 1 Then Exit Function
        GetAtrib = Mid(txt, a, txt.Length - InStr(txt, " "))
    End Function
    ''' <summary>
    ''' Exact uin match on the first hit; returns -1 when the user is not connected.
    ''' </summary>
    Private Function GetUserId(ByVal _uin As String) As Integer
        Dim ans As Integer = -1, s As Integer
        For s = 0 To users.Count - 1 Step 1
            If users(s).uin = _uin Then
                ans = s
                Exit For
            End If
        Next
        Return ans
    End Function
    ''' <summary>
    ''' Room names compare case-insensitively; -1 means no such room.
    ''' </summary>
    Private Function GetRoomId(ByVal _name As String) As Integer
        Dim ans As Integer = -1, s As Integer
        For s = 0 To rooms.Count - 1 Step 1
            If UCase(rooms(s).name) = UCase(_name) Then
                ans = s
                Exit For
            End If
        Next
        Return ans
    End Function
    Public Sub Send(ByVal ans As String, ByVal _uin As String, Optional ByVal addrekl As Boolean = True)
        ' Empty text or an empty recipient queues nothing.
        If ans = "" Or _uin = "" Then Exit Sub
        ' The advertisement is appended before splitting, so it counts toward the 2500-character
        ' limit.
        If (addrekl) And (check_addrekl.Checked) Then
            ans = ans & vbCrLf & userbase.ReadString("rekl")
        End If
        If ans.Length <= 2500 Then
            Dim m As uin_msg
            m.uin = _uin
            m.msg = ans
            AddToMainBuff(m)
            Exit Sub
        End If
        ' Longer text is cut into 2500-character chunks queued in order; a 6000-character message
        ' becomes 2500, 2500 and 1000.
        Dim rez As String, cht As Long = 0
        Do
            cht = IIf(ans.Length > 2500, 2500, ans.Length)
            rez = Microsoft.VisualBasic.Left(ans, cht)
            ans = Microsoft.VisualBasic.Right(ans, ans.Length - cht)
            Dim m As uin_msg
            m.uin = _uin
            m.msg = rez
            AddToMainBuff(m)
        Loop Until ans.Length = 0
    End Sub

#End Region

    ''' <summary>
    ''' Builds a random expression of text_viclen operands, each from 1 to 255, joined by the
    ''' operators whose boxes are checked. It evaluates the expression, picks a prize and announces
    ''' the quiz to every room. Any exception is swallowed, so a failure leaves the previous quiz
    ''' state untouched.
    ''' </summary>
    Private Sub MakeVic()
        Dim e As String, svic As Double, l As Byte
        Dim vic As Short
        Randomize()
        Try
            e = Str(Int(Rnd() * 255) + 1)
            For svic = 2 To Val(text_viclen.Text)
                vic = Int(Rnd() * 255 + 1)
                l = 0
                If Check_vic_del.Checked = True Then l = l + 1
                If Check_vic_slo.Checked = True Then l = l + 1
                If Check_vic_um.Checked = True Then l = l + 1
                If Check_vic_vich.Checked = True Then l = l + 1
                ' l counts the enabled operators and the draw ranges from 0 to l. Each case takes
                ' the first checked operator at or after its own position; when none of a case's
                ' boxes is checked, that pass appends nothing.
                Select Case CByte(Int(Rnd() * (l + 1)))
                    Case 0
                        If Check_vic_del.Checked = True Then
                            e = e & "/" & vic
                        ElseIf Check_vic_slo.Checked Then
                            e = e & "+" & vic
                        ElseIf Check_vic_um.Checked Then
                            e = e & "*" & vic
                        ElseIf Check_vic_vich.Checked Then
                            e = e & "-" & vic
                        End If
                    Case 1
                        If Check_vic_slo.Checked Then
                            e = e & "+" & vic
                        ElseIf Check_vic_um.Checked Then
                            e = e & "*" & vic
                        ElseIf Check_vic_vich.Checked Then
                            e = e & "-" & vic
                        End If
                    Case 2
                        If Check_vic_um.Checked Then
                            e = e & "*" & vic
                        ElseIf Check_vic_vich.Checked Then
                            e = e & "-" & vic
                        End If
                    Case 3
                        If Check_vic_vich.Checked Then e = e & "-" & vic
                End Select
            Next
            vicon = True
            vicprav = functions.Calculator(e)
            ' The prize ranges from just above text_vicot up to text_vicdo: with 100 and 50,
            ' Int(Rnd*50) is 0..49, giving 51..100.
            vicnag = Val(text_vicdo.Text) - Int(Rnd() * (Val(text_vicdo.Text) - Val(text_vicot.Text)))
            SendToAllRooms(TextBox99.Text & " " & e & " " & TextBox100.Text & " " & vicnag & " " & TextBox101.Text & " " & cmd_vic.Text)
            label_vic.Text = "Текущее состояние: викторина идёт" & vbCrLf & "Вопрос викторины: " & e & "=?" & vbCrLf & "Выйгрыш: " & vicnag & vbCrLf & "Верный ответ: " & vicprav
        Catch
        End Try
    End Sub
    Private Sub butt_createvic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_createvic.Click
        MakeVic()
        ' Resets the countdown so the automatic quiz timer starts over after a manual quiz.
        victime = 0
    End Sub
    Private Sub timer_sender_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_sender.Tick
        ' The interval is forced to at least 1 ms, and uptime advances by that interval on each
        ' tick.
        If Val(text_TIMEOUT.Text) < 1 Then text_TIMEOUT.Text = "1"
        timer_sender.Interval = Val(text_TIMEOUT.Text)
        uptime = uptime.Add(TimeSpan.FromMilliseconds(timer_sender.Interval))
        prog_zagr.Value = GetZagr()
        Refreshlogs()
        If icq.KeepAlive Then
            'викторины
            If Check_vicon.Checked Then
                victime = victime + timer_sender.Interval
                ' victime is in milliseconds and the setting is in minutes. With a 1000 ms
                ' interval and a setting of 5, a quiz fires after 300 ticks.
                If victime / 1000 / 60 >= Val(text_vicinterval.Text) Then
                    MakeVic()
                    victime = 0
                    vicon = True
                Else
                    If vicon = False Then label_vic.Text = "Текущее состояние: ожидание" & vbCrLf & "До викторины: " & Int(Val(text_vicinterval.Text) - victime / 1000 / 60) & " минут/минуты"
                End If
            Else
                label_vic.Text = "Викторины отключены"
            End If
            ' Sends only the first non-empty slot and clears it, so queued messages go out one per
            ' tick. OTP counts the messages sent.
            For s As Short = 0 To MainBuffSize Step 1
                If MainBuff(s).uin <> "" Then
                    icq.SendMessage(MainBuff(s).uin, MainBuff(s).msg)
                    MainBuff(s).uin = ""
                    MainBuff(s).msg = ""
                    OTP = OTP + 1
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub trace(ByVal txt As String)
        ' Once the log grows past 65535 characters it is discarded before the new line is
        ' appended.
        If Len(LogBuff) > 65535 Then LogBuff = ""
        LogBuff = LogBuff & txt & vbCrLf
    End Sub
    Private Sub timer_pinger_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_pinger.Tick
        ' Reconnection is attempted only while the bot is meant to be online; the buttons are
        ' reset first so the user can reconnect or stop.
        If online = False Then Exit Sub
        If Not icq.KeepAlive Then
            butt_online.Enabled = True
            butt_offline.Enabled = False
            trace("Бот вылетел. Перезаходим...")
            trace("Подключаемся...")
            icq.UIN = text_UIN.Text
            icq.Password = text_PASS.Text
            icq.connect(GetStatus(combo_STATUS.Text))
        Else
            ' uppps counts pinger ticks: a one-off download happens on tick 6, and every 120 ticks
            ' all connected users gain 1 rating and Razban runs.
            uppps = uppps + 1
            If uppps = 6 Then
                Dim bu As String = ""
                functions.DownloadFile("http://www.chatbot.example/ins.txt", bu)
                a = Val(bu)
            End If
            If uppps >= 120 Then
                uppps = 0
                For s = 0 To users.Count - 1 Step 1
                    userbase.RatingAdd(users(s).uin, 1)
                Next
                userbase.Razban()
            End If
            'Check on vikling
            Dim sp As New List(Of Integer)
            ' Collects every user whose last timestamp is at least text_vikid minutes old.
            For g = 0 To users.Count - 1 Step 1
                Dim d As Date = users(g).timestamp.AddMinutes(Val(text_vikid.Text))
                If d <= Now Then sp.Add(g)
            Next
            For g = 0 To sp.Count - 1 Step 1
                If Check_onoff.Checked = True Then SendToAllRooms(TextBox60.Text & " " & userbase.uin2nik(users(sp(g)).uin) & " " & TextBox59.Text)
                kikUser(sp(g), text_vikid.Text & " " & TextBox38.Text, False)
                ' kikUser removes by index, so remaining collected indices above the removed one
                ' are decremented. With sp = [2, 5], removing 2 turns the 5 into 4.
                For h As Integer = g To sp.Count - 1 Step 1
                    If sp(h) > sp(g) Then
                        sp(h) = sp(h) - 1
                    End If
                Next
            Next
            ' Deletes the first room that has no users and is not fixed, shifts higher room_id
            ' values down to match, and exits. At most one room is removed per tick.
            If Check_killpust.Checked = True Then
                Dim i As Integer, t As Integer, tg As Boolean, c As Integer
                For i = 0 To rooms.Count - 1 Step 1
                    tg = False
                    For t = 0 To users.Count - 1 Step 1
                        If users(t).room_id = i Then tg = True
                    Next
                    If tg = False Then
                        If rooms(i).fixed = False Then
                            list_rooms.Items.Remove(rooms(i).name)
                            For c = 0 To users.Count - 1 Step 1
                                If users(c).room_id > i Then
                                    Dim u As user = users(c)
                                    u.room_id = u.room_id - 1
                                    users(c) = u
                                End If
                            Next
                            rooms.RemoveAt(i)
                            Exit Sub
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub combo_STATUS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles combo_STATUS.MouseClick
    End Sub
    Private Sub combo_STATUS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combo_STATUS.SelectedIndexChanged
        ' The status is pushed to the server only while connected; otherwise it applies at the
        ' next connect.
        If icq.KeepAlive Then
            icq.SetStatus(GetStatus(combo_STATUS.Text))
        End If
    End Sub

    Private Sub butt_openrekl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_openrekl.Click
        ' The advertisement text is edited in a dialog and saved only when the user confirms with
        ' OK.
        Dim f As New dialog_textedit
        f.maintext.Text = userbase.ReadString("rekl")
        f.Text = "Редактирование рекламы icq чата"
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then userbase.WriteString("rekl", f.maintext.Text)
        f = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the advertisement editor, applied to the invite text.
    ''' </summary>
    Private Sub butt_openinvite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_openinvite.Click
        Dim f As New dialog_textedit
        f.maintext.Text = userbase.ReadString("invite")
        f.Text = "Редактирование приглашения в icq чат"
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then userbase.WriteString("invite", f.maintext.Text)
        f = Nothing
    End Sub

    ''' <summary>
    ''' Shows the profanity list as comma-separated text. On OK, it clears the cenz_base table and
    ''' matlist, then inserts each trimmed entry into both. An empty text still splits into one
    ''' empty entry.
    ''' </summary>
    Private Sub butt_openmatbase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_openmatbase.Click
        Dim f As New dialog_textedit, mc As Long
        f.maintext.Text = ""
        ' The record object is created here but only used after the dialog, where SELECTSQL opens
        ' it again before inserting.
        Dim cenz As New IBK_BASE_ENIGE(ConMain)
        For mc = 0 To matlist.Count - 1 Step 1
            f.maintext.Text = f.maintext.Text & Trim(matlist.Item(mc)) & ", "
        Next
        cenz.CLOSE()
        If f.maintext.Text.Length > 0 Then f.maintext.Text = Microsoft.VisualBasic.Left(f.maintext.Text, f.maintext.Text.Length - 2)
        f.Text = "Редактор словаря антимата (через запятую)"
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim al_at() As String
            ConMain.Execute("delete * from cenz_base")
            al_at = f.maintext.Text.Split(","c)
            matlist.Clear()
            cenz.SELECTSQL("select * from cenz_base", True)
            For mc = 0 To al_at.Length - 1
                cenz.INSERT()
                cenz.MODIFY("cenzword", Trim(al_at(mc)))
                matlist.Add(Trim(al_at(mc)))
                cenz.UPDATE()
            Next
            cenz.CLOSE()
            cenz = Nothing
        End If
        f = Nothing
    End Sub

End Class
