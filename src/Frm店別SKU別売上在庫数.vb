' Shows a grid for the one product code typed into mFrmSK5017.txt品番From. The grid has a total row,
' one row per store, and a sales and a stock column for each color and size of that product. Load
' builds the store rows in mdtb明細 from gdtbTenpo, filtered by store group. Shown sets up the
' header and function keys, then calls fnc明細集計. That function runs the minimized mFrm集計明細 dialog
' over the chosen date range, merges its sales with the stock read through ProductObj, and binds
' mdtb明細 to mrs表7明細. subAddColumns adds each new color/size pair to both the grid template and
' mdtb明細, keeping the two aligned column for column.
Option Strict On
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors

Public Class Frm店別SKU別売上在庫数
    Private mdtb合計 As New DataTable
    ''' <summary>
    ''' Grid source. Column 0 is 店舗CD and column 1 is 店舗名, followed by a 売/在 pair for each
    ''' color/size. Row 0 is the total row with 店舗CD 0; the rows after it follow mdtb店舗 in the same
    ''' order.
    ''' </summary>
    Private mdtb明細 As New DataTable
    ''' <summary>
    ''' Work table keyed on (店舗, カラー, サイズ). 店舗 is always 0 here, so it holds one row per color/size
    ''' pair and is used to list and order the pairs.
    ''' </summary>
    Private mdtbTTL As New DataTable
    ''' <summary>
    ''' Set by the caller through ProSelRow and passed on unchanged to the F10 and F11 forms.
    ''' </summary>
    Private SelRow As DataRow
    Private mFrm集計明細 As New Frm集計明細.mFrm集計明細

    Private mobjTemplate As New Template
    ''' <summary>
    ''' Editor taken from the template's first cell at load and given to every cell that
    ''' subAddColumns adds later.
    ''' </summary>
    Private mobjEditor As GridEditor
    ''' <summary>
    ''' Color of the last column pair added, and the template column where that color's header merge
    ''' starts.
    ''' </summary>
    Private mintColor As Integer
    Private mintCol As Integer

    ''' <summary>
    ''' Stores kept after the group filter. Not cleared, so its columns are added only once.
    ''' </summary>
    Private mdtb店舗 As New DataTable
    ''' <summary>
    ''' Grid row indexes of kept stores whose 部課CD is 1; Shown paints these rows with gColB本店.
    ''' </summary>
    Private mintJigyobu() As Integer
    ''' <summary>
    ''' Groups a store must belong to be kept. Nothing means no store is kept.
    ''' </summary>
    Private mintGroup() As Integer
    Private mdtb商品在庫 As New DataTable
    Public mint基準日 As Integer

    Private Sub Frm店別SKU別売上在庫数_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            ' Holding Shift switches the function panel to mode 2 until KeyUp restores mode 1.
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 is 112, so subtracting 111 passes F1 to F24 to CntFP as 1 to 24.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub
    Private Sub Frm店別SKU別売上在庫数_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        e.Handled = True
    End Sub
    Public WriteOnly Property ProSelRow() As DataRow
        Set(ByVal Value As DataRow)
            SelRow = Value
        End Set
    End Property

    Private Sub Frm店別SKU別売上在庫数_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim AryMAction(0) As GrapeCity.Win.ElTabelle.MKeyAction
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Redraw stays off for the whole of Load and is turned back on in Shown once data is
        ' bound.
        mrs表7明細.Redraw = False
        mintColor = 0
        mintCol = 0

        mrs表7明細.Visible = False
        ' Grid position comes from gudt項目Data; when the flag is 0 the grid stays hidden.
        If gudt項目Data(C_表7明細).mintFlag <> 0 Then
            mrs表7明細.Visible = True
            mrs表7明細.Top = gudt項目Data(C_表7明細).mintPosY
            mrs表7明細.Left = gudt項目Data(C_表7明細).mintPosX
        End If
        mrs表7明細.CornerHeaders.SetColumnWidth(0, 100)

        '*** ｺﾋﾟﾝｸﾞ用 *************************************************
        mobjTemplate = mrs表7明細.Template
        ' Kept so that cells added later by subAddColumns use this same editor.
        mobjEditor = mrs表7明細.Template.Cells(0, 0).Editor
        '**********************************************************

        mobjTemplate.ColumnHeaders.MaxColumns = 1
        mobjTemplate.Cells.MaxColumns = 1
        '*** ｺﾋﾟﾝｸﾞ用 *************************************************
        mrs表7明細.Template = mobjTemplate
        '**********************************************************

        mdtb明細.Clear()
        Dim drMeisai As DataRow
        Dim jj As Integer
        Dim ii As Integer
        ' Removed from the last column down so the indexes still to be visited stay valid.
        For ii = mdtb明細.Columns.Count - 1 To 0 Step -1
            mdtb明細.Columns.Remove(mdtb明細.Columns(ii).ColumnName)
        Next
        mdtb明細.Columns.Add("店舗CD", System.Type.GetType("System.Int32"))
        mdtb明細.Columns.Add("店舗名", System.Type.GetType("System.String"))

        ' Total row with store code 0; it is always row 0 of the grid.
        drMeisai = mdtb明細.NewRow
        drMeisai("店舗CD") = 0
        drMeisai("店舗名") = "ＴＴＬ"
        mdtb明細.Rows.Add(drMeisai)
        '============================================
        '                   (店舗クラスを使用)
        '============================================
        '・表示単位=10(ｸﾞﾙｰﾌﾟ) or (表示単位=1(直接指定)
        '    ->店舗ｸﾞﾙｰﾌﾟ
        If mdtb店舗.Columns.Count = 0 Then
            mdtb店舗.Columns.Add("店舗CD", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("部課CD", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("店舗名", System.Type.GetType("System.String"))
        End If


        ' Code 99999 with unit 10 or 11 takes every group ticked on the store selection screen.
        ' Otherwise only the group of the store in txt店舗From is used, and CType throws if that
        ' text is not numeric.
        If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
            For jj = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                If gFrm店舗選択.mudtGROUP_SET(jj).blnGSEL Then
                    ' Grows by one slot for each ticked group; ReDim Preserve keeps the earlier
                    ' entries.
                    If mintGroup Is Nothing Then
                        ReDim mintGroup(0)
                    Else
                        ReDim Preserve mintGroup(mintGroup.Length)
                    End If
                    mintGroup(mintGroup.Length - 1) = gFrm店舗選択.mudtGROUP_SET(jj).intGroup
                End If
            Next

        Else
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CType(mFrmSK5017.txt店舗From.Text, Integer)
            ' If the store is not found, mintGroup stays Nothing and the loop below keeps no
            ' store.
            If gobjTenpo.fnc店舗_get() Then
                ReDim mintGroup(0)
                mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP
            End If
        End If

        '・それ以外
        '    ->店舗
        For ii = 0 To gdtbTenpo.Rows.Count - 1
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CType(gdtbTenpo.Rows(ii)("CD"), Integer)
            If gobjTenpo.fnc店舗_get() = True Then
                ' With no group list the loop ends at the first store found, so only the TTL row
                ' remains.
                If mintGroup Is Nothing Then
                    Exit For
                End If
                'ｸﾞﾙｰﾌﾟﾁｪｯｸ
                For jj = 0 To mintGroup.Length - 1
                    If gobjTenpo.mudtTENPO(0).mintGRUP = mintGroup(jj) Then
                        Exit For
                    End If
                Next
                If jj > mintGroup.Length - 1 Then
                    Continue For
                End If

                If gobjTenpo.mudtTENPO(0).mintBUKACD = 1 Then
                    If mintJigyobu Is Nothing Then
                        ReDim mintJigyobu(0)
                    Else
                        ReDim Preserve mintJigyobu(mintJigyobu.Length)
                    End If
                    ' mdtb店舗.Rows.Count + 1 is the grid row this store is about to get, because
                    ' TTL holds row 0. For example, the third store kept lands at row 3.
                    mintJigyobu(mintJigyobu.Length - 1) = mdtb店舗.Rows.Count + 1
                End If

                ' Each store goes into mdtb店舗 and mdtb明細 together and in the same order;
                ' mintJigyobu and subAddColumns depend on this.
                Dim dr As DataRow
                dr = mdtb店舗.NewRow
                dr("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                dr("ｸﾞﾙｰﾌﾟ") = gobjTenpo.mudtTENPO(0).mintGRUP
                dr("部課CD") = gobjTenpo.mudtTENPO(0).mintBUKACD
                dr("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mdtb店舗.Rows.Add(dr)

                drMeisai = mdtb明細.NewRow
                drMeisai("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                drMeisai("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mdtb明細.Rows.Add(drMeisai)
            End If
        Next


        ' Return starts cell editing in the grid.
        AryMAction(0) = GrapeCity.Win.ElTabelle.MKeyAction.EditStart
        mrs表7明細.Shortcuts.Add(Keys.Return, AryMAction)

    End Sub

    Private Sub Frm店別SKU別売上在庫数_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ii As Integer

        ' The form title comes from the memo of the grid's item definition.
        gHeaderTitle = gudt項目Data(C_表7明細).mstrMemo1.TrimEnd

        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Header captions 1 to 9 are copied from mFrmSK5017. Caption 11 takes the printer only
        ' when one is set.
        For ii = 1 To 9
            CntHP.mcntHP_NAME(ii) = mFrmSK5017.CntHP.mcntHP_NAME(ii)
        Next
        If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim) > 0 Then
            CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
        End If
        CntHP.mcntHP_Disp()

        CntFP.mcntFP_Init()
        ' F終了, FuncStockFollow and F店間移動 are enabled; F中止 and F表示 get captions but are disabled.
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        CntFP.mcntFPintF_FUNC(FuncStockFollow) = True
        CntFP.mcntFPstrL_NAME(FuncStockFollow) = "F" & FuncStockFollow
        CntFP.mcntFPstrB_NAME(FuncStockFollow) = "フォロー"
        CntFP.mcntFPcolBColor(FuncStockFollow) = ColorBStockFollow
        CntFP.mcntFPcolFColor(FuncStockFollow) = ColorFStockFollow
        CntFP.mcntFPintF_FUNC(F店間移動) = True
        CntFP.mcntFPstrL_NAME(F店間移動) = "F" & F店間移動
        CntFP.mcntFPstrB_NAME(F店間移動) = "店間移動"
        CntFP.mcntFPcolBColor(F店間移動) = gcolB店間移動
        CntFP.mcntFPcolFColor(F店間移動) = gcolF店間移動
        CntFP.mcntFPintF_FUNC(F表示) = False
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        CntFP.mcntFPstrB_NAME(F表示) = "表示"
        CntFP.mcntFPcolBColor(F表示) = gcolB表示
        CntFP.mcntFPcolFColor(F表示) = gcolF表示

        CntFP.cntsubFP_Disp(1)

        ' With no data the form has closed itself.
        If fnc明細集計() = False Then Exit Sub


        mrs表7明細.MRows(0).BackColor = gColBTTL
        ' A row is painted only when its index lies inside the grid.
        If mintJigyobu IsNot Nothing Then
            For ii = 0 To mintJigyobu.Length - 1
                If mrs表7明細.MRows.Count > mintJigyobu(ii) Then
                    mrs表7明細.MRows(mintJigyobu(ii)).BackColor = gColB本店
                End If
            Next
        End If
        mrs表7明細.Redraw = True
        mrs表7明細.Focus()
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim ii, jj As Integer

        ' The first Select handles close and clear. The second handles the form-opening and
        ' redisplay keys, and gblnErr_On being set stops it from running.
        Select Case e
            Case F終了  ' 戻る
                Me.Close()
            Case F中止  '全クリア
                mrs表7明細.Redraw = False
                ' The grid is detached before the figures change, so it is not updated cell by
                ' cell. Columns from index 2 on are the 売/在 pairs; they are zeroed before the
                ' totals are built again.
                mrs表7明細.DataSource = Nothing

                For jj = 0 To mdtb明細.Rows.Count - 1
                    For ii = 2 To mdtb明細.Columns.Count - 1
                        mdtb明細.Rows(jj)(ii) = 0
                    Next
                Next
                fnc明細集計()

                mrs表7明細.MRows(0).BackColor = gColBTTL
                mrs表7明細.Redraw = True
        End Select

        If gblnErr_On = True Then
            ' The error flag is reset here so the next key press is handled normally.
            gblnErr_On = False
            mrs表7明細.Focus()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Select Case e
            Case 5 ' F5
            Case 6 ' F6
            Case 7 ' F7
            Case 8 ' F8
            Case FuncStockFollow ' F10
                With gobjCommDB
                    ' Message 37 is shown while the next form loads. DoEvents lets it paint before
                    ' ShowDialog blocks.
                    If .FncGET_MSG(37, 37) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With

                '*** 変更 ********************************************************
                Application.DoEvents()
                Dim objFrm本部SKU在庫ﾌｫﾛｰ表 As New Frm本部SKU在庫ﾌｫﾛｰ表
                ' The caller's row is passed on as is; the form is disposed once its modal session
                ' ends.
                objFrm本部SKU在庫ﾌｫﾛｰ表.ProSelRow = SelRow
                objFrm本部SKU在庫ﾌｫﾛｰ表.ShowDialog()
                objFrm本部SKU在庫ﾌｫﾛｰ表.Dispose()
                objFrm本部SKU在庫ﾌｫﾛｰ表 = Nothing
                '*******************************************************************

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            Case F店間移動 ' F11
                With gobjCommDB
                    If .FncGET_MSG(37, 37) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With

                '*** 変更 ********************************************************
                Application.DoEvents()
                Dim objFrm店間SKU移動表 As New Frm店間SKU移動表
                objFrm店間SKU移動表.ProSelRow = SelRow
                objFrm店間SKU移動表.ShowDialog()
                objFrm店間SKU移動表.Dispose()
                objFrm店間SKU移動表 = Nothing
                '*******************************************************************

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            Case F表示  '表示
                mrs表7明細.Redraw = False
                ' Same reload as F中止, followed by giving focus back to the grid.
                mrs表7明細.DataSource = Nothing

                For jj = 0 To mdtb明細.Rows.Count - 1
                    For ii = 2 To mdtb明細.Columns.Count - 1
                        mdtb明細.Rows(jj)(ii) = 0
                    Next
                Next
                fnc明細集計()

                mrs表7明細.MRows(0).BackColor = gColBTTL
                mrs表7明細.Redraw = True
                mrs表7明細.Focus()

        End Select
        mrs表7明細.Focus()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        e = 0
    End Sub

    ''' <summary>
    ''' Returns False after closing the form when no color/size is found at all. Otherwise it fills
    ''' mdtb明細 with sales per store and pair, plus stock and totals, binds it to the grid and
    ''' returns True.
    ''' </summary>
    Private Function fnc明細集計() As Boolean
        Dim strColumnName, strField As String
        Dim decValue, decData As Decimal
        Dim dr As DataRow
        Dim ii, jj, intCnt As Integer
        Dim intColor, intSize As Integer
        Dim intDateFrom, intDateTo As Integer
        Dim dtcPrim(2) As DataColumn
        Dim objKey(2) As Object
        Dim lngKeySYOHNBak As Long
        Dim intKeyTENBak As Integer
        Dim int店舗 As Integer
        Dim blnFind As Boolean

        intKeyTENBak = 0
        lngKeySYOHNBak = 0

        ' Index 0 and index 1 of mcntFPintPbar are set before each cntsubFP_Disp(6) call to drive
        ' the progress display.
        CntFP.mcntFPintPbar(0) = 20
        CntFP.mcntFPintPbar(1) = 1
        CntFP.cntsubFP_Disp(6)

        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            CntFP.cntsubFP_Disp(5)
        End With

        ' The dialog gets this program's connection and DB object before its parameters are set.
        mFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        mFrm集計明細.gobjCommDB = gobjCommDB
        With mFrm集計明細
            ' subPara_new resets the dialog's parameters before the numbered slots below are
            ' filled. The dialog is shown minimized.
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .WindowState = FormWindowState.Minimized
            '= セット ============================
            .gPara基本(1).intGroup = 7       '-- 日付
            .gPara基本(3).intGroup = 4
            .gPara基本(6).intGroup = 5
            .gPara基本(8).intGroup = 6
            .gPara基本(10).intGroup = 3
            .gPara基本(26).intGroup = 2
            .gPara基本(27).intGroup = 0
            .gPara基本(28).intGroup = 1

            .gPara取得(41).blnGetFlag = True
            .gPara取得(23).blnGetFlag = True
            .gPara取得(23).intTotal41 = 1
            .gPara取得(24).blnGetFlag = True
            .gPara取得(24).intTotal41 = 1
            .gPara明細(1).blnGetFlag = True

            'hint
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "

            .gPara基本(26).blnWhereFlag = True
            ' From and To hold the same product code, so the aggregation covers that single
            ' product.
            .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
            .gstrHINBANTo = .gstrHINBANFrom
        End With

        gobj日付管理.mintStartDate = gintSTART_Date
        gobj日付管理.mintEndDate = gintSTART_Date
        gobj日付管理.Fnc日付範囲取得()

        ' rbn1_1 gives the day range, rbn1_2 the week and rbn1_3 the month. With none checked,
        ' both dates stay 0.
        If mFrmSK5017.rbn1_1.Checked Then
            intDateFrom = gobj日付管理.mintStartDate
            intDateTo = gobj日付管理.mintEndDate
        ElseIf mFrmSK5017.rbn1_2.Checked Then
            intDateFrom = gobj日付管理.mintStart週日付
            intDateTo = gobj日付管理.mintEnd週日付
        ElseIf mFrmSK5017.rbn1_3.Checked Then
            gobj日付管理.Fnc年月範囲取得()
            intDateFrom = gobj日付管理.mintStart月日付
            intDateTo = gobj日付管理.mintEnd月日付
        End If
        With mFrm集計明細
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateFrom
            .gPara基本(1).lngTo = intDateTo

            .gintDataTableNo = 1

            ' ShowDialog blocks until the dialog finishes. Its result is then read from
            ' gudtOutTable_1 columns GTENPO, GSYOHN, GDATE and TOT1_KOSU.
            .ShowDialog()

            intCnt = CInt((.gudtOutTable_1.Rows.Count + 1) / 2)

            CntFP.mcntFPintPbar(0) = intCnt * 10
            CntFP.mcntFPintPbar(1) = intCnt
            CntFP.cntsubFP_Disp(6)

            mdtbTTL.Clear()
            ' Columns are added only once; later calls just clear the rows.
            If mdtbTTL.Columns.Count = 0 Then
                mdtbTTL.Columns.Add("店舗", System.Type.GetType("System.Int32"))
                mdtbTTL.Columns.Add("カラー", System.Type.GetType("System.Int32"))
                mdtbTTL.Columns.Add("サイズ", System.Type.GetType("System.Int32"))
                mdtbTTL.Columns.Add("売上数", System.Type.GetType("System.Decimal"))
                mdtbTTL.Columns.Add("在庫数", System.Type.GetType("System.Decimal"))
            End If
            dtcPrim(0) = mdtbTTL.Columns("店舗")
            dtcPrim(1) = mdtbTTL.Columns("カラー")
            dtcPrim(2) = mdtbTTL.Columns("サイズ")
            mdtbTTL.PrimaryKey = dtcPrim

            ProductObj.mintKaisya = gintIni会社
            ProductObj.mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim
            ProductObj.Fnc品番在庫一括取得(mdtb商品在庫)

            ' Every color/size that has stock gets a TTL row with zero sales, so it still gets
            ' columns when nothing was sold.
            For ii = 0 To mdtb商品在庫.Rows.Count - 1
                objKey(0) = 0
                objKey(1) = CInt(mdtb商品在庫.Rows(ii).Item("COLONO"))
                objKey(2) = CInt(mdtb商品在庫.Rows(ii).Item("SIZENO"))
                dr = mdtbTTL.Rows.Find(objKey)
                If dr Is Nothing Then
                    'ＰＣ側の新規データは追加
                    dr = mdtbTTL.NewRow
                    dr("店舗") = CType(objKey(0), Integer)
                    dr("カラー") = CType(objKey(1), Integer)
                    dr("サイズ") = CType(objKey(2), Integer)
                    dr("売上数") = 0D
                    dr("在庫数") = 0D
                    mdtbTTL.Rows.Add(dr)
                End If
            Next

            ' One-element buffer that fnc商品_get reads and fills. It is emptied again after the
            ' loop.
            ProductObj.mudtSYOHN = New ProductService.Data(0) {}
            ' First pass: sales from all stores are summed into mdtbTTL per color/size, with the
            ' store key fixed at 0.
            For ii = 0 To .gudtOutTable_1.Rows.Count - 1
                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
                ProductObj.mudtSYOHN(0).mintTENPO = CInt(.gudtOutTable_1.Rows(ii).Item("GTENPO"))
                ProductObj.mudtSYOHN(0).mlngCD = CLng(.gudtOutTable_1.Rows(ii).Item("GSYOHN"))
                ' The product lookup runs only when store or product code differs from the
                ' previous row. Otherwise the previous result in blnFind and the color and size
                ' already held in ProductObj are reused. The first row is looked up unless both
                ' its codes are 0.
                If lngKeySYOHNBak <> ProductObj.mudtSYOHN(0).mlngCD Or _
                    intKeyTENBak <> ProductObj.mudtSYOHN(0).mintTENPO Then
                    blnFind = ProductObj.fnc商品_get()
                End If
                If blnFind Then
                    objKey(0) = 0
                    objKey(1) = ProductObj.mudtSYOHN(0).mintCOLONO
                    objKey(2) = ProductObj.mudtSYOHN(0).mintSIZENO
                    dr = mdtbTTL.Rows.Find(objKey)
                    If dr Is Nothing Then
                        'ＰＣ側の新規データは追加
                        dr = mdtbTTL.NewRow
                        dr("店舗") = CType(objKey(0), Integer)
                        dr("カラー") = CType(objKey(1), Integer)
                        dr("サイズ") = CType(objKey(2), Integer)
                        ' Sales dated before the product's mintSSDATE are not counted (the per-store
                        ' pass below checks the same).
                        If CInt(.gudtOutTable_1.Rows(ii).Item("GDATE")) >= ProductObj.mudtSYOHN(0).mintSSDATE Then
                            dr("売上数") = CType(.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"), Decimal)
                        Else
                            dr("売上数") = 0D
                        End If
                        mdtbTTL.Rows.Add(dr)
                    Else
                        If CInt(.gudtOutTable_1.Rows(ii).Item("GDATE")) >= ProductObj.mudtSYOHN(0).mintSSDATE Then
                            dr("売上数") = CType(dr("売上数"), Decimal) _
                                        + CType(.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"), Decimal)
                        End If
                    End If
                End If
                intKeyTENBak = ProductObj.mudtSYOHN(0).mintTENPO
                lngKeySYOHNBak = ProductObj.mudtSYOHN(0).mlngCD
            Next

            ProductObj.mudtSYOHN = New ProductService.Data(-1) {}

            'frmのプログレス更新
            CntFP.mcntFPintPbar(1) += intCnt \ 2
            CntFP.cntsubFP_Disp(6)

            ' With neither sales nor stock there are no pairs; message 15 is shown and the form
            ' closes.
            If mdtbTTL.Rows.Count = 0 Then
                gobjCommDB.FncGET_MSG(15, 0)
                MsgBox(gobjCommDB.mstrMsg_1, MsgBoxStyle.OkOnly, "確認")
                Me.Close()
                Return False
            End If

            ' Sorting by color, then size, puts each color's sizes side by side so subAddColumns
            ' can merge one color header over them. For example, pairs (2,1), (1,2), (1,1) become
            ' columns (1,1), (1,2), (2,1).
            Dim sortvw As DataView = mdtbTTL.DefaultView
            Dim dtbWork As DataTable = mdtbTTL.Clone()
            sortvw.Sort = "カラー, サイズ, 店舗"
            For Each drv As DataRowView In sortvw
                dtbWork.ImportRow(drv.Row)
            Next

            mdtbTTL.Clear()
            mdtbTTL = dtbWork


            intCnt = CInt((mdtbTTL.Rows.Count + 1) / 2)
            CntFP.mcntFPintPbar(0) = intCnt * 10
            CntFP.mcntFPintPbar(1) = intCnt * 4
            CntFP.cntsubFP_Disp(6)

            strField = Nothing
            intColor = -1
            intSize = -1
            ' Columns are created in that sorted order, and each pair's total sales go into row 0
            ' for now.
            For ii = 0 To mdtbTTL.Rows.Count - 1

                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                'カラー、サイズカラム追加
                If intColor <> CType(mdtbTTL.Rows(ii).Item("カラー"), Integer) Or _
                    intSize <> CType(mdtbTTL.Rows(ii).Item("サイズ"), Integer) Then
                    intColor = CType(mdtbTTL.Rows(ii).Item("カラー"), Integer)
                    intSize = CType(mdtbTTL.Rows(ii).Item("サイズ"), Integer)
                    Call subAddColumns(intColor, intSize, strField)
                End If

                'データset
                strColumnName = "売" & strField
                decData = CType(mdtbTTL.Rows(ii).Item("売上数"), Decimal)
                decValue = CType(mdtb明細.Rows(0).Item(strColumnName), Decimal) + decData
                mdtb明細.Rows(0).Item(strColumnName) = decValue
            Next

            ' The key shrinks to one element to match mdtb明細's primary key on 店舗CD, which
            ' subAddColumns sets.
            ReDim objKey(0)
            strField = Nothing

            intCnt = CInt((.gudtOutTable_1.Rows.Count + 2) / 3)
            'frmのプログレス更新
            CntFP.mcntFPintPbar(0) = intCnt * 10
            CntFP.mcntFPintPbar(1) = intCnt * 6
            CntFP.cntsubFP_Disp(6)

            'カラーサイズ別データset
            intColor = -1
            intSize = -1
            ProductObj.mudtSYOHN = New ProductService.Data(0) {}
            intKeyTENBak = 0
            lngKeySYOHNBak = 0


            ' Second pass: the same dialog rows are added per store into the matching mdtb明細 row.
            For ii = 0 To .gudtOutTable_1.Rows.Count - 1

                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
                ProductObj.mudtSYOHN(0).mintTENPO = CInt(.gudtOutTable_1.Rows(ii).Item("GTENPO"))
                ProductObj.mudtSYOHN(0).mlngCD = CLng(.gudtOutTable_1.Rows(ii).Item("GSYOHN"))
                If lngKeySYOHNBak <> ProductObj.mudtSYOHN(0).mlngCD Or _
                    intKeyTENBak <> ProductObj.mudtSYOHN(0).mintTENPO Then
                    blnFind = ProductObj.fnc商品_get()
                End If
                If blnFind Then

                    'カラー、サイズカラム追加
                    If intColor <> ProductObj.mudtSYOHN(0).mintCOLONO Or _
                        intSize <> ProductObj.mudtSYOHN(0).mintSIZENO Then
                        intColor = ProductObj.mudtSYOHN(0).mintCOLONO
                        intSize = ProductObj.mudtSYOHN(0).mintSIZENO
                        Call subAddColumns(intColor, intSize, strField)
                    End If

                    'データset
                    int店舗 = CInt(.gudtOutTable_1.Rows(ii).Item("GTENPO"))
                    objKey(0) = int店舗
                    ' Stores removed by the group filter have no row here and are skipped.
                    dr = mdtb明細.Rows.Find(objKey)
                    ' Sales dated before the product's mintSSDATE are not counted, as in TTL.
                    If dr IsNot Nothing AndAlso CInt(.gudtOutTable_1.Rows(ii).Item("GDATE")) >= ProductObj.mudtSYOHN(0).mintSSDATE Then
                        strColumnName = "売" & strField
                        decData = CType(.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"), Decimal)
                        decValue = CType(dr.Item(strColumnName), Decimal) + decData
                        dr.Item(strColumnName) = decValue
                    End If
                End If
                intKeyTENBak = ProductObj.mudtSYOHN(0).mintTENPO
                lngKeySYOHNBak = ProductObj.mudtSYOHN(0).mlngCD
            Next

            ProductObj.mudtSYOHN = New ProductService.Data(-1) {}


            dtcPrim(0) = mdtb明細.Columns("店舗")
            ' Stock is assigned, not added, so a later row for the same store, color and size
            ' replaces an earlier one. Every color/size here was put into mdtbTTL above, so its 在
            ' column exists.
            For ii = 0 To mdtb商品在庫.Rows.Count - 1
                objKey(0) = CInt(mdtb商品在庫.Rows(ii).Item("TENPO"))
                dr = mdtb明細.Rows.Find(objKey)
                If dr IsNot Nothing Then
                    strColumnName = Format(mdtb商品在庫.Rows(ii).Item("COLONO"), "0000") & Format(mdtb商品在庫.Rows(ii).Item("SIZENO"), "0000")
                    dr("在" & strColumnName) = CType(mdtb商品在庫.Rows(ii).Item("ZKOSU"), Decimal)
                End If
            Next
        End With

        'frmのプログレス更新
        CntFP.mcntFPintPbar(1) += intCnt \ 2
        CntFP.cntsubFP_Disp(6)

        'ＴＴＬ計算
        For ii = 2 To mdtb明細.Columns.Count - 1
            decData = 0
            For jj = 1 To mdtb明細.Rows.Count - 1
                decData = decData + CType(mdtb明細.Rows(jj).Item(ii), Decimal)
            Next
            mdtb明細.Rows(0).Item(ii) = decData
        Next

        mrs表7明細.DataSource = mdtb明細
        ' The first store row becomes active when there is one below the total row.
        If mrs表7明細.MRows.Count > 1 Then
            mrs表7明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(1, 0, 0)
        End If

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.mcntFPintPbar(1) = intCnt * 10
        CntFP.cntsubFP_Disp(6)


        Return True
    End Function
    ''' <summary>
    ''' Adds a sales and stock column pair for one color/size to the grid template and to mdtb明細,
    ''' and zeroes it for every row. ColName is returned even when the pair exists. For example,
    ''' color 5 and size 23 give 00050023, with fields 売00050023 and 在00050023.
    ''' </summary>
    Private Sub subAddColumns(ByVal inColor As Integer, ByVal inSize As Integer, ByRef ColName As String)
        Dim ii As Integer
        Dim dr As DataRow
        Dim dtcPrim(0) As DataColumn
        Dim ObjKey(0) As Object
        Dim strColname As String

        ColName = Format(inColor, "0000") & Format(inSize, "0000")


        ' A pair already present leaves the template and table unchanged.
        For ii = 2 To mdtb明細.Columns.Count - 1
            If mdtb明細.Columns(ii).ColumnName = "売" & ColName Then
                Exit Sub
            End If
        Next

        ' A new color starts its header merge at the current column count. A count below 2 means
        ' only Load's placeholder is there, so the merge starts at 0.
        If mintColor <> inColor Then
            mintColor = inColor
            mintCol = mrs表7明細.Template.ColumnHeaders.MaxColumns
            If mintCol < 2 Then
                mintCol = 0
            End If
        End If

        mobjTemplate = mrs表7明細.Template
        With mobjTemplate
            '   ２Low毎のＣｏｌｕｍｎの追加
            ii = .ColumnHeaders.MaxColumns
            If ii < 2 Then
                ii = 0
                .ColumnHeaders.MaxColumns = 2
            Else
                .ColumnHeaders.MaxColumns += 2
            End If


            '   header back fore
            .ColumnHeaders(ii, 0, ii + 1, 2).BackColor = Color.RoyalBlue
            .ColumnHeaders(ii, 0, ii + 1, 2).ForeColor = Color.White
            .ColumnHeaders(ii, 0, ii + 1, 2).Font = New Font("ＭＳ ゴシック", 9)
            '   ２Low head 'color'
            .ColumnHeaders.Merge(New TRange(mintCol, 0, ii + 1, 0))
            dtcPrim(0) = gdtbカラー.Columns("CD")
            gdtbカラー.PrimaryKey = dtcPrim
            ObjKey(0) = inColor
            ' Codes not in the color table show as, for example, * 未登録(0012) * for code 12.
            dr = gdtbカラー.Rows.Find(ObjKey)
            If dr Is Nothing Then
                .ColumnHeaders(ii, 0).Caption = "* 未登録(" & Format(ObjKey(0), "0000") & ") *"
            Else
                .ColumnHeaders(ii, 0).Caption = dr("NM").ToString.Trim
            End If
            '   ２Low head 'size'
            .ColumnHeaders.Merge(New TRange(ii, 1, ii + 1, 1))
            dtcPrim(0) = gdtbサイズ.Columns("CD")
            gdtbサイズ.PrimaryKey = dtcPrim
            ObjKey(0) = inSize
            dr = gdtbサイズ.Rows.Find(ObjKey)
            If dr Is Nothing Then
                .ColumnHeaders(ii, 1).Caption = "* 未登録(" & Format(ObjKey(0), "0000") & ") *"
            Else
                .ColumnHeaders(ii, 1).Caption = dr("NM").ToString.Trim
            End If
            '   ２Low head '売'
            .ColumnHeaders(ii, 2).Caption = gudt項目Data(C_表7売上).mstrName.Trim
            '   ２Low head '在'
            .ColumnHeaders(ii + 1, 2).Caption = gudt項目Data(C_表7在庫).mstrName.Trim

            ' Column widths are taken from the mintPosX of the sales and stock item definitions.
            .ColumnHeaders.SetColumnWidth(ii, gudt項目Data(C_表7売上).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 1, gudt項目Data(C_表7在庫).mintPosX)

            '   ２Low cell  set
            .Cells(ii, 0).DataField = "売" & ColName
            .Cells(ii + 1, 0).DataField = "在" & ColName
            .Cells(ii, 0, ii + 1, 0).Font = New Font("ＭＳ ゴシック", 9)

            '*** ｺﾋﾟﾝｸﾞ用 *************************************************
            .Cells(ii, 0, ii + 1, 0).Editor = mobjEditor
            ' Cells are disabled, so they are view only. The sales column of each pair shows in
            ' blue, and stock keeps the normal text color.
            .Cells(ii, 0, ii + 1, 0).Enabled = False
            .Cells(ii, 0, ii + 1, 0).DisabledForeColor = SystemColors.ControlText

            .Cells(ii, 0).DisabledForeColor = Color.Blue

            '**********************************************************
            .Cells(ii, 0, ii + 1, 0).SetBorder(New BorderLine(SystemColors.ControlText, BorderLineStyle.Dotted), Borders.All)
        End With
        '*** 変更 *************************************************
        mrs表7明細.Template = mobjTemplate
        '**********************************************************

        ii = mdtb明細.Columns.Count
        For ii = ii To mrs表7明細.Template.Cells.MaxColumns + 1
            strColname = mrs表7明細.Template.Cells(ii - 2, 0).DataField
            mdtb明細.Columns.Add(strColname, System.Type.GetType("System.Decimal"))
        Next

        dtcPrim(0) = mdtb明細.Columns("店舗CD")
        ' mdtb明細 is keyed on 店舗CD; the per-store lookups in fnc明細集計 need this key.
        mdtb明細.PrimaryKey = dtcPrim

        ' New columns start as null, so the TTL row and every kept store are zeroed before sums
        ' add to them. Each mdtb店舗 store has a row here because Load added both together.
        mdtb明細.Rows(0)("売" & ColName) = 0
        mdtb明細.Rows(0)("在" & ColName) = 0

        For ii = 0 To mdtb店舗.Rows.Count - 1
            ObjKey(0) = CInt(mdtb店舗.Rows(ii).Item("店舗CD"))
            dr = mdtb明細.Rows.Find(ObjKey)
            dr("売" & ColName) = 0
            dr("在" & ColName) = 0
        Next
    End Sub

End Class
