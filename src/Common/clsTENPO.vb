Namespace clsTENPO

    ''' <summary>The store master (TENPO).</summary>
    Public Class mclsTENPO
        ''' <summary>
        ''' A store row. fnc店舗_get takes its key from mintKAISYA and mintCD at index 0 and fills the
        ''' other three fields there.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
            Dim mintGRUP As Integer
            Dim mintBUKACD As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mudtTENPO(0) As Data

        ''' <summary>Fills dt with the company's stores (CD, NM) in code order.</summary>
        Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dt As DataTable) As Boolean
            dt.Clear()
            ' Clears first so repeated calls don't append. True when the company has at least one
            ' store.
            Return clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT CD, NM FROM TENPO WHERE KAISYA = :kaisya ORDER BY CD", "kaisya", mintKAISYA) > 0
        End Function

        ''' <summary>Reads store mudtTENPO(0).mintCD of company mudtTENPO(0).mintKAISYA; True when found.</summary>
        Public Function fnc店舗_get() As Boolean
            Dim dt As New DataTable
            ' The company comes from mudtTENPO(0), not from mintKAISYA, which only the list query
            ' uses.
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT NM, GRUP, BUKACD FROM TENPO WHERE KAISYA = :kaisya AND CD = :cd",
                "kaisya", mudtTENPO(0).mintKAISYA, "cd", mudtTENPO(0).mintCD)
            ' On a miss, the name, group and BUKACD keep their earlier values.
            If dt.Rows.Count = 0 Then Return False
            mudtTENPO(0).mstrNM = CStr(dt.Rows(0)("NM"))
            mudtTENPO(0).mintGRUP = CInt(dt.Rows(0)("GRUP"))
            mudtTENPO(0).mintBUKACD = CInt(dt.Rows(0)("BUKACD"))
            Return True
        End Function
    End Class

End Namespace
