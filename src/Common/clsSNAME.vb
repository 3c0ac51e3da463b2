Namespace clsSNAME

    ''' <summary>The name master (SNAME): MAIN 3 season, 6 size, 8 colour.</summary>
    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mintMain As Integer

        ''' <summary>Fills dt with the codes and names (CD, NM) of group mintMain in code order.</summary>
        Public Function fncSNAME_DataTable_Get_NM(ByVal dt As DataTable) As Boolean
            dt.Clear()
            Return clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT CD, NM FROM SNAME WHERE KAISYA = :kaisya AND MAIN = :main ORDER BY CD",
                "kaisya", mintKaisya, "main", mintMain) > 0
        End Function
    End Class

End Namespace
