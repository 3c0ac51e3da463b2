' Shows a grid of sales and stock quantities per store for the item and product number entered on
' mFrmSK5017, with a total row on top and one pair of columns per color. Load lists the stores
' that pass the group filter in mdtb店舗 and adds a matching row for each in mdtb明細, below a total
' row with store code 0. Shown then sets up the header and the function-key panel and runs
' fnc明細集計. That function runs the aggregation dialog for the chosen day, week or month and reads
' stock through ProductObj. The first time it meets a color, it calls subAddColumns to add a
' sales/stock column pair to both the grid template and mdtb明細. F中止 and F表示 zero the numeric cells
' and aggregate again, while the follow-up and transfer keys open modal forms and hand them the
' row set through ProSelRow.
Imports GrapeCity.Win.ElTabelle

Public Class Frm店別色別売上在庫数

    '共用変数宣言 --------------------------------------------------------
    Private mdtb合計 As New DataTable
    ''' <summary>
    ''' Bound to the grid: column 0 is 店舗CD, column 1 is 店舗名, and from column 2 on each color adds a
    ''' 売 and a 在 Decimal column named with its four-digit color code; row 0 is the total row with
    ''' store code 0.
    ''' </summary>
    Private mdtb明細 As New DataTable
    ''' <summary>
    ''' Work table keyed on store, color and size; every key it receives has store 0, and it decides
    ''' which colors get columns and in what order.
    ''' </summary>
    Private mdtbTTL As New DataTable
    ''' <summary>
    ''' Set from outside through ProSelRow and passed unchanged to the follow-up and transfer forms.
    ''' </summary>
    Private SelRow As DataRow

    'モジュール雛型
    Private mFrm集計明細 As New Frm集計明細.mFrm集計明細
    'グリッド関連
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
    Private mobjTemplate As New Template
    '店舗マスタ要素
    Private mdtb店舗 As New DataTable '定休日算出用

    ''' <summary>
    ''' Row indexes in mdtb明細, and so in the grid, of stores whose 部課CD is 1; Shown paints these
    ''' rows with gColB本店.
    ''' </summary>
    Private mintJigyobu() As Integer
    ''' <summary>
    ''' Groups a store must belong to in order to be listed; if no group was found it stays Nothing,
    ''' and Load then lists no store at all.
    ''' </summary>
    Private mintGroup() As Integer
    ''' <summary>
    ''' Filled by ProductObj.Fnc品番在庫一括取得 with stock rows carrying TENPO, COLONO, SIZENO and ZKOSU
    ''' for the product number.
    ''' </summary>
    Private mdtb商品在庫 As New DataTable

    Public mint基準日 As Integer

    Public WriteOnly Property ProSelRow() As DataRow
        Set(ByVal value As DataRow)
            SelRow = value
        End Set
    End Property

    Private Sub Frm店別色別売上在庫数_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'シフトダウン
        If e.KeyCode = Keys.ShiftKey Then
            ' Holding Shift switches the function-key panel to its shifted display.
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' F1 to F24 are passed on as 1 to 24, because Keys.F1 is 112, so F5 (116) becomes 5.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    Private Sub Frm店別色別売上在庫数_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        'シフトアップ
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        ' Every key-up is marked handled, not only Shift.
        e.Handled = True
    End Sub

    Private Sub Frm店別色別売上在庫数_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objKeyAction(0) As MKeyAction

        ' The wait cursor set here is reset at the end of Shown, once the first aggregation has
        ' succeeded.
        Cursor.Current = Cursors.WaitCursor

        'データグリッドの設定
        mrs表3明細.Redraw = False
        ' The grid stays hidden unless the item settings for C_表3明細 have a nonzero flag, which
        ' also supply its position.
        mrs表3明細.Visible = False

        '帳票出力１
        If gudt項目Data(C_表3明細).mintFlag <> 0 Then
            mrs表3明細.Visible = True
            mrs表3明細.Top = gudt項目Data(C_表3明細).mintPosY
            mrs表3明細.Left = gudt項目Data(C_表3明細).mintPosX
        End If


        '*** コーナーヘッダーのサイズの変更 ***
        mrs表3明細.CornerHeaders.SetColumnWidth(0, 100)

        'まっさらな状態に(あとでタイトル再設定)
        mobjTemplate = mrs表3明細.Template
        ' The editor is taken from the designer template before it is cut down, because
        ' subAddColumns reuses it for every color column it adds.
        mobjEditor = mrs表3明細.Template.Cells(0, 0).Editor
        ' Cutting the template to one column leaves a placeholder that the first color pair
        ' overwrites, since subAddColumns starts at column 0 while fewer than two header columns
        ' exist.
        mobjTemplate.ColumnHeaders.MaxColumns = 1
        mobjTemplate.Cells.MaxColumns = 1
        mrs表3明細.Template = mobjTemplate

        '明細クリア
        mdtb明細.Clear()

        'カラム全削除
        For ii As Integer = mdtb明細.Columns.Count - 1 To 0 Step -1
            ' Columns are removed from the end, so the index stays valid while the collection
            ' shrinks.
            mdtb明細.Columns.Remove(mdtb明細.Columns(ii).ColumnName)
        Next ii

        'テーブルの再構築
        mdtb明細.Columns.Add("店舗CD", GetType(Integer))
        mdtb明細.Columns.Add("店舗名", GetType(String))

        Dim drwNew As DataRow
        ' The total row is always row 0 with store code 0; fnc明細集計 sums rows 1 onwards into it.
        drwNew = mdtb明細.NewRow
        drwNew.Item("店舗CD") = 0
        drwNew.Item("店舗名") = "ＴＴＬ"
        mdtb明細.Rows.Add(drwNew)

        ' Only the schema is guarded here; rows are appended below without clearing.
        If mdtb店舗.Columns.Count = 0 Then
            mdtb店舗.Columns.Add("店舗CD", GetType(Integer))
            mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", GetType(Integer))
            mdtb店舗.Columns.Add("部課CD", GetType(Integer))
            mdtb店舗.Columns.Add("店舗名", GetType(String))
        End If

        ' In all-store mode with store item flag 10 or 11, every group ticked on the store
        ' selector is collected; otherwise the group of the single store typed on mFrmSK5017 is
        ' used, and if that store is not found mintGroup stays Nothing.
        If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
            For ii As Integer = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                If gFrm店舗選択.mudtGROUP_SET(ii).blnGSEL = True Then
                    If mintGroup Is Nothing Then
                        ReDim mintGroup(0)
                    Else
                        ' ReDim Preserve to the current length grows the array by one, e.g. from 2
                        ' to 3 elements, and the new last slot takes the group.
                        ReDim Preserve mintGroup(mintGroup.Length)
                    End If
                    mintGroup(mintGroup.Length - 1) = gFrm店舗選択.mudtGROUP_SET(ii).intGroup
                End If
            Next ii
        Else
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CInt(mFrmSK5017.txt店舗From.Text)
            If gobjTenpo.fnc店舗_get = True Then
                ReDim mintGroup(0)
                mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP
            End If
        End If

        ' Each store in gdtbTenpo is looked up; stores not found, or whose group is not in
        ' mintGroup, are skipped, and a matching store jumps to next_step.
        For ii As Integer = 0 To gdtbTenpo.Rows.Count - 1
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = gdtbTenpo.Rows(ii).Item("CD")
            If gobjTenpo.fnc店舗_get = True Then
                If mintGroup Is Nothing Then
                    ' With no group list the loop stops at the first store found, so no store rows
                    ' are added and only the total row remains.
                    Exit For
                Else
                    'グループの一致不一致を判定する
                    For jj As Integer = 0 To mintGroup.Length - 1
                        If gobjTenpo.mudtTENPO(0).mintGRUP = mintGroup(jj) Then
                            GoTo next_step
                        End If
                    Next jj
                End If
                ' Reached only when no group matched; the GoTo above jumps past this line to add
                ' the store.
                Continue For

next_step:
                If gobjTenpo.mudtTENPO(0).mintBUKACD = 1 Then
                    '事業部の場合
                    If mintJigyobu Is Nothing Then
                        ReDim mintJigyobu(0)
                    Else
                        ReDim Preserve mintJigyobu(mintJigyobu.Length)
                    End If
                    ' The count is taken before the store is added, so the count plus one is the
                    ' row this store gets in mdtb明細, where row 0 is the total; e.g. with two
                    ' stores already listed, the third lands at row 3.
                    mintJigyobu(mintJigyobu.Length - 1) = mdtb店舗.Rows.Count + 1 '本店行
                End If

                ' mdtb店舗 and mdtb明細 receive the same stores in the same order; subAddColumns
                ' relies on finding an mdtb明細 row for every mdtb店舗 row.
                drwNew = mdtb店舗.NewRow
                drwNew.Item("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                drwNew.Item("ｸﾞﾙｰﾌﾟ") = gobjTenpo.mudtTENPO(0).mintGRUP
                drwNew.Item("部課CD") = gobjTenpo.mudtTENPO(0).mintBUKACD
                drwNew.Item("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mdtb店舗.Rows.Add(drwNew)

                drwNew = mdtb明細.NewRow
                drwNew.Item("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                drwNew.Item("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mdtb明細.Rows.Add(drwNew)
            End If
        Next ii

        objKeyAction(0) = MKeyAction.EditStart
        ' Enter on the grid starts cell editing.
        mrs表3明細.Shortcuts.Add(Keys.Enter, objKeyAction)

    End Sub

    Private Sub Frm店別色別売上在庫数_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '見出し、キー項目の表示
        gHeaderTitle = gudt項目Data(C_表3明細).mstrMemo1.TrimEnd()

        ' The header panel is reset before its captions are filled and displayed.
        CntHP.mcntHP_Init()

        'キー項目の表示
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Key captions 1 to 9 are copied from the calling screen's header, so this form shows the
        ' same conditions.
        For ii As Integer = 1 To 9
            CntHP.mcntHP_NAME(ii) = mFrmSK5017.CntHP.mcntHP_NAME(ii)
        Next ii

        'プリンター名
        If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim()) > 0 Then
            ' Slot 11 holds the printer name and is set only when the screen definition names one.
            CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
        End If

        CntHP.mcntHP_Disp()

        'Fキー覧の作成
        CntFP.mcntFP_Init()

        'Fキーの設定
        CntFP.mcntFPintF_FUNC(0) = True
        ' F中止 and F表示 get captions but are disabled, so of these five keys only F終了, follow-up and
        ' 店間移動 are offered.
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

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

        Call CntFP.cntsubFP_Disp(1)

        ' With no data the form has closed itself.
        If fnc明細集計() = False Then Exit Sub

        '明細の合計行の色変更
        mrs表3明細.MRows(0).BackColor = gColBTTL
        ' Each 本店 index from Load is checked against the bound grid's row count before its row is
        ' painted.
        If mintJigyobu IsNot Nothing Then
            For ii As Integer = 0 To mintJigyobu.Length - 1
                If mrs表3明細.MRows.Count > mintJigyobu(ii) Then
                    mrs表3明細.MRows(mintJigyobu(ii)).BackColor = gColB本店
                End If
            Next ii
        End If
        mrs表3明細.Redraw = True
        mrs表3明細.Focus()
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Handles the function keys raised by CntFP: the first Select closes the form or reruns the
    ''' aggregation, and the second opens the follow-up forms unless an error flag was raised in
    ''' between.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim xx As Integer, ii As Integer

        Cursor.Current = Cursors.WaitCursor

        Select Case e
            Case F終了
                '終了
                Me.Close()
            Case F中止
                '中止
                mrs表3明細.Redraw = False
                mrs表3明細.DataSource = Nothing
                ' fnc明細集計 adds onto existing cells, and subAddColumns leaves alone colors that
                ' already have columns, so without zeroing every cell from column 2 on a rerun
                ' would double the figures.
                For ii = 0 To mdtb明細.Rows.Count - 1
                    For xx = 2 To mdtb明細.Columns.Count - 1
                        mdtb明細.Rows(ii).Item(xx) = 0
                    Next
                Next
                ' The return value is not checked here; when no data is found, the function closes
                ' the form itself.
                fnc明細集計()

                '明細の合計行の色変更
                mrs表3明細.MRows(0).BackColor = gColBTTL
                mrs表3明細.Redraw = True
                mrs表3明細.Focus()
        End Select

        ' gblnErr_On is cleared here, so an error stops only this key press.
        If gblnErr_On = True Then
            gblnErr_On = False
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Select Case e
            ' Keys 5 to 8 are accepted but do nothing.
            Case 5
            Case 6
            Case 7
            Case 8
            Case FuncStockFollow
                With gobjCommDB
                    ' Message 37 is shown on the panel while the modal form loads and cleared
                    ' afterwards; DoEvents lets the panel repaint before ShowDialog blocks.
                    If .FncGET_MSG(37, 37) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    Call CntFP.cntsubFP_Disp(5)
                End With

                Application.DoEvents()

                Dim mFrm本部在庫ﾌｫﾛｰ表 As New Frm本部在庫ﾌｫﾛｰ表
                ' The row this form received through ProSelRow is passed on unchanged.
                mFrm本部在庫ﾌｫﾛｰ表.ProSelRow = SelRow
                Call mFrm本部在庫ﾌｫﾛｰ表.ShowDialog()
                mFrm本部在庫ﾌｫﾛｰ表.Dispose()
                mFrm本部在庫ﾌｫﾛｰ表 = Nothing

                CntFP.mcntFPstrMsg = ""

                Call CntFP.cntsubFP_Disp(5)
            Case F店間移動
                With gobjCommDB
                    If .FncGET_MSG(37, 37) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    Call CntFP.cntsubFP_Disp(5)
                End With

                Application.DoEvents()

                Dim mFrm店間移動表 As New Frm店間移動表
                mFrm店間移動表.ProSelRow = SelRow
                Call mFrm店間移動表.ShowDialog()
                mFrm店間移動表.Dispose()
                mFrm店間移動表 = Nothing

                CntFP.mcntFPstrMsg = ""

                Call CntFP.cntsubFP_Disp(5)
            Case F表示
                ' Same rerun as F中止: unbind, zero the numeric cells, aggregate again and recolor
                ' the total row.
                mrs表3明細.Redraw = False
                mrs表3明細.DataSource = Nothing
                For ii = 0 To mdtb明細.Rows.Count - 1
                    For xx = 2 To mdtb明細.Columns.Count - 1
                        mdtb明細.Rows(ii).Item(xx) = 0
                    Next
                Next
                fnc明細集計()

                '明細の合計行の色変更
                mrs表3明細.MRows(0).BackColor = gColBTTL
                mrs表3明細.Redraw = True
                mrs表3明細.Focus()
        End Select

        mrs表3明細.Focus()

        Cursor.Current = Cursors.Default

        'Fキーを初期にする
        e = 0

    End Sub

    ''' <summary>
    ''' Fills mdtb明細 and binds it to the grid, returning True; when no color is found it shows a
    ''' message, closes the form and returns False. Sales come from the aggregation dialog's
    ''' gudtOutTable_1, per date, store and product, and stock comes from ProductObj's per-store,
    ''' color and size table.
    ''' </summary>
    Private Function fnc明細集計() As Boolean

        Dim intCOUNT As Integer = 0
        Dim strCOLOR_SET As String
        Dim decVALUE As Decimal
        Dim decTOTAL As Decimal

        Dim mFrm集計明細 As New Frm集計明細.mFrm集計明細
        Dim drwNew As DataRow
        Dim intMAX As Integer, intColor As Integer
        Dim intFromDate As Integer, intTodate As Integer
        Dim intRowTenpo As Integer
        Dim ii As Integer

        Dim dtcKEY(2) As DataColumn
        Dim objKEY(2) As Object

        Dim lngSYOHN As Long
        Dim intTENPO As Integer
        Dim blnGetFLAG As Boolean


        'データの取得

        CntFP.mcntFPintPbar(0) = 20
        ' Element 0 of mcntFPintPbar is set from the expected row count and element 1 is advanced
        ' per row; Disp(6) redraws the bar.
        CntFP.mcntFPintPbar(1) = 1
        Call CntFP.cntsubFP_Disp(6)

        ' The local aggregation form shares the connection and the DB object of gobjCommDB.
        mFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        mFrm集計明細.gobjCommDB = gobjCommDB


        '集計モジュールの設定
        With mFrm集計明細
            'パラメータ 初期化
            .subPara_new()

            '取得データテーブは常にｶﾗｰｻｲｽﾞ別売上個数
            .gintDataTableNo = 1

            'バラデータの対象 0:全データ，1:対象データ，2:対象外
            .gintBaraType = 0

            '画面表示 True:する，False:しない
            .gblnFrmDisp = True

            '棚卸・月計区分
            .gintTanaDate = 0

            '画面の初期状態
            .WindowState = FormWindowState.Minimized

            '出力の順番
            .gPara基本(1).intGroup = 7 '日付
            ' Output grouping order, per the captions: season, product number, size, store,
            ' product, color, then date.
            .gPara基本(3).intGroup = 4 '店舗
            .gPara基本(6).intGroup = 5 '商品
            .gPara基本(8).intGroup = 6 'カラー
            .gPara基本(10).intGroup = 3 'サイズ
            .gPara基本(26).intGroup = 2 '品番
            .gPara基本(27).intGroup = 0 '年度
            .gPara基本(28).intGroup = 1 '季節

            '取得項目の設定

            .gPara取得(41).blnGetFlag = True '売上額_売価

            ' Stock fields are requested with 計算区分 1; of the output, only GTENPO, GSYOHN, GDATE
            ' and TOT1_KOSU are read below.
            .gPara取得(23).blnGetFlag = True '在庫_数
            .gPara取得(23).intTotal41 = 1 '在庫_売価計算区分 1:元帳

            .gPara取得(24).blnGetFlag = True
            .gPara取得(24).intTotal41 = 1 '在庫_原価計算区分 1:元帳

            '明細設定
            .gPara明細(1).blnGetFlag = True
            ' Index hints are passed as query text to the aggregation module.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "

            '抽出項目の設定

            .gPara基本(6).blnWhereFlag = True
            ' The item filter is a single value (From equals To); the text must convert to Long,
            ' or CType throws.
            .gPara基本(6).lngFrom = CType(mFrmSK5017.txtアイテムFrom.Text, Long)
            .gPara基本(6).lngTo = .gPara基本(6).lngFrom

            .gPara基本(26).blnWhereFlag = True
            ' The product number filter is likewise a single trimmed value.
            .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
            .gstrHINBANTo = .gstrHINBANFrom

            '集計期間のセット
            gobj日付管理.mintStartDate = gintSTART_Date
            ' Start and end both begin at gintSTART_Date; the range calls then fill the week or
            ' month fields read below.
            gobj日付管理.mintEndDate = gintSTART_Date
            ' 月～上旬中旬下旬末日(初日)のセット -------------------
            gobj日付管理.Fnc日付範囲取得()

            ' Day, week or month is chosen from three radio buttons on mFrmSK5017; if none is
            ' checked, both dates stay 0.
            If mFrmSK5017.rbn1_1.Checked = True Then
                '日次処理------------------------------------------------2006/10/16
                intFromDate = gobj日付管理.mintStartDate        '開始日付
                intTodate = gobj日付管理.mintEndDate    '終了日付
            ElseIf mFrmSK5017.rbn1_2.Checked = True Then
                '週次処理
                intFromDate = gobj日付管理.mintStart週日付      '開始日付
                intTodate = gobj日付管理.mintEnd週日付  '終了日付
            ElseIf mFrmSK5017.rbn1_3.Checked = True Then
                '月次処理------------------------------------------------2006/11/07
                '月範囲の取得
                gobj日付管理.Fnc年月範囲取得()
                intFromDate = gobj日付管理.mintStart月日付      '開始日付
                intTodate = gobj日付管理.mintEnd月日付  '終了日付
            End If

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intFromDate '日付項目の白紙行を作る為
            .gPara基本(1).lngTo = intTodate

            .gintDataTableNo = 1
            ' The aggregation runs inside the minimized dialog; its results are read from
            ' gudtOutTable_1 after ShowDialog returns.
            Call .ShowDialog()

        End With

        ' The division is floating-point and rounds to even when converted to Integer, so 5 rows
        ' give 3 and 4 rows give 2.
        intMAX = (mFrm集計明細.gudtOutTable_1.Rows.Count + 1) / 2
        CntFP.mcntFPintPbar(0) = intMAX * 10
        CntFP.mcntFPintPbar(1) = intMAX
        Call CntFP.cntsubFP_Disp(6)

        ''作業用テーブルの作成

        '作成済みの場合
        mdtbTTL.Clear()

        ' Clear keeps the schema, so columns are created only on the first run and reused on
        ' reruns.
        If mdtbTTL.Columns.Count = 0 Then
            mdtbTTL.Columns.Add("店舗", GetType(Integer))
            mdtbTTL.Columns.Add("カラー", GetType(Integer))
            mdtbTTL.Columns.Add("サイズ", GetType(Integer))
            mdtbTTL.Columns.Add("売上数", GetType(Decimal))
            mdtbTTL.Columns.Add("在庫数", GetType(Decimal))
        End If

        '主キーの設定
        dtcKEY(0) = mdtbTTL.Columns("店舗")
        dtcKEY(1) = mdtbTTL.Columns("カラー")
        dtcKEY(2) = mdtbTTL.Columns("サイズ")
        ' The key lets Rows.Find merge entries with the same store, color and size.
        mdtbTTL.PrimaryKey = dtcKEY

        '店舗コード

        ProductObj.mintKaisya = gintIni会社
        ProductObj.mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim
        ProductObj.Fnc品番在庫一括取得(mdtb商品在庫)

        '商品店別在庫データのTTLライン作成

        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            ' Each stock row adds a key with store 0 and its own color and size, so colors that
            ' have stock but no sales still get columns.
            objKEY(0) = 0
            objKEY(1) = CInt(mdtb商品在庫.Rows(ii).Item("COLONO"))
            objKEY(2) = CInt(mdtb商品在庫.Rows(ii).Item("SIZENO"))

            drwNew = mdtbTTL.Rows.Find(objKEY)
            If IsNothing(drwNew) = True Then
                drwNew = mdtbTTL.NewRow
                drwNew.Item("店舗") = CInt(objKEY(0))
                drwNew.Item("カラー") = CInt(objKEY(1))
                drwNew.Item("サイズ") = CInt(objKEY(2))
                drwNew.Item("売上数") = Decimal.Zero
                drwNew.Item("在庫数") = Decimal.Zero
                mdtbTTL.Rows.Add(drwNew)
            End If
        Next ii

        '売上数の集計

        ReDim ProductObj.mudtSYOHN(0)
        ' ProductObj.mudtSYOHN holds a single record slot that each lookup fills; it is emptied
        ' again after the loop.
        With mFrm集計明細

            For ii = 0 To .gudtOutTable_1.Rows.Count - 1
                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
                ProductObj.mudtSYOHN(0).mintTENPO = CInt(.gudtOutTable_1.Rows(ii).Item("GTENPO"))
                ProductObj.mudtSYOHN(0).mlngCD = CLng(.gudtOutTable_1.Rows(ii).Item("GSYOHN"))
                '商品マスタに無い場合はスキップ
                If lngSYOHN <> ProductObj.mudtSYOHN(0).mlngCD Or intTENPO <> ProductObj.mudtSYOHN(0).mintTENPO Then
                    ' The product lookup runs only when product or store differs from the previous
                    ' output row, so consecutive rows reuse blnGetFLAG.
                    blnGetFLAG = ProductObj.fnc商品_get()
                End If
                If blnGetFLAG = True Then
                    objKEY(0) = 0
                    objKEY(1) = ProductObj.mudtSYOHN(0).mintCOLONO
                    ' Sales rows use size 0, because only the color comes from the product record.
                    objKEY(2) = 0

                    drwNew = mdtbTTL.Rows.Find(objKEY)
                    If IsNothing(drwNew) = True Then
                        drwNew = mdtbTTL.NewRow
                        drwNew.Item("店舗") = CInt(objKEY(0))
                        drwNew.Item("カラー") = CInt(objKEY(1))
                        drwNew.Item("サイズ") = CInt(objKEY(2))
                        ' Sales dated before mintSSDATE count as zero, but the row is still
                        ' created, so the color still gets a column.
                        If CInt(.gudtOutTable_1.Rows(ii).Item("GDATE")) >= ProductObj.mudtSYOHN(0).mintSSDATE Then
                            drwNew.Item("売上数") = CDec(.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))
                        Else
                            drwNew.Item("売上数") = Decimal.Zero
                        End If
                        mdtbTTL.Rows.Add(drwNew)
                    Else
                        If CInt(.gudtOutTable_1.Rows(ii).Item("GDATE")) >= ProductObj.mudtSYOHN(0).mintSSDATE Then
                            drwNew.Item("売上数") = CDec(drwNew.Item("売上数")) + CDec(.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))
                        End If
                    End If
                End If

                intTENPO = ProductObj.mudtSYOHN(0).mintTENPO
                lngSYOHN = ProductObj.mudtSYOHN(0).mlngCD
            Next
        End With

        ReDim ProductObj.mudtSYOHN(-1)

        CntFP.mcntFPintPbar(1) += (intMAX \ 2)
        Call CntFP.cntsubFP_Disp(6)

        ' The table is empty only when there is no stock and no sale of a product in the master;
        ' the function then returns False.
        If mdtbTTL.Rows.Count = 0 Then
            gobjCommDB.FncGET_MSG(15, 0)
            MsgBox(gobjCommDB.mstrMsg_1, MsgBoxStyle.OkOnly, "確認")
            Me.Close()
            mFrm集計明細.Dispose()
            Exit Function
        End If

        ' Sorting by color, size and store and copying into a clone leaves mdtbTTL in ascending
        ' color order, so colors become grid columns left to right in that order.
        Dim dtvWork As DataView = mdtbTTL.DefaultView
        Dim dtbWork As DataTable = mdtbTTL.Clone
        dtvWork.Sort = "カラー, サイズ, 店舗"
        For Each drwVIEW As DataRowView In dtvWork
            dtbWork.ImportRow(drwVIEW.Row)
        Next

        mdtbTTL.Clear()
        mdtbTTL = dtbWork

        intMAX = (mdtbTTL.Rows.Count + 1) / 2
        CntFP.mcntFPintPbar(0) = intMAX * 10
        CntFP.mcntFPintPbar(1) = intMAX * 4
        Call CntFP.cntsubFP_Disp(6)

        '挿入列名
        strCOLOR_SET = Nothing

        'TTLコントロール行
        intColor = -1
        intCOUNT = 0
        ' A color not seen on the previous row adds its column pair; rows of the same color only
        ' add to row 0.
        For ii = 0 To mdtbTTL.Rows.Count - 1
            CntFP.mcntFPintPbar(1) += 1
            CntFP.cntsubFP_Disp(6)

            If intColor <> CInt(mdtbTTL.Rows(ii).Item("カラー")) Then
                intColor = CInt(mdtbTTL.Rows(ii).Item("カラー"))

                'カラー項目設定
                Call subAddColumns(intColor, strCOLOR_SET)

            End If

            decVALUE = CDec(mdtbTTL.Rows(ii).Item("売上数"))
            ' intCOUNT stays 0, so these sums land in the total row, which the final TTL step
            ' overwrites; this pass matters for creating the columns and their order.
            decTOTAL = CDec(mdtb明細.Rows(intCOUNT).Item("売" & strCOLOR_SET)) + decVALUE
            mdtb明細.Rows(intCOUNT).Item("売" & strCOLOR_SET) = decTOTAL

        Next

        'キーのセット（各店舗の前週繰り）
        CntFP.mcntFPintPbar(1) += 1
        Call CntFP.cntsubFP_Disp(6)

        ReDim dtcKEY(0)
        ReDim objKEY(0)
        dtcKEY(0) = mdtb明細.Columns("店舗CD")
        ' From here on, Rows.Find on mdtb明細 looks up store rows by 店舗CD.
        mdtb明細.PrimaryKey = dtcKEY

        ' フォロー  リードタイム項目設定１====================================================

        intMAX = (mFrm集計明細.gudtOutTable_1.Rows.Count + 2) / 3

        CntFP.mcntFPintPbar(0) = intMAX * 10
        CntFP.mcntFPintPbar(1) = intMAX * 6

        'データの設定
        strCOLOR_SET = Nothing
        intColor = -1

        '売上の対象店行検索
        ReDim ProductObj.mudtSYOHN(0)

        lngSYOHN = 0
        intTENPO = 0
        ' Second pass over the same output rows, this time adding sales to each listed store's
        ' row; rows for stores not in mdtb明細 are skipped.
        For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
            CntFP.mcntFPintPbar(1) += 1
            CntFP.cntsubFP_Disp(6)

            intRowTenpo = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO"))
            objKEY(0) = intRowTenpo
            drwNew = mdtb明細.Rows.Find(objKEY)
            If IsNothing(drwNew) = True Then Continue For

            ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
            ProductObj.mudtSYOHN(0).mintTENPO = intRowTenpo
            ProductObj.mudtSYOHN(0).mlngCD = CLng(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GSYOHN"))

            '商品マスタに無い場合はスキップ
            If lngSYOHN <> ProductObj.mudtSYOHN(0).mlngCD Or intTENPO <> ProductObj.mudtSYOHN(0).mintTENPO Then
                blnGetFLAG = ProductObj.fnc商品_get()
            End If
            ' Saved before the skips below, so the flag is only reused for the product and store
            ' it was looked up for.
            intTENPO = ProductObj.mudtSYOHN(0).mintTENPO
            lngSYOHN = ProductObj.mudtSYOHN(0).mlngCD
            If blnGetFLAG = False Then Continue For
            ' Sales dated before the product's mintSSDATE are not counted, as in TTL.
            If CInt(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GDATE")) < ProductObj.mudtSYOHN(0).mintSSDATE Then Continue For
            ' intColor only tracks the previous row; subAddColumns returns early for a color
            ' already added, so returning to an earlier color adds no duplicate columns and still
            ' sets strCOLOR_SET.
            If intColor <> ProductObj.mudtSYOHN(0).mintCOLONO Then
                '次色の場合
                intColor = ProductObj.mudtSYOHN(0).mintCOLONO
                '挿入列名
                'カラー項目設定
                Call subAddColumns(intColor, strCOLOR_SET)

            End If
            decVALUE = CDec(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))
            decTOTAL = CDec(drwNew.Item("売" & strCOLOR_SET)) + decVALUE
            drwNew.Item("売" & strCOLOR_SET) = decTOTAL

        Next
        ReDim ProductObj.mudtSYOHN(-1)

        CntFP.mcntFPintPbar(1) += (intMAX \ 2)

        ReDim dtcKEY(0)
        ReDim objKEY(0)
        dtcKEY(0) = mdtb明細.Columns("店舗")
        ''在庫数の集計
        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            ' Stock is added into the 在 column of each listed store; every COLONO here got a
            ' column in the TTL pass, so the column exists.
            objKEY(0) = CInt(mdtb商品在庫.Rows(ii).Item("TENPO"))
            drwNew = mdtb明細.Rows.Find(objKEY)
            If IsNothing(drwNew) = False Then
                ' The 0000 format must match the names subAddColumns builds, e.g. color 7 gives
                ' 在0007.
                strCOLOR_SET = Format(mdtb商品在庫.Rows(ii).Item("COLONO"), "0000")
                drwNew.Item("在" & strCOLOR_SET) = CDec(drwNew.Item("在" & strCOLOR_SET)) + CDec(mdtb商品在庫.Rows(ii).Item("ZKOSU"))
            End If
        Next ii

        ' ============================================================================

        'ＴＴＬの集計

        For ii = 2 To mdtb明細.Columns.Count - 1
            ' Each numeric column from index 2 is summed over rows 1 onwards and written to row 0;
            ' e.g. two stores with 売0007 of 3 and 5 give a total of 8.
            decVALUE = 0
            For jj As Integer = 1 To mdtb明細.Rows.Count - 1
                decVALUE = decVALUE + CDec(mdtb明細.Rows(jj).Item(ii))
            Next
            mdtb明細.Rows(0).Item(ii) = decVALUE
        Next

        'データバインドの再設定
        mrs表3明細.DataSource = mdtb明細

        ' With at least one store row, the active cell moves to the first store below the total
        ' row.
        If mrs表3明細.MRows.Count > 1 Then
            'アクティブセルを移動
            mrs表3明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(1, 0)
        End If

        CntFP.mcntFPintPbar(1) = intMAX * 10
        Call CntFP.cntsubFP_Disp(6)

        Call CntFP.cntsubFP_Disp(3)

        ' The aggregation form is disposed only after its output table has been fully read.
        mFrm集計明細.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Copies the codes of the stores ticked on the print-range store selector into the shared
    ''' gFrm集計明細 as a free store list and turns on its store filter; this is not the local form that
    ''' fnc明細集計 creates.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        Dim ii As Integer, jj As Integer
        Dim intCOUNT As Integer
        Dim mFrm集計明細 As Frm集計明細.mFrm集計明細

        intCOUNT = PrintRangeFormObj.gFrm店舗選択.mintTenpo_Max

        '集計モジュールの設定
        mFrm集計明細 = gFrm集計明細

        jj = -1

        '対象期間のセット
        With mFrm集計明細

            .gPara基本(3).blnWhereFlag = True

            .mudtTENPO_SET = New Integer() {}
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            ' Each ticked store grows mudtTENPO_SET by one, and mintTENPO_Free_MAX tracks its
            ' length; e.g. ticks at positions 0 and 3 give two codes and a max of 2.
            For ii = 0 To intCOUNT - 1
                '対象条件
                If PrintRangeFormObj.gFrm店舗選択.mudtTENPO_SET(ii).blnTSEL = True Then
                    jj = jj + 1
                    .mintTENPO_Free_MAX = jj + 1
                    ReDim Preserve .mudtTENPO_SET(jj)
                    .mudtTENPO_SET(jj) = PrintRangeFormObj.gFrm店舗選択.mudtTENPO_SET(ii).intCd
                End If
            Next ii
        End With

    End Sub

    ''' <summary>
    ''' Works like the store version for departments: ticked codes go to mudtBUMON_SET, and the
    ''' filter on gPara基本(6) is turned on.
    ''' </summary>
    Private Sub subｱｲﾃﾑ_範囲_To_集計()

        Dim ii As Integer, jj As Integer
        Dim intCOUNT As Integer

        Dim mFrm集計明細 As Frm集計明細.mFrm集計明細

        intCOUNT = PrintRangeFormObj.gFrm部門選択.mintBumon_Max

        '集計モジュールの設定
        mFrm集計明細 = gFrm集計明細

        jj = -1

        '対象期間のセット
        With mFrm集計明細

            .gPara基本(6).blnWhereFlag = True

            .mudtBUMON_SET = New Integer() {}
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For ii = 0 To intCOUNT - 1
                '対象条件
                If PrintRangeFormObj.gFrm部門選択.mudtBUMON_SET(ii).blnBSEL = True Then
                    jj = jj + 1
                    .mintBUMON_Free_MAX = jj + 1
                    ReDim Preserve .mudtBUMON_SET(jj)
                    .mudtBUMON_SET(jj) = PrintRangeFormObj.gFrm部門選択.mudtBUMON_SET(ii).intCd
                End If
            Next ii
        End With

    End Sub

    ''' <summary>
    ''' Ensures a 売/在 column pair exists for a color in both the grid template and mdtb明細, and
    ''' returns the four-digit suffix through ColName, e.g. 12 gives 0012; when the 売 column already
    ''' exists, it only sets ColName.
    ''' </summary>
    Private Sub subAddColumns(ByVal inColor As Integer, ByRef ColName As String)

        Dim ForCnt As Integer
        Dim drwTarget As DataRow
        Dim dtcKEY(0) As DataColumn
        Dim objKEY(0) As Object
        Dim strColumnName As String

        ColName = Format(inColor, "0000")
        For ForCnt = 2 To mdtb明細.Columns.Count - 1
            If mdtb明細.Columns(ForCnt).ColumnName = "売" & ColName Then
                Exit Sub
            End If
        Next

        mobjTemplate = mrs表3明細.Template
        With mobjTemplate
            ' Each color takes two template columns; while fewer than two exist (the placeholder
            ' from Load), the pair starts at column 0 and replaces it, and otherwise it is
            ' appended after the last pair.
            ForCnt = .ColumnHeaders.MaxColumns

            If ForCnt < 2 Then
                ForCnt = 0
                .ColumnHeaders.MaxColumns = 2
            Else
                .ColumnHeaders.MaxColumns += 2
            End If

            .ColumnHeaders(ForCnt, 0, ForCnt + 1, 1).BackColor = System.Drawing.Color.RoyalBlue
            .ColumnHeaders(ForCnt, 0, ForCnt + 1, 1).ForeColor = System.Drawing.Color.White
            .ColumnHeaders(ForCnt, 0, ForCnt + 1, 1).Font = New Font("ＭＳ ゴシック", 9)

            ' Header row 0 is merged across the pair to carry the color name; row 1 holds the
            ' sales and stock captions.
            .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(ForCnt, 0, ForCnt + 1, 0))

            dtcKEY(0) = gdtbカラー.Columns("CD")
            ' The key on the shared color table is set on every call, so Find can look up by CD.
            gdtbカラー.PrimaryKey = dtcKEY
            objKEY(0) = inColor
            drwTarget = gdtbカラー.Rows.Find(objKEY)
            If IsNothing(drwTarget) = True Then
                ' Codes missing from the color table show a marker with the code, e.g. * 未登録(0012)
                ' *.
                .ColumnHeaders(ForCnt, 0).Caption = "* 未登録(" & Format(inColor, "0000") & ") *"

            Else
                .ColumnHeaders(ForCnt, 0).Caption = drwTarget.Item("NM").ToString.Trim
            End If

            .ColumnHeaders(ForCnt, 0 + 1).Caption = gudt項目Data(C_表3売上).mstrName.Trim        '売上数量
            .ColumnHeaders(ForCnt + 1, 0 + 1).Caption = gudt項目Data(C_表3在庫).mstrName.Trim       '在庫数量

            '列幅の設定
            .ColumnHeaders.SetColumnWidth(ForCnt, gudt項目Data(C_表3売上).mintPosX)
            ' Column widths come from mintPosX of the sales and stock item settings.
            .ColumnHeaders.SetColumnWidth(ForCnt + 1, gudt項目Data(C_表3在庫).mintPosX)

            ' The DataField names link the template cells to the mdtb明細 columns added below.
            .Cells(ForCnt, 0).DataField = "売" & ColName
            .Cells(ForCnt + 1, 0).DataField = "在" & ColName

            .Cells(ForCnt, 0, ForCnt + 1, 0).Font = New Font("ＭＳ ゴシック", 9)

            .Cells(ForCnt, 0, ForCnt + 1, 0).Editor = mobjEditor

            '最後に（でないと、なぜかバグる）
            .Cells(ForCnt, 0, ForCnt + 1, 0).Enabled = False
            .Cells(ForCnt, 0, ForCnt + 1, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
            .Cells(ForCnt, 0).DisabledForeColor = System.Drawing.Color.Blue

            .Cells(ForCnt, 0, ForCnt + 1, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Dotted), GrapeCity.Win.ElTabelle.Borders.All)

        End With
        ' The template is assigned back so the grid takes the changes.
        mrs表3明細.Template = mobjTemplate

        ' Template column k is backed by table column k + 2, because 店舗CD and 店舗名 take table
        ' columns 0 and 1; the loop adds a Decimal column for each template column not yet backed.
        For ForCnt = mdtb明細.Columns.Count To mrs表3明細.Template.Cells.MaxColumns + 1
            strColumnName = mrs表3明細.Template.Cells(ForCnt - 2, 0).DataField
            mdtb明細.Columns.Add(strColumnName, GetType(Decimal))
        Next

        ' New columns hold DBNull, and callers add with CDec(cell) + value, which fails on DBNull,
        ' so the total row and every store row are set to 0 below.
        dtcKEY(0) = mdtb明細.Columns("店舗CD")
        mdtb明細.PrimaryKey = dtcKEY

        'ＴＴＬ行
        mdtb明細.Rows(0).Item("売" & ColName) = 0
        mdtb明細.Rows(0).Item("在" & ColName) = 0

        For ForCnt = 0 To mdtb店舗.Rows.Count - 1
            objKEY(0) = CInt(mdtb店舗.Rows(ForCnt).Item("店舗CD"))
            ' Every mdtb店舗 store got an mdtb明細 row in Load, so Find is expected to return a row
            ' here.
            drwTarget = mdtb明細.Rows.Find(objKEY)
            drwTarget.Item("売" & ColName) = 0
            drwTarget.Item("在" & ColName) = 0
        Next ForCnt

    End Sub

End Class
