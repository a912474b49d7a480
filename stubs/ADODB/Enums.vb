' Stands in for the ADODB library (Microsoft ActiveX Data Objects / Jet OLE DB): the cursor and
' lock types the program passes to Recordset.Open.
Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

End Namespace
