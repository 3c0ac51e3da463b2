Namespace clsTANTO

    ''' <summary>The operator master (TANTO).</summary>
    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String
        Public mintPassWord As Integer
        Public mintLevel As Integer

        ''' <summary>Reads operator mlngCD of company mintKAISYA; True when found.</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim dt As New DataTable
            ' Looks up by company and code together.
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT NM, PASSWORD, LVL FROM TANTO WHERE KAISYA = :kaisya AND CD = :cd",
                "kaisya", mintKAISYA, "cd", mlngCD)
            ' On a miss, the name, password and level keep whatever values they held before.
            If dt.Rows.Count = 0 Then Return False
            mstrTANTO_Name = CStr(dt.Rows(0)("NM"))
            ' The password is kept as an integer, the same type mFrmPassWord returns.
            mintPassWord = CInt(dt.Rows(0)("PASSWORD"))
            mintLevel = CInt(dt.Rows(0)("LVL"))
            Return True
        End Function
    End Class

End Namespace
