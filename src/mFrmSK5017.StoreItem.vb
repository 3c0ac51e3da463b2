' Handles the store and item range inputs of mFrmSK5017. Combo selections copy a code and name
' from gdtbTenpo or gdtbBumon into the text boxes and labels. Item text boxes fill in defaults,
' look up names and check the From-To order when they lose focus. Shared flags tie these handlers
' together: gblnFromTo is set by KeyDown and consumed by the From box's LostFocus to copy From
' into To, and gblnChk_Cancel carries one box's error state into the next LostFocus. The item
' combos widen over their text boxes while dropped down and shrink back afterward, using
' module-level saved sizes.
Imports Microsoft.Win32
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.BaseGrid

Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

#Region "変数定義 "
#End Region

#Region "イベントプロシージャ"
    'コンボをフォーカス
    Private Sub cbo店舗From_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗From.SelectionChangeCommitted
        ' Row lookup by SelectedIndex relies on the combo listing gdtbTenpo rows in the same
        ' order; the code is formatted with "#0", so 7 shows as "7".
        With gdtbTenpo.Rows(cbo店舗From.SelectedIndex)
            txt店舗From.Text = Format(CInt(.Item("CD")), "#0")
            lbl店舗From.Text = .Item("NM")
            ' With copy mode on, choosing a From store also fills the To store, so a single-store
            ' range needs only one pick.
            If gudt項目Data(C_店舗).mintCopyFlag = 1 Then            '複写モードON
                txt店舗To.Text = txt店舗From.Text
                lbl店舗To.Text = lbl店舗From.Text
            End If
        End With
    End Sub
    'コンボをフォーカス
    Private Sub cbo店舗To_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗To.SelectionChangeCommitted
        With gdtbTenpo.Rows(cbo店舗To.SelectedIndex)
            txt店舗To.Text = Format(CInt(.Item("CD")), "#0")
            lbl店舗To.Text = .Item("NM")
        End With
    End Sub
#End Region

#Region "サブルーチン"
    Sub Sub店舗自由選択()
        Dim intCnt As Integer
        Dim Ret As Boolean
        Dim intTenpoCnt As Integer
        Dim strTENNO As String
        Dim strTenpo As String
        With gFrm店舗選択
            .gobjcommDB = gobjCommDB
            .mint店舗選択 = gudt項目Data(C_店舗).mintFlag
            ' The label text minus any "*" and ":" is passed as the name, so "*店舗:" becomes "店舗".
            .mstr名称 = Replace(Replace(lbl店舗.Text, "*", ""), ":", "")
            .mintTenpo_S = gudt項目Data(C_店舗).mlngInitFrom
            .mintTenpo_E = gudt項目Data(C_店舗).mlngInitTo
            .gobjcommDB.mbln起動終了No_Log = True
            .ShowDialog()
            If .mblnOutFlag = True Then
                strTENNO = Nothing
                strTenpo = Nothing
                ' Builds comma-terminated lists of the ticked entries: ticking codes 3 and 12
                ' yields "3,12," plus their trimmed names, each followed by a comma; only the name
                ' list reaches the label.
                For intCnt = 0 To .mintTenpo_Max - 1
                    If .mudtTENPO_SET(intCnt).blnTSEL = True Then
                        strTENNO = strTENNO & Format(.mudtTENPO_SET(intCnt).intCd, "#0") & ","
                        strTenpo = strTenpo & .mudtTENPO_SET(intCnt).strTNM.Trim & ","
                    End If
                Next intCnt
                lbl店舗名群.Text = strTenpo
            End If
            ' Focus moves to the product From box whether or not the dialog was confirmed.
            txt商品From.Focus()
        End With
    End Sub

    Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
        Dim strNm As String = Nothing
        Dim Key(0) As Object
        Dim FR As DataRow
        ' Returns Nothing when the item flag is zero or less or when no row matches; Rows.Find
        ' searches gdtbBumon's primary key, so that table needs one set.
        If gudt項目Data(C_アイテム).mintFlag > 0 Then
            Key(0) = intCd
            FR = gdtbBumon.Rows.Find(Key)
            If FR Is Nothing = False Then
                strNm = FR.Item("NM").ToString
            End If
        End If
        Return strNm
    End Function


    Private Sub txtアイテムFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtアイテムFrom.DoubleClick
        subタグ処理()
    End Sub

    Private Sub txtアイテムFrom_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtアイテムFrom.LostFocus

        ' gblnErr_On is reset on every focus loss and set true when a blank box has to be filled
        ' with its default.
        gblnErr_On = False
        gconCONTROL = ActiveControl()
        ' Checks are skipped when the previous box left an error in gblnChk_Cancel or this box
        ' reports one; both flags are still refreshed at the end.
        If gblnChk_Cancel = False And txtアイテムFrom.NnsErrValue = False Then
            If txtアイテムFrom.Text = Nothing Then
                ' A blank box falls back to the configured initial From code, and its name is
                ' looked up just as for typed input.
                txtアイテムFrom.Text = CStr(gudt項目Data(C_アイテム).mlngInitFrom)
                lblアイテムFrom.Text = fncBumon_Nm_Get(CInt(txtアイテムFrom.Text))
                gblnErr_On = True
            Else
                lblアイテムFrom.Text = fncBumon_Nm_Get(CInt(txtアイテムFrom.Text))
            End If

            '複写モードON
            If gblnFromTo = True Then
                txtアイテムTo.Text = txtアイテムFrom.Text
                lblアイテムTo.Text = lblアイテムFrom.Text
            End If

        End If
        ' Cleared every time so a stale copy request can't carry over into a later focus loss.
        gblnFromTo = False
        ' Hands this box's error state to the next LostFocus handler, which then skips its checks.
        gblnChk_Cancel = txtアイテムFrom.NnsErrValue

    End Sub

    Private Sub txtアイテムTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtアイテムTo.DoubleClick
        subタグ処理()
    End Sub

    Private Sub txtアイテムTo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtアイテムTo.LostFocus

        Dim objCommDB As clsCommDB.mclsCommDB
        gblnErr_On = False
        gconCONTROL = ActiveControl()
        If gblnChk_Cancel = False And txtアイテムTo.NnsErrValue = False Then
            If txtアイテムTo.Text = Nothing Then
                ' A blank To box falls back to the configured initial To code.
                txtアイテムTo.Text = CStr(gudt項目Data(C_アイテム).mlngInitTo)
                lblアイテムTo.Text = fncBumon_Nm_Get(CInt(txtアイテムTo.Text))
                gblnErr_On = True
            Else
                lblアイテムTo.Text = fncBumon_Nm_Get(CInt(txtアイテムTo.Text))
            End If

            'マスターコードFrom to チェック
            If CInt(txtアイテムFrom.Text) > CInt(txtアイテムTo.Text) Then
                objCommDB = gobjCommDB
                If objCommDB.FncGET_MSG(16, 16) Then
                    CntFP.mcntFPstrMsg = objCommDB.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
                txtアイテムTo.Focus()
                gblnErr_On = True
                objCommDB = Nothing
            Else
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                gblnErr_On = False
            End If

        End If
        gblnChk_Cancel = txtアイテムTo.NnsErrValue

    End Sub

    Private Sub txtアイテムFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtアイテムFrom.KeyDown
        ' Only in copy mode does Enter or Home on a non-blank, non-"0" code arm gblnFromTo for the
        ' following LostFocus.
        If gudt項目Data(C_アイテム).mintCopyFlag = 1 Then
            '複写モードON
            If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Home) Then
                If txtアイテムFrom.Text = Nothing Then Exit Sub
                If txtアイテムFrom.Text <> "0" Then

                    gblnFromTo = True
                End If
            End If
        End If
    End Sub
    Private Sub lblアイテム_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblアイテム.MouseClick
        ' Flag values 10 and 11 disable the label click, and so does a To-box flag other than 0.
        If (gudt項目Data(C_アイテム).mintFlag = 10) Or (gudt項目Data(C_アイテム).mintFlag = 11) Then Exit Sub
        If gudt項目Data(C_アイテム).mintToTxtFlag = 0 Then
            ' The item box takes the focus and is tagged 11 before subタグ処理 runs.
            txtアイテムFrom.Focus()
            ActiveControl.Tag = 11
            subタグ処理()
        End If
    End Sub

    Private Sub cboアイテムFrom_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムFrom.DropDown
        '                           元の幅を記憶                        ドロップダウンの幅を調節                           MaxDropDownItemsを指定        
        intSaveComboBoxWidth = cboアイテムFrom.Width
        intSaveComboBoxHeight = txtアイテムFrom.Height
        ' The new width runs from the text box's left edge to the combo's right edge, so the
        ' dropped combo covers the text box: a text box at left 100 and a combo at left 160 with
        ' width 20 give width 80 at left 100.
        cboアイテムFrom.SetBounds(txtアイテムFrom.Left, txtアイテムFrom.Top, cboアイテムFrom.Left + cboアイテムFrom.Width - txtアイテムFrom.Left, txtアイテムFrom.Height)
        cboアイテムFrom.MaxDropDownItems = 10
    End Sub
    Private Sub cboアイテムFrom_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムFrom.DropDownClosed
        '         もとの大きさに戻し、コンボの上にテキストボックスを重ねる。　もとに戻して　　　　　テキストボックスへフォーカス移動
        cboアイテムFrom.SetBounds((txtアイテムFrom.Left + txtアイテムFrom.Width + 1), txtアイテムFrom.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        cboアイテムFrom.Refresh()
        ' Closing the From list sends focus to the To box.
        txtアイテムTo.Focus()
    End Sub

    Private Sub cboアイテムTo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムTo.DropDown
        '                           元の幅を記憶                        ドロップダウンの幅を調節                           MaxDropDownItemsを指定        
        intSaveComboBoxWidth = cboアイテムTo.Width
        intSaveComboBoxHeight = txtアイテムTo.Height
        cboアイテムTo.SetBounds(txtアイテムTo.Left, txtアイテムTo.Top, cboアイテムTo.Left + cboアイテムTo.Width - txtアイテムTo.Left, txtアイテムTo.Height)
        cboアイテムTo.MaxDropDownItems = 10
    End Sub
    Private Sub cboアイテムTo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムTo.DropDownClosed
        '         もとの大きさに戻し、コンボの上にテキストボックスを重ねる。　もとに戻して　　　　　テキストボックスへフォーカス移動
        cboアイテムTo.SetBounds((txtアイテムTo.Left + txtアイテムTo.Width + 1), txtアイテムTo.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        cboアイテムTo.Refresh()
        txtアイテムTo.Focus()
        ' Then moves on past the To box to the next control in tab order, wrapping around if
        ' needed.
        SelectNextControl(ActiveControl, True, True, True, True)
    End Sub

    Private Sub cboアイテムFrom_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムFrom.SelectionChangeCommitted
        ' Uses the same index-to-row pairing as the store combos, here against gdtbBumon; copy
        ' mode also fills To.
        With gdtbBumon.Rows(cboアイテムFrom.SelectedIndex)
            txtアイテムFrom.Text = Format(CInt(.Item("CD")), "#0")
            lblアイテムFrom.Text = .Item("NM")
            '複写モードON
            If gudt項目Data(C_アイテム).mintCopyFlag = 1 Then
                txtアイテムTo.Text = txtアイテムFrom.Text
                lblアイテムTo.Text = lblアイテムFrom.Text
            End If
        End With
    End Sub
    Private Sub cboアイテムTo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboアイテムTo.SelectionChangeCommitted
        With gdtbBumon.Rows(cboアイテムTo.SelectedIndex)
            txtアイテムTo.Text = Format(CInt(.Item("CD")), "#0")
            lblアイテムTo.Text = .Item("NM")
        End With
    End Sub

    ''' <summary>
    ''' Value-type group of named String fields, one per label or setting; assigning it copies every
    ''' field.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml商品 As String
        Public Xmlブランド As String
        Public Xml品番 As String
        Public Xml季節 As String
        Public Xml基準日 As String
        Public Xmlアイテム As String
        Public Xml表1アイテム As String
        Public Xml表1ブランド As String
        Public Xml表1品番 As String
        Public Xml表1商品名 As String
        Public Xml表1上代 As String
        Public Xml表1仕入数 As String
        Public Xml表1売数 As String
        Public Xml表1在庫数 As String
        Public Xml表1返品数 As String
        Public Xml表1下代率 As String
        Public Xml表1在庫日数 As String
        Public Xml表1ロス率 As String
        Public Xml表1粗利率 As String
        Public Xml表1仕入高 As String
        Public Xml表1実売 As String
        Public Xml表1粗利高 As String
        Public Xml表1回転日数1 As String
        Public Xml表1回転日数2 As String
        Public Xml表1消化率 As String
        Public Xml表3合計 As String
        Public Xml表3明細 As String
        Public Xml表3仕入 As String
        Public Xml表3売上 As String
        Public Xml表3在庫 As String
        Public Xml表4合計 As String
        Public Xml表4明細 As String
        Public Xml表4売上 As String
        Public Xml表4在庫 As String
        Public Xml表4フォロー As String
        Public Xml表5合計 As String
        Public Xml表5明細 As String
        Public Xml表5売上 As String
        Public Xml表5前在 As String
        Public Xml表5移動出 As String
        Public Xml表5移動入 As String
        Public Xml表5後在 As String
        Public Xml表7合計 As String
        Public Xml表7明細 As String
        Public Xml表7仕入 As String
        Public Xml表7売上 As String
        Public Xml表7在庫 As String
        Public Xml表8合計 As String
        Public Xml表8明細 As String
        Public Xml表8売上 As String
        Public Xml表8在庫 As String
        Public Xml表8フォロー As String
        Public Xml表9合計 As String
        Public Xml表9明細 As String
        Public Xml表9売上 As String
        Public Xml表9前在 As String
        Public Xml表9移動出 As String
        Public Xml表9移動入 As String
        Public Xml表9後在 As String
        Public Xmlラジオ1 As String
        Public Xmlプリンター As String
    End Structure


#End Region


End Class
