''' <summary>
''' Shows, for one product number, a grid of sales (売), stock (在) and an editable Ｆ quantity per
''' store and per colour/size SKU, and writes each branch store's Ｆ as a record through mobjBunpai.
''' Load builds the store list mdtb店舗 and the grid table mdtb明細, with a TTL row at index 0 and one
''' row per store in the chosen groups, and notes the head-office rows in mintJLine. Shown sets up
''' the header and function keys, then fnc明細集計 runs the aggregation form, adds three grid columns
''' per SKU through subAddColumns, fills sales and stock and binds the grid. Editing an Ｆ cell is
''' checked in CellValueChanging against head-office stock and mirrored into the head-office and TTL
''' rows, and F12 writes, changes or deletes one record per branch store and SKU. mblnCheckCancel
''' stays True until Shown ends, and the handlers raise it around their own writes so the cell
''' events skip changes made by code.
''' </summary>
Public Class Frm本部SKU在庫ﾌｫﾛｰ表
    Private mdtb合計 As New DataTable
    ''' <summary>
    ''' Grid rows: index 0 is the TTL row (店舗CD 0) and row n is the store in mdtb店舗 row n-1. After
    ''' 店舗CD and 店舗名, each SKU adds three Decimal columns named 売, 在 and Ｆ plus a four-digit colour
    ''' and four-digit size, so DataTable columns 2+3k, 3+3k and 4+3k belong to the k-th SKU.
    ''' </summary>
    Private mdtb明細 As New DataTable
    ''' <summary>
    ''' Sales per colour and size summed over all stores, kept only under 店舗 0; fnc明細集計 re-sorts it
    ''' into a new table before the columns are made.
    ''' </summary>
    Private mdtbTTL As New DataTable
    ''' <summary>
    ''' Product code per store, colour and size, filled first from the stock rows and then from the
    ''' aggregated rows; the first code seen for a key is kept, and F12 reads it for the head-office
    ''' store.
    ''' </summary>
    Private mdtbJAN As New DataTable
    ''' <summary>
    ''' Slip number per store, colour and size, given out while F12 writes; the table lives as long
    ''' as the form, so a later F12 run reuses the number already held for the same key.
    ''' </summary>
    Private mdtbDENP As New DataTable
    Private mobjBunpai As New clsBUNPAI.mclsBUNPAI
    Private SelRow As DataRow
    ''' <summary>
    ''' Aggregation form, shown modally and minimized by fnc明細集計; its gudtOutTable_1 (GTENPO,
    ''' GSYOHN, TOT1_KOSU) feeds both sales passes.
    ''' </summary>
    Private mFrm集計明細 As New Frm集計明細.mFrm集計明細
    ''' <summary>
    ''' mobjTemplate is the working copy of the grid template that subAddColumns widens; mobjEditor
    ''' is taken from the first cell at load and put on every SKU cell.
    ''' </summary>
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor

    ''' <summary>
    ''' mintColor is the colour whose caption subAddColumns last started, and mintCol the template
    ''' column where that colour's merged caption begins, so adjacent sizes of one colour share one
    ''' caption.
    ''' </summary>
    Private mintColor As Integer
    Private mintCol As Integer

    ''' <summary>
    ''' Stores shown, in the same order as mdtb明細 rows 1 onward; 部課CD 1 marks a head-office row and
    ''' 0 a branch row.
    ''' </summary>
    Private mdtb店舗 As New Data.DataTable
    Private mintJigyobu() As Integer
    ''' <summary>
    ''' mdtb明細 row indexes of the head-office rows (mintJigyobu gets the same numbers); it starts
    ''' empty rather than Nothing so Length and Sum work when no such store was chosen.
    ''' </summary>
    Private mintJLine() As Integer = {}
    ''' <summary>
    ''' Groups whose stores are listed; it stays Nothing when no group is found, and Load then adds
    ''' no store rows.
    ''' </summary>
    Private mintGroup() As Integer

    ''' <summary>
    ''' While True both cell-value handlers return at once; it starts True so filling and binding
    ''' the grid raise nothing, and Shown clears it.
    ''' </summary>
    Private mblnCheckCancel As Boolean = True
    ''' <summary>
    ''' Stock rows for the product number (TENPO, COLONO, SIZENO, CD, ZKOSU) as filled by
    ''' ProductObj.
    ''' </summary>
    Private mdtb商品在庫 As New DataTable
    Public mint基準日 As Integer

    '==================================================================================
    '   機能：行選択からの起動パラメータ セット
    '   返値：なし
    '==================================================================================
    Public WriteOnly Property ProSelRow() As DataRow
        Set(ByVal Value As DataRow)
            SelRow = Value
        End Set
    End Property

    '==================================================================================
    '   機能：フォームの初期化
    '   引数：なし
    '   返値：なし
    '==================================================================================
    Private Sub Frm本部SKU在庫ﾌｫﾛｰ表_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim shtcuts(0) As GrapeCity.Win.ElTabelle.MKeyAction

        Cursor.Current = Cursors.WaitCursor

        ' Drawing stays off until Shown has filled and coloured the grid.
        mrs表8明細.Redraw = False
        mintColor = 0
        mintCol = 0
        mrs表8明細.Visible = False
        ' The grid is shown and placed only when its item settings flag is non-zero.
        If gudt項目Data(C_表8明細).mintFlag <> 0 Then
            mrs表8明細.Visible = True
            mrs表8明細.Top = gudt項目Data(C_表8明細).mintPosY
            mrs表8明細.Left = gudt項目Data(C_表8明細).mintPosX
        End If

        mrs表8明細.CornerHeaders.SetColumnWidth(0, 100)

        ' The template is cut to one column here; the first subAddColumns call overwrites that
        ' column with the first SKU's three.
        mobjTemplate = mrs表8明細.Template
        mobjEditor = mrs表8明細.Template.Cells(0, 0).Editor

        mobjTemplate.ColumnHeaders.MaxColumns = 1
        mobjTemplate.Cells.MaxColumns = 1
        mrs表8明細.Template = mobjTemplate

        mrs表8明細.HighlightEditText = True

        ' Rows and then every column are removed so the table is rebuilt from nothing; SKU columns
        ' come later from subAddColumns.
        mdtb明細.Clear()
        For intCol As Integer = mdtb明細.Columns.Count - 1 To 0 Step -1
            mdtb明細.Columns.Remove(mdtb明細.Columns(intCol).ColumnName)
        Next
        mdtb明細.Columns.Add("店舗CD", GetType(Int32))
        mdtb明細.Columns.Add("店舗名", GetType(String))

        'ROW1
        Dim r As DataRow = mdtb明細.NewRow()

        ' The TTL row goes in first so it is always row 0 and store rows start at 1.
        r.Item("店舗CD") = 0
        r.Item("店舗名") = "ＴＴＬ"
        mdtb明細.Rows.Add(r)

        Dim Pkeys(0) As DataColumn
        Dim i As Integer

        ' gobjTenpo is used with a single slot: each store code is set into slot 0 and fnc店舗_get
        ' fills the rest of that slot.
        ReDim gobjTenpo.mudtTENPO(0)

        'ﾃﾞｰﾀ取得(GrIDに表示する項目)
        If mdtb店舗.Columns.Count = 0 Then
            mdtb店舗.Columns.Add("店舗CD", GetType(Int32))
            mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", GetType(Int32))
            mdtb店舗.Columns.Add("部課CD", GetType(Int32))
            mdtb店舗.Columns.Add("店舗名", GetType(String))
            mdtb店舗.Columns.Add("行番号", GetType(Int32))

            Pkeys(0) = mdtb店舗.Columns("店舗CD")
            mdtb店舗.PrimaryKey = Pkeys
        End If

        'グループ選択
        If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
            For i = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                If gFrm店舗選択.mudtGROUP_SET(i).blnGSEL = True Then
                    If mintGroup Is Nothing Then
                        ReDim mintGroup(0)
                    Else
                        ' Grows the array by one slot; Preserve keeps the groups already
                        ' collected.
                        ReDim Preserve mintGroup(mintGroup.Length)
                    End If
                    mintGroup(mintGroup.Length - 1) = gFrm店舗選択.mudtGROUP_SET(i).intGroup

                End If
            Next
        Else
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = mFrmSK5017.txt店舗From.Text
            If gobjTenpo.fnc店舗_get() = True Then
                ReDim mintGroup(0)
                mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP

            End If

        End If

        ' Walks gdtbTenpo in its own order, so the grid rows follow that order.
        For intJ As Integer = 0 To gdtbTenpo.Rows.Count - 1

            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = gdtbTenpo.Rows(intJ).Item("CD")
            If gobjTenpo.fnc店舗_get() = True Then
                ' With no group chosen the loop stops at the first store found, leaving only the
                ' TTL row.
                If mintGroup Is Nothing Then
                    Exit For
                Else
                    For i = 0 To mintGroup.Length - 1
                        If gobjTenpo.mudtTENPO(0).mintGRUP = mintGroup(i) Then
                            Exit For
                        End If
                    Next
                    ' i runs past the end only when no group matched, and the store is then
                    ' skipped.
                    If i > mintGroup.Length - 1 Then
                        Continue For

                    End If
                End If

                ' A head-office store is recorded by the index it is about to get in mdtb明細, which
                ' is the mdtb店舗 count + 1 because the TTL row comes first; with two stores already
                ' listed it becomes grid row 3.
                If gobjTenpo.mudtTENPO(0).mintBUKACD = 1 Then
                    If mintJigyobu Is Nothing Then
                        ReDim mintJigyobu(0)
                        ReDim mintJLine(0)
                    Else
                        ReDim Preserve mintJigyobu(mintJigyobu.Length)
                        ReDim Preserve mintJLine(mintJLine.Length)
                    End If
                    mintJigyobu(mintJigyobu.Length - 1) = mdtb店舗.Rows.Count + 1
                    mintJLine(mintJLine.Length - 1) = mdtb店舗.Rows.Count + 1
                End If

                With gobjTenpo.mudtTENPO(0)
                    r = mdtb店舗.NewRow()
                    r.Item("店舗CD") = .mintCD
                    r.Item("ｸﾞﾙｰﾌﾟ") = .mintGRUP
                    r.Item("部課CD") = .mintBUKACD
                    r.Item("店舗名") = .mstrNM
                    r.Item("行番号") = mdtb店舗.Rows.Count + 1
                    mdtb店舗.Rows.Add(r)
                End With

                ' The same store gets its grid row, keeping mdtb店舗 and mdtb明細 in step.
                r = mdtb明細.NewRow()
                r.Item("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                r.Item("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mdtb明細.Rows.Add(r)

            End If
        Next

        'ｼｮｰﾄｶｯﾄ
        shtcuts(0) = GrapeCity.Win.ElTabelle.MKeyAction.MoveToNextCell

        ' Enter moves to the next cell.
        mrs表8明細.Shortcuts.Add(Keys.Return, shtcuts)

        For i = 0 To mobjBunpai.mbln有効.Length - 1
            mobjBunpai.mbln有効(i) = True
        Next i

    End Sub

    '==================================================================================
    '   機能：フォーム表示後処理
    '   引数：なし
    '   返値：なし
    '==================================================================================
    Private Sub Frm本部SKU在庫ﾌｫﾛｰ表_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'ヘッダー制御
        gHeaderTitle = gudt項目Data(C_表8明細).mstrMemo1.TrimEnd
        ' Header slot 0 gets this grid's title, slots 1 to 9 are copied from the calling form, and
        ' slot 11 gets the printer name only when one is set.
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        For intCnt As Integer = 1 To 9
            CntHP.mcntHP_NAME(intCnt) = mFrmSK5017.CntHP.mcntHP_NAME(intCnt)
        Next
        If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim) > 0 Then
            CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
        End If
        CntHP.mcntHP_Disp()

        'Fキー制御
        CntFP.mcntFP_Init()

        '-----------------------------------------------------------------------------------------------------------
        CntFP.mcntFPintF_FUNC(0) = True

        ' Besides index 0, four keys are turned on: F終了 closes, F中止 resets the Ｆ columns, F配分印字
        ' runs the print program and F実行 writes.
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

        CntFP.mcntFPintF_FUNC(F配分印字) = True
        CntFP.mcntFPstrL_NAME(F配分印字) = "F" & F配分印字
        CntFP.mcntFPstrB_NAME(F配分印字) = "配分印字"
        CntFP.mcntFPcolBColor(F配分印字) = gcolB配分印字
        CntFP.mcntFPcolFColor(F配分印字) = gcolF配分印字


        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F" & F実行
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = gcolB実行
        CntFP.mcntFPcolFColor(F実行) = gcolF実行

        ' Mode 1 draws the normal key panel; KeyDown switches to mode 2 while Shift is held.
        CntFP.cntsubFP_Disp(1)
        ' fnc明細集計 builds the columns and binds the grid, so the row colouring below has to come
        ' after it. With no data the form has closed itself.
        If fnc明細集計() = False Then Exit Sub

        ' Head-office rows get their own colour and are locked, so only branch rows take Ｆ input.
        mrs表8明細.MRows(0).BackColor = gColBTTL
        For intTJ As Integer = 0 To mintJLine.Length - 1
            mrs表8明細.MRows(mintJLine(intTJ)).BackColor = gColB本店
            mrs表8明細.MRows(mintJLine(intTJ)).Enabled = False

        Next
        '----------------------------------------------------------------------------------------------------------------
        mrs表8明細.Redraw = True
        mrs表8明細.Focus()
        ' From here on, user edits go through the cell-value handlers.
        mblnCheckCancel = False

        Cursor.Current = Cursors.Default

    End Sub

    '==================================================================================
    '   機能：[Fキー制御]イベントDOWN
    '   引数：Index     = Button Index
    '   返値：なし
    '==================================================================================
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Dim dRow As DataRow
        Dim i As Integer, j As Integer
        Dim blnExist, blnSet As Boolean
        Dim Pkeys(2) As DataColumn
        Dim objData(2) As Object
        Dim intKOSU As Integer
        Dim intCnt As Integer = 0

        Cursor.Current = Cursors.WaitCursor

        '----------------------------------------------------------------------------------------
        '   F1：終了 
        '----------------------------------------------------------------------------------------
        Select Case e
            ' The first Select handles keys that change only the screen; the second handles keys
            ' that write or start another program.
            Case F終了              '終了（F1:ﾌｧﾝｸｼｮﾝ）
                Me.Close()

            Case F中止
                mrs表8明細.Redraw = False
                ' From row 1, every third column from 4 is an Ｆ column; branch and head-office Ｆ
                ' are both zeroed, so the head-office allocated total is cleared too.
                For intRow As Integer = 1 To mdtb明細.Rows.Count - 1
                    For intCol As Integer = 4 To mdtb明細.Columns.Count - 1 Step 3
                        mdtb明細.Rows(intRow).Item(intCol) = 0
                    Next
                Next
                ' The TTL Ｆ goes back to the whole head-office stock.
                For intCol As Integer = 4 To mdtb明細.Columns.Count - 1 Step 3
                    Dim intStock As Integer = intCol - 1
                    ' r is a row index taken from mintJLine, and each head-office row's 在 is
                    ' summed; one head-office row with 在 12 puts 12 back into TTL Ｆ.
                    mdtb明細.Rows(0).Item(intCol) = mintJLine.Sum(Function(r) CDec(mdtb明細.Rows(r).Item(intStock)))
                Next
                mrs表8明細.Redraw = True
        End Select

        ' gblnErr_On is a shared error flag; when it is set it is cleared and this key press ends
        ' here.
        If gblnErr_On Then
            gblnErr_On = False
            mrs表8明細.Focus()
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        '----------------------------------------------------------------------------------------
        '  フィンクション処理
        '----------------------------------------------------------------------------------------
        Select Case e
            ' Keys 5 to 8 do nothing on this screen.
            Case 5
            Case 6
            Case 7
            Case 8

            Case F実行             ' F12:本部返品登録
                gobjCommDB.FncGET_MSG(157, 14)
                ' Any answer but Yes leaves the Select, so nothing is written.
                If MsgBox(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2, MsgBoxStyle.YesNo, "確認") <> vbYes Then
                    Exit Select
                End If

                gobjCommDB.FncGET_MSG(157, 38)

                ' mobjBunpai gets the shared connection, command object, terminal and program id
                ' before any record call.
                mobjBunpai.mcnnMate = gobjCommDB.mcnnMate
                mobjBunpai.mobjcommDB = gobjCommDB
                mobjBunpai.mintTNMTNO = gintIni端末
                mobjBunpai.mstrPGMID = gstrPGMID

                intCnt = 0
                ' i steps over the 売 columns (2, 5, 8 ...); i + 2 is the same SKU's Ｆ column, and
                ' the column name after its first character holds colour and size.
                For i = 2 To mdtb明細.Columns.Count - 1 Step 3        ' サイズ
                    For j = 1 To mdtb明細.Rows.Count - 1

                        ' mdtb店舗 row j - 1 is the store of grid row j; only branch stores (部課CD 0)
                        ' are written.
                        If mdtb店舗.Rows(j - 1).Item("部課CD") = 0 Then

                            ' An empty Ｆ counts as 0, which deletes any existing record below.
                            If mdtb明細.Rows(j).Item(i + 2) Is System.DBNull.Value Then
                                intKOSU = 0
                            Else
                                intKOSU = mdtb明細.Rows(j).Item(i + 2)
                            End If

                            mobjBunpai.mintKAISYA = gintIni会社
                            mobjBunpai.mintBFLAG = 3        ' 添字
                            mobjBunpai.mintSDATE = gobjCommDB.mintSYSDATE
                            If mdtbDENP.Columns.Count = 0 Then

                                '項目名の表示
                                mdtbDENP.Columns.Add("店舗", GetType(Int32))
                                mdtbDENP.Columns.Add("カラー", GetType(Int32))
                                mdtbDENP.Columns.Add("サイズ", GetType(Int32))
                                mdtbDENP.Columns.Add("DENP", GetType(Int32))

                                Pkeys(0) = mdtbDENP.Columns("店舗")
                                Pkeys(1) = mdtbDENP.Columns("カラー")
                                Pkeys(2) = mdtbDENP.Columns("サイズ")
                                mdtbDENP.PrimaryKey = Pkeys
                            End If
                            mobjBunpai.mintDENP = 0
                            objData(0) = CInt(mdtb明細.Rows(j).Item(0))
                            ' Mid is 1-based, so characters 2-5 are the colour and 6-9 the size;
                            ' column 売00120034 gives colour 12 and size 34.
                            objData(1) = CInt(Mid(mdtb明細.Columns(i).ColumnName, 2, 4))
                            objData(2) = CInt(Mid(mdtb明細.Columns(i).ColumnName, 6, 4))
                            ' A slip row is made only for a non-zero quantity, so a zero with no
                            ' earlier slip leaves mintDENP at 0.
                            dRow = mdtbDENP.Rows.Find(objData)
                            If dRow Is Nothing Then
                                If intKOSU <> 0 Then
                                    dRow = mdtbDENP.NewRow()
                                    dRow.Item("店舗") = objData(0)
                                    dRow.Item("カラー") = objData(1)
                                    dRow.Item("サイズ") = objData(2)
                                    dRow.Item("DENP") = 0
                                    mdtbDENP.Rows.Add(dRow)
                                End If
                            Else
                                mobjBunpai.mintDENP = dRow.Item("DENP")
                            End If
                            ' A new slip number is drawn only when none is held yet and there is a
                            ' quantity to write, and it is saved so the same store and SKU keep
                            ' it.
                            If mobjBunpai.mintDENP = 0 And Not intKOSU = 0 Then
                                mobjBunpai.mintDENP = fnc移動連番取得()
                                dRow.Item("DENP") = mobjBunpai.mintDENP
                            End If

                            ' Whether a record already exists decides below between delete, change
                            ' and insert.
                            blnExist = mobjBunpai.Fnc分配_Read("")

                            If intKOSU = 0 Then
                                If blnExist Then
                                    blnSet = mobjBunpai.fnc分配_削除()
                                End If
                            Else
                                ' A single-entry array: TENPO is the first head-office store in
                                ' the grid, OUTTENPO the branch store of row j, and KOSU its Ｆ
                                ' quantity.
                                mobjBunpai.mudtBUNPAI = New clsBUNPAI.mclsBUNPAI.Data(0) {}
                                mobjBunpai.mudtBUNPAI(0).mintTENPO = mdtb明細.Rows(mintJLine(0)).Item(0)
                                mobjBunpai.mudtBUNPAI(0).mintMGYO = 0
                                mobjBunpai.mudtBUNPAI(0).mintGYO = 1
                                mobjBunpai.mudtBUNPAI(0).mstrHINBAN = mFrmSK5017.txt品番From.Text.TrimEnd
                                mobjBunpai.mudtBUNPAI(0).mintCOLONO = objData(1)
                                mobjBunpai.mudtBUNPAI(0).mintSIZENO = objData(2)

                                ' objData(1) and objData(2) still hold this SKU's colour and size,
                                ' so only the store is swapped to look up the head-office product
                                ' code; 0 is used when none is known.
                                objData(0) = CInt(mdtb明細.Rows(mintJLine(0)).Item(0))
                                dRow = mdtbJAN.Rows.Find(objData)
                                If dRow Is Nothing Then
                                    mobjBunpai.mudtBUNPAI(0).mlngJAN = 0
                                Else
                                    mobjBunpai.mudtBUNPAI(0).mlngJAN = dRow.Item("JAN")
                                End If
                                mobjBunpai.mudtBUNPAI(0).mintOUTTENPO = mdtb明細.Rows(j).Item(0)
                                mobjBunpai.mudtBUNPAI(0).mintKOSU = intKOSU
                                mobjBunpai.mudtBUNPAI(0).mintPRDATE = 0
                                ' mintBUNPAI_Max is set to the array length, which is 1 here.
                                mobjBunpai.mintBUNPAI_Max = mobjBunpai.mudtBUNPAI.Length

                                If blnExist Then
                                    blnSet = mobjBunpai.fnc分配_変更()
                                    ' intCnt counts records created or changed, not deletions, and is
                                    ' shown in the completion message.
                                    intCnt = intCnt + 1
                                Else
                                    blnSet = mobjBunpai.fnc分配_新規()
                                    intCnt = intCnt + 1
                                End If
                                ' blnSet holds the result of the last delete, change or insert; a
                                ' False result shows message 157/20 in the key panel.
                                If blnSet = False Then
                                    gobjCommDB.FncGET_MSG(157, 20)      '　書込みＮＧ
                                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                                    CntFP.cntsubFP_Disp(5)
                                    ' Stops every SKU, not only this one.
                                    GoTo END_WRITE
                                End If
                            End If

                        End If

                    Next j
                Next
END_WRITE:

                ' After the loop ends or a write fails, the entry array is emptied.
                mobjBunpai.mudtBUNPAI = New clsBUNPAI.mclsBUNPAI.Data(-1) {}


                ' The count message appears only when the last call returned True; if no record
                ' was touched, blnSet is still False and no message is shown. The count sits
                ' between the two message parts.
                If blnSet = True Then
                    gobjCommDB.FncGET_MSG(157, 84)      '　分配移動集計処理完了
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & Format(intCnt, "#0") & gobjCommDB.mstrMsg_2
                    CntFP.cntsubFP_Disp(5)
                End If
            Case F配分印字
                ' Runs SK5009.exe from the program folder and waits with no time limit (-1) until
                ' it ends, so this form does not respond meanwhile.
                Shell(IO.Path.Combine(Application.StartupPath, "SK5009.exe"), AppWinStyle.NormalFocus, True, -1)

        End Select

        mrs表8明細.Focus()

        Cursor.Current = Cursors.Default

    End Sub
    '==================================================================================
    '   機能：明細集計処理
    '   引数：なし
    '   返値：TRUE  = 集計OK、False = 集計ダメ
    '==================================================================================
    Private Function fnc明細集計() As Boolean

        Dim ColNameSKU As String
        Dim Sales As Decimal
        Dim decSum As Decimal
        Dim dRow As DataRow
        Dim intRow As Integer
        Dim intTempo As Integer
        Dim intColor, intSize, intDate, intED As Integer
        Dim Pkeys(2) As DataColumn
        Dim objData(2) As Object

        Dim intCnt As Integer
        Dim lngOldSYO As Long = 0
        Dim intOldTEN As Integer = 0
        Dim blnSYO As Boolean

        ' Mode 6 draws the progress bar: index 0 is its full width and index 1 the current
        ' position.
        With CntFP
            .mcntFPintPbar(0) = 20
            .mcntFPintPbar(1) = 1
            .cntsubFP_Disp(6)
        End With

        With gobjCommDB
            If (.FncGET_MSG(37, 37)) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            CntFP.cntsubFP_Disp(5)
        End With

        '----------------------------------------------------------------------------------------
        '   セルからの情報取得
        '----------------------------------------------------------------------------------------
        mFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        mFrm集計明細.gobjCommDB = gobjCommDB

        With mFrm集計明細

            ' Parameters are reset first, then groups, fetch flags, index hints and where-ranges
            ' are set by fixed slot numbers.
            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .WindowState = FormWindowState.Minimized

            .gPara基本(1).intGroup = 7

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

            '----- Get ﾃﾞｰﾀ分類 オプション設定 
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "

            .gPara基本(26).blnWhereFlag = True
            ' The product range is the single product number typed in the calling form.
            .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
            .gstrHINBANTo = .gstrHINBANFrom

            ' Start and end are both set to gintSTART_Date; the day and week values are read after
            ' Fnc日付範囲取得 and the month values after Fnc年月範囲取得.
            gobj日付管理.mintStartDate = gintSTART_Date
            gobj日付管理.mintEndDate = gintSTART_Date
            gobj日付管理.Fnc日付範囲取得()

            '日付範囲
            If mFrmSK5017.rbn1_1.Checked Then
                intDate = gobj日付管理.mintStartDate
                intED = gobj日付管理.mintEndDate
            ElseIf mFrmSK5017.rbn1_2.Checked Then
                intDate = gobj日付管理.mintStart週日付
                intED = gobj日付管理.mintEnd週日付
            ElseIf mFrmSK5017.rbn1_3.Checked Then
                gobj日付管理.Fnc年月範囲取得()
                intDate = gobj日付管理.mintStart月日付
                intED = gobj日付管理.mintEnd月日付
            End If

            ' Slot 1 limits the aggregation to the chosen date range.
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDate
            .gPara基本(1).lngTo = intED

            .gintDataTableNo = 1


            ' ShowDialog blocks until the aggregation form closes, and its result table is read
            ' right after.
            .ShowDialog()

            ' / yields a Double that is rounded to even when stored in the Integer: 4 rows give
            ' 2.5 and then 2, while 6 rows give 3.5 and then 4. The count only scales the progress
            ' bar.
            intCnt = (.gudtOutTable_1.Rows.Count + 1) / 2
            '-/-/- ﾌﾟﾛｸﾞﾚｽﾊﾞｰ制御 /-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/
            CntFP.mcntFPintPbar(0) = intCnt * 10    ' 最大幅
            CntFP.mcntFPintPbar(1) = intCnt         ' 公差:10%
            CntFP.cntsubFP_Disp(6)

        End With

        '----------------------------------------------------------------------------------------
        mdtbTTL.Clear()

        ' 項目名の表示
        If (mdtbTTL.Columns.Count = 0) Then
            mdtbTTL.Columns.Add("店舗", GetType(Int32))
            mdtbTTL.Columns.Add("カラー", GetType(Int32))
            mdtbTTL.Columns.Add("サイズ", GetType(Int32))
            mdtbTTL.Columns.Add("売上数", GetType(Decimal))
            mdtbTTL.Columns.Add("在庫数", GetType(Decimal))
        End If
        ' The key is set on every call because Rows.Find below needs it.
        Pkeys(0) = mdtbTTL.Columns("店舗")
        Pkeys(1) = mdtbTTL.Columns("カラー")
        Pkeys(2) = mdtbTTL.Columns("サイズ")
        mdtbTTL.PrimaryKey = Pkeys

        'ｼｽﾃﾑの月単位のデータを取得する
        With ProductObj
            .mintKaisya = gintIni会社
            .mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim

            ' Fills mdtb商品在庫 with the product's stock rows for all stores.
            .Fnc品番在庫一括取得(mdtb商品在庫)

            '本部在庫計算
            For intZNO As Integer = 0 To mdtb商品在庫.Rows.Count - 1
                objData(0) = CInt(mdtb商品在庫.Rows(intZNO).Item("TENPO"))
                objData(1) = CInt(mdtb商品在庫.Rows(intZNO).Item("COLONO"))
                objData(2) = CInt(mdtb商品在庫.Rows(intZNO).Item("SIZENO"))

                '項目名(SKU)の表示
                If (mdtbJAN.Columns.Count = 0) Then
                    mdtbJAN.Columns.Add("店舗", GetType(Int32))
                    mdtbJAN.Columns.Add("カラー", GetType(Int32))
                    mdtbJAN.Columns.Add("サイズ", GetType(Int32))
                    mdtbJAN.Columns.Add("JAN", GetType(Int64))
                    Pkeys(0) = mdtbJAN.Columns("店舗")
                    Pkeys(1) = mdtbJAN.Columns("カラー")
                    Pkeys(2) = mdtbJAN.Columns("サイズ")
                    mdtbJAN.PrimaryKey = Pkeys
                End If
                dRow = mdtbJAN.Rows.Find(objData)
                If dRow Is Nothing Then
                    dRow = mdtbJAN.NewRow()
                    dRow.Item("店舗") = CInt(objData(0))
                    dRow.Item("カラー") = CInt(objData(1))
                    dRow.Item("サイズ") = CInt(objData(2))
                    dRow.Item("JAN") = CLng(mdtb商品在庫.Rows(intZNO).Item("CD"))
                    mdtbJAN.Rows.Add(dRow)
                End If
                '項目名の表示
                objData(0) = 0
                objData(1) = CInt(mdtb商品在庫.Rows(intZNO).Item("COLONO"))
                objData(2) = CInt(mdtb商品在庫.Rows(intZNO).Item("SIZENO"))
                dRow = mdtbTTL.Rows.Find(objData)
                If dRow Is Nothing Then
                    dRow = mdtbTTL.NewRow()
                    dRow.Item("店舗") = CInt(objData(0))
                    dRow.Item("カラー") = CInt(objData(1))
                    dRow.Item("サイズ") = CInt(objData(2))
                    dRow.Item("売上数") = 0
                    dRow.Item("在庫数") = 0
                    mdtbTTL.Rows.Add(dRow)
                End If
            Next

            ' ProductObj also uses a single slot mudtSYOHN(0), filled with company, store and
            ' product code before fnc商品_get.
            ReDim .mudtSYOHN(0)
            For intTNO As Integer = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1

                With CntFP
                    .mcntFPintPbar(1) += 1
                    .cntsubFP_Disp(6)
                End With

                .mudtSYOHN(0).mintKAISYA = gintIni会社
                .mudtSYOHN(0).mintTENPO = mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("GTENPO")
                .mudtSYOHN(0).mlngCD = mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("GSYOHN")
                ' The product is fetched only when the store or product code differs from the
                ' previous row; otherwise colour, size and blnSYO from the last fetch are reused.
                If lngOldSYO <> .mudtSYOHN(0).mlngCD Or intOldTEN <> .mudtSYOHN(0).mintTENPO Then
                    blnSYO = .fnc商品_get
                End If
                ' Rows whose product is not found add nothing.
                If blnSYO = True Then
                    objData(0) = .mudtSYOHN(0).mintTENPO
                    objData(1) = .mudtSYOHN(0).mintCOLONO
                    objData(2) = .mudtSYOHN(0).mintSIZENO

                    '項目名の表示
                    If (mdtbJAN.Columns.Count = 0) Then
                        mdtbJAN.Columns.Add("店舗", GetType(Int32))
                        mdtbJAN.Columns.Add("カラー", GetType(Int32))
                        mdtbJAN.Columns.Add("サイズ", GetType(Int32))
                        mdtbJAN.Columns.Add("JAN", GetType(Int64))
                        Pkeys(0) = mdtbJAN.Columns("店舗")
                        Pkeys(1) = mdtbJAN.Columns("カラー")
                        Pkeys(2) = mdtbJAN.Columns("サイズ")
                        mdtbJAN.PrimaryKey = Pkeys
                    End If
                    dRow = mdtbJAN.Rows.Find(objData)
                    If dRow Is Nothing Then
                        dRow = mdtbJAN.NewRow()
                        dRow.Item("店舗") = CInt(objData(0))
                        dRow.Item("カラー") = CInt(objData(1))
                        dRow.Item("サイズ") = CInt(objData(2))
                        dRow.Item("JAN") = .mudtSYOHN(0).mlngCD
                        mdtbJAN.Rows.Add(dRow)
                    End If

                    '項目名の表示
                    objData(0) = 0
                    ' Sales from all stores go into the SKU's store-0 row; a row first met here
                    ' takes its sales straight from TOT1_KOSU.
                    dRow = mdtbTTL.Rows.Find(objData)
                    If dRow Is Nothing Then
                        dRow = mdtbTTL.NewRow()
                        dRow.Item("店舗") = CInt(objData(0))
                        dRow.Item("カラー") = CInt(objData(1))
                        dRow.Item("サイズ") = CInt(objData(2))
                        dRow.Item("売上数") = CDec(mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("TOT1_KOSU"))
                        mdtbTTL.Rows.Add(dRow)
                    Else
                        dRow.Item("売上数") = CDec(dRow.Item("売上数")) + CDec(mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("TOT1_KOSU"))
                    End If
                End If
                ' The previous keys are updated even when the fetch failed.
                intOldTEN = .mudtSYOHN(0).mintTENPO
                lngOldSYO = .mudtSYOHN(0).mlngCD

            Next

            ReDim .mudtSYOHN(-1)

            With CntFP
                .mcntFPintPbar(1) += intCnt \ 3
                .cntsubFP_Disp(6)
            End With

            ' No colour or size at all means no stock rows and no product found: the form reports
            ' it, closes itself and returns False, which ends Shown early.
            If mdtbTTL.Rows.Count = 0 Then
                gobjCommDB.FncGET_MSG(15, 0)  '　対象データなし
                MsgBox(gobjCommDB.mstrMsg_1, vbOKOnly, "確認")
                Me.Close()
                Return False
            End If

            With CntFP
                .mcntFPintPbar(1) += intCnt \ 3
                .cntsubFP_Disp(6)
            End With

            'ソート
            Dim view As DataView
            ' Sorting by colour, size, store lays the SKU columns out colour by colour with sizes
            ' ascending, so subAddColumns can merge one colour caption over its sizes. ImportRow
            ' copies the rows into a clone, and mdtbTTL then refers to the sorted table.
            view = mdtbTTL.DefaultView
            Dim dtSort As DataTable = mdtbTTL.Clone
            view.Sort = "カラー, サイズ, 店舗"
            For Each drView As DataRowView In view
                dtSort.ImportRow(drView.Row)
            Next
            mdtbTTL.Clear()
            mdtbTTL = dtSort

            'メッセージ表示
            intCnt = (mdtbTTL.Rows.Count + 1) / 2
            '-/-/- ﾌﾟﾛｸﾞﾚｽﾊﾞｰ制御 /-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/
            CntFP.mcntFPintPbar(0) = intCnt * 10    ' 最大幅
            CntFP.mcntFPintPbar(1) = intCnt * 4         ' 公差:10%
            CntFP.cntsubFP_Disp(6)

            ' This first pass creates the columns in sorted order and adds all sales into the TTL
            ' row, since intTempo stays 0.
            ColNameSKU = Nothing
            intColor = -1
            intSize = -1
            intTempo = 0

            For intTNO As Integer = 0 To mdtbTTL.Rows.Count - 1
                With CntFP
                    .mcntFPintPbar(1) += 1
                    .cntsubFP_Disp(6)
                End With

                ' subAddColumns is called once per new colour and size, and returns the column
                ' suffix in ColNameSKU.
                If intColor <> CInt(mdtbTTL.Rows(intTNO).Item("カラー")) Or _
                   intSize <> CInt(mdtbTTL.Rows(intTNO).Item("サイズ")) Then

                    intColor = mdtbTTL.Rows(intTNO).Item("カラー")
                    intSize = mdtbTTL.Rows(intTNO).Item("サイズ")

                    subAddColumns(intColor, intSize, ColNameSKU)
                End If

                '売上数
                Sales = mdtbTTL.Rows(intTNO).Item("売上数")

                ' The TTL 売 was zeroed when its column was added, so this builds the sum over all
                ' stores, including stores not in the grid.
                decSum = CDec(mdtb明細.Rows(intTempo).Item("売" & ColNameSKU)) + Sales
                mdtb明細.Rows(intTempo).Item("売" & ColNameSKU) = decSum

            Next

            ' From here on the grid table is keyed by 店舗CD alone, so rows can be found by store
            ' code.
            ReDim Pkeys(0)
            ReDim objData(0)
            Pkeys(0) = mdtb明細.Columns("店舗CD")
            mdtb明細.PrimaryKey = Pkeys

            intCnt = (mFrm集計明細.gudtOutTable_1.Rows.Count + 2) / 3
            '-/-/- ﾌﾟﾛｸﾞﾚｽﾊﾞｰ制御 /-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/-/
            CntFP.mcntFPintPbar(0) = intCnt * 10    ' 最大幅
            CntFP.mcntFPintPbar(1) = intCnt * 6         ' 公差:10%
            CntFP.cntsubFP_Disp(6)

            ' The second pass adds each listed store's sales to its own row; stores not in the
            ' grid are skipped.
            ColNameSKU = Nothing
            intColor = -1
            intSize = -1

            ReDim .mudtSYOHN(0)
            intOldTEN = 0
            lngOldSYO = 0
            For intTNO As Integer = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1

                With CntFP
                    .mcntFPintPbar(1) += 1
                    .cntsubFP_Disp(6)
                End With

                intTempo = CInt(mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("GTENPO"))
                objData(0) = intTempo
                dRow = mdtb明細.Rows.Find(objData)
                '項目名の表示
                If (dRow IsNot Nothing) Then
                    .mudtSYOHN(0).mintKAISYA = gintIni会社
                    .mudtSYOHN(0).mintTENPO = mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("GTENPO")
                    .mudtSYOHN(0).mlngCD = mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("GSYOHN")
                    If lngOldSYO <> .mudtSYOHN(0).mlngCD Or intOldTEN <> .mudtSYOHN(0).mintTENPO Then
                        blnSYO = .fnc商品_get
                    End If
                    If blnSYO = True Then
                        ' The same rows built mdtbTTL, so the columns already exist and
                        ' subAddColumns only returns the suffix from its existence check.
                        If intColor <> .mudtSYOHN(0).mintCOLONO Or _
                           intSize <> .mudtSYOHN(0).mintSIZENO Then

                            intColor = .mudtSYOHN(0).mintCOLONO
                            intSize = .mudtSYOHN(0).mintSIZENO

                            Call subAddColumns(intColor, intSize, ColNameSKU)
                        End If

                        Sales = mFrm集計明細.gudtOutTable_1.Rows(intTNO).Item("TOT1_KOSU")
                        decSum = CDec(dRow.Item("売" & ColNameSKU)) + Sales
                        dRow.Item("売" & ColNameSKU) = decSum
                        dRow.Item("Ｆ" & ColNameSKU) = 0
                    End If
                End If
                intOldTEN = .mudtSYOHN(0).mintTENPO
                lngOldSYO = .mudtSYOHN(0).mlngCD
            Next

            Pkeys(0) = mdtb明細.Columns("店舗")
            ' 在 is set to ZKOSU for every store shown that has a stock row. The column name is
            ' built the same way as in subAddColumns.
            For intZNO As Integer = 0 To mdtb商品在庫.Rows.Count - 1
                ' Every stock row's colour and size also has a store-0 row in mdtbTTL, so its 在
                ' column exists; stock rows of stores not in the grid are skipped.
                objData(0) = CInt(mdtb商品在庫.Rows(intZNO).Item("TENPO"))
                dRow = mdtb明細.Rows.Find(objData)
                '項目名の表示
                If (dRow IsNot Nothing) Then
                    ColNameSKU = Format(mdtb商品在庫.Rows(intZNO).Item("COLONO"), "0000") & _
                                 Format(mdtb商品在庫.Rows(intZNO).Item("SIZENO"), "0000")
                    dRow.Item("在" & ColNameSKU) = CDec(mdtb商品在庫.Rows(intZNO).Item("ZKOSU"))
                End If
            Next

        End With

        ' Columns 3, 6, 9 ... are 在; TTL 在 becomes the sum of all listed rows, head-office rows
        ' included.
        For intColumn As Integer = 3 To mdtb明細.Columns.Count - 1 Step 3
            decSum = 0
            For intTNO As Integer = 1 To mdtb明細.Rows.Count - 1
                decSum += CDec(mdtb明細.Rows(intTNO).Item(intColumn))
            Next
            mdtb明細.Rows(0).Item(intColumn) = decSum
        Next

        'FCit -1 => FCIT；本部出庫数　⇒　本部在庫減少
        With CntFP
            .mcntFPintPbar(1) += intCnt \ 3
            .cntsubFP_Disp(6)
        End With

        ' TTL Ｆ starts at 0 and then gets each head-office row's 在 (column intColumn + 1) added,
        ' so it begins as the head-office stock still free to give out; two head-office rows with
        ' 在 5 and 7 give 12.
        For intColumn As Integer = 2 To mdtb明細.Columns.Count - 1 Step 3
            mdtb明細.Rows(0).Item(intColumn + 2) = 0
        Next

        Dim row1 As DataRow

        For intRow = 0 To mintJLine.Length - 1
            row1 = mdtb明細.Rows(mintJLine(intRow))
            For intColumn As Integer = 2 To mdtb明細.Columns.Count - 1 Step 3
                decSum = CDec(mdtb明細.Rows(0).Item(intColumn + 2)) + CDec(row1.Item(intColumn + 1))
                mdtb明細.Rows(0).Item(intColumn + 2) = decSum
            Next
        Next

        With CntFP
            .mcntFPintPbar(1) += intCnt \ 3
            .cntsubFP_Disp(6)
        End With

        '------------------------------------------------------------------------------------
        '    データビンド
        '------------------------------------------------------------------------------------

        mrs表8明細.DataSource = mdtb明細
        ' The TTL row is bound but locked.
        mrs表8明細.MRows(0).Enabled = False

        ' The cursor goes to the first branch row: grid row intRow + 1, template column 2, which
        ' is the first SKU's Ｆ cell; with no SKU columns, column 0 is used.
        For intRow = 0 To mdtb店舗.Rows.Count - 1
            If mdtb店舗.Rows(intRow).Item("部課CD") = 0 Then
                If mrs表8明細.Template.Cells.MaxColumns > 2 Then
                    mrs表8明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(intRow + 1, 2, 0)
                Else
                    mrs表8明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(intRow + 1, 0, 0)
                End If
                Exit For

            End If

        Next

        ' The message is cleared and the bar set to its full width (intCnt * 10) to show the end.
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.mcntFPintPbar(1) = intCnt * 10    ' 最大幅
        CntFP.cntsubFP_Disp(6)

        Return True
    End Function
    '==================================================================================
    '   機能：カラーの追加処理
    '   引数：inColor   = カラーＣＤ      
    '       ：inSize    = サイズＣＤ      
    '       ：ColName   = 列名（戻り）    
    '       ：inKosu    = 個数            
    '   返値：なし
    '==================================================================================
    Private Sub subAddColumns(ByVal inColor As Integer, ByVal inSize As Integer, ByRef ColName As String, Optional ByVal inKosu As Decimal = 0)

        Dim dRow As DataRow
        Dim objData(0) As Object
        Dim Pkeys(0) As DataColumn
        Dim intCnt As Integer
        Dim name As String
        Dim i As Integer

        ' The suffix is colour then size, four digits each, so colour 12 and size 3 give 00120003;
        ' it is returned through ColName even when the columns already exist.
        ColName = Format(inColor, "0000") & _
                  Format(inSize, "0000")

        '既存チェック
        For i = 2 To mdtb明細.Columns.Count - 1
            If mdtb明細.Columns.Item(i).ColumnName = "売" & ColName Then
                Exit Sub
            End If
        Next

        ' A new colour starts its merged caption at the current end of the template; the first SKU
        ' starts at 0, because the template still has only its single load-time column.
        If mintColor <> inColor Then
            mintColor = inColor
            mintCol = mrs表8明細.Template.ColumnHeaders.MaxColumns
            If mintCol < 3 Then
                mintCol = 0
            End If
        End If

        With mrs表8明細

            ' カラー、サイズ
            mobjTemplate = Me.mrs表8明細.Template

            With mobjTemplate

                ' i is the first template column of the new triple; below 3 means only the
                ' load-time column is there, and it is overwritten. The first SKU takes 0-2 and
                ' the second 3-5.
                i = .ColumnHeaders.MaxColumns
                If i < 3 Then
                    i = 0
                    .ColumnHeaders.MaxColumns = 3
                Else
                    .ColumnHeaders.MaxColumns += 3
                End If

                .ColumnHeaders(i, 0, i + 2, 2).BackColor = System.Drawing.Color.RoyalBlue
                .ColumnHeaders(i, 0, i + 2, 2).ForeColor = System.Drawing.Color.White
                .ColumnHeaders(i, 0, i + 2, 2).Font = New Font("ＭＳ ゴシック", 9)

                ' Row 0 is merged from the colour's first column to this triple's end, so one
                ' colour caption covers all its sizes added in a row.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(mintCol, 0, i + 2, 0))

                ' The key is set on each call so Rows.Find works on the shared colour table;
                ' unknown codes show as * 未登録(nnnn) *.
                Pkeys(0) = gdtbカラー.Columns("CD")
                gdtbカラー.PrimaryKey = Pkeys
                objData(0) = inColor

                dRow = gdtbカラー.Rows.Find(objData)
                If (dRow Is Nothing) Then
                    .ColumnHeaders(i, 0).Caption = "* 未登録(" & Format(objData(0), "0000") & ") *"
                Else
                    .ColumnHeaders(i, 0).Caption = dRow("NM").ToString.Trim
                End If

                ' Row 1 merges the three columns under one size caption.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(i, 1, i + 2, 1))

                Pkeys(0) = gdtbサイズ.Columns("CD")
                gdtbサイズ.PrimaryKey = Pkeys
                objData(0) = inSize

                dRow = gdtbサイズ.Rows.Find(objData)
                If (dRow Is Nothing) Then
                    .ColumnHeaders(i, 1).Caption = "* 未登録(" & Format(objData(0), "0000") & ") *"
                Else
                    .ColumnHeaders(i, 1).Caption = dRow("NM").ToString.Trim
                End If

                ' Row 2 names the three columns from item settings, and each item's mintPosX gives
                ' its width.
                .ColumnHeaders(i, 2).Caption = gudt項目Data(C_表8売上).mstrName.Trim
                .ColumnHeaders(i + 1, 2).Caption = gudt項目Data(C_表8在庫).mstrName.Trim
                .ColumnHeaders(i + 2, 2).Caption = gudt項目Data(ColTable8Follow).mstrName.Trim

                .ColumnHeaders.SetColumnWidth(i, gudt項目Data(C_表8売上).mintPosX)
                .ColumnHeaders.SetColumnWidth(i + 1, gudt項目Data(C_表8在庫).mintPosX)
                .ColumnHeaders.SetColumnWidth(i + 2, gudt項目Data(ColTable8Follow).mintPosX)

                ' Template column i binds to DataTable column i + 2, since 店舗CD and 店舗名 are not
                ' template columns; both cell handlers rely on this offset.
                .Cells(i, 0).DataField = "売" & ColName
                .Cells(i + 1, 0).DataField = "在" & ColName
                .Cells(i + 2, 0).DataField = "Ｆ" & ColName

                .Cells(i, 0, i + 2, 0).Font = New Font("ＭＳ ゴシック", 9)
                .Cells(i, 0, i + 2, 0).Editor = mobjEditor
                ' All three cells are locked and then the Ｆ cell is opened again, so only Ｆ is
                ' editable; locked 売 text shows in blue.
                .Cells(i, 0, i + 2, 0).Enabled = False
                .Cells(i, 0, i + 2, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
                .Cells(i + 2, 0).Enabled = True
                .Cells(i, 0).DisabledForeColor = System.Drawing.Color.Blue

                .Cells(i, 0, i + 2, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Thin), GrapeCity.Win.ElTabelle.Borders.All)

            End With
            '----------------------------------------------------------------------------------------
            '   異なっている商品の分類列を追加する処理
            '----------------------------------------------------------------------------------------
            mrs表8明細.Template = mobjTemplate
            ' Adds a Decimal column for each template column not yet backed by one, using its
            ' DataField; template column intCnt - 2 maps to table column intCnt. For the first SKU
            ' the table has 2 columns and the template 3, so 売, 在 and Ｆ are added.
            For intCnt = mdtb明細.Columns.Count To mrs表8明細.Template.Cells.MaxColumns + 1
                name = mrs表8明細.Template.Cells(intCnt - 2, 0).DataField
                mdtb明細.Columns.Add(name, GetType(Decimal))
            Next intCnt

            '----------------------------------------------------------------------------------------
            '   TTL店舗列追加 -- プライマリキの設定
            '----------------------------------------------------------------------------------------
            Pkeys(0) = mdtb明細.Columns("店舗CD")
            mdtb明細.PrimaryKey = Pkeys
            ' New columns start at 0 in the TTL row and in every store row, so the sums in fnc明細集計
            ' never meet DBNull.
            mdtb明細.Rows(0).Item("売" & ColName) = 0
            mdtb明細.Rows(0).Item("在" & ColName) = 0
            mdtb明細.Rows(0).Item("Ｆ" & ColName) = 0

            ' 行をさがし、フィールドをセットする
            For intCnt = 0 To mdtb店舗.Rows.Count - 1

                '項目名の表示
                objData(0) = CInt(mdtb店舗.Rows(intCnt).Item("店舗CD"))
                ' Load gives every mdtb店舗 store a grid row with the same code, so Find returns a
                ' row here.
                dRow = mdtb明細.Rows.Find(objData)

                With dRow
                    .Item("売" & ColName) = 0
                    .Item("在" & ColName) = 0
                    .Item("Ｆ" & ColName) = 0
                End With

            Next intCnt

        End With

    End Sub

    '-----------------------------------------------------------------------------------'
    ' 機能 : ｾﾙ値Changed Event
    '   引数 : なし
    '   戻値 : なし
    '-----------------------------------------------------------------------------------'
    Private Sub mrs表8明細_CellValueChanged(sender As System.Object, e As GrapeCity.Win.ElTabelle.MCellValueChangedEventArgs) Handles mrs表8明細.CellValueChanged

        Dim objData(0) As Object
        Dim dRow As DataRow
        Dim intPos As Integer

        ' Skips changes made by code: during load and binding, and while another handler writes.
        If mblnCheckCancel = True Then
            Exit Sub
        End If

        With mrs表8明細

            ' e.Position.Column is a template column; the Ｆ columns are 2, 5, 8 ..., and in mdtb明細
            ' the Ｆ is at intPos + 2 and 在 at intPos + 1.
            intPos = e.Position.Column
            If intPos Mod 3 <> 2 Then
                Exit Sub
            End If

            ' The TTL row and the head-office rows are not inputs.
            If e.Position.MRow < 1 Then
                Exit Sub
            End If

            If mdtb店舗.Rows(e.Position.MRow - 1).Item("部課CD") = 1 Then
                Exit Sub
            End If

            objData(0) = CInt(mdtb店舗.Rows(e.Position.MRow - 1).Item("店舗CD"))
            dRow = mdtb明細.Rows.Find(objData)

            If Not dRow Is Nothing Then
                mblnCheckCancel = True

                ' TTL Ｆ becomes the first head-office row's 在 minus its Ｆ, which CellValueChanging
                ' set to the total given to branches; with 在 10 and branches at 3 and 4,
                ' head-office Ｆ is 7 and TTL Ｆ is 3.
                mdtb明細.Rows(0).Item(intPos + 2) = CDec(mdtb明細.Rows(mintJLine(0)).Item(intPos + 1)) - CDec(mdtb明細.Rows(mintJLine(0)).Item(intPos + 2))
                mblnCheckCancel = False

            End If

        End With

    End Sub
    '-----------------------------------------------------------------------------------'
    ' 機能 : ｾﾙ値Changing Event
    '   引数 : なし
    '   戻値 : TRUE  :  フォーカス移動可、False : フォーカス移動不可    
    '-----------------------------------------------------------------------------------'
    Private Sub mrs表8明細_CellValueChanging(sender As System.Object, e As GrapeCity.Win.ElTabelle.MCellValueChangingEventArgs) Handles mrs表8明細.CellValueChanging

        Dim Row1 As DataRow
        Dim intPos, i, intKOSU As Integer

        intKOSU = 0

        If mblnCheckCancel = True Then
            Exit Sub
        End If

        With mrs表8明細

            ' Same filters as CellValueChanged: only the Ｆ columns of branch rows are checked.
            intPos = e.Position.Column
            If intPos Mod 3 <> 2 Then
                Exit Sub
            End If

            If e.Position.MRow < 1 Then
                Exit Sub
            End If

            If mdtb店舗.Rows(e.Position.MRow - 1).Item("部課CD") = 1 Then
                Exit Sub
            End If

            ' With no head-office store among the chosen groups there is no stock to allocate.
            If mintJLine.Length = 0 Then
                MsgBox("本部在庫数オーバー", MsgBoxStyle.OkOnly, "確認")
                e.Cancel = True
                Exit Sub
            End If
            Row1 = mdtb明細.Rows(mintJLine(0))
            If Not Row1 Is Nothing Then

                ' Sums Ｆ over all branch rows, taking the new e.Value for the active row and the
                ' stored value for the others; DBNull counts as 0.
                For i = 1 To mdtb明細.Rows.Count - 1
                    If mdtb店舗.Rows(i - 1).Item("部課CD") = 0 Then
                        If i = mrs表8明細.ActiveMRowIndex Then
                            intKOSU = intKOSU + CInt(e.Value)
                        Else

                            If mdtb明細.Rows(i).Item(intPos + 2) Is System.DBNull.Value Then
                            Else
                                intKOSU = intKOSU + CInt(mdtb明細.Rows(i).Item(intPos + 2))
                            End If
                        End If
                    End If
                    ' The running sum is checked after each row against the first head-office
                    ' row's 在, so the edit is refused as soon as it passes that value; with 在 8
                    ' and other branches at 3 and 2, entering 4 gives 9 and the edit is cancelled.
                    If intKOSU > CInt(Row1.Item(intPos + 1)) Then
                        MsgBox("本部在庫数オーバー", vbOKOnly, "確認")
                        e.Cancel = True
                        Exit Sub
                    End If
                Next

                ' The accepted total goes into the head-office Ｆ with the handlers muted;
                ' CellValueChanged then turns it into the TTL remainder.
                mblnCheckCancel = True
                Row1.Item(intPos + 2) = intKOSU
                mblnCheckCancel = False

            End If

        End With

    End Sub

    Private Sub Frm本部SKU在庫ﾌｫﾛｰ表_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Holding Shift shows the second key panel; F1 to F24 become 1 to 24 because Keys.F1 is
        ' 112.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If

    End Sub

    Private Sub Frm本部SKU在庫ﾌｫﾛｰ表_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' Releasing Shift brings back the normal panel, and every key-up is marked handled.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

        e.Handled = True

    End Sub

End Class
