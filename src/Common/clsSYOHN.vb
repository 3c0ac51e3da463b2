Namespace clsSYOHN

    ''' <summary>The product master (SYOHN) and the stock of a part number (ZAITZ).</summary>
    Public Class ProductService
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngCD As Long
            Dim mstrNM As String
            Dim mintMAKER As Integer
            Dim mstrHINBAN As String
            Dim mintKISETU As Integer
            Dim mintBUMON As Integer
            Dim mintCOLONO As Integer
            Dim mintSIZENO As Integer
            Dim mintSSDATE As Integer
        End Structure

        Private Const C_項目 As String = "CD, NM, MAKER, HINBAN, KISETU, BUMON, COLONO, SIZENO, SSDATE"

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mstrHINBAN As String
        Public mudtSYOHN(0) As Data

        ''' <summary>
        ''' The first product of the WHERE clause: the row of store mudtSYOHN(0).mintTENPO, else
        ''' the row of store 0, read into mudtSYOHN(0).
        ''' </summary>
        Private Function fnc読込(ByVal strWhere As String, ByVal strKey As String, ByVal objKey As Object) As Boolean
            Dim dt As New DataTable
            clsCommDB.mclsCommDB.Fill(mcnnMate, dt, "SELECT " & C_項目 & " FROM SYOHN WHERE KAISYA = :kaisya AND TENPO IN (0, :tenpo) AND " & strWhere &
                " ORDER BY (TENPO = 0), CD LIMIT 1", "kaisya", mudtSYOHN(0).mintKAISYA, "tenpo", mudtSYOHN(0).mintTENPO, strKey, objKey)
            If dt.Rows.Count = 0 Then Return False
            With dt.Rows(0)
                mudtSYOHN(0).mlngCD = CLng(.Item("CD"))
                mudtSYOHN(0).mstrNM = CStr(.Item("NM"))
                mudtSYOHN(0).mintMAKER = CInt(.Item("MAKER"))
                mudtSYOHN(0).mstrHINBAN = CStr(.Item("HINBAN"))
                mudtSYOHN(0).mintKISETU = CInt(.Item("KISETU"))
                mudtSYOHN(0).mintBUMON = CInt(.Item("BUMON"))
                mudtSYOHN(0).mintCOLONO = CInt(.Item("COLONO"))
                mudtSYOHN(0).mintSIZENO = CInt(.Item("SIZENO"))
                mudtSYOHN(0).mintSSDATE = CInt(.Item("SSDATE"))
            End With
            Return True
        End Function

        ''' <summary>Reads product (JAN) mudtSYOHN(0).mlngCD; True when found.</summary>
        Public Function fnc商品_get() As Boolean
            Return fnc読込("CD = :cd", "cd", mudtSYOHN(0).mlngCD)
        End Function

        ''' <summary>Reads the first product of part number mudtSYOHN(0).mstrHINBAN; True when found.</summary>
        Public Function fnc品番検索() As Boolean
            Return fnc読込("HINBAN = :hinban", "hinban", If(mudtSYOHN(0).mstrHINBAN, "").Trim)
        End Function

        ''' <summary>
        ''' Fills dt with the current stock of every SKU of part number mstrHINBAN per store
        ''' (TENPO, COLONO, SIZENO, CD = JAN, ZKOSU).
        ''' </summary>
        Public Function Fnc品番在庫一括取得(ByVal dt As DataTable) As Boolean
            dt.Clear()
            Return clsCommDB.mclsCommDB.Fill(mcnnMate, dt,
                "SELECT Z.TENPO, S.COLONO, S.SIZENO, S.CD, Z.ZKOSU FROM ZAITZ Z JOIN SYOHN S ON S.KAISYA = Z.KAISYA AND S.CD = Z.SYOHN" &
                " AND S.TENPO = (SELECT MAX(S2.TENPO) FROM SYOHN S2 WHERE S2.KAISYA = Z.KAISYA AND S2.CD = Z.SYOHN AND S2.TENPO IN (0, Z.TENPO))" &
                " WHERE Z.KAISYA = :kaisya AND S.HINBAN = :hinban ORDER BY Z.TENPO, S.COLONO, S.SIZENO",
                "kaisya", mintKaisya, "hinban", If(mstrHINBAN, "").Trim) > 0
        End Function
    End Class

End Namespace
