Namespace clsMAKER

    ''' <summary>The brand master (MAKER).</summary>
    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer

        ''' <summary>Fills dt with the company's codes and names (CD, NM) in code order.</summary>
        Public Function fncSQL_DataTable_DataGridIndex_Get(ByVal dt As DataTable) As Boolean
            dt.Clear()
            Return clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT CD, NM FROM MAKER WHERE KAISYA = :kaisya ORDER BY CD", "kaisya", mintKaisya) > 0
        End Function
    End Class

End Namespace
