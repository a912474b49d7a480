' Reads and updates per-user rows of the main table through ADO recordsets on FormMain.ConMain,
' keyed by a uin string, covering nick, info text, city, rating, rename count, ban state and
' moderator flag. Uin values are quoted with SqlStr, while nicks and free text pass through
' AntiINj, which deletes quote, bracket and semicolon characters. Replies shown to users are
' assembled from texts held in FormMain text boxes and check boxes, so the form must be loaded and
' its connection open. Other routines create the auxiliary tables, keep name/txt pairs in the
' strings and settings tables, save and restore form controls through settings, and record who has
' voted in voteds. Recordsets are local to each routine, so nothing is kept between calls.
Option Explicit On

Module userbase

    ''' <summary>
    ''' Uin "1" is answered with "SERVER" without touching the database. RegisterUser and RenameUser
    ''' refuse that nick, so no stored user can look like it. With errors resumed, any failure
    ''' leaves the result as far as it was set.
    ''' </summary>
    Function uin2nik(ByVal f_uin As String) As String
        On Error Resume Next
        Dim rs As ADODB.Recordset
        If f_uin = "1" Then uin2nik = "SERVER" : Exit Function
        rs = New ADODB.Recordset
        rs.Open("select nick from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        ' No row for this uin: the function returns without assigning, so the caller gets Nothing
        ' rather than an empty string.
        If rs.EOF Then rs.Close() : Exit Function
        uin2nik = CStr(rs.Fields("nick").Value)
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' The reverse of uin2nik. The nick is cleaned by AntiINj rather than SqlStr, so quote
    ''' characters are removed instead of doubled. This matches how nicks are cleaned before
    ''' RegisterUser and RenameUser store them: "O'Neil" is looked up as "ONeil". An unknown nick
    ''' returns Nothing.
    ''' </summary>
    Function nik2uin(ByVal f_nik As String) As String
        Dim rs As New ADODB.Recordset
        AntiINj(f_nik)
        rs.Open("select uin from main where nick='" & f_nik & "'", FormMain.ConMain)
        If rs.EOF Then rs.Close() : Exit Function
        nik2uin = CStr(rs.Fields("uin").Value)
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' A uin that already has a row gets the TextBox57 text plus its current nick, and reged is
    ''' left unchanged. Otherwise the nick is cleaned and trimmed before every check, so length is
    ''' measured on what would be stored. The checks run in order: reserved SERVER (any case),
    ''' PolyLNG, empty input, and length 3 to 15.
    ''' </summary>
    Function RegisterUser(ByVal f_uin As String, ByVal Nickname As String, ByRef reged As Boolean) As String
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open("select nick from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        If Not (rs.EOF) Then
            RegisterUser = FormMain.TextBox57.Text & " " & rs.Fields("nick").Value
            rs.Close()
            Return RegisterUser
        Else
            rs.Close()
        End If
        Nickname = CRLFkill(Nickname)
        AntiINj(Nickname)
        Nickname = Trim(Nickname)
        If UCase(Nickname) = "SERVER" Then RegisterUser = FormMain.TextBox58.Text : Exit Function
        If PolyLNG(Nickname) = True Then RegisterUser = FormMain.TextBox56.Text : Exit Function
        ' An empty nick or uin returns Nothing with no message. This includes a nick made only of
        ' stripped characters or spaces.
        If Nickname = "" Or f_uin = "" Then Exit Function
        ' Example: "  ab " trims to "ab", which is 2 characters, so the TextBox55 text is
        ' returned. A 16-character nick gets the TextBox53 text.
        If Len(Nickname) < 3 Then RegisterUser = FormMain.TextBox55.Text : Exit Function
        If Len(Nickname) > 15 Then RegisterUser = FormMain.TextBox53.Text : Exit Function
        'проверяем существуетли такой логин
        rs.Open("select uin from main where nick='" & Nickname & "'", FormMain.ConMain)
        If rs.EOF = True Then
            'Если нету - регаем пользователя
            rs.Close()
            ' Opens the whole table with a dynamic cursor and optimistic locking so a row can be
            ' appended. AddNew sets uin, then nick is set, and Update writes the row.
            rs.Open("main", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.AddNew("uin", f_uin)
            rs.Fields("nick").Value = Nickname
            RegisterUser = FormMain.TextBox54.Text & " " & Nickname
            reged = True
            rs.Update()
        Else
            ' The nick is already held by some uin, so the TextBox52 text is returned.
            RegisterUser = FormMain.TextBox52.Text
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Strips the characters instead of escaping them, including the URL-encoded forms of the
    ''' double quote, apostrophe and backtick. Single characters are removed first, so "%2'7"
    ''' becomes "%27" and is then removed entirely.
    ''' </summary>
    Sub AntiINj(ByRef txt As String)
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

    ''' <summary>
    ''' Doubles apostrophes so the value stays inside a quoted SQL literal: "a'b" becomes "a''b".
    ''' </summary>
    Private Function SqlStr(ByVal txt As String) As String
        Return Replace(txt, "'", "''")
    End Function

    ''' <summary>
    ''' Applies the same cleanup and checks as RegisterUser. ren is cleared first so every rejection
    ''' reports False, and newname is only written on success.
    ''' </summary>
    Function RenameUser(ByVal f_uin As String, ByVal Nickname As String, ByRef ren As Boolean, ByRef newname As String) As String
        ren = False
        Dim rs As New ADODB.Recordset
        Nickname = CRLFkill(Nickname)
        AntiINj(Nickname)
        Nickname = Trim(Nickname)
        If UCase(Nickname) = "SERVER" Then RenameUser = FormMain.TextBox58.Text : Exit Function
        If PolyLNG(Nickname) = True Then RenameUser = FormMain.TextBox56.Text : Exit Function
        If Nickname = "" Or f_uin = "" Then Exit Function
        If Len(Nickname) < 3 Then RenameUser = FormMain.TextBox55.Text : Exit Function
        If Len(Nickname) > 15 Then RenameUser = FormMain.TextBox53.Text : Exit Function
        'проверяем существуетли такой логин
        rs.Open("select uin from main where nick='" & Nickname & "'", FormMain.ConMain)
        If rs.EOF = True Then
            'Если нету - делаем его 
            rs.Close()
            ' Reopens the caller's own row for editing. The nick is assigned before errors are
            ' resumed, so a missing row still raises here.
            rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.Fields("nick").Value = Nickname
            On Error Resume Next
            ' If renamed is NULL, CInt fails. With errors resumed, cl_t stays 0 and the counter is
            ' stored as 1.
            Dim cl_t As Integer = CInt(rs.Fields("renamed").Value)
            rs.Fields("renamed").Value = cl_t + 1
            rs.Update()
            RenameUser = FormMain.TextBox51.Text & " " & Nickname
            ren = True
            newname = Nickname
        Else
            RenameUser = FormMain.TextBox52.Text
        End If
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Info keeps its line breaks, since there is no CRLFkill here. It is cleaned, trimmed, then
    ''' cut to its first 500 characters. The row is opened before cleanup, and an unknown uin
    ''' raises.
    ''' </summary>
    Sub SetInfo(ByVal f_uin As String, ByVal info As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select info from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        AntiINj(info)
        info = Trim(info)
        If Len(info) > 500 Then
            info = Left(info, 500)
        End If
        rs.Fields("info").Value = info
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Clears the text by storing an empty string, not NULL.
    ''' </summary>
    Sub DelInfo(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select info from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("info").Value = ""
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Builds a multi-line profile: nick header, then uin (omitted when Check_hideuin is checked),
    ''' city (only when Check_cityon is checked), rating, rename count and info. Each part carries
    ''' its label text box. Errors are resumed, so failing pieces are skipped.
    ''' </summary>
    Function GetInfo(ByVal f_uin As String) As String
        On Error Resume Next
        Dim rs As New ADODB.Recordset, a, b, c As String
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        a = CStr(rs.Fields("city").Value)
        b = CStr(rs.Fields("info").Value)
        ' A stored "0" in city or info is shown as empty.
        If a = "0" Then a = ""
        If b = "0" Then b = ""
        GetInfo = FormMain.TextBox49.Text & " " & rs.Fields("nick").Value & ":" & vbCrLf & IIf(FormMain.Check_hideuin.Checked, "", FormMain.TextBox81.Text & " " & rs.Fields("uin").Value & vbCrLf) & IIf(FormMain.Check_cityon.Checked, FormMain.TextBox82.Text & " " & a & vbCrLf, "") & FormMain.TextBox83.Text & " " & rs.Fields("rating").Value & vbCrLf & FormMain.TextBox84.Text & " " & rs.Fields("renamed").Value & vbCrLf & FormMain.TextBox85.Text & " " & b & vbCrLf
        c = GetInfo
        ' For a banned user, a ban note is appended without a trailing line break. It gives the
        ' end date, the moderator's nick resolved through uin2nik, and the reason.
        If rs.Fields("ban").Value = True Then
            c = c & "[Забанен до " & rs.Fields("ban_to").Value & " модератором " & uin2nik(CStr(rs.Fields("ban_by").Value)) & " по причине: " & rs.Fields("ban_descr").Value & "]"
        End If
        GetInfo = c
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' The city is passed through CRLFkill, upper-cased, cleaned, trimmed and cut to 15 characters,
    ''' so " new york " is stored as "NEW YORK".
    ''' </summary>
    Sub SetCity(ByVal f_uin As String, ByVal city As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select city from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        city = CRLFkill(city)
        city = UCase(city)
        AntiINj(city)
        city = Trim(city)
        If Len(city) > 15 Then
            city = Left(city, 15)
        End If
        rs.Fields("city").Value = city
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    Sub DelCity(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select city from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("city").Value = ""
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Returns "" for a stored "0". With errors resumed, a missing row gives an unset result.
    ''' </summary>
    Function GetCity(ByVal f_uin As String) As String
        On Error Resume Next
        Dim rs As New ADODB.Recordset, a As String
        rs.Open("select city from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        a = CStr(rs.Fields("city").Value)
        If a = "0" Then a = ""
        GetCity = a
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Converts the stored rating to Long. With errors resumed, a failed read leaves 0.
    ''' </summary>
    Function GetRating(ByVal f_uin As String) As Long
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select rating from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        GetRating = CLng(rs.Fields("rating").Value)
        If GetRating = 0 Then GetRating = CLng("")
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Overwrites the rating. Use RatingAdd to change it relative to its current value.
    ''' </summary>
    Sub SetRating(ByVal f_uin As String, ByVal rat As Long)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("rating").Value = rat
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Negative days are raised to 0. Zero days clears the ban flag but still stores the moderator,
    ''' the reason (cut to 255 characters) and ban_to set to now. Example: days=3 at 15:00 sets
    ''' ban_to three days later at 15:00. Razban lifts it on its first run of the following day.
    ''' </summary>
    Sub BanUser(ByVal f_uin As String, ByVal f_descr As String, ByVal moder As String, ByVal days As Long)
        Dim rs As New ADODB.Recordset, nick As String
        AntiINj(f_descr)
        f_uin = Trim(f_uin)
        nick = uin2nik(f_uin)
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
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
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Missing rows and conversion failures are resumed, leaving False.
    ''' </summary>
    Function IsBanUser(f_uin As String) As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select ban from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        IsBanUser = CBool(rs.Fields("ban").Value)
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' The count alias is quoted, and the field is fetched with the same quoted text. Errors leave
    ''' 0.
    ''' </summary>
    Function GetRegUsersCount() As Long
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select count('uin') as 'acount' from main", FormMain.ConMain)
        GetRegUsersCount = CLng(rs.Fields("'acount'").Value)
        rs.Close()
        rs = Nothing
    End Function

    Function GetBanned() As Long
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        ' Same counting as GetRegUsersCount, restricted to rows whose ban flag is set.
        rs.Open("select count('uin') as 'acount' from main where ban=true", FormMain.ConMain)
        GetBanned = CLng(rs.Fields("'acount'").Value)
        rs.Close()
        rs = Nothing
    End Function
    'МОДЕРЫ
    Sub CreateModer(ByVal f_uin As String)
        ' Sets the moderator flag on the uin's row. An unknown uin raises, since errors are not
        ' resumed here.
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("moder").Value = True
        rs.Update()
        rs.Close()
    End Sub

    Sub DeleteModer(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("moder").Value = False
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    Function IsModerUser(ByVal f_uin As String) As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select moder from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        IsModerUser = CBool(rs.Fields("moder").Value)
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Only tests whether a row exists for the uin. The moder column is selected just to have
    ''' something to read, and errors leave False.
    ''' </summary>
    Function IsRegUser(ByVal f_uin As String) As Boolean
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select moder from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        If rs.EOF = False Then IsRegUser = True
        rs.Close()
        rs = Nothing
    End Function

    Sub Razban()
        Dim rs As New ADODB.Recordset, d As String
        ' The invariant culture gives MM.dd.yyyy. The dots become slashes so the # literal is read
        ' month first regardless of the machine's regional settings.
        d = Date.Now.Date.ToString("MM.dd.yyyy", Globalization.CultureInfo.InvariantCulture)
        d = d.Replace(".", "/")
        ' Selects banned rows whose ban_to is before or exactly at today's midnight. A ban ending
        ' later today stays until tomorrow's run.
        rs.Open("select * from main where ban=true AND (ban_to<#" & d & "# OR ban_to=#" & d & "#)", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then rs.MoveFirst()
        Do Until (rs.EOF = True)
            rs.Fields("ban").Value = False
            rs.Fields("ban_by").Value = ""
            ' Besides clearing the flag, the moderator, end date and reason are reset, so GetInfo
            ' and GetBanSubj show nothing stale.
            rs.Fields("ban_to").Value = 0
            rs.Fields("ban_descr").Value = ""
            rs.Update()
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns an Object holding the message. The time part of
    ''' ban_to is dropped before formatting. The moderator uin is shown as a nick via uin2nik.
    ''' </summary>
    Function GetBanSubj(ByVal f_uin As String)
        On Error Resume Next
        Dim rs As New ADODB.Recordset, a As Date
        rs.Open("select * from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain)
        a = CDate(rs.Fields("ban_to").Value)
        a = a.Date
        GetBanSubj = FormMain.TextBox50.Text & " " & CStr(a) & " " & FormMain.TextBox69.Text & " " & uin2nik(CStr(rs.Fields("ban_by").Value)) & " " & FormMain.TextBox70.Text & " " & rs.Fields("ban_descr").Value
        rs.Close()
        rs = Nothing
    End Function

    ''' <summary>
    ''' Read-modify-write with a default step of 1. A negative v lowers the rating, so 4 with v=-2
    ''' becomes 2. A NULL rating fails CLng, leaving a at 0, so v itself is stored.
    ''' </summary>
    Sub RatingAdd(ByVal f_uin As String, Optional ByVal v As Long = 1)
        On Error Resume Next
        Dim rs As New ADODB.Recordset, a As Long
        rs.Open("select rating from main where uin='" & SqlStr(f_uin) & "'", FormMain.ConMain, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        a = CLng(rs.Fields("rating").Value)
        rs.Fields("rating").Value = a + v
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Walks leng rows in descending rating order. Rows rated 0 are skipped but still use up a rank
    ''' number. With ratings 5, 0, -1 and leng 3, the lines read "1." and "3.". Moving past the last
    ''' row is absorbed by the resumed errors.
    ''' </summary>
    Function GetRatingTop10(ByVal leng As Integer) As String
        On Error Resume Next
        Dim rs As New ADODB.Recordset, a As String, b As Integer
        rs.Open("select * from main order by rating desc", FormMain.ConMain)
        rs.MoveFirst()
        a = FormMain.TextBox71.Text & leng & " " & FormMain.TextBox72.Text & vbCrLf
        For b = 1 To leng
            If rs.Fields("rating").Value <> 0 Then a = a & b & ". " & rs.Fields("nick").Value & "(" & rs.Fields("rating").Value & ")" & vbCrLf
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
        Return a
    End Function

    ''' <summary>
    ''' True only when the settings table opens and holds at least one row. A missing table raises,
    ''' and the Catch turns that into False.
    ''' </summary>
    Function IsVer2() As Boolean
        IsVer2 = True

        Dim rs As New ADODB.Recordset
        Try
            rs.Open("select * from settings", FormMain.ConMain)
            If rs.EOF = True Then IsVer2 = False
            rs.Close()
        Catch ex As Exception
            IsVer2 = False
        End Try
    End Function

    Sub MakeNewTables()
        ' Each CREATE runs independently. With errors resumed, a table that already exists is
        ' skipped and the rest are still attempted.
        On Error Resume Next
        FormMain.ConMain.Execute("CREATE TABLE cenz_base (cenzword Character(50) NOT NULL PRIMARY KEY)")

        FormMain.ConMain.Execute("CREATE TABLE rooms ( room Character(50) NOT NULL PRIMARY KEY)")
        FormMain.ConMain.Execute("CREATE TABLE settings( name Character(50) NOT NULL PRIMARY KEY, txt Memo NULL)")
        FormMain.ConMain.Execute("CREATE TABLE strings( name Character(50) NOT NULL PRIMARY KEY, txt Memo NULL)")
        FormMain.ConMain.Execute("CREATE TABLE user_commands( cmd Character(50) NOT NULL PRIMARY KEY, type Character(50) NULL, path memo NULL)")
        FormMain.ConMain.Execute("CREATE TABLE vote (id Numeric NOT NULL PRIMARY KEY, vote Character(50)NULL, v Numeric NULL)")
        FormMain.ConMain.Execute("CREATE TABLE voteds (uin Character(9) NOT NULL PRIMARY KEY)")

    End Sub

    ''' <summary>
    ''' Inserts or updates the txt of a strings row by name. SELECTSQL gets True here, where the row
    ''' is then written, and False in the read-only lookups.
    ''' </summary>
    Function WriteString(name As String, v As String) As String
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select * from strings where name='" & SqlStr(name) & "'", True)
        If bs.EOF = False Then
            bs.SETVALUE("txt", v)
            bs.UPDATE()

        Else
            bs.INSERT()
            bs.SETVALUE("name", name)
            bs.SETVALUE("txt", v)
            bs.UPDATE()
        End If
        bs.CLOSE()
        bs = Nothing
    End Function

    ''' <summary>
    ''' A missing name returns an empty string, not Nothing.
    ''' </summary>
    Function ReadString(name As String) As String
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select txt from strings where name='" & SqlStr(name) & "'", False)
        If bs.EOF = False Then
            ReadString = CStr(bs.GETVALUE("txt"))

        Else
            ReadString = ""
        End If
        bs.CLOSE()
        bs = Nothing
    End Function

    ''' <summary>
    ''' Reads from the settings table the way ReadString reads from strings.
    ''' </summary>
    Function ReadStringSett(name As String) As String
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select txt from settings where name='" & SqlStr(name) & "'", False)
        If bs.EOF = False Then
            ReadStringSett = CStr(bs.GETVALUE("txt"))

        Else
            ReadStringSett = ""
        End If
        bs.CLOSE()
        bs = Nothing
    End Function


    ''' <summary>
    ''' Inserts or updates the settings row by name. These rows make IsVer2 return True once any
    ''' exists.
    ''' </summary>
    Sub WriteStringSett(name As String, v As String)
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select * from settings where name='" & SqlStr(name) & "'", True)
        If bs.EOF = False Then
            bs.SETVALUE("txt", v)
            bs.UPDATE()

        Else
            bs.INSERT()
            bs.SETVALUE("name", name)
            bs.SETVALUE("txt", v)
            bs.UPDATE()
        End If
        bs.CLOSE()
        bs = Nothing
    End Sub

    ''' <summary>
    ''' The control's Name is the key, so renaming a control orphans its saved value.
    ''' </summary>
    Sub SaveTextSet(ByRef text As TextBox)
        WriteStringSett(text.Name, text.Text)
    End Sub

    ''' <summary>
    ''' Only direct children of ct are visited, and types are matched by exact full type name, so
    ''' nested or derived controls are not saved. text_PASS is stored through CreatePASS. Check
    ''' boxes are stored as "True" or "False", which ReadBlock turns back with CBool.
    ''' </summary>
    Sub SaveBlock(ct As Control)
        For Each c As Control In ct.Controls
            Select Case c.GetType.ToString
                Case "System.Windows.Forms.TextBox", "System.Windows.Forms.ComboBox"
                    If c.Name = "text_PASS" Then
                        WriteStringSett(c.Name, CreatePASS(c.Text))
                    Else
                        WriteStringSett(c.Name, c.Text)
                    End If


                Case "System.Windows.Forms.CheckBox"
                    Dim ch As CheckBox = CType(c, CheckBox)
                    WriteStringSett(ch.Name, CStr(ch.Checked))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Applies one saved name/value pair to the direct child of ct with that name, with both name
    ''' and value trimmed. text_PASS is read through GetPASS, matching the CreatePASS step on save.
    ''' </summary>
    Sub ReadBlock(ct As Control, n As String, v As String)
        v = Trim(v)
        For Each c As Control In ct.Controls
            If c.Name = Trim(n) Then
                Select Case c.GetType.ToString
                    Case "System.Windows.Forms.TextBox", "System.Windows.Forms.ComboBox"
                        If c.Name = "text_PASS" Then
                            c.Text = GetPASS(v)
                        Else
                            c.Text = v
                        End If


                    Case "System.Windows.Forms.CheckBox"
                        Dim ch As CheckBox = CType(c, CheckBox)
                        ch.Checked = CBool(v)
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' A uin counts as voted when voteds holds a row for it.
    ''' </summary>
    Function IsVoted(ByVal uin As String) As Boolean
        Dim ret As Boolean = False
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select * from voteds where uin='" & SqlStr(uin) & "'", False)
        If bs.EOF = True Then
            ret = False
        Else
            ret = True
        End If
        bs.CLOSE()
        bs = Nothing

        Return ret
    End Function

    ''' <summary>
    ''' Inserts only when absent, so repeated calls leave a single row. uin is the table's primary
    ''' key.
    ''' </summary>
    Sub SetVoted(uin As String)
        Dim bs As New IBK_BASE_ENIGE(FormMain.ConMain)
        bs.SELECTSQL("select * from voteds where uin='" & SqlStr(uin) & "'", True)
        If bs.EOF = True Then
            bs.INSERT()
            bs.MODIFY("uin", uin)
            bs.UPDATE()
        End If
        bs.CLOSE()
        bs = Nothing
    End Sub

    ''' <summary>
    ''' Removes every voteds row, so every uin may vote again.
    ''' </summary>
    Sub CleanupVoted()
        FormMain.ConMain.Execute("delete * from voteds")
    End Sub
End Module
