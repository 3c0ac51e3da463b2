' Handles the brand and store range inputs on this form, and routes master lookups for the
' product, part-number, season and item boxes too. Each range has a From and To text box, a name
' label and a combo box that widens over its box while open. Double-clicks and label clicks go
' through subタグ処理, which maps the focused box to an item of gudt項目Data and, when that item has a
' picker code, calls subHome_Key_Down to fill the box from the gFrmMs_Get dialog. LostFocus
' handlers look up names, default empty boxes and check that From is not above To. The shared
' flags gblnChk_Cancel and gblnFromTo carry state from one handler to the next.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Math


Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.BaseGrid.Storages
Imports GrapeCity.Win.BaseGrid.DataBinding

Imports clsBUNPAI
Imports clsCommDB
Imports clsSYSTM
Imports clsTENPO
Imports clsBUMON
Imports clsTANTO
Imports clsSYOHN
Imports clsMAKER
Imports clsSNAME
Imports clsHINBAN
Imports cls共通処理

Imports frmMASTER_GET
Imports Frmプリント範囲
Imports Frm集計明細
Imports Frm店舗選択
Imports Frmメーカー選択
Imports Frm部門選択


Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds which range item owns the focused control by comparing its TabIndex with each From/To
    ''' pair, then opens that item's picker when it has a positive picker code.
    ''' </summary>
    Private Sub subタグ処理()

        gintTag = 0
        ' gintTag keeps the focused box's TabIndex so that subHome_Key_Down can later tell which
        ' box to fill; the earlier reset to 0 leaves 0 behind when the focused control has
        ' TabIndex 0.
        gintTag = Me.ActiveControl.TabIndex

        Dim intKoumoku As Integer

        ' A control with TabIndex 0 is treated as having no picker.
        If gintTag = 0 Then
            Exit Sub
        End If

        Dim w_Tag As Integer = gintTag

        ' If no pair matches, intKoumoku stays 0 and entry 0 of gudt項目Data decides whether a
        ' picker opens.
        If w_Tag = Me.txt店舗From.TabIndex OrElse w_Tag = Me.txt店舗To.TabIndex Then
            intKoumoku = C_店舗
        ElseIf w_Tag = Me.txt商品From.TabIndex OrElse w_Tag = Me.txt商品To.TabIndex Then
            intKoumoku = C_商品
        ElseIf w_Tag = Me.txtブランドFrom.TabIndex OrElse w_Tag = Me.txtブランドTo.TabIndex Then
            intKoumoku = C_ブランド
        ElseIf w_Tag = Me.txt品番From.TabIndex OrElse w_Tag = Me.txt品番To.TabIndex Then
            intKoumoku = C_品番
        ElseIf w_Tag = Me.txt季節From.TabIndex OrElse w_Tag = Me.txt季節To.TabIndex Then
            intKoumoku = C_季節
        ElseIf w_Tag = Me.txtアイテムFrom.TabIndex OrElse w_Tag = Me.txtアイテムTo.TabIndex Then
            intKoumoku = C_アイテム
        End If

        ' mintHome holds the picker code for the item; 0 or less means the item has no picker.
        If gudt項目Data(intKoumoku).mintHome > 0 Then
            subHome_Key_Down(intKoumoku)
        End If

    End Sub

    ''' <summary>
    ''' Sets up the filter conditions and master code on the shared gFrmMs_Get dialog, shows it
    ''' modally, and writes the chosen code and name into the box recorded in gintTag.
    ''' </summary>
    Public Sub subHome_Key_Down(ByVal intKoumoku As Integer)

        Dim intSubCD1 As Integer
        Dim w_intHomeKey As Integer

        ' The staff-change item always uses picker code 14, whatever its gudt項目Data entry holds.
        If intKoumoku = C_担当者変更 Then
            w_intHomeKey = 14
        Else
            w_intHomeKey = gudt項目Data(intKoumoku).mintHome
        End If

        Dim intSubCD2 As Integer
        Dim w_msg1 As String = ""
        Dim w_msg2 As String = ""

        intSubCD1 = 0
        intSubCD2 = 0

        ' Both filter conditions are cleared first so that no filter left over from an earlier
        ' call on the shared dialog stays active.
        With gFrmMs_Get

            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0

            intSubCD2 = 1

            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' Code 101 turns on both filters with ranges 0 to 9999.
            If w_intHomeKey = 101 Then
                .mlngInCond1_From = 0
                .mlngInCond1_To = 9999
                .mblnInCond1_Flag = True
                .mstrInCond1_Name = "分類"
                .mlngInCond2_From = 0
                .mlngInCond2_To = 9999
                .mblnInCond2_Flag = True
                .mstrInCond2_Name = "アイテム"
            End If

            ' Key 30 passes the brand selection to the dialog as a filter. With brand flag 0, any
            ' brand from 0 to 999999999 is allowed. If the To box is not used, or From equals To,
            ' the filter is fixed to the From brand alone. Otherwise the From..To range applies.
            ' An empty box counts as 0, and To is read only when its box is in use.
            If w_intHomeKey = 30 Then
                If gudt項目Data(C_ブランド).mintFlag = 0 Then
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = Replace(gudt項目Data(C_ブランド).mstrName, "*", "")
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999999999
                Else
                    If gudt項目Data(C_ブランド).mintToTxtFlag = 0 OrElse CInt(Val(txtブランドFrom.Text)) = CInt(Val(txtブランドTo.Text)) Then
                        .mblnInCond1_Flag = False
                        .mstrInCond1_Name = Replace(gudt項目Data(C_ブランド).mstrName, "*", "")
                        .mlngInCond1_From = CInt(Val(txtブランドFrom.Text))
                        .mlngInCond1_To = CInt(Val(txtブランドFrom.Text))
                    Else
                        .mblnInCond1_Flag = True
                        .mstrInCond1_Name = Replace(gudt項目Data(C_ブランド).mstrName, "*", "")
                        .mlngInCond1_From = CInt(Val(txtブランドFrom.Text))
                        .mlngInCond1_To = CInt(Val(txtブランドTo.Text))
                    End If
                End If
            End If

            ' Code 1303 opens master 13 with sub value 3; this is the only path here that sets
            ' mintInMasterSub.
            If w_intHomeKey = 1303 Then
                w_intHomeKey = 13
                .mintInMasterSub = 3
            End If

            ' Only codes below 900 open the dialog; any larger code returns without changing
            ' anything.
            If w_intHomeKey < 900 Then

                .mintInMaster = w_intHomeKey
                .mintInKaisya = gintIni会社
                .mintIn処理店舗 = gintIni店舗
                ' Setting gblnChk_Cancel before ShowDialog makes the LostFocus handlers skip their
                ' checks when focus leaves the box for the dialog.
                gblnChk_Cancel = True
                .ShowDialog()
                ' mblnOutFlag is True only when a row was chosen; otherwise the function-key area
                ' is redrawn through mode 1.
                If .mblnOutFlag = True Then

                    intSubCD1 = 1

                    Select Case gintTag
                        Case Me.txt店舗From.TabIndex

                            ' Format with "#0" writes the code as plain digits, e.g. 42 becomes
                            ' "42" and 0 becomes "0".
                            Me.txt店舗From.Text = Format(.mlngOutCD, "#0")
                            Me.lbl店舗From.Text = .mstrOutNM
                            ' With copy flag 1, a From pick is mirrored into To, so a single pick
                            ' gives a one-value range.
                            If gudt項目Data(C_店舗).mintCopyFlag = 1 Then
                                Me.txt店舗To.Text = Me.txt店舗From.Text
                                Me.lbl店舗To.Text = Me.lbl店舗From.Text
                            End If

                            ' Focus is moved while gblnChk_Cancel is True so the From box's own
                            ' LostFocus skips its checks. The handler is then called by hand with
                            ' the flag False, so the name lookup and checks run once, after the
                            ' pick.
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False
                            Me.txt店舗From_LostFocus(Me.txt店舗From, New System.EventArgs())

                        Case Me.txt店舗To.TabIndex

                            Me.txt店舗To.Text = Format(.mlngOutCD, "#0")
                            Me.lbl店舗To.Text = .mstrOutNM
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txt商品From.TabIndex

                            Me.txt商品From.Text = Format(.mlngOutCD, "#0")
                            Me.lbl商品From.Text = .mstrOutNM
                            If gudt項目Data(C_商品).mintCopyFlag = 1 Then
                                Me.txt商品To.Text = Me.txt商品From.Text
                                Me.lbl商品To.Text = Me.lbl商品From.Text
                            End If

                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False
                            Me.txt商品From_LostFocus(Me.txt商品From, New System.EventArgs())

                        Case Me.txt商品To.TabIndex

                            Me.txt商品To.Text = Format(.mlngOutCD, "#0")
                            Me.lbl商品To.Text = .mstrOutNM
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txtブランドFrom.TabIndex

                            Me.txtブランドFrom.Text = Format(.mlngOutCD, "#0")
                            Me.lblブランドFrom.Text = .mstrOutNM
                            If gudt項目Data(C_ブランド).mintCopyFlag = 1 Then
                                Me.txtブランドTo.Text = Me.txtブランドFrom.Text
                                Me.lblブランドTo.Text = Me.lblブランドFrom.Text
                            End If
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txtブランドTo.TabIndex

                            Me.txtブランドTo.Text = Format(.mlngOutCD, "#0")
                            Me.lblブランドTo.Text = .mstrOutNM
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txt品番From.TabIndex

                            ' For part numbers, the dialog's numeric code goes into the brand box
                            ' and its string code mstrOutCD into the part-number box.
                            Me.txtブランドFrom.Text = Format(.mlngOutCD, "#0")
                            Me.txt品番From.Text = .mstrOutCD
                            Me.lbl品番From.Text = .mstrOutNM
                            If gudt項目Data(C_品番).mintCopyFlag = 1 Then
                                Me.txt品番To.Text = Me.txt品番From.Text
                                Me.lbl品番To.Text = Me.lbl品番From.Text
                            End If

                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False
                            Me.txt品番From_LostFocus(Me.txt品番From, New System.EventArgs())

                        Case Me.txt品番To.TabIndex

                            Me.txtブランドTo.Text = Format(.mlngOutCD, "#0")
                            Me.txt品番To.Text = .mstrOutCD
                            Me.lbl品番To.Text = .mstrOutNM
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txt季節From.TabIndex

                            Me.txt季節From.Text = Format(.mlngOutCD, "#0")
                            Me.lbl季節From.Text = .mstrOutNM
                            If gudt項目Data(C_季節).mintCopyFlag = 1 Then
                                Me.txt季節To.Text = Me.txt季節From.Text
                                Me.lbl季節To.Text = Me.lbl季節From.Text
                            End If

                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txt季節To.TabIndex

                            Me.txt季節To.Text = Format(.mlngOutCD, "#0")
                            Me.lbl季節To.Text = .mstrOutNM
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        Case Me.txtアイテムFrom.TabIndex

                            Me.txtアイテムFrom.Text = Format(.mlngOutCD, "#0")
                            Me.lblアイテムFrom.Text = .mstrOutNM
                            If gudt項目Data(C_アイテム).mintCopyFlag = 1 Then
                                Me.txtアイテムTo.Text = Me.txtアイテムFrom.Text
                                Me.lblアイテムTo.Text = Me.lblアイテムFrom.Text
                            End If
                            gblnChk_Cancel = True
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                            gblnChk_Cancel = False

                        ' For the staff-change item, no box matches; the code and name go into
                        ' slots 8 and 9 of CntHP, which is then redrawn.
                        Case Else
                            If intKoumoku = C_担当者変更 Then
                                CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "#0")
                                CntHP.mcntHP_NAME(9) = .mstrOutNM
                                CntHP.mcntHP_Disp()
                            End If
                    End Select
                Else
                    CntFP.cntsubFP_Disp(1)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the brand name for a code from gdtbMaker, or an empty string when no row has that
    ''' key. The lookup only happens when the brand flag is exactly 1, unlike the store lookup,
    ''' which accepts any positive flag. Rows.Find needs gdtbMaker to have a primary key.
    ''' </summary>
    Public Function fncmaker_Nm_Get(ByVal intCd As Integer) As String

        Dim findValues(0) As Object
        Dim r As DataRow
        Dim strNm As String = ""

        If gudt項目Data(C_ブランド).mintFlag = 1 Then
            findValues(0) = intCd
            r = gdtbMaker.Rows.Find(findValues)
            If r Is Nothing Then Return strNm
            strNm = r.Item("NM").ToString
        End If

        Return strNm

    End Function

    ''' <summary>
    ''' A double-click opens the picker for this box through subタグ処理.
    ''' </summary>
    Private Sub txtブランドFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtブランドFrom.DoubleClick

        subタグ処理()

    End Sub

    ''' <summary>
    ''' Fills the brand name label, rejects a non-empty code with no known name, and optionally
    ''' mirrors From into To.
    ''' </summary>
    Private Sub txtブランドFrom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtブランドFrom.LostFocus

        gblnErr_On = False
        gconCONTROL = Me.ActiveControl

        ' Checks are skipped while gblnChk_Cancel is set or while the box reports an input error.
        If gblnChk_Cancel = False And Me.txtブランドFrom.NnsErrValue = False Then
            ' Val turns an empty box into 0, so an empty box never throws here.
            Me.lblブランドFrom.Text = fncmaker_Nm_Get(CInt(Val(Me.txtブランドFrom.Text)))
            ' Comparing a String with Nothing in VB treats Nothing as "", so an empty name counts
            ' as not found; an empty box is allowed through without a name.
            If Not Len(Me.txtブランドFrom.Text.Trim) = 0 And Me.lblブランドFrom.Text = Nothing Then
                Beep()
                Me.txtブランドFrom.Focus()
                gblnErr_On = True
            End If

            ' gblnFromTo is armed by txtブランドFrom_KeyDown and copies From into To for this one exit
            ' only.
            If gblnFromTo = True Then
                Me.txtブランドTo.Text = Me.txtブランドFrom.Text
                Me.lblブランドTo.Text = Me.lblブランドFrom.Text
            End If

            If gblnErr_On = False Then
                ' Focus moves on only on success; on error it stays in the From box.
                Me.SelectNextControl(Me.txtブランドFrom, True, True, True, True)
            End If
        End If
        ' The copy request is cleared on every exit, and the cancel flag follows this box's error
        ' state, so the next LostFocus skips its checks while this box is in error.
        gblnFromTo = False
        gblnChk_Cancel = Me.txtブランドFrom.NnsErrValue

    End Sub

    Private Sub txtブランドTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtブランドTo.DoubleClick

        subタグ処理()

    End Sub

    ''' <summary>
    ''' Defaults an empty To box, fills its name label and checks that From is not greater than To.
    ''' </summary>
    Private Sub txtブランドTo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtブランドTo.LostFocus

        gblnErr_On = False
        gconCONTROL = Me.ActiveControl

        If gblnChk_Cancel = False And Me.txtブランドTo.NnsErrValue = False Then

            ' An empty To gets the item's initial To value and is marked as an error, so that path
            ' does not count as a clean exit.
            If Me.txtブランドTo.Text = Nothing Then
                Me.txtブランドTo.Text = CStr(gudt項目Data(C_ブランド).mlngInitTo)
                Me.lblブランドTo.Text = fncmaker_Nm_Get(CInt(Me.txtブランドTo.Text))
                gblnErr_On = True
            Else
                Me.lblブランドTo.Text = fncmaker_Nm_Get(CInt(Me.txtブランドTo.Text))
            End If

            ' From is read with Val (empty means 0) and To with CInt. For example, From 50 and To
            ' 20 shows message 16,16 and returns focus to To, while From 20 and To 50 clears the
            ' message.
            If CInt(Val(Me.txtブランドFrom.Text)) > CInt(Me.txtブランドTo.Text) Then

                With gobjCommDB
                    If .FncGET_MSG(16, 16) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                    Me.txtブランドTo.Focus()
                    gblnErr_On = True
                End With

            Else
                ' This path also clears gblnErr_On, so a defaulted To that is not below From ends
                ' with no error.
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                gblnErr_On = False
            End If
        End If
        gblnChk_Cancel = False
        If Me.txtブランドTo.NnsErrValue = True Then
            gblnChk_Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Arms the From-to-To copy when Return or Home is pressed with copy flag 1 and a code other
    ''' than empty or "0" in the box; the copy itself happens in the following LostFocus.
    ''' </summary>
    Private Sub txtブランドFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtブランドFrom.KeyDown

        If gudt項目Data(C_ブランド).mintCopyFlag = 1 Then
            If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Home Then
                If Me.txtブランドFrom.Text = Nothing Then Exit Sub
                If Me.txtブランドFrom.Text = "0" Then Exit Sub
                gblnFromTo = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Flags 10 and 11 open the free brand selection; otherwise the picker opens only when the To
    ''' box is not in use.
    ''' </summary>
    Private Sub lblブランド_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblブランド.MouseClick

        If gudt項目Data(C_ブランド).mintFlag = 10 Or gudt項目Data(C_ブランド).mintFlag = 11 Then
            Subブランド自由選択()
        Else
            If gudt項目Data(C_ブランド).mintToTxtFlag = 0 Then
                ' The brand box takes the focus, so its picker opens and fills it.
                Me.txtブランドFrom.Focus()
                Me.ActiveControl.Tag = 15
                subタグ処理()
            End If

        End If

    End Sub

    ''' <summary>
    ''' While the list is open, the combo is stretched left to start at the text box's left edge and
    ''' keeps its own right edge. For example, a box at left 100 and a combo at left 160 with width
    ''' 20 give a combo from 100 to 180, 80 wide.
    ''' </summary>
    Private Sub cboブランドFrom_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドFrom.DropDown

        ' The saved size is shared with every other combo on the form, so each DropDown must be
        ' followed by its own DropDownClosed before another combo opens.
        intSaveComboBoxHeight = Me.cboブランドFrom.Height
        intSaveComboBoxWidth = Me.cboブランドFrom.Width
        Me.cboブランドFrom.SetBounds(Me.txtブランドFrom.Left, Me.txtブランドFrom.Top, Me.cboブランドFrom.Left + Me.cboブランドFrom.Width - Me.txtブランドFrom.Left, Me.txtブランドFrom.Height)
        Me.cboブランドFrom.MaxDropDownItems = 10

    End Sub

    Private Sub cboブランドFrom_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドFrom.DropDownClosed

        ' Puts the combo back one pixel to the right of the text box, at its saved size.
        Me.cboブランドFrom.SetBounds(Me.txtブランドFrom.Left + Me.txtブランドFrom.Width + 1, Me.txtブランドFrom.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        Me.cboブランドFrom.Refresh()
        ' Focus moves on only when the box holds a non-zero code; otherwise it returns to the From
        ' box.
        If Val(Me.txtブランドFrom.Text) <> 0 Then
            Me.SelectNextControl(Me.txtブランドFrom, True, True, True, True)
        Else
            Me.txtブランドFrom.Focus()
        End If

    End Sub

    Private Sub cboブランドTo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドTo.DropDown

        intSaveComboBoxHeight = Me.cboブランドTo.Height
        intSaveComboBoxWidth = Me.cboブランドTo.Width
        Me.cboブランドTo.SetBounds(Me.txtブランドTo.Left, Me.txtブランドTo.Top, Me.cboブランドTo.Left + Me.cboブランドTo.Width - Me.txtブランドTo.Left, Me.txtブランドTo.Height)
        Me.cboブランドTo.MaxDropDownItems = 10

    End Sub

    Private Sub cboブランドTo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドTo.DropDownClosed

        Me.cboブランドTo.SetBounds(Me.txtブランドTo.Left + Me.txtブランドTo.Width + 1, Me.txtブランドTo.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        Me.cboブランドTo.Refresh()
        Me.txtブランドTo.Focus()
        Me.SelectNextControl(Me.txtブランドTo, True, True, True, True)

    End Sub

    ''' <summary>
    ''' SelectedIndex is used directly as a row index into gdtbMaker, so the combo's items must be
    ''' in the same order as the table's rows.
    ''' </summary>
    Private Sub cboブランドFrom_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドFrom.SelectionChangeCommitted

        Dim drwFound As DataRow

        If Me.cboブランドFrom.SelectedIndex < 0 Then Exit Sub

        drwFound = gdtbMaker.Rows(Me.cboブランドFrom.SelectedIndex)
        Me.txtブランドFrom.Text = Format(CInt(drwFound.Item("CD")), "#0")
        Me.lblブランドFrom.Text = CStr(drwFound.Item("NM"))
        ' Copy flag 1 mirrors the pick into To, as the picker dialog does.
        If gudt項目Data(C_ブランド).mintCopyFlag = 1 Then
            Me.txtブランドTo.Text = Me.txtブランドFrom.Text
            Me.lblブランドTo.Text = Me.lblブランドFrom.Text
        End If

    End Sub

    ''' <summary>
    ''' Writes the chosen brand code and name into the To box and returns focus to it.
    ''' </summary>
    Private Sub cboブランドTo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboブランドTo.SelectionChangeCommitted

        Dim drwFound As DataRow

        drwFound = gdtbMaker.Rows(Me.cboブランドTo.SelectedIndex)
        Me.txtブランドTo.Text = Format(CInt(drwFound.Item("CD")), "#0")
        Me.lblブランドTo.Text = CStr(drwFound.Item("NM"))
        Me.txtブランドTo.Focus()

    End Sub

    ''' <summary>
    ''' Returns the store name for a code from gdtbTenpo when the store flag is positive, and an
    ''' empty string when the flag is 0 or less or the key is missing.
    ''' </summary>
    Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String

        Dim findValues(0) As Object
        Dim r As DataRow
        Dim strNm As String = ""

        If gudt項目Data(C_店舗).mintFlag > 0 Then
            findValues(0) = intCd
            r = gdtbTenpo.Rows.Find(findValues)
            If r Is Nothing Then Return strNm
            strNm = r.Item("NM").ToString
        End If

        Return strNm

    End Function

    Private Sub txt店舗From_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt店舗From.DoubleClick

        subタグ処理()

    End Sub

    ''' <summary>
    ''' Defaults an empty store From box to the item's initial From value, fills its name label and
    ''' optionally mirrors From into To.
    ''' </summary>
    Private Sub txt店舗From_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt店舗From.LostFocus

        gblnErr_On = False
        gconCONTROL = Me.ActiveControl

        If gblnChk_Cancel = False And Me.txt店舗From.NnsErrValue = False Then

            If Me.txt店舗From.Text = Nothing Then
                Me.txt店舗From.Text = CStr(gudt項目Data(C_店舗).mlngInitFrom)
                ' CInt needs numeric text here; unlike the brand From handler, no Val guard is
                ' applied.
                Me.lbl店舗From.Text = fncTenpo_Nm_Get(CInt(Me.txt店舗From.Text))
                ' Filling in the default counts as an error, although nothing in this handler
                ' reads gblnErr_On afterward.
                gblnErr_On = True
            Else
                Me.lbl店舗From.Text = fncTenpo_Nm_Get(CInt(Me.txt店舗From.Text))
            End If

            If gblnFromTo = True Then
                Me.txt店舗To.Text = Me.txt店舗From.Text
                Me.lbl店舗To.Text = Me.lbl店舗From.Text
            End If

        End If
        gblnFromTo = False
        gblnChk_Cancel = Me.txt店舗From.NnsErrValue

    End Sub

    Private Sub txt店舗To_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt店舗To.DoubleClick

        subタグ処理()

    End Sub

    Private Sub txt店舗To_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt店舗To.LostFocus

        gblnErr_On = False
        gconCONTROL = Me.ActiveControl

        ' Same defaulting as the From box, using the initial To value, then a range check in which
        ' both boxes go through CInt.
        If gblnChk_Cancel = False And Me.txt店舗To.NnsErrValue = False Then

            If Me.txt店舗To.Text = Nothing Then
                Me.txt店舗To.Text = CStr(gudt項目Data(C_店舗).mlngInitTo)
                Me.lbl店舗To.Text = fncTenpo_Nm_Get(CInt(Me.txt店舗To.Text))
                Me.txt店舗To.Focus()
                gblnErr_On = True
            Else
                Me.lbl店舗To.Text = fncTenpo_Nm_Get(CInt(Me.txt店舗To.Text))
            End If

            ' When From is above To, for example 30 against 10, message 16,16 is shown and focus
            ' returns to To; otherwise the message line is cleared.
            If CInt(Me.txt店舗From.Text) > CInt(Me.txt店舗To.Text) Then

                With gobjCommDB
                    If .FncGET_MSG(16, 16) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                    Me.txt店舗To.Focus()
                    gblnErr_On = True
                End With

            Else
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                gblnErr_On = False
            End If

        End If
        ' The cancel flag follows this box's error state, as in the other LostFocus handlers.
        gblnChk_Cancel = Me.txt店舗To.NnsErrValue

    End Sub

    ''' <summary>
    ''' Same copy arming as the brand From box, but only the Return key arms it.
    ''' </summary>
    Private Sub txt店舗From_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt店舗From.KeyDown

        If gudt項目Data(C_店舗).mintCopyFlag = 1 Then
            If e.KeyCode = Keys.Return Then
                If Me.txt店舗From.Text = Nothing Then Exit Sub
                If Me.txt店舗From.Text = "0" Then Exit Sub
                gblnFromTo = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Store selection by label click is offered only when the processing store setting equals
    ''' C_AllTenpo.
    ''' </summary>
    Private Sub lbl店舗_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl店舗.MouseClick

        If gintIni処理店舗 = C_AllTenpo Then

            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                ' Flags 10 and 11 open the free store selection; otherwise the picker opens only
                ' when the To box is not in use.
                Sub店舗自由選択()
            Else
                If gudt項目Data(C_店舗).mintToTxtFlag = 0 Then
                    Me.txt店舗From.Focus()
                    Me.ActiveControl.Tag = 1
                    subタグ処理()
                End If
            End If

        End If

    End Sub

    Private Sub cbo店舗From_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗From.DropDown

        intSaveComboBoxWidth = Me.cbo店舗From.Width
        intSaveComboBoxHeight = Me.cbo店舗From.Height
        ' Widens the combo over the text box as the brand combos do, using the same shared saved
        ' size.
        Me.cbo店舗From.SetBounds(Me.txt店舗From.Left, Me.txt店舗From.Top, Me.cbo店舗From.Left - Me.txt店舗From.Left + Me.cbo店舗From.Width, Me.txt店舗From.Height)
        Me.cbo店舗From.MaxDropDownItems = 10

    End Sub

    Private Sub cbo店舗From_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗From.DropDownClosed

        Me.cbo店舗From.SetBounds(Me.txt店舗From.Left + Me.txt店舗From.Width + 1, Me.txt店舗From.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        Me.cbo店舗From.Refresh()
        ' After the list closes, focus always moves past the store From box, whatever was chosen.
        Me.SelectNextControl(Me.txt店舗From, True, True, True, True)

    End Sub

    Private Sub cbo店舗To_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗To.DropDown

        intSaveComboBoxWidth = Me.cbo店舗To.Width
        intSaveComboBoxHeight = Me.cbo店舗To.Height
        Me.cbo店舗To.SetBounds(Me.txt店舗To.Left, Me.txt店舗To.Top, Me.cbo店舗To.Left - Me.txt店舗To.Left + Me.cbo店舗To.Width, Me.txt店舗To.Height)
        Me.cbo店舗To.MaxDropDownItems = 10

    End Sub

    Private Sub cbo店舗To_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo店舗To.DropDownClosed

        Me.cbo店舗To.SetBounds(Me.txt店舗To.Left + Me.txt店舗To.Width + 1, Me.txt店舗To.Top, intSaveComboBoxWidth, intSaveComboBoxHeight)
        Me.cbo店舗To.Refresh()
        ' The combo returns to the right of the To box, and focus moves to the control after it.
        Me.SelectNextControl(Me.txt店舗To, True, True, True, True)

    End Sub

End Class
