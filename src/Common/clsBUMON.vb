Namespace clsBUMON

    ''' <summary>The item master (BUMON).</summary>
    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer

        ''' <summary>Fills dt with the company's codes and names (CD, NM) in code order.</summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dt As DataTable) As Boolean
            dt.Clear()
            Return clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT CD, NM FROM BUMON WHERE KAISYA = :kaisya ORDER BY CD", "kaisya", mintKaisya) > 0
        End Function
    End Class

End Namespace
