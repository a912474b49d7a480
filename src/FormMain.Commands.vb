' Handles each incoming ICQ message for the chat bot. It runs the handler on the UI thread, logs
' the message if enabled, and normalizes the text. It then checks the upper-cased text for prefix
' matches in a fixed order: user-defined commands, admin-only keywords, commands open to any
' sender, moderator commands, registration, and commands for registered users. Text that matches
' nothing is relayed to the sender's room. All branches share the users and rooms lists, the
' userbase store and form controls whose Text holds both the command keywords and the reply texts.
' The first matching branch wins, and any exception thrown inside the handler is caught and
' discarded.
Imports System.IO

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The uin parameter identifies the sender and every reply goes back to it. The message
    ''' parameter is the raw text, which is filtered step by step before any matching.
    ''' </summary>
    Private Sub icq_onMessage(ByVal uin As String, ByVal message As String) Handles icq.MessageReceived
        ' The event can be raised off the UI thread. In that case the handler re-posts itself
        ' through BeginInvoke with the same arguments and returns, so the body only ever runs on
        ' the UI thread, where it reads controls and changes the shared lists.
        If Me.InvokeRequired = True Then
            Me.BeginInvoke(New INVMSG(AddressOf icq_onMessage), uin, message)

            ' Without this exit the body would run once on the raising thread and again when the
            ' posted call runs.
            Exit Sub
        End If

        Try

            Dim answer As String
            Dim msg As String
            ' An empty nickname later routes the sender into the registration branch. The nickname
            ' is also used as-is in the log line.
            Dim nik As String = userbase.uin2nik(uin)
            Dim i As Integer


            ' The log line holds the raw text, written before any filtering. AppPath is joined
            ' directly to the file name, so it must already end with a path separator.
            If check_log.Checked = True Then File.AppendAllText(AppPath & "chatlog.txt", "[" & DateTime.Now & "] " & nik & "(" & uin & "): " & message & vbNewLine, ENC)


            ' RCV counts every received message, including commands and messages rejected later.
            RCV += 1
            Dim isAdmin As Boolean = False
            answer = ""

            'если автоудаление !

            If check_vkill.Checked = True Then
                ' With the option on, a single leading '!' is dropped, so "!help" is matched as
                ' "help". With the option off, such messages are answered by the '!' branch near
                ' the end instead of being relayed.
                If Strings.Left(message, 1) = "!" Then message = Strings.Right(message, message.Length - 1)
            End If

            ' All matching, arguments and relayed text below use the httpkill result, not the raw
            ' message.
            message = httpkill(message)


            'CRLF удаляем только у юзеров

            If uin <> text_admuin.Text Then message = CRLFkill(message)

            ' Trimming stops leading spaces from defeating the prefix tests, which all start at
            ' the first character.
            message = message.Trim

            ' The upper-cased copy is used only for keyword tests. Arguments are taken from the
            ' original-case message, so nicknames and texts keep their case.
            Dim message_uc As String = UCase(message)

            'ПОЛЬЗОВАТЕЛЬСКИЕ КОМАНДЫ
            For j As Integer = 0 To uCMDS.Count - 1
                ' This is a case-insensitive prefix test. A message shorter than the keyword
                ' cannot match, while an empty keyword matches every message. These entries are
                ' checked before every built-in command, so a user command can shadow one.
                If Strings.Left(message_uc, uCMDS(j).cmd.Length) = UCase(uCMDS(j).cmd) Then
                    ' Type strings are compared exactly. An entry with any other type does not
                    ' exit, so the loop goes on and may fall through to the built-in commands.
                    If uCMDS(j).type = "Отправить текст" Then
                        If File.Exists(uCMDS(j).path) = True Then
                            ' The reply is the whole file content, sent only while the file
                            ' exists.
                            Send(ReadAll(uCMDS(j).path), uin, True)
                            Exit Sub
                        Else
                            ' When the file is missing, only a trace line is written and the
                            ' sender gets no reply.
                            trace("[Ошибка в пользовательской команде " + uCMDS(j).cmd + ", файл " + uCMDS(j).path + " не найден")

                            Exit Sub

                        End If
                    ElseIf uCMDS(j).type = "Записать текст" Then
                        ' Every occurrence of the keyword is removed case-sensitively before
                        ' writing. For example, keyword "note" and message "note buy milk" store
                        ' "[time uin]:  buy milk". The TextBox76 text then acknowledges the
                        ' sender.
                        File.AppendAllText(uCMDS(j).path, "[" & DateTime.Now & " " & uin & "]: " & Replace(message, uCMDS(j).cmd, "") & vbNewLine, ENC)
                        Send(TextBox76.Text, uin, True)
                        Exit Sub
                    End If
                End If
            Next


            'эти команды всегда доступны

            If Strings.Left(message_uc, 7) = "SETREKL" Then
                If uin = text_admuin.Text Then
                    ' The text is kept both in the reklama field and under the "rekl" key of
                    ' userbase, so it persists beyond this session.
                    reklama = GetAtrib(message)

                    userbase.WriteString("rekl", reklama)
                    Send("Реклама изменена", uin, True)
                Else
                    Send("Команда недоступна", uin, True)
                End If
            ElseIf Strings.Left(message_uc, 6) = "REKLON" Then
                If uin = text_admuin.Text Then
                    ' Ads are switched only by changing the checkbox, so that control carries the
                    ' setting.
                    check_addrekl.Checked = True
                    Send("Реклама включена", uin, True)
                Else
                    Send("Команда недоступна", uin, True)
                End If
            ElseIf Strings.Left(message_uc, 7) = "REKLOFF" Then
                If uin = text_admuin.Text Then
                    check_addrekl.Checked = False
                    Send("Реклама отключена", uin, True)
                Else
                    Send("Команда недоступна", uin, True)
                End If
            ElseIf Strings.Left(message_uc, 8) = "SETMODER" Then
                If uin = text_admuin.Text Then
                    Dim moder As String = GetAtrib(message)
                    ' Only registered users can be promoted. SetModer is given a nickname, so the
                    ' uin argument is turned into one first. Both the admin and the promoted user
                    ' (with the TextBox77 text) are told.
                    If userbase.IsRegUser(moder) = True Then
                        SetModer(userbase.uin2nik(moder), True)
                        Send("UIN " & moder & " получил статус модератора", uin, True)
                        Send(TextBox77.Text, moder, True)

                    Else
                        Send("Данный пользователь отсутствует в базе", uin, True)
                    End If
                Else
                    Send("Команда недоступна", uin, True)
                End If
            ElseIf Strings.Left(message_uc, 8) = "DELMODER" Then
                If uin = text_admuin.Text Then
                    Dim moder As String = GetAtrib(message)
                    If userbase.IsRegUser(moder) = True Then
                        ' This mirrors the promotion branch. The demoted user gets the TextBox78
                        ' text.
                        SetModer(userbase.uin2nik(moder), False)
                        Send("UIN " & moder & " потерял статус модератора", uin, True)
                        Send(TextBox78.Text, moder, True)

                    Else
                        Send("Данный пользователь отсутствует в базе", uin, True)
                    End If
                Else
                    Send("Команда недоступна", uin, True)
                End If
            ElseIf Strings.Left(message_uc, cmd_read_info.Text.Length) = UCase(cmd_read_info.Text) Then
                ' The argument is a nickname, looked up through nik2uin. The not-found case
                ' replies with the TextBox1 text, otherwise the stored profile is sent.
                Dim _nik As String = GetAtrib(message)
                Dim _uin As String = userbase.nik2uin(_nik)
                If _uin = 0 Then
                    Send(TextBox1.Text, uin, True)
                Else
                    Send(userbase.GetInfo(_uin), uin, True)
                End If
            ElseIf Strings.Left(message_uc, cmd_users_room.Text.Length) = UCase(cmd_users_room.Text) Then 'список юзеров в комнате
                ' Without an argument the sender's current room is used. A sender not in the chat
                ' gets the room named in TextBox79 instead.
                Dim rn As String = GetAtrib(message)
                If rn = "" Then
                    If GetUserId(uin) <> -1 Then
                        ' A user's room_id is used directly as an index into rooms, so it is a
                        ' position in that list.
                        rn = rooms(users(GetUserId(uin)).room_id).name
                    Else
                        rn = TextBox79.Text
                    End If
                End If
                Dim room_id As Integer = GetRoomId(rn)
                ' An unknown room name falls back to the sender's current room; for a sender not
                ' in the chat it finds no one.
                If room_id = -1 And GetUserId(uin) <> -1 Then room_id = users(GetUserId(uin)).room_id
                msg = ""
                For i = 0 To users.Count - 1
                    If users(i).room_id = room_id Then
                        msg = msg & userbase.uin2nik(users(i).uin) & vbNewLine
                    End If
                Next
                ' The header shows the requested name rn even when the fallback room was listed.
                ' For example, asking for unknown "Lobby" while sitting in "Main" lists Main's
                ' users under a "Lobby" heading.
                If msg = "" Then msg = TextBox73.Text Else msg = TextBox74.Text & rn & TextBox75.Text & vbNewLine & msg
                Send(msg, uin, True)
            ElseIf Strings.Left(message_uc, cmd_users_all.Text.Length) = UCase(cmd_users_all.Text) Then 'список всех юзеров в чате
                msg = GetUsers()
                Send(msg, uin, True)

            ElseIf Strings.Left(message_uc, cmd_help.Text.Length) = UCase(cmd_help.Text) Then
                ' The help and rules texts are read from userbase on each request, not cached.
                Send(userbase.ReadString("help"), uin, True)


            ElseIf Strings.Left(message_uc, cmd_rules.Text.Length) = UCase(cmd_rules.Text) Then
                Send(userbase.ReadString("rules"), uin, True)

            ElseIf Strings.Left(message_uc, cmd_sup.Text.Length) = UCase(cmd_sup.Text) Then
                ' An empty argument gets the usage reply from TextBox2. Otherwise a line "time,
                ' uin=..., text" is appended to the stored "support" string by reading, extending
                ' and writing it back whole.
                Dim txt As String = GetAtrib(message)
                If txt = "" Then
                    Send(TextBox2.Text, uin, True)
                Else
                    Dim tmp As String = userbase.ReadString("support")
                    tmp = tmp & DateTime.Now.ToString & ", uin=" & uin & ", " & txt & vbNewLine
                    userbase.WriteString("support", tmp)
                    Send(TextBox3.Text, uin, True)
                End If

            ElseIf Strings.Left(message_uc, cmd_top.Text.Length) = UCase(cmd_top.Text) Then
                ' Val turns a non-numeric limit text into 0.
                Send(userbase.GetRatingTop10(Val(text_topl.Text)), uin, True)
            Else

                ' Moderator status is looked up only when none of the open commands matched. The
                ' main admin passes the checks below through the uin comparison instead.
                isAdmin = userbase.IsModerUser(uin)

                ' The argument has the form "nick;reason" and is split with getL and getR on ';'.
                If Strings.Left(message_uc, cmd_kik.Text.Length) = UCase(cmd_kik.Text) Then 'кик
                    If isAdmin = True Or uin = text_admuin.Text Then
                        Dim par As String = GetAtrib(message)
                        If par <> "" Then
                            Dim kickNik As String = getL(par, ";")
                            Dim reason As String = getR(par, ";")
                            ' Each failed check replies and exits. An empty nick or reason gets
                            ' TextBox4, an unknown nick gets TextBox1, and a user not currently in
                            ' the chat gets TextBox8.
                            If kickNik = "" Then Send(TextBox4.Text, uin, True) : Exit Sub
                            If reason = "" Then Send(TextBox4.Text, uin, True) : Exit Sub
                            Dim uin1 As String = userbase.nik2uin(kickNik)
                            If uin1 = "" Then Send(TextBox1.Text, uin, True) : Exit Sub
                            Dim id As Integer = GetUserId(uin1)
                            If id = -1 Then Send(TextBox8.Text, uin, True) : Exit Sub
                            kikUser(id, reason, True)
                            ' The moderator is told with the TextBox7 text after kikUser has run.
                            Send(TextBox7.Text, uin, True)
                        Else
                            Send(TextBox4.Text, uin, True)
                        End If

                    Else
                        Send(TextBox5.Text, uin, True)
                    End If
                ElseIf Strings.Left(message_uc, cmd_ban.Text.Length) = UCase(cmd_ban.Text) Then 'бан
                    If isAdmin = True Or uin = text_admuin.Text Then
                        Dim par As String = GetAtrib(message)
                        Dim days As Long
                        Dim reason As String
                        Dim tmp As String
                        Dim banNik As String
                        Dim uin0 As String
                        If par = "" Then
                            Send(TextBox6.Text, uin, True)
                        Else
                            tmp = getL(par, ";")
                            ' The day field is cut to six characters before Val, so days never
                            ' exceeds 999999. Non-numeric text gives 0, while a negative number
                            ' fails the days >= 0 test.
                            If tmp.Length > 6 Then tmp = Strings.Left(tmp, 6)
                            days = Val(tmp)
                            ' Nick and reason come from a second split, with getL and getR, of
                            ' what follows the first ';'. Both are then trimmed.
                            banNik = LTrim(RTrim(getL(getR(par, ";"), ";")))
                            reason = LTrim(RTrim(getR(getR(par, ";"), ";")))
                            If days >= 0 And banNik <> "" And reason <> "" Then
                                uin0 = userbase.nik2uin(banNik)
                                If uin0 <> "" Then

                                    ' The ban is stored with the banning uin and the day count. A
                                    ' target who is online is also kicked, and the ban is
                                    ' announced in every room.
                                    userbase.BanUser(uin0, reason, uin, days)

                                    If GetUserId(uin0) <> -1 Then kikUser(GetUserId(uin0), reason, False)
                                    ' A zero day count gets the TextBox86 reply, any other count
                                    ' gets TextBox47.
                                    If days = 0 Then
                                        Send(TextBox86.Text, uin, True)
                                    Else
                                        Send(TextBox47.Text, uin, True)
                                    End If
                                    SendToAllRooms(TextBox12.Text & " " & userbase.uin2nik(uin0) & "(uin: " & uin0 & ") " & TextBox61.Text & " " & days & " " & TextBox62.Text & " " & reason)
                                Else
                                    Send(TextBox1.Text, uin, True)
                                End If
                            Else
                                Send(TextBox6.Text, uin, True)
                            End If
                        End If
                    Else
                        Send(TextBox5.Text, uin, True)
                    End If
                ElseIf Strings.Left(message_uc, cmd_stat.Text.Length) = UCase(cmd_stat.Text) Then 'СТАТИСТИКА ЧАТА
                    ' This branch has no rights check, so any sender, registered or not, can
                    ' request statistics. The reply is a header and eight lines built from pairs
                    ' of control texts.
                    Dim stats As String = TextBox80.Text & vbNewLine & vbNewLine
                    stats = stats & l1.Text & ": " & s1.Text & vbNewLine
                    stats = stats & l2.Text & ": " & s2.Text & vbNewLine
                    stats = stats & l3.Text & ": " & s3.Text & vbNewLine
                    stats = stats & l4.Text & ": " & s4.Text & vbNewLine
                    stats = stats & l5.Text & ": " & s5.Text & vbNewLine
                    stats = stats & l6.Text & ": " & s6.Text & vbNewLine
                    stats = stats & l7.Text & ": " & s7.Text & vbNewLine
                    stats = stats & l8.Text & ": " & s8.Text & vbNewLine

                    Send(stats, uin, True)
                ElseIf nik = "" Then 'АНКЕТА НЕ ЗАПОЛНЕНА
                    If Strings.Left(message_uc, cmd_reg.Text.Length) = UCase(cmd_reg.Text) Then ' REG <имя>
                        Dim nn As String = GetAtrib(message)
                        Dim noerr As Boolean

                        ' The reply text comes from RegisterUser, and the success flag noerr is
                        ' read after the call.
                        answer = userbase.RegisterUser(uin, nn, noerr)

                        If noerr = True Then
                            ' NewUsers counts only successful registrations. The reply adds a hint
                            ' naming the join keyword.
                            NewUsers += 1
                            Send(answer & vbNewLine & TextBox45.Text & " " & cmd_go.Text, uin, True)
                        Else
                            Send(answer, uin, True)
                        End If

                    Else
                        Send(TextBox11.Text & " " & cmd_reg.Text & "  <ник>", uin, True)
                    End If
                Else 'АНКЕТА ЗАПОЛНЕНА : list of commands for users of chat

                    '''' UINFO '''''
                    If Strings.Left(message_uc, cmd_uinfo.Text.Length) = UCase(cmd_uinfo.Text) Then 'uinfo
                        ' Spaces and dashes are removed, then the result must be 5 to 9 characters
                        ' long with a non-zero numeric value. For example, "123-456-789" becomes
                        ' "123456789" and is accepted, while "1234" gets the TextBox117 reply.
                        Dim tuin As String = GetAtrib(message)
                        tuin = tuin.Replace(" ", "")
                        tuin = tuin.Replace("-", "")
                        If tuin.Length > 9 Or tuin.Length < 5 Or Val(tuin) = 0 Then
                            Send(TextBox117.Text, uin, True)
                        Else
                            If userbase.IsRegUser(tuin) = True Then
                                Send(userbase.GetInfo(tuin), uin, True)
                            Else
                                Send(TextBox1.Text, uin, True)
                            End If

                        End If
                        '''''''''''''''''''''' INVITE '''''''''''''''''''''''
                    ElseIf Strings.Left(message_uc, cmd_inv.Text.Length) = UCase(cmd_inv.Text) Then
                        ' This uses the same uin validation as the profile lookup. Inviting
                        ' oneself is refused, and only a uin not yet registered receives the
                        ' stored "invite" text.
                        Dim invuin As String = GetAtrib(message)
                        invuin = invuin.Replace(" ", "")
                        invuin = invuin.Replace("-", "")
                        If invuin.Length > 9 Or invuin.Length < 5 Or Val(invuin) = 0 Then
                            Send(TextBox117.Text, uin, True)
                        Else
                            If uin = invuin Then
                                Send(TextBox115.Text, uin, True)
                            Else
                                If userbase.IsRegUser(invuin) = False Then
                                    Send(userbase.ReadString("invite"), invuin, True)
                                    Send(TextBox114.Text, uin, True)
                                Else
                                    Send(TextBox116.Text, uin, True)
                                End If

                            End If
                        End If
                        ''''''''''''''''''''''''' SENDRAT
                    ElseIf Strings.Left(message_uc, cmd_sendrat.Text.Length) = UCase(cmd_sendrat.Text) Then

                        ' Rating points are transferred with an argument of the form
                        ' "amount;nick". The checks run in order: positive amount and non-empty
                        ' nick, target not the sender, amount within the sender's rating, target
                        ' exists.
                        Dim pars As String = GetAtrib(message)
                        Dim rating As Long = Val(getL(pars, ";"))
                        Dim nickto As String = Trim(getR(pars, ";"))
                        Dim mrating As Long = userbase.GetRating(uin)

                        Dim uinto As String = userbase.nik2uin(nickto)


                        If rating <= 0 Or nickto = "" Then
                            Send(TextBox108.Text, uin, True)
                        Else
                            ' This self-test runs before the existence test, so it compares
                            ' against whatever nik2uin returned.
                            If uinto = uin Then
                                Send(TextBox113.Text, uin, True)
                            Else
                                If rating > mrating Then
                                    Send(TextBox109.Text, uin, True)
                                Else
                                    If uinto = "" Then
                                        Send(TextBox1.Text, uin, True)
                                    Else
                                        Dim iratingto As Long = 0
                                        iratingto = userbase.GetRating(uinto)

                                        ' The target is credited before the sender is debited. For
                                        ' example, with a sender at 50, "20;Bob" raises Bob by 20
                                        ' and leaves the sender at 30.
                                        userbase.SetRating(uinto, iratingto + rating)
                                        userbase.SetRating(uin, mrating - rating)

                                        Send(TextBox110.Text, uin, True)

                                        Send(TextBox111.Text & " " & rating & " " & TextBox112.Text & " " & userbase.uin2nik(uin), uinto, True)
                                    End If
                                End If
                            End If
                        End If
                        '''''''''''''''''''''' VICTORINA '''''''''''''''''''''''
                    ElseIf Strings.Left(message_uc, cmd_vic.Text.Length) = UCase(cmd_vic.Text) Then 'victorina
                        ' Check_vicon enables the quiz feature, and vicon marks an open question.
                        ' The answer is compared with vicprav as a number through Val.
                        Dim ans As String = GetAtrib(message)
                        If Check_vicon.Checked = True Then
                            If vicon = True Then
                                If Val(ans) = vicprav Then
                                    ' The question is closed before the reward is given, so only
                                    ' the first correct answer earns vicnag. Later answers get the
                                    ' TextBox103 reply.
                                    vicon = False
                                    userbase.RatingAdd(uin, vicnag)
                                    SendToAllRooms(TextBox105.Text & " " & userbase.uin2nik(uin) & " " & TextBox106.Text & " " & vicprav)
                                    Send(TextBox107.Text, uin, True)
                                Else
                                    Send(TextBox104.Text, uin, True)
                                End If
                            Else
                                Send(TextBox103.Text, uin, True)
                            End If
                        Else
                            Send(TextBox102.Text, uin, True)
                        End If
                        '''''''''''''''''''''' votes list
                    ElseIf Strings.Left(message_uc, cmd_vote.Text.Length) = UCase(cmd_vote.Text) Then 'голосование
                        If check_voteson.Checked = True Then
                            ' The ballot is the question text, the numbered options from GetVotes
                            ' and a hint naming the voting keyword.
                            Send(TextBox87.Text & vbNewLine & maintext.Text & vbNewLine & vbNewLine & TextBox88.Text & vbNewLine & GetVotes() & TextBox89.Text & " " & cmd_ivote.Text & " " & TextBox90.Text, uin, True)
                        Else
                            Send(TextBox91.Text, uin, True)
                        End If

                    ElseIf Strings.Left(message_uc, cmd_voteres.Text.Length) = UCase(cmd_voteres.Text) Then
                        Send(TextBox97.Text & vbNewLine & text_votesres.Text, uin, True)
                    ElseIf Strings.Left(message_uc, cmd_ivote.Text.Length) = UCase(cmd_ivote.Text) Then

                        ' Each uin may vote once, as tracked by IsVoted and SetVoted. A choice of
                        ' 0 or non-numeric text gets TextBox92, and a choice beyond the option
                        ' count gets TextBox93. For example, "5" with three options is refused.
                        If userbase.IsVoted(uin) = True Then Send(TextBox96.Text, uin, True) : Exit Sub
                        Dim vn As String = Val(GetAtrib(message))
                        If vn = 0 Then
                            Send(TextBox92.Text, uin, True) : Exit Sub
                        End If
                        If vn > list_votes.Items.Count Then
                            Send(TextBox93.Text, uin, True) : Exit Sub
                        End If
                        iVote(vn)
                        userbase.SetVoted(uin)
                        Send(TextBox95.Text, uin, True)
                    ElseIf Strings.Left(message_uc, cmd_rename.Text.Length) = UCase(cmd_rename.Text) Then 'RENAME
                        ' Banned users get their ban reason instead. The old nickname is read
                        ' before RenameUser so the announcement can show both names.
                        If userbase.IsBanUser(uin) = True Then Send(userbase.GetBanSubj(uin), uin, True) : Exit Sub
                        Dim nickn As String = GetAtrib(message)
                        Dim nickna As String = userbase.uin2nik(uin)
                        Dim nickno As String
                        Dim noerr As Boolean
                        ' RenameUser's reply is always sent. Only on success is the change
                        ' announced in every room.
                        Send(userbase.RenameUser(uin, nickn, noerr, nickno), uin, True)
                        If noerr = True Then
                            SendToAllRooms(TextBox9.Text & " " & nickna & TextBox63.Text & " " & nickno)
                        End If
                        '############# GO +++++++++++++++++++++++
                    ElseIf Strings.Left(message_uc, cmd_go.Text.Length) = UCase(cmd_go.Text) Then
                        ' Banned users are refused first, then anyone already in the users list
                        ' gets TextBox10.
                        If userbase.IsBanUser(uin) = True Then Send(userbase.GetBanSubj(uin), uin, True) : Exit Sub
                        For i = 0 To users.Count - 1 'если уже есть на сервере
                            If users(i).uin = uin Then Send(TextBox10.Text, uin, True) : Exit Sub
                        Next

                        ' The limit text goes through Val, so a non-numeric limit lets nobody
                        ' join. A new user starts in room id 0, the first entry of rooms.
                        If users.Count < Val(text_users_limit.Text) Then 'Если на сервере не достигнут максимальный лимит юзеров
                            Dim us As New user(uin, 0)
                            users.Add(us)
                            ' Setting us to Nothing only drops the local variable; the list still
                            ' holds the added entry.
                            us = Nothing
                            Send(TextBox24.Text, uin, True)
                            If Check_onoff.Checked = True Then SendToAllRooms(TextBox23.Text & " " & userbase.uin2nik(uin) & " " & TextBox64.Text)
                        Else
                            Send(TextBox21.Text, uin, True)
                        End If
                    ElseIf Strings.Left(message_uc, cmd_room_go.Text.Length) = UCase(cmd_room_go.Text) Then
                        If userbase.IsBanUser(uin) = True Then Send(userbase.GetBanSubj(uin), uin, True) : Exit Sub

                        Dim rn As String = GetAtrib(message)


                        If rn <> "" Then

                            ' An unknown room name gets TextBox22. A user already in the chat is
                            ' moved instead of being added again.
                            Dim room_id As Short = GetRoomId(rn)
                            If room_id = -1 Then Send(TextBox22.Text, uin, True) : Exit Sub

                            For i = 0 To users.Count - 1 'если уже есть в комнате
                                If users(i).uin = uin Then
                                    Dim u As user = users(i)
                                    u.room_id = room_id
                                    ' On a move the timestamp is refreshed and LastMsgID is reset
                                    ' to 0. Writing u back into users(i) keeps the changes even if
                                    ' user is a structure, where u would be a copy.
                                    u.timestamp = DateTime.Now
                                    u.LastMsgID = 0
                                    users(i) = u
                                    u = Nothing
                                    Send(TextBox20.Text, uin, True)
                                    SendToAllRooms(TextBox19.Text & " " & userbase.uin2nik(uin) & " " & TextBox65.Text & " " & rooms(room_id).name)
                                    Exit Sub
                                End If
                            Next

                            ' A sender not yet in the chat joins straight into the chosen room,
                            ' subject to the same limit as the plain join.
                            If users.Count < Val(text_users_limit.Text) Then 'Если на сервере еще не достигнут лимит юзеров

                                Dim us As New user(uin, room_id)
                                users.Add(us)
                                us = Nothing
                                Send(TextBox24.Text, uin, True)

                                If Check_onoff.Checked = True Then SendToAllRooms(TextBox17.Text & " " & userbase.uin2nik(uin) & " " & TextBox66.Text & " " & rooms(room_id).name & " " & TextBox67.Text)
                            Else
                                Send(TextBox21.Text, uin, True)

                            End If
                        Else
                            Send(TextBox18.Text, uin, True)
                        End If
                    ElseIf Strings.Left(message_uc, cmd_exit.Text.Length) = UCase(cmd_exit.Text) Then
                        Dim ok As Boolean = False

                        ' Only the first entry for the sender is removed. Exit For is needed
                        ' because RemoveAt shifts later entries while the loop bound stays fixed.
                        For i = 0 To users.Count - 1
                            If users(i).uin = uin Then
                                users.RemoveAt(i)
                                ok = True
                                Exit For
                            End If
                        Next

                        If ok = True Then
                            Send(TextBox16.Text, uin, True)
                            If Check_onoff.Checked = True Then SendToAllRooms(TextBox15.Text & " " & userbase.uin2nik(uin) & " " & TextBox68.Text)
                        Else
                            Send(TextBox13.Text, uin, True)
                        End If

                    ElseIf Strings.Left(message_uc, cmd_setcity.Text.Length) = UCase(cmd_setcity.Text) Then ' setcity
                        Dim city As String = GetAtrib(message)

                        ' An empty argument is still stored, and the reply then comes from
                        ' TextBox36.
                        userbase.SetCity(uin, city)

                        If city <> "" Then
                            Send(TextBox14.Text, uin, True)
                        Else
                            Send(TextBox36.Text, uin, True)
                        End If
                    ElseIf Strings.Left(message_uc, cmd_set_info.Text.Length) = UCase(cmd_set_info.Text) Then ' setinfo 
                        Dim info As String = GetAtrib(message)

                        ' This works like the city command, with empty text stored and answered
                        ' with TextBox33.
                        userbase.SetInfo(uin, info)

                        If info <> "" Then
                            Send(TextBox35.Text, uin, True)
                        Else
                            Send(TextBox33.Text, uin, True)
                        End If
                    ElseIf Strings.Left(message_uc, cmd_room_create.Text.Length) = UCase(cmd_room_create.Text) Then ' сreate  
                        ' Room creation is checked in order: not banned, name given, room limit
                        ' not reached, name not taken, at most 10 characters. For example,
                        ' "MyRoom" with 3 rooms and a limit of 5 passes.
                        If userbase.IsBanUser(uin) = True Then Send(userbase.GetBanSubj(uin), uin, True) : Exit Sub
                        Dim rn As String = GetAtrib(message)
                        If rn <> "" Then

                            If rooms.Count >= Val(text_rooms_limit.Text) Then
                                Send(TextBox34.Text, uin, True)
                            Else
                                If GetRoomId(rn) <> -1 Then
                                    Send(TextBox32.Text, uin, True)
                                Else
                                    If Len(rn) > 10 Then
                                        Send(TextBox31.Text, uin, True)
                                    Else
                                        ' A sender not in the chat also needs a free user slot.
                                        ' The room is created only when that slot exists, and then
                                        ' the sender joins it.
                                        If GetUserId(uin) = -1 Then 'если юзер в Офлайне
                                            If users.Count < Val(text_users_limit.Text) Then
                                                ' rooms and list_rooms get the same name added
                                                ' together, and GetRoomId is called after the add to
                                                ' get the new room's index.
                                                rooms.Add(New room(rn, False))
                                                list_rooms.Items.Add(rn)

                                                Dim us As New user(uin, GetRoomId(rn))

                                                users.Add(us)
                                                us = Nothing
                                                Send(TextBox29.Text, uin, True)


                                                If Check_onoff.Checked = True Then SendToAllRooms(TextBox30.Text & " " & userbase.uin2nik(uin) & " " & TextBox28.Text & " " & rn)

                                            Else
                                                Send(TextBox21.Text, uin, True)
                                            End If

                                        Else 'если юзер онлайн
                                            rooms.Add(New room(rn, False))
                                            list_rooms.Items.Add(rn)

                                            ' An online sender is moved into the new room with the
                                            ' same timestamp and LastMsgID reset as a room change.
                                            Dim u As user = users(GetUserId(uin))

                                            u.room_id = GetRoomId(rn)
                                            u.timestamp = DateTime.Now
                                            u.LastMsgID = 0

                                            users(GetUserId(uin)) = u
                                            u = Nothing
                                            Send(TextBox27.Text, uin, True)
                                            SendToAllRooms(TextBox25.Text & " " & userbase.uin2nik(uin) & " " & TextBox26.Text & " " & rn)
                                        End If

                                    End If
                                End If
                            End If
                        Else
                            Send(TextBox18.Text, uin, True)
                        End If

                    ElseIf check_vkill.Checked = False And Strings.Left(message, 1) = "!" Then 'для авто-удаления восклицательного знака
                        Send(TextBox48.Text, uin, True)
                    Else
                        Dim id As Integer = 0
                        id = GetUserId(uin)
                        ' Plain text from a sender not in the chat is not relayed. The sender gets
                        ' the join hint and the current user list instead.
                        If id = -1 Then
                            msg = TextBox45.Text & " " & cmd_go.Text & vbNewLine & vbNewLine & GetUsers()
                            Send(msg, uin, True)
                            Exit Sub
                        End If

                        'Антимат
                        If check_antimat.Checked = True Then
                            ' A message flagged by Matcheck kicks the sender with the TextBox46
                            ' reason and is never relayed.
                            If Matcheck(message) = True Then
                                kikUser(id, TextBox46.Text, False)
                                Exit Sub
                            End If
                        End If


                        ' Each relayed message refreshes the sender's timestamp, written back
                        ' through the list index.
                        Dim u As user = users(id)
                        u.timestamp = DateTime.Now
                        users(id) = u
                        u = Nothing

                        ' The message is cut to the limit, so with a limit of 100 a 150-character
                        ' message keeps its first 100. A non-numeric limit gives 0 and empties
                        ' every message.
                        If Len(message) > Val(text_msglimit.Text) Then message = Strings.Left(message, Val(text_msglimit.Text))

                        ' When the city option is on and a city is stored, the line is prefixed
                        ' with the city in brackets and upper case. For example, city "Omsk", nick
                        ' "Bob" and text "hi" give "[OMSK]Bob: hi". IIf evaluates both arguments,
                        ' so GetCity is called even when the option is off.
                        SendToRoom(users(id).room_id, IIf(Check_cityon.Checked = True And userbase.GetCity(uin) <> "", "[" & UCase(userbase.GetCity(uin)) & "]", "") & userbase.uin2nik(uin) & ": " & message, uin)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub


End Class
