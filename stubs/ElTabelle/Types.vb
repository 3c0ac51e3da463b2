' Stand-in for the GrapeCity ElTabelle grid (GrapeCity.Win.ElTabelle), which no package registry
' serves. Own code, written only from the way SK5017's screens call the grid: small value types,
' enums, event arguments and the row/shortcut collections of MultiRowSheet.
Imports System.ComponentModel

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>A cell position: row (MRow) of the sheet and template column.</summary>
    Public Class MPosition
        Private ReadOnly mMRow As Integer
        Private ReadOnly mColumn As Integer

        Public Sub New(ByVal mrow As Integer, ByVal column As Integer)
            mMRow = mrow
            mColumn = column
        End Sub

        ''' <summary>The third number is the row inside the template, always 0 for the one-row templates used here.</summary>
        Public Sub New(ByVal mrow As Integer, ByVal column As Integer, ByVal row As Integer)
            Me.New(mrow, column)
        End Sub

        Public ReadOnly Property MRow() As Integer
            Get
                Return mMRow
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return mColumn
            End Get
        End Property
    End Class

    ''' <summary>A rectangle of template cells: first column, first row, last column, last row.</summary>
    Public Class TRange
        Friend ReadOnly Column1, Row1, Column2, Row2 As Integer

        Public Sub New(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer)
            Me.Column1 = Math.Min(column1, column2) : Me.Column2 = Math.Max(column1, column2)
            Me.Row1 = Math.Min(row1, row2) : Me.Row2 = Math.Max(row1, row2)
        End Sub

        Friend Function Contains(ByVal column As Integer, ByVal row As Integer) As Boolean
            Return column >= Column1 AndAlso column <= Column2 AndAlso row >= Row1 AndAlso row <= Row2
        End Function

        Friend Function Intersects(ByVal other As TRange) As Boolean
            Return other.Column1 <= Column2 AndAlso other.Column2 >= Column1 AndAlso other.Row1 <= Row2 AndAlso other.Row2 >= Row1
        End Function
    End Class

    ''' <summary>What a key bound with Shortcuts.Add does.</summary>
    Public Enum MKeyAction
        ''' <summary>Ends editing and moves to the next cell (the next row's first cell after the last column).</summary>
        MoveToNextCell = 1
        ''' <summary>Like the Tab key: ends editing and moves to the next cell.</summary>
        Tab = 2
        ''' <summary>Like the plain Enter key: ends editing and moves one row down.</summary>
        Enter = 3
        ''' <summary>Starts editing the current cell, or ends editing when it is under way.</summary>
        EnterCell = 4
        ''' <summary>Starts editing the current cell, or ends editing when it is under way.</summary>
        EditStart = 15
    End Enum

    ''' <summary>Line styles of SetBorder.</summary>
    Public Enum BorderLineStyle
        Thin = 1
        Solid = 2
        Thick = 3
        Dotted = 7
    End Enum

    ''' <summary>Which sides SetBorder draws; every screen passes all of them.</summary>
    <Flags()> Public Enum Borders
        All = 63
        AllBorders = 63
    End Enum

    ''' <summary>Which way the row header may be resized.</summary>
    Public Enum DirectionMode
        None = 0
        Horizontal = 1
        Vertical = 2
    End Enum

    ''' <summary>Which cells may show as selected. None shows no selection; clicks still move the active cell.</summary>
    Public Enum SelectableArea
        None = 0
        Cells = 1
    End Enum

    Public Class BorderLine
        Friend ReadOnly Color As Color
        Friend ReadOnly Style As BorderLineStyle

        Public Sub New(ByVal color As Color, ByVal style As BorderLineStyle)
            Me.Color = color
            Me.Style = style
        End Sub
    End Class

    ''' <summary>Raised before an edited value goes into the table; Cancel keeps the old value.</summary>
    Public Class MCellValueChangingEventArgs
        Inherits CancelEventArgs
        Private ReadOnly mPosition As MPosition
        Private ReadOnly mValue As Object

        Public Sub New(ByVal position As MPosition, ByVal value As Object)
            mPosition = position
            mValue = value
        End Sub

        Public ReadOnly Property Position() As MPosition
            Get
                Return mPosition
            End Get
        End Property

        ''' <summary>The typed value (a Decimal for a numeric cell).</summary>
        Public ReadOnly Property Value() As Object
            Get
                Return mValue
            End Get
        End Property
    End Class

    ''' <summary>An event about one cell of the sheet.</summary>
    Public MustInherit Class MPositionEventArgs
        Inherits EventArgs
        Private ReadOnly mPosition As MPosition

        Protected Sub New(ByVal position As MPosition)
            mPosition = position
        End Sub

        Public ReadOnly Property Position() As MPosition
            Get
                Return mPosition
            End Get
        End Property
    End Class

    ''' <summary>Raised after an edited value went into the table.</summary>
    Public Class MCellValueChangedEventArgs
        Inherits MPositionEventArgs

        Public Sub New(ByVal position As MPosition)
            MyBase.New(position)
        End Sub
    End Class

    ''' <summary>Raised by a click on a cell, after the active cell moved there.</summary>
    Public Class MClickEventArgs
        Inherits MPositionEventArgs

        Public Sub New(ByVal position As MPosition)
            MyBase.New(position)
        End Sub
    End Class

    ''' <summary>One row of the sheet: its colour and whether it may be edited.</summary>
    Public Class MRow
        Private ReadOnly mOwner As MultiRowSheet
        Private mBackColor As Color = Color.Empty
        Private mEnabled As Boolean = True

        Friend Sub New(ByVal owner As MultiRowSheet)
            mOwner = owner
        End Sub

        Public Property BackColor() As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value
                mOwner.ViewChanged(False)
            End Set
        End Property

        ''' <summary>False makes every cell of the row read-only.</summary>
        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                mOwner.ViewChanged(False)
            End Set
        End Property
    End Class

    ''' <summary>The rows of the sheet, one per row of the bound table (MaxMRows while unbound).
    ''' Row settings stay with their index when the table is unbound and bound again.</summary>
    Public Class MRowCollection
        Private ReadOnly mOwner As MultiRowSheet
        Private ReadOnly mRows As New List(Of MRow)

        Friend Sub New(ByVal owner As MultiRowSheet)
            mOwner = owner
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mOwner.RowCountOfData()
            End Get
        End Property

        ''' <summary>The settings of row index. An index past Count is kept for when the rows exist
        ''' (two screens colour head-office rows without checking Count).</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As MRow
            Get
                If index < 0 Then Throw New ArgumentOutOfRangeException("index")
                Return Peek(index)
            End Get
        End Property

        ''' <summary>The settings of row index, made on first use.</summary>
        Friend Function Peek(ByVal index As Integer) As MRow
            While mRows.Count <= index
                mRows.Add(New MRow(mOwner))
            End While
            Return mRows(index)
        End Function
    End Class

    ''' <summary>Keys bound to grid actions.</summary>
    Public Class ShortcutCollection
        Private ReadOnly mMap As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(ByVal key As Keys, ByVal actions As MKeyAction())
            mMap(key) = actions
        End Sub

        Friend Function Find(ByVal key As Keys) As MKeyAction()
            Dim actions As MKeyAction() = Nothing
            mMap.TryGetValue(key, actions)
            Return actions
        End Function
    End Class

    ''' <summary>Row-header settings the designers set.</summary>
    Public Class RowHeaderSettings
        Private ReadOnly mOwner As MultiRowSheet
        Private mAllowResize As DirectionMode = DirectionMode.None
        Private mMaxMHeaders As Integer = 1

        Friend Sub New(ByVal owner As MultiRowSheet)
            mOwner = owner
        End Sub

        ''' <summary>Horizontal lets the user widen the row header, Vertical lets the user change row heights.</summary>
        Public Property AllowResize() As DirectionMode
            Get
                Return mAllowResize
            End Get
            Set(ByVal value As DirectionMode)
                mAllowResize = value
                mOwner.AllowUserToResizeRows = (value = DirectionMode.Vertical)
                mOwner.RowHeadersWidthSizeMode = If(value = DirectionMode.Horizontal, DataGridViewRowHeadersWidthSizeMode.EnableResizing, DataGridViewRowHeadersWidthSizeMode.DisableResizing)
            End Set
        End Property

        Public Property MaxMHeaders() As Integer
            Get
                Return mMaxMHeaders
            End Get
            Set(ByVal value As Integer)
                mMaxMHeaders = value
            End Set
        End Property
    End Class

    ''' <summary>Row-footer settings the designers set (the screens show no footers).</summary>
    Public Class RowFooterSettings
        Private mMaxMFooters As Integer

        Public Property MaxMFooters() As Integer
            Get
                Return mMaxMFooters
            End Get
            Set(ByVal value As Integer)
                mMaxMFooters = value
            End Set
        End Property
    End Class

End Namespace
