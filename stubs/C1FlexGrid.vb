' Stand-in for the vendor's grid control C1.Win.C1FlexGrid, which no registry serves: the members
' the screens call, drawing a fixed header row and the visible data rows. ColumnInfo is this
' stand-in's own plain format: columns separated by ";", each "Caption,Width"; width 0 hides one.
' Data rows taller than the grid scroll under the header by a scroll bar and the mouse wheel.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Draws and scrolls a read-only grid in one control. ColumnInfo fills the captions and widths,
    ''' and RowCollection holds Row objects whose cells live in a per-row dictionary. Every change
    ''' to rows, cells, visibility or the selected row invalidates the control, so OnPaint
    ''' recomputes the scroll bar and the column widths on each paint. Row 0 is drawn as the header
    ''' from the captions and never from its stored cells, unlike C1FlexGrid, where a value written
    ''' to a cell of row 0 becomes that column's heading.
    ''' </summary>
    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mRows As RowCollection
        Private ReadOnly mStyles As New CellStyleCollection
        Private mCaptions As String() = {}
        Private mWidths As Integer() = {}
        Private mColumnInfo As String = ""
        Private mRow As Integer = -1
        ''' <summary>
        ''' Only a vertical scroll bar exists, so columns wider than the control are clipped,
        ''' whereas C1FlexGrid also scrolls horizontally.
        ''' </summary>
        Private WithEvents mScrollBar As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}

        ''' <summary>
        ''' AllowEditing, SelectionMode and StyleInfo are only stored here. No cell editor exists,
        ''' and whole rows are selected whatever their values, whereas C1FlexGrid edits cells in
        ''' place when AllowEditing is True.
        ''' </summary>
        Public Property AllowEditing As Boolean = True
        Public Property ExtendLastCol As Boolean
        Public Property SelectionMode As SelectionModeEnum
        Public Property StyleInfo As String

        Public Sub New()
            mRows = New RowCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.Window
            Controls.Add(mScrollBar)
        End Sub

        Public ReadOnly Property Rows As RowCollection
            Get
                Return mRows
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return mStyles
            End Get
        End Property

        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = value
                Dim columns As String() = value.Split(";"c)
                ReDim mCaptions(columns.Length - 1)
                ReDim mWidths(columns.Length - 1)
                For i As Integer = 0 To columns.Length - 1
                    Dim parts As String() = columns(i).Split(","c)
                    mCaptions(i) = parts(0)
                    mWidths(i) = CInt(parts(1))
                Next
                Invalidate()
            End Set
        End Property

        Friend ReadOnly Property ColumnCount As Integer
            Get
                Return mCaptions.Length
            End Get
        End Property

        ''' <summary>
        ''' The selected row: -1 before any click, else the data row last clicked.
        ''' </summary>
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                mRow = value
                Invalidate()
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return mRows(row)(col)
            End Get
            Set(ByVal value As Object)
                mRows(row)(col) = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Gives each row the height that its tallest cell's text needs at its column's width.
        ''' </summary>
        Public Sub AutoSizeRows()
            Dim widths As Integer() = ShownWidths()
            For r As Integer = 0 To mRows.Count - 1
                Dim height As Integer = mRows.DefaultSize
                For c As Integer = 0 To widths.Length - 1
                    If widths(c) > 0 AndAlso mRows(r)(c) IsNot Nothing Then
                        height = Math.Max(height, TextRenderer.MeasureText(CellText(r, c), Font, _
                            New Size(widths(c) - 4, Integer.MaxValue), TextFlags).Height + 6)
                    End If
                Next
                mRows(r).Height = height
            Next
            Invalidate()
        End Sub

        Private ReadOnly Property TextFlags As TextFormatFlags
            Get
                If mStyles.Normal.WordWrap Then Return TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl
                Return TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            End Get
        End Property

        Private Function CellText(ByVal row As Integer, ByVal col As Integer) As String
            If row = 0 Then Return mCaptions(col)
            Return Convert.ToString(mRows(row)(col))
        End Function

        ''' <summary>
        ''' Column widths as drawn: hidden columns 0, and with ExtendLastCol the last shown column
        ''' stretched to the grid's width.
        ''' </summary>
        Private Function ShownWidths() As Integer()
            Dim widths As Integer() = CType(mWidths.Clone, Integer())
            If ExtendLastCol Then
                Dim used As Integer = 0
                For Each w As Integer In widths
                    used += w
                Next
                Dim last As Integer = Array.FindLastIndex(widths, Function(w) w > 0)
                Dim room As Integer = ClientSize.Width - 1
                If mScrollBar.Visible Then room -= mScrollBar.Width
                If last >= 0 AndAlso used < room Then widths(last) += room - used
            End If
            Return widths
        End Function

        ''' <summary>
        ''' Shows the scroll bar while the visible data rows are taller than the room under the header.
        ''' </summary>
        Private Sub UpdateScrollBar()
            Dim rowsHeight As Integer = 0
            For r As Integer = 1 To mRows.Count - 1
                If mRows(r).Visible Then rowsHeight += mRows(r).Height
            Next
            Dim room As Integer = ClientSize.Height
            If mRows.Count > 0 AndAlso mRows(0).Visible Then room -= mRows(0).Height
            room = Math.Max(1, room)
            mScrollBar.Visible = rowsHeight > room
            mScrollBar.Maximum = Math.Max(0, rowsHeight - 1)
            mScrollBar.LargeChange = room
            mScrollBar.SmallChange = mRows.DefaultSize
            ScrollTo(mScrollBar.Value)
        End Sub

        ''' <summary>
        ''' Moves the rows to the given scroll position, kept between the first row and the last screenful.
        ''' </summary>
        Private Sub ScrollTo(ByVal value As Integer)
            mScrollBar.Value = Math.Max(0, Math.Min(value, mScrollBar.Maximum - mScrollBar.LargeChange + 1))
        End Sub

        Private Sub mScrollBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mScrollBar.ValueChanged
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not mScrollBar.Visible Then Return
            ScrollTo(mScrollBar.Value - e.Delta * 3 * mScrollBar.SmallChange \ 120)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            UpdateScrollBar()
            Dim widths As Integer() = ShownWidths()
            Dim y As Integer = 0
            For r As Integer = 0 To mRows.Count - 1
                If Not mRows(r).Visible Then Continue For
                Dim height As Integer = mRows(r).Height
                Dim back As Color = BackColor
                Dim fore As Color = ForeColor
                If r = 0 Then
                    back = SystemColors.Control
                ElseIf r = mRow Then
                    back = SystemColors.Highlight
                    fore = SystemColors.HighlightText
                End If
                Dim x As Integer = 0
                For c As Integer = 0 To widths.Length - 1
                    If widths(c) <= 0 Then Continue For
                    Dim cell As New Rectangle(x, y, widths(c), height)
                    Using brush As New SolidBrush(back)
                        e.Graphics.FillRectangle(brush, cell)
                    End Using
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, cell)
                    TextRenderer.DrawText(e.Graphics, CellText(r, c), Font, Rectangle.Inflate(cell, -2, -3), fore, TextFlags)
                    x += widths(c)
                Next
                y += height
                If r = 0 Then
                    e.Graphics.ExcludeClip(New Rectangle(0, 0, ClientSize.Width, y))
                    y -= mScrollBar.Value
                End If
            Next
        End Sub

        ''' <summary>
        ''' A click on a data row selects it.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Only a mouse click sets Row in this stub, while C1FlexGrid also moves its cursor row
            ' with the arrow keys.
            MyBase.OnMouseDown(e)
            Dim y As Integer = 0
            For r As Integer = 0 To mRows.Count - 1
                If Not mRows(r).Visible Then Continue For
                y += mRows(r).Height
                If e.Y < y Then
                    If r > 0 Then Row = r
                    Exit For
                End If
                If r = 0 Then y -= mScrollBar.Value
            Next
        End Sub

    End Class

    Public Class RowCollection
        Implements IEnumerable

        Private ReadOnly mGrid As C1FlexGrid
        Private ReadOnly mList As New List(Of Row)

        Public Property DefaultSize As Integer = 20

        Friend Sub New(ByVal grid As C1FlexGrid)
            mGrid = grid
        End Sub

        ''' <summary>
        ''' All rows, the fixed header row 0 included.
        ''' </summary>
        Public Property Count As Integer
            Get
                Return mList.Count
            End Get
            Set(ByVal value As Integer)
                While mList.Count > value
                    mList.RemoveAt(mList.Count - 1)
                End While
                While mList.Count < value
                    Add()
                End While
                mGrid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return mList(index)
            End Get
        End Property

        Public Function Add() As Row
            Dim newRow As New Row(mGrid, DefaultSize)
            mList.Add(newRow)
            mGrid.Invalidate()
            Return newRow
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator
        End Function

    End Class

    Public Class Row

        Private ReadOnly mGrid As C1FlexGrid
        Private ReadOnly mValues As New Dictionary(Of Integer, Object)
        Private mVisible As Boolean = True

        Friend Height As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal height As Integer)
            mGrid = grid
            Me.Height = height
        End Sub

        ''' <summary>
        ''' A cell's value; a column outside the grid's columns throws.
        ''' </summary>
        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Dim value As Object = Nothing
                mValues.TryGetValue(CheckedColumn(col), value)
                Return value
            End Get
            Set(ByVal value As Object)
                mValues(CheckedColumn(col)) = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mGrid.Invalidate()
            End Set
        End Property

        Private Function CheckedColumn(ByVal col As Integer) As Integer
            If col < 0 OrElse col >= mGrid.ColumnCount Then
                Throw New ArgumentOutOfRangeException("col", col, "Invalid column index.")
            End If
            Return col
        End Function

    End Class

    Public Class CellStyleCollection

        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                If Not mStyles.ContainsKey(name) Then mStyles(name) = New CellStyle
                Return mStyles(name)
            End Get
        End Property

        Public ReadOnly Property Normal As CellStyle
            Get
                Return Item("Normal")
            End Get
        End Property

    End Class

    Public Class CellStyle
        Public Property WordWrap As Boolean
    End Class

End Namespace
