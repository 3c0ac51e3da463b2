Namespace clsSYSTM

    ''' <summary>The company's system record (SYSTM).</summary>
    Public Class mclsSYSTM
        ''' <summary>
        ''' The company's system row, always kept at index 0.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
            Dim mintIDBAN As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mbln有効(20) As Boolean
        Public mudtSYSTM(0) As Data

        ''' <summary>The company: mintKaisya, or mudtSYSTM(0).mintKAISYA while mintKaisya is 0.</summary>
        Private Function fnc会社() As Integer
            ' A nonzero mintKaisya wins. With mintKaisya 0 and mudtSYSTM(0).mintKAISYA 3, company
            ' 3 is used. With mintKaisya 5, company 5 is used whatever the array holds.
            Return If(mintKaisya <> 0, mintKaisya, mudtSYSTM(0).mintKAISYA)
        End Function

        Public Sub subシステム_Clear_All()
            ' Afterwards mudtSYSTM(0).mintKAISYA is 0, so with mintKaisya also 0 the lookup is for
            ' company 0.
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the company's row into mudtSYSTM(0); True when found.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dt As New DataTable
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT KAISYA, HAJIME, SIME, IDBAN FROM SYSTM WHERE KAISYA = :kaisya", "kaisya", fnc会社())
            If dt.Rows.Count = 0 Then Return False
            ' Cleared only after a row was found; a miss leaves the earlier contents in place.
            ReDim mudtSYSTM(0)
            With dt.Rows(0)
                mudtSYSTM(0).mintKAISYA = CInt(.Item("KAISYA"))
                mudtSYSTM(0).mintHAJIME = CInt(.Item("HAJIME"))
                mudtSYSTM(0).mintSIME = CInt(.Item("SIME"))
                mudtSYSTM(0).mintIDBAN = CInt(.Item("IDBAN"))
            End With
            Return True
        End Function

        ''' <summary>Writes mudtSYSTM(0) back to the company's row; True on success.</summary>
        Public Function fncシステム_変更() As Boolean
            Try
                With mudtSYSTM(0)
                    ' True only when exactly one row changed. A missing company row gives 0 rows
                    ' and False rather than an exception. KAISYA itself is never updated.
                    Return clsCommDB.mclsCommDB.Execute(mcnnMate, Nothing, "UPDATE SYSTM SET HAJIME = :hajime, SIME = :sime, IDBAN = :idban WHERE KAISYA = :kaisya",
                        "hajime", .mintHAJIME, "sime", .mintSIME, "idban", .mintIDBAN, "kaisya", fnc会社()) = 1
                End With
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
