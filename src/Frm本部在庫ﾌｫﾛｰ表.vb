' Builds a per-store follow grid for one product: a TTL row, then the stores of the chosen groups,
' with a sales, stock and follow column triple for each colour. Load fills mdtb店舗 and mdtb明細 in
' step and records head-office rows (部課CD = 1) in mintJLine. Shown runs fnc明細集計, which reads sales
' through mFrm集計明細 and stock through ProductObj, and calls subAddColumns to add colour columns as
' they are needed. CellValueChanging checks follow input against head-office stock and
' CellValueChanged updates the TTL remainder; both are guarded by mblnCheckCancel. F実行 writes the
' follow quantities through mobjBunpai.
Imports System.Runtime.InteropServices
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports System.Data.OracleClient

Public Class Frm本部在庫ﾌｫﾛｰ表
    Dim mdtb合計 As New System.Data.DataTable
    ''' <summary>
    ''' Grid data source. Column 0 is 店舗CD and column 1 is 店舗名; after that each colour has 売, 在 and
    ''' Ｆ at indexes 2+3k, 3+3k and 4+3k. Row 0 is TTL (店舗CD 0), and row i+1 mirrors mdtb店舗 row i.
    ''' </summary>
    Dim mdtb明細 As New System.Data.DataTable
    ''' <summary>
    ''' Sales totals keyed by store, colour and size. The store key is always 0 here; rows come both
    ''' from stock (with real sizes) and from sales (with size 0).
    ''' </summary>
    Dim mdtbTTL As New System.Data.DataTable
    ''' <summary>
    ''' JAN code per (store, colour, size). F実行 looks it up with the head-office store, the colour
    ''' and size 0.
    ''' </summary>
    Dim mdtbJAN As New System.Data.DataTable
    ''' <summary>
    ''' Slip number per (store, colour, size 0). It is kept across F実行 presses, so a given store and
    ''' colour reuse the same number.
    ''' </summary>
    Dim mdtbDENP As New System.Data.DataTable
    ''' <summary>
    ''' Distribution writer. F実行 fills its fields per cell before each read, insert, update or
    ''' delete.
    ''' </summary>
    Dim mobjBunpai As New clsBUNPAI.mclsBUNPAI
    Dim SelRow As DataRow

    ''' <summary>
    ''' Aggregation form, run minimized as a dialog. Its gudtOutTable_1 supplies the GTENPO, GSYOHN
    ''' and TOT1_KOSU rows.
    ''' </summary>
    Dim mFrm集計明細 As New Frm集計明細.mFrm集計明細
    ''' <summary>
    ''' Grid template that subAddColumns edits and assigns back to the grid.
    ''' </summary>
    Dim mobjTemplate As New Template
    ''' <summary>
    ''' Editor taken from the first template cell at Load and reused for every cell that
    ''' subAddColumns adds.
    ''' </summary>
    Dim mobjEditor As GridEditor
    ''' <summary>
    ''' Listed stores, keyed by 店舗CD. 行番号 is the store's row in mdtb明細, where row 0 is TTL.
    ''' </summary>
    Dim mdtb店舗 As New DataTable
    ''' <summary>
    ''' Codes of head-office stores, kept parallel to mintJLine.
    ''' </summary>
    Dim mintJigyobu() As Integer
    ''' <summary>
    ''' mdtb明細 row indexes of the head-office rows. It starts as an empty array, so .Length is 0
    ''' rather than failing when no head-office store is found.
    ''' </summary>
    Dim mintJLine() As Integer = {}
    ''' <summary>
    ''' Group numbers whose stores are listed. It stays Nothing if no group is selected or the
    ''' single-store lookup fails, and then no store is listed.
    ''' </summary>
    Dim mintGroup() As Integer
    ''' <summary>
    ''' Set while the edit handlers write into mdtb明細, so those writes are not checked again as user
    ''' edits. Shown clears it.
    ''' </summary>
    Dim mblnCheckCancel As Boolean = False
    ''' <summary>
    ''' Stock rows for the product (TENPO, COLONO, SIZENO, CD, ZKOSU), filled by ProductObj.
    ''' </summary>
    Dim mdtb商品在庫 As New DataTable
    Public mint基準日 As Integer
    Public WriteOnly Property ProSelRow() As DataRow
        Set(ByVal Value As DataRow)
            SelRow = Value
        End Set
    End Property

    ''' <summary>
    ''' While Shift is held the function bar switches to display 2; KeyUp restores display 1.
    ''' </summary>
    Private Sub Frm本部在庫ﾌｫﾛｰ表_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '--------------------------------------------------------------
        '機能:キーイベント
        '引数:sender, e
        '備考:
        '--------------------------------------------------------------
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        Else
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
                ' Keys.F1 is 112, so subtracting 111 maps F1..F24 to function numbers 1..24; for
                ' example, F11 (122) becomes 11.
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            End If
        End If
    End Sub

    Private Sub Frm本部在庫ﾌｫﾛｰ表_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        '--------------------------------------------------------------
        '機能:キーイベント
        '引数:sender, e
        '備考:
        '--------------------------------------------------------------
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

        ' Every key-up is marked handled, not only Shift.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Prepares the grid with one placeholder column, builds the TTL row and the rows for the
    ''' stores of the chosen groups, and notes the head-office rows. The data itself is loaded
    ''' later, in Shown.
    ''' </summary>
    Private Sub Frm本部在庫ﾌｫﾛｰ表_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sysActions(0) As MKeyAction
        Dim k(0) As DataColumn

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor          'カーソルをビジー状態にする
        ' The grid is not redrawn until Shown has bound the data. It is made visible, at the
        ' configured position, only when its item flag is nonzero.
        mrs表4明細.Redraw = False
        mrs表4明細.Visible = False
        If gudt項目Data(C_表4明細).mintFlag <> 0 Then
            mrs表4明細.Visible = True
            mrs表4明細.Top = gudt項目Data(C_表4明細).mintPosY
            mrs表4明細.Left = gudt項目Data(C_表4明細).mintPosX
        End If

        mrs表4明細.CornerHeaders.SetColumnWidth(0, 100)

        'ｸﾞﾘｯﾄﾞ定義
        With mrs表4明細
            mobjTemplate = .Template
            mobjEditor = .Template.Cells(0, 0).Editor

            ' One placeholder column is set here. The first subAddColumns call overwrites it,
            ' because that call starts at column 0 whenever fewer than 3 columns exist.
            mobjTemplate.ColumnHeaders.MaxColumns = 1           '列ﾍｯﾀﾞｰ列数
            mobjTemplate.Cells.MaxColumns = 1                   '列数
            .Template = mobjTemplate

            .HighlightEditText = True                           'ｾﾙの全選択
        End With

        ' Drops every row and column so the table is rebuilt from nothing.
        mdtb明細.Clear()
        For ii As Integer = mdtb明細.Columns.Count - 1 To 0 Step -1
            mdtb明細.Columns.Remove(mdtb明細.Columns(ii).ColumnName)
        Next

        mdtb明細.Columns.Add("店舗CD", GetType(System.Int32))
        mdtb明細.Columns.Add("店舗名", GetType(System.String))

        ' The TTL row uses 店舗CD 0 and is always row 0; the rest of the code addresses it by index
        ' 0.
        Dim mrow明細 As DataRow = mdtb明細.NewRow()

        mrow明細("店舗CD") = 0
        mrow明細("店舗名") = "ＴＴＬ"
        mdtb明細.Rows.Add(mrow明細)

        ' The schema and the 店舗CD key are created only once per form instance.
        If mdtb店舗.Columns.Count = 0 Then
            mdtb店舗.Columns.Add("店舗CD", GetType(System.Int32))
            mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", GetType(System.Int32))
            mdtb店舗.Columns.Add("部課CD", GetType(System.Int32))
            mdtb店舗.Columns.Add("店舗名", GetType(System.String))
            mdtb店舗.Columns.Add("行番号", GetType(System.Int32))

            k(0) = mdtb店舗.Columns("店舗CD")
            mdtb店舗.PrimaryKey = k
        End If
        ' In all-store mode with store item flag 10 or 11, the groups are those marked selected in
        ' the store selection form. Otherwise only the group of the store typed in the criteria
        ' form is used.
        If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
            For ii = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                If gFrm店舗選択.mudtGROUP_SET(ii).blnGSEL Then
                    ' The array grows by one slot for each selected group.
                    If mintGroup Is Nothing Then
                        ReDim mintGroup(0)
                    Else
                        ReDim Preserve mintGroup(mintGroup.Length)
                    End If
                    mintGroup(mintGroup.Length - 1) = gFrm店舗選択.mudtGROUP_SET(ii).intGroup
                End If
            Next
        Else
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CInt(mFrmSK5017.txt店舗From.Text)
            If gobjTenpo.fnc店舗_get() Then
                ReDim mintGroup(0)
                mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP
            End If
        End If
        ' Walks every store in gdtbTenpo and keeps those whose group is in mintGroup. When no
        ' group matches, GoTo skips the store via NEXT_TENPO.
        For ii As Integer = 0 To gdtbTenpo.Rows.Count - 1
            gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
            gobjTenpo.mudtTENPO(0).mintCD = CInt(gdtbTenpo.Rows(ii)("CD"))
            If gobjTenpo.fnc店舗_get() Then
                ' With no groups nothing can match, so the loop stops and only the TTL row
                ' remains.
                If mintGroup Is Nothing Then
                    Exit For
                End If
                For jj = 0 To mintGroup.Length - 1
                    If gobjTenpo.mudtTENPO(0).mintGRUP = mintGroup(jj) Then
                        GoTo RESET_GROUP
                    End If
                Next
                GoTo NEXT_TENPO
RESET_GROUP:
                If gobjTenpo.mudtTENPO(0).mintBUKACD = 1 Then        '事業部名格納
                    If mintJigyobu Is Nothing Then
                        ReDim mintJigyobu(0)
                        ReDim mintJLine(0)
                    Else
                        ReDim Preserve mintJigyobu(mintJigyobu.Length)
                        ReDim Preserve mintJLine(mintJLine.Length)
                    End If
                    mintJigyobu(mintJigyobu.Length - 1) = gobjTenpo.mudtTENPO(0).mintCD
                    ' Adding 1 to the row count before the add gives this store's row in mdtb明細,
                    ' since TTL holds row 0. For example, with two stores already listed, the
                    ' third lands at row 3.
                    mintJLine(mintJLine.Length - 1) = mdtb店舗.Rows.Count + 1
                End If
                ' Both tables receive the store together, which keeps mdtb店舗 row i aligned with
                ' mdtb明細 row i+1. The edit handlers and F実行 rely on that offset.
                mrow明細 = mdtb店舗.NewRow()

                mrow明細("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                mrow明細("ｸﾞﾙｰﾌﾟ") = gobjTenpo.mudtTENPO(0).mintGRUP
                mrow明細("部課CD") = gobjTenpo.mudtTENPO(0).mintBUKACD
                mrow明細("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
                mrow明細("行番号") = mdtb店舗.Rows.Count + 1

                mdtb店舗.Rows.Add(mrow明細)

                mrow明細 = mdtb明細.NewRow()

                mrow明細("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
                mrow明細("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM

                mdtb明細.Rows.Add(mrow明細)
            End If
NEXT_TENPO:
        Next

        ' Sets every slot of the distribution writer's mbln有効 array to True.
        For ii As Integer = 0 To mobjBunpai.mbln有効.Length - 1
            mobjBunpai.mbln有効(ii) = True
        Next

        ' Maps the Enter key to the grid's Enter action.
        sysActions(0) = MKeyAction.Enter
        mrs表4明細.Shortcuts.Add(Keys.Enter, sysActions)
    End Sub

    ''' <summary>
    ''' Sets the header and function keys, then loads the data. It colours the TTL row and disables
    ''' the head-office rows, so only branch rows accept input.
    ''' </summary>
    Private Sub Frm本部在庫ﾌｫﾛｰ表_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ii As Integer
        gHeaderTitle = gudt項目Data(C_表4明細).mstrMemo1.TrimEnd
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Header names 1 to 9 are copied from the criteria form; slot 11 takes that form's printer
        ' name when one is set.
        For ii = 1 To 9
            CntHP.mcntHP_NAME(ii) = mFrmSK5017.CntHP.mcntHP_NAME(ii)
        Next
        If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim) > 0 Then
            CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
        End If
        CntHP.mcntHP_Disp()

        'ファンクション
        CntFP.mcntFP_Init()
        ' Enables F終了, F中止, F配分印字 and F実行 with their labels and colours.
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F配分印字) = True                  'Ｆ11
        CntFP.mcntFPstrL_NAME(F配分印字) = "F" & F配分印字
        CntFP.mcntFPstrB_NAME(F配分印字) = "配分印字"
        CntFP.mcntFPcolBColor(F配分印字) = gcolB配分印字
        CntFP.mcntFPcolFColor(F配分印字) = gcolF配分印字


        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F" & F実行
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = gcolB実行
        CntFP.mcntFPcolFColor(F実行) = gcolF実行

        CntFP.cntsubFP_Disp(1)              'ファンクション画面表示

        ' With no data the form has closed itself.
        If fnc明細集計() = False Then Exit Sub
        mrs表4明細.MRows(0).BackColor = gColBTTL
        For ii = 0 To mintJLine.Length - 1
            ' Skips any head-office row index that is past the grid's row count.
            If mrs表4明細.MRows.Count > mintJLine(ii) Then
                mrs表4明細.MRows(mintJLine(ii)).BackColor = gColB本店
                mrs表4明細.MRows(mintJLine(ii)).Enabled = False
            End If
        Next

        mrs表4明細.Redraw = True
        mrs表4明細.Focus()
        ' Clears the reentrancy flag before user input begins.
        mblnCheckCancel = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles the function keys. F終了 closes the form, F中止 clears the follow quantities, F実行 writes
    ''' them as distribution records, and F配分印字 runs the print program.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As System.Int32) Handles CntFP.cntFkey_Down
        '--------------------------------------------------------------
        '機能:　ボタン制御
        '引数:   なし
        '戻値:   なし
        '備考:
        '--------------------------------------------------------------

        Dim ii As Integer
        Dim jj As Integer
        Dim mintSuu As Integer
        Dim mrow As DataRow
        Dim mrow移動DENP As DataRow
        Dim intCnt As Integer
        Dim mblnNEW配分取得 As Boolean
        Dim mblnRESULT As Boolean
        Dim mobjKeyValue(2) As Object
        Dim mppKeys(2) As DataColumn

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor          'カーソルをビジー状態にする

        'ファンクションキー制御
        Select Case e
            Case F終了              '   終了(F1)
                Me.Close()
            Case F中止
                mrs表4明細.Redraw = False
                ' Zeroes the Ｆ columns (4, 7, 10, ...) of every store row, head-office rows
                ' included. Row 0 is skipped here and reset in the next step.
                For ii = 1 To mdtb明細.Rows.Count - 1
                    For jj = 4 To mdtb明細.Columns.Count - 1 Step 3
                        mdtb明細.Rows(ii)(jj) = 0
                    Next
                Next
                ' The TTL remainder goes back to the whole head-office stock.
                For jj = 4 To mdtb明細.Columns.Count - 1 Step 3
                    mdtb明細.Rows(0)(jj) = mintJLine.Sum(Function(r) CDec(mdtb明細.Rows(r)(jj - 1)))
                Next
                mrs表4明細.Redraw = True
        End Select

        ' A pending error flag is cleared and the rest of the handler is skipped.
        If gblnErr_On Then
            gblnErr_On = False
            mrs表4明細.Focus()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Select Case e
            Case 5              '対象検索
            Case 6              '台帳
            Case 7              '棚卸台帳選択
            Case 8              '分配

            ' After confirmation, each branch row's Ｆ value for each colour becomes one
            ' distribution record. A zero value removes an existing record.
            Case F実行
                gobjCommDB.FncGET_MSG(157, 14)

                If MsgBox(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2, MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                    gobjCommDB.FncGET_MSG(157, 38)

                    mobjBunpai.mcnnMate = gobjCommDB.mcnnMate
                    mobjBunpai.mobjcommDB = gobjCommDB
                    mobjBunpai.mintTNMTNO = gintIni端末
                    mobjBunpai.mstrPGMID = gstrPGMID
                    intCnt = 0
                    ' jj walks the 売 columns (2, 5, 8, ...), and jj+2 is the Ｆ column of the same
                    ' colour. Rows are visited colour by colour.
                    For jj = 2 To mdtb明細.Columns.Count - 1 Step 3
                        For ii = 1 To mdtb明細.Rows.Count - 1
                            ' mdtb店舗 row ii-1 is the store behind mdtb明細 row ii. 部課CD 0 excludes
                            ' head-office rows, and starting ii at 1 skips TTL.
                            If CInt(mdtb店舗.Rows(ii - 1)("部課CD")) = 0 Then
                                ' An empty Ｆ cell counts as zero.
                                If mdtb明細.Rows(ii)(jj + 2) Is System.DBNull.Value Then
                                    mintSuu = 0
                                Else
                                    mintSuu = mdtb明細.Rows(ii)(jj + 2)
                                End If
                                mobjBunpai.mintKAISYA = gintIni会社
                                mobjBunpai.mintBFLAG = 3
                                mobjBunpai.mintSDATE = gobjCommDB.mintSYSDATE                 'システム日付取得

                                ' The slip table's schema and its three-column key are created on
                                ' first use.
                                If mdtbDENP.Columns.Count = 0 Then
                                    mdtbDENP.Columns.Add("店舗", GetType(System.Int32))
                                    mdtbDENP.Columns.Add("カラー", GetType(System.Int32))
                                    mdtbDENP.Columns.Add("サイズ", GetType(System.Int32))
                                    mdtbDENP.Columns.Add("DENP", GetType(System.Int32))
                                    mppKeys(0) = mdtbDENP.Columns("店舗")
                                    mppKeys(1) = mdtbDENP.Columns("カラー")
                                    mppKeys(2) = mdtbDENP.Columns("サイズ")
                                    mdtbDENP.PrimaryKey = mppKeys
                                End If

                                mobjBunpai.mintDENP = 0

                                mobjKeyValue(0) = CInt(mdtb明細.Rows(ii).Item(0))
                                ' The colour comes from the column name: for "売0012", Mid(…, 2, 4)
                                ' gives "0012", which is 12. Size is 0 because columns exist per
                                ' colour only.
                                mobjKeyValue(1) = CInt(Mid(mdtb明細.Columns(jj).ColumnName, 2, 4))
                                mobjKeyValue(2) = 0

                                mrow移動DENP = mdtbDENP.Rows.Find(mobjKeyValue)
                                ' A slip row is created only for a nonzero quantity; an existing
                                ' row supplies its stored slip number.
                                If mrow移動DENP Is Nothing Then
                                    If mintSuu <> 0 Then
                                        mrow移動DENP = mdtbDENP.NewRow()

                                        mrow移動DENP(0) = mobjKeyValue(0)
                                        mrow移動DENP(1) = mobjKeyValue(1)
                                        mrow移動DENP(2) = mobjKeyValue(2)
                                        mrow移動DENP(3) = 0

                                        mdtbDENP.Rows.Add(mrow移動DENP)
                                    End If
                                Else
                                    mobjBunpai.mintDENP = mrow移動DENP("DENP")
                                End If

                                ' A new slip number is fetched only when there is none yet and the
                                ' quantity is nonzero. It is saved in the slip row so later
                                ' presses reuse it.
                                If mobjBunpai.mintDENP = 0 And mintSuu <> 0 Then
                                    mobjBunpai.mintDENP = fnc移動連番取得()
                                    mrow移動DENP("DENP") = mobjBunpai.mintDENP
                                End If

                                ' The returned flag chooses the path: True leads to an update, or
                                ' a delete when the quantity is 0; False leads to an insert.
                                mblnNEW配分取得 = mobjBunpai.Fnc分配_Read("")

                                ' A zero quantity deletes an existing record. With no existing
                                ' record nothing is written, and mblnRESULT keeps its earlier
                                ' value.
                                If mintSuu = 0 Then         '未入力
                                    If mblnNEW配分取得 Then
                                        mblnRESULT = mobjBunpai.fnc分配_削除()

                                    End If
                                Else
                                    With mobjBunpai
                                        ' Builds a single record. The store field comes from the
                                        ' first head-office row, the out-store from the branch
                                        ' row, colour and size from the key, and the product code
                                        ' from the criteria form.
                                        ReDim .mudtBUNPAI(0)
                                        .mudtBUNPAI(0).mintTENPO = mdtb明細.Rows(mintJLine(0)).Item(0)

                                        .mudtBUNPAI(0).mintMGYO = 0                   '連番
                                        .mudtBUNPAI(0).mintGYO = 1
                                        .mudtBUNPAI(0).mstrHINBAN = mFrmSK5017.txt品番From.Text.TrimEnd
                                        .mudtBUNPAI(0).mintCOLONO = mobjKeyValue(1)
                                        .mudtBUNPAI(0).mintSIZENO = mobjKeyValue(2)
                                        ' The key is reused to look up the JAN for the head-office
                                        ' store, this colour and size 0. It is rebuilt at the
                                        ' start of the next pass.
                                        mobjKeyValue(0) = CInt(mdtb明細.Rows(mintJLine(0)).Item(0))
                                        mrow = mdtbJAN.Rows.Find(mobjKeyValue)
                                        ' If no JAN entry is found, JAN is set to 0.
                                        If mrow Is Nothing Then
                                            .mudtBUNPAI(0).mlngJAN = 0
                                        Else
                                            .mudtBUNPAI(0).mlngJAN = mrow.Item("JAN")
                                        End If

                                        .mudtBUNPAI(0).mintOUTTENPO = mdtb明細.Rows(ii).Item(0)                                'from
                                        .mudtBUNPAI(0).mintKOSU = mintSuu
                                        .mudtBUNPAI(0).mintPRDATE = 0
                                        ' The record count matches the one-element array.
                                        .mintBUNPAI_Max = .mudtBUNPAI.Length
                                        If mblnNEW配分取得 Then
                                            mblnRESULT = .fnc分配_変更()
                                            ' intCnt counts inserts and updates, not deletions, and
                                            ' is shown in the completion message.
                                            intCnt = intCnt + 1
                                        Else
                                            mblnRESULT = .fnc分配_新規()
                                            intCnt = intCnt + 1
                                        End If

                                    End With
                                    ' On failure the update-failed message is shown and control
                                    ' jumps past both loops. mblnRESULT is then False, so no
                                    ' completion message follows.
                                    If Not mblnRESULT Then
                                        gobjCommDB.FncGET_MSG(157, 20)                '配分更新失敗

                                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2 '　失敗メッセージ

                                        CntFP.cntsubFP_Disp(5)              'メッセージ画面表示
                                        ' Stops every colour, not only this one.
                                        GoTo END_WRITE
                                    End If
                                End If
                            End If
                        Next ii
                    Next jj
' The record array is emptied once writing ends, whether the loops finished or were stopped.
END_WRITE:
                    mobjBunpai.mudtBUNPAI = New clsBUNPAI.mclsBUNPAI.Data(-1) {}

                    ' mblnRESULT holds the result of the last write or delete, or False if none
                    ' ran. The completion message, with intCnt inserted, appears only when that
                    ' last call succeeded.
                    If mblnRESULT Then
                        gobjCommDB.FncGET_MSG(157, 84)

                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & Format(intCnt, "#0") & gobjCommDB.mstrMsg_2

                        CntFP.cntsubFP_Disp(5)              'メッセージ画面表示
                    End If
                    mobjBunpai.mudtBUNPAI = New clsBUNPAI.mclsBUNPAI.Data(-1) {}
                End If
            Case F配分印字
                ' Runs SK5009.exe from the application folder and waits for it to exit, because
                ' the third argument is True.
                Shell(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "SK5009.exe"), AppWinStyle.NormalFocus, True)

        End Select
        mrs表4明細.Focus()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        e = 0
    End Sub

    ''' <summary>
    ''' Loads sales and stock for the product, then builds the colour columns and totals. It returns
    ''' False after closing the form when no data is found. Colour columns must exist before any
    ''' cell is summed, and the TTL Ｆ values are derived last from head-office stock.
    ''' </summary>
    Private Function fnc明細集計() As Boolean

        Dim ii As Integer
        Dim ColName As String
        Dim mdecKOSU, GKOSU As Decimal
        Dim mrow明細 As DataRow
        Dim jj As Integer
        Dim setYM, tmpYM As Integer
        Dim mppKeys(2) As DataColumn
        Dim mkey(2) As Object
        Dim LASTSYOHN As Long = 0
        Dim LASTTENPO As Integer = 0
        Dim mblnRESULT As Boolean
        Dim ldtbSort As DataTable
        Dim Dv As DataView
        Dim Row As DataRowView

        ' Shows the processing message and starts the progress bar.
        gobjCommDB.FncGET_MSG(37, 37)                '処理中の表示

        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1      '処理中の表示
        CntFP.cntsubFP_Disp(5)              'メッセージ画面表示

        CntFP.mcntFPintPbar(0) = 20
        CntFP.mcntFPintPbar(1) = 1
        CntFP.cntsubFP_Disp(6)              'プログレスバー件数変更

        ' Fills the aggregation form's parameter slots (grouping, fetch flags, index hints,
        ' product and date range) and runs it modally. Its result table is read afterwards.
        With mFrm集計明細
            .gcnnMate = gobjCommDB.mcnnMate
            .gobjCommDB = gobjCommDB

            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0

            .WindowState = FormWindowState.Minimized

            .gPara基本(1).intGroup = 5
            .gPara基本(3).intGroup = 4
            .gPara基本(6).intGroup = 0
            .gPara基本(8).intGroup = 1
            .gPara基本(10).intGroup = 3
            .gPara基本(26).intGroup = 2

            .gPara基本(29).intGroup = 99

            .gPara取得(41).blnGetFlag = True

            .gPara取得(23).blnGetFlag = True
            .gPara取得(23).intTotal41 = 1
            .gPara取得(24).blnGetFlag = True
            .gPara取得(24).intTotal41 = 1

            .gPara明細(1).blnGetFlag = True


            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
            .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "

            .gPara基本(26).blnWhereFlag = True
            ' The product range is a single product, since From equals To.
            .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
            .gstrHINBANTo = .gstrHINBANFrom
            gobj日付管理.mintStartDate = gintSTART_Date
            gobj日付管理.mintEndDate = gobj日付管理.mintStartDate
            gobj日付管理.Fnc日付範囲取得()

            ' The date range depends on the radio choice: a single day, week bounds, or month
            ' bounds from gobj日付管理. If none is checked, both bounds stay 0.
            If mFrmSK5017.rbn1_1.Checked Then
                setYM = gobj日付管理.mintStartDate
                tmpYM = gobj日付管理.mintEndDate
            ElseIf mFrmSK5017.rbn1_2.Checked Then
                setYM = gobj日付管理.mintStart週日付
                tmpYM = gobj日付管理.mintEnd週日付
            ElseIf mFrmSK5017.rbn1_3.Checked Then
                gobj日付管理.Fnc年月範囲取得()
                setYM = gobj日付管理.mintStart月日付
                tmpYM = gobj日付管理.mintEnd月日付
            End If
            '年月から日付に変更
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = setYM
            .gPara基本(1).lngTo = tmpYM

            .gintDataTableNo = 1
            .ShowDialog()

            'プログレスバー件数変更
            ii = (.gudtOutTable_1.Rows.Count + 2) \ 3
            ' The progress scale comes from the result row count as (n + 2) \ 3; for example, 10
            ' rows give 4.
            CntFP.mcntFPintPbar(0) = ii * 10
            CntFP.mcntFPintPbar(1) = ii
            CntFP.cntsubFP_Disp(6)
        End With

        ' Rows are cleared on every call; the schema is created once, and the key (store, colour,
        ' size) is set each time.
        mdtbTTL.Clear()
        If mdtbTTL.Columns.Count = 0 Then
            mdtbTTL.Columns.Add("店舗", GetType(System.Int32))
            mdtbTTL.Columns.Add("カラー", GetType(System.Int32))
            mdtbTTL.Columns.Add("サイズ", GetType(System.Int32))
            mdtbTTL.Columns.Add("売上数", GetType(System.Decimal))
            mdtbTTL.Columns.Add("在庫数", GetType(System.Decimal))
        End If
        mppKeys(0) = mdtbTTL.Columns("店舗")
        mppKeys(1) = mdtbTTL.Columns("カラー")
        mppKeys(2) = mdtbTTL.Columns("サイズ")
        mdtbTTL.PrimaryKey = mppKeys

        ProductObj.mintKaisya = gintIni会社
        ProductObj.mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim
        ' Loads every stock row for the product into mdtb商品在庫.
        ProductObj.Fnc品番在庫一括取得(mdtb商品在庫)

        ' Each stock row registers its JAN (from CD) under its own store, colour and size. It also
        ' adds a zero TTL row for its colour and size under store 0, so colours with stock but no
        ' sales still get columns.
        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            mkey(0) = CInt(mdtb商品在庫.Rows(ii)("TENPO"))
            mkey(1) = CInt(mdtb商品在庫.Rows(ii)("COLONO"))
            mkey(2) = CInt(mdtb商品在庫.Rows(ii)("SIZENO"))
            If mdtbJAN.Columns.Count = 0 Then
                mdtbJAN.Columns.Add("店舗", GetType(System.Int32))
                mdtbJAN.Columns.Add("カラー", GetType(System.Int32))
                mdtbJAN.Columns.Add("サイズ", GetType(System.Int32))
                mdtbJAN.Columns.Add("JAN", GetType(System.Int64))

                mppKeys(0) = mdtbJAN.Columns("店舗")
                mppKeys(1) = mdtbJAN.Columns("カラー")
                mppKeys(2) = mdtbJAN.Columns("サイズ")
                mdtbJAN.PrimaryKey = mppKeys
            End If

            mrow明細 = mdtbJAN.Rows.Find(mkey)
            If mrow明細 Is Nothing Then
                mrow明細 = mdtbJAN.NewRow
                mrow明細(0) = mkey(0)
                mrow明細(1) = mkey(1)
                mrow明細(2) = mkey(2)

                mrow明細(3) = mdtb商品在庫.Rows(ii)("CD")

                mdtbJAN.Rows.Add(mrow明細)
            End If

            mkey(0) = 0
            mkey(1) = CInt(mdtb商品在庫.Rows(ii)("COLONO"))
            mkey(2) = CInt(mdtb商品在庫.Rows(ii)("SIZENO"))
            mrow明細 = mdtbTTL.Rows.Find(mkey)
            If mrow明細 Is Nothing Then
                mrow明細 = mdtbTTL.NewRow()

                mrow明細(0) = mkey(0)
                mrow明細(1) = mkey(1)
                mrow明細(2) = mkey(2)

                mrow明細(3) = 0
                mrow明細(4) = 0
                mdtbTTL.Rows.Add(mrow明細)
            End If
        Next
        With ProductObj
            ReDim .mudtSYOHN(0)


            For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                .mudtSYOHN(0).mintKAISYA = gintIni会社
                .mudtSYOHN(0).mintTENPO = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO")
                .mudtSYOHN(0).mlngCD = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GSYOHN")
                ' Product details are fetched again only when the store or product differs from
                ' the previous output row. Otherwise the previous colour and result are reused.
                If LASTSYOHN <> .mudtSYOHN(0).mlngCD Or LASTTENPO <> .mudtSYOHN(0).mintTENPO Then
                    mblnRESULT = .fnc商品_get()
                End If

                If mblnRESULT Then
                    mkey(0) = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO"))
                    mkey(1) = .mudtSYOHN(0).mintCOLONO
                    ' Sales rows use size 0. Their JAN entry holds the product code and is added
                    ' only when that key is new.
                    mkey(2) = 0
                    If mdtbJAN.Columns.Count = 0 Then
                        mdtbJAN.Columns.Add("店舗", GetType(System.Int32))
                        mdtbJAN.Columns.Add("カラー", GetType(System.Int32))
                        mdtbJAN.Columns.Add("サイズ", GetType(System.Int32))
                        mdtbJAN.Columns.Add("JAN", GetType(System.Int64))

                        mppKeys(0) = mdtbJAN.Columns("店舗")
                        mppKeys(1) = mdtbJAN.Columns("カラー")
                        mppKeys(2) = mdtbJAN.Columns("サイズ")
                        mdtbJAN.PrimaryKey = mppKeys
                    End If

                    mrow明細 = mdtbJAN.Rows.Find(mkey)
                    If mrow明細 Is Nothing Then
                        mrow明細 = mdtbJAN.NewRow
                        mrow明細(0) = mkey(0)
                        mrow明細(1) = mkey(1)
                        mrow明細(2) = mkey(2)
                        mrow明細(3) = .mudtSYOHN(0).mlngCD

                        mdtbJAN.Rows.Add(mrow明細)
                    End If

                    ' Sales quantities accumulate in the TTL row for store 0, this colour and size
                    ' 0.
                    mkey(0) = 0
                    mrow明細 = mdtbTTL.Rows.Find(mkey)
                    If mrow明細 Is Nothing Then
                        mrow明細 = mdtbTTL.NewRow()

                        mrow明細(0) = mkey(0)
                        mrow明細(1) = mkey(1)
                        mrow明細(2) = mkey(2)

                        mrow明細("売上数") = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU")
                        mdtbTTL.Rows.Add(mrow明細)
                    Else
                        mrow明細("売上数") = mrow明細("売上数") + mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU")
                    End If
                End If
                LASTTENPO = .mudtSYOHN(0).mintTENPO
                LASTSYOHN = .mudtSYOHN(0).mlngCD
            Next
            ReDim .mudtSYOHN(-1)
        End With


        ' No row in mdtbTTL means there is neither stock nor sales. The user is told, the form
        ' closes, and Shown stops.
        If mdtbTTL.Rows.Count = 0 Then
            gobjCommDB.FncGET_MSG(15, 0)
            MsgBox(gobjCommDB.mstrMsg_1, MsgBoxStyle.OkOnly, "確認")
            Me.Close()
            Return False
        End If

        'プログレスバー件数変更
        CntFP.mcntFPintPbar(1) += (ii \ 2)
        CntFP.cntsubFP_Disp(6)

        'ソート文字列の取得
        Dv = mdtbTTL.DefaultView
        ' Rows are copied, in colour, size, store order, into a clone that has the same schema.
        ' This makes colour columns appear in ascending colour order.
        ldtbSort = mdtbTTL.Clone
        Dv.Sort = "カラー, サイズ, 店舗"

        'ソート後のテーブル作成
        For Each Row In Dv
            'ソート後のテーブル作成
            ldtbSort.ImportRow(Row.Row)
        Next

        mdtbTTL.Clear()
        mdtbTTL = ldtbSort

        ''' 在庫数集計
        ii = (mdtbTTL.Rows.Count + 1) \ 2
        CntFP.mcntFPintPbar(0) = ii * 10
        CntFP.mcntFPintPbar(1) = ii * 4
        CntFP.cntsubFP_Disp(6)


        ColName = Nothing
        ' Each TTL row makes sure its colour's columns exist, then adds its sales to row 0's 売
        ' cell. subAddColumns zero-fills new columns, so CDec never receives DBNull.
        For ii = 0 To mdtbTTL.Rows.Count - 1
            'プログレスバー件数変更
            CntFP.mcntFPintPbar(1) += (ii \ 2)
            CntFP.cntsubFP_Disp(6)

            jj = mdtbTTL.Rows(ii)("カラー")
            Call subAddColumns(jj, ColName)
            mdecKOSU = mdtbTTL.Rows(ii)("売上数")

            ' For example, two TTL rows for colour 12 with sales 3 and 5 give 売0012 = 8 on row 0.
            ' This total counts every output row whose product fetch succeeded, including stores
            ' that are not listed.
            GKOSU = CDec(mdtb明細.Rows(0)("売" & ColName)) + mdecKOSU
            mdtb明細.Rows(0)("売" & ColName) = GKOSU
        Next
        ' mdtb明細 is keyed by 店舗CD so that rows can be found by store code.
        mppKeys = New DataColumn(0) {}
        mkey = New Object(0) {}
        mppKeys(0) = mdtb明細.Columns("店舗CD")
        mdtb明細.PrimaryKey = mppKeys

        'プログレスバー件数変更
        ii = (mFrm集計明細.gudtOutTable_1.Rows.Count + 2) \ 3
        CntFP.mcntFPintPbar(0) = ii * 10
        CntFP.mcntFPintPbar(1) = ii * 6
        ColName = Nothing
        With ProductObj
            ReDim .mudtSYOHN(0)

            LASTTENPO = 0
            LASTSYOHN = 0

            ' A second pass over the output rows fills each listed store's 売 cell. Rows for stores
            ' absent from mdtb明細 are skipped.
            For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
                'プログレスバー件数変更
                CntFP.mcntFPintPbar(1) += 1
                CntFP.cntsubFP_Disp(6)

                jj = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO")

                mkey(0) = jj
                mrow明細 = mdtb明細.Rows.Find(mkey)
                If Not mrow明細 Is Nothing Then
                    .mudtSYOHN(0).mintKAISYA = gintIni会社
                    .mudtSYOHN(0).mintTENPO = jj
                    .mudtSYOHN(0).mlngCD = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GSYOHN")
                    If LASTSYOHN <> .mudtSYOHN(0).mlngCD Or LASTTENPO <> .mudtSYOHN(0).mintTENPO Then
                        mblnRESULT = .fnc商品_get()
                    End If
                    If mblnRESULT Then
                        jj = .mudtSYOHN(0).mintCOLONO

                        Call subAddColumns(jj, ColName)
                        mdecKOSU = mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU")


                        GKOSU = CDec(mrow明細("売" & ColName)) + mdecKOSU
                        mrow明細("売" & ColName) = GKOSU
                        ' The store's Ｆ cell for this colour is reset to 0.
                        mrow明細("Ｆ" & ColName) = 0

                    End If
                End If
                LASTTENPO = .mudtSYOHN(0).mintTENPO
                LASTSYOHN = .mudtSYOHN(0).mlngCD
            Next
            ReDim .mudtSYOHN(-1)
        End With

        mppKeys(0) = mdtb明細.Columns("店舗")
        ' Adds each listed store's stock to its 在 cell for the stock row's colour; for example,
        ' COLONO 12 targets 在0012.
        For ii = 0 To mdtb商品在庫.Rows.Count - 1
            mkey(0) = CInt(mdtb商品在庫.Rows(ii)("TENPO"))
            mrow明細 = mdtb明細.Rows.Find(mkey)
            If Not mrow明細 Is Nothing Then
                ColName = Format(mdtb商品在庫.Rows(ii)("COLONO"), "0000")
                mrow明細("在" & ColName) = CDec(mrow明細("在" & ColName)) + CDec(mdtb商品在庫.Rows(ii)("ZKOSU"))
            End If
        Next
        ' The TTL 在 value per colour is the sum over all listed store rows, head-office rows
        ' included.
        For ii = 3 To mdtb明細.Columns.Count - 1 Step 3
            GKOSU = 0
            For jj = 1 To mdtb明細.Rows.Count - 1
                GKOSU = GKOSU + CDec(mdtb明細.Rows(jj)(ii))
            Next
            mdtb明細.Rows(0)(ii) = GKOSU
        Next
        'プログレスバー件数変更
        CntFP.mcntFPintPbar(1) += (ii \ 3)
        CntFP.cntsubFP_Disp(6)

        ' TTL Ｆ starts at 0 and then receives the stock of every head-office row, which is the
        ' amount left to distribute before any input.
        For ii = 2 To mdtb明細.Columns.Count - 1 Step 3
            mdtb明細.Rows(0)(ii + 2) = 0
        Next
        For ii = 0 To mintJLine.Length - 1
            mrow明細 = mdtb明細.Rows(mintJLine(ii))
            For jj = 2 To mdtb明細.Columns.Count - 1 Step 3
                GKOSU = CDec(mdtb明細.Rows(0)(jj + 2)) + CDec(mrow明細(jj + 1))
                mdtb明細.Rows(0)(jj + 2) = GKOSU
            Next
        Next
        'プログレスバー件数変更
        CntFP.mcntFPintPbar(1) += (ii \ 3)
        CntFP.cntsubFP_Disp(6)
        ' Binds the table to the grid and makes the TTL row read-only.
        mrs表4明細.DataSource = mdtb明細
        mrs表4明細.MRows(0).Enabled = False
        ' Focus goes to the first branch row's first Ｆ cell (template column 2) when a colour
        ' column exists. The grid row is the mdtb店舗 row plus 1.
        For ii = 0 To mdtb店舗.Rows.Count - 1
            If CInt(mdtb店舗.Rows(ii)("部課CD")) = 0 Then
                If mrs表4明細.Template.Cells.MaxColumns > 2 Then
                    mrs表4明細.ActivePosition = New MPosition(ii + 1, 2, 0)
                Else
                    mrs表4明細.ActivePosition = New MPosition(ii + 1, 0, 0)
                End If
                Exit For
            End If
        Next

        CntFP.mcntFPintPbar(1) = (ii * 10)
        'プログレスバー件数変更
        CntFP.cntsubFP_Disp(6)

        ' Clears the message area.
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        Return True
    End Function

    ''' <summary>
    ''' Makes sure the three grid columns and three table columns for a colour exist, and returns
    ''' the formatted colour in ColName either way. An existing colour is detected by its 売 column
    ''' name, so each colour is added only once.
    ''' </summary>
    Private Sub subAddColumns(ByVal inColor As Integer, ByRef ColName As String, Optional ByVal inKosu As Decimal = 0)
        Dim ii As Integer
        Dim mrow As DataRow
        Dim mKEYS(0) As DataColumn
        Dim mkey(0) As Object
        Dim strColumnName As String

        ' Four-digit code: colour 12 gives "0012", and hence the columns 売0012, 在0012 and Ｆ0012.
        ColName = Format(inColor, "0000")
        For ii = 2 To mdtb明細.Columns.Count - 1 Step 3
            If mdtb明細.Columns(ii).ColumnName = "売" & ColName Then
                Exit Sub
            End If
        Next

        mobjTemplate = mrs表4明細.Template
        With mobjTemplate


            ' New columns start at the current column count. The placeholder left by Load (fewer
            ' than 3 columns) is the exception and is overwritten starting at column 0.
            ii = .ColumnHeaders.MaxColumns
            If ii < 3 Then
                ii = 0
                .ColumnHeaders.MaxColumns = 3
            Else
                .ColumnHeaders.MaxColumns = .ColumnHeaders.MaxColumns + 3           '列ヘッダー列数
            End If

            ' Header row 0 spans the three columns and shows the colour name.
            .ColumnHeaders(ii, 0, ii + 2, 1).BackColor = Color.RoyalBlue
            .ColumnHeaders(ii, 0, ii + 2, 1).ForeColor = Color.White
            .ColumnHeaders(ii, 0, ii + 2, 1).Font = New Font("ＭＳ ゴシック", 9)

            .ColumnHeaders.Merge(New TRange(ii, 0, ii + 2, 0))

            ' The colour master is keyed by CD. An unknown code gets a placeholder caption that
            ' includes the code.
            mKEYS(0) = gdtbカラー.Columns("CD")
            gdtbカラー.PrimaryKey = mKEYS
            mkey(0) = inColor
            mrow = gdtbカラー.Rows.Find(mkey)
            If mrow Is Nothing Then
                .ColumnHeaders(ii, 0).Caption = "* 未登録" & "(" & Format(mkey(0), "0000") & ")" & " *"
            Else
                .ColumnHeaders(ii, 0).Caption = mrow("NM").ToString.Trim
            End If

            .ColumnHeaders.Merge(New TRange(ii, 0, ii + 2, 0))

            ' The row 1 captions and the column widths come from the item definitions for sales,
            ' stock and ColTable4Follow.
            .ColumnHeaders(ii, 1).Caption = gudt項目Data(C_表4売上).mstrName.Trim
            .ColumnHeaders(ii + 1, 1).Caption = gudt項目Data(C_表4在庫).mstrName.Trim
            .ColumnHeaders(ii + 2, 1).Caption = gudt項目Data(ColTable4Follow).mstrName.Trim

            '列幅
            .ColumnHeaders.SetColumnWidth(ii, gudt項目Data(C_表4売上).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 1, gudt項目Data(C_表4在庫).mintPosX)
            .ColumnHeaders.SetColumnWidth(ii + 2, gudt項目Data(ColTable4Follow).mintPosX)

            'マスタ項目定義
            .Cells(ii, 0).DataField = "売" & ColName
            .Cells(ii + 1, 0).DataField = "在" & ColName
            .Cells(ii + 2, 0).DataField = "Ｆ" & ColName

            .Cells(ii, 0, ii + 2, 0).Font = New Font("ＭＳ ゴシック", 9)
            .Cells(ii, 0, ii + 2, 0).Editor = mobjEditor
            ' All three cells start disabled and only Ｆ is then enabled, so the follow quantity is
            ' the only editable value. Disabled sales text is shown in blue.
            .Cells(ii, 0, ii + 2, 0).Enabled = False
            .Cells(ii, 0, ii + 2, 0).DisabledForeColor = SystemColors.ControlText

            .Cells(ii + 2, 0).Enabled = True
            .Cells(ii, 0).DisabledForeColor = Color.Blue

            .Cells(ii, 0, ii + 2, 0).SetBorder(New BorderLine(SystemColors.ControlText, BorderLineStyle.Solid), Borders.AllBorders)
        End With
        mrs表4明細.Template = mobjTemplate

        ' Adds one Decimal column, named after the cell's DataField, for each new template cell;
        ' template cell c maps to table column c+2. For the first colour the count is 2 and the
        ' template has 3 columns, so table columns 2..4 are added from cells 0..2.
        For ii = mdtb明細.Columns.Count To mrs表4明細.Template.Cells.MaxColumns + 1
            strColumnName = mrs表4明細.Template.Cells(ii - 2, 0).DataField
            mdtb明細.Columns.Add(strColumnName, GetType(System.Decimal))
        Next
        ' The key is set again after the schema change, because the Find below uses it.
        mKEYS(0) = mdtb明細.Columns("店舗CD")
        mdtb明細.PrimaryKey = mKEYS

        ' New columns hold DBNull. Zero-filling TTL and every listed store lets later CDec sums
        ' work.
        mdtb明細.Rows(0)("売" & ColName) = 0
        mdtb明細.Rows(0)("在" & ColName) = 0
        mdtb明細.Rows(0)("Ｆ" & ColName) = 0
        For ii = 0 To mdtb店舗.Rows.Count - 1
            mkey(0) = CInt(mdtb店舗.Rows(ii)("店舗CD"))
            mrow = mdtb明細.Rows.Find(mkey)
            mrow("売" & ColName) = 0
            mrow("在" & ColName) = 0
            mrow("Ｆ" & ColName) = 0
        Next
    End Sub

    ''' <summary>
    ''' After a follow edit on a branch row, sets TTL's Ｆ cell to the first head-office row's stock
    ''' minus that row's Ｆ value, which CellValueChanging has set to the branch total. For example,
    ''' stock 10 and a total of 7 leave 3.
    ''' </summary>
    Private Sub mrs表4明細_CellValueChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MCellValueChangedEventArgs) Handles mrs表4明細.CellValueChanged

        Dim mintColumn As Integer
        Dim mrow分配TTL As DataRow
        Dim mpKEY(0) As Object

        If mblnCheckCancel Then
            Exit Sub
        End If

        mintColumn = e.Position.Column
        ' Grid column c maps to table column c+2, and c mod 3 = 2 selects the Ｆ cells (2, 5, ...).
        ' In the table, c+1 is the matching 在 column and c+2 the Ｆ column.
        If (mintColumn Mod 3) <> 2 Then
            Exit Sub
        End If
        ' Row 0 is TTL; head-office rows (部課CD = 1) are also ignored.
        If e.Position.MRow < 1 Then
            Exit Sub
        End If
        If CInt(mdtb店舗.Rows(e.Position.MRow - 1)("部課CD")) = 1 Then
            Exit Sub
        End If
        mpKEY(0) = CInt(mdtb店舗.Rows(e.Position.MRow - 1)("店舗CD"))
        mrow分配TTL = mdtb明細.Rows.Find(mpKEY)
        If Not mrow分配TTL Is Nothing Then
            ' The flag blocks reentry while the TTL cell is written.
            mblnCheckCancel = True
            mdtb明細.Rows(0)(mintColumn + 2) = CDec(mdtb明細.Rows(mintJLine(0))(mintColumn + 1)) - CDec(mdtb明細.Rows(mintJLine(0))(mintColumn + 2))
            mblnCheckCancel = False
        End If
    End Sub

    ''' <summary>
    ''' Before a follow edit is accepted, sums Ｆ over the branch rows, using the new value for the
    ''' edited row. The edit is cancelled if the sum exceeds the first head-office row's stock for
    ''' the colour; otherwise the total is stored in that head-office row's Ｆ cell.
    ''' </summary>
    Private Sub mrs表4明細_CellValueChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellValueChangingEventArgs) Handles mrs表4明細.CellValueChanging
        Dim mpKEY(0) As Object
        Dim mintColumn As Integer
        Dim mrow分配TTL As DataRow
        Dim ii As Integer
        Dim mintTotal As Integer = 0

        If mblnCheckCancel Then
            Exit Sub
        End If

        mintColumn = e.Position.Column
        If (mintColumn Mod 3) <> 2 Then
            Exit Sub
        End If
        If e.Position.MRow < 1 Then
            Exit Sub
        End If
        If CInt(mdtb店舗.Rows(e.Position.MRow - 1)("部課CD")) = 1 Then
            Exit Sub
        End If
        mpKEY(0) = CInt(mdtb店舗.Rows(e.Position.MRow - 1)("店舗CD"))
        ' With no head-office store among the chosen groups there is no stock to allocate.
        If mintJLine.Length = 0 Then
            MsgBox("本部在庫数オーバー", MsgBoxStyle.OkOnly, "確認")
            e.Cancel = True
            Exit Sub
        End If
        ' Only the first head-office row serves as the stock source.
        mrow分配TTL = mdtb明細.Rows(mintJLine(0))
        If Not mrow分配TTL Is Nothing Then

            For ii = 1 To mdtb明細.Rows.Count - 1
                If CInt(mdtb店舗.Rows(ii - 1)("部課CD")) = 0 Then
                    ' The edited row's new value is not yet in the table, so e.Value is used in
                    ' its place.
                    If ii = mrs表4明細.ActiveMRowIndex Then
                        mintTotal = mintTotal + CInt(e.Value)
                    Else
                        ' Empty cells count as zero.
                        If Not mdtb明細.Rows(ii)(mintColumn + 2) Is DBNull.Value Then
                            mintTotal = mintTotal + CInt(mdtb明細.Rows(ii)(mintColumn + 2))
                        End If
                    End If
                End If
                ' The check runs after each row. For example, with stock 10 and other rows holding
                ' 3 and 4, a new value of 5 gives 12 > 10, so the edit is cancelled.
                If mintTotal > CInt(mrow分配TTL(mintColumn + 1)) Then
                    MsgBox("本部在庫数オーバー", MsgBoxStyle.OkOnly, "確認")
                    e.Cancel = True
                    Exit Sub
                End If
            Next

            ' The flag blocks the handlers while the total is written.
            mblnCheckCancel = True
            mrow分配TTL(mintColumn + 2) = mintTotal
            mblnCheckCancel = False
        End If

    End Sub


End Class
