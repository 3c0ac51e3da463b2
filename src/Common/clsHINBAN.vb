Namespace clsHINBAN

    ''' <summary>The part-number master (HINBAN).</summary>
    Public Class mclsHINBAN
        ''' <summary>
        ''' Only Fnc品番_Get fills this, always at index 0.
        ''' </summary>
        Public Structure Data
            Dim mstrHINBAN_Nm As String
            Dim mintKISETU As Integer
            Dim mintITEM As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintMAKER As Integer
        Public mstrHINBAN As String
        Public mstrHINBAN_NM As String
        Public mudtHINBAN(0) As Data

        ''' <summary>
        ''' Shared lookup for Fnc品番_Get and Fnc品番_Check. The part number is trimmed and Nothing
        ''' becomes empty. Returns the first matching row, or Nothing when there is none.
        ''' </summary>
        Private Function fnc読込() As DataRow
            Dim dt As New DataTable
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT NM, KISETU, ITEM FROM HINBAN WHERE KAISYA = :kaisya AND MAKER = :maker AND HINBAN = :hinban",
                "kaisya", mintKAISYA, "maker", mintMAKER, "hinban", If(mstrHINBAN, "").Trim)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        ''' <summary>Reads part mstrHINBAN of brand mintMAKER into mudtHINBAN(0); True when found.</summary>
        Public Function Fnc品番_Get() As Boolean
            Dim dr As DataRow = fnc読込()
            If dr Is Nothing Then Return False
            ' Resets the array to one fresh element before filling it, and only once a row was
            ' found; a miss leaves the older contents.
            ReDim mudtHINBAN(0)
            mudtHINBAN(0).mstrHINBAN_Nm = CStr(dr("NM"))
            mudtHINBAN(0).mintKISETU = CInt(dr("KISETU"))
            mudtHINBAN(0).mintITEM = CInt(dr("ITEM"))
            Return True
        End Function

        ''' <summary>Checks part mstrHINBAN of brand mintMAKER; its name goes to mstrHINBAN_NM.</summary>
        Public Function Fnc品番_Check() As Boolean
            Dim dr As DataRow = fnc読込()
            If dr Is Nothing Then Return False
            ' Unlike Fnc品番_Get, only the name is kept and mudtHINBAN is left as it was.
            mstrHINBAN_NM = CStr(dr("NM"))
            Return True
        End Function
    End Class

End Namespace
