Namespace Frm集計明細

    ''' <summary>
    ''' The suite's aggregation: shown with ShowDialog, it sums the sales lines (URTZM.KOSU) per date,
    ''' store and product under the conditions the caller set (gPara基本, the store and item sets,
    ''' gstrHINBANFrom/To) into gudtOutTable_1, then closes.
    ''' </summary>
    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>An output item: its order (intGroup) and its range condition.</summary>
        Public Structure Para基本
            ''' <summary>
            ''' blnWhereFlag adds the element's condition to sub集計; lngFrom and lngTo are inclusive
            ''' and pass through CInt, so values outside the Integer range raise OverflowException.
            ''' </summary>
            Dim intGroup As Integer
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
        End Structure

        Public Structure Para取得
            Dim blnGetFlag As Boolean
            Dim intTotal41 As Integer
        End Structure

        Public Structure Para明細
            Dim blnGetFlag As Boolean
        End Structure

        Public Structure Paraヒント
            Dim strHinto As String
        End Structure

        Public gcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        ''' <summary>
        ''' sub集計 reads only elements 1 (U.SDATE), 3 (U.TENPO), 6 (S.BUMON) and 26 (S.HINBAN).
        ''' </summary>
        Public gPara基本(40) As Para基本
        Public gPara取得(60) As Para取得
        Public gPara明細(10) As Para明細
        Public gParaヒント(20) As Paraヒント
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String
        Public mblnTenpoFree As Boolean
        ''' <summary>
        ''' Only the first mintTENPO_Free_MAX codes are used, and only when mblnTenpoFree and
        ''' gPara基本(3).blnWhereFlag are both True. A larger count simply takes the whole array.
        ''' </summary>
        Public mudtTENPO_SET() As Integer
        Public mintTENPO_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        ''' <summary>
        ''' Works the same way as mudtTENPO_SET, for the BUMON condition under gPara基本(6).
        ''' </summary>
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public gudtOutTable_1 As New DataTable

        Private ReadOnly lblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

        Public Sub New()
            Me.Text = "集計"
            Me.ClientSize = New Size(300, 80)
            Me.Controls.Add(lblMsg)
            ' Every instance starts from the same cleared parameters, so callers set only the
            ' conditions they need.
            subPara_new()
        End Sub

        ''' <summary>Resets every parameter.</summary>
        Public Sub subPara_new()
            ' ReDim without Preserve leaves every element at its default, so all flags are False
            ' and all ranges 0.
            ReDim gPara基本(40), gPara取得(60), gPara明細(10), gParaヒント(20)
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            mblnTenpoFree = False
            mudtTENPO_SET = New Integer() {}
            mintTENPO_Free_MAX = 0
            mblnBumonFree = False
            mudtBUMON_SET = New Integer() {}
            mintBUMON_Free_MAX = 0
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' The label shows mstrMsg_1 only when FncGET_MSG returns True; otherwise it stays
            ' blank.
            If gobjCommDB.FncGET_MSG(37, 37) Then lblMsg.Text = gobjCommDB.mstrMsg_1
            ' Lets the form paint its message before sub集計 blocks the UI thread with the query.
            Application.DoEvents()
            sub集計()
            ' Setting DialogResult closes a form shown with ShowDialog as soon as the sum is done.
            Me.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>Sums KOSU into gudtOutTable_1 (GDATE, GTENPO, GSYOHN, TOT1_KOSU), one store and product's rows together.</summary>
        Private Sub sub集計()
            Dim strWhere As String = " WHERE U.KAISYA = :kaisya"
            Dim strSyohn As String = ""
            Dim cmd As New OracleCommand("", gcnnMate)
            cmd.Parameters.AddWithValue("kaisya", CInt(gobjCommDB.Xml初期設定.Xml会社))
            If gPara基本(1).blnWhereFlag Then
                strWhere &= " AND U.SDATE BETWEEN :date_s AND :date_e"
                cmd.Parameters.AddWithValue("date_s", CInt(gPara基本(1).lngFrom))
                cmd.Parameters.AddWithValue("date_e", CInt(gPara基本(1).lngTo))
            End If
            If gPara基本(3).blnWhereFlag Then
                If mblnTenpoFree Then
                    strWhere &= " AND U.TENPO = ANY(:tenpo_set)"
                    cmd.Parameters.AddWithValue("tenpo_set", mudtTENPO_SET.Take(mintTENPO_Free_MAX).ToArray())
                Else
                    strWhere &= " AND U.TENPO BETWEEN :tenpo_s AND :tenpo_e"
                    cmd.Parameters.AddWithValue("tenpo_s", CInt(gPara基本(3).lngFrom))
                    cmd.Parameters.AddWithValue("tenpo_e", CInt(gPara基本(3).lngTo))
                End If
            End If
            If gPara基本(6).blnWhereFlag Then
                If mblnBumonFree Then
                    strSyohn &= " AND S.BUMON = ANY(:bumon_set)"
                    cmd.Parameters.AddWithValue("bumon_set", mudtBUMON_SET.Take(mintBUMON_Free_MAX).ToArray())
                Else
                    strSyohn &= " AND S.BUMON BETWEEN :bumon_s AND :bumon_e"
                    cmd.Parameters.AddWithValue("bumon_s", CInt(gPara基本(6).lngFrom))
                    cmd.Parameters.AddWithValue("bumon_e", CInt(gPara基本(6).lngTo))
                End If
            End If
            If gPara基本(26).blnWhereFlag Then
                strSyohn &= " AND S.HINBAN BETWEEN :hinban_s AND :hinban_e"
                cmd.Parameters.AddWithValue("hinban_s", If(gstrHINBANFrom, ""))
                cmd.Parameters.AddWithValue("hinban_e", If(gstrHINBANTo, ""))
            End If
            ' The SYOHN check is added only when a product condition exists, so without one, lines
            ' are counted whatever their product row.
            If strSyohn <> "" Then
                ' The product of a store is its own row, else the row of store 0.
                strWhere &= " AND EXISTS (SELECT 1 FROM SYOHN S WHERE S.KAISYA = U.KAISYA AND S.CD = U.SYOHN" &
                    " AND S.TENPO = (SELECT MAX(S2.TENPO) FROM SYOHN S2 WHERE S2.KAISYA = U.KAISYA AND S2.CD = U.SYOHN AND S2.TENPO IN (0, U.TENPO))" & strSyohn & ")"
            End If
            ' The ORDER BY keeps each store and product's dates together; the GROUP BY gives one
            ' row per date, store and product.
            cmd.CommandText = "SELECT U.SDATE AS GDATE, U.TENPO AS GTENPO, U.SYOHN AS GSYOHN, SUM(U.KOSU) AS TOT1_KOSU FROM URTZM U" &
                strWhere & " GROUP BY U.SDATE, U.TENPO, U.SYOHN ORDER BY U.TENPO, U.SYOHN, U.SDATE"
            ' A fresh table each run, so nothing from an earlier aggregation remains in
            ' gudtOutTable_1.
            gudtOutTable_1 = New DataTable
            Call New OracleDataAdapter(cmd).Fill(gudtOutTable_1)
        End Sub
    End Class

End Namespace
