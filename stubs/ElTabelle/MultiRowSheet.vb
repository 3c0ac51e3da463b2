' Stand-in for the GrapeCity ElTabelle grid (GrapeCity.Win.ElTabelle), which no package registry
' serves. Own code, written only from the way SK5017's screens call the grid: MultiRowSheet, a
' WinForms DataGridView in virtual mode that shows a DataTable through a Template.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports GrapeCity.Win.ElTabelle.Editors

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' Shows DataSource (a DataTable): template column c shows the table column named by
    ''' Template.Cells(c, 0).DataField; each row header shows the table columns no cell binds.
    ''' Edits raise CellValueChanging (Cancel keeps the old value), go into the table and raise
    ''' CellValueChanged. Values written into the table show at once unless Redraw is False.
    ''' </summary>
    Public Class MultiRowSheet
        Inherits DataGridView

        Private mTemplate As Template = Template.CreateDefault()
        Private mTable As DataTable
        Private ReadOnly mRowSet As MRowCollection
        Private ReadOnly mShortcuts As New ShortcutCollection
        Private ReadOnly mRowHeaders As RowHeaderSettings
        Private ReadOnly mRowFooters As New RowFooterSettings
        Private mMaxMRows As Integer = 1
        Private mRedraw As Boolean = True
        Private mStale As Boolean = True          ' the view must be rebuilt from template and table
        Private mSyncing As Boolean               ' the view is being rebuilt: ignore its own moves
        Private mPushing As Boolean               ' an edit is being handed to the table
        Private mLastEditCancelled As Boolean
        Private mActive As New MPosition(0, 0)
        Private mSelectable As SelectableArea = SelectableArea.Cells
        Private mHighlightEditText As Boolean
        Private mHeadColumns As New List(Of DataColumn)  ' table columns no cell binds

        Public Event CellValueChanging As EventHandler(Of MCellValueChangingEventArgs)
        Public Shadows Event CellValueChanged As EventHandler(Of MCellValueChangedEventArgs)
        Public Shadows Event CellClick As EventHandler(Of MClickEventArgs)

        Public Sub New()
            mRowSet = New MRowCollection(Me)
            mRowHeaders = New RowHeaderSettings(Me)
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToOrderColumns = False
            AllowUserToResizeRows = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            EnableHeadersVisualStyles = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            BackgroundColor = SystemColors.AppWorkspace
            RowTemplate.Height = 20
        End Sub

        '---------------------------------------------------------------- settings the screens use

        ''' <summary>Designer data; Nothing (what every screen's resources hold) keeps the default template.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public WriteOnly Property Data() As TemplateData
            Set(ByVal value As TemplateData)
                If value IsNot Nothing AndAlso value.Template IsNot Nothing Then
                    Template = value.Template
                Else
                    Template = Template.CreateDefault()
                End If
            End Set
        End Property

        ''' <summary>The layout. The same object is handed out; assign it back after changing it.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Template() As Template
            Get
                Return mTemplate
            End Get
            Set(ByVal value As Template)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                mTemplate = value
                ViewChanged(True)
            End Set
        End Property

        ''' <summary>The bound DataTable, or Nothing.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Shadows Property DataSource() As Object
            Get
                Return mTable
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso Not TypeOf value Is DataTable Then Throw New ArgumentException("DataSource must be a DataTable.")
                If mTable IsNot Nothing Then Hook(mTable, False)
                mTable = DirectCast(value, DataTable)
                If mTable IsNot Nothing Then Hook(mTable, True)
                ViewChanged(True)
            End Set
        End Property

        ''' <summary>Header cells of the current template (a merged cell answers for its range).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property ColumnHeaders() As ColumnHeaderCollection
            Get
                Return mTemplate.ColumnHeaders
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property CornerHeaders() As CornerHeaderSettings
            Get
                Return mTemplate.CornerHeaders
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property RowHeaders() As RowHeaderSettings
            Get
                Return mRowHeaders
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property RowFooters() As RowFooterSettings
            Get
                Return mRowFooters
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property MRows() As MRowCollection
            Get
                Return mRowSet
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Shortcuts() As ShortcutCollection
            Get
                Return mShortcuts
            End Get
        End Property

        ''' <summary>The number of rows shown while no table is bound.</summary>
        Public Property MaxMRows() As Integer
            Get
                Return mMaxMRows
            End Get
            Set(ByVal value As Integer)
                mMaxMRows = Math.Max(0, value)
                If mTable Is Nothing Then ViewChanged(True)
            End Set
        End Property

        ''' <summary>False holds painting and view updates until set True again.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Redraw() As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal value As Boolean)
                mRedraw = value
                If value Then
                    If mStale Then RefreshView()
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>Selects the cell text when editing starts.</summary>
        Public Property HighlightEditText() As Boolean
            Get
                Return mHighlightEditText
            End Get
            Set(ByVal value As Boolean)
                mHighlightEditText = value
            End Set
        End Property

        ''' <summary>None shows no selection; clicks still move the active cell.</summary>
        Public Property SelectableArea() As SelectableArea
            Get
                Return mSelectable
            End Get
            Set(ByVal value As SelectableArea)
                mSelectable = value
                ViewChanged(False)
            End Set
        End Property

        ''' <summary>The active cell: row and template column.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ActivePosition() As MPosition
            Get
                Return mActive
            End Get
            Set(ByVal value As MPosition)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                mActive = value
                If Not mStale Then ApplyActive()
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ActiveMRowIndex() As Integer
            Get
                Return mActive.MRow
            End Get
            Set(ByVal value As Integer)
                ActivePosition = New MPosition(value, mActive.Column)
            End Set
        End Property

        '---------------------------------------------------------------- view

        Friend Function RowCountOfData() As Integer
            If mTable IsNot Nothing Then Return mTable.Rows.Count
            Return mMaxMRows
        End Function

        ''' <summary>Something shown changed; rebuild (structure) or repaint now, or later when Redraw is False.</summary>
        Friend Sub ViewChanged(ByVal layout As Boolean)
            If layout Then mStale = True
            If Not mRedraw Then Return
            If mStale Then RefreshView()
            Invalidate()
        End Sub

        Private Sub RefreshView()
            mSyncing = True
            Try
                If IsCurrentCellInEditMode Then CancelEdit() : EndEdit()
                Dim n As Integer = mTemplate.ColumnCount
                If n = 0 Then RowCount = 0
                While ColumnCount > n
                    Columns.RemoveAt(ColumnCount - 1)
                End While
                While ColumnCount < n
                    Dim col As New DataGridViewTextBoxColumn
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.ValueType = GetType(String)
                    Columns.Add(col)
                End While
                For c As Integer = 0 To n - 1
                    Columns(c).Width = Math.Max(5, mTemplate.Columns(c).Width)
                    Columns(c).HeaderText = mTemplate.HeaderAt(c, mTemplate.HeaderRows - 1).Caption
                Next
                ColumnHeadersHeight = mTemplate.HeaderRows * 20 + 2
                RowHeadersWidth = Math.Max(20, mTemplate.CornerHeaders.Width)
                mHeadColumns = New List(Of DataColumn)
                If mTable IsNot Nothing Then
                    For Each dc As DataColumn In mTable.Columns
                        If Not mTemplate.Columns.Exists(Function(tc) String.Equals(tc.Cell.DataField, dc.ColumnName, StringComparison.OrdinalIgnoreCase)) Then mHeadColumns.Add(dc)
                    Next
                End If
                RowCount = If(n = 0, 0, RowCountOfData())
                mStale = False
                ApplyActive()
            Finally
                mSyncing = False
            End Try
        End Sub

        ''' <summary>Moves the grid's current cell to the active position (kept within the rows and columns).</summary>
        Private Sub ApplyActive()
            If RowCount = 0 OrElse ColumnCount = 0 Then Return
            Dim r As Integer = Math.Max(0, Math.Min(mActive.MRow, RowCount - 1))
            Dim c As Integer = Math.Max(0, Math.Min(mActive.Column, ColumnCount - 1))
            Dim wasSyncing As Boolean = mSyncing
            mSyncing = True
            Try
                If CurrentCell Is Nothing OrElse CurrentCell.RowIndex <> r OrElse CurrentCell.ColumnIndex <> c Then
                    CurrentCell = Rows(r).Cells(c)
                End If
            Finally
                mSyncing = wasSyncing
            End Try
        End Sub

        Private Sub Hook(ByVal table As DataTable, ByVal attach As Boolean)
            If attach Then
                AddHandler table.ColumnChanged, AddressOf TableValueChanged
                AddHandler table.RowChanged, AddressOf TableRowsChanged
                AddHandler table.RowDeleted, AddressOf TableRowsChanged
                AddHandler table.TableCleared, AddressOf TableCleared
                AddHandler table.Columns.CollectionChanged, AddressOf TableColumnsChanged
            Else
                RemoveHandler table.ColumnChanged, AddressOf TableValueChanged
                RemoveHandler table.RowChanged, AddressOf TableRowsChanged
                RemoveHandler table.RowDeleted, AddressOf TableRowsChanged
                RemoveHandler table.TableCleared, AddressOf TableCleared
                RemoveHandler table.Columns.CollectionChanged, AddressOf TableColumnsChanged
            End If
        End Sub

        Private Sub TableValueChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
            ViewChanged(False)
        End Sub

        Private Sub TableRowsChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            ViewChanged(RowCount <> mTable.Rows.Count)
        End Sub

        Private Sub TableCleared(ByVal sender As Object, ByVal e As DataTableClearEventArgs)
            ViewChanged(True)
        End Sub

        Private Sub TableColumnsChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
            ViewChanged(True)
        End Sub

        Private Function FieldOf(ByVal column As Integer) As DataColumn
            If mTable Is Nothing OrElse column < 0 OrElse column >= mTemplate.ColumnCount Then Return Nothing
            Dim name As String = mTemplate.Columns(column).Cell.DataField
            If name = "" OrElse Not mTable.Columns.Contains(name) Then Return Nothing
            Return mTable.Columns(name)
        End Function

        Private Function CellText(ByVal row As Integer, ByVal column As Integer) As String
            Dim dc As DataColumn = FieldOf(column)
            If dc Is Nothing OrElse row < 0 OrElse row >= mTable.Rows.Count Then Return ""
            Dim value As Object = mTable.Rows(row)(dc)
            Dim ed As GridEditor = mTemplate.Columns(column).Cell.Editor
            If ed IsNot Nothing Then Return ed.Format(value)
            Return If(IsDBNull(value), "", Convert.ToString(value))
        End Function

        Private Function RowHeaderText(ByVal row As Integer) As String
            If mTable Is Nothing OrElse row < 0 OrElse row >= mTable.Rows.Count Then Return ""
            Dim parts As New List(Of String)
            For Each dc As DataColumn In mHeadColumns
                If mTable.Columns.Contains(dc.ColumnName) Then parts.Add(Convert.ToString(mTable.Rows(row)(dc)).Trim())
            Next
            Return String.Join(" ", parts.ToArray())
        End Function

        ''' <summary>True when the cell of the template column in the row may be edited.</summary>
        Private Function IsEditable(ByVal row As Integer, ByVal column As Integer) As Boolean
            If row < 0 OrElse column < 0 OrElse column >= mTemplate.ColumnCount Then Return False
            Return mTemplate.Columns(column).Cell.Enabled AndAlso mRowSet.Peek(row).Enabled AndAlso FieldOf(column) IsNot Nothing AndAlso row < mTable.Rows.Count
        End Function

        '---------------------------------------------------------------- grid overrides

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not mRedraw Then Return
            If mStale Then RefreshView()
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
            e.Value = CellText(e.RowIndex, e.ColumnIndex)
            MyBase.OnCellValueNeeded(e)
        End Sub

        ''' <summary>An edit: CellValueChanging, then (unless cancelled) the table, then CellValueChanged.</summary>
        Protected Overrides Sub OnCellValuePushed(ByVal e As DataGridViewCellValueEventArgs)
            MyBase.OnCellValuePushed(e)
            If mPushing OrElse mSyncing Then Return
            Dim dc As DataColumn = FieldOf(e.ColumnIndex)
            If dc Is Nothing OrElse Not IsEditable(e.RowIndex, e.ColumnIndex) Then Return
            Dim text As String = If(e.Value Is Nothing, "", e.Value.ToString())
            Dim value As Object = text
            Dim ed As GridEditor = mTemplate.Columns(e.ColumnIndex).Cell.Editor
            If ed IsNot Nothing AndAlso Not ed.TryParse(text, value) Then
                mLastEditCancelled = True
                Return
            End If
            If Object.Equals(value, mTable.Rows(e.RowIndex)(dc)) Then Return
            Dim pos As New MPosition(e.RowIndex, e.ColumnIndex)
            mPushing = True
            Try
                Dim args As New MCellValueChangingEventArgs(pos, value)
                RaiseEvent CellValueChanging(Me, args)
                If args.Cancel Then
                    mLastEditCancelled = True
                    InvalidateCell(e.ColumnIndex, e.RowIndex)
                    Return
                End If
                mTable.Rows(e.RowIndex)(dc) = If(value Is Nothing, DBNull.Value, value)
                RaiseEvent CellValueChanged(Me, New MCellValueChangedEventArgs(pos))
            Finally
                mPushing = False
            End Try
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            If Not IsEditable(e.RowIndex, e.ColumnIndex) Then e.Cancel = True
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            Dim tb As TextBox = TryCast(e.Control, TextBox)
            If tb Is Nothing Then Return
            RemoveHandler tb.KeyPress, AddressOf EditKeyPress
            AddHandler tb.KeyPress, AddressOf EditKeyPress
            If CurrentCell IsNot Nothing Then
                Dim tc As TemplateCell = mTemplate.Columns(CurrentCell.ColumnIndex).Cell
                If tc.Editor IsNot Nothing Then tb.TextAlign = tc.Editor.Alignment
                If tc.Font IsNot Nothing Then tb.Font = tc.Font
            End If
            If mHighlightEditText Then tb.SelectAll()
        End Sub

        Private Sub EditKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If CurrentCell Is Nothing OrElse CurrentCell.ColumnIndex >= mTemplate.ColumnCount Then Return
            Dim ed As GridEditor = mTemplate.Columns(CurrentCell.ColumnIndex).Cell.Editor
            If ed IsNot Nothing AndAlso Not ed.Accepts(e.KeyChar) Then e.Handled = True
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If Not mSyncing AndAlso CurrentCell IsNot Nothing Then mActive = New MPosition(CurrentCell.RowIndex, CurrentCell.ColumnIndex)
        End Sub

        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            mActive = New MPosition(e.RowIndex, e.ColumnIndex)
            ApplyActive()
            RaiseEvent CellClick(Me, New MClickEventArgs(mActive))
        End Sub

        ' The base grid moves its current cell to the first cell when its handle or binding context
        ' is made; the active position stays where the screen put it.
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            Dim wasSyncing As Boolean = mSyncing
            mSyncing = True
            Try
                MyBase.OnHandleCreated(e)
            Finally
                mSyncing = wasSyncing
            End Try
            If Not mStale Then ApplyActive()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            Dim wasSyncing As Boolean = mSyncing
            mSyncing = True
            Try
                MyBase.OnBindingContextChanged(e)
            Finally
                mSyncing = wasSyncing
            End Try
            If Not mStale Then ApplyActive()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If Not mStale Then ApplyActive()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim actions As MKeyAction() = mShortcuts.Find(keyData)
            If actions Is Nothing Then Return MyBase.ProcessCmdKey(msg, keyData)
            For Each a As MKeyAction In actions
                If Not DoAction(a) Then Exit For
            Next
            Return True
        End Function

        ''' <summary>Ends editing; False when the edit was refused (the cell keeps its old value).</summary>
        Private Function Commit() As Boolean
            mLastEditCancelled = False
            If IsCurrentCellInEditMode Then EndEdit()
            Return Not mLastEditCancelled
        End Function

        Private Function DoAction(ByVal action As MKeyAction) As Boolean
            If CurrentCell Is Nothing Then Return False
            Dim r As Integer = CurrentCell.RowIndex, c As Integer = CurrentCell.ColumnIndex
            Select Case action
                Case MKeyAction.EditStart, MKeyAction.EnterCell
                    If IsCurrentCellInEditMode Then Return Commit()
                    If IsEditable(r, c) Then BeginEdit(mHighlightEditText)
                Case MKeyAction.Enter
                    If Not Commit() Then Return False
                    If r + 1 < RowCount Then ActivePosition = New MPosition(r + 1, c)
                Case MKeyAction.MoveToNextCell, MKeyAction.Tab
                    If Not Commit() Then Return False
                    If c + 1 < ColumnCount Then
                        ActivePosition = New MPosition(r, c + 1)
                    ElseIf r + 1 < RowCount Then
                        ActivePosition = New MPosition(r + 1, 0)
                    End If
            End Select
            Return True
        End Function

        '---------------------------------------------------------------- painting

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled Then Return
            Dim g As Graphics = e.Graphics
            Dim state As GraphicsState = g.Save()
            Try
                g.SetClip(e.CellBounds, CombineMode.Intersect)
                If e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 Then
                    PaintColumnHeader(g, e.ColumnIndex, e.CellBounds)
                ElseIf e.RowIndex < 0 Then
                    PaintBox(g, e.CellBounds, ColumnHeadersDefaultCellStyle.BackColor, "", Font, ForeColor, HorizontalAlignment.Center)
                ElseIf e.ColumnIndex < 0 Then
                    PaintBox(g, e.CellBounds, RowHeadersDefaultCellStyle.BackColor, RowHeaderText(e.RowIndex), Font, RowHeadersDefaultCellStyle.ForeColor, HorizontalAlignment.Left)
                Else
                    PaintCell(g, e.RowIndex, e.ColumnIndex, e.CellBounds, (e.State And DataGridViewElementStates.Selected) <> 0)
                End If
            Finally
                g.Restore(state)
            End Try
            e.Handled = True
        End Sub

        ''' <summary>Each header row of the column; a merged range is drawn whole (clipped to this column).</summary>
        Private Sub PaintColumnHeader(ByVal g As Graphics, ByVal column As Integer, ByVal bounds As Rectangle)
            Dim rows As Integer = mTemplate.HeaderRows
            Dim h As Integer = bounds.Height \ rows
            For r As Integer = 0 To rows - 1
                Dim m As TRange = mTemplate.MergeAt(column, r)
                Dim c1 As Integer = column, c2 As Integer = column, r1 As Integer = r, r2 As Integer = r
                If m IsNot Nothing Then
                    If m.Row1 < r Then Continue For
                    c1 = m.Column1 : c2 = Math.Min(m.Column2, ColumnCount - 1) : r2 = Math.Min(m.Row2, rows - 1)
                End If
                Dim x As Integer = bounds.X, w As Integer = 0
                For k As Integer = c1 To column - 1
                    x -= Columns(k).Width
                Next
                For k As Integer = c1 To c2
                    w += Columns(k).Width
                Next
                Dim y As Integer = bounds.Y + r1 * h
                Dim height As Integer = If(r2 = rows - 1, bounds.Bottom - y, (r2 - r1 + 1) * h)
                Dim hc As HeaderCell = mTemplate.Columns(c1).Headers(r1)
                PaintBox(g, New Rectangle(x, y, w, height),
                         If(hc.BackColor.IsEmpty, ColumnHeadersDefaultCellStyle.BackColor, hc.BackColor), hc.Caption,
                         If(hc.Font, Font), If(hc.ForeColor.IsEmpty, ColumnHeadersDefaultCellStyle.ForeColor, hc.ForeColor), HorizontalAlignment.Center)
            Next
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal row As Integer, ByVal column As Integer, ByVal bounds As Rectangle, ByVal selected As Boolean)
            Dim tc As TemplateCell = mTemplate.Columns(column).Cell
            Dim mr As MRow = mRowSet.Peek(row)
            Dim back As Color = If(mr.BackColor.IsEmpty, DefaultCellStyle.BackColor, mr.BackColor)
            Dim fore As Color = If(tc.Enabled, DefaultCellStyle.ForeColor, tc.DisabledForeColor)
            If selected AndAlso mSelectable <> SelectableArea.None Then
                back = DefaultCellStyle.SelectionBackColor
                fore = DefaultCellStyle.SelectionForeColor
            End If
            Dim align As HorizontalAlignment = If(tc.Editor Is Nothing, HorizontalAlignment.Left, tc.Editor.Alignment)
            PaintBox(g, bounds, back, CellText(row, column), If(tc.Font, Font), fore, align, GridColor)
            If tc.Border IsNot Nothing Then
                Using pen As New Pen(tc.Border.Color, If(tc.Border.Style = BorderLineStyle.Thick, 2, 1))
                    If tc.Border.Style = BorderLineStyle.Dotted Then pen.DashStyle = DashStyle.Dot
                    Dim rc As New Rectangle(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
                    Dim sides As Integer = CInt(tc.BorderSides)
                    If (sides And 1) <> 0 Then g.DrawLine(pen, rc.Left, rc.Top, rc.Left, rc.Bottom)
                    If (sides And 2) <> 0 Then g.DrawLine(pen, rc.Left, rc.Top, rc.Right, rc.Top)
                    If (sides And 4) <> 0 Then g.DrawLine(pen, rc.Right, rc.Top, rc.Right, rc.Bottom)
                    If (sides And 8) <> 0 Then g.DrawLine(pen, rc.Left, rc.Bottom, rc.Right, rc.Bottom)
                End Using
            End If
        End Sub

        Private Shared Sub PaintBox(ByVal g As Graphics, ByVal rc As Rectangle, ByVal back As Color, ByVal text As String, ByVal font As Font, ByVal fore As Color, ByVal align As HorizontalAlignment, Optional ByVal line As Color = Nothing)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Using p As New Pen(If(line.IsEmpty, SystemColors.ControlDark, line))
                g.DrawRectangle(p, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            End Using
            If String.IsNullOrEmpty(text) Then Return
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            Select Case align
                Case HorizontalAlignment.Right : flags = flags Or TextFormatFlags.Right
                Case HorizontalAlignment.Center : flags = flags Or TextFormatFlags.HorizontalCenter
            End Select
            TextRenderer.DrawText(g, text, font, Rectangle.Inflate(rc, -2, 0), fore, flags)
        End Sub

    End Class

End Namespace
