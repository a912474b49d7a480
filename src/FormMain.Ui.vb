' Connects the form to the "main" user table and to the sign-on client. Each database helper
' creates a new IBK_BASE_ENIGE over ConMain, runs a select, reads or writes fields of the result
' and closes it. MainBuff is a fixed slot buffer: AddToMainBuff fills it and GetZagr measures how
' full it is. The client event handlers hop onto the UI thread before they touch any control.
Imports System.Threading

Partial Public Class FormMain
	Inherits System.Windows.Forms.Form

#Region "Функции работы с UI"

	''' <summary>
	''' Turns a status caption from the UI into a client status value by exact, case-sensitive
	''' string match.
	''' </summary>
	Private Function GetStatus(ByVal txt As String) As Messaging.SignOnClient.UserStatus
		Select Case txt
			Case "В сети"
				Return Messaging.SignOnClient.UserStatus.Online
			Case "Готов поболтать"
				Return Messaging.SignOnClient.UserStatus.FreeForChat
			Case "Злой"
				Return Messaging.SignOnClient.UserStatus.WebFlag
			Case "Депрессия"
				Return Messaging.SignOnClient.UserStatus.Birthday
			Case "Дома"
				Return Messaging.SignOnClient.UserStatus.HideIp
			Case "На работе"
				Return Messaging.SignOnClient.UserStatus.ShowIp
			Case "Кушаю"
				Return Messaging.SignOnClient.UserStatus.WebAware
			Case "Отошел"
				Return Messaging.SignOnClient.UserStatus.Away
			Case "Недоступен"
				Return Messaging.SignOnClient.UserStatus.NotAvailable
			Case "Занят"
				Return Messaging.SignOnClient.UserStatus.Occupied
			Case "Не беспокоить"
				Return Messaging.SignOnClient.UserStatus.DoNotDisturb
		End Select
	End Function

	''' <summary>
	''' Rebuilds both lists from scratch. Rows with moder=true go to list_moders and every other row
	''' goes to list_users, while the wait picture stays visible; one engine object is reused after
	''' CLOSE for the second query.
	''' </summary>
	Private Sub RefreshDbUI()
		picture_wait.Visible = True
		list_moders.Items.Clear()
		list_users.Items.Clear()
		Dim ENIGE As New IBK_BASE_ENIGE(ConMain)
		ENIGE.SELECTSQL("select * from main where moder=true", False)
		' The Do loop runs its body before it tests EOF, so this guard keeps an empty result from
		' being read.
		If ENIGE.EOF = False Then
			ENIGE.MOVEFIRST()
			Do
				list_moders.Items.Add(ENIGE.GETVALUE("nick"))
				ENIGE.MOVENEXT()
			Loop While ENIGE.EOF = False
		End If
		ENIGE.CLOSE()
		ENIGE.SELECTSQL("select * from main where moder<>true", False)
		If ENIGE.EOF = False Then
			ENIGE.MOVEFIRST()
			Do
				list_users.Items.Add(ENIGE.GETVALUE("nick"))
				ENIGE.MOVENEXT()
			Loop While ENIGE.EOF = False
		End If
		ENIGE.CLOSE()
		ENIGE = Nothing
		picture_wait.Visible = False
	End Sub

	Private Sub RefreshDbUserInfo(ByVal nick As String)
		' When a field read or conversion fails, that assignment is skipped and the remaining
		' fields are still filled.
		On Error Resume Next
		Dim ENIGE As New IBK_BASE_ENIGE(ConMain)
		' Quotes are doubled so the nick becomes one SQL literal, e.g. O'Neil becomes 'O''Neil'.
		ENIGE.SELECTSQL("select * from main where nick='" & Replace(nick, "'", "''") & "'", False)
		If ENIGE.EOF = False Then
			text_user_uin.Text = ENIGE.GETVALUE("uin")
			text_user_nick.Text = ENIGE.GETVALUE("nick")
			text_user_city.Text = ENIGE.GETVALUE("city")
			text_user_rating.Text = ENIGE.GETVALUE("rating")
			text_user_renamed.Text = ENIGE.GETVALUE("renamed")
			text_user_info.Text = ENIGE.GETVALUE("info")
			date_user_ban.Value = ENIGE.GETVALUE("ban_to")
			' Any ban value that Val reads as zero leaves the box unchecked, and any nonzero
			' number checks it.
			check_user_ban.Checked = Not (Val(ENIGE.GETVALUE("ban")) = False)
		End If
		ENIGE.CLOSE()
		ENIGE = Nothing
	End Sub

	Private Sub SaveDbUserInfo(ByVal uin As String)
		Dim ENIGE As New IBK_BASE_ENIGE(ConMain)
		' The writers pass True here, while the read-only lookups pass False.
		ENIGE.SELECTSQL("select * from main where uin='" & Replace(uin, "'", "''") & "'", True)
		If ENIGE.EOF = False Then
			ENIGE.SETVALUE("nick", text_user_nick.Text)
			ENIGE.SETVALUE("city", text_user_city.Text)
			ENIGE.SETVALUE("info", text_user_info.Text)
			ENIGE.SETVALUE("rating", text_user_rating.Text)
			ENIGE.SETVALUE("renamed", text_user_renamed.Text)
			ENIGE.SETVALUE("ban_to", date_user_ban.Value)
			ENIGE.SETVALUE("ban", check_user_ban.Checked)
		End If
		ENIGE.UPDATE()
		ENIGE.CLOSE()
		ENIGE = Nothing
	End Sub

	''' <summary>
	''' RefreshDbUI uses this moder flag to decide which list shows the nick.
	''' </summary>
	Private Sub SetModer(ByVal nick As String, ByVal moder As Boolean)
		Dim ENIGE As New IBK_BASE_ENIGE(ConMain)
		ENIGE.SELECTSQL("select * from main where nick='" & Replace(nick, "'", "''") & "'", True)
		If ENIGE.EOF = False Then
			ENIGE.SETVALUE("moder", moder)
		End If
		ENIGE.UPDATE()
		ENIGE.CLOSE()
		ENIGE = Nothing
	End Sub

	''' <summary>
	''' An empty uin marks a free slot. The message goes into the first free slot from 1 to
	''' MainBuffSize, and if none is free it is not stored.
	''' </summary>
	Public Sub AddToMainBuff(ByVal msg As uin_msg)
		Dim k As UInt16
		For k = 1 To MainBuffSize
			If MainBuff(k).uin = "" Then
				MainBuff(k) = msg
				Exit For
			End If
		Next
	End Sub

	''' <summary>
	''' Returns the percentage of occupied slots, e.g. 3 used of 20 gives 3*100/20 = 15.
	''' </summary>
	Public Function GetZagr() As Byte
		Dim k As UInt16 = 0
		Dim n As UInt16
		For n = 1 To MainBuffSize
			If MainBuff(n).uin <> "" Then k = k + 1
		Next
		Return k * 100 / MainBuffSize
	End Function

#End Region

#Region "Обработка SignOnClient, ответы на события icq"

	Private Sub icq_onConnect() Handles icq.Online
		' Events can arrive off the UI thread, so the handler re-posts itself through BeginInvoke
		' and does its work on the second pass.
		If Me.InvokeRequired Then
			Me.BeginInvoke(New INVCON(AddressOf icq_onConnect))
		Else
			trace("В сети!")
			butt_online.Enabled = False
			butt_offline.Enabled = True
			If nic.Visible Then Me.Hide()
		End If
	End Sub

	Private Sub icq_onDisconnect() Handles icq.Disconnected
		If Me.InvokeRequired Then
			Me.BeginInvoke(New INVDISCON(AddressOf icq_onDisconnect))
		Else
			trace("Отключены.")
		End If
	End Sub

	Private Sub icq_onError(ByVal Description As String) Handles icq.Failed
		If Me.InvokeRequired Then
			Me.BeginInvoke(New INVERR(AddressOf icq_onError), Description)
		Else
			' Descriptions beginning with "Socket" are replaced with a generic protocol message
			' before tracing.
			If Strings.Left(Description, 6) = "Socket" Then Description = "Ошибка протокола. Обратитесь к разработчику за обновлением."
			trace("Ошибка: " & Description)
			If Description = "Слишком часто подключаетесь, подождите несколько минут" Then
				' 900000 ms is the 15-minute wait the trace announces after a too-frequent-connect
				' error.
				timer_pinger.Interval = 900000
				trace("Ждем 15 минут...")
			End If
		End If
	End Sub

#End Region

End Class
