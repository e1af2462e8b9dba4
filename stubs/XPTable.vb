' Stands in for the third-party grid control library (XPTable), which can't be had.
' A small grid: a header from the ColumnModel, the TableModel rows below it (text per cell, a button look
' for ButtonColumn cells), mouse-wheel scrolling, and CellButtonClicked when a button cell is clicked.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace XPTable.Models

    Public Enum ColumnAlignment As Integer
        Left = 0
        Center = 1
        Right = 2
    End Enum

    Public Enum GridLines As Integer
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    Public Enum GridLineStyle As Integer
        Solid = 0
        Dash = 1
        Dot = 2
    End Enum

    Public Class Column
        Private _text As String = ""
        Private _width As Integer = 75
        Private _alignment As ColumnAlignment = ColumnAlignment.Left
        Friend Owner As ColumnModel

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Owner IsNot Nothing Then Owner.NotifyChanged()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = Math.Max(value, 0)
                If Owner IsNot Nothing Then Owner.NotifyChanged()
            End Set
        End Property

        Public Property Alignment As ColumnAlignment
            Get
                Return _alignment
            End Get
            Set(value As ColumnAlignment)
                _alignment = value
                If Owner IsNot Nothing Then Owner.NotifyChanged()
            End Set
        End Property

        ' Cells are never edited in place here; kept for the designers.
        Public Property Editable As Boolean = True
    End Class

    Public Class TextColumn
        Inherits Column
    End Class

    Public Class ButtonColumn
        Inherits Column

        Public Sub New()
            Alignment = ColumnAlignment.Center
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits Collection(Of Column)
        Private ReadOnly _owner As ColumnModel

        Friend Sub New(owner As ColumnModel)
            _owner = owner
        End Sub

        Public Sub AddRange(columns As Column())
            For Each c As Column In columns
                Add(c)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Column)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.NotifyChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.NotifyChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c As Column In Me
                c.Owner = Nothing
            Next
            MyBase.ClearItems()
            _owner.NotifyChanged()
        End Sub
    End Class

    Public Class ColumnModel
        Private _headerHeight As Integer = 20
        Public Event Changed As EventHandler

        Public Sub New()
            Columns = New ColumnCollection(Me)
        End Sub

        Public ReadOnly Property Columns As ColumnCollection

        Public Property HeaderHeight As Integer
            Get
                Return _headerHeight
            End Get
            Set(value As Integer)
                _headerHeight = Math.Max(value, 0)
                NotifyChanged()
            End Set
        End Property

        Friend Sub NotifyChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Cell
        Private _text As String = ""

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            _text = If(text, "")
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Row IsNot Nothing Then Row.NotifyChanged()
            End Set
        End Property

        ' The row this cell was added to.
        Public Property Row As Row
            Get
                Return _row
            End Get
            Friend Set(value As Row)
                _row = value
            End Set
        End Property
        Private _row As Row
    End Class

    Public Class CellCollection
        Inherits Collection(Of Cell)
        Private ReadOnly _owner As Row

        Friend Sub New(owner As Row)
            _owner = owner
        End Sub

        Public Sub AddRange(cells As Cell())
            For Each c As Cell In cells
                Add(c)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Cell)
            item.Row = _owner
            MyBase.InsertItem(index, item)
            _owner.NotifyChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Row = Nothing
            MyBase.RemoveItem(index)
            _owner.NotifyChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c As Cell In Me
                c.Row = Nothing
            Next
            MyBase.ClearItems()
            _owner.NotifyChanged()
        End Sub
    End Class

    Public Class Row
        Private _index As Integer = -1
        Friend Owner As TableModel

        Public Sub New()
            Cells = New CellCollection(Me)
        End Sub

        Public ReadOnly Property Cells As CellCollection

        ' Position of the row in its TableModel.Rows (-1 when not in a table).
        Public Property Index As Integer
            Get
                Return _index
            End Get
            Friend Set(value As Integer)
                _index = value
            End Set
        End Property

        Friend Sub NotifyChanged()
            If Owner IsNot Nothing Then Owner.NotifyChanged()
        End Sub
    End Class

    Public Class RowCollection
        Inherits Collection(Of Row)
        Private ReadOnly _owner As TableModel

        Friend Sub New(owner As TableModel)
            _owner = owner
        End Sub

        Public Sub AddRange(rows As Row())
            For Each r As Row In rows
                Add(r)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Row)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            Renumber()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Detach(Me(index))
            MyBase.RemoveItem(index)
            Renumber()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each r As Row In Me
                Detach(r)
            Next
            MyBase.ClearItems()
            Renumber()
        End Sub

        Private Shared Sub Detach(r As Row)
            r.Owner = Nothing
            r.Index = -1
        End Sub

        Private Sub Renumber()
            For i As Integer = 0 To Count - 1
                Me(i).Index = i
            Next
            _owner.NotifyChanged()
        End Sub
    End Class

    Public Class TableModel
        Private _rowHeight As Integer = 20
        Public Event Changed As EventHandler

        Public Sub New()
            Rows = New RowCollection(Me)
        End Sub

        Public ReadOnly Property Rows As RowCollection

        Public Property RowHeight As Integer
            Get
                Return _rowHeight
            End Get
            Set(value As Integer)
                _rowHeight = Math.Max(value, 1)
                NotifyChanged()
            End Set
        End Property

        Friend Sub NotifyChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Table
        Inherits Control
        Implements ISupportInitialize

        Private _columnModel As ColumnModel
        Private _tableModel As TableModel
        Private _alternatingRowColor As Color = Color.Empty
        Private _gridColor As Color = SystemColors.Control
        Private _gridLines As GridLines = GridLines.None
        Private _gridLineStyle As GridLineStyle = GridLineStyle.Solid
        Private _headerFont As Font
        Private _headerStyle As ColumnHeaderStyle = ColumnHeaderStyle.Clickable
        Private _noItemsText As String = ""
        Private _initializing As Boolean
        Private _firstRow As Integer
        Private _lastRowCount As Integer

        Public Event CellButtonClicked(sender As Object, e As XPTable.Events.CellButtonEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
        End Sub

        Public Property ColumnModel As ColumnModel
            Get
                Return _columnModel
            End Get
            Set(value As ColumnModel)
                If _columnModel IsNot Nothing Then RemoveHandler _columnModel.Changed, AddressOf ModelChanged
                _columnModel = value
                If _columnModel IsNot Nothing Then AddHandler _columnModel.Changed, AddressOf ModelChanged
                Invalidate()
            End Set
        End Property

        Public Property TableModel As TableModel
            Get
                Return _tableModel
            End Get
            Set(value As TableModel)
                If _tableModel IsNot Nothing Then RemoveHandler _tableModel.Changed, AddressOf ModelChanged
                _tableModel = value
                If _tableModel IsNot Nothing Then AddHandler _tableModel.Changed, AddressOf ModelChanged
                _firstRow = 0
                _lastRowCount = RowCount()
                Invalidate()
            End Set
        End Property

        Public Property AlternatingRowColor As Color
            Get
                Return _alternatingRowColor
            End Get
            Set(value As Color)
                _alternatingRowColor = value : Invalidate()
            End Set
        End Property

        Public Property GridColor As Color
            Get
                Return _gridColor
            End Get
            Set(value As Color)
                _gridColor = value : Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Only stored here: this stub has no row or cell selection, so unlike XPTable, where this
        ''' setting makes a click select and highlight the whole row, it changes nothing on screen.
        ''' </summary>
        Public Property FullRowSelect As Boolean

        Public Property GridLines As GridLines
            Get
                Return _gridLines
            End Get
            Set(value As GridLines)
                _gridLines = value : Invalidate()
            End Set
        End Property

        Public Property GridLineStyle As GridLineStyle
            Get
                Return _gridLineStyle
            End Get
            Set(value As GridLineStyle)
                _gridLineStyle = value : Invalidate()
            End Set
        End Property

        Public Property HeaderFont As Font
            Get
                Return If(_headerFont, Font)
            End Get
            Set(value As Font)
                _headerFont = value : Invalidate()
            End Set
        End Property

        Public Property HeaderStyle As ColumnHeaderStyle
            Get
                Return _headerStyle
            End Get
            Set(value As ColumnHeaderStyle)
                _headerStyle = value : Invalidate()
            End Set
        End Property

        Public Property NoItemsText As String
            Get
                Return _noItemsText
            End Get
            Set(value As String)
                _noItemsText = If(value, "") : Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            _lastRowCount = RowCount()
            Invalidate()
        End Sub

        Private Function RowCount() As Integer
            If _tableModel Is Nothing Then Return 0
            Return _tableModel.Rows.Count
        End Function

        Private Function HeaderHeight() As Integer
            If _columnModel Is Nothing OrElse _headerStyle = ColumnHeaderStyle.None Then Return 0
            Return _columnModel.HeaderHeight
        End Function

        Private Function RowHeight() As Integer
            If _tableModel Is Nothing Then Return 20
            Return _tableModel.RowHeight
        End Function

        Private Function VisibleRows() As Integer
            Return Math.Max(1, (ClientSize.Height - HeaderHeight()) \ RowHeight())
        End Function

        ' Keeps the first shown row in range; after rows are added, scrolls so the last row shows.
        Private Sub ModelChanged(sender As Object, e As EventArgs)
            Dim n As Integer = RowCount()
            If Not _initializing AndAlso n > _lastRowCount Then _firstRow = n - VisibleRows()
            _lastRowCount = n
            ClampFirstRow()
            Invalidate()
        End Sub

        Private Sub ClampFirstRow()
            _firstRow = Math.Max(0, Math.Min(_firstRow, RowCount() - VisibleRows()))
        End Sub

        ''' <summary>
        ''' Each wheel event moves the view by one row, whatever the size of the delta. This stub
        ''' draws no scroll bars, so the wheel is the only way to scroll, and columns wider than the
        ''' control are cut off. XPTable instead shows scroll bars when the rows or columns
        ''' overflow.
        ''' </summary>
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            _firstRow -= Math.Sign(e.Delta)
            ClampFirstRow()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ClampFirstRow()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            If _columnModel Is Nothing Then Return
            Dim hh As Integer = HeaderHeight()
            Dim rh As Integer = RowHeight()
            Dim cols As ColumnCollection = _columnModel.Columns
            Dim x As Integer

            If hh > 0 Then
                x = 0
                For Each col As Column In cols
                    Dim r As New Rectangle(x, 0, col.Width, hh)
                    g.FillRectangle(SystemBrushes.Control, r)
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner)
                    DrawCellText(g, col.Text, HeaderFont, SystemColors.ControlText, r, col.Alignment)
                    x += col.Width
                Next
            End If

            If RowCount() = 0 Then
                DrawCellText(g, _noItemsText, Font, SystemColors.GrayText, New Rectangle(0, hh, ClientSize.Width, Math.Max(ClientSize.Height - hh, 1)), ColumnAlignment.Center)
                Return
            End If

            Using gridPen As New Pen(_gridColor)
                gridPen.DashStyle = If(_gridLineStyle = GridLineStyle.Dash, DashStyle.Dash, If(_gridLineStyle = GridLineStyle.Dot, DashStyle.Dot, DashStyle.Solid))
                Dim rows As RowCollection = _tableModel.Rows
                For i As Integer = _firstRow To rows.Count - 1
                    Dim y As Integer = hh + (i - _firstRow) * rh
                    If y >= ClientSize.Height Then Exit For
                    Dim row As Row = rows(i)
                    Dim totalWidth As Integer = 0
                    For Each col As Column In cols
                        totalWidth += col.Width
                    Next
                    If Not _alternatingRowColor.IsEmpty AndAlso i Mod 2 = 1 Then
                        Using b As New SolidBrush(_alternatingRowColor)
                            g.FillRectangle(b, 0, y, totalWidth, rh)
                        End Using
                    End If
                    x = 0
                    For c As Integer = 0 To cols.Count - 1
                        Dim col As Column = cols(c)
                        Dim r As New Rectangle(x, y, col.Width, rh)
                        If c < row.Cells.Count Then
                            If TypeOf col Is ButtonColumn Then
                                ' Button cells are always drawn in the normal state, so unlike
                                ' XPTable they show no pressed look while the mouse button is held
                                ' down on them.
                                ControlPaint.DrawButton(g, Rectangle.Inflate(r, -2, -2), ButtonState.Normal)
                                DrawCellText(g, row.Cells(c).Text, Font, SystemColors.ControlText, r, ColumnAlignment.Center)
                            Else
                                DrawCellText(g, row.Cells(c).Text, Font, ForeColor, r, col.Alignment)
                            End If
                        End If
                        If _gridLines = GridLines.Columns OrElse _gridLines = GridLines.Both Then g.DrawLine(gridPen, r.Right - 1, y, r.Right - 1, y + rh - 1)
                        x += col.Width
                    Next
                    If _gridLines = GridLines.Rows OrElse _gridLines = GridLines.Both Then g.DrawLine(gridPen, 0, y + rh - 1, totalWidth - 1, y + rh - 1)
                Next
            End Using
        End Sub

        Private Shared Sub DrawCellText(g As Graphics, text As String, f As Font, color As Color, r As Rectangle, align As ColumnAlignment)
            If String.IsNullOrEmpty(text) OrElse r.Width <= 4 Then Return
            Using sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.Alignment = If(align = ColumnAlignment.Center, StringAlignment.Center, If(align = ColumnAlignment.Right, StringAlignment.Far, StringAlignment.Near))
                Using b As New SolidBrush(color)
                    g.DrawString(text, f, b, New RectangleF(r.X + 2, r.Y, r.Width - 4, r.Height), sf)
                End Using
            End Using
        End Sub

        ' Raises CellButtonClicked when a ButtonColumn cell of an existing row is clicked with the left button.
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left OrElse _columnModel Is Nothing OrElse _tableModel Is Nothing Then Return
            Dim hh As Integer = HeaderHeight()
            If e.Y < hh Then Return
            Dim rowIndex As Integer = _firstRow + (e.Y - hh) \ RowHeight()
            If rowIndex >= _tableModel.Rows.Count Then Return
            Dim row As Row = _tableModel.Rows(rowIndex)
            Dim x As Integer = 0
            For c As Integer = 0 To _columnModel.Columns.Count - 1
                Dim col As Column = _columnModel.Columns(c)
                If e.X >= x AndAlso e.X < x + col.Width Then
                    If TypeOf col Is ButtonColumn AndAlso c < row.Cells.Count Then
                        RaiseEvent CellButtonClicked(Me, New XPTable.Events.CellButtonEventArgs(row.Cells(c), c))
                    End If
                    Return
                End If
                x += col.Width
            Next
        End Sub
    End Class

End Namespace

Namespace XPTable.Events

    Public Class CellButtonEventArgs
        Inherits EventArgs

        Public Sub New(cell As XPTable.Models.Cell, column As Integer)
            Me.Cell = cell
            Me.Column = column
        End Sub

        ' Index of the clicked column in the ColumnModel.
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Cell As XPTable.Models.Cell
    End Class

End Namespace
