' Stands in for the ADODB library (Microsoft ActiveX Data Objects / Jet OLE DB): a recordset holds
' the rows a query selected; an editable one (adLockOptimistic) writes changed fields back by rowid.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Recordset

        Private con As Connection
        Private table As String
        Private ReadOnly names As New List(Of String)
        Private ReadOnly types As New List(Of Type)
        Private ReadOnly rows As New List(Of Object())
        Private ReadOnly rowids As New List(Of Long)
        Private pos As Integer
        ' Fields set on the current row since its last Update, and whether it came from AddNew.
        Private ReadOnly changed As New List(Of Integer)
        Private isNew As Boolean

        ''' <summary>
        ''' Source is a SELECT statement or a bare table name.
        ''' </summary>
        Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, Optional ByVal CursorType As CursorTypeEnum = CType(-1, CursorTypeEnum), Optional ByVal LockType As LockTypeEnum = CType(-1, LockTypeEnum))
            Close()
            con = ActiveConnection
            Dim sql As String = Source
            If Regex.IsMatch(sql, "^\s*\w+\s*$") Then sql = "select * from " & sql.Trim()
            sql = JetSql.ToSqlite(sql)
            Dim editable As Boolean = (LockType = LockTypeEnum.adLockOptimistic)
            Dim first As Integer = 0
            If editable Then
                table = Regex.Match(sql, "\bfrom\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
                sql = Regex.Replace(sql, "^\s*select\s", "select rowid, ", RegexOptions.IgnoreCase)
                first = 1
            End If
            Using cmd As New SqliteCommand(sql, con.Db)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = first To r.FieldCount - 1
                        names.Add(r.GetName(i))
                        types.Add(r.GetFieldType(i))
                    Next
                    Do While r.Read()
                        Dim row(names.Count - 1) As Object
                        For i As Integer = 0 To names.Count - 1
                            row(i) = r.GetValue(first + i)
                        Next
                        rows.Add(row)
                        If editable Then rowids.Add(r.GetInt64(0))
                    Loop
                End Using
            End Using
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return pos >= rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields(ByVal Name As String) As Field
            Get
                Dim i As Integer = names.FindIndex(Function(n) String.Equals(n, Name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(Me, i)
            End Get
        End Property

        Friend Function GetValue(ByVal i As Integer) As Object
            CheckRow()
            Return rows(pos)(i)
        End Function

        ''' <summary>
        ''' Yes/No fields take the value as a Boolean, date fields as a Date (a number as Jet's day
        ''' count, so 0 is 1899-12-30); other fields take it as given.
        ''' </summary>
        Friend Sub SetValue(ByVal i As Integer, ByVal v As Object)
            CheckRow()
            If types(i) Is GetType(Boolean) Then
                v = CBool(v)
            ElseIf types(i) Is GetType(Date) Then
                If IsNumeric(v) Then v = Date.FromOADate(CDbl(v)) Else v = CDate(v)
            End If
            rows(pos)(i) = v
            If Not changed.Contains(i) Then changed.Add(i)
        End Sub

        Private Sub CheckRow()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        End Sub

        ''' <summary>
        ''' Adds an empty row and makes it current; with a field name, also sets that field.
        ''' </summary>
        Public Sub AddNew(Optional ByVal FieldList As String = Nothing, Optional ByVal Values As Object = Nothing)
            Update()
            rows.Add(Enumerable.Repeat(Of Object)(DBNull.Value, names.Count).ToArray())
            rowids.Add(0)
            pos = rows.Count - 1
            isNew = True
            If FieldList IsNot Nothing Then Fields(FieldList).Value = Values
        End Sub

        ''' <summary>
        ''' Writes the fields set on the current row: an INSERT for a row from AddNew, otherwise
        ''' an UPDATE of its rowid. With nothing set it does nothing.
        ''' </summary>
        Public Sub Update()
            If changed.Count = 0 Then Exit Sub
            Using cmd As New SqliteCommand(con.Db)
                Dim cols As New List(Of String)
                For k As Integer = 0 To changed.Count - 1
                    cols.Add("[" & names(changed(k)) & "]")
                    cmd.Parameters.AddWithValue("@p" & k, ToDb(rows(pos)(changed(k))))
                Next
                If isNew Then
                    cmd.CommandText = "insert into [" & table & "] (" & String.Join(", ", cols) & ") values (" & String.Join(", ", cols.Select(Function(c, k) "@p" & k)) & ")"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "select last_insert_rowid()"
                    rowids(pos) = CLng(cmd.ExecuteScalar())
                Else
                    cmd.CommandText = "update [" & table & "] set " & String.Join(", ", cols.Select(Function(c, k) c & "=@p" & k)) & " where rowid=@rowid"
                    cmd.Parameters.AddWithValue("@rowid", rowids(pos))
                    cmd.ExecuteNonQuery()
                End If
            End Using
            changed.Clear()
            isNew = False
        End Sub

        Private Shared Function ToDb(ByVal v As Object) As Object
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is Date Then Return CDate(v).ToString(JetSql.DateFormat, CultureInfo.InvariantCulture)
            Return v
        End Function

        ''' <summary>
        ''' Leaving a row saves what was set on it, as ADO does.
        ''' </summary>
        Public Sub MoveNext()
            Update()
            pos += 1
        End Sub

        Public Sub MoveFirst()
            Update()
            pos = 0
        End Sub

        Public Sub Close()
            names.Clear()
            types.Clear()
            rows.Clear()
            rowids.Clear()
            changed.Clear()
            isNew = False
            pos = 0
        End Sub

    End Class

End Namespace
