' Builds a per-store, per-colour grid of sales and stock for the product number typed in the
' parent form, lets the user plan stock transfers between stores, and writes those transfers as
' distribution records. Load chooses the stores, either by the groups ticked in the store
' selection form or by the group of the single store, and creates the TTL row and one row per
' store. Shown sets up the function keys and calls fnc明細集計. That method runs the aggregation form,
' loads stock, and calls subAddColumns to add a five-column block per colour: 売, 前, 出, 入 and 後.
' Clicking an 出 cell opens the transfer dialog, whose table gdtb移動 is shared state that F3 later
' clears and F12 saves. mdtb明細 is both the grid's data source and the working store of every
' figure, and row 0 is the TTL row.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.ElTabelle

Public Class Frm店間移動表

    Private mdtb合計 As New DataTable
    ''' <summary>
    ''' Grid data. Column 0 is 店舗CD and column 1 is 店舗名. After them comes one block of five decimal
    ''' columns per colour, named 売, 前, 出, 入 and 後 plus the four-digit colour code, for example
    ''' 売0012. Row 0 is the TTL row with 店舗CD 0, and it holds sums of the store rows.
    ''' </summary>
    Private mdtb明細 As New DataTable
    ''' <summary>
    ''' Colour and size rows for the product, each under store key 0. fnc明細集計 uses it only to learn
    ''' which colours exist and to add their column blocks in ascending colour order.
    ''' </summary>
    Private mdtbTTL As New DataTable
    ''' <summary>
    ''' JAN lookup keyed by store, colour and size. fnc明細集計 fills it and F12 reads it to stamp each
    ''' transfer record. The first value found for a key is kept.
    ''' </summary>
    Private mdtbJAN As New DataTable
    Private SelRow As DataRow

    ''' <summary>
    ''' Aggregation form, shown minimized. Its results are read from gudtOutTable_1 after ShowDialog
    ''' returns.
    ''' </summary>
    Private mFrm集計明細 As New Frm集計明細.mFrm集計明細
    ''' <summary>
    ''' Transfer dialog. Its gdtb移動 table keeps one row per source store, destination, colour and
    ''' size across clicks, and F3 clears it and F12 saves it.
    ''' </summary>
    Private mobj移動先設定 As New Frm移動先設定
    ''' <summary>
    ''' Working copy of the grid template. subAddColumns grows it five columns at a time and assigns
    ''' it back to the grid.
    ''' </summary>
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template
    ''' <summary>
    ''' Editor taken from the template's first cell in Load and reused for every colour cell added
    ''' later.
    ''' </summary>
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
    ''' <summary>
    ''' Starts True and is cleared only at the end of Shown. F3 and the click handler set it again
    ''' around their bulk edits of mdtb明細.
    ''' </summary>
    Private mblnCalcCancel As Boolean = True
    ''' <summary>
    ''' Stores of the chosen groups, filled in Load in the same order as the store rows of mdtb明細
    ''' and handed to the transfer dialog.
    ''' </summary>
    Private mdtb店舗 As New DataTable

    ''' <summary>
    ''' Grid row indexes of the stores whose 部課CD is 1. Shown gives these rows the head-store
    ''' colour.
    ''' </summary>
    Private mintJigyobu() As Integer
    ''' <summary>
    ''' Groups whose stores are shown. If it stays Nothing, the grid has only the TTL row.
    ''' </summary>
    Private mintGroup() As Integer
    ''' <summary>
    ''' Writes the distribution records in F12. Load sets all of its mbln有効 flags to True.
    ''' </summary>
    Private mobjBunpai As New clsBUNPAI.mclsBUNPAI

    ''' <summary>
    ''' Stock rows for the product number, with columns TENPO, COLONO, SIZENO, CD and ZKOSU,
    ''' reloaded by each fnc明細集計 run.
    ''' </summary>
    Private mdtb商品在庫 As New DataTable

    Public WriteOnly Property ProSelRow() As DataRow
        Set(ByVal Value As DataRow)
            SelRow = Value
        End Set
    End Property
    Public mint基準日 As Integer

    ''' <summary>
    ''' Shift switches the function panel to its second display. F1 to F24 are passed on as 1 to 24:
    ''' Keys.F1 is 112, so F12 (123) becomes 12.
    ''' </summary>
    Private Sub Frm店間移動表_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    ''' <summary>
    ''' Releasing Shift restores the first display. Every key-up is marked as handled.
    ''' </summary>
    Private Sub Frm店間移動表_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Prepares the empty grid and the store list before Shown fills in figures. The template is
    ''' cut to one column so that subAddColumns can place its first colour block from column 0.
    ''' </summary>
    Private Sub Frm店間移動表_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AryMAction(0) As GrapeCity.Win.ElTabelle.MKeyAction

        'カーソルをビジー状態にする
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mrs表5明細.Redraw = False

#Region "frmSK5017_Load_コントロール位置制御"
        mrs表5明細.Visible = False
        If gudt項目Data(C_表5明細).mintFlag <> 0 Then
            mrs表5明細.Visible = True
            mrs表5明細.Top = gudt項目Data(C_表5明細).mintPosY
            mrs表5明細.Left = gudt項目Data(C_表5明細).mintPosX
        End If

        mrs表5明細.CornerHeaders.SetColumnWidth(0, 100)

#End Region

        'テンプレートの取得設定
        mobjTemplate = mrs表5明細.Template
        mobjEditor = mrs表5明細.Template.Cells(0, 0).Editor
        mobjTemplate.CornerHeaders.MaxColumns = 1
        mobjTemplate.Cells.MaxColumns = 1
        mrs表5明細.Template = mobjTemplate

        ' mdtb明細 is rebuilt from nothing: rows are cleared, columns are removed back to front, and
        ' then the two key columns and the TTL row with 店舗CD 0 are added. The TTL row must stay at
        ' row 0, because totals, colours and the click handler address it by index.
        mdtb明細.Clear()
        For ii As Integer = mdtb明細.Columns.Count - 1 To 0 Step -1
            mdtb明細.Columns.Remove(mdtb明細.Columns(ii).ColumnName)
        Next
        mdtb明細.Columns.Add("店舗CD", System.Type.GetType("System.Int32"))
        mdtb明細.Columns.Add("店舗名", System.Type.GetType("System.String"))
        Dim dr As DataRow
        dr = mdtb明細.NewRow()
        dr("店舗CD") = 0
        dr("店舗名") = "ＴＴＬ"
        mdtb明細.Rows.Add(dr)

        ' The schema is added only when the table has no columns, and rows are not cleared here.
        If mdtb店舗.Columns.Count = 0 Then
            mdtb店舗.Columns.Add("店舗CD", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("部課CD", System.Type.GetType("System.Int32"))
            mdtb店舗.Columns.Add("店舗名", System.Type.GetType("System.String"))
        End If

        ' When all stores are processed and the store flag is 10 or 11, the groups ticked in the
        ' store selection form are used. Otherwise the group of the single store typed in the
        ' parent form is used, and a failed lookup leaves mintGroup Nothing.
        If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
            For ii As Integer = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                If gFrm店舗選択.mudtGROUP_SET(ii).blnGSEL = True Then
                    If mintGroup Is Nothing Then
                        ReDim mintGroup(0)
                    Else
                        ReDim Preserve mintGroup(UBound(mintGroup) + 1)
                    End If
                    mintGroup(UBound(mintGroup)) = gFrm店舗選択.mudtGROUP_SET(ii).intGroup
                End If
            Next
        Else
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CInt(mFrmSK5017.txt店舗From.Text)
            If gobjTenpo.fnc店舗_get() = True Then
                ReDim mintGroup(0)
                mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP
            End If
        End If
        ' Walks the master store list in its own order and keeps each store whose group is in
        ' mintGroup. The inner Exit For stops at the first matching group, so each store is added
        ' once.
        For ii As Integer = 0 To gdtbTenpo.Rows.Count - 1
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = gdtbTenpo.Rows(ii)("CD")
            If gobjTenpo.fnc店舗_get() = True Then
                ' With no groups the walk ends at once.
                If mintGroup Is Nothing = True Then Exit For
                For jj As Integer = 0 To mintGroup.Length - 1
                    If gobjTenpo.mudtTENPO(0).mintGRUP = mintGroup(jj) Then
                        If gobjTenpo.mudtTENPO(0).mintBUKACD = 1 Then
                            If mintJigyobu Is Nothing Then
                                ReDim mintJigyobu(0)
                            Else
                                ReDim Preserve mintJigyobu(UBound(mintJigyobu) + 1)
                            End If
                            ' Counted before the row is added, so Count + 1 is this store's grid
                            ' row. The first kept store gives 0 + 1 = 1, just below TTL.
                            mintJigyobu(UBound(mintJigyobu)) = mdtb店舗.Rows.Count + 1
                        End If
                        Dim dr店舗 As DataRow = mdtb店舗.NewRow()
                        dr店舗("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                        dr店舗("ｸﾞﾙｰﾌﾟ") = gobjTenpo.mudtTENPO(0).mintGRUP
                        dr店舗("部課CD") = gobjTenpo.mudtTENPO(0).mintBUKACD
                        dr店舗("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                        mdtb店舗.Rows.Add(dr店舗)

                        Dim dr明細 As DataRow = mdtb明細.NewRow()
                        dr明細("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                        dr明細("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                        mdtb明細.Rows.Add(dr明細)

                        Exit For
                    End If
                Next
            End If
        Next

        For ii As Integer = 0 To mobjBunpai.mbln有効.Length - 1
            mobjBunpai.mbln有効(ii) = True
        Next

        'ENTERキーをTabキー相当に設定
        AryMAction(0) = MKeyAction.Tab
        mrs表5明細.Shortcuts.Add(Keys.Enter, AryMAction)

    End Sub

    ''' <summary>
    ''' Runs after the form is visible. It sets the header and the function keys, then fills the
    ''' grid through fnc明細集計 and colours its rows.
    ''' </summary>
    Private Sub Frm店間移動表_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ii As Integer

        gHeaderTitle = gudt項目Data(C_表5明細).mstrMemo1.TrimEnd()
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle

        'メニューをコピー
        For ii = 1 To 9
            CntHP.mcntHP_NAME(ii) = mFrmSK5017.CntHP.mcntHP_NAME(ii)
        Next
        If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim) > 0 Then
            CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
        End If

        CntHP.mcntHP_Disp()

        CntFP.mcntFP_Init()
        ' Besides slot 0, only the four keys labelled below are enabled: 戻る, 中止, 配分印字 and 実行.
        CntFP.mcntFPintF_FUNC(0) = True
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

        CntFP.cntsubFP_Disp(1)

#Region "Frm店間移動表_Load_データ取得"

        ' With no data the form has closed itself.
        If fnc明細集計() = False Then Exit Sub

#End Region

        ' Row 0 gets the total colour. Each row listed in mintJigyobu gets the head-store colour,
        ' and any index outside the grid is skipped.
        mrs表5明細.MRows(0).BackColor = gColBTTL
        If mintJigyobu IsNot Nothing Then
            For ii = 0 To mintJigyobu.Length - 1
                If mrs表5明細.MRows.Count > mintJigyobu(ii) Then
                    mrs表5明細.MRows(mintJigyobu(ii)).BackColor = gColB本店
                End If
            Next
        End If

        mrs表5明細.SelectableArea = GrapeCity.Win.ElTabelle.SelectableArea.None

        mrs表5明細.Redraw = True
        mrs表5明細.Focus()

        'カーソルをビジー状態から元に戻す
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Cleared last, once the grid holds its final data.
        mblnCalcCancel = False

    End Sub

    ''' <summary>
    ''' Acts on the number of a function key from the panel. F終了 and F中止 run before the error check.
    ''' F実行 and F配分印字 run after it and are skipped when gblnErr_On is set; the flag is then cleared.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim rtn As Boolean, ret As Boolean
        Dim ii As Integer
        Dim dr As DataRow

        Dim key入力(2) As Object

        'カーソルをビジー状態にする
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Select Case e
            Case F終了 'F1 戻る
                Me.Close()
            Case F中止 'F3 中止
                'イベントを発生させない
                mblnCalcCancel = True
                'Redrawを停止
                mrs表5明細.Redraw = False

                ' Undoes every planned transfer in the grid. In each block the data columns are 2
                ' 売, 3 前, 4 出, 5 入 and 6 後, so ii starts at 4: 出 and 入 become 0, and 後 goes back
                ' to 前. The TTL row is included, so its figures reset too.
                For jj As Integer = 0 To mdtb明細.Rows.Count - 1
                    For ii = 4 To mdtb明細.Columns.Count - 1 Step 5
                        mdtb明細.Rows(jj)(ii) = 0
                        mdtb明細.Rows(jj)(ii + 1) = 0
                        mdtb明細.Rows(jj)(ii + 2) = mdtb明細.Rows(jj)(ii - 1)
                    Next
                Next
                ' Quantities go to 0, but the rows and their 移動連番 stay. The next F12 therefore
                ' deletes their saved records.
                For jj As Integer = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
                    mobj移動先設定.gdtb移動.Rows(jj)("移動入") = 0
                Next

                'Redraw開始
                mrs表5明細.Redraw = True
                'イベントを発生させるフラグ
                mblnCalcCancel = False
        End Select

        If gblnErr_On = True Then
            gblnErr_On = False
            mrs表5明細.Focus()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Select Case e
            Case 5, 6, 7, 8
            Case F実行 '実行

                ' Asks for confirmation. Answering No leaves the table and the stored records as
                ' they are.
                gobjCommDB.FncGET_MSG(157, 14)
                If MsgBox(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2, vbYesNo, "確認") = vbYes Then

                    gobjCommDB.FncGET_MSG(157, 38)
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                    CntFP.cntsubFP_Disp(5)

                    With mobjBunpai
                        .mcnnMate = gobjCommDB.mcnnMate
                        .mobjcommDB = gobjCommDB

                        ' Each transfer row is written as its own distribution record, with flag 4
                        ' and the system date.
                        For kk As Integer = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
                            .mintKAISYA = gintIni会社
                            .mintBFLAG = 4
                            .mintSDATE = gobjCommDB.mintSYSDATE
                            .mintDENP = mobj移動先設定.gdtb移動.Rows(kk)("移動連番")
                            ' A new slip number is taken only for a row that has none, and it is
                            ' stored back in the row. Later F12 presses then read, change or
                            ' delete the same record.
                            If .mintDENP = 0 Then
                                .mintDENP = fnc移動連番取得()
                                mobj移動先設定.gdtb移動.Rows(kk)("移動連番") = .mintDENP
                            End If
                            ' rtn tells whether a record already exists for this slip. It chooses
                            ' between delete, change and insert below.
                            rtn = .Fnc分配_Read("")

                            ' A quantity of 0 means the transfer was removed: the stored record is
                            ' deleted if one exists, and otherwise nothing happens.
                            If CInt(mobj移動先設定.gdtb移動.Rows(kk)("移動入")) = 0 Then
                                If rtn = True Then
                                    ret = .fnc分配_削除()
                                    If ret = False Then
                                        gobjCommDB.FncGET_MSG(157, 20)
                                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                                        CntFP.cntsubFP_Disp(5)
                                        ' A failure stops the loop. Later rows are not sent, and
                                        ' ret stays False, so no row is dropped below and the
                                        ' count message is not shown.
                                        Exit For
                                    End If
                                End If
                            Else
                                .mintTNMTNO = gintIni端末
                                .mstrPGMID = gstrPGMID
                                ' One distribution line per record. In the transfer row, column 0
                                ' is the source store, 1 the destination, 2 the colour, 3 the size
                                ' and 4 the quantity.
                                ReDim .mudtBUNPAI(0)
                                .mintBUNPAI_Max = .mudtBUNPAI.Length
                                .mudtBUNPAI(0).mintTENPO = mobj移動先設定.gdtb移動.Rows(kk)(0)
                                .mudtBUNPAI(0).mintMGYO = 0
                                .mudtBUNPAI(0).mintGYO = 1
                                .mudtBUNPAI(0).mstrHINBAN = mFrmSK5017.txt品番From.Text.TrimEnd
                                .mudtBUNPAI(0).mintCOLONO = mobj移動先設定.gdtb移動.Rows(kk)(2)
                                .mudtBUNPAI(0).mintSIZENO = mobj移動先設定.gdtb移動.Rows(kk)(3)

                                key入力(0) = .mudtBUNPAI(0).mintTENPO
                                key入力(1) = .mudtBUNPAI(0).mintCOLONO
                                key入力(2) = .mudtBUNPAI(0).mintSIZENO
                                ' The JAN is found by source store, colour and size. With no
                                ' match, 0 is written.
                                dr = mdtbJAN.Rows.Find(key入力)
                                If dr Is Nothing Then
                                    .mudtBUNPAI(0).mlngJAN = 0
                                Else
                                    .mudtBUNPAI(0).mlngJAN = dr("JAN")
                                End If
                                .mudtBUNPAI(0).mintOUTTENPO = mobj移動先設定.gdtb移動.Rows(kk)(1)
                                .mudtBUNPAI(0).mintKOSU = mobj移動先設定.gdtb移動.Rows(kk)(4)
                                If rtn = True Then
                                    ret = .fnc分配_変更()
                                Else
                                    ret = .fnc分配_新規()
                                End If
                                If ret = False Then
                                    gobjCommDB.FncGET_MSG(157, 20)
                                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                                    CntFP.cntsubFP_Disp(5)
                                    Exit For
                                End If
                            End If
                        Next

                        ' Zero-quantity rows are dropped only when the last write succeeded, so
                        ' the rows left are the transfers still in effect. After an early stop they
                        ' stay, and the next F12 deletes their saved records.
                        If ret = True Then
                            With mobj移動先設定.gdtb移動
                                For kk As Integer = .Rows.Count - 1 To 0 Step -1
                                    If CInt(.Rows(kk)("移動入")) = 0 Then
                                        dr = .Rows(kk)
                                        .Rows.Remove(dr)
                                    End If
                                Next
                            End With
                        End If

                        ' With no transfer rows, ret keeps its initial False and no message
                        ' appears.
                        If ret = True Then
                            gobjCommDB.FncGET_MSG(157, 84)
                            CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & Format(mobj移動先設定.gdtb移動.Rows.Count, "#0") & gobjCommDB.mstrMsg_2
                            CntFP.cntsubFP_Disp(5)
                        End If

                        '不要部分クリア
                        ReDim .mudtBUNPAI(-1)

                    End With

                End If

            Case F配分印字
                ' Starts SK5009.exe from the application folder and waits for it to exit before
                ' the grid takes focus again.
                Shell(IO.Path.Combine(Application.StartupPath, "SK5009.exe"), AppWinStyle.NormalFocus, True)
        End Select

        mrs表5明細.Focus()

        'カーソルをビジー状態から元に戻す
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        e = 0
    End Sub

    ''' <summary>
    ''' Fills mdtb明細 for one product number and binds it to the grid. If neither stock nor sales
    ''' yields any colour, it shows a message, closes the form and returns False. Its order of work
    ''' is: run the aggregation, register colours from stock and sales in mdtbTTL, add column blocks
    ''' in colour order, add sales per store, add stock per store, then compute the TTL row.
    ''' </summary>
    Private Function fnc明細集計() As Boolean
        Dim dr As DataRow
        Dim ii As Integer, jj As Integer

        Dim intRowCNT As Integer
        Dim intDateFrom As Integer
        Dim intDateTo As Integer
        Dim intColor As Integer
        Dim strColor1 As String
        Dim decKosu As Decimal
        Dim decCalc As Decimal

        Dim keyColumn(2) As DataColumn
        Dim keyInput(2) As Object

        Dim lngGSYOHN As Long = 0
        Dim intGTEMPO As Integer = 0
        Dim blnFind As Boolean

        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        ' Progress bar: element 0 is its range and element 1 its position. Both are rescaled at
        ' each phase.
        CntFP.mcntFPintPbar(0) = 20
        CntFP.mcntFPintPbar(1) = 1
        CntFP.cntsubFP_Disp(6)

        With mFrm集計明細
            .gcnnMate = gobjCommDB.mcnnMate
            .gobjCommDB = gobjCommDB
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .WindowState = System.Windows.Forms.FormWindowState.Minimized

            ' Grouping order slots for the aggregation. Every output row is later read for GTENPO,
            ' GSYOHN and TOT1_KOSU.
            .gPara基本(1).intGroup = 7
            .gPara基本(3).intGroup = 4
            .gPara基本(6).intGroup = 5
            .gPara基本(8).intGroup = 6
            .gPara基本(10).intGroup = 3
            .gPara基本(26).intGroup = 2
            .gPara基本(27).intGroup = 0
            .gPara基本(28).intGroup = 1

            .gPara取得(41).blnGetFlag = True    '取消伝票取得FLG

            .gPara取得(23).blnGetFlag = True  '訂正区分取得
            .gPara取得(23).intTotal41 = 1
            .gPara取得(24).blnGetFlag = True  '訂正区分取得
            .gPara取得(24).intTotal41 = 1
            .gPara明細(1).blnGetFlag = True  '訂正区分取得
            ' Optimizer hint texts handed to the aggregation queries.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "

            ' From and To are the same trimmed product number, so only one product is aggregated.
            .gPara基本(26).blnWhereFlag = True  '品番
            .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
            .gstrHINBANTo = .gstrHINBANFrom

            ' The date range starts and ends on gintSTART_Date. The radio buttons then pick that
            ' day, its week or its month, and with none checked both bounds stay 0.
            gobj日付管理.mintStartDate = gintSTART_Date
            gobj日付管理.mintEndDate = gobj日付管理.mintStartDate
            gobj日付管理.Fnc日付範囲取得()
            If mFrmSK5017.rbn1_1.Checked = True Then
                intDateFrom = gobj日付管理.mintStartDate
                intDateTo = gobj日付管理.mintEndDate
            ElseIf mFrmSK5017.rbn1_2.Checked = True Then
                intDateFrom = gobj日付管理.mintStart週日付
                intDateTo = gobj日付管理.mintEnd週日付
            ElseIf mFrmSK5017.rbn1_3.Checked = True Then
                gobj日付管理.Fnc年月範囲取得()
                intDateFrom = gobj日付管理.mintStart月日付
                intDateTo = gobj日付管理.mintEnd月日付
            End If

            .gPara基本(1).blnWhereFlag = True  '日付
            .gPara基本(1).lngFrom = intDateFrom
            .gPara基本(1).lngTo = intDateTo

            .gintDataTableNo = 1
            .ShowDialog()

        End With

        CntFP.mcntFPintPbar(1) += 1
        CntFP.cntsubFP_Disp(6)
        ' Used only to scale progress. CInt rounds half to even, so 4 rows give CInt(2.5) = 2 and
        ' 5 rows give 3.
        intRowCNT = CInt((mFrm集計明細.gudtOutTable_1.Rows.Count + 1) / 2)
        CntFP.mcntFPintPbar(0) = intRowCNT * 10
        CntFP.mcntFPintPbar(1) = intRowCNT

        '作成済のためレイアウトのみ設定
        mdtbTTL.Clear()
        If mdtbTTL.Columns.Count = 0 Then
            mdtbTTL.Columns.Add("店舗", System.Type.GetType("System.Int32"))
            mdtbTTL.Columns.Add("カラー", System.Type.GetType("System.Int32"))
            mdtbTTL.Columns.Add("サイズ", System.Type.GetType("System.Int32"))
            mdtbTTL.Columns.Add("売上数", System.Type.GetType("System.Decimal"))
            mdtbTTL.Columns.Add("在庫数", System.Type.GetType("System.Decimal"))
        End If

        keyColumn(0) = mdtbTTL.Columns("店舗")
        keyColumn(1) = mdtbTTL.Columns("カラー")
        keyColumn(2) = mdtbTTL.Columns("サイズ")
        ' The key is store, colour and size. Every row added to mdtbTTL uses store 0, so each row
        ' stands for one colour and size of the product.
        mdtbTTL.PrimaryKey = keyColumn

        ProductObj.mintKaisya = gintIni会社
        ProductObj.mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim()
        ' Loads every stock row of the product into mdtb商品在庫.
        ProductObj.Fnc品番在庫一括取得(mdtb商品在庫)

        ' Each stock row does two things. It registers its JAN under its own store, colour and
        ' size, and it registers its colour and size in mdtbTTL with zero figures, so colours in
        ' stock get columns even with no sales.
        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            keyInput(0) = CInt(mdtb商品在庫.Rows(ii)("TENPO"))
            keyInput(1) = CInt(mdtb商品在庫.Rows(ii)("COLONO"))
            keyInput(2) = CInt(mdtb商品在庫.Rows(ii)("SIZENO"))
            ' mdtbJAN's schema and key are made on first use, here or in the sales loop.
            If mdtbJAN.Columns.Count = 0 Then
                mdtbJAN.Columns.Add("店舗", System.Type.GetType("System.Int32"))
                mdtbJAN.Columns.Add("カラー", System.Type.GetType("System.Int32"))
                mdtbJAN.Columns.Add("サイズ", System.Type.GetType("System.Int32"))
                mdtbJAN.Columns.Add("JAN", System.Type.GetType("System.Int64"))
                keyColumn(0) = mdtbJAN.Columns("店舗")
                keyColumn(1) = mdtbJAN.Columns("カラー")
                keyColumn(2) = mdtbJAN.Columns("サイズ")
                mdtbJAN.PrimaryKey = keyColumn
            End If
            dr = mdtbJAN.Rows.Find(keyInput)
            If dr Is Nothing Then
                dr = mdtbJAN.NewRow()
                dr("店舗") = CInt(keyInput(0))
                dr("カラー") = CInt(keyInput(1))
                dr("サイズ") = CInt(keyInput(2))
                dr("JAN") = CLng(mdtb商品在庫.Rows(ii)("CD"))
                mdtbJAN.Rows.Add(dr)
            End If

            keyInput(0) = 0
            keyInput(1) = CInt(mdtb商品在庫.Rows(ii)("COLONO"))
            keyInput(2) = CInt(mdtb商品在庫.Rows(ii)("SIZENO"))

            dr = mdtbTTL.Rows.Find(keyInput)
            If dr Is Nothing Then
                dr = mdtbTTL.NewRow()
                dr("店舗") = CInt(keyInput(0))
                dr("カラー") = CInt(keyInput(1))
                dr("サイズ") = CInt(keyInput(2))
                dr("売上数") = 0D
                dr("在庫数") = 0D
                mdtbTTL.Rows.Add(dr)
            End If
        Next


        ' A single product slot is reused for every lookup.
        ReDim ProductObj.mudtSYOHN(0)

        For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
            CntFP.mcntFPintPbar(1) += 1
            CntFP.cntsubFP_Disp(6)

            ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
            ProductObj.mudtSYOHN(0).mintTENPO = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii)("GTENPO"))
            ProductObj.mudtSYOHN(0).mlngCD = CLng(mFrm集計明細.gudtOutTable_1.Rows(ii)("GSYOHN"))
            ' The product is fetched only when the product or the store differs from the previous
            ' row. Otherwise blnFind and the fetched fields from the last fetch are reused.
            If lngGSYOHN <> ProductObj.mudtSYOHN(0).mlngCD Or intGTEMPO <> ProductObj.mudtSYOHN(0).mintTENPO Then
                blnFind = ProductObj.fnc商品_get()
            End If
            If blnFind = True Then

                ' Sales rows register under size 0. The JAN is stored by store and colour, and the
                ' sales quantity is added to the mdtbTTL row with key (0, colour, 0).
                keyInput(0) = ProductObj.mudtSYOHN(0).mintTENPO
                keyInput(1) = ProductObj.mudtSYOHN(0).mintCOLONO
                keyInput(2) = 0
                If mdtbJAN.Columns.Count = 0 Then
                    mdtbJAN.Columns.Add("店舗", System.Type.GetType("System.Int32"))
                    mdtbJAN.Columns.Add("カラー", System.Type.GetType("System.Int32"))
                    mdtbJAN.Columns.Add("サイズ", System.Type.GetType("System.Int32"))
                    mdtbJAN.Columns.Add("JAN", System.Type.GetType("System.Int64"))
                    keyColumn(0) = mdtbJAN.Columns("店舗")
                    keyColumn(1) = mdtbJAN.Columns("カラー")
                    keyColumn(2) = mdtbJAN.Columns("サイズ")
                    mdtbJAN.PrimaryKey = keyColumn
                End If
                dr = mdtbJAN.Rows.Find(keyInput)
                If dr Is Nothing Then
                    dr = mdtbJAN.NewRow()
                    dr("店舗") = CInt(keyInput(0))
                    dr("カラー") = CInt(keyInput(1))
                    dr("サイズ") = CInt(keyInput(2))
                    dr("JAN") = ProductObj.mudtSYOHN(0).mlngCD
                    mdtbJAN.Rows.Add(dr)
                End If


                keyInput(0) = 0
                dr = mdtbTTL.Rows.Find(keyInput)
                If dr Is Nothing Then
                    dr = mdtbTTL.NewRow()
                    dr("店舗") = CInt(keyInput(0))
                    dr("カラー") = CInt(keyInput(1))
                    dr("サイズ") = CInt(keyInput(2))
                    dr("売上数") = CDec(mFrm集計明細.gudtOutTable_1.Rows(ii)("TOT1_KOSU"))
                    mdtbTTL.Rows.Add(dr)
                Else
                    dr("売上数") = CDec(dr("売上数")) + CDec(mFrm集計明細.gudtOutTable_1.Rows(ii)("TOT1_KOSU"))
                End If
            End If

            intGTEMPO = ProductObj.mudtSYOHN(0).mintTENPO
            lngGSYOHN = ProductObj.mudtSYOHN(0).mlngCD

        Next

        ReDim ProductObj.mudtSYOHN(-1)

        CntFP.mcntFPintPbar(1) += 1
        CntFP.cntsubFP_Disp(6)

        ' With no colour from either stock or sales, the form closes and Shown stops.
        If mdtbTTL.Rows.Count = 0 Then
            gobjCommDB.FncGET_MSG(15, 0)
            MsgBox(gobjCommDB.mstrMsg_1, vbOKOnly, "確認")
            Me.Close()
            Return False
        End If

        '商品単位に並び替え

        Dim DVTable As DataView = mdtbTTL.DefaultView
        Dim sbClone As DataTable = mdtbTTL.Clone
        DVTable.Sort = "カラー, サイズ, 店舗"
        Dim drv As DataRowView
        For Each drv In DVTable
            sbClone.ImportRow(drv.Row)
        Next

        mdtbTTL.Clear()
        mdtbTTL = sbClone

        intRowCNT = CInt((mdtbTTL.Rows.Count + 1) / 2)
        CntFP.mcntFPintPbar(0) = intRowCNT * 10
        CntFP.mcntFPintPbar(1) = intRowCNT * 3

        ' A column block is added each time the colour changes, so blocks appear left to right in
        ' colour order. jj is still 0 here, so sales are summed into the TTL row; the store totals
        ' computed further down replace these sums.
        strColor1 = Nothing
        intColor = -1
        For ii = 0 To mdtbTTL.Rows.Count - 1
            CntFP.mcntFPintPbar(1) += 1
            CntFP.cntsubFP_Disp(6)

            If intColor <> CInt(mdtbTTL.Rows(ii)("カラー")) Then
                intColor = CInt(mdtbTTL.Rows(ii)("カラー"))
                subAddColumns(intColor, strColor1)
            End If
            decCalc = CDec(mdtbTTL.Rows(ii)("売上数"))
            decKosu = CDec(mdtb明細.Rows(jj)("売" & strColor1)) + decCalc

            mdtb明細.Rows(jj)("売" & strColor1) = decKosu
        Next

        ' From here on keys have one column, and mdtb明細 is searched by 店舗CD.
        ReDim keyColumn(0)
        ReDim keyInput(0)

        keyColumn(0) = mdtb明細.Columns("店舗CD")
        mdtb明細.PrimaryKey = keyColumn

        '前月在庫
        intRowCNT = CInt((mFrm集計明細.gudtOutTable_1.Rows.Count + 2) / 4)
        CntFP.mcntFPintPbar(0) = intRowCNT * 10
        CntFP.mcntFPintPbar(1) = intRowCNT * 5

        strColor1 = Nothing
        ReDim ProductObj.mudtSYOHN(0)

        lngGSYOHN = 0
        intGTEMPO = 0

        ' Adds sales per store. Each output row whose GTENPO has a grid row adds its TOT1_KOSU to
        ' that store's 売 cell for the product's colour.
        For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
            CntFP.mcntFPintPbar(1) += 1
            CntFP.cntsubFP_Disp(6)

            jj = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii)("GTENPO"))

            keyInput(0) = jj
            dr = mdtb明細.Rows.Find(keyInput)

            ' Output rows for stores outside the grid are skipped.
            If dr Is Nothing = False Then
                ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
                ProductObj.mudtSYOHN(0).mintTENPO = jj
                ProductObj.mudtSYOHN(0).mlngCD = CLng(mFrm集計明細.gudtOutTable_1.Rows(ii)("GSYOHN"))
                If lngGSYOHN <> ProductObj.mudtSYOHN(0).mlngCD Or intGTEMPO <> ProductObj.mudtSYOHN(0).mintTENPO Then
                    blnFind = ProductObj.fnc商品_get()
                End If
                If blnFind = True Then
                    intColor = ProductObj.mudtSYOHN(0).mintCOLONO
                    ' Mainly sets strColor1 to the four-digit code. For a colour that already has
                    ' a block, it adds nothing.
                    subAddColumns(intColor, strColor1)

                    decCalc = CDec(mFrm集計明細.gudtOutTable_1.Rows(ii)("TOT1_KOSU"))
                    decKosu = CDec(dr("売" & strColor1)) + decCalc

                    dr("売" & strColor1) = decKosu
                    dr("出" & strColor1) = 0
                    dr("入" & strColor1) = 0
                End If
            End If

            intGTEMPO = ProductObj.mudtSYOHN(0).mintTENPO
            lngGSYOHN = ProductObj.mudtSYOHN(0).mlngCD

        Next

        ReDim ProductObj.mudtSYOHN(-1)
        keyColumn(0) = mdtb明細.Columns("店舗")

        ' Every colour reaching this point was registered in mdtbTTL, so its columns exist. When a
        ' colour has several sizes, their stock rows are summed.
        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            keyInput(0) = CInt(mdtb商品在庫.Rows(ii)("TENPO"))
            dr = mdtb明細.Rows.Find(keyInput)

            If dr Is Nothing = False Then
                strColor1 = Format(mdtb商品在庫.Rows(ii)("COLONO"), "0000")
                dr("前" & strColor1) = CDec(dr("前" & strColor1)) + CDec(mdtb商品在庫.Rows(ii)("ZKOSU"))
                dr("後" & strColor1) = CDec(dr("後" & strColor1)) + CDec(mdtb商品在庫.Rows(ii)("ZKOSU"))
            End If

        Next

        '店舗計計算
        For jj = 2 To mdtb明細.Columns.Count - 1 Step 5
            decCalc = 0
            For ii = 1 To mdtb明細.Rows.Count - 1
                decCalc = decCalc + CDec(mdtb明細.Rows(ii)(jj))
            Next
            mdtb明細.Rows(0)(jj) = decCalc
        Next

        ' The progress position moves by a quarter of intRowCNT, by integer division, after each
        ' totals pass.
        CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + (intRowCNT \ 4)
        CntFP.cntsubFP_Disp(6)

        ' The same sum for the 前 columns (3, 8, and so on).
        For jj = 3 To mdtb明細.Columns.Count - 1 Step 5
            decCalc = 0
            For ii = 1 To mdtb明細.Rows.Count - 1
                decCalc = decCalc + CDec(mdtb明細.Rows(ii)(jj))
            Next
            mdtb明細.Rows(0)(jj) = decCalc
        Next

        CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + (intRowCNT \ 4)
        CntFP.cntsubFP_Disp(6)

        ' The same sum for the 後 columns (6, 11, and so on). 出 and 入 in row 0 keep the zeros set
        ' by subAddColumns until a transfer is entered.
        For jj = 6 To mdtb明細.Columns.Count - 1 Step 5
            decCalc = 0
            For ii = 1 To mdtb明細.Rows.Count - 1
                decCalc = decCalc + CDec(mdtb明細.Rows(ii)(jj))
            Next
            mdtb明細.Rows(0)(jj) = decCalc
        Next

        CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + (intRowCNT \ 4)
        CntFP.cntsubFP_Disp(6)

        mrs表5明細.DataSource = mdtb明細

        If mrs表5明細.MRows.Count > 0 Then
            ' Disables the TTL row, which the click handler also ignores.
            mrs表5明細.MRows(0).Enabled = False
            ' The other start position is used only when the template has more than three columns,
            ' that is, once at least one colour block exists.
            If mrs表5明細.Template.Cells.MaxColumns > 3 Then
                mrs表5明細.ActivePosition = New MPosition(1, 3, 0)
            Else
                mrs表5明細.ActivePosition = New MPosition(1, 0, 0)
            End If
        End If

        CntFP.mcntFPintPbar(1) = intRowCNT * 10
        CntFP.cntsubFP_Disp(6)

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        Return True
    End Function

    ''' <summary>
    ''' Makes sure a five-column block exists for a colour, both in the grid template and in mdtb明細,
    ''' and returns the colour's four-digit code through ColName (12 gives "0012"). ColName is set
    ''' before the existence check, so callers get the code even when nothing is added.
    ''' </summary>
    Private Sub subAddColumns(ByVal inColor As Integer, ByRef ColName As String, Optional ByVal inKosu As Decimal = 0)
        Dim ii As Integer
        Dim i As Integer
        Dim dr As DataRow
        Dim sCell As String
        Dim keyColumn(0) As DataColumn
        Dim keyInput(0) As Object

        ColName = Format(inColor, "0000")
        ' A block exists when its 売 column exists, because all five columns are added together.
        For ii = 2 To mdtb明細.Columns.Count - 1
            If mdtb明細.Columns(ii).ColumnName = "売" & ColName Then
                Exit Sub
            End If
        Next
        mobjTemplate = mrs表5明細.Template
        With mobjTemplate

            ' Load leaves the template one column wide, so the first block replaces that column at
            ' positions 0 to 4. Each later block is appended, so the second one takes 5 to 9.
            If .ColumnHeaders.MaxColumns < 5 Then
                ii = 0
                .ColumnHeaders.MaxColumns = 5
            Else
                ii = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns += 5
            End If

            ' Header row 0 holds the colour name, merged across the five columns. Header row 1
            ' holds the five item captions with their configured widths.
            .ColumnHeaders(ii, 0, ii + 4, 1).BackColor = System.Drawing.Color.RoyalBlue
            .ColumnHeaders(ii, 0, ii + 4, 1).ForeColor = System.Drawing.Color.White
            .ColumnHeaders(ii, 0, ii + 4, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
            .ColumnHeaders.Merge(New TRange(ii, 0, ii + 4, 0))

            ' gdtbカラー is keyed on CD at every call so that Find works. An unknown colour gets a
            ' 未登録 caption that shows its code.
            keyColumn(0) = gdtbカラー.Columns("CD")
            gdtbカラー.PrimaryKey = keyColumn

            keyInput(0) = inColor
            dr = gdtbカラー.Rows.Find(keyInput)
            If dr Is Nothing Then
                .ColumnHeaders(ii, 0).Caption = "* 未登録(" & Format(keyInput(0), "0000") & ") *"
            Else
                .ColumnHeaders(ii, 0).Caption = dr("NM").ToString.Trim
            End If
            .ColumnHeaders.Merge(New TRange(ii, 0, ii + 4, 0))

            .ColumnHeaders(ii, 1).Caption = gudt項目Data(C_表5売上).mstrName.Trim
            .ColumnHeaders(ii + 1, 1).Caption = gudt項目Data(C_表5前在).mstrName.Trim
            .ColumnHeaders(ii + 2, 1).Caption = gudt項目Data(C_表5移動出).mstrName.Trim
            .ColumnHeaders(ii + 3, 1).Caption = gudt項目Data(C_表5移動入).mstrName.Trim
            .ColumnHeaders(ii + 4, 1).Caption = gudt項目Data(C_表5後在).mstrName.Trim


            .ColumnHeaders.SetColumnWidth(ii, gudt項目Data(C_表5売上).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 1, gudt項目Data(C_表5前在).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 2, gudt項目Data(C_表5移動出).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 3, gudt項目Data(C_表5移動入).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 4, gudt項目Data(C_表5後在).mintPosX)

            ' Template column c binds to data column c + 2, because mdtb明細 starts with 店舗CD and
            ' 店舗名. The click handler relies on this offset.
            .Cells(ii, 0).DataField = "売" & ColName
            .Cells(ii + 1, 0).DataField = "前" & ColName
            .Cells(ii + 2, 0).DataField = "出" & ColName
            .Cells(ii + 3, 0).DataField = "入" & ColName
            .Cells(ii + 4, 0).DataField = "後" & ColName
            .Cells(ii, 0, ii + 4, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
            .Cells(ii, 0, ii + 4, 0).Editor = mobjEditor
            ' All figure cells are read-only, and the 売 cell is shown in blue.
            .Cells(ii, 0, ii + 4, 0).Enabled = False
            .Cells(ii, 0, ii + 4, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
            .Cells(ii, 0).DisabledForeColor = System.Drawing.Color.Blue
            .Cells(ii, 0, ii + 4, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(System.Drawing.SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Thin), GrapeCity.Win.ElTabelle.Borders.All)
        End With

        mrs表5明細.Template = mobjTemplate

        ' Adds one decimal column per new template cell, named by that cell's DataField. For the
        ' first colour, 2 data columns and 5 template cells give i = 2 to 6, reading cells 0 to 4;
        ' for the second colour, i = 7 to 11 reads cells 5 to 9.
        For i = mdtb明細.Columns.Count To mrs表5明細.Template.Cells.MaxColumns + 1
            sCell = mrs表5明細.Template.Cells(i - 2, 0).DataField
            mdtb明細.Columns.Add(sCell, System.Type.GetType("System.Decimal"))
        Next
        keyColumn(0) = mdtb明細.Columns("店舗CD")
        mdtb明細.PrimaryKey = keyColumn

        ' New columns start as DBNull. Zeroing them in the TTL row and every store row lets the
        ' later CDec sums work. Each mdtb店舗 store has a grid row, because Load adds both at the
        ' same time.
        mdtb明細.Rows(0)("売" & ColName) = 0
        mdtb明細.Rows(0)("前" & ColName) = 0
        mdtb明細.Rows(0)("出" & ColName) = 0
        mdtb明細.Rows(0)("入" & ColName) = 0
        mdtb明細.Rows(0)("後" & ColName) = 0

        For ii = 0 To mdtb店舗.Rows.Count - 1
            keyInput(0) = CInt(mdtb店舗.Rows(ii)("店舗CD"))

            dr = mdtb明細.Rows.Find(keyInput)
            dr("売" & ColName) = 0
            dr("前" & ColName) = 0
            dr("出" & ColName) = 0
            dr("入" & ColName) = 0
            dr("後" & ColName) = 0
        Next
    End Sub

    ''' <summary>
    ''' Opens the transfer dialog for the clicked store and colour, then writes the entered
    ''' quantities back. It updates 出 and 後 of the source row, 入 and 後 of each destination row, and
    ''' the TTL figures of that block.
    ''' </summary>
    Private Sub mrs表5明細_Click(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs表5明細.CellClick
        Dim intRow As Integer
        Dim intColumn As Integer
        Dim dr移動 As DataRow
        Dim dr明細 As DataRow
        Dim keyColumn(3) As DataColumn
        Dim colInput(0) As Object
        Dim keyInput(3) As Object
        Dim strColor As String

#Region "Function_移動先設定"
        intRow = mrs表5明細.ActiveMRowIndex

        ' Row 0 is the TTL row and cannot be a source.
        If intRow < 1 Then Exit Sub
        intColumn = mrs表5明細.ActivePosition.Column
        ' Only 出 (out) cells open the dialog. Template column c is bound to data column c + 2, and
        ' each colour block runs 売, 前, 出, 入, 後, so 出 sits at template columns 2, 7, 12 and so on.
        ' Below, data column intColumn+1 is 前, +2 is 出, +3 is 入 and +4 is 後.
        If intColumn Mod 5 <> 2 Then Exit Sub

        ' A store whose stock before (前) is 0 or less cannot send stock.
        If CInt(mdtb明細.Rows(intRow)(intColumn + 1)) <= 0 Then Exit Sub

        With mobj移動先設定.gdtb移動
            ' Transfer table schema, made on the first click. Its key is source, destination,
            ' colour and size.
            If .Columns.Count = 0 Then
                .Columns.Add("移動元", System.Type.GetType("System.String"))
                .Columns.Add("移動先", System.Type.GetType("System.Int32"))
                .Columns.Add("カラー", System.Type.GetType("System.Int32"))
                .Columns.Add("サイズ", System.Type.GetType("System.Int32"))
                .Columns.Add("移動入", System.Type.GetType("System.Int32"))

                .Columns.Add("変更前", System.Type.GetType("System.Int32"))
                .Columns.Add("移動連番", System.Type.GetType("System.Int32"))
                keyColumn(0) = .Columns("移動元")
                keyColumn(1) = .Columns("移動先")
                keyColumn(2) = .Columns("カラー")
                keyColumn(3) = .Columns("サイズ")

                .PrimaryKey = keyColumn

            End If
        End With

        ' The colour code is taken from the 前 column's name: "前0012" gives "0012".
        strColor = Mid(mdtb明細.Columns(intColumn + 1).ColumnName, 2, 4)

        mobj移動先設定.gintColor = CInt(strColor)
        ' Transfers are entered per colour, with size 0.
        mobj移動先設定.gintSize = 0
        mobj移動先設定.dgv移動先店舗.Rows.Clear()

        mobj移動先設定.txt移動元店舗.Text = mdtb明細.Rows(intRow)(0).ToString()
        mobj移動先設定.lbl移動元店舗名.Text = mdtb明細.Rows(intRow)(1).ToString()
        mobj移動先設定.txt移動元在庫.Text = Format(CDec(mdtb明細.Rows(intRow)(intColumn + 1)), "#0")

        ' Template column intColumn - 2 is this block's 売 column, and its header row 0 carries the
        ' colour name.
        mobj移動先設定.lblカラー.Text = mrs表5明細.ColumnHeaders(intColumn - 2, 0).Caption
        mobj移動先設定.lblサイズ.Text = Nothing

        ' Before the dialog edits them, each existing transfer quantity from this store and colour
        ' is copied into 変更前. The changes can then be applied as differences afterwards.
        For jj As Integer = 0 To mdtb明細.Rows.Count - 1
            For ii As Integer = 0 To mdtb明細.Rows.Count - 1
                keyInput(0) = CInt(mdtb明細.Rows(intRow)(0))
                keyInput(1) = CInt(mdtb明細.Rows(ii)(0))
                keyInput(2) = CInt(strColor)
                keyInput(3) = 0

                dr移動 = mobj移動先設定.gdtb移動.Rows.Find(keyInput)

                If dr移動 Is Nothing = False Then
                    dr移動(5) = dr移動(4)
                End If

            Next
        Next

        mobj移動先設定.pmdtb店舗 = mdtb店舗

        '入力
        mobj移動先設定.ShowDialog()

        ' If the dialog is cancelled, the grid and the table stay unchanged.
        If mobj移動先設定.gblnRet = False Then Exit Sub

        mblnCalcCancel = True
        'Redrawを停止
        mrs表5明細.Redraw = False

        ' The grid is unbound while the figures change and bound again at the end.
        mrs表5明細.DataSource = Nothing

        ' On the source row, 出 takes the dialog total and 後 = 前 + 入 − 出, for example 10 + 2 − 4 =
        ' 8.
        mdtb明細.Rows(intRow)(intColumn + 2) = CDec(mobj移動先設定.txt移動先合計.Text)
        mdtb明細.Rows(intRow)(intColumn + 4) = CDec(mdtb明細.Rows(intRow)(intColumn + 1)) + CDec(mdtb明細.Rows(intRow)(intColumn + 3)) - CDec(mobj移動先設定.txt移動先合計.Text)


        keyInput(0) = CInt(mdtb明細.Rows(intRow)("店舗CD"))

        ' Each destination's 入 and 後 change by the new quantity minus 変更前, so 3 before and 5 now
        ' adds 2. A destination without a grid row is skipped.
        For jj As Integer = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
            dr移動 = mobj移動先設定.gdtb移動.Rows(jj)

            If CDec(dr移動(0)) = CDec(keyInput(0)) And CInt(dr移動(2)) = CInt(Mid(strColor, 1, 4)) Then
                colInput(0) = CInt(dr移動(1))

                dr明細 = mdtb明細.Rows.Find(colInput)

                If dr明細 Is Nothing = False Then
                    dr明細("入" & strColor) = CDec(dr明細("入" & strColor)) - CDec(dr移動(5)) + CDec(dr移動(4))
                    dr明細("後" & strColor) = CDec(dr明細("後" & strColor)) - CDec(dr移動(5)) + CDec(dr移動(4))
                End If
            End If
        Next

        ' Rebuilds the TTL row's 出, 入 and 後 for this block: it resets them at jj 0, then adds rows
        ' 1 onward.
        For jj As Integer = 0 To mdtb明細.Rows.Count - 1
            If jj = 0 Then
                mdtb明細.Rows(0)(intColumn + 2) = 0
                mdtb明細.Rows(0)(intColumn + 3) = 0
                mdtb明細.Rows(0)(intColumn + 4) = 0
            Else
                mdtb明細.Rows(0)(intColumn + 2) = CDec(mdtb明細.Rows(0)(intColumn + 2)) + CDec(mdtb明細.Rows(jj)(intColumn + 2))
                mdtb明細.Rows(0)(intColumn + 3) = CDec(mdtb明細.Rows(0)(intColumn + 3)) + CDec(mdtb明細.Rows(jj)(intColumn + 3))
                mdtb明細.Rows(0)(intColumn + 4) = CDec(mdtb明細.Rows(0)(intColumn + 4)) + CDec(mdtb明細.Rows(jj)(intColumn + 4))
            End If
        Next

        mrs表5明細.DataSource = mdtb明細
        mrs表5明細.Redraw = True
        ' Moves down one row, unless already on the last one, so entry can continue with the next
        ' store.
        If mrs表5明細.ActiveMRowIndex < mrs表5明細.MRows.Count - 1 Then
            mrs表5明細.ActiveMRowIndex += 1
        End If
        mblnCalcCancel = False
#End Region

    End Sub


End Class
