' Stands in for the ADODB library (Microsoft ActiveX Data Objects / Jet OLE DB): the Jet SQL the
' program sends is turned into SQLite SQL here, and Jet's case-insensitive text comparison is
' given to SQLite.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module JetSql

        ''' <summary>
        ''' Dates are stored as text in this form, so they compare in date order.
        ''' </summary>
        Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        ''' <summary>
        ''' Translates the parts outside string literals; the literals stay as they are, except a
        ''' quoted alias (as 'x'), whose quotes Jet keeps in the field's name.
        ''' </summary>
        Function ToSqlite(ByVal sql As String) As String
            Dim create As Boolean = Regex.IsMatch(sql, "^\s*create\s", RegexOptions.IgnoreCase)
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim q As Integer = sql.IndexOf("'"c, i)
                If q < 0 Then q = sql.Length
                Dim plain As String = Translate(sql.Substring(i, q - i), create)
                sb.Append(plain)
                If q = sql.Length Then Exit Do
                ' The literal ends at the next quote that is not doubled.
                Dim e As Integer = q + 1
                Do
                    e = sql.IndexOf("'"c, e)
                    If e < 0 Then e = sql.Length - 1 : Exit Do
                    If e + 1 < sql.Length AndAlso sql(e + 1) = "'"c Then e += 2 Else Exit Do
                Loop
                Dim lit As String = sql.Substring(q, e - q + 1)
                If Regex.IsMatch(plain, "\bas\s*$", RegexOptions.IgnoreCase) Then
                    lit = """" & lit.Replace("""", """""") & """"
                End If
                sb.Append(lit)
                i = e + 1
            Loop
            Return sb.ToString()
        End Function

        Private Function Translate(ByVal s As String, ByVal create As Boolean) As String
            s = Regex.Replace(s, "\bdelete\s+\*\s*from\b", "delete from", RegexOptions.IgnoreCase)
            ' #MM/dd/yyyy# date literals
            s = Regex.Replace(s, "#(\d{1,2})/(\d{1,2})/(\d{4})#", Function(m) "'" & New Date(CInt(m.Groups(3).Value), CInt(m.Groups(1).Value), CInt(m.Groups(2).Value)).ToString(DateFormat, CultureInfo.InvariantCulture) & "'")
            s = Regex.Replace(s, "\btrue\b", "1", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bfalse\b", "0", RegexOptions.IgnoreCase)
            If create Then
                ' SQLite would give a column typed Memo numeric affinity; LongText is Jet's other
                ' name for Memo and keeps text as text.
                s = Regex.Replace(s, "\bmemo\b\s*", "LongText COLLATE NOCASE ", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "(\bcharacter\s*\(\s*\d+\s*\))\s*", "$1 COLLATE NOCASE ", RegexOptions.IgnoreCase)
            End If
            Return s
        End Function

    End Module

    ''' <summary>
    ''' Replaces SQLite's NOCASE (ASCII only) on each connection: text columns declared with
    ''' COLLATE NOCASE then compare case-insensitively for every alphabet, as Jet does.
    ''' </summary>
    <SqliteFunction(Name:="NOCASE", FuncType:=FunctionType.Collation)>
    Friend Class JetNoCase
        Inherits SqliteFunction

        Public Overrides Function Compare(ByVal param1 As String, ByVal param2 As String) As Integer
            Return String.Compare(param1, param2, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>
    ''' Replaces SQLite's LIKE (case-insensitive for ASCII only): % and _ wildcards, any case.
    ''' </summary>
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLike
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Dim pattern As String = "^" & Regex.Escape(CStr(args(0))).Replace("%", ".*").Replace("_", ".") & "$"
            Return If(Regex.IsMatch(CStr(args(1)), pattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant), 1, 0)
        End Function
    End Class

End Namespace
