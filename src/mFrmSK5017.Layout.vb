' Lays out the search-condition area of the form from per-item settings held in gudt項目Data and
' radio-group settings held in gudtRadioB項目Data, with all of the work done in sub画面情報設定. Each item
' follows the same pattern: hide every one of its controls, then, only when its display flag is
' nonzero, place the caption at the configured X/Y and chain the code box, combo box, 「から」 label
' and To controls to its right with a one-pixel gap. The settings arrays must already be filled
' before the method runs, and controls of disabled items stay hidden. Store, product, brand, part
' number, season and item are range-capable, the base date is a single box, and the radio group is
' placed last.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.BaseGrid
Imports MultiRow = GrapeCity.Win.MultiRow


Partial Public Class mFrmSK5017
    Inherits Form

    ''' <summary>
    ''' Nothing is returned; the result is the visibility, position, size, tab order and initial
    ''' text of the condition controls. Because every control is hidden before its flag is checked,
    ''' running this again with changed settings leaves no stale control showing.
    ''' </summary>
    Private Sub sub画面情報設定()

        'ラベル非表示・テキストボックス非表示・コンボボックス非表示にする。
        'グループボックス非表示・ラジオボタン非表示にする。
        Dim i As Integer

        '店舗
        lbl店舗.Visible = False
        ' Hide the whole store group up front, so an item whose flag is 0 shows nothing at all.
        txt店舗From.Visible = False
        cbo店舗From.Visible = False
        lbl店舗From.Visible = False
        lbl店舗から.Visible = False
        txt店舗To.Visible = False
        cbo店舗To.Visible = False
        lbl店舗To.Visible = False
        lbl店舗名群.Visible = False

        ' The C_ constants select which settings entry drives each group of controls.
        i = C_店舗

        'USER.INIの
        '[SK5017]項目　店舗　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lbl店舗.Top = gudt項目Data(i).mintPosY
                ' Only the caption takes the configured X, and every other control in the row is
                ' placed relative to the caption's right edge, so moving the caption moves the
                ' whole row.
                lbl店舗.Left = gudt項目Data(i).mintPosX
                lbl店舗.Text = gudt項目Data(i).mstrName.Trim
                lbl店舗.Visible = True

                ' The store group-name mode is chosen only when all stores are processed and the
                ' flag is 10 or 11. A flag of 10 with a single-store setting falls to the
                ' code-entry branch instead.
                If gintIni処理店舗 = C_AllTenpo And _
                    (gudt項目Data(i).mintFlag = 10 Or gudt項目Data(i).mintFlag = 11) Then
                    '群の場合

                    'コードFROM
                    lbl店舗名群.Top = gudt項目Data(i).mintPosY
                    ' One-pixel gap after the caption, e.g. caption Left 10 and Width 80 place
                    ' this at 91.
                    lbl店舗名群.Left = lbl店舗.Left + lbl店舗.Width + 1
                    'テキストボックス*1 + コンボボックス*1 + 隙間*1 + ラベル幅
                    lbl店舗名群.Width = txt店舗From.Width + cbo店舗From.Width + 1 + C_Width
                    ' Cleared here and left empty; the group name is filled elsewhere.
                    lbl店舗名群.Text = vbNullString
                    lbl店舗名群.Visible = True

                Else
                    '範囲/単品/無しの場合

                    'コードFROM
                    txt店舗From.Top = gudt項目Data(i).mintPosY
                    txt店舗From.Left = lbl店舗.Left + lbl店舗.Width + 1
                    ' TabStop is a Boolean taking an Integer setting, so 0 gives False and any
                    ' other value gives True.
                    txt店舗From.TabStop = gudt項目Data(i).mintTabStop
                    ' The From box takes the configured index and the To box below takes the index
                    ' plus one, so From is reached first on Tab.
                    txt店舗From.TabIndex = gudt項目Data(i).mintIndex
                    ' Byte limit for input taken from the settings entry.
                    txt店舗From.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                    ' Format with "#0" writes the stored number with at least one digit, e.g. 0
                    ' becomes "0" and 123 becomes "123", so the box never starts blank.
                    txt店舗From.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                    txt店舗From.Visible = True

                    'コンボボックスFROM
                    cbo店舗From.Top = gudt項目Data(i).mintPosY
                    ' The combo sits right after the code box: text Left 91 and Width 50 give 142.
                    cbo店舗From.Left = txt店舗From.Left + txt店舗From.Width + 1
                    cbo店舗From.Visible = True

                    'タテ積み表示
                    If CBool(gudt項目Data(i).mintToTxtFlag) And gintIni処理店舗 = C_AllTenpo Then

                        '「から」ラベル
                        lbl店舗から.Top = gudt項目Data(i).mintPosY
                        ' 「から」 follows the From combo on the same row, and the To code box and
                        ' combo then follow it.
                        lbl店舗から.Left = cbo店舗From.Left + cbo店舗From.Width + 1
                        lbl店舗から.Visible = True

                        'コードTo
                        txt店舗To.Top = gudt項目Data(i).mintPosY
                        txt店舗To.Left = lbl店舗から.Left + lbl店舗から.Width + 1
                        txt店舗To.TabStop = gudt項目Data(i).mintTabStop
                        txt店舗To.TabIndex = gudt項目Data(i).mintIndex + 1
                        txt店舗To.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                        txt店舗To.Text = Format(gudt項目Data(i).mlngInitTo, "#0")
                        txt店舗To.Visible = True

                        'コンボボックスTo
                        cbo店舗To.Top = gudt項目Data(i).mintPosY
                        cbo店舗To.Left = txt店舗To.Left + txt店舗To.Width + 1
                        cbo店舗To.Visible = True

                        'コードFromラベル
                        lbl店舗From.Top = gudt項目Data(i).mintPosY + txt店舗From.Height + 1
                        lbl店舗From.Left = txt店舗From.Left
                        lbl店舗From.Width = txt店舗From.Width + cbo店舗From.Width + 1
                        lbl店舗From.Text = vbNullString
                        lbl店舗From.Visible = True

                        'コードToラベル
                        lbl店舗To.Top = gudt項目Data(i).mintPosY + txt店舗To.Height + 1
                        lbl店舗To.Left = txt店舗To.Left
                        lbl店舗To.Width = txt店舗To.Width + cbo店舗From.Width + 1
                        lbl店舗To.Text = vbNullString
                        lbl店舗To.Visible = True

                    Else

                        'コンボボックスから「から」は使用しないのでラベルに切り替える
                        lbl店舗From.Top = gudt項目Data(i).mintPosY
                        lbl店舗From.Left = cbo店舗From.Left + cbo店舗From.Width + 1
                        ' C_Width is the fixed width used for the name label on this row.
                        lbl店舗From.Width = C_Width
                        lbl店舗From.Height = txt店舗From.Height
                        lbl店舗From.Font = txt店舗From.Font
                        lbl店舗From.Text = vbNullString
                        lbl店舗From.Visible = True

                    End If

                End If

            End If

        End With

        '商品
        lbl商品.Visible = False
        ' The product group hides its combos here, and the code that follows never shows them
        ' again.
        txt商品From.Visible = False
        cbo商品From.Visible = False
        lbl商品From.Visible = False
        lbl商品から.Visible = False
        txt商品To.Visible = False
        cbo商品To.Visible = False
        lbl商品To.Visible = False

        ' Product setup differs from store setup: there is no group mode, and the code box absorbs
        ' the combo's space.
        i = C_商品

        'USER.INIの
        '[SK5017]項目　商品　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lbl商品.Top = gudt項目Data(i).mintPosY
                lbl商品.Left = gudt項目Data(i).mintPosX
                lbl商品.Text = gudt項目Data(i).mstrName.Trim
                lbl商品.Visible = True

                'コードFROM
                txt商品From.Top = gudt項目Data(i).mintPosY
                txt商品From.Left = lbl商品.Left + lbl商品.Width + 1
                'テキストボックス*1 + コンボボックス*1 + 隙間*1
                txt商品From.Width = txt商品From.Width + cbo商品From.Width + 1
                txt商品From.TabStop = gudt項目Data(i).mintTabStop
                txt商品From.TabIndex = gudt項目Data(i).mintIndex
                txt商品From.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                txt商品From.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                txt商品From.Visible = True

                ' Integer flag used as a condition: any nonzero value shows the To range.
                If gudt項目Data(i).mintToTxtFlag Then
                    'タテ積み表示

                    '「から」ラベル
                    lbl商品から.Top = gudt項目Data(i).mintPosY
                    ' With no visible combo, 「から」 follows the widened code box directly.
                    lbl商品から.Left = txt商品From.Left + txt商品From.Width + 1
                    lbl商品から.Visible = True

                    'コードTo
                    txt商品To.Top = gudt項目Data(i).mintPosY
                    txt商品To.Left = lbl商品から.Left + lbl商品から.Width + 1
                    'テキストボックス*1 + コンボボックス*1 + 隙間*1
                    txt商品To.Width = txt商品To.Width + cbo商品To.Width + 1
                    txt商品To.TabStop = gudt項目Data(i).mintTabStop
                    txt商品To.TabIndex = gudt項目Data(i).mintIndex + 1
                    txt商品To.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                    txt商品To.Text = Format(gudt項目Data(i).mlngInitTo, "#0")
                    txt商品To.Visible = True

                    'コードFromラベル
                    lbl商品From.Top = gudt項目Data(i).mintPosY + txt商品From.Height + 1
                    lbl商品From.Left = txt商品From.Left
                    ' Widths match the widened boxes, which already include the combo space, so
                    ' nothing further is added here.
                    lbl商品From.Width = txt商品From.Width
                    lbl商品From.Text = vbNullString
                    lbl商品From.Visible = True

                    'コードToラベル
                    lbl商品To.Top = gudt項目Data(i).mintPosY + txt商品To.Height + 1
                    lbl商品To.Left = txt商品To.Left
                    lbl商品To.Width = txt商品To.Width
                    lbl商品To.Text = vbNullString
                    lbl商品To.Visible = True

                Else

                    'コンボボックスから「から」は使用しないのでラベルに切り替える
                    lbl商品From.Top = gudt項目Data(i).mintPosY
                    ' Single-code mode: the name label follows the widened code box on the same
                    ' row.
                    lbl商品From.Left = txt商品From.Left + txt商品From.Width + 1
                    lbl商品From.Width = C_Width
                    lbl商品From.Height = txt商品From.Height
                    lbl商品From.Font = txt商品From.Font
                    lbl商品From.Text = vbNullString
                    lbl商品From.Visible = True

                End If

            End If

        End With

        'ブランド
        lblブランド.Visible = False
        ' The brand group keeps visible combo boxes, like stores but without the all-stores
        ' condition or group mode.
        txtブランドFrom.Visible = False
        cboブランドFrom.Visible = False
        lblブランドFrom.Visible = False
        lblブランドから.Visible = False
        txtブランドTo.Visible = False
        cboブランドTo.Visible = False
        lblブランドTo.Visible = False

        ' The brand settings entry drives all of the following brand placement.
        i = C_ブランド

        'USER.INIの 
        '[SK5017]項目　ブランド　表示フラグが0以外の時 
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lblブランド.Top = gudt項目Data(i).mintPosY
                lblブランド.Left = gudt項目Data(i).mintPosX
                lblブランド.Text = gudt項目Data(i).mstrName.Trim
                lblブランド.Visible = True

                'コードFROM
                txtブランドFrom.Top = gudt項目Data(i).mintPosY
                txtブランドFrom.Left = lblブランド.Left + lblブランド.Width + 1
                ' The same Integer-to-Boolean conversion applies as for the other code boxes.
                txtブランドFrom.TabStop = gudt項目Data(i).mintTabStop
                txtブランドFrom.TabIndex = gudt項目Data(i).mintIndex
                txtブランドFrom.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                txtブランドFrom.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                txtブランドFrom.Visible = True

                'コンボボックスFROM
                cboブランドFrom.Top = gudt項目Data(i).mintPosY
                ' The combo follows the code box with a one-pixel gap.
                cboブランドFrom.Left = txtブランドFrom.Left + txtブランドFrom.Width + 1
                cboブランドFrom.Visible = True

                'タテ積み表示
                If gudt項目Data(i).mintToTxtFlag Then

                    '「から」ラベル
                    lblブランドから.Top = gudt項目Data(i).mintPosY
                    lblブランドから.Left = cboブランドFrom.Left + txtブランドFrom.Width + 1
                    lblブランドから.Visible = True

                    'コードTo
                    txtブランドTo.Top = gudt項目Data(i).mintPosY
                    txtブランドTo.Left = lblブランドから.Left + txtブランドTo.Width + 1
                    txtブランドTo.TabStop = gudt項目Data(i).mintTabStop
                    txtブランドTo.TabIndex = gudt項目Data(i).mintIndex + 1
                    txtブランドTo.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                    ' The initial To value comes from the numeric setting formatted with "#0".
                    txtブランドTo.Text = Format(gudt項目Data(i).mlngInitTo, "#0")
                    txtブランドTo.Visible = True

                    'コンボボックスTO
                    cboブランドTo.Top = gudt項目Data(i).mintPosY
                    cboブランドTo.Left = txtブランドTo.Left + txtブランドTo.Width + 1
                    cboブランドTo.Visible = True

                    'コードFromラベル
                    lblブランドFrom.Top = gudt項目Data(i).mintPosY + txtブランドFrom.Height + 1
                    lblブランドFrom.Left = txtブランドFrom.Left
                    ' The From label spans the code box, one-pixel gap and combo below them.
                    lblブランドFrom.Width = txtブランドFrom.Width + cboブランドFrom.Width + 1
                    lblブランドFrom.Text = vbNullString
                    lblブランドFrom.Visible = True

                    'コードToラベル
                    lblブランドTo.Top = gudt項目Data(i).mintPosY + txtブランドTo.Height + 1
                    lblブランドTo.Left = txtブランドTo.Left
                    lblブランドTo.Width = txtブランドTo.Width + cboブランドTo.Width + 1
                    lblブランドTo.Text = vbNullString
                    lblブランドTo.Visible = True

                Else

                    'コンボボックスから「から」は使用しないのでラベルに切り替える
                    lblブランドFrom.Top = gudt項目Data(i).mintPosY
                    ' Without a range, the name label follows the combo on the same row with the
                    ' text box's font and height.
                    lblブランドFrom.Left = cboブランドFrom.Left + cboブランドFrom.Width + 1
                    lblブランドFrom.Width = C_Width
                    lblブランドFrom.Font = txtブランドFrom.Font
                    lblブランドFrom.Height = txtブランドFrom.Height
                    lblブランドFrom.Text = vbNullString
                    lblブランドFrom.Visible = True

                End If

            End If

        End With

        '品番
        lbl品番.Visible = False
        ' The part-number group is laid out like the product group: combos stay hidden and code
        ' boxes are widened.
        txt品番From.Visible = False
        cbo品番From.Visible = False
        lbl品番From.Visible = False
        lbl品番から.Visible = False
        txt品番To.Visible = False
        cbo品番To.Visible = False
        lbl品番To.Visible = False

        ' The part-number settings entry drives all of the following part-number placement.
        i = C_品番

        'USER.INIの
        '[SK5017]項目　品番　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lbl品番.Top = gudt項目Data(i).mintPosY
                lbl品番.Left = gudt項目Data(i).mintPosX
                lbl品番.Text = gudt項目Data(i).mstrName.Trim
                lbl品番.Visible = True

                'コードFROM
                txt品番From.Top = gudt項目Data(i).mintPosY
                txt品番From.Left = lbl品番.Left + lbl品番.Width + 1
                'テキストボックス*1 + コンボボックス*1 + 隙間*1
                txt品番From.Width = txt品番From.Width + cbo品番From.Width + 1
                txt品番From.TabStop = gudt項目Data(i).mintTabStop
                txt品番From.TabIndex = gudt項目Data(i).mintIndex
                txt品番From.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                ' Unlike the numeric items, part number starts from the trimmed string setting, so
                ' leading zeros or letters in the configured value are kept as written.
                txt品番From.Text = gudt項目Data(i).mstrInitFrom.Trim
                txt品番From.Visible = True

                ' Nonzero stacked flag shows the To box, 「から」 label and the name labels under both
                ' boxes.
                If gudt項目Data(i).mintToTxtFlag Then
                    'タテ積み表示

                    '「から」ラベル
                    lbl品番から.Top = gudt項目Data(i).mintPosY
                    lbl品番から.Left = txt品番From.Left + txt品番From.Width + 1
                    lbl品番から.Visible = True

                    'コードTo
                    txt品番To.Top = gudt項目Data(i).mintPosY
                    txt品番To.Left = lbl品番から.Left + lbl品番から.Width + 1
                    'テキストボックス*1 + コンボボックス*1 + 隙間*1
                    txt品番To.Width = txt品番To.Width + cbo品番To.Width + 1
                    txt品番To.TabStop = gudt項目Data(i).mintTabStop
                    txt品番To.TabIndex = gudt項目Data(i).mintIndex + 1
                    txt品番To.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                    txt品番To.Text = gudt項目Data(i).mstrInitTo.Trim
                    txt品番To.Visible = True

                    'コードFromラベル
                    lbl品番From.Top = gudt項目Data(i).mintPosY + txt品番From.Height + 1
                    lbl品番From.Left = txt品番From.Left
                    ' Label widths copy the widened code boxes.
                    lbl品番From.Width = txt品番From.Width
                    lbl品番From.Text = vbNullString
                    lbl品番From.Visible = True

                    'コードToラベル
                    lbl品番To.Top = gudt項目Data(i).mintPosY + txt品番To.Height + 1
                    lbl品番To.Left = txt品番To.Left
                    lbl品番To.Width = txt品番To.Width
                    lbl品番To.Text = vbNullString
                    lbl品番To.Visible = True

                Else

                    'コンボボックスから「から」は使用しないのでラベルに切り替える
                    lbl品番From.Top = gudt項目Data(i).mintPosY
                    ' Single-code mode puts the name label right of the widened box on the same
                    ' row.
                    lbl品番From.Left = txt品番From.Left + txt品番From.Width + 1
                    lbl品番From.Width = C_Width
                    lbl品番From.Font = txt品番From.Font
                    lbl品番From.Height = txt品番From.Height
                    lbl品番From.Text = vbNullString
                    lbl品番From.Visible = True

                End If

            End If

        End With

        '季節
        lbl季節.Visible = False
        ' The season group shows its combos but disables them, so season codes come only from the
        ' text boxes.
        txt季節From.Visible = False
        cbo季節From.Visible = False
        lbl季節From.Visible = False
        lbl季節から.Visible = False
        txt季節To.Visible = False
        cbo季節To.Visible = False
        lbl季節To.Visible = False

        ' The season settings entry drives all of the following season placement.
        i = C_季節

        'USER.INIの
        '[SK5017]項目　季節　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lbl季節.Top = gudt項目Data(i).mintPosY
                lbl季節.Left = gudt項目Data(i).mintPosX
                lbl季節.Text = gudt項目Data(i).mstrName.Trim
                lbl季節.Visible = True

                'コードFROM
                txt季節From.Top = gudt項目Data(i).mintPosY
                txt季節From.Left = lbl季節.Left + lbl季節.Width + 1
                txt季節From.TabStop = gudt項目Data(i).mintTabStop
                txt季節From.TabIndex = gudt項目Data(i).mintIndex
                txt季節From.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                ' The initial season value is the numeric setting formatted with "#0".
                txt季節From.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                txt季節From.Visible = True

                'コンボボックスFROM
                cbo季節From.Top = gudt項目Data(i).mintPosY
                cbo季節From.Left = txt季節From.Left + txt季節From.Width + 1
                cbo季節From.Visible = True

                '当層使わないのでロック
                cbo季節From.Enabled = False

                'タテ積み表示
                If gudt項目Data(i).mintToTxtFlag Then

                    '「から」ラベル
                    lbl季節から.Top = gudt項目Data(i).mintPosY
                    lbl季節から.Left = cbo季節From.Left + txt季節From.Width + 1
                    lbl季節から.Visible = True

                    'コードTo
                    txt季節To.Top = gudt項目Data(i).mintPosY
                    txt季節To.Left = lbl季節から.Left + txt季節To.Width + 1
                    txt季節To.TabStop = gudt項目Data(i).mintTabStop
                    txt季節To.TabIndex = gudt項目Data(i).mintIndex + 1
                    txt季節To.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte

                    ' The initial To value is the numeric To setting, formatted the same way.
                    txt季節To.Text = Format(gudt項目Data(i).mlngInitTo, "#0")
                    txt季節To.Visible = True

                    'コンボボックスTO
                    cbo季節To.Top = gudt項目Data(i).mintPosY
                    cbo季節To.Left = txt季節To.Left + txt季節To.Width + 1
                    cbo季節To.Visible = True

                    '当層使わないのでロック
                    cbo季節To.Enabled = False

                    'コードFromラベル
                    lbl季節From.Top = gudt項目Data(i).mintPosY + txt季節From.Height + 1
                    lbl季節From.Left = txt季節From.Left
                    ' The name label spans the code box, gap and disabled combo.
                    lbl季節From.Width = txt季節From.Width + cbo季節From.Width + 1
                    lbl季節From.Text = vbNullString
                    lbl季節From.Visible = True

                    'コードToラベル
                    lbl季節To.Top = gudt項目Data(i).mintPosY + txt季節To.Height + 1
                    lbl季節To.Left = txt季節To.Left
                    lbl季節To.Width = txt季節To.Width + cbo季節To.Width + 1
                    lbl季節To.Text = vbNullString
                    lbl季節To.Visible = True

                Else

                    'コンボボックスから「から」は使用しないのでラベルに切り替える
                    lbl季節From.Top = gudt項目Data(i).mintPosY
                    ' Single-code layout: the label follows the disabled combo on the same row
                    ' with the box's font and height.
                    lbl季節From.Left = cbo季節From.Left + cbo季節From.Width + 1
                    lbl季節From.Width = C_Width
                    lbl季節From.Font = txt季節From.Font
                    lbl季節From.Height = txt季節From.Height
                    lbl季節From.Text = vbNullString
                    lbl季節From.Visible = True

                End If

            End If

        End With

        'アイテム名
        lblアイテム.Visible = False
        ' The item group is laid out like the season group, with its combos visible but disabled.
        txtアイテムFrom.Visible = False
        cboアイテムFrom.Visible = False
        lblアイテムFrom.Visible = False
        lblアイテムから.Visible = False
        txtアイテムTo.Visible = False
        cboアイテムTo.Visible = False
        lblアイテムTo.Visible = False

        ' The item settings entry drives all of the following item placement.
        i = C_アイテム

        'USER.INIの
        '[SK5017]項目　アイテム　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lblアイテム.Top = gudt項目Data(i).mintPosY
                lblアイテム.Left = gudt項目Data(i).mintPosX
                lblアイテム.Text = gudt項目Data(i).mstrName.Trim
                lblアイテム.Visible = True

                'コードFROM
                txtアイテムFrom.Top = gudt項目Data(i).mintPosY
                txtアイテムFrom.Left = lblアイテム.Left + lblアイテム.Width + 1
                txtアイテムFrom.TabStop = gudt項目Data(i).mintTabStop
                txtアイテムFrom.TabIndex = gudt項目Data(i).mintIndex
                txtアイテムFrom.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                ' The initial value is the numeric setting formatted with "#0".
                txtアイテムFrom.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                txtアイテムFrom.Visible = True

                'コンボボックスFROM
                cboアイテムFrom.Top = gudt項目Data(i).mintPosY
                cboアイテムFrom.Left = txtアイテムFrom.Left + txtアイテムFrom.Width + 1
                cboアイテムFrom.Visible = True

                '当層使わないのでロック
                cboアイテムFrom.Enabled = False

                'タテ積み表示
                If gudt項目Data(i).mintToTxtFlag Then

                    '「から」ラベル
                    lblアイテムから.Top = gudt項目Data(i).mintPosY
                    lblアイテムから.Left = cboアイテムFrom.Left + txtアイテムFrom.Width + 1
                    lblアイテムから.Visible = True

                    'コードTo
                    txtアイテムTo.Top = gudt項目Data(i).mintPosY
                    txtアイテムTo.Left = lblアイテムから.Left + txtアイテムTo.Width + 1
                    txtアイテムTo.TabStop = gudt項目Data(i).mintTabStop
                    txtアイテムTo.TabIndex = gudt項目Data(i).mintIndex + 1
                    txtアイテムTo.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                    txtアイテムTo.Text = Format(gudt項目Data(i).mlngInitTo, "#0")
                    txtアイテムTo.Visible = True

                    'コンボボックスTO
                    cboアイテムTo.Top = gudt項目Data(i).mintPosY
                    cboアイテムTo.Left = txtアイテムTo.Left + txtアイテムTo.Width + 1
                    cboアイテムTo.Visible = True

                    '当層使わないのでロック
                    cboアイテムTo.Enabled = False

                    'コードFromラベル
                    lblアイテムFrom.Top = gudt項目Data(i).mintPosY + txtアイテムFrom.Height + 1
                    lblアイテムFrom.Left = txtアイテムFrom.Left
                    ' The name label spans the code box, gap and combo.
                    lblアイテムFrom.Width = txtアイテムFrom.Width + cboアイテムFrom.Width + 1
                    lblアイテムFrom.Text = vbNullString
                    lblアイテムFrom.Visible = True

                    'コードToラベル
                    lblアイテムTo.Top = gudt項目Data(i).mintPosY + txtアイテムTo.Height + 1
                    lblアイテムTo.Left = txtアイテムTo.Left
                    lblアイテムTo.Width = txtアイテムTo.Width + cboアイテムTo.Width + 1
                    lblアイテムTo.Text = vbNullString
                    lblアイテムTo.Visible = True

                Else

                    'コンボボックスから「から」は使用しないのでラベルに切り替える
                    lblアイテムFrom.Top = gudt項目Data(i).mintPosY
                    ' Without a range, the name label follows the combo on the same row.
                    lblアイテムFrom.Left = cboアイテムFrom.Left + cboアイテムFrom.Width + 1
                    lblアイテムFrom.Width = C_Width
                    lblアイテムFrom.Font = txtアイテムFrom.Font
                    lblアイテムFrom.Height = txtアイテムFrom.Height
                    lblアイテムFrom.Text = vbNullString
                    lblアイテムFrom.Visible = True

                End If

            End If

        End With

        '基準日
        lbl基準日.Visible = False
        ' The base date has only a caption and one text box, with no combo, To box or name label.
        txt基準日.Visible = False

        ' The base date settings entry drives the caption and text box below.
        i = C_基準日

        'USER.INIの
        '[SK5017]項目　基準日　表示フラグが0以外の時
        With gudt項目Data(i)
            '表示フラグが0以外の時
            If gudt項目Data(i).mintFlag <> 0 Then

                '項目名
                lbl基準日.Top = gudt項目Data(i).mintPosY
                lbl基準日.Left = gudt項目Data(i).mintPosX
                lbl基準日.Text = gudt項目Data(i).mstrName.Trim
                lbl基準日.Visible = True

                'コードFROM
                txt基準日.Top = gudt項目Data(i).mintPosY
                txt基準日.Left = lbl基準日.Left + lbl基準日.Width + 1
                txt基準日.TabStop = gudt項目Data(i).mintTabStop
                txt基準日.TabIndex = gudt項目Data(i).mintIndex
                txt基準日.NnsMaxByte = gudt項目Data(i).mintNnsMaxByte
                ' The date box starts from the numeric From setting formatted with "#0", so a
                ' stored 0 shows as "0".
                txt基準日.Text = Format(gudt項目Data(i).mlngInitFrom, "#0")
                txt基準日.Visible = True

            End If

        End With
        ' 揃え
        i = RadioOne
        ' The group box and all three buttons are hidden first, and a button is shown only if its
        ' own flag is set.
        gbox_rbn_1.Visible = False
        rbn1_1.Visible = False
        rbn1_2.Visible = False
        rbn1_3.Visible = False

        'USER.INIファイルの
        '[SK5017RADIO]項目A　SoroeJun_表示フラグが0以外の時
        With gudtRadioB項目Data(i)
            '表示フラグが0以外の時
            If gudtRadioB項目Data(i).mintFlag <> 0 Then

                'グループボックス枠(ラジオボタン枠)
                gbox_rbn_1.Top = gudtRadioB項目Data(i).mintLocationY
                gbox_rbn_1.Left = gudtRadioB項目Data(i).mintLocationX
                gbox_rbn_1.Width = gudtRadioB項目Data(i).mintSizeWidth
                gbox_rbn_1.Height = gudtRadioB項目Data(i).mintSizeHeight
                gbox_rbn_1.Text = gudtRadioB項目Data(i).mstrGbxNm.Trim
                ' Fixed tab indexes 500 to 503 are used for the group and its buttons instead of
                ' configured values.
                gbox_rbn_1.TabIndex = 500
                gbox_rbn_1.Visible = True

                ' Each button has its own flag, name and coordinates, so any of the three can be
                ' left out even while the group box is shown.
                If gudtRadioB項目Data(i).mblnchkNm1Flag Then
                    '名称1
                    rbn1_1.Text = gudtRadioB項目Data(i).mstrchkNm1.Trim
                    ' Button coordinates are applied as they are stored in the settings and are
                    ' not offset by this code.
                    rbn1_1.Top = gudtRadioB項目Data(i).mintchkNm1_Y
                    rbn1_1.Left = gudtRadioB項目Data(i).mintchkNm1_X
                    rbn1_1.TabIndex = 501
                    rbn1_1.Visible = True
                End If

                ' The second button is shown with its own text and position only when its flag is
                ' set.
                If gudtRadioB項目Data(i).mblnchkNm2Flag Then
                    '名称2
                    rbn1_2.Text = gudtRadioB項目Data(i).mstrchkNm2.Trim
                    rbn1_2.Top = gudtRadioB項目Data(i).mintchkNm2_Y
                    rbn1_2.Left = gudtRadioB項目Data(i).mintchkNm2_X
                    rbn1_2.TabIndex = 502
                    rbn1_2.Visible = True
                End If

                ' The third button follows the same rule and takes tab index 503.
                If gudtRadioB項目Data(i).mblnchkNm3Flag Then
                    '名称3
                    rbn1_3.Text = gudtRadioB項目Data(i).mstrchkNm3.Trim
                    rbn1_3.Top = gudtRadioB項目Data(i).mintchkNm3_Y
                    rbn1_3.Left = gudtRadioB項目Data(i).mintchkNm3_X
                    rbn1_3.TabIndex = 503
                    rbn1_3.Visible = True
                End If

            End If

        End With
    End Sub

End Class
