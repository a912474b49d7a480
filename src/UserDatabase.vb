''' <summary>
''' Reads and writes chat user records in the main table, plus the settings, strings, vote-tracking
''' and arm tables, all through ChatForm.DbConnection. Each method opens its own ADO recordset, with
''' values placed into the SQL text after SqlQuote doubles their single quotes. Writes open with
''' cursor type 2 and lock type 3 (dynamic, optimistic), and reads use the defaults. Registering and
''' renaming share one pipeline: CleanText, SanitizeText and Trim, then the reserved-name, censor,
''' empty and length checks, then a uniqueness query. CreateTables must run before
''' InitializeWeaponSchema, which writes into strings and settings and stamps version 3 for
''' IsSchemaVersion3.
''' </summary>
Friend Module UserDatabase

    ''' <summary>
    ''' Doubles each single quote so the value stays inside the quoted SQL literal, e.g. a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function SqlQuote(ByVal s As String) As String
        Return Replace(s, "'", "''")
    End Function

'функция возвращает ник по уин
    Public Function GetNickByUin(ByVal f_uin As String) As String
        ' With Resume Next and the EOF branch that only closes, an unknown uin returns Nothing
        ' instead of raising.
        On Error Resume Next
        ' uin "1" is answered without a query. RegisterUser and RenameUser reject the nick SERVER
        ' in any letter case, so no user can take this name.
        If f_uin = "1" Then GetNickByUin = "SERVER" : Exit Function
        Dim rs As New ADODB.Recordset
        rs.Open("select nick from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        If rs.EOF = True Then
            rs.Close()
        Else
            GetNickByUin = rs.Fields("nick").Value
            rs.Close()
            rs = Nothing
        End If
    End Function
    ''' <summary>
    ''' Reverse of GetNickByUin without error trapping, so a failing query raises to the caller. An
    ''' unknown nick returns Nothing.
    ''' </summary>
    Public Function GetUinByNick(ByVal f_nik As String) As String
        Dim rs As New ADODB.Recordset
        ' SanitizeText takes its argument ByRef, so f_nik loses the same characters that
        ' registration strips before storing. A typed nick containing quotes or brackets therefore
        ' still matches the stored form.
        SanitizeText(f_nik)
        rs.Open("select uin from main where nick='" & SqlQuote(f_nik) & "'", ChatForm.DbConnection)
        If rs.EOF = True Then
            rs.Close()
        Else
            GetUinByNick = rs.Fields("uin").Value
            rs.Close()
            rs = Nothing
        End If
    End Function
'ф-я регистрации
    Public Function RegisterUser(ByVal f_uin As String, ByVal Nickname As String, ByRef reged As Boolean) As String
        ' Returns a localized status text. reged is set True only once a new row is added, so
        ' callers should test reged rather than the text. A uin that already has a row gets the
        ' already-registered text with its current nick, and nothing is written.
        Dim rs As New ADODB.Recordset
        rs.Open("select nick from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        If Not rs.EOF = True Then
            RegisterUser = ChatForm.lang_already_registered.Text & " " & rs.Fields("nick").Value
            rs.Close()
        Else
            rs.Close()
            ' The filters run before the checks, so the limits apply to the stored form. Example,
            ' if CleanText leaves it unchanged: " a'b " loses the quote, trims to "ab" (2
            ' characters) and gets the too-short message.
            Nickname = InputFilter.CleanText(Nickname)
            SanitizeText(Nickname)
            Nickname = Trim(Nickname)
            If UCase(Nickname) = "SERVER" Then
                RegisterUser = ChatForm.lang_038.Text
                Exit Function
            End If
            If InputFilter.IsCensored(Nickname) = True Then RegisterUser = ChatForm.lang_039.Text : Exit Function
            ' An empty nick or uin exits with no message, so the result is Nothing and reged keeps
            ' its incoming value.
            If Nickname = "" Or f_uin = "" Then Exit Function
            ' Accepted lengths are 3 to 15 characters inclusive.
            If Len(Nickname) < 3 Then RegisterUser = ChatForm.lang_043.Text : Exit Function
            If Len(Nickname) > 15 Then RegisterUser = ChatForm.lang_045.Text : Exit Function
            rs.Open("select uin from main where nick='" & SqlQuote(Nickname) & "'", ChatForm.DbConnection)
            If rs.EOF = True Then
                rs.Close()
                ' Reopens the whole main table writable to append. AddNew sets uin, then nick is
                ' filled, and Update commits both together.
                rs.Open("main", ChatForm.DbConnection, 2, 3)
                rs.AddNew("uin", f_uin)
                rs.Fields("nick").Value = Nickname
                RegisterUser = ChatForm.lang_041.Text + " " + Nickname
                reged = True
                rs.Update()
            Else
                RegisterUser = ChatForm.lang_042.Text
            End If
            rs.Close()
            rs = Nothing
        End If
    End Function
    Public Sub SanitizeText(ByRef txt As String)
        txt = Replace(txt, "'", "")
        txt = Replace(txt, "[", "")
        txt = Replace(txt, "]", "")
        txt = Replace(txt, """", "")
        txt = Replace(txt, "`", "")
        txt = Replace(txt, "%22", "")
        txt = Replace(txt, "%27", "")
        txt = Replace(txt, "%60", "")
        txt = Replace(txt, ";", "")
    End Sub
'ф-я переименования
    Public Function RenameUser(ByVal f_uin As String, ByVal Nickname As String, ByRef ren As Boolean, ByRef newname As String) As String
        ' ren is cleared first so every early exit reports no rename. newname is written only on
        ' success.
        ren = False
        Dim rs As New ADODB.Recordset
        Nickname = InputFilter.CleanText(Nickname)
        SanitizeText(Nickname)
        Nickname = Trim(Nickname)
        If UCase(Nickname) = "SERVER" Then RenameUser = ChatForm.lang_038.Text : Exit Function
        If InputFilter.IsCensored(Nickname) = True Then RenameUser = ChatForm.lang_039.Text : Exit Function
        If Nickname = "" Or f_uin = "" Then Exit Function
        If Len(Nickname) < 3 Then RenameUser = ChatForm.lang_043.Text : Exit Function
        If Len(Nickname) > 15 Then RenameUser = ChatForm.lang_045.Text : Exit Function
        rs.Open("select uin from main where nick='" & SqlQuote(Nickname) & "'", ChatForm.DbConnection)
        If rs.EOF = True Then
            rs.Close()
            rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
            rs.Fields("nick").Value = Nickname
            ' From here errors are skipped. If renamed is 2 it becomes 3; if reading it fails, i
            ' stays 0 and the counter becomes 1.
            On Error Resume Next
            Dim i As Integer = rs.Fields("renamed").Value
            rs.Fields("renamed").Value = (i + 1)
            rs.Update()
            RenameUser = ChatForm.lang_renamed_to.Text & " " & Nickname
            ren = True
            newname = Nickname
        Else
            RenameUser = ChatForm.lang_042.Text
        End If
        rs.Close()
        rs = Nothing
    End Function
'кладет информацию в БД
    Public Sub SetUserInfo(ByVal f_uin As String, ByVal info As String)
        Dim rs As New ADODB.Recordset
        ' The text is stripped and trimmed first, then capped, so a 600-character text keeps its
        ' first 500 characters.
        rs.Open("select info from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        SanitizeText(info)
        info = Trim(info)
        If Len(info) > 500 Then info = Left(info, 500)
        rs.Fields("info").Value = info
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'взрывает инфу
    Public Sub ClearUserInfo(ByVal f_uin As String)
        ' Stores an empty string rather than null. GetUserCard also shows a stored "0" as empty.
        Dim rs As New ADODB.Recordset
        rs.Open("select info from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rs.Fields("info").Value = ""
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'получает информацию про юзера
    Public Function GetUserCard(ByVal f_uin As String) As String
        ' Builds the multi-line profile card, and Resume Next lets a failing field read drop out
        ' instead of aborting the card. The uin line appears unless chkHideUin is checked, and the
        ' city line only when chkShowCity is checked. The weapons list comes from GetUserWeapons.
        On Error Resume Next
        Dim city As String
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        city = rs.Fields("city").Value
        Dim info As String = rs.Fields("info").Value
        If city = "0" Then city = ""
        If info = "0" Then info = ""
        GetUserCard = ChatForm.lang_046.Text & " " & rs.Fields("nick").Value & ":" & vbCrLf & IIf(ChatForm.chkHideUin.Checked = True, "", ChatForm.lang_uin.Text & " " & rs.Fields("uin").Value & vbCrLf) & IIf(ChatForm.chkShowCity.Checked = True, ChatForm.lang_047.Text & " " & city & vbCrLf, "") & ChatForm.lang_048.Text & " " & rs.Fields("rating").Value & vbCrLf & ChatForm.lang_049.Text & " " & rs.Fields("renamed").Value & vbCrLf & ChatForm.lang_050.Text & " " & info & vbCrLf & "Оружие:" & vbCrLf & GetUserWeapons(f_uin) & vbCrLf
'если юзер забанен - то возвращаем инфу о бане
        If rs.Fields("ban").Value = True Then
            ' The ban suffix shows the moderator's nick, resolved from the stored ban_by uin
            ' through GetNickByUin.
            GetUserCard = GetUserCard & "[Забанен до " & rs.Fields("ban_to").Value & " модератором " & GetNickByUin(rs.Fields("ban_by").Value) & " по причине: " & rs.Fields("ban_descr").Value & "]"
        End If
        rs.Close()
        rs = Nothing
    End Function
    Private Function GetUserWeapons(ByVal _uin As String) As String
        ' Adds one line per arm row of the uin as name, count and unit. Names are trimmed because
        ' the arm column is fixed-width Character(50). With no rows the result is a fixed
        ' placeholder text. An exception leaves whatever has been collected so far as the result.
        Try
            GetUserWeapons = ""
            Dim ars As New ADODB.Recordset
            ars.Open("select * from arm where uin='" & SqlQuote(_uin) & "'", ChatForm.DbConnection)
            If ars.EOF = True Then
            Else
                Do While ars.EOF = False
                    GetUserWeapons = GetUserWeapons & Trim(ars.Fields("arm").Value) & " - " & ars.Fields("armcount").Value & "шт." & vbCrLf
                    ars.MoveNext()
                Loop
            End If
            ars.Close()
            If GetUserWeapons = "" Then GetUserWeapons = "Нет ничего"
        Catch ex As Exception
        End Try
    End Function
'сохраняет город
    Public Sub SetUserCity(ByVal f_uin As String, ByVal city As String)
        Dim rs As New ADODB.Recordset
        ' The city is uppercased and capped after filtering, e.g. a 20-letter name keeps its first
        ' 15 letters.
        rs.Open("select city from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        city = InputFilter.CleanText(city)
        city = UCase(city)
        SanitizeText(city)
        city = Trim(city)
        If Len(city) > 15 Then city = Left(city, 15)
        rs.Fields("city").Value = city
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'обнулить город (взорвать)
    Public Sub ClearUserCity(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select city from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rs.Fields("city").Value = ""
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'возвращает город по ИД юзера.
    Public Function GetUserCity(ByVal f_uin As String) As String
        ' An unknown uin makes the field read fail under Resume Next, leaving the result Nothing.
        ' A stored "0" is shown as empty, as in GetUserCard.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select city from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        GetUserCity = rs.Fields("city").Value
        If GetUserCity = "0" Then GetUserCity = ""
        rs.Close()
        rs = Nothing
    End Function
'возвращает рейтинг пользователя
    Public Function GetUserRating(ByVal f_uin As String) As Long
        ' Under Resume Next an unknown uin or an unreadable rating leaves the Long result at 0.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select rating from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        GetUserRating = rs.Fields("rating").Value
        If GetUserRating = "0" Then GetUserRating = ""
        rs.Close()
        rs = Nothing
    End Function
'задает рейтинг пользователя
    Public Sub SetUserRating(ByVal f_uin As String, ByVal rat As Long)
        ' Overwrites the rating outright, unlike AddUserRating, which adds to it.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rs.Fields("rating").Value = rat
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'забанить пользователя
    Public Sub BanUser(ByVal f_uin As String, ByVal f_descr As String, ByVal moder As String, ByVal days As Long)
        ' A days value of zero clears the ban flag, but the moderator, reason and ban_to of now
        ' are still recorded. Example: days 3 sets ban True with ban_to three days from now; days
        ' -5 is clamped to 0. Reasons are cut to 255 characters.
        Dim rs As New ADODB.Recordset
        Dim unick As String
        SanitizeText(f_descr)
        f_uin = Trim(f_uin)
        unick = GetNickByUin(f_uin)
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        days = Int(days)
        If days < 0 Then days = 0
        If f_descr.Length > 255 Then f_descr = Left(f_descr, 255)
        If days = 0 Then
            rs.Fields("ban").Value = False
        Else
            rs.Fields("ban").Value = True
        End If
        rs.Fields("ban_by").Value = moder
        rs.Fields("ban_descr").Value = f_descr
        rs.Fields("ban_to").Value = DateAdd("D", days, Date.Now)
        rs.Update()
        rs.Close() : rs = Nothing
    End Sub
'забанен ли пользователь?
    Public Function IsUserBanned(ByVal f_uin As String) As Boolean
        ' An unknown uin leaves the result False.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select ban from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        IsUserBanned = rs.Fields("ban").Value
        rs.Close()
        rs = Nothing
    End Function
'подсчет зареганых пользователей
    Public Function GetUserCount() As Long
        ' Counts every row of main; any error leaves 0.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select count('uin') as 'acount' from main", ChatForm.DbConnection)
        GetUserCount = rs.Fields("'acount'").Value
        rs.Close()
        rs = Nothing
    End Function
'подсчитывает количество забанненных юзеров.
    Public Function GetBannedUserCount() As Long
        ' Same count, restricted to rows whose ban flag is true.
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select count('uin') as 'acount' from main where ban=true", ChatForm.DbConnection)
        GetBannedUserCount = rs.Fields("'acount'").Value
        rs.Close()
        rs = Nothing
    End Function
    Public Sub GrantModerator(ByVal f_uin As String)
        ' Sets only the moder flag. Nothing in this module sets it back to False.
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rs.Fields("moder").Value = True
        rs.Update()
        rs.Close()
    End Sub
    Public Sub GrantModeratorAndClose(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rs.Fields("moder").Value = True
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Returns the stored flag, False if the uin has no row.
    ''' </summary>
    Public Function IsModerator(ByVal f_uin As String) As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select moder from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        IsModerator = rs.Fields("moder").Value
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' True whenever the uin has any row in main, whatever its moder value.
    ''' </summary>
    Public Function HasModeratorRecord(ByVal f_uin As String) As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select moder from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        If Not rs.EOF = True Then HasModeratorRecord = True
        rs.Close()
        rs = Nothing
    End Function
'разбанивает проштрафившихся пользователей
    Public Sub ExpireBans()
        ' Lifts every ban whose ban_to is on or before today's midnight, saving each row as it
        ' goes. ban_to carries a time from DateAdd with Now, so a ban ending today at 15:00 is
        ' later than #today# and is lifted only by a run on a later day.
        Dim rs As New ADODB.Recordset
        Dim date1 As String
        ' The date is written month first, as the # date delimiters read it; dots become slashes.
        date1 = Date.Now.Date.ToString("MM.dd.yyyy", Globalization.CultureInfo.InvariantCulture)
        date1 = date1.Replace(".", "/")
        rs.Open("select * from main where ban=true AND (ban_to<#" & date1 & "# OR ban_to=#" & date1 & "#)", ChatForm.DbConnection, 2, 3)
        If rs.EOF = False Then rs.MoveFirst()
        Do While rs.EOF = False
            rs.Fields("ban").Value = False
            rs.Fields("ban_by").Value = ""
            ' ban_to is reset to 0, the zero date, alongside the cleared flag, moderator and
            ' reason.
            rs.Fields("ban_to").Value = 0
            rs.Fields("ban_descr").Value = ""
            rs.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Shows only the date part of ban_to and resolves the moderator's nick from the stored uin.
    ''' </summary>
    Public Function GetBanInfo(ByVal f_uin As String)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection)
        Dim dat As Date
        dat = rs.Fields("ban_to").Value
        dat = dat.Date
        GetBanInfo = ChatForm.ban_to.Text & " " & dat & " " & ChatForm.ban_by.Text & " " & GetNickByUin(rs.Fields("ban_by").Value) & " " & ChatForm.ban_desc.Text & " " & rs.Fields("ban_descr").Value
        rs.Close()
        rs = Nothing
    End Function
'отдает процент, прибавляет рейтинг юзеру
    Public Sub AddUserRating(ByVal f_uin As String, Optional ByVal v As Long = 1)
        ' Read-modify-write of the rating with a default step of 1, e.g. rating 10 with v 5
        ' becomes 15. A negative v subtracts.
        On Error Resume Next
        Dim rat As Long
        Dim rs As New ADODB.Recordset
        rs.Open("select rating from main where uin='" & SqlQuote(f_uin) & "'", ChatForm.DbConnection, 2, 3)
        rat = rs.Fields("rating").Value
        rs.Fields("rating").Value = rat + v
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
'выбирает топ
    Public Function GetTopRatings(ByVal leng As Integer) As String
        On Error Resume Next
        Dim t As Integer
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main order by rating desc", ChatForm.DbConnection)
        rs.MoveFirst()
        GetTopRatings = ChatForm.lang_055.Text & leng & " " & ChatForm.lang_056.Text & vbCrLf
        For t = 1 To leng
            If rs.Fields("rating").Value <> 0 Then GetTopRatings = GetTopRatings & t & ". " & rs.Fields("nick").Value & "(" & rs.Fields("rating").Value & ")" & vbCrLf
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
    End Function
'проверяет подключение пользователя к базе.
    Public Function HasSettingsTable() As Boolean
        ' True only when the settings table opens and has at least one row. An empty table or a
        ' failed open gives False.
        HasSettingsTable = True
        Dim rs As New ADODB.Recordset
        Try
            rs.Open("select * from settings", ChatForm.DbConnection)
            If rs.EOF = True Then HasSettingsTable = False
            rs.Close()
        Catch ex As Exception
            HasSettingsTable = False
        End Try
    End Function
'проверяет версию базы
    Public Function IsSchemaVersion3() As Boolean
        ' Val reads the leading number, so a missing setting ("") gives 0 and the result False.
        If Val(LoadSetting("version")) = 3 Then IsSchemaVersion3 = True
    End Function
'конструктор таблиц базы №1
    Public Sub CreateTables()
        ' Creates the base tables with no error trap, so running this on a database that already
        ' has them raises. It must precede InitializeWeaponSchema.
        ChatForm.DbConnection.Execute("CREATE TABLE cenz_base (cenzword Character(50) NOT NULL PRIMARY KEY)")
        ChatForm.DbConnection.Execute("CREATE TABLE rooms ( room Character(50) NOT NULL PRIMARY KEY)")
        ChatForm.DbConnection.Execute("CREATE TABLE settings( name Character(50) NOT NULL PRIMARY KEY, txt Memo NULL)")
        ChatForm.DbConnection.Execute("CREATE TABLE strings( name Character(50) NOT NULL PRIMARY KEY, txt Memo NULL)")
        ChatForm.DbConnection.Execute("CREATE TABLE user_commands( cmd Character(50) NOT NULL PRIMARY KEY, type Character(50) NULL, path memo NULL)")
        ChatForm.DbConnection.Execute("CREATE TABLE vote (id Numeric NOT NULL PRIMARY KEY, vote Character(50)NULL, v Numeric NULL)")
        ChatForm.DbConnection.Execute("CREATE TABLE voteds (uin Character(9) NOT NULL PRIMARY KEY)")
    End Sub
'конструктор таблиц базы №2
    Public Sub InitializeWeaponSchema()
        ' Stores the weapon help text under weapon.help with its %name.field% placeholders kept as
        ' is. The version is written last, so a failing CREATE leaves it unset and
        ' IsSchemaVersion3 False.
        Dim txt As String = "Справка по оружию:" & vbCrLf & "Пользователи чата имеют возможность покупать оружие, тратя свой рейтинг." & vbCrLf & vbCrLf & "[команды]" & vbCrLf & "купить <имя оружия> - купить оружие" & vbCrLf & "пример: купить wrenamer" & vbCrLf & vbCrLf & "Своё и чужое оружие можно просмотреть в инфе, командой info <ник> (или uinfo <uin>)" & vbCrLf & vbCrLf & "[оружие]" & vbCrLf & "%wrenamer.name% - переименовывает указанного пользователя. " & vbCrLf & "Стоимость: %wrenamer.price% рейтинга" & vbCrLf & "Патроны: %wrenamer.count%" & vbCrLf & "Использование: %wrenamer.name% ID ник" & vbCrLf & "Пример: %wrenamer.name% 10 Лосяшшшка" & vbCrLf & vbCrLf & "%wkiker.name% - выкидывает указанного пользователя. " & vbCrLf & "Стоимость: %wkiker.price% рейтинга" & vbCrLf & "Патроны: %wkiker.count%" & vbCrLf & "Использование: %wkiker.name% ID" & vbCrLf & "Пример: %wkiker.name% 10" & vbCrLf & vbCrLf & "%wreplacer.name% - меняет ники у двух пользователей чата *rofl*" & vbCrLf & "Стоимость: %wreplacer.price% рейтинга" & vbCrLf & "Патроны: %wreplacer.count%" & vbCrLf & "Использование: %wreplacer.name% ID1 ID2" & vbCrLf & "Пример: %wreplacer.name% 5 10" & vbCrLf & vbCrLf & "%wratkiller.name% - убивает весь рейтинг пользователя" & vbCrLf & "Стоимость: %wratkiller.price% рейтинга" & vbCrLf & "Патроны: %wratkiller.count%" & vbCrLf & "Использование: %wratkiller.name% ID" & vbCrLf & "Пример: %wratkiller.name% 10" & vbCrLf & vbCrLf & "%wbomba.name% - запускает в чат бомбу (xDD). Таймер бомбы устанавливается на срок от 30 до 300 сек. Бомба передается пользователю чата, он может передать ее другим пользователям. При взрыве банит на час :-D" & vbCrLf & "Стоимость: %wbomba.price% рейтинга" & vbCrLf & "Патроны: %wbomba.count%" & vbCrLf & "Использование: %wbomba.name% ID секунды" & vbCrLf & "Примеры: " & vbCrLf & "%wbomba.name% 10 30 - запустить бомбу в пользователя 10, таймер 30сек" & vbCrLf & "%wbomba.name% 3 - передать бомбу пользователю 3"
        SaveString("weapon.help", txt)
        ChatForm.DbConnection.Execute("CREATE TABLE arm (ID Numeric NOT NULL PRIMARY KEY, uin Character(9) NULL, arm Character(50) NULL, armcount Numeric NULL)")
        ChatForm.DbConnection.Execute("CREATE TABLE stata24 (uin Character(9) NOT NULL PRIMARY KEY, loged Numeric NOT NULL)")
        ' The index on loged allows any number of rows with the same value.
        ChatForm.DbConnection.Execute("CREATE INDEX loged ON stata24 (loged asc)")
        SaveSetting("version", 3)
    End Sub
    Public Sub DoNothing()
    End Sub
    ''' <summary>
    ''' Upsert by name: updates txt when the name exists, otherwise adds a row. The function sets no
    ''' return value, so it returns Nothing. Open gets True here and False in the read-only loaders.
    ''' </summary>
    Public Function SaveString(ByVal name As String, ByVal v As String) As String
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select * from strings where name='" & SqlQuote(name) & "'", True)
        If ct.Eof = False Then
            ct.Field("txt", v)
            ct.Update()
        Else
            ct.AddNew()
            ct.Field("name", name)
            ct.Field("txt", v)
            ct.Update()
        End If
        ct.Close()
        ct = Nothing
    End Function
    ''' <summary>
    ''' A missing name returns "", so callers cannot tell it apart from a stored empty text.
    ''' </summary>
    Public Function LoadString(ByVal name As String) As String
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select txt from strings where name='" & SqlQuote(name) & "'", False)
        If ct.Eof = False Then
            LoadString = ct.Field("txt")
        Else
            LoadString = ""
        End If
        ct.Close()
        ct = Nothing
    End Function
    ''' <summary>
    ''' Same lookup against settings; a missing name yields "", which IsSchemaVersion3 reads as 0.
    ''' </summary>
    Public Function LoadSetting(ByVal name As String) As String
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select settings.txt from settings where settings.name='" & SqlQuote(name) & "'", False)
        If ct.Eof = False Then
            LoadSetting = ct.Field("txt")
        Else
            LoadSetting = ""
        End If
        ct.Close()
        ct = Nothing
    End Function
    ''' <summary>
    ''' Same upsert as SaveString, keyed in the settings table.
    ''' </summary>
    Public Sub SaveSetting(ByVal name As String, ByVal v As String)
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select * from settings where name='" & SqlQuote(name) & "'", True)
        If ct.Eof = False Then
            ct.Field("txt", v)
            ct.Update()
        Else
            ct.AddNew()
            ct.Field("name", name)
            ct.Field("txt", v)
            ct.Update()
        End If
        ct.Close()
        ct = Nothing
    End Sub
    Public Sub SaveTextBox(ByRef text As TextBox)
        ' The setting key is the control's Name, which LoadControls matches on.
        SaveSetting(text.Name, text.Text)
    End Sub
    ''' <summary>
    ''' Saves only direct children of ct, with no descent into nested containers. Types are matched
    ''' by exact full name, so subclasses of these controls are skipped. text_PASS is stored through
    ''' EncodePassword, and a CheckBox is stored as its Boolean converted to text.
    ''' </summary>
    Public Sub SaveControls(ByVal ct As Control)
        Dim ct2 As Control
        Dim cb As CheckBox
        For Each ct2 In ct.Controls
            Select Case ct2.GetType().ToString()
                Case "System.Windows.Forms.TextBox", "System.Windows.Forms.ComboBox"
                    If ct2.Name = "text_PASS" Then
                        SaveSetting(ct2.Name.ToString(), InputFilter.EncodePassword(ct2.Text))
                    Else
                        SaveSetting(ct2.Name.ToString(), ct2.Text)
                    End If
                Case "System.Windows.Forms.CheckBox"
                    cb = ct2
                    SaveSetting(cb.Name.ToString(), cb.Checked)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Applies one saved name and value pair to the matching direct child. text_PASS is decoded,
    ''' text_UIN is always left blank despite being saved, and a CheckBox converts text such as
    ''' "True" back to Boolean.
    ''' </summary>
    Public Sub LoadControls(ByVal ct As Control, ByVal n As String, ByVal v As String)
        v = Trim(v)
        Dim ct2 As Control
        Dim cb As CheckBox
        For Each ct2 In ct.Controls
            If ct2.Name = Trim(n) Then
                Select Case ct2.GetType().ToString()
                    Case "System.Windows.Forms.TextBox", "System.Windows.Forms.ComboBox"
                        If ct2.Name = "text_PASS" Then
                            ct2.Text = InputFilter.DecodePassword(v)
                        Else
                            ct2.Text = v
                            If ct2.Name = "text_UIN" Then ct2.Text = ""
                        End If
                    Case "System.Windows.Forms.CheckBox"
                        cb = ct2
                        cb.Checked = v
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when the uin already has a row in voteds, the row that MarkVoted adds.
    ''' </summary>
    Public Function CanVote(ByVal uin As String) As Boolean
        CanVote = False
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select * from voteds where uin='" & SqlQuote(uin) & "'", False)
        If ct.Eof = True Then CanVote = False Else CanVote = True
        ct.Close()
        ct = Nothing
    End Function
    ''' <summary>
    ''' Inserts only when the uin is absent, so repeated calls never hit the uin primary key.
    ''' </summary>
    Public Sub MarkVoted(ByVal uin As String)
        Dim ct As New Database(ChatForm.DbConnection)
        ct.Open("select * from voteds where uin='" & SqlQuote(uin) & "'", True)
        If ct.Eof = True Then
            ct.AddNew()
            ct.Field("uin", uin)
            ct.Update()
        End If
        ct.Close()
        ct = Nothing
    End Sub
    Public Sub ClearVoters()
        ' Empties voteds, after which CanVote returns False for every uin until MarkVoted runs
        ' again.
        ChatForm.DbConnection.Execute("delete * from voteds")
    End Sub
End Module
