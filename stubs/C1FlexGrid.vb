Option Strict Off
' Stand-in for ComponentOne's C1FlexGrid grid control: a self-painted grid (System.Drawing, a
' TextBox as cell editor, two scroll bars) whose row 0 and column 0 are fixed headers, filled by
' hand or bound to a DataTable; only the members this program calls.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Global.C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    Public Enum KeyActionEnum
        None
        MoveAcross
    End Enum

    Public Enum SelectionModeEnum
        [Default]
    End Enum

    ''' <summary>A block of cells from (r1, c1) to (r2, c2), in grid indices.</summary>
    Public Structure CellRange
        Public r1, c1, r2, c2 As Integer
    End Structure

    Public Class RowColEventArgs
        Inherits EventArgs
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' The designers' style definitions. Accepted and not parsed: fixed cells are always painted
    ''' in the Control colour, the selection in Highlight and the empty area in AppWorkspace.
    ''' </summary>
    Public Class CellStyleCollection
        Public Sub New(ByVal definition As String)
        End Sub
    End Class

    ''' <summary>The style of a column; its BackColor colours the column's cells.</summary>
    Public Class CellStyle
        Private ReadOnly grid As C1FlexGrid
        Private _backColor As Color = Color.Empty

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(ByVal value As Color)
                _backColor = value
                grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly grid As C1FlexGrid
        ' Values stored in the row: every cell while unbound, only the fixed column while bound.
        Friend cells As Object() = New Object() {}
        Friend customHeight As Integer = -1

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>Y position of the row with the grid scrolled to the top.</summary>
        Public ReadOnly Property Top As Integer
            Get
                Dim y As Integer = 0
                For i As Integer = 0 To grid.rowList.IndexOf(Me) - 1
                    y += grid.RowHeight(i)
                Next
                Return y
            End Get
        End Property

        Public Property Height As Integer
            Get
                Return If(customHeight < 0, grid.DefaultRowHeight, customHeight)
            End Get
            Set(ByVal value As Integer)
                customHeight = value
                grid.Changed()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal col As Integer) As Object
            Get
                Return grid(grid.rowList.IndexOf(Me), col)
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly grid As C1FlexGrid
        Private _caption As String = ""
        Private _format As String = ""
        Private _style As CellStyle
        Friend customWidth As Integer = -1
        Friend field As String          ' the DataColumn shown, while bound

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>The header text in row 0; for a bound grid, the DataColumn's name.</summary>
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = If(value, "")
                grid.Invalidate()
            End Set
        End Property

        ''' <summary>The type the column's values are stored as; Nothing keeps values as given.</summary>
        Public Property DataType As Type

        ''' <summary>Display format for the column's values, e.g. "00.0".</summary>
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = If(value, "")
                grid.Invalidate()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return If(customWidth < 0, C1FlexGrid.DefaultColWidth, customWidth)
            End Get
            Set(ByVal value As Integer)
                customWidth = value
                grid.Changed()
            End Set
        End Property

        ''' <summary>X position of the column with the grid scrolled to the left.</summary>
        Public ReadOnly Property Left As Integer
            Get
                Dim x As Integer = 0
                For i As Integer = 0 To grid.colList.IndexOf(Me) - 1
                    x += grid.colList(i).Width
                Next
                Return x
            End Get
        End Property

        ''' <summary>The column's style, made the first time it is asked for.</summary>
        Public ReadOnly Property Style As CellStyle
            Get
                If _style Is Nothing Then _style = New CellStyle(grid)
                Return _style
            End Get
        End Property

        Friend ReadOnly Property BackColor As Color
            Get
                Return If(_style Is Nothing, Color.Empty, _style.BackColor)
            End Get
        End Property

        Friend Sub ClearContent()
            _caption = ""
            _style = Nothing
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>The number of rows, fixed row 0 included.</summary>
        Public Property Count As Integer
            Get
                Return grid.rowList.Count
            End Get
            Set(ByVal value As Integer)
                grid.SetRowCount(value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return grid.rowList(index)
            End Get
        End Property

        Public Sub Remove(ByVal index As Integer)
            grid.RemoveRow(index)
        End Sub
    End Class

    Public Class ColumnCollection
        Private ReadOnly grid As C1FlexGrid

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>The number of columns, fixed column 0 included.</summary>
        Public Property Count As Integer
            Get
                Return grid.colList.Count
            End Get
            Set(ByVal value As Integer)
                grid.SetColCount(value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return grid.colList(index)
            End Get
        End Property

        Public Function Add() As Column
            grid.SetColCount(grid.colList.Count + 1)
            Return grid.colList(grid.colList.Count - 1)
        End Function
    End Class

    ''' <summary>
    ''' A grid of cells. Row 0 holds the column captions and column 0 is a fixed column; both are
    ''' counted in Rows.Count and Cols.Count, and every index is a grid index. Bound to a DataTable,
    ''' grid column c shows table column c - 1 and grid row r shows DataRow r - 1.
    ''' </summary>
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Friend Const DefaultColWidth As Integer = 75

        ''' <summary>Raised after a user edit has been stored; Selection is the edited cell.</summary>
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        ''' <summary>Raised before the grid scrolls.</summary>
        Public Event BeforeScroll(ByVal sender As Object, ByVal e As RangeEventArgs)

        Friend ReadOnly rowList As New List(Of Row)
        Friend ReadOnly colList As New List(Of Column)
        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private view As DataView                ' the bound table's rows; Nothing while unbound
        Private _columnInfo As String = ""
        Private _extendLastCol As Boolean
        ' The cursor cell and the cell at the other end of the selection.
        Private curRow, curCol, selRow, selCol As Integer
        ' The first scrollable row and column shown, and their largest useful values.
        Private topRow, leftCol, lastTop, lastLeft As Integer
        Private layoutDirty As Boolean = True
        Private ReadOnly vBar As New VScrollBar
        Private ReadOnly hBar As New HScrollBar
        Private ReadOnly editor As New CellEditor
        Private editing As Boolean
        Private editRow, editCol As Integer
        ' What a left-button drag extends: cells, whole columns or whole rows.
        Private dragging, dragColumns, dragRows, downOnCell As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            BackColor = SystemColors.Window
            vBar.Visible = False
            hBar.Visible = False
            editor.Visible = False
            editor.BorderStyle = BorderStyle.None
            Controls.AddRange(New Control() {vBar, hBar, editor})
            topRow = 1
            leftCol = 1
            SetRowCount(50)
            SetColCount(10)
            SetSelection(1, 1, 1, 1)
            AddHandler vBar.Scroll, AddressOf OnVBarScroll
            AddHandler hBar.Scroll, AddressOf OnHBarScroll
            AddHandler editor.KeyDown, AddressOf OnEditorKeyDown
            AddHandler editor.LostFocus, Sub() EndEdit(True)
        End Sub

#Region "Properties"

        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowEditing As Boolean = True
        ''' <summary>MoveAcross: Tab and Shift+Tab move to the next or previous cell.</summary>
        Public Property KeyActionTab As KeyActionEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property Styles As CellStyleCollection

        ''' <summary>The last column is widened to fill the grid's width.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(ByVal value As Boolean)
                _extendLastCol = value
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' Column layout as the designers write it: "count,fixed,...,Columns:" then tab-separated
        ''' entries "index{Width:n;Caption:"text";DataType:System.Type;...}". The column count,
        ''' widths, captions and types are applied; other entries are ignored.
        ''' </summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = value
                SetColCount(Integer.Parse(value.Split(","c)(0), CultureInfo.InvariantCulture))
                Dim at As Integer = value.IndexOf("Columns:")
                If at < 0 Then Return
                For Each entry As Match In Regex.Matches(value.Substring(at), "(\d+)\{([^}]*)\}")
                    Dim index As Integer = Integer.Parse(entry.Groups(1).Value, CultureInfo.InvariantCulture)
                    If index >= colList.Count Then Continue For
                    For Each setting As String In entry.Groups(2).Value.Split(";"c)
                        Dim pair As String() = setting.Split(New Char() {":"c}, 2)
                        If pair.Length < 2 Then Continue For
                        Select Case pair(0).Trim()
                            Case "Width" : colList(index).Width = Integer.Parse(pair(1), CultureInfo.InvariantCulture)
                            Case "Caption" : colList(index).Caption = pair(1).Trim(""""c)
                            Case "DataType" : colList(index).DataType = Type.GetType(pair(1).Trim())
                        End Select
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        ''' <summary>
        ''' A DataTable to show and edit, or Nothing. Unbinding keeps the columns (captions, types,
        ''' widths, styles) and the row count, with empty cells.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return If(view Is Nothing, Nothing, view.Table)
            End Get
            Set(ByVal value As Object)
                EndEdit(False)
                Unbind()
                If value IsNot Nothing Then
                    view = New DataView(CType(value, DataTable))
                    AddHandler view.ListChanged, AddressOf OnListChanged
                    rowList.Clear()
                    SyncBoundColumns(False)
                    SyncBoundRows()
                    topRow = 1
                    leftCol = 1
                    SetSelection(1, 1, 1, 1)
                End If
                Changed()
            End Set
        End Property

        ''' <summary>The value of a cell; an empty cell reads Nothing.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If col < 0 OrElse col >= colList.Count Then Throw New ArgumentOutOfRangeException("col")
                If row = 0 AndAlso col > 0 Then Return colList(col).Caption
                Dim value As Object
                If view IsNot Nothing AndAlso row > 0 AndAlso col > 0 Then
                    value = view(row - 1).Row(col - 1)
                Else
                    Dim cells As Object() = rowList(row).cells
                    value = If(col < cells.Length, cells(col), Nothing)
                End If
                Return If(TypeOf value Is DBNull, Nothing, value)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Public ReadOnly Property Selection As CellRange
            Get
                Dim range As CellRange
                range.r1 = Math.Min(curRow, selRow)
                range.r2 = Math.Max(curRow, selRow)
                range.c1 = Math.Min(curCol, selCol)
                range.c2 = Math.Max(curCol, selCol)
                Return range
            End Get
        End Property

        ''' <summary>The row at the other end of the selection from the cursor.</summary>
        Public ReadOnly Property RowSel As Integer
            Get
                Return selRow
            End Get
        End Property

        ''' <summary>The column at the other end of the selection from the cursor.</summary>
        Public ReadOnly Property ColSel As Integer
            Get
                Return selCol
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Stores a value in a cell, converted to the column's DataType (row 0 sets the caption).
        ''' Returns False, leaving the cell as it was, when the value cannot be converted.
        ''' </summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            If col < 0 OrElse col >= colList.Count Then Throw New ArgumentOutOfRangeException("col")
            If row = 0 AndAlso col > 0 Then
                colList(col).Caption = If(value Is Nothing, "", value.ToString())
                Return True
            End If
            Dim typed As Object = Nothing
            If Not TryConvert(value, colList(col).DataType, typed) Then Return False
            If view IsNot Nothing AndAlso row > 0 AndAlso col > 0 Then
                Try
                    view(row - 1).Row(col - 1) = If(typed, DBNull.Value)
                Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is DataException
                    Return False
                End Try
            Else
                Dim target As Row = rowList(row)
                If col >= target.cells.Length Then ReDim Preserve target.cells(colList.Count - 1)
                target.cells(col) = typed
            End If
            Invalidate()
            Return True
        End Function

        ''' <summary>Empties every cell and caption and drops the column styles; the counts stay.</summary>
        Public Sub Clear()
            EndEdit(False)
            Unbind()
            For Each r As Row In rowList
                r.cells = New Object() {}
            Next
            For Each c As Column In colList
                c.ClearContent()
            Next
            Changed()
        End Sub

        ''' <summary>Puts the cursor on (r1, c1) and the other end of the selection on (r2, c2).</summary>
        Public Overloads Sub [Select](ByVal range As CellRange, ByVal show As Boolean)
            EndEdit(True)
            SetSelection(range.r1, range.c1, range.r2, range.c2)
            If show Then ShowCell(curRow, curCol)
        End Sub

        ''' <summary>The cell's rectangle in client coordinates, after scrolling it into view if show.</summary>
        Public Function GetCellRect(ByVal row As Integer, ByVal col As Integer, ByVal show As Boolean) As Rectangle
            If show Then ShowCell(row, col)
            Return CellBounds(row, col)
        End Function

        ' Layout is worked out when it is needed, so there is nothing to hold back while the
        ' designer sets the grid up.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

#End Region

#Region "Model"

        Friend ReadOnly Property DefaultRowHeight As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Friend Function RowHeight(ByVal row As Integer) As Integer
            Return rowList(row).Height
        End Function

        ''' <summary>Notes that sizes or counts changed: the layout is redone before the next paint.</summary>
        Friend Sub Changed()
            layoutDirty = True
            SetSelection(curRow, curCol, selRow, selCol)
            Invalidate()
        End Sub

        Friend Sub SetRowCount(ByVal count As Integer)
            EndEdit(False)
            Unbind()
            count = Math.Max(count, 1)
            Do While rowList.Count < count
                rowList.Add(New Row(Me))
            Loop
            rowList.RemoveRange(count, rowList.Count - count)
            Changed()
        End Sub

        Friend Sub SetColCount(ByVal count As Integer)
            EndEdit(False)
            Unbind()
            count = Math.Max(count, 1)
            Do While colList.Count < count
                colList.Add(New Column(Me))
            Loop
            colList.RemoveRange(count, colList.Count - count)
            For Each r As Row In rowList
                If r.cells.Length > count Then ReDim Preserve r.cells(count - 1)
            Next
            Changed()
        End Sub

        Friend Sub RemoveRow(ByVal index As Integer)
            If index < 1 OrElse index >= rowList.Count Then Throw New ArgumentOutOfRangeException("index")
            EndEdit(False)
            If view IsNot Nothing Then
                view.Delete(index - 1)
            Else
                rowList.RemoveAt(index)
                Changed()
            End If
        End Sub

        Private Sub Unbind()
            If view Is Nothing Then Return
            RemoveHandler view.ListChanged, AddressOf OnListChanged
            view.Dispose()
            view = Nothing
        End Sub

        ' One grid column per table column after the fixed column, new ones wide enough for their
        ' name. With keep, columns of fields still in the table stay, with their width and style.
        Private Sub SyncBoundColumns(ByVal keep As Boolean)
            Dim previous As New List(Of Column)(colList)
            colList.RemoveRange(1, colList.Count - 1)
            For Each dc As DataColumn In view.Table.Columns
                Dim name As String = dc.ColumnName
                Dim col As Column = If(keep, previous.Find(Function(c) c.field = name), Nothing)
                If col Is Nothing Then
                    col = New Column(Me) With {.field = name, .Caption = name}
                    col.customWidth = Math.Max(DefaultColWidth, TextRenderer.MeasureText(name, Font).Width + 8)
                End If
                col.DataType = dc.DataType
                colList.Add(col)
            Next
        End Sub

        Private Sub SyncBoundRows()
            Do While rowList.Count < view.Count + 1
                rowList.Add(New Row(Me))
            Loop
            rowList.RemoveRange(view.Count + 1, rowList.Count - view.Count - 1)
        End Sub

        Private Sub OnListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorDeleted,
                     ListChangedType.PropertyDescriptorChanged
                    SyncBoundColumns(True)
            End Select
            SyncBoundRows()
            Changed()
        End Sub

        ' Converts to the column type: Nothing, DBNull and blank text (for a non-text column)
        ' become Nothing.
        Private Shared Function TryConvert(ByVal value As Object, ByVal type As Type, ByRef result As Object) As Boolean
            result = Nothing
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return True
            If type Is Nothing OrElse type.IsInstanceOfType(value) Then
                result = value
                Return True
            End If
            If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return True
            Try
                result = Convert.ChangeType(value, type, CultureInfo.CurrentCulture)
                Return True
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return False
            End Try
        End Function

        ' Keeps the cursor and the selection end inside the grid, off the fixed cells where
        ' there is a data cell to go to.
        Private Sub SetSelection(ByVal row As Integer, ByVal col As Integer, ByVal rowEnd As Integer, ByVal colEnd As Integer)
            curRow = ClampIndex(row, rowList.Count)
            curCol = ClampIndex(col, colList.Count)
            selRow = ClampIndex(rowEnd, rowList.Count)
            selCol = ClampIndex(colEnd, colList.Count)
            Invalidate()
        End Sub

        Private Shared Function ClampIndex(ByVal index As Integer, ByVal count As Integer) As Integer
            Return Math.Max(Math.Min(index, count - 1), Math.Min(1, count - 1))
        End Function

        Private Function CellText(ByVal row As Integer, ByVal col As Integer) As String
            Dim value As Object = Item(row, col)
            If value Is Nothing Then Return ""
            Dim fmt As String = colList(col).Format
            If row > 0 AndAlso fmt <> "" AndAlso TypeOf value Is IFormattable Then
                Return CType(value, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
            End If
            Return value.ToString()
        End Function

#End Region

#Region "Layout and scrolling"

        ' The area the cells are painted in: the client area less the visible scroll bars.
        Private Function CellArea() As Rectangle
            Return New Rectangle(0, 0, ClientSize.Width - If(vBar.Visible, vBar.Width, 0),
                                 ClientSize.Height - If(hBar.Visible, hBar.Height, 0))
        End Function

        Private Sub EnsureLayout()
            If Not layoutDirty Then Return
            layoutDirty = False
            Dim needV As Boolean = False
            Dim needH As Boolean = False
            For pass As Integer = 1 To 2
                Dim w As Integer = ClientSize.Width - If(needV, vBar.Width, 0)
                Dim h As Integer = ClientSize.Height - If(needH, hBar.Height, 0)
                lastTop = LastFirstIndex(rowList.Count, h - RowHeight(0), AddressOf RowHeight)
                lastLeft = LastFirstIndex(colList.Count, w - colList(0).Width, Function(c) colList(c).Width)
                needV = lastTop > 1
                needH = lastLeft > 1
            Next
            topRow = Math.Min(topRow, lastTop)
            leftCol = Math.Min(leftCol, lastLeft)
            Dim barH As Integer = If(needH, hBar.Height, 0)
            Dim barW As Integer = If(needV, vBar.Width, 0)
            SetBar(vBar, needV, rowList.Count, lastTop, topRow)
            SetBar(hBar, needH, colList.Count, lastLeft, leftCol)
            vBar.SetBounds(ClientSize.Width - vBar.Width, 0, vBar.Width, ClientSize.Height - barH)
            hBar.SetBounds(0, ClientSize.Height - hBar.Height, ClientSize.Width - barW, hBar.Height)
        End Sub

        ' The smallest first scrollable index (from 1) that still shows the last one in room pixels.
        Private Shared Function LastFirstIndex(ByVal count As Integer, ByVal room As Integer, ByVal size As Func(Of Integer, Integer)) As Integer
            Dim first As Integer = count
            Do While first > 1
                room -= size(first - 1)
                If room < 0 Then Exit Do
                first -= 1
            Loop
            Return Math.Max(1, Math.Min(first, count - 1))
        End Function

        Private Shared Sub SetBar(ByVal bar As ScrollBar, ByVal needed As Boolean, ByVal count As Integer, ByVal last As Integer, ByVal value As Integer)
            If needed Then
                bar.Minimum = 1
                bar.Maximum = count - 1
                bar.LargeChange = count - last
                bar.SmallChange = 1
                bar.Value = value
            End If
            bar.Visible = needed
        End Sub

        Private Function ColX(ByVal col As Integer) As Integer
            If col = 0 Then Return 0
            Dim x As Integer = colList(0).Width
            For i As Integer = leftCol To col - 1
                x += colList(i).Width
            Next
            For i As Integer = col To leftCol - 1
                x -= colList(i).Width
            Next
            Return x
        End Function

        Private Function RowY(ByVal row As Integer) As Integer
            If row = 0 Then Return 0
            Dim y As Integer = RowHeight(0)
            For i As Integer = topRow To row - 1
                y += RowHeight(i)
            Next
            For i As Integer = row To topRow - 1
                y -= RowHeight(i)
            Next
            Return y
        End Function

        Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
            EnsureLayout()
            Dim x As Integer = ColX(col)
            Dim w As Integer = colList(col).Width
            If ExtendLastCol AndAlso col = colList.Count - 1 AndAlso col > 0 Then w = Math.Max(w, CellArea().Right - x)
            Return New Rectangle(x, RowY(row), w, RowHeight(row))
        End Function

        ' The cell under a point of the cell area, or False.
        Private Function HitTest(ByVal pt As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            EnsureLayout()
            If Not CellArea().Contains(pt) Then Return False
            row = If(pt.Y < RowHeight(0), 0, -1)
            Dim y As Integer = RowHeight(0)
            Dim r As Integer = topRow
            Do While row < 0 AndAlso r < rowList.Count
                y += RowHeight(r)
                If pt.Y < y Then row = r
                r += 1
            Loop
            col = If(pt.X < colList(0).Width, 0, -1)
            Dim x As Integer = colList(0).Width
            Dim c As Integer = leftCol
            Do While col < 0 AndAlso c < colList.Count
                x += colList(c).Width
                If pt.X < x OrElse (ExtendLastCol AndAlso c = colList.Count - 1) Then col = c
                c += 1
            Loop
            Return row >= 0 AndAlso col >= 0
        End Function

        ' Scrolls so that the cell is inside the cell area, as far as it can be.
        Private Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            Dim newTop As Integer = topRow
            Dim newLeft As Integer = leftCol
            If row >= 1 AndAlso row < rowList.Count Then
                If row < topRow OrElse RowY(row) + RowHeight(row) > area.Bottom Then
                    newTop = Math.Min(row, LastFirstIndex(row + 1, area.Height - RowHeight(0), AddressOf RowHeight))
                End If
            End If
            If col >= 1 AndAlso col < colList.Count Then
                If col < leftCol OrElse ColX(col) + colList(col).Width > area.Right Then
                    newLeft = Math.Min(col, LastFirstIndex(col + 1, area.Width - colList(0).Width, Function(c) colList(c).Width))
                End If
            End If
            ScrollTo(newTop, newLeft)
        End Sub

        ''' <summary>Scrolls to a first row and column, raising BeforeScroll when anything moves.</summary>
        Private Sub ScrollTo(ByVal newTop As Integer, ByVal newLeft As Integer)
            EnsureLayout()
            newTop = Math.Max(1, Math.Min(newTop, lastTop))
            newLeft = Math.Max(1, Math.Min(newLeft, lastLeft))
            If newTop = topRow AndAlso newLeft = leftCol Then Return
            EndEdit(True)
            RaiseEvent BeforeScroll(Me, New RangeEventArgs())
            topRow = newTop
            leftCol = newLeft
            If vBar.Visible Then vBar.Value = topRow
            If hBar.Visible Then hBar.Value = leftCol
            Invalidate()
        End Sub

        Private Sub OnVBarScroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
            ScrollTo(e.NewValue, leftCol)
            e.NewValue = topRow
        End Sub

        Private Sub OnHBarScroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
            ScrollTo(topRow, e.NewValue)
            e.NewValue = leftCol
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Changed()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Changed()
        End Sub

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = CellArea()
            g.SetClip(area)
            g.Clear(SystemColors.AppWorkspace)
            ' The last row and column that show.
            Dim lastRow As Integer = topRow - 1
            Dim y As Integer = RowHeight(0)
            Do While lastRow + 1 < rowList.Count AndAlso y < area.Bottom
                lastRow += 1
                y += RowHeight(lastRow)
            Loop
            Dim lastCol As Integer = leftCol - 1
            Dim x As Integer = colList(0).Width
            Do While lastCol + 1 < colList.Count AndAlso x < area.Right
                lastCol += 1
                x += colList(lastCol).Width
            Loop
            ' The scrolled cells first, then the fixed column and the header row.
            For r As Integer = topRow To lastRow
                For c As Integer = leftCol To lastCol
                    PaintCell(g, r, c)
                Next
                PaintCell(g, r, 0)
            Next
            For c As Integer = leftCol To lastCol
                PaintCell(g, 0, c)
            Next
            PaintCell(g, 0, 0)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal row As Integer, ByVal col As Integer)
            Dim bounds As Rectangle = CellBounds(row, col)
            Dim fixedCell As Boolean = row = 0 OrElse col = 0
            Dim sel As CellRange = Selection
            Dim isCursor As Boolean = row = curRow AndAlso col = curCol
            Dim selected As Boolean = Not fixedCell AndAlso Not isCursor AndAlso
                row >= sel.r1 AndAlso row <= sel.r2 AndAlso col >= sel.c1 AndAlso col <= sel.c2
            Dim back As Color = BackColor
            If fixedCell Then
                back = SystemColors.Control
            ElseIf selected Then
                back = SystemColors.Highlight
            ElseIf Not colList(col).BackColor.IsEmpty Then
                back = colList(col).BackColor
            End If
            Using brush As New SolidBrush(back)
                g.FillRectangle(brush, bounds)
            End Using
            Dim text As String = CellText(row, col)
            If text <> "" Then
                ' Numbers to the right, text to the left, captions centred.
                Dim code As TypeCode = Type.GetTypeCode(Item(row, col).GetType())
                Dim numeric As Boolean = code >= TypeCode.SByte AndAlso code <= TypeCode.Decimal
                Using layout As New StringFormat(StringFormatFlags.NoWrap)
                    layout.LineAlignment = StringAlignment.Center
                    layout.Trimming = StringTrimming.EllipsisCharacter
                    layout.Alignment = If(row = 0, StringAlignment.Center, If(numeric, StringAlignment.Far, StringAlignment.Near))
                    Using brush As New SolidBrush(If(selected, SystemColors.HighlightText, ForeColor))
                        g.DrawString(text, Font, brush, RectangleF.FromLTRB(bounds.Left + 2, bounds.Top, bounds.Right - 2, bounds.Bottom), layout)
                    End Using
                End Using
            End If
            Dim linePen As Pen = If(fixedCell, SystemPens.ControlDark, SystemPens.ControlLight)
            g.DrawLine(linePen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
            g.DrawLine(linePen, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
            If isCursor AndAlso Not fixedCell Then
                g.DrawRectangle(SystemPens.Highlight, bounds.Left, bounds.Top, bounds.Width - 2, bounds.Height - 2)
            End If
        End Sub

#End Region

#Region "Mouse and keyboard"

        ' The left button moves the selection: a header cell selects its whole column (or row),
        ' Shift or dragging extends the selection. Other buttons leave it alone, so a context
        ' menu works on the current selection. Click follows on mouse-up, after the move.
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            EndEdit(True)
            Focus()
            Dim r, c As Integer
            dragging = e.Button = MouseButtons.Left AndAlso HitTest(e.Location, r, c) AndAlso (r > 0 OrElse c > 0)
            If dragging Then
                Dim extend As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift
                dragColumns = r = 0
                dragRows = c = 0
                downOnCell = Not dragColumns AndAlso Not dragRows
                If dragColumns Then
                    SetSelection(1, If(extend, curCol, c), rowList.Count - 1, c)
                ElseIf dragRows Then
                    SetSelection(If(extend, curRow, r), 1, r, colList.Count - 1)
                Else
                    SetSelection(If(extend, curRow, r), If(extend, curCol, c), r, c)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim r, c As Integer
            If dragging AndAlso HitTest(e.Location, r, c) Then
                If dragColumns Then
                    SetSelection(curRow, curCol, selRow, c)
                ElseIf dragRows Then
                    SetSelection(curRow, curCol, r, selCol)
                Else
                    SetSelection(curRow, curCol, r, c)
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            If downOnCell Then BeginEdit(Nothing)
            MyBase.OnDoubleClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ScrollTo(topRow - Math.Sign(e.Delta) * 3, leftCol)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown
                    Return True
                Case Keys.Enter
                    Return AllowEditing
                Case Keys.Tab
                    Return KeyActionTab = KeyActionEnum.MoveAcross
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Dim page As Integer = Math.Max(1, rowList.Count - lastTop)
            Select Case e.KeyCode
                Case Keys.Up : MoveCursor(-1, 0, e.Shift)
                Case Keys.Down : MoveCursor(1, 0, e.Shift)
                Case Keys.Left : MoveCursor(0, -1, e.Shift)
                Case Keys.Right : MoveCursor(0, 1, e.Shift)
                Case Keys.PageUp : MoveCursor(-page, 0, e.Shift)
                Case Keys.PageDown : MoveCursor(page, 0, e.Shift)
                Case Keys.Tab : MoveAcross(e.Shift)
                Case Keys.Enter, Keys.F2 : BeginEdit(Nothing)
                Case Else
                    MyBase.OnKeyDown(e)
                    Return
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                BeginEdit(e.KeyChar.ToString())
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Private Sub MoveCursor(ByVal rows As Integer, ByVal cols As Integer, ByVal extend As Boolean)
            If extend Then
                SetSelection(curRow, curCol, selRow + rows, selCol + cols)
            Else
                SetSelection(curRow + rows, curCol + cols, curRow + rows, curCol + cols)
            End If
            ShowCell(selRow, selCol)
        End Sub

        ' Tab: the next cell to the right, then the first cell of the next row; Shift+Tab goes back.
        Private Sub MoveAcross(ByVal back As Boolean)
            Dim r As Integer = curRow
            Dim c As Integer = curCol + If(back, -1, 1)
            If c >= colList.Count Then
                r += 1
                c = 1
            ElseIf c < 1 Then
                r -= 1
                c = colList.Count - 1
            End If
            If r < 1 OrElse r >= rowList.Count Then Return
            SetSelection(r, c, r, c)
            ShowCell(r, c)
        End Sub

#End Region

#Region "Editing"

        ' A TextBox that keeps the keys ending an edit instead of letting the form take them.
        Private Class CellEditor
            Inherits TextBox

            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Tab, Keys.Up, Keys.Down
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        ''' <summary>Opens the editor on the cursor cell, with the given text or the cell's value.</summary>
        Private Sub BeginEdit(ByVal initial As String)
            If Not AllowEditing OrElse curRow < 1 OrElse curCol < 1 OrElse editing Then Return
            SetSelection(curRow, curCol, curRow, curCol)
            ShowCell(curRow, curCol)
            editRow = curRow
            editCol = curCol
            Dim bounds As Rectangle = CellBounds(editRow, editCol)
            editor.Font = Font
            editor.SetBounds(bounds.Left + 2, bounds.Top + Math.Max(0, (bounds.Height - editor.Height) \ 2), bounds.Width - 4, editor.Height)
            Dim value As Object = Item(editRow, editCol)
            editor.Text = If(initial, If(value Is Nothing, "", value.ToString()))
            editing = True
            editor.Visible = True
            editor.Focus()
            If initial Is Nothing Then
                editor.SelectAll()
            Else
                editor.SelectionStart = editor.TextLength
            End If
        End Sub

        ''' <summary>
        ''' Closes the editor; with commit, stores its text (blank text empties the cell) and
        ''' raises AfterEdit. A value the column cannot take is refused with a beep.
        ''' </summary>
        Private Function EndEdit(ByVal commit As Boolean) As Boolean
            If Not editing Then Return False
            editing = False
            Dim hadFocus As Boolean = editor.Focused
            editor.Visible = False
            If hadFocus Then Focus()
            If Not commit Then Return False
            If Not SetData(editRow, editCol, If(editor.Text = "", Nothing, editor.Text)) Then
                Beep()
                Return False
            End If
            RaiseEvent AfterEdit(Me, New RowColEventArgs())
            Return True
        End Function

        Private Sub OnEditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape : EndEdit(False)
                Case Keys.Enter : If EndEdit(True) Then MoveCursor(1, 0, False)
                Case Keys.Up : If EndEdit(True) Then MoveCursor(-1, 0, False)
                Case Keys.Down : If EndEdit(True) Then MoveCursor(1, 0, False)
                Case Keys.Tab : If EndEdit(True) Then MoveAcross(e.Shift)
                Case Else : Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

#End Region

    End Class

End Namespace
