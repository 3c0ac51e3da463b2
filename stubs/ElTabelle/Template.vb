' Stand-in for the GrapeCity ElTabelle grid (GrapeCity.Win.ElTabelle), which no package registry
' serves. Own code, written only from the way SK5017's screens call the grid: the template that
' says which table column each grid column shows, with its header captions, merges, widths and
' cell settings.
Imports GrapeCity.Win.ElTabelle.Editors

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>What a designer stores for a sheet. The screens' resources hold none, so the sheet
    ''' keeps its default template.</summary>
    Public Class TemplateData
        Friend Template As Template
    End Class

    ''' <summary>The layout of one sheet row: columns, their header cells (up to three header rows)
    ''' and their data cells. ColumnHeaders.MaxColumns and Cells.MaxColumns are the same number.</summary>
    Public Class Template
        Friend Const MaxHeaderRows As Integer = 3
        Friend ReadOnly Columns As New List(Of TemplateColumn)
        Friend ReadOnly Merges As New List(Of TRange)
        Friend HeaderRows As Integer = 1
        Private ReadOnly mColumnHeaders As ColumnHeaderCollection
        Private ReadOnly mCells As CellCollection
        Private ReadOnly mCornerHeaders As New CornerHeaderSettings

        Public Sub New()
            mColumnHeaders = New ColumnHeaderCollection(Me)
            mCells = New CellCollection(Me)
        End Sub

        ''' <summary>The template of a sheet whose designer data is empty: one column whose cell
        ''' has a numeric editor.</summary>
        Friend Shared Function CreateDefault() As Template
            Dim t As New Template
            t.ColumnCount = 1
            t.Columns(0).Cell.Editor = New NumberEditor
            Return t
        End Function

        Public ReadOnly Property ColumnHeaders() As ColumnHeaderCollection
            Get
                Return mColumnHeaders
            End Get
        End Property

        Public ReadOnly Property Cells() As CellCollection
            Get
                Return mCells
            End Get
        End Property

        Public ReadOnly Property CornerHeaders() As CornerHeaderSettings
            Get
                Return mCornerHeaders
            End Get
        End Property

        Friend Property ColumnCount() As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException("value")
                While Columns.Count < value
                    Columns.Add(New TemplateColumn)
                End While
                If Columns.Count > value Then Columns.RemoveRange(value, Columns.Count - value)
                Merges.RemoveAll(Function(m) m.Column2 >= value)
            End Set
        End Property

        ''' <summary>Header rows grow to take in any row a caller uses.</summary>
        Friend Sub UseHeaderRow(ByVal row As Integer)
            If row < 0 OrElse row >= MaxHeaderRows Then Throw New ArgumentOutOfRangeException("row")
            If row >= HeaderRows Then HeaderRows = row + 1
        End Sub

        Friend Function MergeAt(ByVal column As Integer, ByVal row As Integer) As TRange
            For Each m As TRange In Merges
                If m.Contains(column, row) Then Return m
            Next
            Return Nothing
        End Function

        ''' <summary>The header cell shown at (column, row): the first cell of its merge, if any.</summary>
        Friend Function HeaderAt(ByVal column As Integer, ByVal row As Integer) As HeaderCell
            UseHeaderRow(row)
            Dim m As TRange = MergeAt(column, row)
            If m IsNot Nothing Then Return Columns(m.Column1).Headers(m.Row1)
            Return Columns(column).Headers(row)
        End Function
    End Class

    Friend Class TemplateColumn
        Friend Width As Integer = 80
        Friend ReadOnly Headers(Template.MaxHeaderRows - 1) As HeaderCell
        Friend ReadOnly Cell As New TemplateCell

        Friend Sub New()
            For r As Integer = 0 To Headers.Length - 1
                Headers(r) = New HeaderCell
            Next
        End Sub
    End Class

    Friend Class HeaderCell
        Friend Caption As String = ""
        Friend BackColor As Color = Color.Empty
        Friend ForeColor As Color = Color.Empty
        Friend Font As Font
    End Class

    Friend Class TemplateCell
        Friend DataField As String = ""
        Friend Editor As GridEditor
        Friend Font As Font
        Friend Enabled As Boolean = True
        Friend DisabledForeColor As Color = SystemColors.GrayText
        Friend Border As BorderLine
        Friend BorderSides As Borders
    End Class

    ''' <summary>The width of the corner header, which is the width of the row header.</summary>
    Public Class CornerHeaderSettings
        Private mMaxColumns As Integer = 1
        Friend Width As Integer = 100

        Public Property MaxColumns() As Integer
            Get
                Return mMaxColumns
            End Get
            Set(ByVal value As Integer)
                mMaxColumns = value
            End Set
        End Property

        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Integer)
            Width = width
        End Sub
    End Class

    ''' <summary>The template's columns, seen from its headers or its cells: one column count.</summary>
    Public MustInherit Class TemplateColumns
        Protected ReadOnly mTemplate As Template

        Friend Sub New(ByVal template As Template)
            mTemplate = template
        End Sub

        Public Property MaxColumns() As Integer
            Get
                Return mTemplate.ColumnCount
            End Get
            Set(ByVal value As Integer)
                mTemplate.ColumnCount = value
            End Set
        End Property
    End Class

    ''' <summary>Header cells by (column, row) or by rectangle.</summary>
    Public Class ColumnHeaderCollection
        Inherits TemplateColumns

        Friend Sub New(ByVal template As Template)
            MyBase.New(template)
        End Sub

        ''' <summary>A cell inside a merged range answers for the whole range.</summary>
        Default Public ReadOnly Property Item(ByVal column As Integer, ByVal row As Integer) As HeaderRange
            Get
                Return New HeaderRange(New HeaderCell() {mTemplate.HeaderAt(column, row)})
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer) As HeaderRange
            Get
                Dim list As New List(Of HeaderCell)
                For c As Integer = Math.Min(column1, column2) To Math.Max(column1, column2)
                    For r As Integer = Math.Min(row1, row2) To Math.Max(row1, row2)
                        mTemplate.UseHeaderRow(r)
                        list.Add(mTemplate.Columns(c).Headers(r))
                    Next
                Next
                Return New HeaderRange(list.ToArray())
            End Get
        End Property

        ''' <summary>Shows the first caption of the range across it. A merge replaces any merge it overlaps.</summary>
        Public Sub Merge(ByVal range As TRange)
            If range.Column2 >= mTemplate.ColumnCount Then Throw New ArgumentOutOfRangeException("range")
            mTemplate.UseHeaderRow(range.Row2)
            mTemplate.Merges.RemoveAll(Function(m) m.Intersects(range))
            mTemplate.Merges.Add(range)
        End Sub

        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Integer)
            mTemplate.Columns(column).Width = width
        End Sub
    End Class

    ''' <summary>One or more header cells; reading gives the first cell, setting sets them all.</summary>
    Public Class HeaderRange
        Private ReadOnly mCells As HeaderCell()

        Friend Sub New(ByVal cells As HeaderCell())
            mCells = cells
        End Sub

        Public Property Caption() As String
            Get
                Return mCells(0).Caption
            End Get
            Set(ByVal value As String)
                For Each h As HeaderCell In mCells : h.Caption = If(value, "") : Next
            End Set
        End Property

        Public Property BackColor() As Color
            Get
                Return mCells(0).BackColor
            End Get
            Set(ByVal value As Color)
                For Each h As HeaderCell In mCells : h.BackColor = value : Next
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return mCells(0).ForeColor
            End Get
            Set(ByVal value As Color)
                For Each h As HeaderCell In mCells : h.ForeColor = value : Next
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return mCells(0).Font
            End Get
            Set(ByVal value As Font)
                For Each h As HeaderCell In mCells : h.Font = value : Next
            End Set
        End Property
    End Class

    ''' <summary>Data cells of the template by (column, row) or by rectangle; row is always 0 here.</summary>
    Public Class CellCollection
        Inherits TemplateColumns

        Friend Sub New(ByVal template As Template)
            MyBase.New(template)
        End Sub

        Default Public ReadOnly Property Item(ByVal column As Integer, ByVal row As Integer) As CellRange
            Get
                Return Item(column, row, column, row)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer) As CellRange
            Get
                If Math.Max(row1, row2) <> 0 OrElse Math.Min(row1, row2) <> 0 Then Throw New ArgumentOutOfRangeException("row")
                Dim list As New List(Of TemplateCell)
                For c As Integer = Math.Min(column1, column2) To Math.Max(column1, column2)
                    list.Add(mTemplate.Columns(c).Cell)
                Next
                Return New CellRange(list.ToArray())
            End Get
        End Property
    End Class

    ''' <summary>One or more template cells; reading gives the first cell, setting sets them all.</summary>
    Public Class CellRange
        Private ReadOnly mCells As TemplateCell()

        Friend Sub New(ByVal cells As TemplateCell())
            mCells = cells
        End Sub

        ''' <summary>The name of the table column the cell shows.</summary>
        Public Property DataField() As String
            Get
                Return mCells(0).DataField
            End Get
            Set(ByVal value As String)
                For Each c As TemplateCell In mCells : c.DataField = If(value, "") : Next
            End Set
        End Property

        Public Property Editor() As GridEditor
            Get
                Return mCells(0).Editor
            End Get
            Set(ByVal value As GridEditor)
                For Each c As TemplateCell In mCells : c.Editor = value : Next
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return mCells(0).Font
            End Get
            Set(ByVal value As Font)
                For Each c As TemplateCell In mCells : c.Font = value : Next
            End Set
        End Property

        ''' <summary>False makes the cell read-only; its text shows in DisabledForeColor.</summary>
        Public Property Enabled() As Boolean
            Get
                Return mCells(0).Enabled
            End Get
            Set(ByVal value As Boolean)
                For Each c As TemplateCell In mCells : c.Enabled = value : Next
            End Set
        End Property

        Public Property DisabledForeColor() As Color
            Get
                Return mCells(0).DisabledForeColor
            End Get
            Set(ByVal value As Color)
                For Each c As TemplateCell In mCells : c.DisabledForeColor = value : Next
            End Set
        End Property

        Public Sub SetBorder(ByVal line As BorderLine, ByVal sides As Borders)
            For Each c As TemplateCell In mCells
                c.Border = line
                c.BorderSides = sides
            Next
        End Sub
    End Class

End Namespace
