' This partial class wires the form's keyboard handling, its function-key commands and its
' shutdown around shared global objects. Keys pressed on the form are either handled as focus
' moves or passed to the CntFP panel as a function-key number. The panel raises cntFkey_Down,
' which is handled here to close the form, reset the screen, open dialogs or run the display
' command. The display command checks the store, brand and item inputs and may look up the item to
' get a size number. That number picks one of two modal result forms, and the close handler writes
' settings back to gobjCommDB before releasing the globals.
Partial Public Class mFrmSK5017
    Inherits System.Windows.Forms.Form

#Region "コントロール"
    Public WithEvents txtアイテムFrom As NnsTextBox.NnsTextBox
    Public WithEvents lblアイテム As System.Windows.Forms.Label
    Public WithEvents gbox_rbn_1 As System.Windows.Forms.GroupBox
    Public WithEvents rbn1_3 As System.Windows.Forms.RadioButton
    Public WithEvents rbn1_2 As System.Windows.Forms.RadioButton
    Public WithEvents rbn1_1 As System.Windows.Forms.RadioButton
    Public WithEvents lbl店舗から As System.Windows.Forms.Label
    Public WithEvents lbl店舗To As System.Windows.Forms.Label
    Public WithEvents cbo店舗To As System.Windows.Forms.ComboBox
    Public WithEvents txt店舗To As NnsTextBox.NnsTextBox
    Public WithEvents lbl店舗From As System.Windows.Forms.Label
    Public WithEvents cbo店舗From As System.Windows.Forms.ComboBox
    Public WithEvents txt店舗From As NnsTextBox.NnsTextBox
    Public WithEvents lbl店舗 As System.Windows.Forms.Label
    Public WithEvents lbl店舗名群 As System.Windows.Forms.Label
    Public WithEvents lbl基準日 As System.Windows.Forms.Label
    Public WithEvents txt基準日 As NnsTextBox.NnsTextBox
#End Region

#Region "メンバー変数"

#End Region

#Region "クラスイベント"
    Private Sub mFrmSK5017_FormClosed(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                      Handles Me.FormClosed
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '  機能：フォームの終了処理
        '  引数：sender =  呼出し元のオブジェクト
        '        e      =  終了イベント情報
        '  戻値：無し
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        'システム環境XML更新
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "#0")
        ' The settings are copied into the XML object before psb共通終了 runs and before gobjCommDB is
        ' set to Nothing below; after that point these assignments would have no object to write
        ' to.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        ' 共通、終了処理  ********************************************************************************
        gobjCommDB.psb共通終了()    'CommonDBのオブジェクト抹消

        'DBクローズ
        If mblnDBOpen = True Then
            ' The connection is closed only when mblnDBOpen is True, and it is still reached
            ' through gobjCommDB after psb共通終了, so that call must not clear mcnnMate.
            gobjCommDB.mcnnMate.Close()
        End If


        'このアプリケーション用オブジェクト抹消
        gobjCommDB = Nothing
        ' Only the references are cleared here; none of these objects is disposed in this handler.
        gobjSystm = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        ProductObj = Nothing
        gobjMaker = Nothing
        gobjSName = Nothing
        gobjHinban = Nothing

        gFrmMs_Get = Nothing


        PrintRangeFormObj = Nothing

        gFrm集計明細 = Nothing


        gFrm店舗選択 = Nothing

    End Sub

    Private Sub mFrmSK5017_KeyDown(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.KeyEventArgs) _
                Handles Me.KeyDown
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '  機能：フォームのキーダウンイベント
        '  引数：sender = KeyDownNイベント情報
        '        e      =  "
        '  戻値：無し
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If e.KeyCode = Keys.ShiftKey Then
            ' Shift down switches the panel to display mode 2 and Shift up (KeyUp) returns it to
            ' mode 1; Exit Sub keeps Shift out of the branches below.
            CntFP.cntsubFP_Disp(2)
            Exit Sub
        End If

        If Keys.F1 <= e.KeyCode And e.KeyCode <= Keys.F24 Then       'Ｆキー処理
            ' Keys.F1 is 112, so subtracting 111 turns F1 to F24 into 1 to 24; for example F3
            ' (114) is passed as 3.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)

        ElseIf e.KeyCode = Keys.Home Then
            subタグ処理()

        ElseIf e.KeyCode = Keys.Up Then '↑キー
            ' The fourth and fifth arguments let focus enter nested controls and wrap from the
            ' first control to the last; Down does the same forwards.
            Me.SelectNextControl(Me.ActiveControl, False, True, True, True)

        ElseIf e.KeyCode = Keys.Down Then '↓キー
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        ElseIf e.KeyCode = Keys.PageUp Then     'UP
            ' PageUp focuses the control just before txt商品From in tab order; PageDown (next
            ' branch) focuses the one just before gbox_rbn_1.
            Me.SelectNextControl(txt商品From, False, True, True, True)
        ElseIf e.KeyCode = Keys.PageDown Then     'Down
            Me.SelectNextControl(gbox_rbn_1, False, True, True, True)

        ElseIf e.KeyCode = Keys.Enter Then      'Enter key

            ' Enter only clears gblnChk_Cancel; the F担当 command sets it to True before calling
            ' subHome_Key_Down.
            gblnChk_Cancel = False

        End If


    End Sub
    Private Sub mFrmSK5017_KeyUp(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyUp
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '  機能：フォームのキーアップイベント
        '  引数：Sender =  KeyUpNイベント情報
        '        e      =  "
        '  戻値：無し
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
            Exit Sub
        End If

    End Sub
#End Region

#Region "ファンクションキー"
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) _
            Handles CntFP.cntFkey_Down
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '  機能：Fキーイベント処理
        '  引数：e = ファンクションキー番号
        '  戻値：無し
        ' 備考：各ファンクション毎の処理をここに記述する。
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim iKensu As Integer 'UPDATE_2010/04/21
        Dim i As Integer
        Dim blnFind As Boolean
        Dim objFrm As Frm店別色別売上在庫数 'ADD 20130706_①
        Dim objFrm2 As Frm店別SKU別売上在庫数 'ADD 20130706_①

        Cursor.Current = Cursors.WaitCursor

        Select Case e
            Case F終了              '終了（Ｆ１）
                ' Closing raises FormClosed, so the settings write-back and global cleanup above
                ' run from here.
                Call Me.Close()

            Case F中止 '画面再表示（Ｆ３）
                Call sub画面初期化()
            Case F表示             '画面印刷（Ｆ１２）
                CntFP.mcntFPstrMsg = ""
                ' The message is cleared and mode 5 is shown first. Each failed check below
                ' fetches a message, joins its two parts, shows mode 5 again and leaves the
                ' Select.
                Call CntFP.cntsubFP_Disp(5)
                ' In all-store mode with store flag 10 or 11, stores come from the selection
                ' form's groups. Otherwise the typed store code must be non-zero, and Val gives 0
                ' for empty or non-numeric text, so a blank store field shows message 103/60.
                If gintIni処理店舗 = C_AllTenpo And _
                   (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
                    If gFrm店舗選択.mudtGROUP_SET Is Nothing = True Then
                        gobjCommDB.FncGET_MSG(103, 60)
                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                        Call CntFP.cntsubFP_Disp(5)
                        Exit Select
                    End If

                    iKensu = 0 'UPDATE_2010/04/16

                    For i = 0 To gFrm店舗選択.mudtGROUP_SET.Length - 1
                        If gFrm店舗選択.mudtGROUP_SET(i).blnGSEL = True Then
                            iKensu = iKensu + 1
                        End If
                    Next

                Else
                    If Val(txt店舗From.Text) = 0 Then
                        gobjCommDB.FncGET_MSG(103, 60)
                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                        Call CntFP.cntsubFP_Disp(5)
                        Exit Select
                    End If
                End If

                ' Brand and item number are both required. The item number is trimmed first, so "
                ' " counts as empty and shows message 17/0.
                If Val(txtブランドFrom.Text) = 0 Or Len(txt品番From.Text.TrimEnd) = 0 Then
                    gobjCommDB.FncGET_MSG(17, 0)
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                    Call CntFP.cntsubFP_Disp(5)
                    Exit Select
                End If

                If Val(txt商品From.Text) = 0 Then
                    ' A one-element array is built so every lookup uses index 0. Company and item
                    ' number are set once, and only the store is changed for each attempt.
                    ProductObj.mudtSYOHN = New clsSYOHN.ProductService.Data(0) {}
                    ProductObj.mudtSYOHN(0).mintKAISYA = gintIni会社
                    ProductObj.mudtSYOHN(0).mstrHINBAN = txt品番From.Text.TrimEnd

                    If gintIni処理店舗 = C_AllTenpo And _
                      (gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11) Then
                        If gFrm店舗選択.mudtGROUP_SET Is Nothing = True Then
                            gobjCommDB.FncGET_MSG(103, 60)
                            CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                            Call CntFP.cntsubFP_Disp(5)
                            Exit Select
                        End If

                        ' The chosen stores are tried in order and the loop stops at the first one
                        ' where the item is found.
                        For i = 0 To gFrm店舗選択.mudtTENPO_SET.Length - 1
                            If gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = False Then Continue For
                            ' A store is tried only if its blnTSEL flag is set, using its intCd as
                            ' the store code.
                            ProductObj.mudtSYOHN(0).mintTENPO = gFrm店舗選択.mudtTENPO_SET(i).intCd

                            blnFind = ProductObj.fnc品番検索()
                            If blnFind = True Then Exit For
                        Next
                    Else
                        If CInt(txt店舗From.Text) = 0 Then
                            gobjCommDB.FncGET_MSG(103, 60)
                            CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                            Call CntFP.cntsubFP_Disp(5)
                            Exit Select
                        End If

                        ProductObj.mudtSYOHN(0).mintTENPO = CInt(txt店舗From.Text)
                        blnFind = ProductObj.fnc品番検索()
                    End If

                    ' When no store finds the item, no result screen opens (message 15/0).
                    If blnFind = True Then
                        ' The size number of the found record is stored in the global gSizeNo,
                        ' which the check below uses to choose the result form.
                        gSizeNo = ProductObj.mudtSYOHN(0).mintSIZENO
                    Else
                        gobjCommDB.FncGET_MSG(15, 0)
                        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2
                        Call CntFP.cntsubFP_Disp(5)
                        Exit Select
                    End If
                End If

                ' A size number of 0 opens the per-colour screen and anything else opens the
                ' per-size screen; when a product code was entered, gSizeNo was set as the code
                ' was looked up.
                If gSizeNo = 0 Then
                    'UPDATE_START 2010/02/22
                    objFrm = New Frm店別色別売上在庫数()
                    ' ShowDialog blocks until the result form closes. The form is then disposed
                    ' and this screen is reset.
                    objFrm.ShowDialog()
                    objFrm.Dispose()

                    Call sub画面初期化()
                    'UPDATE_END 2010/02/22
                Else
                    'UPDATE_START 2010/02/22
                    objFrm2 = New Frm店別SKU別売上在庫数()
                    objFrm2.ShowDialog()
                    objFrm2.Dispose()

                    Call sub画面初期化()
                    'UPDATE_END 2010/02/22
                End If
            Case F担当             'データ呼出（Ｆ１３）
                'UPDATE_START 2010/02/19
                gblnChk_Cancel = True
                ' The staff-change tag is stored globally and also passed to subHome_Key_Down,
                ' with gblnChk_Cancel set to True first.
                gintTag = C_担当者変更
                subHome_Key_Down(gintTag)
                'UPDATE_END2010/02/19

                CntFP.cntsubFP_Disp(1)
            Case F設定             '設定（Ｆ１７）
                ' The settings dialog runs modally and is disposed, then the panel returns to mode
                ' 1.
                Dim objForm As FrmSK5017_設定 = New FrmSK5017_設定
                objForm.ShowDialog()
                objForm.Dispose()
                objForm = Nothing

                CntFP.cntsubFP_Disp(1)

        End Select

        ' Exit Select only leaves the Select block, so the default cursor is restored and focus is
        ' reset here even when a check above fails.
        Cursor.Current = Cursors.Default

        'フォーカスを活性化
        Call Me.SelectNextControl(CntFP, False, True, True, True)
        e = Nothing

    End Sub
#End Region

End Class
