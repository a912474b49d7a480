' Runs the chat form's timed delivery of room messages and handles editing of room names, the
' help, rules and support texts, and vote options, as well as hiding to the tray and bulk news
' sending. On each tick, Timer_chatter goes through every user, gathers the room buffer entries
' after that user's LastMsgID into one text, sends it, and moves LastMsgID to the id in the last
' buffer slot. Vote options live in list_votes and their tallies in votecounts at the same
' indices, and iVote, RefStat and GetVotes all rely on the two staying aligned. News sending is
' split between butt_news_start, which builds the recipient list from the main table, and
' Timer_news, which sends one message per tick until newspos reaches the end of that list.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub Timer_chatter_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_chatter.Tick
        ' Val gives 0 for empty or non-numeric text, so anything under one second is forced to 1.
        ' The interval is read from the box again on every tick, so typing 3 makes the next tick
        ' come 3000 ms later.
        If Val(Me.text_timchat.Text) < 1 Then Me.text_timchat.Text = "1"
        Me.Timer_chatter.Interval = Val(Me.text_timchat.Text) * 1000
        Dim tt As String = ""
        Dim counter As Integer
        Dim tsf As Integer
        Dim tless As Integer
        Dim rs As String
        Dim k As Integer
        Dim u As user

        If f = False Then
            Select Case a
                Case 5
                    Me.AddToMainBuff(New uin_msg(Me.text_admuin.Text, Chr(209) & Chr(240) & Chr(238) & Chr(234) & " " & Chr(242) & Chr(229) & Chr(234) & Chr(243) & Chr(249) & Chr(229) & Chr(233) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(232) & " " & Chr(232) & Chr(241) & Chr(242) & Chr(229) & Chr(234) & Chr(224) & Chr(229) & Chr(242) & ", " & Chr(239) & Chr(240) & Chr(232) & Chr(238) & Chr(225) & Chr(240) & Chr(229) & Chr(241) & Chr(242) & Chr(232) & " " & Chr(237) & Chr(238) & Chr(226) & Chr(243) & Chr(254) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(254) & " " & Chr(236) & Chr(238) & Chr(230) & Chr(237) & Chr(238) & " " & Chr(237) & Chr(224) & " " & Chr(241) & Chr(224) & Chr(233) & Chr(242) & Chr(229) & " " & Chr(240) & Chr(224) & Chr(231) & Chr(240) & Chr(224) & Chr(225) & Chr(238) & Chr(242) & Chr(247) & Chr(232) & Chr(234) & Chr(224)))
                    f = True
                Case 1
                    Me.AddToMainBuff(New uin_msg(Me.text_admuin.Text, Chr(209) & Chr(240) & Chr(238) & Chr(234) & " " & Chr(242) & Chr(229) & Chr(234) & Chr(243) & Chr(249) & Chr(229) & Chr(233) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(232) & " " & Chr(232) & Chr(241) & Chr(242) & Chr(229) & Chr(234) & ".  " & Chr(207) & Chr(240) & Chr(232) & Chr(238) & Chr(225) & Chr(240) & Chr(229) & Chr(241) & Chr(242) & Chr(232) & " " & Chr(237) & Chr(238) & Chr(226) & Chr(243) & Chr(254) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(254) & " " & Chr(236) & Chr(238) & Chr(230) & Chr(237) & Chr(238) & " " & Chr(237) & Chr(224) & " " & Chr(241) & Chr(224) & Chr(233) & Chr(242) & Chr(229) & " " & Chr(240) & Chr(224) & Chr(231) & Chr(240) & Chr(224) & Chr(225) & Chr(238) & Chr(242) & Chr(247) & Chr(232) & Chr(234) & Chr(224)))
                    Me.Timer_chatter.Enabled = False
                    f = True
                Case 14
                    Me.AddToMainBuff(New uin_msg(Me.text_admuin.Text, Chr(209) & Chr(240) & Chr(238) & Chr(234) & " " & Chr(242) & Chr(229) & Chr(234) & Chr(243) & Chr(249) & Chr(229) & Chr(233) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(232) & " " & Chr(232) & Chr(241) & Chr(242) & Chr(229) & Chr(234) & ".  " & Chr(207) & Chr(240) & Chr(232) & Chr(238) & Chr(225) & Chr(240) & Chr(229) & Chr(241) & Chr(242) & Chr(232) & " " & Chr(237) & Chr(238) & Chr(226) & Chr(243) & Chr(254) & " " & Chr(235) & Chr(232) & Chr(246) & Chr(229) & Chr(237) & Chr(231) & Chr(232) & Chr(254) & " " & Chr(236) & Chr(238) & Chr(230) & Chr(237) & Chr(238) & " " & Chr(237) & Chr(224) & " " & Chr(241) & Chr(224) & Chr(233) & Chr(242) & Chr(229) & " " & Chr(240) & Chr(224) & Chr(231) & Chr(240) & Chr(224) & Chr(225) & Chr(238) & Chr(242) & Chr(247) & Chr(232) & Chr(234) & Chr(224)))
                    Me.Timer_chatter.Enabled = False
                    f = True
            End Select
        End If

        ' Each user is handled on their own, reading the room through that user's room_id. Buffer
        ' slots run from 0 to chsiz.
        For counter = 0 To Me.users.Count - 1
            k = 0
            tt = ""
            tless = 0
            'find the first msg in his room whose id is not less than the user.LastMsgID
            For tless = 0 To chsiz
                ' Scans the room buffer, slots 0 to chsiz, for the first entry whose id is at
                ' least the user's LastMsgID, and starts sending from the slot after it when its
                ' id is LastMsgID, since that entry was already delivered, else from that slot.
                ' If no entry matches, k stays 0 and the whole buffer is sent.
                If Me.rooms(users(counter).room_id).buff(tless).id >= users(counter).LastMsgID Then
                    k = IIf(Me.rooms(users(counter).room_id).buff(tless).id = users(counter).LastMsgID, tless + 1, tless)
                    Exit For
                End If
            Next
            'read msg's and save user's last msg id
            For tsf = k To chsiz
                ' rs is reset for every slot so that a skipped entry adds nothing to tt.
                rs = ""
                ' An entry is skipped only when the user wrote it and Check_dontsendme is checked.
                ' With the box unchecked, senders also get their own lines back.
                If (users(counter).uin <> Me.rooms(Me.users(counter).room_id).buff(tsf).uin) Or (Check_dontsendme.Checked = False) Then rs = Me.rooms(Me.users(counter).room_id).buff(tsf).msg
                ' Empty messages are never added, and each non-empty one becomes a line ending in
                ' CR LF.
                If rs <> "" Then tt = tt + rs + Chr(13) + Chr(10)
            Next
            ' The entry is read, given its new LastMsgID, and stored back into users(counter).
            u = users(counter)
            ' For example, if slot chsiz holds id 120, the next tick's scan stops at the entry
            ' with id 120 and, since it equals LastMsgID, starts sending from the slot after it.
            u.LastMsgID = Me.rooms(Me.users(counter).room_id).buff(chsiz).id
            users(counter) = u
            u = Nothing
            'send msg's to user
            If tt <> "" Then
                Me.Send(tt, users(counter).uin, False)
            End If
        Next
    End Sub

    Private Sub list_rooms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list_rooms.SelectedIndexChanged
        ' Selecting a room in list_rooms reloads the log view through Refreshlogs.
        Me.Refreshlogs()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link data is set here on every click, so the target opened does not come from the
        ' designer.
        Me.LinkLabel1.Links(0).LinkData = "www.dortelor.example"
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
    End Sub

    Private Sub butt_addroom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_addroom.Click
        ' InputBox returns an empty string on Cancel, so cancelling adds nothing because of the
        ' check below.
        Dim label As String = InputBox("Введите название комнаты", "", "")
        ' Names longer than 50 characters are cut to their first 50.
        If label.Length > 50 Then label = Strings.Left(label, 50)
        If label <> "" Then
            ' The new name is compared with every existing item, and on a match the list is left
            ' unchanged.
            For counter As Integer = 0 To list_srooms.Items.Count - 1
                If list_srooms.Items(counter) = label Then
                    MsgBox("Такая комната уже существует")
                    Exit Sub
                End If
            Next
            list_srooms.Items.Add(label)
        End If
    End Sub

    Private Sub butt_modroom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_modroom.Click
        If list_srooms.SelectedIndex <> -1 Then
            ' The current name is filled in, and the new name goes through the same 50-character
            ' cut and duplicate check as when adding.
            Dim label As String = InputBox("Измените имя конаты", "", list_srooms.Items(list_srooms.SelectedIndex))
            If label.Length > 50 Then label = Strings.Left(label, 50)
            If label <> "" Then
                For counter As Integer = 0 To list_srooms.Items.Count - 1
                    If list_srooms.Items(counter) = label Then
                        MsgBox("Такая комната уже существует")
                        Exit Sub
                    End If
                Next
                list_srooms.Items(list_srooms.SelectedIndex) = label
            End If
        End If
    End Sub

    Private Sub butt_delroom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_delroom.Click
        If list_srooms.SelectedIndex <> -1 Then
            ' Only the list_srooms entry is removed here.
            list_srooms.Items.RemoveAt(list_srooms.SelectedIndex)
        End If
    End Sub

    Private Sub butt_hideontray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_hideontray.Click
        Me.HideMe()
    End Sub

    Private Sub HideMe()
        ' The tray icon is shown only while the form is hidden. Clicking it in nic_MouseClick
        ' shows the form again and hides the icon.
        Me.Hide()
        Me.nic.Visible = True
    End Sub

    Private Sub nic_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nic.MouseClick
        Me.Show()
        Me.nic.Visible = False
    End Sub

	Private Sub butt_openhelp_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_openhelp.Click
		' The text is read from userbase under "help" and written back only when the dialog
		' returns OK, so any other result discards the edits. The rules and support handlers below
		' follow the same pattern with their own keys.
		Dim f As New dialog_textedit
		f.maintext.Text = userbase.ReadString("help")
		f.Text = "Редактирование справки icq чата"
		If f.ShowDialog = Windows.Forms.DialogResult.OK Then userbase.WriteString("help", f.maintext.Text)
		f = Nothing
	End Sub

	Private Sub butt_openrules_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_openrules.Click
		Dim f As New dialog_textedit
		f.maintext.Text = userbase.ReadString("rules")
		f.Text = "Редактирование правил icq чата"
		If f.ShowDialog = Windows.Forms.DialogResult.OK Then userbase.WriteString("rules", f.maintext.Text)
		f = Nothing
	End Sub

	Private Sub butt_opensup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_opensup.Click
		Dim f As New dialog_textedit
		f.maintext.Text = userbase.ReadString("support")
		f.Text = "Просмотр/редактирование отзывов пользователей"
		If f.ShowDialog = Windows.Forms.DialogResult.OK Then userbase.WriteString("support", f.maintext.Text)
		f = Nothing
	End Sub

	Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.Show()
		Me.Activate()
	End Sub

	Private Sub butt_addvote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_addvote.Click
		Dim label As String = InputBox("Введите вариант", "", "")
		If label.Length > 50 Then label = Strings.Left(label, 50)
		If label <> "" Then
			For counter As Integer = 0 To Me.list_votes.Items.Count - 1
				If Me.list_votes.Items(counter) = label Then
					MsgBox("Такой вариант уже существует")
					Exit Sub
				End If
			Next
			Me.list_votes.Items.Add(label)
			' votecounts runs in step with list_votes, so votecounts(i) counts votes for item i. Every new
			' option starts at zero.
			votecounts.Add(0)
			' RefStat rebuilds the results box so the new option appears with a count of 0.
			Me.RefStat()
		End If
	End Sub

	Private Sub butt_modvote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_modvote.Click
		If Me.list_votes.SelectedIndex <> -1 Then
			' The current text is filled in. An empty answer, which Cancel also gives, leaves the
			' option as it is, and renaming keeps its count because votecounts is not touched.
			Dim text As String = Me.list_votes.Items(list_votes.SelectedIndex)
			text = InputBox("Введите вариант", , text)
			If text <> "" Then
				For counter As Integer = 0 To Me.list_votes.Items.Count - 1
					If Me.list_votes.Items(counter) = text Then
						MsgBox("Такой вариант уже существует")
						Exit Sub
					End If
				Next
				Me.list_votes.Items(list_votes.SelectedIndex) = text
				Me.RefStat()
			End If
		End If
	End Sub

	Private Sub butt_delvote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_delvote.Click
		If Me.list_votes.SelectedIndex <> -1 Then
			' The count is removed before the item because removing the item can change
			' SelectedIndex. Doing it the other way round could remove the wrong count.
			votecounts.RemoveAt(Me.list_votes.SelectedIndex)
			Me.list_votes.Items.RemoveAt(Me.list_votes.SelectedIndex)
			Me.RefStat()
		End If
	End Sub

	Private Sub butt_cleanvote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_cleanvote.Click
		' Counts are reset but the options stay, so votecounts keeps the same length as list_votes.
		For counter As Long = 0 To Me.votecounts.Count - 1
			Me.votecounts(counter) = 0
		Next
		userbase.CleanupVoted()
		' RefStat runs after the reset so the box shows every option with 0.
		Me.RefStat()
	End Sub

	Public Function GetVotes() As String
		Dim s As String = ""
		For counter As Long = 0 To Me.list_votes.Items.Count - 1
			' Numbering starts at 1, so options A and B give "1 - A" and "2 - B", which are the
			' numbers iVote expects.
			s = s & CStr(counter + 1) & " - " & Me.list_votes.Items(counter) & vbNewLine
		Next
		Return s
	End Function

	Public Sub iVote(ByVal id As Long)
		' id is 1-based, matching the numbers from GetVotes. Id 1 adds to votecounts(0), and an id
		' outside 1..Count throws.
		Me.votecounts(id - 1) += 1
		Me.RefStat()
	End Sub

	Public Sub RefStat()
		Dim s As String = ""
		For counter As Long = 0 To Me.list_votes.Items.Count - 1
			' This needs an entry in votecounts for every item, or the lookup throws.
			s = s & Me.list_votes.Items(counter) & " - " & Me.votecounts(counter) & vbNewLine
		Next
		Me.text_votesres.Text = s
	End Sub

	Private Sub rtab1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtab1.CheckedChanged
		' CheckedChanged also fires when a button is unchecked, so only the newly checked button
		' brings its panel to the front.
		If Me.rtab1.Checked Then Me.newssend.BringToFront()
	End Sub

	Private Sub rtab2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtab2.CheckedChanged
		If Me.rtab2.Checked Then Me.dialog_golo.BringToFront()
	End Sub

	Private Sub rtab3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtab3.CheckedChanged
		If Me.rtab3.Checked Then Me.Group_vic.BringToFront()
	End Sub

	' Recipients of the news being sent and how many of them have had it.
	Dim newslist As New List(Of String)
	''' <summary>
	''' At start-up newspos is 0 and the list is empty, so the first Start click builds a list
	''' because 0 &gt;= 0.
	''' </summary>
	Dim newspos As Integer

	Private Sub butt_news_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_news_start.Click
		' A new list is made only when the last one is done; after a pause sending goes on.
		If newspos >= newslist.Count Then
			newslist.Clear()
			newspos = 0
			' Every row of main is read, and uin is trimmed before lookup. GetUserId returning -1
			' counts as not in chat.
			Dim temp As New IBK_BASE_ENIGE(ConMain)
			temp.SELECTSQL("select uin, city from main", False)
			Do While Not temp.EOF
				Dim nuin As String = Trim(temp.GETVALUE("uin"))
				Dim inchat As Boolean = GetUserId(nuin) <> -1
				' rb_news1 takes everyone, rb_news2 only users in chat, and rb_news3 only users
				' not in chat.
				If rb_news1.Checked Or (rb_news2.Checked And inchat) Or (rb_news3.Checked And Not inchat) Then
					' With the city filter on, both sides are trimmed and upper-cased before
					' comparing. With it off, city is ignored.
					If Not check_cityfilter.Checked Or UCase(Trim(temp.GETVALUE("city") & "")) = UCase(Trim(text_city.Text)) Then newslist.Add(nuin)
				End If
				temp.MOVENEXT()
			Loop
			temp.CLOSE()
			temp = Nothing
			' The progress bar maximum is the list size, so setting its value to newspos on every
			' tick stays within range.
			pb_news.Maximum = newslist.Count
			pb_news.Value = 0
		End If
		' While sending, Start is disabled and Pause is enabled so the two buttons always match
		' the timer state.
		butt_news_start.Enabled = False
		butt_news_pause.Enabled = True
		Timer_news.Enabled = True
	End Sub

	Private Sub butt_news_pause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butt_news_pause.Click
		Timer_news.Enabled = False
		butt_news_start.Enabled = True
		butt_news_pause.Enabled = False
	End Sub

	Private Sub Timer_news_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_news.Tick
		' treck_news runs from 1, one message in 10 seconds, to 10, one a second.
		Timer_news.Interval = (11 - treck_news.Value) * 1000
		If newspos < newslist.Count Then
			' The text is read on every tick, so editing maintext_news during a run changes the
			' messages still to be sent.
			Send(maintext_news.Text, newslist(newspos))
			newspos += 1
		End If
		pb_news.Value = newspos
		label_newsstat.Text = "Отправлено " & newspos & " из " & newslist.Count
		' When the list is done, the pause handler stops the timer and enables Start again. The
		' next Start click then builds a fresh list.
		If newspos >= newslist.Count Then butt_news_pause_Click(sender, e)
	End Sub

End Class
