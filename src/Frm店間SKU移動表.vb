' Builds an inter-store transfer sheet for one product number (品番) and lets the user plan and save
' stock moves between stores. Load collects the stores of the selected groups, and Shown sets up
' the header and footer before calling fnc明細集計. That function pulls sales through the aggregation
' dialog and stock through ProductObj, then calls subAddColumns to grow the grid by one
' five-column block per color/size. Clicking a store's outgoing cell opens the destination dialog,
' whose gdtb移動 table collects transfer rows across clicks and updates the outgoing, incoming and
' after-stock figures. F12 writes each collected row through mobjBunpai, and F3 clears them.
Option Strict On
Option Explicit On

Public Class Frm店間SKU移動表

  Private mdtb合計 As New DataTable
  ''' <summary>
  ''' Grid data source. Row 0 is the ＴＴＬ row with 店舗CD 0, followed by one row per store in mdtb店舗
  ''' order. Columns 0 and 1 are 店舗CD and 店舗名, then each color/size gets five columns 売, 前, 出, 入, 後
  ''' named with an eight-digit key, so data column index equals grid template column index plus 2.
  ''' </summary>
  Private mdtb明細 As New DataTable
  ''' <summary>
  ''' Keyed by store, color and size, but only store-0 rows are created: one per color/size found in
  ''' stock or sales. Its sorted copy decides the order in which column blocks are added.
  ''' </summary>
  Private mdtbTTL As New DataTable
  ''' <summary>
  ''' JAN per store/color/size, taken from the stock CD or the product code. It is read during F12
  ''' using the source store of a transfer.
  ''' </summary>
  Private mdtbJAN As New DataTable
  Private SelRow As DataRow
  Private mFrm集計明細 As New Frm集計明細.mFrm集計明細
  ''' <summary>
  ''' Kept for the life of the form, so its gdtb移動 keeps transfer rows from every click until F12 or
  ''' F3 acts on them.
  ''' </summary>
  Private mobj移動先設定 As New Frm移動先設定

  Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template
  Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
  ''' <summary>
  ''' mintColor is the color of the last block added. mintCol is the template column where that
  ''' color's merged header starts.
  ''' </summary>
  Private mintColor, mintCol As Integer
  Public mint基準日 As Integer

  Private mblnCalcCancel As Boolean = True

  Private mdtb店舗 As New DataTable
  ''' <summary>
  ''' mintJigyobu holds mdtb明細 row indexes of stores whose 部課CD is 1, used to tint those rows.
  ''' mintGroup holds the group codes whose stores are listed.
  ''' </summary>
  Private mintJigyobu(), mintGroup() As Integer

  Private mdtb商品在庫 As New DataTable
  Private mobjBunpai As New clsBUNPAI.mclsBUNPAI

  Public WriteOnly Property ProSelRow() As DataRow

    Set(ByVal Value As DataRow)
      SelRow = Value
    End Set
  End Property
  ''' <summary>
  ''' Holding Shift switches the footer to page 2. Keys.F1 is 112, so subtracting 111 gives the
  ''' function number; for example F12 (123) becomes 12.
  ''' </summary>
  Private Sub Frm店間SKU移動表_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.ShiftKey Then
      CntFP.cntsubFP_Disp(2)
    ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
      CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
    End If

  End Sub

  ''' <summary>
  ''' Releasing Shift restores footer page 1.
  ''' </summary>
  Private Sub Frm店間SKU移動表_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    If e.KeyCode = Keys.ShiftKey Then
      CntFP.cntsubFP_Disp(1)
    End If
    e.Handled = True
  End Sub

  ''' <summary>
  ''' Prepares an empty one-column grid and the store lists; no data is read here.
  ''' </summary>
  Private Sub Frm店間SKU移動表_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim AryMAction(0) As GrapeCity.Win.ElTabelle.MKeyAction
    Dim jj As Integer

    Cursor.Current = Cursors.WaitCursor

    '------------------------------'
    ' 画面初期設定                 '
    '------------------------------'
    mrs表9明細.Redraw = False
    mintColor = 0
    mintCol = 0

    mrs表9明細.Visible = False
    ' The grid stays hidden unless the screen item flag is nonzero, and it takes its position from
    ' the same item data.
    If gudt項目Data(C_表9明細).mintFlag <> 0 Then
      mrs表9明細.Visible = True
      mrs表9明細.Top = gudt項目Data(C_表9明細).mintPosY
      mrs表9明細.Left = gudt項目Data(C_表9明細).mintPosX
    End If
    mrs表9明細.CornerHeaders.SetColumnWidth(0, 100)

    'Template取得
    mobjTemplate = mrs表9明細.Template

    '編集参照取得
    mobjEditor = mrs表9明細.Template.Cells(0, 0).Editor

    ' Cuts the template to one column. subAddColumns treats any width below five as empty and
    ' starts its first block at column 0.
    mobjTemplate.ColumnHeaders.MaxColumns = 1
    mobjTemplate.Cells.MaxColumns = 1

    mrs表9明細.Template = mobjTemplate

    'データセット項目初期化
    mdtb明細.Clear()
    ' Drops all columns back to the two key columns before the ＴＴＬ row is added, so row 0 is
    ' always the total row.
    For ii As Integer = mdtb明細.Columns.Count - 1 To 0 Step -1
      mdtb明細.Columns.Remove(mdtb明細.Columns(ii).ColumnName)
    Next
    mdtb明細.Columns.Add("店舗CD", GetType(Integer))
    mdtb明細.Columns.Add("店舗名", GetType(String))

    Dim dr As DataRow = mdtb明細.NewRow

    dr("店舗CD") = 0
    dr("店舗名") = "ＴＴＬ"
    mdtb明細.Rows.Add(dr)

    If mdtb店舗.Columns.Count = 0 Then
      mdtb店舗.Columns.Add("店舗CD", GetType(Integer))
      mdtb店舗.Columns.Add("ｸﾞﾙｰﾌﾟ", GetType(Integer))
      mdtb店舗.Columns.Add("部課CD", GetType(Integer))
      mdtb店舗.Columns.Add("店舗名", GetType(String))
    End If

    ' With all stores and item flag 10 or 11, the groups ticked on the store selection form are
    ' used. Otherwise only the group of the single store typed in the From box is used.
    If gintIni処理店舗 = C_AllTenpo And (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
      For ii As Integer = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
        If gFrm店舗選択.mudtGROUP_SET(ii).blnGSEL Then
          If mintGroup Is Nothing Then
            ReDim mintGroup(0)
          Else
            ' Grows the array by one slot for each selected group.
            ReDim Preserve mintGroup(mintGroup.Length)
          End If
          mintGroup(mintGroup.Length - 1) = gFrm店舗選択.mudtGROUP_SET(ii).intGroup
        End If
      Next
    Else
      gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
      gobjTenpo.mudtTENPO(0).mintCD = CInt(mFrmSK5017.txt店舗From.Text)
      ' If this lookup fails, mintGroup stays Nothing and the store loop below adds no stores.
      If gobjTenpo.fnc店舗_get() Then
        ReDim mintGroup(0)
        mintGroup(0) = gobjTenpo.mudtTENPO(0).mintGRUP
      End If
    End If

    ' Adds every company store whose group is in mintGroup to both mdtb店舗 and mdtb明細 in the same
    ' order. subAddColumns relies on this, because its Find must succeed for each store.
    For ii As Integer = 0 To gdtbTenpo.Rows.Count - 1
      gobjTenpo.mudtTENPO(0).mintKAISYA = gintIni会社
      gobjTenpo.mudtTENPO(0).mintCD = CInt(gdtbTenpo.Rows(ii).Item("CD"))
      If gobjTenpo.fnc店舗_get Then
        If mintGroup Is Nothing Then
          Exit For
        End If

        ' Linear search. When no group matches, the For ends with jj equal to the array length,
        ' which the next test catches to skip the store.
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
          ' Computed before the row is added, this equals the store's row index in mdtb明細 because
          ' row 0 is ＴＴＬ. For example, with two stores already listed, the third gets index 3.
          mintJigyobu(mintJigyobu.Length - 1) = mdtb店舗.Rows.Count + 1
        End If

        dr = mdtb店舗.NewRow
        dr("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
        dr("ｸﾞﾙｰﾌﾟ") = gobjTenpo.mudtTENPO(0).mintGRUP
        dr("部課CD") = gobjTenpo.mudtTENPO(0).mintBUKACD
        dr("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
        mdtb店舗.Rows.Add(dr)

        dr = mdtb明細.NewRow
        dr("店舗CD") = gobjTenpo.mudtTENPO(0).mintCD
        dr("店舗名") = gobjTenpo.mudtTENPO(0).mstrNM
        mdtb明細.Rows.Add(dr)
      End If
    Next

    ' Marks every slot of mbln有効 as enabled.
    For ii As Integer = 0 To mobjBunpai.mbln有効.Length - 1
      mobjBunpai.mbln有効(ii) = True
    Next

    'セルカーソルを１セルずつにする
    AryMAction(0) = GrapeCity.Win.ElTabelle.MKeyAction.EnterCell

    ' Makes Enter move one cell at a time.
    mrs表9明細.Shortcuts.Add(Keys.Enter, AryMAction)

  End Sub

  Private Sub Frm店間SKU移動表_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    'タイトル取得
    gHeaderTitle = gudt項目Data(C_表9明細).mstrMemo1.TrimEnd
    '----------------------------------------------------------
    ' 画面項目設定
    '----------------------------------------------------------
    '/** ヘッダー初期設定 *********************************/
    '--タイトル
    CntHP.mcntHP_Init()
    '--タイトル編集
    CntHP.mcntHP_NAME(0) = gHeaderTitle
    '--日付・時間・処理日付表示
    For ii As Integer = 1 To 9
      ' Copies header slots 1 to 9 (date, time, processing date) from the calling form. The
      ' printer name goes to slot 11 only when one is defined.
      CntHP.mcntHP_NAME(ii) = mFrmSK5017.CntHP.mcntHP_NAME(ii)
    Next ii

    'プリンター
    If Len(mFrmSK5017.mXml画面定義.Xmlプリンター.Trim) > 0 Then
      CntHP.mcntHP_NAME(11) = mFrmSK5017.mXml画面定義.Xmlプリンター
    End If
    CntHP.mcntHP_Disp()

    '/** フッター初期設定 *********************************/
    '   -- ファンクション初期設定 -- 
    CntFP.mcntFP_Init()
    CntFP.mcntFPintF_FUNC(0) = True

    '-- F1:戻る
    CntFP.mcntFPintF_FUNC(F終了) = True
    CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
    CntFP.mcntFPstrB_NAME(F終了) = "戻る"
    CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
    CntFP.mcntFPcolFColor(F終了) = Color.Black

    '-- F3:中止
    CntFP.mcntFPintF_FUNC(F中止) = True
    CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
    CntFP.mcntFPstrB_NAME(F中止) = "中止"
    CntFP.mcntFPcolBColor(F中止) = Color.LightPink
    CntFP.mcntFPcolFColor(F中止) = Color.Red

    '-- F11:配分印字
    CntFP.mcntFPintF_FUNC(F配分印字) = True
    CntFP.mcntFPstrL_NAME(F配分印字) = "F" & F配分印字
    CntFP.mcntFPstrB_NAME(F配分印字) = "配分印字"
    CntFP.mcntFPcolBColor(F配分印字) = gcolB配分印字
    CntFP.mcntFPcolFColor(F配分印字) = gcolF配分印字

    '-- F12:実行
    CntFP.mcntFPintF_FUNC(F実行) = True
    CntFP.mcntFPstrL_NAME(F実行) = "F" & F実行
    CntFP.mcntFPstrB_NAME(F実行) = "実行"
    CntFP.mcntFPcolBColor(F実行) = gcolB実行
    CntFP.mcntFPcolFColor(F実行) = gcolF実行

    CntFP.cntsubFP_Disp(1)

    'データ検索
    ' With no data the form has closed itself.
    If fnc明細集計() = False Then Exit Sub

    mrs表9明細.MRows(0).BackColor = gColBTTL
    If mintJigyobu IsNot Nothing Then
      For ii As Integer = 0 To mintJigyobu.Length - 1
        mrs表9明細.MRows(mintJigyobu(ii)).BackColor = gColB本店
      Next
    End If


    mrs表9明細.Redraw = True

    mrs表9明細.Focus()

    Cursor.Current = Cursors.Default
  End Sub
  ''' <summary>
  ''' Runs in two stages. The first handles close and cancel; the shared error flag then ends the
  ''' handler early; the second handles execute and print.
  ''' </summary>
  Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

    Dim rtn As Boolean
    Dim ret As Boolean
    Dim ii As Integer
    Dim dr As DataRow
    Dim key入力(2) As Object

    Cursor.Current = Cursors.WaitCursor

    Select Case e
      Case F終了  '戻る
        Me.Close()
      Case F中止  '中止
        mrs表9明細.Redraw = False
        ' Cancel walks each block from its 出 column (offset 4 step 5), zeroes 出 and 入, and resets
        ' 後 to 前. For example, columns 4 and 5 become 0 and column 6 gets column 3. The ＴＴＬ row is
        ' included.
        For jj As Integer = 0 To mdtb明細.Rows.Count - 1
          For ii = 4 To mdtb明細.Columns.Count - 1 Step 5
            mdtb明細.Rows(jj).Item(ii) = 0
            mdtb明細.Rows(jj).Item(ii + 1) = 0
            mdtb明細.Rows(jj).Item(ii + 2) = mdtb明細.Rows(jj).Item(ii - 1)
          Next
        Next

        ' With every quantity at zero, the next F12 deletes any stored distribution for these rows
        ' and then drops them.
        For ii = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
          mobj移動先設定.gdtb移動.Rows(ii).Item("移動入") = 0
        Next
        mrs表9明細.Redraw = True
    End Select

    ' An error raised elsewhere is cleared here and stops the second stage.
    If gblnErr_On Then
      gblnErr_On = False
      mrs表9明細.Focus()
      Cursor.Current = Cursors.Default
      Exit Sub    'エラーがあれば終了する
    End If
    '-------------------------------------------------------
    '各ファンクションへジャンプ
    '-------------------------------------------------------
    Select Case e
      ' F5 to F8 have no action on this screen.
      Case 5  'F5:前検索
      Case 6  'F6:次検索
      Case 7  'F7:前テーブル
      Case 8  'F8:次テーブル
      Case F実行   '実行
        '確認メッセージ
        gobjCommDB.FncGET_MSG(157, 14)
        If MsgBox(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2, MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then

          gobjCommDB.FncGET_MSG(157, 38)
          CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
          CntFP.cntsubFP_Disp(5)

          With mobjBunpai
            .mcnnMate = gobjCommDB.mcnnMate
            .mobjcommDB = gobjCommDB

            ' Each transfer row becomes one distribution record, identified by company, flag 4,
            ' system date and serial number.
            For ii = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
              .mintKAISYA = gintIni会社
              .mintBFLAG = 4
              .mintSDATE = gobjCommDB.mintSYSDATE
              .mintDENP = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item("移動連番"))

              ' A zero serial means the row was never written. The new number is stored back in
              ' the row so later runs update the same record.
              If .mintDENP = 0 Then
                .mintDENP = fnc移動連番取得()
                mobj移動先設定.gdtb移動.Rows(ii).Item("移動連番") = .mintDENP
              End If

              ' The read result decides between delete, update and insert below.
              rtn = .Fnc分配_Read("")

              ' A zero quantity deletes an existing record and does nothing when none exists.
              If CInt(mobj移動先設定.gdtb移動.Rows(ii).Item("移動入")) = 0 Then
                If rtn Then
                  ret = .fnc分配_削除()
                  If Not ret Then
                    gobjCommDB.FncGET_MSG(157, 20)
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                    CntFP.cntsubFP_Disp(5)
                    Exit For
                  End If
                End If
              Else
                .mintTNMTNO = gintIni端末
                .mstrPGMID = gstrPGMID
                ' Builds a one-line detail from gdtb移動 by position: 0 source store, 1 destination,
                ' 2 color, 3 size, 4 quantity.
                ReDim .mudtBUNPAI(0)
                .mintBUNPAI_Max = .mudtBUNPAI.Length

                .mudtBUNPAI(0).mintTENPO = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item(0))
                .mudtBUNPAI(0).mintMGYO = 0
                .mudtBUNPAI(0).mintGYO = 1
                .mudtBUNPAI(0).mstrHINBAN = mFrmSK5017.txt品番From.Text.TrimEnd
                .mudtBUNPAI(0).mintCOLONO = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item(2))
                .mudtBUNPAI(0).mintSIZENO = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item(3))

                key入力(0) = .mudtBUNPAI(0).mintTENPO
                key入力(1) = .mudtBUNPAI(0).mintCOLONO
                key入力(2) = .mudtBUNPAI(0).mintSIZENO
                ' The JAN is looked up for the source store. It is 0 when that store had neither
                ' stock nor sales for the color/size.
                dr = mdtbJAN.Rows.Find(key入力)
                If dr Is Nothing Then
                  .mudtBUNPAI(0).mlngJAN = 0
                Else
                  .mudtBUNPAI(0).mlngJAN = CLng(dr.Item("JAN"))
                End If

                .mudtBUNPAI(0).mintOUTTENPO = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item(1))
                .mudtBUNPAI(0).mintKOSU = CInt(mobj移動先設定.gdtb移動.Rows(ii).Item(4))

                If rtn Then
                  ret = .fnc分配_変更()
                Else
                  ret = .fnc分配_新規()
                End If

                ' The first failed write shows a message and stops the loop, leaving later rows
                ' unwritten.
                If Not ret Then
                  gobjCommDB.FncGET_MSG(157, 20)
                  CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                  CntFP.cntsubFP_Disp(5)
                  Exit For
                End If
              End If
            Next

            ' Zero-quantity rows are dropped only after the write loop, so their deletes run
            ' first, and only when the last write succeeded: after an early stop they stay for the
            ' next run. Walking backwards keeps the remaining indexes valid.
            If ret Then
              For ii = mobj移動先設定.gdtb移動.Rows.Count - 1 To 0 Step -1
                If CInt(mobj移動先設定.gdtb移動.Rows(ii).Item("移動入")) = 0 Then
                  dr = mobj移動先設定.gdtb移動.Rows(ii)
                  mobj移動先設定.gdtb移動.Rows.Remove(dr)
                End If
              Next
            End If
            ' The completion message embeds the number of transfer rows that remain.
            If ret Then
              gobjCommDB.FncGET_MSG(157, 84)
              CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & Format(mobj移動先設定.gdtb移動.Rows.Count, "#0") & gobjCommDB.mstrMsg_2
              CntFP.cntsubFP_Disp(5)
            End If

            ' Empties the detail array after the run.
            ReDim .mudtBUNPAI(-1)
          End With
        End If

      Case F配分印字   '印字
        ' Wait is True, so the form blocks until SK5009.exe exits.
        Shell(IO.Path.Combine(Application.StartupPath, "SK5009.exe"), AppWinStyle.NormalFocus, True)
    End Select
    mrs表9明細.Focus()
    Cursor.Current = Cursors.Default
    e = 0
  End Sub

  ''' <summary>
  ''' Fills mdtb明細 and binds it to the grid. It returns False after showing a message and closing
  ''' the form when neither stock nor sales gives any color/size.
  ''' </summary>
  Private Function fnc明細集計() As Boolean

    Dim Qty1 As Decimal
    Dim Qty2 As Decimal
    Dim rtn As Boolean
    Dim strwk As String
    Dim ii As Integer

    Dim wView As DataView
    Dim wViewROW As DataRowView
    Dim outDTB As DataTable

    Dim rowX As DataRow
    Dim dtcPrim(2) As DataColumn
    Dim rkey(2) As Object
    Dim intRowCNT As Integer

    Dim chkTENPOld As Integer
    Dim chkSYOHNOld As Long

    Dim GTENPO As Integer
    Dim GCOLOR As Integer
    Dim GSIZE As Integer
    Dim dtc(0) As DataColumn
    Dim rkey1(0) As Object

    chkTENPOld = 0 : chkSYOHNOld = 0

    ' Progress is driven through mcntFPintPbar and redrawn with display mode 6 throughout this
    ' function.
    CntFP.mcntFPintPbar(0) = 20
    CntFP.mcntFPintPbar(1) = 1
    CntFP.cntsubFP_Disp(6)

    With gobjCommDB
      If .FncGET_MSG(37, 37) Then
        CntFP.mcntFPstrMsg = .mstrMsg_1
      End If
    End With
    CntFP.cntsubFP_Disp(5)

    '---------------------------------------------------------------------
    '抽出はＣＳＶ１形式で行う
    '---------------------------------------------------------------------
    mFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
    mFrm集計明細.gobjCommDB = gobjCommDB
    With mFrm集計明細
      .subPara_new()
      .gintDataTableNo = 1
      .gintBaraType = 0
      .gblnFrmDisp = True
      .gintTanaDate = 0

      .WindowState = FormWindowState.Minimized

      '項目出力順序設定
      .gPara基本(1).intGroup = 7   '日付 
      .gPara基本(3).intGroup = 4   '店舗CD
      .gPara基本(6).intGroup = 5   '商品CD
      .gPara基本(8).intGroup = 6   '品番
      .gPara基本(10).intGroup = 3   'ｻｲｽﾞNo
      .gPara基本(26).intGroup = 2   '処理No
      .gPara基本(27).intGroup = 0
      .gPara基本(28).intGroup = 1

      .gPara取得(41).blnGetFlag = True    'ヘッダー単位
      .gPara取得(23).blnGetFlag = True    '金額・点数
      .gPara取得(23).intTotal41 = 1     '金額
      .gPara取得(24).blnGetFlag = True    '金額・点数
      .gPara取得(24).intTotal41 = 1     '点数

      'フラグ設定
      .gPara明細(1).blnGetFlag = True  '明細

      'ヒント項目設定

      .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "
      .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_1) */ "
      .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_1) */ "
      .gParaヒント(10).strHinto = " /*+ INDEX(zaitz zaitz_idx_1) */ "
      '品番
      .gPara基本(26).blnWhereFlag = True
      .gstrHINBANFrom = mFrmSK5017.txt品番From.Text.Trim
      .gstrHINBANTo = .gstrHINBANFrom
      '日付
      gobj日付管理.mintStartDate = gintSTART_Date
      gobj日付管理.mintEndDate = gintSTART_Date
      gobj日付管理.Fnc日付範囲取得()

      If mFrmSK5017.rbn1_1.Checked Then
        GCOLOR = gobj日付管理.mintStartDate
        GSIZE = gobj日付管理.mintEndDate
      ElseIf mFrmSK5017.rbn1_2.Checked Then
        GCOLOR = gobj日付管理.mintStart週日付
        GSIZE = gobj日付管理.mintEnd週日付
      ElseIf mFrmSK5017.rbn1_3.Checked Then
        gobj日付管理.Fnc年月範囲取得()
        GCOLOR = gobj日付管理.mintStart月日付
        GSIZE = gobj日付管理.mintEnd月日付
      End If

      .gPara基本(1).blnWhereFlag = True
      .gPara基本(1).lngFrom = GCOLOR
      .gPara基本(1).lngTo = GSIZE

      '２．ＣＳＶ１データセットを生成 (売上)
      .gintDataTableNo = 1
      ' The minimized modal run performs the extraction. Its rows, with GTENPO, GSYOHN and
      ' TOT1_KOSU, end up in gudtOutTable_1.
      .ShowDialog()

    End With

    ' CInt rounds halves to even, so 5 rows give 3 and 4 rows give 2.
    intRowCNT = CInt((mFrm集計明細.gudtOutTable_1.Rows.Count + 1) / 2)
    CntFP.mcntFPintPbar(0) = intRowCNT * 10
    CntFP.mcntFPintPbar(1) = intRowCNT
    CntFP.cntsubFP_Disp(6)

    mdtbTTL.Clear()
    If mdtbTTL.Columns.Count = 0 Then
      mdtbTTL.Columns.Add("店舗", GetType(Integer))
      mdtbTTL.Columns.Add("カラー", GetType(Integer))
      mdtbTTL.Columns.Add("サイズ", GetType(Integer))
      mdtbTTL.Columns.Add("売上数", GetType(Decimal))
      mdtbTTL.Columns.Add("在庫数", GetType(Decimal))

    End If

    dtcPrim(0) = mdtbTTL.Columns("店舗")
    dtcPrim(1) = mdtbTTL.Columns("カラー")
    dtcPrim(2) = mdtbTTL.Columns("サイズ")
    mdtbTTL.PrimaryKey = dtcPrim

    ProductObj.mintKaisya = gintIni会社
    ProductObj.mstrHINBAN = mFrmSK5017.txt品番From.Text.Trim
    ' Loads stock rows for the product (TENPO, COLONO, SIZENO, CD, ZKOSU) into mdtb商品在庫.
    ProductObj.Fnc品番在庫一括取得(mdtb商品在庫)


    ' Every stocked color/size gets a store-0 placeholder. This guarantees a column block exists
    ' before prior stock is written into 前 and 後 further down.
    For ii = 0 To mdtb商品在庫.Rows.Count - 1
      rkey(0) = CInt(mdtb商品在庫.Rows(ii).Item("TENPO"))
      rkey(1) = CInt(mdtb商品在庫.Rows(ii).Item("COLONO"))
      rkey(2) = CInt(mdtb商品在庫.Rows(ii).Item("SIZENO"))

      ' The JAN table structure is created only on first use.
      If mdtbJAN.Columns.Count = 0 Then
        mdtbJAN.Columns.Add("店舗", GetType(Integer))
        mdtbJAN.Columns.Add("カラー", GetType(Integer))
        mdtbJAN.Columns.Add("サイズ", GetType(Integer))
        mdtbJAN.Columns.Add("JAN", GetType(Long))

        dtcPrim(0) = mdtbJAN.Columns("店舗")
        dtcPrim(1) = mdtbJAN.Columns("カラー")
        dtcPrim(2) = mdtbJAN.Columns("サイズ")
        mdtbJAN.PrimaryKey = dtcPrim
      End If

      rowX = mdtbJAN.Rows.Find(rkey)
      If rowX Is Nothing Then
        rowX = mdtbJAN.NewRow
        rowX.Item("店舗") = CInt(rkey(0))
        rowX.Item("カラー") = CInt(rkey(1))
        rowX.Item("サイズ") = CInt(rkey(2))
        rowX.Item("JAN") = CLng(mdtb商品在庫.Rows(ii).Item("CD"))
        mdtbJAN.Rows.Add(rowX)
      End If

      ' Store 0 marks the all-store line that drives column creation.
      rkey(0) = 0
      rkey(1) = CInt(mdtb商品在庫.Rows(ii).Item("COLONO"))
      rkey(2) = CInt(mdtb商品在庫.Rows(ii).Item("SIZENO"))
      rowX = mdtbTTL.Rows.Find(rkey)
      If rowX Is Nothing Then
        rowX = mdtbTTL.NewRow
        rowX.Item("店舗") = CInt(rkey(0))
        rowX.Item("カラー") = CInt(rkey(1))
        rowX.Item("サイズ") = CInt(rkey(2))
        rowX.Item("売上数") = 0
        rowX.Item("在庫数") = 0
        mdtbTTL.Rows.Add(rowX)
      End If
    Next


    '---------------------------------
    'データテーブル読込
    '---------------------------------
    ReDim ProductObj.mudtSYOHN(0)
    For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
      CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + 1
      CntFP.cntsubFP_Disp(6)

      ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
      '店舗
      ProductObj.mudtSYOHN(0).mintTENPO = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO"))
      '商品CD
      ProductObj.mudtSYOHN(0).mlngCD = CLng(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GSYOHN"))

      ' The product lookup is skipped when store and product repeat the previous row. The old rtn
      ' and the color/size already loaded in mudtSYOHN(0) are reused.
      If chkSYOHNOld <> ProductObj.mudtSYOHN(0).mlngCD Or _
      chkTENPOld <> ProductObj.mudtSYOHN(0).mintTENPO Then
        rtn = ProductObj.fnc商品_get()
      End If

      If rtn Then
        rkey(0) = ProductObj.mudtSYOHN(0).mintTENPO
        rkey(1) = ProductObj.mudtSYOHN(0).mintCOLONO
        rkey(2) = ProductObj.mudtSYOHN(0).mintSIZENO

        If mdtbJAN.Columns.Count = 0 Then
          mdtbJAN.Columns.Add("店舗", GetType(Integer))
          mdtbJAN.Columns.Add("カラー", GetType(Integer))
          mdtbJAN.Columns.Add("サイズ", GetType(Integer))
          mdtbJAN.Columns.Add("JAN", GetType(Long))

          dtcPrim(0) = mdtbJAN.Columns("店舗")
          dtcPrim(1) = mdtbJAN.Columns("カラー")
          dtcPrim(2) = mdtbJAN.Columns("サイズ")
          mdtbJAN.PrimaryKey = dtcPrim
        End If

        rowX = mdtbJAN.Rows.Find(rkey)
        If rowX Is Nothing Then
          rowX = mdtbJAN.NewRow
          rowX.Item("店舗") = CInt(rkey(0))
          rowX.Item("カラー") = CInt(rkey(1))
          rowX.Item("サイズ") = CInt(rkey(2))
          rowX.Item("JAN") = ProductObj.mudtSYOHN(0).mlngCD
          mdtbJAN.Rows.Add(rowX)
        End If

        ' rkey(1) and rkey(2) still hold the product's color and size.
        rkey(0) = 0
        rowX = mdtbTTL.Rows.Find(rkey)
        If rowX Is Nothing Then
          rowX = mdtbTTL.NewRow
          rowX.Item("店舗") = CInt(rkey(0))
          rowX.Item("カラー") = CInt(rkey(1))
          rowX.Item("サイズ") = CInt(rkey(2))
          rowX.Item("売上数") = CDec(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))
          mdtbTTL.Rows.Add(rowX)
        Else
          rowX.Item("売上数") = CDec(rowX.Item("売上数")) + CDec(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))
        End If

      End If
      chkTENPOld = ProductObj.mudtSYOHN(0).mintTENPO
      chkSYOHNOld = ProductObj.mudtSYOHN(0).mlngCD

    Next

    ReDim ProductObj.mudtSYOHN(-1)

    CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + intRowCNT \ 2
    CntFP.cntsubFP_Disp(6)

    ' No color/size means nothing to show. The caller in Shown stops when this returns False.
    If mdtbTTL.Rows.Count = 0 Then
      gobjCommDB.FncGET_MSG(15, 0)
      MsgBox(gobjCommDB.mstrMsg_1, MsgBoxStyle.OkOnly, "確認")
      Me.Close()
      Return False
    End If

    ' Replaces mdtbTTL with a copy sorted by color, size and store, so blocks are added grouped by
    ' color. The merged color header needs blocks of the same color to be adjacent.
    wView = mdtbTTL.DefaultView
    outDTB = mdtbTTL.Clone

    wView.Sort = "カラー, サイズ, 店舗"
    For Each wViewROW In wView
      outDTB.ImportRow(wViewROW.Row)
    Next wViewROW
    mdtbTTL.Clear()
    mdtbTTL = outDTB

    intRowCNT = CInt((mdtbTTL.Rows.Count + 1) / 2)
    CntFP.mcntFPintPbar(0) = intRowCNT * 10
    CntFP.mcntFPintPbar(1) = intRowCNT * 4
    CntFP.cntsubFP_Disp(6)

    '---------------------------------
    'データ取得
    '---------------------------------

    strwk = Nothing
    ' The -1 sentinels force a block for the first row.
    GCOLOR = -1
    GSIZE = -1
    ii = 0

    For ccIDX As Integer = 0 To mdtbTTL.Rows.Count - 1
      CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + 1
      CntFP.cntsubFP_Disp(6)

      If GCOLOR <> CInt(mdtbTTL.Rows(ccIDX).Item("カラー")) Or _
       GSIZE <> CInt(mdtbTTL.Rows(ccIDX).Item("サイズ")) Then
        GCOLOR = CInt(mdtbTTL.Rows(ccIDX).Item("カラー"))
        GSIZE = CInt(mdtbTTL.Rows(ccIDX).Item("サイズ"))
        '項目見出れば
        'MrsWksht出力
        subAddColumns(GCOLOR, GSIZE, strwk)
      End If

      Qty1 = CDec(mdtbTTL.Rows(ccIDX).Item("売上数"))


      ' ii stays 0, so these totals land in the ＴＴＬ row. The column sums further down recompute
      ' the ＴＴＬ 売 columns from the store rows.
      Qty2 = CDec(mdtb明細.Rows(ii).Item("売" & strwk)) + Qty1
      mdtb明細.Rows(ii).Item("売" & strwk) = Qty2

    Next

    ReDim dtc(0)
    ReDim rkey1(0)
    '２．データセットを生成
    dtc(0) = mdtb明細.Columns("店舗CD")
    ' Store code becomes the key so sales rows can Find their store row.
    mdtb明細.PrimaryKey = dtc

    intRowCNT = CInt((mFrm集計明細.gudtOutTable_1.Rows.Count + 1) / 3)
    CntFP.mcntFPintPbar(0) = intRowCNT * 10
    CntFP.mcntFPintPbar(1) = intRowCNT * 6

    strwk = Nothing
    GCOLOR = -1
    GSIZE = -1
    ReDim ProductObj.mudtSYOHN(0)

    chkTENPOld = 0
    chkSYOHNOld = 0
    ' Second pass: adds each sales row into its store's 売 column. Stores not on the sheet are
    ' skipped.
    For ii = 0 To mFrm集計明細.gudtOutTable_1.Rows.Count - 1
      CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + 1
      CntFP.cntsubFP_Disp(6)

      GTENPO = CInt(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GTENPO"))

      rkey1(0) = GTENPO
      rowX = mdtb明細.Rows.Find(rkey1)
      If rowX IsNot Nothing Then
        ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
        ProductObj.mudtSYOHN(0).mintTENPO = GTENPO
        ProductObj.mudtSYOHN(0).mlngCD = CLng(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("GSYOHN"))

        If chkSYOHNOld <> ProductObj.mudtSYOHN(0).mlngCD Or _
          chkTENPOld <> ProductObj.mudtSYOHN(0).mintTENPO Then
          rtn = ProductObj.fnc商品_get()
        End If

        If rtn Then
          ' The block already exists here, so subAddColumns mostly returns at once; its ByRef
          ' argument refreshes strwk with the key.
          If GCOLOR <> ProductObj.mudtSYOHN(0).mintCOLONO Or _
          GSIZE <> ProductObj.mudtSYOHN(0).mintSIZENO Then
            GCOLOR = ProductObj.mudtSYOHN(0).mintCOLONO
            GSIZE = ProductObj.mudtSYOHN(0).mintSIZENO

            '項目見出れば
            subAddColumns(GCOLOR, GSIZE, strwk)

          End If

          Qty1 = CDec(mFrm集計明細.gudtOutTable_1.Rows(ii).Item("TOT1_KOSU"))

          Qty2 = CDec(rowX.Item("売" & strwk)) + Qty1
          rowX.Item("売" & strwk) = Qty2

          '出荷・入荷
          rowX.Item("出" & strwk) = 0
          rowX.Item("入" & strwk) = 0

        End If

      End If
      chkTENPOld = ProductObj.mudtSYOHN(0).mintTENPO
      chkSYOHNOld = ProductObj.mudtSYOHN(0).mlngCD
    Next

    ReDim ProductObj.mudtSYOHN(-1)

    '前日在庫
    dtc(0) = mdtb明細.Columns("店舗")

    ' Prior stock fills both 前 and 後, since after-stock equals prior stock until transfers are
    ' entered.
    For ii = 0 To mdtb商品在庫.Rows.Count - 1
      rkey1(0) = CInt(mdtb商品在庫.Rows(ii).Item("TENPO"))
      rowX = mdtb明細.Rows.Find(rkey1)
      If rowX IsNot Nothing Then
        strwk = Format(mdtb商品在庫.Rows(ii).Item("COLONO"), "0000") & Format(mdtb商品在庫.Rows(ii).Item("SIZENO"), "0000")

        rowX.Item("前" & strwk) = CDec(mdtb商品在庫.Rows(ii).Item("ZKOSU"))
        rowX.Item("後" & strwk) = CDec(mdtb商品在庫.Rows(ii).Item("ZKOSU"))

      End If
    Next


    '----------------------------------------------------------------------------'
    '各店舗・項目の合計を算出                                                 	 '
    '----------------------------------------------------------------------------'
    For ii = 2 To mdtb明細.Columns.Count - 1 Step 5
      Qty1 = 0
      For jj As Integer = 1 To mdtb明細.Rows.Count - 1

        Qty1 = Qty1 + CDec(mdtb明細.Rows(jj).Item(ii))
      Next jj
      mdtb明細.Rows(0).Item(ii) = Qty1
    Next

    CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + intRowCNT \ 4
    CntFP.cntsubFP_Disp(6)

    For ii = 3 To mdtb明細.Columns.Count - 1 Step 5
      Qty1 = 0
      For jj As Integer = 1 To mdtb明細.Rows.Count - 1


        Qty1 = Qty1 + CDec(mdtb明細.Rows(jj).Item(ii))
      Next jj
      mdtb明細.Rows(0).Item(ii) = Qty1
    Next
    CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + intRowCNT \ 4
    CntFP.cntsubFP_Disp(6)
    For ii = 6 To mdtb明細.Columns.Count - 1 Step 5
      Qty1 = 0

      For jj As Integer = 1 To mdtb明細.Rows.Count - 1
        Qty1 = Qty1 + CDec(mdtb明細.Rows(jj).Item(ii))

      Next jj
      mdtb明細.Rows(0).Item(ii) = Qty1
    Next

    CntFP.mcntFPintPbar(1) = CntFP.mcntFPintPbar(1) + intRowCNT \ 4
    CntFP.cntsubFP_Disp(6)


    mrs表9明細.DataSource = mdtb明細
    If mrs表9明細.MRows.Count > 0 Then
      ' Disables the ＴＴＬ row so it cannot be edited or clicked into.
      mrs表9明細.MRows(0).Enabled = False
      If mrs表9明細.Template.Cells.MaxColumns > 3 Then
        mrs表9明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(1, 3, 0)
      Else
        mrs表9明細.ActivePosition = New GrapeCity.Win.ElTabelle.MPosition(1, 0, 0)
      End If

    End If

    CntFP.mcntFPstrMsg = ""
    CntFP.cntsubFP_Disp(5)

    CntFP.mcntFPintPbar(1) = intRowCNT * 10
    CntFP.cntsubFP_Disp(6)

    Return True

  End Function
  ''' <summary>
  ''' Adds one five-column block for a color/size unless it already exists. In both cases it returns
  ''' the eight-digit key through ColName.
  ''' </summary>
  Private Sub subAddColumns(ByVal inColor As Integer, ByVal inSize As Integer, ByRef ColName As String, Optional ByVal inKosu As Decimal = 0)

    Dim ii As Integer
    Dim dr As DataRow
    Dim dtcPrim(0) As DataColumn
    Dim key(0) As Object
    Dim ColumnNames As String

    ' For example, color 12 and size 3 give "00120003".
    ColName = Format(inColor, "0000") & Format(inSize, "0000")

    For ii = 2 To mdtb明細.Columns.Count - 1
      If mdtb明細.Columns(ii).ColumnName = "売" & ColName Then
        Exit Sub
      End If
    Next

    ' On a color change, mintCol moves to the first column of the new block, or 0 for the first
    ' block. Later sizes of the same color then extend one merged header.
    If mintColor <> inColor Then
      mintColor = inColor
      mintCol = mrs表9明細.Template.ColumnHeaders.MaxColumns
      If mintCol < 5 Then mintCol = 0
    End If

    'Template取得
    mobjTemplate = mrs表9明細.Template
    With mobjTemplate
      '******************************
      ' 表示した列のヘッダ見出しセット
      '******************************
      ii = .ColumnHeaders.MaxColumns
      ' A template narrower than five still holds only its initial placeholder, so the block
      ' starts at column 0.
      If ii < 5 Then
        ii = 0
        .ColumnHeaders.MaxColumns = 5
      Else
        .ColumnHeaders.MaxColumns += 5
      End If

      .ColumnHeaders(ii, 0, ii + 4, 2).BackColor = Color.RoyalBlue
      .ColumnHeaders(ii, 0, ii + 4, 2).ForeColor = Color.White
      .ColumnHeaders(ii, 0, ii + 4, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)

      '１段目：カラー名
      .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(mintCol, 0, ii + 4, 0))

      ' The key is reset on each call so Find works. A missing code shows a placeholder caption
      ' with the four-digit code.
      dtcPrim(0) = gdtbカラー.Columns("CD")
      gdtbカラー.PrimaryKey = dtcPrim
      key(0) = inColor
      dr = gdtbカラー.Rows.Find(key)
      If dr Is Nothing Then
        .ColumnHeaders(ii, 0).Caption = "* 未登録(" & Format(key(0), "0000") & ") *"
      Else
        .ColumnHeaders(ii, 0).Caption = dr.Item("NM").ToString.Trim
      End If

      '２段目：サイズ名
      .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(ii, 1, ii + 4, 1))

      dtcPrim(0) = gdtbサイズ.Columns("CD")
      gdtbサイズ.PrimaryKey = dtcPrim
      key(0) = inSize
      dr = gdtbサイズ.Rows.Find(key)
      If dr Is Nothing Then
        .ColumnHeaders(ii, 1).Caption = "* 未登録(" & Format(key(0), "0000") & ") *"
      Else
        .ColumnHeaders(ii, 1).Caption = dr.Item("NM").ToString.Trim
      End If

      '３段目：項目名
      .ColumnHeaders(ii + 0, 2).Caption = gudt項目Data(C_表9売上).mstrName.Trim
      .ColumnHeaders(ii + 1, 2).Caption = gudt項目Data(C_表9前在).mstrName.Trim
      .ColumnHeaders(ii + 2, 2).Caption = gudt項目Data(C_表9移動出).mstrName.Trim
      .ColumnHeaders(ii + 3, 2).Caption = gudt項目Data(C_表9移動入).mstrName.Trim
      .ColumnHeaders(ii + 4, 2).Caption = gudt項目Data(C_表9後在).mstrName.Trim
      .ColumnHeaders.SetColumnWidth(ii + 0, gudt項目Data(C_表9売上).mintPosX)
      .ColumnHeaders.SetColumnWidth(ii + 1, gudt項目Data(C_表9前在).mintPosX)
      .ColumnHeaders.SetColumnWidth(ii + 2, gudt項目Data(C_表9移動出).mintPosX)
      .ColumnHeaders.SetColumnWidth(ii + 3, gudt項目Data(C_表9移動入).mintPosX)
      .ColumnHeaders.SetColumnWidth(ii + 4, gudt項目Data(C_表9後在).mintPosX)
      '****************************************************
      '５．Ｍｕｌｔｉ_Data定義
      '****************************************************
      .Cells(ii + 0, 0).DataField = "売" & ColName
      .Cells(ii + 1, 0).DataField = "前" & ColName
      .Cells(ii + 2, 0).DataField = "出" & ColName
      .Cells(ii + 3, 0).DataField = "入" & ColName
      .Cells(ii + 4, 0).DataField = "後" & ColName

      .Cells(ii, 0, ii + 4, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
      .Cells(ii, 0, ii + 4, 0).Editor = mobjEditor
      .Cells(ii, 0, ii + 4, 0).Enabled = False
      .Cells(ii, 0, ii + 4, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
      .Cells(ii, 0).DisabledForeColor = Color.Blue

      .Cells(ii, 0, ii + 4, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(System.Drawing.SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Thick), GrapeCity.Win.ElTabelle.Borders.All)

    End With

    mrs表9明細.Template = mobjTemplate

    ' Adds a Decimal data column for each template column not yet backed, using template index =
    ' data index − 2. For example, the first call maps template 0 to 4 onto data columns 2 to 6.
    For ii = mdtb明細.Columns.Count To mrs表9明細.Template.Cells.MaxColumns + 1
      ColumnNames = mrs表9明細.Template.Cells(ii - 2, 0).DataField
      mdtb明細.Columns.Add(ColumnNames, GetType(Decimal))
    Next

    dtcPrim(0) = mdtb明細.Columns("店舗CD")
    mdtb明細.PrimaryKey = dtcPrim

    ' Zeroes the new block for ＴＴＬ and for every listed store. Find relies on each mdtb店舗 store
    ' having a detail row from Load.
    mdtb明細.Rows(0).Item("売" & ColName) = 0
    mdtb明細.Rows(0).Item("前" & ColName) = 0
    mdtb明細.Rows(0).Item("出" & ColName) = 0
    mdtb明細.Rows(0).Item("入" & ColName) = 0
    mdtb明細.Rows(0).Item("後" & ColName) = 0

    For ii = 0 To mdtb店舗.Rows.Count - 1
      key(0) = CInt(mdtb店舗.Rows(ii).Item("店舗CD"))
      dr = mdtb明細.Rows.Find(key)
      dr.Item("売" & ColName) = 0
      dr.Item("前" & ColName) = 0
      dr.Item("出" & ColName) = 0
      dr.Item("入" & ColName) = 0
      dr.Item("後" & ColName) = 0
    Next

  End Sub

  ''' <summary>
  ''' Acts only on store rows, only on a block's 出 cell (template column mod 5 = 2), and only when 前
  ''' is above zero. For example, template column 7 reads data 8 (前), 9 (出), 10 (入) and 11 (後) via
  ''' ii+1 to ii+4.
  ''' </summary>
  Private Sub mrs表9明細_Click(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs表9明細.CellClick
    Dim ii As Integer
    Dim jj As Integer
    Dim kk, ll As Integer
    Dim strwk As String
    Dim dr, dr1 As DataRow

    Dim dtcPrim(3) As DataColumn
    Dim key(0) As Object
    Dim key2(3) As Object

    jj = mrs表9明細.ActiveMRowIndex
    If jj < 1 Then Exit Sub

    ii = mrs表9明細.ActivePosition.Column
    If ii Mod 5 <> 2 Then Exit Sub

    If CInt(mdtb明細.Rows(jj).Item(ii + 1)) <= 0 Then
      Exit Sub
    End If

    ' Created on first use, keyed by source, destination, color and size, so there is one row per
    ' store pair and SKU. 変更前 holds the quantity before the dialog edits it.
    If mobj移動先設定.gdtb移動.Columns.Count = 0 Then
      mobj移動先設定.gdtb移動.Columns.Add("移動元", GetType(String))
      mobj移動先設定.gdtb移動.Columns.Add("移動先", GetType(Integer))
      mobj移動先設定.gdtb移動.Columns.Add("カラー", GetType(Integer))
      mobj移動先設定.gdtb移動.Columns.Add("サイズ", GetType(Integer))
      mobj移動先設定.gdtb移動.Columns.Add("移動入", GetType(Integer))
      mobj移動先設定.gdtb移動.Columns.Add("変更前", GetType(Integer))
      mobj移動先設定.gdtb移動.Columns.Add("移動連番", GetType(Integer))

      dtcPrim(0) = mobj移動先設定.gdtb移動.Columns("移動元")
      dtcPrim(1) = mobj移動先設定.gdtb移動.Columns("移動先")
      dtcPrim(2) = mobj移動先設定.gdtb移動.Columns("カラー")
      dtcPrim(3) = mobj移動先設定.gdtb移動.Columns("サイズ")
      mobj移動先設定.gdtb移動.PrimaryKey = dtcPrim

    End If

    ' Takes color and size from the 前 column name; for example "前00120003" gives 12 and 3.
    strwk = Mid(mdtb明細.Columns(ii + 1).ColumnName, 2, 8)
    mobj移動先設定.gintColor = CInt(Mid(strwk, 1, 4))
    mobj移動先設定.gintSize = CInt(Mid(strwk, 5, 4))
    mobj移動先設定.dgv移動先店舗.Rows.Clear()


    mobj移動先設定.txt移動元店舗.Text = mdtb明細.Rows(jj).Item(0).ToString
    mobj移動先設定.lbl移動元店舗名.Text = mdtb明細.Rows(jj).Item(1).ToString
    mobj移動先設定.txt移動元在庫.Text = Format(CDec(mdtb明細.Rows(jj).Item(ii + 1)), "#0")
    mobj移動先設定.lblカラー.Text = mrs表9明細.ColumnHeaders(ii, 0).Caption
    mobj移動先設定.lblサイズ.Text = mrs表9明細.ColumnHeaders(ii, 1).Caption

    ' Copies each destination's current quantity for this source and SKU into 変更前, so the dialog's
    ' edits can be applied as differences afterwards.
    For kk = 1 To mdtb明細.Rows.Count - 1
      For ll = 1 To mdtb明細.Rows.Count - 1
        key2(0) = CInt(mdtb明細.Rows(jj).Item(0))
        key2(1) = CInt(mdtb明細.Rows(ll).Item(0))
        key2(2) = CInt(Mid(strwk, 1, 4))
        key2(3) = CInt(Mid(strwk, 5, 4))
        dr1 = mobj移動先設定.gdtb移動.Rows.Find(key2)
        If dr1 IsNot Nothing Then
          dr1.Item(5) = dr1.Item(4)
        End If
      Next
    Next


    mobj移動先設定.pmdtb店舗 = mdtb店舗
    mobj移動先設定.ShowDialog()

    If Not mobj移動先設定.gblnRet Then
      Exit Sub
    End If
    mblnCalcCancel = True
    mrs表9明細.Redraw = False
    mrs表9明細.DataSource = Nothing
    ' 出 becomes the dialog total and 後 becomes 前 + 入 − 出. For example, 前 10, 入 2 and a total of 4
    ' give 後 8.
    mdtb明細.Rows(jj).Item(ii + 2) = CDec(mobj移動先設定.txt移動先合計.Text)
    mdtb明細.Rows(jj).Item(ii + 4) = CDec(mdtb明細.Rows(jj).Item(ii + 1)) + CDec(mdtb明細.Rows(jj).Item(ii + 3)) - CDec(mobj移動先設定.txt移動先合計.Text)

    key2(0) = CInt(mdtb明細.Rows(jj).Item("店舗CD"))

    ' Each destination row gets the difference new − previous in 入 and 後. For example, 2 raised to
    ' 5 adds 3 to both.
    For kk = 0 To mobj移動先設定.gdtb移動.Rows.Count - 1
      dr = mobj移動先設定.gdtb移動.Rows(kk)
      If CDec(dr.Item(0)) = CDec(key2(0)) And _
          CInt(dr.Item(2)) = CInt(Mid(strwk, 1, 4)) And _
          CInt(dr.Item(3)) = CInt(Mid(strwk, 5, 4)) Then
        key(0) = CInt(dr.Item(1))
        dr1 = mdtb明細.Rows.Find(key)
        If dr1 IsNot Nothing Then
          dr1.Item("入" & strwk) = CDec(dr1.Item("入" & strwk)) - CDec(dr.Item(5)) + CDec(dr.Item(4))
          dr1.Item("後" & strwk) = CDec(dr1.Item("後" & strwk)) - CDec(dr.Item(5)) + CDec(dr.Item(4))
        End If
      End If
    Next

    ' Rebuilds ＴＴＬ 出, 入 and 後 for this block by zeroing them at row 0, then adding every store
    ' row.
    For jj = 0 To mdtb明細.Rows.Count - 1
      If jj = 0 Then
        mdtb明細.Rows(0).Item(ii + 2) = 0
        mdtb明細.Rows(0).Item(ii + 3) = 0
        mdtb明細.Rows(0).Item(ii + 4) = 0
      Else
        mdtb明細.Rows(0).Item(ii + 2) = CDec(mdtb明細.Rows(0).Item(ii + 2)) + CDec(mdtb明細.Rows(jj).Item(ii + 2))
        mdtb明細.Rows(0).Item(ii + 3) = CDec(mdtb明細.Rows(0).Item(ii + 3)) + CDec(mdtb明細.Rows(jj).Item(ii + 3))
        mdtb明細.Rows(0).Item(ii + 4) = CDec(mdtb明細.Rows(0).Item(ii + 4)) + CDec(mdtb明細.Rows(jj).Item(ii + 4))
      End If
    Next

    mrs表9明細.DataSource = mdtb明細
    mrs表9明細.Redraw = True
    ' Moves to the next store row unless already on the last.
    If mrs表9明細.ActiveMRowIndex < mrs表9明細.MRows.Count - 1 Then
      mrs表9明細.ActiveMRowIndex += 1
    End If

    mblnCalcCancel = False
  End Sub

End Class
