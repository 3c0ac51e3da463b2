Namespace frmMASTER_GET

    ''' <summary>
    ''' The suite's master picker: a modal list of one master (mintInMaster) from which the user
    ''' picks a row with Enter or a double-click. The caller sets the In fields before each
    ''' ShowDialog and reads the Out fields after it; the instance is shown many times.
    ''' </summary>
    Public Class mfrmMASTER_GET
        Inherits Form

        ' Masters the picker knows (mintInMaster).
        Private Const C_TENPO As Integer = 3       ' store
        Private Const C_BUMON As Integer = 5       ' item
        Private Const C_MAKER As Integer = 9       ' brand
        Private Const C_SNAME As Integer = 13      ' name master, MAIN = mintInMasterSub
        Private Const C_TANTO As Integer = 14      ' operator
        Private Const C_HINBAN As Integer = 30     ' part number (brand + part number)
        Private Const C_SYOHN As Integer = 101     ' product

        ''' <summary>
        ''' LoadList runs its query on this connection, so the caller must set it before each
        ''' ShowDialog.
        ''' </summary>
        Public mcnnMate As OracleConnection

        ''' <summary>
        ''' This value chooses the title, the columns and the query. Any value not listed above
        ''' closes the dialog as soon as it is shown.
        ''' </summary>
        Public mintInMaster As Integer
        ''' <summary>
        ''' This is read only for C_SNAME. There it picks the title (3, 6 or 8, anything else gives
        ''' 名称) and is bound as MAIN.
        ''' </summary>
        Public mintInMasterSub As Integer
        ''' <summary>
        ''' Every query filters on KAISYA with this value.
        ''' </summary>
        Public mintInKaisya As Integer
        ''' <summary>
        ''' This is used only for the product master, where it picks which store's row is listed.
        ''' </summary>
        Public mintIn処理店舗 As Integer

        ' A condition with a name restricts the list to From..To (brand for 30, item for 101);
        ' its flag lets the user change the range.
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long

        ''' <summary>
        ''' OnVisibleChanged clears these on every showing, and only Choose sets them. Escape, 取消 or
        ''' closing the window therefore leave mblnOutFlag False.
        ''' </summary>
        Public mblnOutFlag As Boolean
        ''' <summary>
        ''' For part numbers, mlngOutCD is the brand and mstrOutCD the trimmed part number. For
        ''' every other master, mstrOutCD is mlngOutCD as text, so 7 gives "7".
        ''' </summary>
        Public mlngOutCD As Long
        Public mstrOutCD As String = ""
        Public mstrOutNM As String = ""

        Private ReadOnly lblCond(1) As Label
        Private ReadOnly txtCondFrom(1) As TextBox
        Private ReadOnly txtCondTo(1) As TextBox
        Private ReadOnly lblCondSep(1) As Label
        Private WithEvents lvwList As ListView
        Private WithEvents btnOK As Button
        Private WithEvents btnCancel As Button

        ' Range each condition holds while the dialog is open (the user may change it).
        Private ReadOnly mlngFrom(1) As Long
        Private ReadOnly mlngTo(1) As Long

        ''' <summary>One row of the list: the values handed back when it is chosen.</summary>
        Private Class Row
            Public lngCD As Long
            Public strCD As String
            Public strNM As String
        End Class

        Public Sub New()
            Me.Text = "マスタ参照"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.KeyPreview = True
            Me.ClientSize = New Size(480, 440)

            For i As Integer = 0 To 1
                ' Both condition rows are created at fixed places here. SetupConditions moves the
                ' visible ones up on each showing.
                Dim y As Integer = 8 + i * 28
                lblCond(i) = New Label With {.Name = "lblCond" & (i + 1), .Location = New Point(8, y + 3), .Size = New Size(140, 20)}
                txtCondFrom(i) = New TextBox With {.Name = "txtCond" & (i + 1) & "From", .Location = New Point(150, y), .Size = New Size(90, 22), .TextAlign = HorizontalAlignment.Right}
                lblCondSep(i) = New Label With {.Text = "～", .Location = New Point(244, y + 3), .Size = New Size(20, 20)}
                txtCondTo(i) = New TextBox With {.Name = "txtCond" & (i + 1) & "To", .Location = New Point(266, y), .Size = New Size(90, 22), .TextAlign = HorizontalAlignment.Right}
                ' From and To share one handler, which reads both boxes, so leaving either one can
                ' reload the list.
                AddHandler txtCondFrom(i).Validated, AddressOf Cond_Validated
                AddHandler txtCondTo(i).Validated, AddressOf Cond_Validated
                Me.Controls.AddRange(New Control() {lblCond(i), txtCondFrom(i), lblCondSep(i), txtCondTo(i)})
            Next

            lvwList = New ListView With {.Name = "lvwList", .View = View.Details, .FullRowSelect = True,
                                         .MultiSelect = False, .HideSelection = False, .GridLines = True,
                                         .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
            btnOK = New Button With {.Name = "btnOK", .Text = "選択", .Size = New Size(90, 28), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            btnCancel = New Button With {.Name = "btnCancel", .Text = "取消", .Size = New Size(90, 28), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            ' Both buttons sit 36 pixels above the bottom edge, 98 pixels apart, with Cancel on
            ' the right.
            btnOK.Location = New Point(Me.ClientSize.Width - 196, Me.ClientSize.Height - 36)
            btnCancel.Location = New Point(Me.ClientSize.Width - 98, Me.ClientSize.Height - 36)
            Me.Controls.AddRange(New Control() {lvwList, btnOK, btnCancel})
        End Sub

        ''' <summary>Each showing starts with cleared outputs and a freshly loaded list.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ' This also runs when the dialog is hidden or closed, and only a showing does the work
            ' below.
            If Not Me.Visible Then Exit Sub

            ' The outputs are cleared before the master is checked, so a dialog that closes at
            ' once still reports that nothing was chosen.
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutCD = ""
            mstrOutNM = ""

            Dim strTitle As String = MasterTitle()
            If strTitle Is Nothing Then
                ' A master the picker does not know: nothing to choose from.
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                Exit Sub
            End If
            Me.Text = strTitle & "参照"

            ' The order matters. SetupConditions sizes the list and sets the visibility that
            ' LoadList tests, and SetupColumns reads the list's width.
            SetupConditions()
            SetupColumns()
            LoadList()
            lvwList.Focus()
        End Sub

        Private Function MasterTitle() As String
            Select Case mintInMaster
                Case C_TENPO : Return "店舗"
                Case C_BUMON : Return "アイテム"
                Case C_MAKER : Return "ブランド"
                Case C_SNAME
                    ' With mintInMasterSub = 6 the window title becomes サイズ参照.
                    Select Case mintInMasterSub
                        Case 3 : Return "季節"
                        Case 6 : Return "サイズ"
                        Case 8 : Return "カラー"
                        Case Else : Return "名称"
                    End Select
                Case C_TANTO : Return "担当者"
                Case C_HINBAN : Return "品番"
                Case C_SYOHN : Return "商品"
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>Index of the condition that filters this master, or -1.</summary>
        Private Function ConditionIndex() As Integer
            ' Only part numbers and products are filtered. Any other master ignores both
            ' conditions.
            Select Case mintInMaster
                Case C_HINBAN : Return 0       ' Cond1: brand
                Case C_SYOHN : Return 1        ' Cond2: item
                Case Else : Return -1
            End Select
        End Function

        Private Sub SetupConditions()
            ' The caller's ranges are copied anew on every showing, so a range the user changed
            ' last time does not carry over.
            Dim names() As String = {mstrInCond1_Name, mstrInCond2_Name}
            Dim flags() As Boolean = {mblnInCond1_Flag, mblnInCond2_Flag}
            mlngFrom(0) = mlngInCond1_From : mlngTo(0) = mlngInCond1_To
            mlngFrom(1) = mlngInCond2_From : mlngTo(1) = mlngInCond2_To

            Dim intUsed As Integer = ConditionIndex()
            Dim intTop As Integer = 8
            For i As Integer = 0 To 1
                ' A condition row shows only when this master uses it and the caller gave it a
                ' name. A blank name therefore turns off the filtering in LoadList.
                Dim blnShow As Boolean = (i = intUsed) AndAlso Not String.IsNullOrEmpty(names(i))
                lblCond(i).Visible = blnShow
                txtCondFrom(i).Visible = blnShow
                lblCondSep(i).Visible = blnShow
                txtCondTo(i).Visible = blnShow
                If blnShow Then
                    lblCond(i).Top = intTop + 3 : lblCondSep(i).Top = intTop + 3
                    txtCondFrom(i).Top = intTop : txtCondTo(i).Top = intTop
                    lblCond(i).Text = names(i)
                    txtCondFrom(i).Text = Format(mlngFrom(i), "#0")
                    txtCondTo(i).Text = Format(mlngTo(i), "#0")
                    ' Without the flag, the range is shown but cannot be edited, Tab skips it, and
                    ' Cond_Validated ignores it.
                    txtCondFrom(i).ReadOnly = Not flags(i)
                    txtCondTo(i).ReadOnly = Not flags(i)
                    txtCondFrom(i).TabStop = flags(i)
                    txtCondTo(i).TabStop = flags(i)
                    ' Each row shown pushes the list down 28 pixels. The list starts at 8 with no
                    ' condition and at 36 with one.
                    intTop += 28
                End If
            Next

            lvwList.Location = New Point(8, intTop)
            ' The 44 pixels left below hold the buttons, which are 28 high and sit 36 above the
            ' bottom. With height 440 and intTop 36, the list is 360 high.
            lvwList.Size = New Size(Me.ClientSize.Width - 16, Me.ClientSize.Height - intTop - 44)
        End Sub

        Private Sub SetupColumns()
            lvwList.Columns.Clear()
            If mintInMaster = C_HINBAN Then
                lvwList.Columns.Add("ブランド", 80)
                lvwList.Columns.Add("品番", 120)
                ' The name column takes the width left after 80 + 120 plus 4 spare pixels.
                lvwList.Columns.Add("名称", lvwList.ClientSize.Width - 204)
            Else
                lvwList.Columns.Add("コード", 120)
                lvwList.Columns.Add("名称", lvwList.ClientSize.Width - 124)
            End If
        End Sub

        ''' <summary>Fills the list from the master under the current condition range.</summary>
        Private Sub LoadList()
            Dim dt As New DataTable
            Dim intCond As Integer = ConditionIndex()
            ' The range is applied only while its row is shown, which is the rule SetupConditions
            ' sets.
            Dim blnCond As Boolean = intCond >= 0 AndAlso lblCond(intCond).Visible
            Dim strSQL As String

            Select Case mintInMaster
                Case C_TENPO
                    strSQL = "SELECT CD, NM FROM TENPO WHERE KAISYA = :kaisya ORDER BY CD"
                Case C_BUMON
                    strSQL = "SELECT CD, NM FROM BUMON WHERE KAISYA = :kaisya ORDER BY CD"
                Case C_MAKER
                    strSQL = "SELECT CD, NM FROM MAKER WHERE KAISYA = :kaisya ORDER BY CD"
                Case C_SNAME
                    strSQL = "SELECT CD, NM FROM SNAME WHERE KAISYA = :kaisya AND MAIN = :main ORDER BY CD"
                Case C_TANTO
                    strSQL = "SELECT CD, NM FROM TANTO WHERE KAISYA = :kaisya ORDER BY CD"
                Case C_HINBAN
                    ' BETWEEN includes both ends. A From above To matches no rows and leaves the
                    ' list empty.
                    strSQL = "SELECT MAKER, HINBAN, NM FROM HINBAN WHERE KAISYA = :kaisya" &
                             If(blnCond, " AND MAKER BETWEEN :cfrom AND :cto", "") &
                             " ORDER BY MAKER, HINBAN"
                ' Only the product master reaches this branch, because OnVisibleChanged closes for
                ' any unknown master before LoadList runs.
                Case Else
                    ' Product: the given store's row, else the row of store 0.
                    strSQL = "SELECT s.CD, s.NM FROM SYOHN s WHERE s.KAISYA = :kaisya" &
                             " AND (s.TENPO = :tenpo OR (s.TENPO = 0 AND NOT EXISTS" &
                             " (SELECT 1 FROM SYOHN x WHERE x.KAISYA = s.KAISYA AND x.TENPO = :tenpo AND x.CD = s.CD)))" &
                             If(blnCond, " AND s.BUMON BETWEEN :cfrom AND :cto", "") &
                             " ORDER BY s.CD"
            End Select

            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            ' Parameters are added only for the placeholders the chosen query contains: main for
            ' the name master, tenpo for products, and cfrom/cto only when the range applies.
            cmd.Parameters.AddWithValue("kaisya", mintInKaisya)
            If mintInMaster = C_SNAME Then cmd.Parameters.AddWithValue("main", mintInMasterSub)
            If mintInMaster = C_SYOHN Then cmd.Parameters.AddWithValue("tenpo", mintIn処理店舗)
            If blnCond Then
                cmd.Parameters.AddWithValue("cfrom", mlngFrom(intCond))
                cmd.Parameters.AddWithValue("cto", mlngTo(intCond))
            End If
            Call New OracleDataAdapter(cmd).Fill(dt)

            lvwList.BeginUpdate()
            lvwList.Items.Clear()
            For Each dr As DataRow In dt.Rows
                Dim r As New Row
                Dim item As ListViewItem
                If mintInMaster = C_HINBAN Then
                    ' In a part-number row, lngCD holds the brand code rather than a row code.
                    r.lngCD = CLng(dr("MAKER"))
                    r.strCD = dr("HINBAN").ToString.Trim
                    r.strNM = dr("NM").ToString.Trim
                    item = New ListViewItem(New String() {Format(r.lngCD, "#0"), r.strCD, r.strNM})
                Else
                    r.lngCD = CLng(dr("CD"))
                    r.strCD = Format(r.lngCD, "#0")
                    r.strNM = dr("NM").ToString.Trim
                    item = New ListViewItem(New String() {r.strCD, r.strNM})
                End If
                ' The Row in the Tag lets Choose hand back the values without parsing the
                ' displayed text.
                item.Tag = r
                lvwList.Items.Add(item)
            Next
            lvwList.EndUpdate()

            ' The first row is preselected, so pressing Enter right away picks it. On an empty
            ' list nothing is selected and Choose does nothing.
            If lvwList.Items.Count > 0 Then
                lvwList.Items(0).Selected = True
                lvwList.Items(0).Focused = True
            End If
        End Sub

        ''' <summary>A changed range (where the flag allows it) reloads the list.</summary>
        Private Sub Cond_Validated(ByVal sender As Object, ByVal e As EventArgs)
            ' The row is found from the master, not from sender, so only the condition this master
            ' uses is ever read.
            Dim i As Integer = ConditionIndex()
            If i < 0 OrElse txtCondFrom(i).ReadOnly Then Exit Sub
            ' Val reads the leading number, so "12ab" gives 12 and blank or non-numeric text gives
            ' 0. CLng then rounds any fraction.
            Dim lngFrom As Long = CLng(Val(txtCondFrom(i).Text))
            Dim lngTo As Long = CLng(Val(txtCondTo(i).Text))
            ' The boxes are rewritten in the same "#0" form SetupConditions uses.
            txtCondFrom(i).Text = Format(lngFrom, "#0")
            txtCondTo(i).Text = Format(lngTo, "#0")
            ' The list is reloaded only when a bound actually changed, so tabbing through an
            ' unchanged box does not run the query again.
            If lngFrom <> mlngFrom(i) OrElse lngTo <> mlngTo(i) Then
                mlngFrom(i) = lngFrom
                mlngTo(i) = lngTo
                LoadList()
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' ProcessCmdKey sees these keys before the focused control does. Escape closes with
            ' mblnOutFlag still False.
            Select Case keyData
                Case Keys.Escape
                    Me.Close()
                    Return True
                Case Keys.Enter
                    ' Enter on the list or on 選択 picks the selected row, and Enter on 取消 cancels.
                    If Me.ActiveControl Is lvwList OrElse Me.ActiveControl Is btnOK Then
                        Choose()
                    ElseIf Me.ActiveControl Is btnCancel Then
                        Me.Close()
                    Else
                        ' In a range box: apply it and move on.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>Hands the selected row back and closes.</summary>
        Private Sub Choose()
            ' With no row selected the dialog stays open and the outputs stay cleared.
            If lvwList.SelectedItems.Count = 0 Then Exit Sub
            Dim r As Row = CType(lvwList.SelectedItems(0).Tag, Row)
            mlngOutCD = r.lngCD
            mstrOutCD = r.strCD
            mstrOutNM = r.strNM
            ' The flag is set only after all three values are filled, right before closing.
            mblnOutFlag = True
            Me.Close()
        End Sub

        Private Sub lvwList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwList.DoubleClick
            ' The double-click, the 選択 button and Enter all lead to Choose, so they hand back the
            ' same values.
            Choose()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Choose()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            ' Closing here leaves the outputs as OnVisibleChanged cleared them.
            Me.Close()
        End Sub

    End Class

End Namespace
