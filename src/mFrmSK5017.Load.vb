' Startup and input handling for the mFrmSK5017 form. Load runs the common start routine and opens
' or reuses the database connection. It hands that connection and gobjCommDB to each helper
' object, copies the initial settings into globals, reads the screen-definition XML and fills the
' lookup DataTables bound to the combo boxes. Shown then builds the header and function-key panels
' and keeps calling subTANTO_Get until a positive 担当者 number is shown. The focus handlers look up
' products and 品番 to fill and lock the related fields, and they share gblnChk_Cancel so a lookup
' can be skipped.
Option Explicit On

Imports System.Text
Imports System.Xml.Serialization

Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

    Private mstr画面定義_File As String = "\INI\SK5017_品番在庫問合せ.xml"
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private serializer As New XmlSerializer(GetType(mFrmSK5017.XmlData))

    Public Sub New()
        InitializeComponent()
    End Sub

    '********************************************************************************
    '* フォームイベント処理
    '********************************************************************************
    Private Sub mFrmSK5017_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' One-element key array reused as the single-column primary key for gdtbTenpo, gdtbMaker,
        ' gdtbBumon and SeasonTable; key(0) is reassigned just before each PrimaryKey assignment.
        Dim key(0) As DataColumn
        VersionText = "Ver " & Application.ProductVersion
        gstrAPL_PATH = Application.StartupPath

        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' End stops the whole application at once, unlike the XML-definition failure below, which
        ' only closes this form.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' Connection ownership: when mcnnMate is closed, gobjCommDB opens one and this form adopts
        ' it, with mblnDBOpen = True recording that. Otherwise the already-open mcnnMate is pushed
        ' into gobjCommDB and mblnDBOpen is False.
        If mcnnMate.State = ConnectionState.Closed Then

            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper gets the same connection, so this block must follow the open/reuse step
        ' above and precede the helper queries below, such as fncシステム_get and the DataTable loads.
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        ProductObj.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        PrintRangeFormObj.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate

        ' Each helper also gets the shared gobjCommDB; the receiving property is spelled
        ' differently per class (mobjcommDB, gobjCommDB, gobjcommDB).
        gobjSystm.mobjcommDB = gobjCommDB
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        ProductObj.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        PrintRangeFormObj.gobjCommDB = gobjCommDB
        gFrm集計明細.gobjCommDB = gobjCommDB
        gFrm店舗選択.gobjcommDB = gobjCommDB

        ' pfcGetSysdate fills mintSYSDATE and mintSYSDATE_Time, which are read straight afterwards
        ' as the start date and time.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The initial settings are copied into globals here; gintIni会社, gintIni処理店舗 and
        ' gintIni週開始曜日 are used by the queries and setup further down, so this must run first.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        ' Command() returns the command-line arguments after the program name as one string.
        mstrCommand = Command()

        ' On a failed definition read the form closes and Load returns, so none of the lookup
        ' tables below are filled.
        If subXml_画面定義_Read() = False Then
            Me.Close()
            Exit Sub
        End If

        '画面情報設定
        sub画面情報設定()

        '基本設定データ取得
        gobjSystm.mbln有効(15) = True
        ' The system record is cleared, keyed by company in element 0, then fetched; 期首 and 締日 are
        ' read back from that same element 0.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        ' gobj日付管理 gets 期首, 締日 and the configured week-start day together.
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        gobj日付管理.mint週開始 = gintIni週開始曜日

        '****** 初期処理 ******
        txt基準日.Text = Format(gintSTART_Date, "0000/00/00")

        ' gintIni会社 must be set before the store table is loaded.
        gobjTenpo.mintKAISYA = gintIni会社
        gobjTenpo.fncSQL_DataTable_DataGridIndex_Get(gdtbTenpo)
        '******** Key Index
        key(0) = gdtbTenpo.Columns("CD")
        gdtbTenpo.PrimaryKey = key
        ' Both store combo boxes bind to the same DataTable and so share one position through the
        ' form's BindingContext; selecting a row in one moves the other.
        cbo店舗From.DataSource = gdtbTenpo
        cbo店舗From.DisplayMember = "NM"

        cbo店舗To.DataSource = gdtbTenpo
        cbo店舗To.DisplayMember = "NM"

        ' When a fixed 処理店舗 is configured (anything other than C_AllTenpo), the From store is
        ' filled with it and its text box and combo are disabled; the To side stays editable.
        If gintIni処理店舗 <> C_AllTenpo Then
            txt店舗From.Text = Format(gintIni処理店舗, "#0")
            lbl店舗From.Text = fncTenpo_Nm_Get(gintIni処理店舗)
            txt店舗From.Enabled = False
            cbo店舗From.Enabled = False
        End If


        '****** 初期処理 ******
        gobjMaker.mintKaisya = gintIni会社

        ' The maker table is loaded and keyed on CD the same way, then shared by both ブランド combo
        ' boxes.
        gobjMaker.fncSQL_DataTable_DataGridIndex_Get(gdtbMaker)
        key(0) = gdtbMaker.Columns("CD")
        gdtbMaker.PrimaryKey = key

        cboブランドFrom.DataSource = gdtbMaker
        cboブランドFrom.DisplayMember = "NM"
        cboブランドTo.DataSource = gdtbMaker
        cboブランドTo.DisplayMember = "NM"


        gobjSName.mintKaisya = gintIni会社
        ' gobjSName is reused for several tables by switching mintMain (8, 6, then 3) before each
        ' call. Only SeasonTable gets a primary key; gdtbカラー and gdtbサイズ do not.
        gobjSName.mintMain = 8
        gobjSName.fncSNAME_DataTable_Get_NM(gdtbカラー)

        gobjSName.mintMain = 6
        gobjSName.fncSNAME_DataTable_Get_NM(gdtbサイズ)

        gobjBumon.mintKaisya = gintIni会社
        gobjBumon.fncSQL_DataTable_Index_Get(gdtbBumon)
        key(0) = gdtbBumon.Columns("CD")
        gdtbBumon.PrimaryKey = key

        gobjSName.mintKaisya = gintIni会社
        gobjSName.mintMain = 3
        gobjSName.fncSNAME_DataTable_Get_NM(SeasonTable)
        key(0) = SeasonTable.Columns("CD")
        SeasonTable.PrimaryKey = key

    End Sub

    Private Sub mFrmSK5017_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Both full-width and half-width spaces are stripped from the title, so "品番 在庫" becomes
        ' "品番在庫".
        gHeaderTitle = Replace(Replace(gudt項目Data(0).mstrMemo1.TrimEnd, "　", ""), " ", "")

        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_NAME(1) = gstrName
        CntHP.mcntHP_NAME(2) = VersionText
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "#0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "#0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "#0")
        ' Header slot 11 is only overwritten when the screen definition names a printer; a blank
        ' value leaves it unchanged.
        If Len(mXml画面定義.Xmlプリンター.TrimEnd) > 0 Then
            CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
        End If
        CntHP.mcntHP_Disp()

        'FunctionKey表示
        CntFP.mcntFP_Init()
        ' F担当 and F設定 are labelled with the literals 1 and 5 rather than their constants. They
        ' start disabled and are enabled only after a 担当者 has been obtained further down.
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了 : CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral : CntFP.mcntFPcolFColor(F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止 : CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink : CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F表示) = True
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示 : CntFP.mcntFPstrB_NAME(F表示) = "表示"
        CntFP.mcntFPcolBColor(F表示) = gcolB表示 : CntFP.mcntFPcolFColor(F表示) = gcolF表示

        CntFP.mcntFPintF_FUNC(F担当) = False
        CntFP.mcntFPstrL_NAME(F担当) = "F" & 1 : CntFP.mcntFPstrB_NAME(F担当) = "担当者"
        CntFP.mcntFPcolBColor(F担当) = Color.LightGray : CntFP.mcntFPcolFColor(F担当) = Color.Black

        CntFP.mcntFPintF_FUNC(F設定) = False
        CntFP.mcntFPstrL_NAME(F設定) = "F" & 5 : CntFP.mcntFPstrB_NAME(F設定) = "設定"
        CntFP.mcntFPcolBColor(F設定) = Color.LightGray : CntFP.mcntFPcolFColor(F設定) = Color.Black
        CntFP.cntsubFP_Disp(1)

        gblnChk_Cancel = False
        subTANTO_Get(False)
        ' The loop's only exit is header slot 8 holding a number above zero, so the form cannot be
        ' used until subTANTO_Get supplies a 担当者.
        While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        End While
        CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPintF_FUNC(F表示) = True
        CntFP.mcntFPintF_FUNC(F担当) = True
        CntFP.mcntFPintF_FUNC(F設定) = True

        ' Checking rbn1_2 fires its CheckedChanged handler, which turns its text red.
        rbn1_2.Checked = True
        gblnChk_Cancel = False

    End Sub
    ''' <summary>
    ''' Only radio-button item 2 is handled, and only when its mintFlag is 1. Command value 1 to 5
    ''' clears the matching mblnchkNm flag; an empty value, a non-numeric value, 0, 6 or anything
    ''' larger clears Nm6. For example, "3" clears mblnchkNm3_Chk. The Nothing comparison is also
    ''' true for an empty string in VB.
    ''' </summary>
    Private Sub subCommand_処理()
        Dim intI As Integer

        intI = 2

        If gudtRadioB項目Data(intI).mintFlag = 1 Then
            If gudtCommandData(1).mstrConnand = Nothing Then
                gudtRadioB項目Data(intI).mblnchkNm6_Chk = False
            Else
                If IsNumeric(gudtCommandData(1).mstrConnand) = False Then
                    gudtRadioB項目Data(intI).mblnchkNm6_Chk = False
                ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                    gudtRadioB項目Data(intI).mblnchkNm6_Chk = False
                Else
                    Select Case CInt(gudtCommandData(1).mstrConnand)
                        Case 1
                            gudtRadioB項目Data(intI).mblnchkNm1_Chk = False
                        Case 2
                            gudtRadioB項目Data(intI).mblnchkNm2_Chk = False
                        Case 3
                            gudtRadioB項目Data(intI).mblnchkNm3_Chk = False
                        Case 4
                            gudtRadioB項目Data(intI).mblnchkNm4_Chk = False
                        Case 5
                            gudtRadioB項目Data(intI).mblnchkNm5_Chk = False
                        Case 6
                            gudtRadioB項目Data(intI).mblnchkNm6_Chk = False
                        Case Else
                            gudtRadioB項目Data(intI).mblnchkNm6_Chk = False
                    End Select
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The three radio handlers share one rule: the checked button is shown red and an unchecked
    ''' one black.
    ''' </summary>
    Private Sub rbn1_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn1_1.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            CType(sender, RadioButton).ForeColor = Color.Red
        Else
            CType(sender, RadioButton).ForeColor = Color.Black
        End If
    End Sub

    Private Sub rbn1_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn1_2.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            CType(sender, RadioButton).ForeColor = Color.Red
        Else
            CType(sender, RadioButton).ForeColor = Color.Black
        End If
    End Sub

    Private Sub rbn1_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn1_3.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            CType(sender, RadioButton).ForeColor = Color.Red
        Else
            CType(sender, RadioButton).ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' These GotFocus handlers pass focus straight to the next tab-stop control, wrapping around.
    ''' The 季節 and アイテム boxes therefore cannot be entered by focus; they are filled from the product
    ''' or 品番 lookups.
    ''' </summary>
    Private Sub txt季節From_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt季節From.GotFocus
        Me.SelectNextControl(txt季節From, True, True, True, True)
    End Sub

    Private Sub txt季節To_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt季節To.GotFocus
        Me.SelectNextControl(txt季節To, True, True, True, True)
    End Sub

    Private Sub txtアイテムFrom_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtアイテムFrom.GotFocus
        Me.SelectNextControl(txtアイテムFrom, True, True, True, True)
    End Sub

    Private Sub txtアイテムTo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtアイテムTo.GotFocus
        Me.SelectNextControl(txtアイテムTo, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Looks up the entered product and copies its maker, 品番, 季節 and アイテム into the From fields,
    ''' then disables those fields so they stay consistent with the product.
    ''' </summary>
    Private Sub txt商品From_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt商品From.LostFocus
        Dim blnRet As Boolean

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        ' The lookup is skipped after a cancel, while the field is in error, when the value is
        ' blank or zero (Val("") is 0, Val("0012") is 12), or when this item's mintToTxtFlag is
        ' non-zero.
        If Not gblnChk_Cancel And Not txt商品From.NnsErrValue And Not (Val(txt商品From.Text) = 0) And gudt項目Data(C_商品).mintToTxtFlag = 0 Then
            ' A fresh single-element array is keyed by company, product code and store 0 before
            ' fnc商品_get, which reports success as a Boolean.
            ReDim ProductObj.mudtSYOHN(0)
            ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
            ProductObj.mudtSYOHN(0).mlngCD = CLng(txt商品From.Text)
            ProductObj.mudtSYOHN(0).mintTENPO = 0
            blnRet = ProductObj.fnc商品_get()
            If blnRet Then
                lbl商品From.Text = ProductObj.mudtSYOHN(0).mstrNM.TrimEnd
                txtブランドFrom.Text = Format(ProductObj.mudtSYOHN(0).mintMAKER, "#0")
                lblブランドFrom.Text = fncmaker_Nm_Get(ProductObj.mudtSYOHN(0).mintMAKER)
                txt品番From.Text = ProductObj.mudtSYOHN(0).mstrHINBAN.TrimEnd
                lbl品番From.Text = fncHINBAN_Nm_Get(ProductObj.mudtSYOHN(0).mintMAKER, ProductObj.mudtSYOHN(0).mstrHINBAN.TrimEnd)
                txt季節From.Text = Format(ProductObj.mudtSYOHN(0).mintKISETU, "#0")
                lbl季節From.Text = fncKisetu_Nm_Get(ProductObj.mudtSYOHN(0).mintKISETU)
                txtアイテムFrom.Text = Format(ProductObj.mudtSYOHN(0).mintBUMON, "#0")
                lblアイテムFrom.Text = fncBumon_Nm_Get(ProductObj.mudtSYOHN(0).mintBUMON)
                txtブランドFrom.Enabled = False
                txt品番From.Enabled = False
                txt季節From.Enabled = False
                txtアイテムFrom.Enabled = False
                ' fnc品番検索 runs while the product array still holds the found record, and gSizeNo
                ' is read from it before the array is emptied.
                ProductObj.fnc品番検索()
                gSizeNo = ProductObj.mudtSYOHN(0).mintSIZENO
            Else
                ' On a failed lookup the user hears a beep and focus returns to the product box.
                Beep()
                txt商品From.Focus()
            End If
            ' The product array is emptied after every lookup, whether or not it succeeded.
            ReDim ProductObj.mudtSYOHN(-1)
        End If
        ' This carries the product field's error state forward, so the next LostFocus is skipped
        ' while that field is in error.
        gblnChk_Cancel = txt商品From.NnsErrValue
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the From 季節 and アイテム codes from the 品番 record for the entered brand and 品番, and
    ''' disables both fields. It uses the same guards as the product lookup.
    ''' </summary>
    Private Sub lbl品番From_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl品番From.LostFocus
        If gblnChk_Cancel Then
            Exit Sub
        End If
        If Val(txt品番From.Text) = 0 Then
            Exit Sub
        End If
        If gudt項目Data(C_品番).mintToTxtFlag <> 0 Then
            Exit Sub
        End If
        ReDim gobjHinban.mudtHINBAN(0)
        gobjHinban.mintKAISYA = gintIni会社
        ' CInt needs a numeric ブランド value here, since the 品番 key is company, maker and 品番
        ' together.
        gobjHinban.mintMAKER = CInt(txtブランドFrom.Text)
        gobjHinban.mstrHINBAN = txt品番From.Text.TrimEnd
        If gobjHinban.Fnc品番_Get() Then
            txt季節From.Text = Format(gobjHinban.mudtHINBAN(0).mintKISETU, "#0")
            txtアイテムFrom.Text = Format(gobjHinban.mudtHINBAN(0).mintITEM, "#0")
            txt季節From.Enabled = False
            txtアイテムFrom.Enabled = False
        Else
            Beep()
            txt品番From.Focus()
        End If
        ' The 品番 array is emptied after each lookup so no stale record is left behind.
        ReDim gobjHinban.mudtHINBAN(-1)
    End Sub

    ''' <summary>
    ''' When function key 1 or 3 reports mouse activity, its flag is copied into gblnChk_Cancel, so
    ''' LostFocus lookups triggered by clicking that key are skipped.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If intI = 1 Or intI = 3 Then
            gblnChk_Cancel = e
        End If
    End Sub

End Class
