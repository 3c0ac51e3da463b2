Namespace clsBUNPAI

    ''' <summary>Allocation and transfer records (BUNPAI), keyed by company, kind (BFLAG) and slip (DENP).</summary>
    Public Class mclsBUNPAI
        ''' <summary>
        ''' One line of a record as read and written. The key columns and SDATE, TNMTNO and PGMID
        ''' are not here; the writers take them from the class fields.
        ''' </summary>
        Public Structure Data
            Dim mintTENPO As Integer
            Dim mintMGYO As Integer
            Dim mintGYO As Integer
            Dim mstrHINBAN As String
            Dim mintCOLONO As Integer
            Dim mintSIZENO As Integer
            Dim mlngJAN As Long
            Dim mintOUTTENPO As Integer
            Dim mintKOSU As Integer
            Dim mintPRDATE As Integer
        End Structure

        ''' <summary>
        ''' Read, delete and replace all share this WHERE clause, so they touch exactly the rows of
        ''' the current mintKAISYA, mintBFLAG and mintDENP. The parameter names passed with it must
        ''' stay kaisya, bflag and denp.
        ''' </summary>
        Private Const C_キー As String = " WHERE KAISYA = :kaisya AND BFLAG = :bflag AND DENP = :denp"

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintBFLAG As Integer
        Public mintDENP As Integer
        Public mintSDATE As Integer
        Public mintTNMTNO As Integer
        Public mstrPGMID As String
        Public mbln有効(20) As Boolean
        ''' <summary>
        ''' Starts as an empty array (upper bound -1). Fnc分配_Read sizes it to the rows read. A
        ''' caller building lines for an insert must size it itself, keeping at least mintBUNPAI_Max
        ''' elements.
        ''' </summary>
        Public mudtBUNPAI(-1) As Data
        ''' <summary>
        ''' Count of lines the writers insert. It is used instead of the array length, so after
        ''' filling mudtBUNPAI by hand the caller must set it too.
        ''' </summary>
        Public mintBUNPAI_Max As Integer

        ''' <summary>Reads the record's lines (and the condition, when one is given) into mudtBUNPAI; True when any exist.</summary>
        Public Function Fnc分配_Read(ByVal strCond As String) As Boolean
            Dim dt As New DataTable
            ' strCond is appended as raw SQL after AND, so it can name only BUNPAI columns and
            ' cannot use bind parameters. Nothing or empty adds no condition.
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT * FROM BUNPAI" & C_キー & If(String.IsNullOrEmpty(strCond), "", " AND " & strCond) & " ORDER BY GYO",
                "kaisya", mintKAISYA, "bflag", mintBFLAG, "denp", mintDENP)
            ' With no rows this becomes ReDim (-1), an empty array, which matches the
            ' mintBUNPAI_Max of 0 set below.
            ReDim mudtBUNPAI(dt.Rows.Count - 1)
            For i As Integer = 0 To dt.Rows.Count - 1
                With dt.Rows(i)
                    ' Each conversion expects a non-null column. This method has no Try, so a
                    ' conversion error reaches the caller.
                    mudtBUNPAI(i).mintTENPO = CInt(.Item("TENPO"))
                    mudtBUNPAI(i).mintMGYO = CInt(.Item("MGYO"))
                    mudtBUNPAI(i).mintGYO = CInt(.Item("GYO"))
                    mudtBUNPAI(i).mstrHINBAN = CStr(.Item("HINBAN"))
                    mudtBUNPAI(i).mintCOLONO = CInt(.Item("COLONO"))
                    mudtBUNPAI(i).mintSIZENO = CInt(.Item("SIZENO"))
                    mudtBUNPAI(i).mlngJAN = CLng(.Item("JAN"))
                    mudtBUNPAI(i).mintOUTTENPO = CInt(.Item("OUTTENPO"))
                    mudtBUNPAI(i).mintKOSU = CInt(.Item("KOSU"))
                    mudtBUNPAI(i).mintPRDATE = CInt(.Item("PRDATE"))
                End With
            Next
            mintBUNPAI_Max = dt.Rows.Count
            Return dt.Rows.Count > 0
        End Function

        ''' <summary>Inserts lines 0 .. mintBUNPAI_Max-1 with the header fields; True on success.</summary>
        Public Function fnc分配_新規() As Boolean
            Return fnc書込(False)
        End Function

        ''' <summary>Replaces the record's lines with lines 0 .. mintBUNPAI_Max-1; True on success.</summary>
        Public Function fnc分配_変更() As Boolean
            Return fnc書込(True)
        End Function

        ''' <summary>Deletes the record; True on success.</summary>
        Public Function fnc分配_削除() As Boolean
            Try
                ' Runs without a transaction on its own statement. Any exception, including a lost
                ' connection, comes back as False.
                clsCommDB.mclsCommDB.Execute(mcnnMate, Nothing, "DELETE FROM BUNPAI" & C_キー, "kaisya", mintKAISYA, "bflag", mintBFLAG, "denp", mintDENP)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Shared body of insert and replace. With blnDelete the old lines are removed first,
        ''' inside the same transaction as the inserts. A failure in any insert therefore also
        ''' undoes the delete, and the record keeps its previous lines.
        ''' </summary>
        Private Function fnc書込(ByVal blnDelete As Boolean) As Boolean
            Dim tran As OracleTransaction = mcnnMate.BeginTransaction()
            Try
                If blnDelete Then
                    clsCommDB.mclsCommDB.Execute(mcnnMate, tran, "DELETE FROM BUNPAI" & C_キー, "kaisya", mintKAISYA, "bflag", mintBFLAG, "denp", mintDENP)
                End If
                ' GYO is written as stored in each line, not renumbered from i; lines read with
                ' GYO 1, 2, 5 are written back as 1, 2, 5.
                For i As Integer = 0 To mintBUNPAI_Max - 1
                    With mudtBUNPAI(i)
                        clsCommDB.mclsCommDB.Execute(mcnnMate, tran,
                            "INSERT INTO BUNPAI (KAISYA, BFLAG, DENP, GYO, SDATE, TENPO, MGYO, HINBAN, COLONO, SIZENO, JAN, OUTTENPO, KOSU, PRDATE, TNMTNO, PGMID)" &
                            " VALUES (:kaisya, :bflag, :denp, :gyo, :sdate, :tenpo, :mgyo, :hinban, :colono, :sizeno, :jan, :outtenpo, :kosu, :prdate, :tnmtno, :pgmid)",
                            "kaisya", mintKAISYA, "bflag", mintBFLAG, "denp", mintDENP, "gyo", .mintGYO, "sdate", mintSDATE, "tenpo", .mintTENPO,
                            "mgyo", .mintMGYO, "hinban", If(.mstrHINBAN, ""), "colono", .mintCOLONO, "sizeno", .mintSIZENO, "jan", .mlngJAN,
                            "outtenpo", .mintOUTTENPO, "kosu", .mintKOSU, "prdate", .mintPRDATE, "tnmtno", mintTNMTNO, "pgmid", If(mstrPGMID, ""))
                    End With
                Next
                tran.Commit()
                Return True
            Catch ex As Exception
                ' Undoes the delete and every insert made so far; the caller sees only False.
                tran.Rollback()
                Return False
            End Try
        End Function
    End Class

End Namespace
