' Loads screen definitions from split text rows into the gudtRadioB項目Data and gudt項目Data arrays,
' and runs the part-number (品番) and season (季節) range fields of this form, along with the brand
' picker and screen reset. Each text box's LostFocus handler fills a blank entry with the
' configured default, looks up the display name and, when the matching KeyDown handler has set
' gblnFromTo, copies From into To. Each LostFocus handler also writes gblnChk_Cancel, and the next
' handler reads it to decide whether to run its own checks. The season combo boxes widen on
' DropDown and shrink back on DropDownClosed, sharing two saved-size fields. sub画面初期化 resets every
' range to its default and re-enables the inputs.
Option Strict On
Option Explicit On
Imports GrapeCity.Win.MultiRow
Imports cntFkeyPanel86
Imports cntHaedPanel86

Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

#Region "メンバー定数－変更不可"
#End Region

#Region "関数"
    '========================================================================================
    '機能      : ラジオボタンの定義変換処理を行う
    '
    '返り値    : なし
    '
    '機能説明  : ラジオボタンの定義変換処理を行う
    '========================================================================================
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, _
                                         ByVal intI As Integer)

        ' Element 0 of strData is never read, so the array needs at least 31 elements. Element 1
        ' is the flag, 2 the group box name and 3–6 its location and size. Elements 7–30 form six
        ' blocks of four (shown flag, X, Y, caption), so block n starts at 7 + 4*(n-1); for
        ' example, block 3 starts at element 15. CInt or CBool throw on text they cannot convert.
        Dim intIdx As Integer = intI

        gudtRadioB項目Data(intIdx).mintFlag = CInt(strData(1))
        gudtRadioB項目Data(intIdx).mstrGbxNm = strData(2).Trim
        gudtRadioB項目Data(intIdx).mintLocationX = CInt(strData(3))
        gudtRadioB項目Data(intIdx).mintLocationY = CInt(strData(4))
        gudtRadioB項目Data(intIdx).mintSizeWidth = CInt(strData(5))
        gudtRadioB項目Data(intIdx).mintSizeHeight = CInt(strData(6))
        ' CBool on a string accepts "True"/"False" or numeric text, so "1" gives True and "0"
        ' gives False.
        gudtRadioB項目Data(intIdx).mblnchkNm1Flag = CBool(strData(7))
        gudtRadioB項目Data(intIdx).mintchkNm1_X = CInt(strData(8))
        gudtRadioB項目Data(intIdx).mintchkNm1_Y = CInt(strData(9))
        gudtRadioB項目Data(intIdx).mstrchkNm1 = strData(10).Trim
        gudtRadioB項目Data(intIdx).mblnchkNm2Flag = CBool(strData(11))
        gudtRadioB項目Data(intIdx).mintchkNm2_X = CInt(strData(12))
        gudtRadioB項目Data(intIdx).mintchkNm2_Y = CInt(strData(13))
        gudtRadioB項目Data(intIdx).mstrchkNm2 = strData(14).Trim
        gudtRadioB項目Data(intIdx).mblnchkNm3Flag = CBool(strData(15))
        gudtRadioB項目Data(intIdx).mintchkNm3_X = CInt(strData(16))
        gudtRadioB項目Data(intIdx).mintchkNm3_Y = CInt(strData(17))
        gudtRadioB項目Data(intIdx).mstrchkNm3 = strData(18).Trim
        gudtRadioB項目Data(intIdx).mblnchkNm4Flag = CBool(strData(19))
        gudtRadioB項目Data(intIdx).mintchkNm4_X = CInt(strData(20))
        gudtRadioB項目Data(intIdx).mintchkNm4_Y = CInt(strData(21))
        gudtRadioB項目Data(intIdx).mstrchkNm4 = strData(22).Trim
        gudtRadioB項目Data(intIdx).mblnchkNm5Flag = CBool(strData(23))
        gudtRadioB項目Data(intIdx).mintchkNm5_X = CInt(strData(24))
        gudtRadioB項目Data(intIdx).mintchkNm5_Y = CInt(strData(25))
        gudtRadioB項目Data(intIdx).mstrchkNm5 = strData(26).Trim
        gudtRadioB項目Data(intIdx).mblnchkNm6Flag = CBool(strData(27))
        gudtRadioB項目Data(intIdx).mintchkNm6_X = CInt(strData(28))
        gudtRadioB項目Data(intIdx).mintchkNm6_Y = CInt(strData(29))
        gudtRadioB項目Data(intIdx).mstrchkNm6 = strData(30).Trim

    End Sub

    '========================================================================================
    '機能      : 各項目の定義データの変換処理を行う
    '
    '返り値    : なし
    '========================================================================================
    Private Sub sub各項目定義変換処理(ByVal strData() As String, _
                                     ByVal intI As Integer)

        ' Element 0 is again skipped, and elements 1–18 are read, so the row needs at least 19
        ' fields. Every numeric field goes through CInt or CLng and throws on non-numeric text.
        Dim intIdx As Integer = intI

        'フラグ、項目名称
        gudt項目Data(intIdx).mstrName = strData(1)
        ' The flag read here also decides, further down, whether element 12 is used at all.
        gudt項目Data(intIdx).mintFlag = CInt(strData(2))

        '操作
        gudt項目Data(intIdx).mintKey = CInt(strData(3))

        '項目のロケーション
        gudt項目Data(intIdx).mintPosX = CInt(strData(4))
        gudt項目Data(intIdx).mintPosY = CInt(strData(5))

        '項目のインデックス(コントロール，タブ順番) 画面に使用する
        '数字を変更するとテキストボックスのTabIndexも
        'ｶｰｿﾙのインデックスも変更される
        gudt項目Data(intIdx).mintIndex = CInt(strData(6))

        gudt項目Data(intIdx).mintTabStop = CInt(strData(7))
        gudt項目Data(intIdx).mintHome = CInt(strData(8))

        '印字、ファイル出力する順番
        gudt項目Data(intIdx).mintOrder = CInt(strData(9))

        '注釈
        gudt項目Data(intIdx).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intIdx).mstrNoteContents = strData(11)

        '隣のテキストボックスを表示するかどうか
        '0 表示なし
        '1 表示あり
        If (gudt項目Data(intIdx).mintFlag = 1) Then
            ' Only flag 1 takes the configured value. Any other flag forces 0, whatever element 12
            ' holds. The label click handlers read this field (品番 tests <> 1, 季節 tests = 0).
            gudt項目Data(intIdx).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intIdx).mintToTxtFlag = 0
        End If

        '初期表示値
        If (intI = 4) Then
            ' Only row 4 keeps its defaults as trimmed text in the string fields. Every other row
            ' parses them with CLng into the Long fields and leaves the string fields untouched,
            ' so a non-numeric default on any other row throws.
            gudt項目Data(intIdx).mstrInitFrom = strData(13).Trim
            gudt項目Data(intIdx).mstrInitTo = strData(14).Trim
        Else

            gudt項目Data(intIdx).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intIdx).mlngInitTo = CLng(strData(14))
        End If

        'テキストボックスの入力可能なByte数
        gudt項目Data(intIdx).mintNnsMaxByte = CInt(strData(15))

        '数値をFromからToにコピーする
        gudt項目Data(intIdx).mintCopyFlag = CInt(strData(16))

        'メモ
        gudt項目Data(intIdx).mstrMemo1 = strData(17)
        gudt項目Data(intIdx).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Works only when the brand item's flag is 10 or 11. It sets up the shared maker-selection
    ''' form held by PrintRangeFormObj, shows it modally and, if confirmed, writes the selected
    ''' names into lblブランドFrom.
    ''' </summary>
    Private Sub Subブランド自由選択()
        Dim inti As Integer
        Dim frmブランド選択 As Frmメーカー選択.mFrmメーカー選択

        'ｶｽﾀﾑｺﾝﾎﾞﾎﾞｯｸｽでなければ、終了
        If (gudt項目Data(C_ブランド).mintFlag <> 10) And _
           (gudt項目Data(C_ブランド).mintFlag <> 11) Then
            Exit Sub
        End If

        frmブランド選択 = PrintRangeFormObj.gFrmメーカー選択
        With frmブランド選択

            .gobjcommDB = gobjCommDB
            .mintメーカー選択 = gudt項目Data(C_ブランド).mintFlag
            ' Strips every "*" and ":" from the label caption, so "*ブランド:" is passed as "ブランド".
            .mstr名称 = Replace(Replace(Me.lblブランド.Text, "*", ""), ":", "")
            .mintGroup_S = 0
            .mintGroup_E = 9999
            ' The Long defaults are narrowed with CInt, which throws if a configured value lies
            ' outside the Integer range.
            .mintmaker_S = CInt(gudt項目Data(C_ブランド).mlngInitFrom)
            .mintmaker_E = CInt(gudt項目Data(C_ブランド).mlngInitTo)

            .ShowDialog()
            ' ShowDialog blocks until the picker closes; mblnOutFlag then tells whether the choice
            ' was confirmed.
            If .mblnOutFlag Then
                '確定
                Dim w_strmaker_SET As String = vbNullString
                Dim w_strmaker_NM As String = vbNullString
                ' Walks mintmaker_Max entries, so a count of 0 leaves both strings empty. Each
                ' selected entry adds its value plus a comma; picking names A and B yields "A,B,"
                ' with a trailing comma.
                For inti = 0 To .mintmaker_Max - 1
                    If .mudtmaker_SET(inti).blnSEL Then
                        w_strmaker_SET = w_strmaker_SET & Format(.mudtmaker_SET(inti).intCd, "#0") & ","
                        w_strmaker_NM = w_strmaker_NM & .mudtmaker_SET(inti).strNM.Trim & ","
                    End If
                Next
                Me.lblブランドFrom.Text = w_strmaker_NM
            End If
        End With
        ' Only the local reference is cleared; the form instance held by PrintRangeFormObj is left
        ' in place.
        frmブランド選択 = Nothing

    End Sub


    '========================================================================================
    '機能      : 品番名称を返す
    '
    '返り値    : 品番名称
    '========================================================================================
    Public Function fncHINBAN_Nm_Get(ByVal intMaker As Integer, ByVal strCd As String) As String
        ' Returns Nothing when Fnc品番_Check fails. The company, maker and code are written into the
        ' shared gobjHinban, overwriting whatever a previous caller left there.
        Dim strNm As String = Nothing

        With gobjHinban
            .mintKAISYA = gintIni会社
            .mintMAKER = intMaker
            .mstrHINBAN = strCd

            If .Fnc品番_Check Then
                strNm = .mstrHINBAN_NM
            End If
        End With

        Return (strNm)
    End Function

    
    Private Sub txt品番From_DoubleClick(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                              Handles txt品番From.DoubleClick

        subタグ処理()

    End Sub


    Private Sub txt品番From_LostFocus(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                           Handles txt品番From.LostFocus

        ' gblnErr_On starts False on each exit from the box. It is set True when a default is
        ' substituted or the lookup fails.
        gblnErr_On = False
        ' Records the control that is now active, which is the one receiving focus.
        gconCONTROL = Me.ActiveControl

        'ｴﾗｰがない場合 or ﾀｶﾞ明細，CANCEL の場合

        If Not gblnChk_Cancel And _
           Not txt品番From.NnsErrValue Then

            ' Checks run only when the previous handler left gblnChk_Cancel False and this box
            ' reports no error. A blank entry is replaced with the text default for C_品番, and its
            ' name is looked up.
            If txt品番From.Text = vbNullString Then
                txt品番From.Text = gudt項目Data(C_品番).mstrInitFrom
                ' Val turns non-numeric brand text into 0 instead of throwing; for example,
                ' CInt(Val("12a")) gives 12.
                Me.lbl品番From.Text = fncHINBAN_Nm_Get(CInt(Val(Me.txtブランドFrom.Text)), txt品番From.Text)
                gblnErr_On = True
            Else

                ' The result array is replaced with one fresh element before Fnc品番_Get, and only
                ' element 0 is read back.
                gobjHinban.mudtHINBAN = New clsHINBAN.mclsHINBAN.Data(0) {}
                gobjHinban.mintKAISYA = gintIni会社
                gobjHinban.mintMAKER = CInt(txtブランドFrom.Text)
                gobjHinban.mstrHINBAN = txt品番From.Text.Trim
                ' On a hit, the season and item fields are filled from the part record and then
                ' disabled. In this file, only sub画面初期化 enables them again.
                If gobjHinban.Fnc品番_Get() Then
                    With gobjHinban
                        lbl品番From.Text = .mudtHINBAN(0).mstrHINBAN_Nm
                        txt季節From.Text = Format(.mudtHINBAN(0).mintKISETU, "#0")
                        lbl季節From.Text = fncKisetu_Nm_Get(.mudtHINBAN(0).mintKISETU)
                        txtアイテムFrom.Text = Format(.mudtHINBAN(0).mintITEM, "#0")
                        lblアイテムFrom.Text = fncBumon_Nm_Get(.mudtHINBAN(0).mintITEM)
                        Me.txt季節From.Enabled = False
                        Me.txtアイテムFrom.Enabled = False
                    End With
                Else
                    ' On a miss, focus is pulled back to this box and the error flag is raised.
                    Beep()
                    txt品番From.Focus()
                    gblnErr_On = True
                End If
            End If

            'Fromデータコピー
            If gblnFromTo Then
                ' The copy happens only when KeyDown set gblnFromTo for this entry.
                txt品番To.Text = txt品番From.Text
                Me.lbl品番To.Text = lbl品番From.Text
            End If
        End If
        ' gblnFromTo is cleared even when the checks were skipped, unlike the season From handler,
        ' which clears it only inside the checked branch.
        gblnFromTo = False

        ' This box's error state decides whether the next LostFocus handler runs its checks.
        gblnChk_Cancel = txt品番From.NnsErrValue

    End Sub

    Private Sub txt品番To_DoubleClick(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                          Handles txt品番To.DoubleClick

        subタグ処理()

    End Sub


    Private Sub txt品番To_LostFocus(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                           Handles txt品番To.LostFocus
        gblnErr_On = False
        gconCONTROL = Me.ActiveControl

        'ｴﾗｰがない場合 or ﾀｶﾞ明細，CANCEL の場合

        If Not gblnChk_Cancel And _
           Not txt品番To.NnsErrValue Then

            If txt品番To.Text = vbNullString Then
                txt品番To.Text = gudt項目Data(C_品番).mstrInitTo
                ' Unlike the From handler, the brand To text goes straight through CInt, so it
                ' must hold a numeric value here.
                Me.lbl品番To.Text = fncHINBAN_Nm_Get(CInt(Me.txtブランドTo.Text), txt品番To.Text)
                gblnErr_On = True

            Else
                Me.lbl品番To.Text = fncHINBAN_Nm_Get(CInt(Me.txtブランドTo.Text), txt品番To.Text)
            End If

        End If
        gblnChk_Cancel = txt品番To.NnsErrValue

    End Sub

    Private Sub txt品番From_KeyDown(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) _
                       Handles txt品番From.KeyDown

        ' With copy enabled, Enter or Home on a value other than "0" arms gblnFromTo, which the
        ' LostFocus handler then uses and clears.
        If gudt項目Data(C_品番).mintCopyFlag = 1 Then
            If e.KeyCode = Keys.Enter Or _
               e.KeyCode = Keys.Home Then
                'Fromからtoにコピー
                If txt品番From.Text IsNot Nothing AndAlso _
                   txt品番From.Text <> "0" Then

                    gblnFromTo = True

                End If

            End If
        End If


    End Sub

    Private Sub lbl品番_MouseClick(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles lbl品番.MouseClick

        ' When the To box is not in use, this focuses the From box and stores the fixed tag value
        ' on the now-active control before calling subタグ処理.
        If gudt項目Data(C_品番).mintToTxtFlag <> 1 Then
            Me.txt品番From.Focus()
            Me.ActiveControl.Tag = 16
            subタグ処理()
        End If
    End Sub


    Private Sub cbo品番From_DropDown(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo品番From.DropDown


    End Sub


    Private Sub cbo品番From_DropDownClosed(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                      Handles cbo品番From.DropDownClosed


    End Sub


    Private Sub cbo品番To_DropDown(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                   Handles cbo品番To.DropDown

    End Sub

    Private Sub cbo品番To_DropDownClosed(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                               Handles cbo品番To.DropDownClosed

    End Sub

    Private Sub cbo品番From_SelectionChangeCommitted(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo品番From.SelectionChangeCommitted


    End Sub


    Private Sub cbo品番To_SelectionChangeCommitted(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo品番To.SelectionChangeCommitted


    End Sub

    '========================================================================================
    '機能      : 季節 名称取得
    '========================================================================================
    Public Function fncKisetu_Nm_Get(ByVal lngCd As Long) As String
        Dim dr As DataRow
        Dim objDataRowFind(0) As Object
        Dim strNm As String = Nothing

        ' Returns Nothing without a lookup when the season flag is anything but 1.
        If gudt項目Data(C_季節).mintFlag <> 1 Then
            Exit Function

        End If

        ' The one-element key array matches a single-column primary key. DataRowCollection.Find
        ' throws if SeasonTable has no primary key, and returns Nothing when no row matches.
        objDataRowFind(0) = lngCd

        dr = SeasonTable.Rows.Find(objDataRowFind)

        If dr IsNot Nothing Then
            strNm = dr.Item("NM").ToString
        End If

        Return strNm
    End Function

    Private Sub txt季節From_DoubleClick(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                       Handles txt季節From.DoubleClick
        subタグ処理()

    End Sub


    '==============================================================================
    '処理名称:txt季節From_LostFocus
    '==============================================================================
    Private Sub txt季節From_LostFocus(ByVal sender As Object, _
                               ByVal e As System.EventArgs) _
                    Handles txt季節From.LostFocus

        ' Mirrors the part-number From handler, but the default is the Long value and the name
        ' comes from SeasonTable. CInt on the box text throws on non-numeric content.
        gblnErr_On = False
        gconCONTROL = Me.ActiveControl
        'ｴﾗｰがない場合 or ﾀｶﾞ明細，CANCEL の場合
        If Not gblnChk_Cancel And _
           Not txt季節From.NnsErrValue Then

            If txt季節From.Text = vbNullString Then
                txt季節From.Text = CStr(gudt項目Data(C_季節).mlngInitFrom)
                Me.lbl季節From.Text = fncKisetu_Nm_Get(CInt(Me.txt季節From.Text))
                gblnErr_On = True

            Else
                Me.lbl季節From.Text = fncKisetu_Nm_Get(CInt(Me.txt季節From.Text))

            End If

            'Fromデータコピー
            If gblnFromTo Then
                ' The text and the label are copied together, so To shows the same name without a
                ' second lookup.
                Me.txt季節To.Text = Me.txt季節From.Text
                Me.lbl季節To.Text = Me.lbl季節From.Text
            End If
            ' Cleared only when the checks ran, so an armed copy survives a skipped check and is
            ' used on the next LostFocus.
            gblnFromTo = False
        End If

        gblnChk_Cancel = txt季節From.NnsErrValue

    End Sub


    Private Sub txt季節To_DoubleClick(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                      Handles txt季節To.DoubleClick
        subタグ処理()

    End Sub


    '==============================================================================
    '処理名称:txt季節To_LostFocus
    '==============================================================================
    Private Sub txt季節To_LostFocus(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) _
                           Handles txt季節To.LostFocus

        ' Fills a blank entry, looks up the name, then compares From and To.
        gblnErr_On = False
        gconCONTROL = Me.ActiveControl
        'ｴﾗｰがない場合 or ﾀｶﾞ明細，CANCEL の場合
        If Not gblnChk_Cancel And _
           Not txt季節To.NnsErrValue Then


            If txt季節To.Text = vbNullString Then
                txt季節To.Text = CStr(gudt項目Data(C_季節).mlngInitTo)
                Me.lbl季節To.Text = fncKisetu_Nm_Get(CInt(Me.txt季節To.Text))
                gblnErr_On = True

            Else
                Me.lbl季節To.Text = fncKisetu_Nm_Get(CInt(Me.txt季節To.Text))

            End If
            '-------------------------------
            'From To データーの逆転チェック
            If (CInt(txt季節From.Text) > CInt(txt季節To.Text)) Then
                Dim objCommDB As clsCommDB.mclsCommDB = gobjCommDB
                If objCommDB.FncGET_MSG(16, 16) Then
                    CntFP.mcntFPstrMsg = objCommDB.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
                txt季節To.Focus()
                gblnErr_On = True
                objCommDB = Nothing
            Else
                ' A valid range clears any earlier reversal message and redraws the panel.
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                gblnErr_On = False
            End If

        End If

        gblnChk_Cancel = txt季節To.NnsErrValue

    End Sub


    Private Sub txt季節From_KeyDown(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles txt季節From.KeyDown


        If gudt項目Data(C_季節).mintCopyFlag = 1 Then
            ' Unlike the part-number box, only Enter arms the copy, and a blank box leaves the
            ' flag unchanged.
            If e.KeyCode = Keys.Enter Then

                If txt季節From.Text = vbNullString Then
                    Exit Sub
                End If

                'Fromからtoにコピー
                If txt季節From.Text <> "0" Then
                    gblnFromTo = True

                End If

            End If
        End If


    End Sub

    Private Sub lbl季節_MouseClick(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.MouseEventArgs) _
              Handles lbl季節.MouseClick

        If gudt項目Data(C_季節).mintFlag = 10 Or _
           gudt項目Data(C_季節).mintFlag = 11 Then
            '複数選択
            Exit Sub
        End If
        ' The test is = 0 here, so any non-zero value, not only 1, disables the label click.
        If gudt項目Data(C_季節).mintToTxtFlag = 0 Then
            Me.txt季節From.Focus()
            Me.ActiveControl.Tag = 37
            subタグ処理()
        End If
    End Sub

    Private Sub cbo季節From_DropDown(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo季節From.DropDown

        ' The current size goes into fields shared with the To combo; DropDownClosed restores from
        ' them, so one open/close pair must finish before another starts.
        intSaveComboBoxWidth = Me.cbo季節From.Width
        intSaveComboBoxHeight = Me.cbo季節From.Height

        ' Stretches the combo left over the text box while keeping its right edge. For a text box
        ' at Left 100 and a combo at Left 160 with Width 20, the new bounds start at 100 with
        ' width 80 and the text box's height.
        cbo季節From.SetBounds(txt季節From.Left, txt季節From.Top, _
                               cbo季節From.Left + _
                               cbo季節From.Width - _
                               txt季節From.Left, _
                               Me.txt季節From.Height)

        Me.cbo季節From.MaxDropDownItems = 10
    End Sub


    Private Sub cbo季節From_DropDownClosed(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                      Handles cbo季節From.DropDownClosed

        ' Puts the combo back 1 pixel right of the text box's right edge with the saved size, not
        ' at its previous Left value.
        Me.cbo季節From.SetBounds(txt季節From.Left + _
                                      txt季節From.Width + 1, _
                                      txt季節From.Top, _
                                      intSaveComboBoxWidth, _
                                      intSaveComboBoxHeight)
        Me.cbo季節From.Refresh()

        ' Closing the From list moves on to the season To box.
        txt季節To.Focus()

    End Sub


    Private Sub cbo季節To_DropDown(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                   Handles cbo季節To.DropDown

        intSaveComboBoxWidth = Me.cbo季節To.Width
        intSaveComboBoxHeight = Me.cbo季節To.Height

        cbo季節To.SetBounds(txt季節To.Left, txt季節To.Top, _
                               cbo季節To.Left + _
                               cbo季節To.Width - _
                               txt季節To.Left, _
                               Me.txt季節To.Height)

        Me.cbo季節To.MaxDropDownItems = 10
    End Sub

    Private Sub cbo季節To_DropDownClosed(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                               Handles cbo季節To.DropDownClosed

        Me.cbo季節To.SetBounds(txt季節To.Left + _
                                     txt季節To.Width + 1, _
                                     txt季節To.Top, _
                                     intSaveComboBoxWidth, _
                                     intSaveComboBoxHeight)
        Me.cbo季節To.Refresh()

        txt季節To.Focus()
        ' Focus goes to the To box first, so SelectNextControl (forward, tab stops only, nested,
        ' wrapping) lands on the field after it.
        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

    End Sub

    Private Sub cbo季節From_SelectionChangeCommitted(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo季節From.SelectionChangeCommitted


        ' SelectedIndex is used directly as a row position, so the combo items must be in
        ' SeasonTable row order; an index of -1 would throw.
        Dim dr As DataRow = SeasonTable.Rows(cbo季節From.SelectedIndex)

        Me.txt季節From.Text = Format(CInt(dr("CD")), "#0")
        lbl季節From.Text = CStr(dr("NM"))

        ' The copy happens at once on selection, without waiting for gblnFromTo.
        If gudt項目Data(C_季節).mintCopyFlag = 1 Then
            'FromからToにコピー
            Me.txt季節To.Text = Me.txt季節From.Text
            Me.lbl季節To.Text = Me.lbl季節From.Text

        End If

    End Sub

    Private Sub cbo季節To_SelectionChangeCommitted(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                       Handles cbo季節To.SelectionChangeCommitted


        Dim dr As DataRow = SeasonTable.Rows(cbo季節To.SelectedIndex)

        Me.txt季節To.Text = Format(CInt(dr("CD")), "#0")
        lbl季節To.Text = CStr(dr("NM"))


    End Sub


    '========================================================================================
    '機能      : 画面の初期化を行う
    '
    '返り値    : なし
    '========================================================================================
    Private Sub sub画面初期化()
        ' The store range is reset only in all-stores mode; otherwise the store boxes keep their
        ' current contents.
        If gintIni処理店舗 = C_AllTenpo Then
            Me.txt店舗From.Text = Format(gudt項目Data(C_店舗).mlngInitFrom, "#0")
            Me.txt店舗To.Text = Format(gudt項目Data(C_店舗).mlngInitTo, "#0")
            Me.lbl店舗From.Text = Nothing
            Me.lbl店舗To.Text = Nothing
        End If
        Me.txt商品From.Text = Format(gudt項目Data(C_商品).mlngInitFrom, "#0")
        Me.lbl商品From.Text = Nothing
        Me.txt商品To.Text = Format(gudt項目Data(C_商品).mlngInitTo, "#0")
        Me.lbl商品To.Text = Nothing

        Me.txtブランドFrom.Text = Format(gudt項目Data(C_ブランド).mlngInitFrom, "#0")
        Me.lblブランドFrom.Text = Nothing
        Me.txtブランドTo.Text = Format(gudt項目Data(C_ブランド).mlngInitTo, "#0")
        Me.lblブランドTo.Text = Nothing

        ' The part number takes its trimmed text defaults, while the other ranges format the Long
        ' defaults with "#0".
        Me.txt品番From.Text = gudt項目Data(C_品番).mstrInitFrom.Trim
        Me.lbl品番From.Text = Nothing
        Me.txt品番To.Text = gudt項目Data(C_品番).mstrInitTo.Trim
        Me.lbl品番To.Text = Nothing

        Me.txt季節From.Text = Format(gudt項目Data(C_季節).mlngInitFrom, "#0")
        Me.lbl季節From.Text = Nothing
        Me.txt季節To.Text = Format(gudt項目Data(C_季節).mlngInitTo, "#0")
        Me.lbl季節To.Text = Nothing

        Me.txtアイテムFrom.Text = Format(gudt項目Data(C_アイテム).mlngInitFrom, "#0")
        Me.lblアイテムFrom.Text = Nothing
        Me.txtアイテムTo.Text = Format(gudt項目Data(C_アイテム).mlngInitTo, "#0")
        Me.lblアイテムTo.Text = Nothing

        Me.rbn1_2.Checked = True
        ' Re-enables every range box, including the season and item boxes that a successful part
        ' lookup disables.
        Me.txt商品From.Enabled = True
        Me.txt商品To.Enabled = True
        Me.txtブランドFrom.Enabled = True
        Me.txtブランドTo.Enabled = True
        Me.txt品番From.Enabled = True
        Me.txt品番To.Enabled = True
        Me.txt季節From.Enabled = True
        Me.txt季節To.Enabled = True
        Me.txtアイテムFrom.Enabled = True
        Me.txtアイテムTo.Enabled = True

        '-------------------------------

        Me.CntFP.mcntFPintF_FUNC(F終了) = True
        Me.CntFP.mcntFPintF_FUNC(F中止) = True
        Me.CntFP.mcntFPintF_FUNC(F表示) = True
        Me.CntFP.mcntFPintF_FUNC(F担当) = True
        Me.CntFP.mcntFPintF_FUNC(F設定) = True

        Me.CntFP.mcntFPstrMsg = ""
        'ファンクションラインの表示
        Me.CntFP.cntsubFP_Disp(5)


        ' Focus starts at the store From box when it is enabled, otherwise at the product From
        ' box.
        If Me.txt店舗From.Enabled Then
            txt店舗From.Focus()

        Else
            txt商品From.Focus()
        End If


    End Sub

#End Region


End Class
