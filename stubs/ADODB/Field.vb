' Stands in for the ADODB library (Microsoft ActiveX Data Objects / Jet OLE DB): one field of the
' recordset's current row.
Namespace ADODB

    Public Class Field

        Private ReadOnly rs As Recordset
        Private ReadOnly index As Integer

        Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
            Me.rs = rs
            Me.index = index
        End Sub

        Public Property Value As Object
            Get
                Return rs.GetValue(index)
            End Get
            Set(ByVal v As Object)
                rs.SetValue(index, v)
            End Set
        End Property

    End Class

End Namespace
