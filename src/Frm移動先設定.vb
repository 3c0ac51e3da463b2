' Lets the user split stock from one source store across the other stores for one color and size,
' then writes the split into the shared movement table. Before Load runs, the caller must fill the
' public color, size and movement table, the store list property, and the source store and stock
' boxes. Load builds one grid row per other store. Shown turns on the stock check that runs on
' each edit. Exec merges the grid back and sets the return flag; any other way of closing leaves
' that flag False.
Imports System.Data.OracleClient
Imports cls共通処理


Public Class Frm移動先設定

    ''' <summary>
    ''' Rows.Find is called with four values, so this table's primary key must be source store,
    ''' destination store, color and size, in that order.
    ''' </summary>
    Public gdtb移動 As New DataTable
    Public gintColor As Integer
    Public gintSize As Integer
    ''' <summary>
    ''' True only after Exec has merged the grid. Shown resets it to False, so closing by any other
    ''' path reports no change.
    ''' </summary>
    Public gblnRet As Boolean

    Private mdtb店舗 As New DataTable
    Private mintKosu As Integer
    ''' <summary>
    ''' Gates CellValidating. It is False during Load and after closing, and True from Shown on, so
    ''' grid setup and the first CurrentCell move skip the stock check.
    ''' </summary>
    Private mblnDisp As Boolean = False
    ''' <summary>
    ''' Holds the cell editor from EditingControlShowing until CellEndEdit, so the KeyPress handler
    ''' added in one can be removed in the other.
    ''' </summary>
    Private TextEditControl As DataGridViewTextBoxEditingControl

    Public WriteOnly Property pmdtb店舗() As DataTable
        Set(ByVal value As DataTable)
            mdtb店舗 = value
        End Set
    End Property

    '終了ボタン
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()

    End Sub

    '中止ボタン
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Dim intIdx As Integer
        ' Zeros every destination quantity without touching the movement table, since nothing is
        ' saved until Exec. Row 0 must exist.
        For intIdx = 0 To dgv移動先店舗.RowCount - 1
            dgv移動先店舗.Rows(intIdx).Cells(2).Value = 0
        Next
        txt移動先合計.Text = "0"
        dgv移動先店舗.CurrentCell = dgv移動先店舗.Rows(0).Cells(2)
        dgv移動先店舗.Focus()
    End Sub

    Private Sub Frm移動先設定_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        mblnDisp = False
    End Sub


    Private Sub Frm移動先設定_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                cmdExit_Click(sender, New System.EventArgs)
            Case Keys.F3
                cmdCancel_Click(sender, New System.EventArgs)
            Case Keys.F12
                cmdExec_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub Frm移動先設定_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim dr移動 As DataRow
        Dim objKey(3) As Object
        Dim intIdx As Integer
        Dim intSousu As Integer = 0

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        mblnDisp = False

        'サイズ無しでない場合
        If gintSize = 0 Then
            lblサイズ.Visible = False
        Else
            lblサイズ.Visible = True
        End If
        intIdx = 0
        ' The source store is skipped, so the grid holds one row fewer than the store list
        ' whenever the source appears in that list.
        For i As Integer = 0 To mdtb店舗.Rows.Count - 1
            If CInt(mdtb店舗.Rows(i).Item("店舗CD")) <> CInt(txt移動元店舗.Text) Then
                ' A row is added only when the grid has none at this position. Rows already
                ' present keep their name and code cells and only get a new quantity.
                If intIdx > dgv移動先店舗.RowCount - 1 Then
                    dgv移動先店舗.Rows.Add()
                    dgv移動先店舗.Rows(intIdx).Cells(0).Value = mdtb店舗.Rows(i).Item("店舗名")
                    dgv移動先店舗.Rows(intIdx).Cells(1).Value = mdtb店舗.Rows(i).Item("店舗CD")
                End If

                objKey(0) = CInt(txt移動元店舗.Text)
                objKey(1) = CInt(mdtb店舗.Rows(i).Item("店舗CD"))
                objKey(2) = gintColor
                objKey(3) = gintSize
                dr移動 = gdtb移動.Rows.Find(objKey)
                If dr移動 Is Nothing Then
                    ' A store with no movement row shows 0 and adds nothing to the total. For
                    ' example, stores holding 3 and 4 plus one store without a row give a total of
                    ' 7.
                    dgv移動先店舗.Rows(intIdx).Cells(2).Value = 0
                Else
                    dgv移動先店舗.Rows(intIdx).Cells(2).Value = CInt(dr移動.Item("移動入"))
                    intSousu = intSousu + CInt(dr移動.Item("移動入"))
                End If
                intIdx = intIdx + 1
            End If
        Next

        '合計

        txt移動先合計.Text = intSousu.ToString

    End Sub


    '実行ボタン
    Private Sub cmdExec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExec.Click
        Dim dr移動 As DataRow
        Dim objKey(3) As Object

        For intIdx As Integer = 0 To dgv移動先店舗.Rows.Count - 1
            objKey(0) = CInt(txt移動元店舗.Text)
            objKey(1) = CInt(dgv移動先店舗.Item(1, intIdx).Value)
            objKey(2) = gintColor
            objKey(3) = gintSize
            dr移動 = gdtb移動.Rows.Find(objKey)
            ' A missing row is created only for a nonzero quantity, so empty or 0 cells add
            ' nothing. An existing row is overwritten even with 0 and is kept rather than deleted.
            If dr移動 Is Nothing Then
                If CInt(Val(dgv移動先店舗.Item(2, intIdx).Value)) <> 0 Then
                    dr移動 = gdtb移動.NewRow
                    dr移動.Item("移動元") = CInt(txt移動元店舗.Text)
                    dr移動.Item("移動先") = CInt(dgv移動先店舗.Item(1, intIdx).Value)
                    dr移動.Item("カラー") = gintColor
                    dr移動.Item("サイズ") = gintSize
                    dr移動.Item("移動入") = CInt(Val(dgv移動先店舗.Item(2, intIdx).Value))
                    dr移動.Item("変更前") = 0
                    dr移動.Item("移動連番") = 0
                    gdtb移動.Rows.Add(dr移動)
                End If
            Else
                dr移動.Item("移動入") = CInt(Val(dgv移動先店舗.Item(2, intIdx).Value))
            End If
        Next

        gblnRet = True
        Me.Close()

    End Sub

    '入荷数Validating
    Private Sub dgv移動先店舗_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgv移動先店舗.CellValidating
        Dim intGoukei As Integer = 0
        Dim intNyuka As Integer

        '数量チェック
        Dim intLoop As Integer

        If mblnDisp = False Then
            Exit Sub
        End If

        ' Sums the other rows' committed quantities, then adds the value being typed. While an
        ' editor is open, that value is read from the editor, because the cell value isn't
        ' committed yet. Example: with stock 10, other rows 6 and 5 typed, the sum is 11 > 10, so
        ' the message shows and Cancel keeps the user in the cell. Typing 4 instead puts 10 in the
        ' total box.
        If e.ColumnIndex = 2 Then '入荷数

            '現在の入荷数
            For intLoop = 0 To dgv移動先店舗.Rows.Count - 1
                If intLoop <> e.RowIndex Then
                    intGoukei = intGoukei + CInt(Val(dgv移動先店舗.Item(2, intLoop).Value))
                End If


            Next

            If dgv移動先店舗.EditingControl Is Nothing = True Then
                intNyuka = CInt(Val(dgv移動先店舗.Item(2, e.RowIndex).Value))
            Else
                intNyuka = CInt(Val(dgv移動先店舗.EditingControl.Text))
            End If

            'チェック
            If intGoukei + intNyuka > CInt(Replace(txt移動元在庫.Text, "/", "")) Then
                MsgBox("在庫数オーバー", , "確認")
                e.Cancel = True
            Else
                txt移動先合計.Text = (intGoukei + intNyuka).ToString()
            End If
        End If

    End Sub

    Private Sub Frm移動先設定_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        gblnRet = False
        ' Runs while mblnDisp is still False, so this move triggers no stock check. The grid needs
        ' at least one row.
        dgv移動先店舗.CurrentCell = dgv移動先店舗.Item(2, 0)
        dgv移動先店舗.Focus()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        mblnDisp = True


    End Sub

    Private Sub txt移動元店舗_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt移動元店舗.GotFocus
        ' These read-only boxes pass focus on to the next control, so the user never lands in
        ' them.
        Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
    End Sub
    Private Sub txt移動元在庫_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt移動元在庫.GotFocus
        Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
    End Sub
    Private Sub txt移動先合計_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt移動先合計.GotFocus
        Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
    End Sub

    Private Sub dgv移動先店舗_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgv移動先店舗.EditingControlShowing
        TextEditControl = CType(e.Control, DataGridViewTextBoxEditingControl)
        AddHandler TextEditControl.KeyPress, AddressOf Me.TextEditControl_KeyPress
    End Sub

    'セルへの入力をコントロール
    Private Sub TextEditControl_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Select Case dgv移動先店舗.CurrentCell.ColumnIndex
            Case 2 '入荷数

                Select Case e.KeyChar
                    ' Only digits and Backspace reach the quantity cell; everything else is
                    ' swallowed, so signs and decimal points can't be typed.
                    Case "0"c To "9"c
                    Case Chr(Keys.Back)
                    Case Else
                        e.Handled = True
                End Select

        End Select
    End Sub

    Private Sub dgv移動先店舗_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv移動先店舗.CellEndEdit
        ' Detaching here keeps handlers from piling up on the reused editor, which would otherwise
        ' receive one more KeyPress handler on each edit.
        RemoveHandler TextEditControl.KeyPress, AddressOf Me.TextEditControl_KeyPress
    End Sub
End Class
