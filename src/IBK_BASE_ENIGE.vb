Option Explicit On

''' <summary>
''' One recordset at a time over the connection: SELECTSQL opens it (editable or read-only),
''' CLOSE closes it; each CLOSE has to come before the next SELECTSQL.
''' </summary>
Public Class IBK_BASE_ENIGE

    Private con As ADODB.Connection
    Private rs As ADODB.Recordset

    Sub New(ByVal connection As ADODB.Connection)
        con = connection
    End Sub

    Sub SELECTSQL(ByVal sql As String, ByVal editable As Boolean)
        rs = New ADODB.Recordset
        If editable Then
            rs.Open(sql, con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Else
            rs.Open(sql, con)
        End If
    End Sub

    ReadOnly Property EOF() As Boolean
        Get
            Return rs.EOF
        End Get
    End Property

    Function GETVALUE(ByVal name As String) As Object
        Return rs.Fields(name).Value
    End Function

    Sub SETVALUE(ByVal name As String, ByVal value As Object)
        rs.Fields(name).Value = value
    End Sub

    'Заполняет поле новой строки после INSERT
    Sub MODIFY(ByVal name As String, ByVal value As Object)
        SETVALUE(name, value)
    End Sub

    Sub INSERT()
        rs.AddNew()
    End Sub

    'Без изменений ничего не пишет
    Sub UPDATE()
        rs.Update()
    End Sub

    Sub MOVENEXT()
        rs.MoveNext()
    End Sub

    Sub MOVEFIRST()
        rs.MoveFirst()
    End Sub

    Sub CLOSE()
        If rs Is Nothing Then Exit Sub
        rs.Close()
        rs = Nothing
    End Sub

End Class
