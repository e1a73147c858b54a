' Stand-in for ComponentOne's C1TrueDBGrid, which no registry serves: a WinForms DataGridView that holds
' only the members that Beziehungen calls. See README.
Namespace C1.Win.C1TrueDBGrid

    Public Enum TabActionEnum
        ControlNavigation
        ColumnNavigation
    End Enum

    Public Enum PointAtEnum
        PointAtNothing
        PointAtFilterBar
    End Enum

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property CellStyle As New DataGridViewCellStyle

        Public Sub New(row As Integer)
            Me.Row = row
        End Sub
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    ''' <summary>
    ''' PreviewInfo and PrintInfo here only hold values and nothing prints; C1's PrintInfo also
    ''' drives printing and print preview of the grid.
    ''' </summary>
    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

    ''' <summary>A bound column with its filter-bar text box.</summary>
    Public Class C1DataColumn
        Private ReadOnly grid As C1TrueDBGrid
        Friend ReadOnly Column As DataGridViewColumn
        Friend ReadOnly Filter As New TextBox With {.Visible = False}

        Friend Sub New(grid As C1TrueDBGrid, column As DataGridViewColumn)
            Me.grid = grid
            Me.Column = column
        End Sub

        Public ReadOnly Property DataField As String
            Get
                Return Column.DataPropertyName
            End Get
        End Property

        Public Property Caption As String
            Get
                Return Column.HeaderText
            End Get
            Set(value As String)
                Column.HeaderText = value
            End Set
        End Property

        Public Property FilterText As String
            Get
                Return Filter.Text
            End Get
            Set(value As String)
                Filter.Text = value
            End Set
        End Property

        ''' <summary>The value in the current row; throws when there is none.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return CellValue(grid.Bookmark)
            End Get
        End Property

        Public Function CellValue(row As Integer) As Object
            Return grid.Rows(row).Cells(Column.Index).Value
        End Function

        Public Function CellText(row As Integer) As String
            Return Convert.ToString(CellValue(row))
        End Function
    End Class

    Public Class C1DataColumnCollection
        Inherits List(Of C1DataColumn)

        Default Public Overloads ReadOnly Property Item(field As String) As C1DataColumn
            Get
                Dim c = Find(Function(x) x.DataField = field)
                If c Is Nothing Then Throw New ArgumentException("No column " & field)
                Return c
            End Get
        End Property
    End Class

    Public Class Split
        Private ReadOnly grid As C1TrueDBGrid

        Friend Sub New(grid As C1TrueDBGrid)
            Me.grid = grid
        End Sub

        Public ReadOnly Property Rows As DataGridViewRowCollection
            Get
                Return grid.Rows
            End Get
        End Property

        ''' <summary>
        ''' This gives the DataGridViewColumn itself rather than a C1 display column, so only
        ''' DataGridView members such as Visible exist on it.
        ''' </summary>
        Public ReadOnly Property DisplayColumns(key As Object) As DataGridViewColumn
            Get
                Return If(TypeOf key Is String, grid.Columns(CStr(key)), grid.Columns(CInt(key))).Column
            End Get
        End Property
    End Class

    Public Class C1TrueDBGrid
        Inherits DataGridView

        Private ReadOnly cols As New C1DataColumnCollection
        Private m_DataSource As Object
        Private m_FilterBar As Boolean

        Public Event FetchRowStyle As EventHandler(Of FetchRowStyleEventArgs)

        Public Property AllowDrag As Boolean
        Public Property FetchRowStyles As Boolean
        Public Property GroupByCaption As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
        Public Property TabAction As TabActionEnum
        Public Property PropBag As String
        ''' <summary>The grid shows the whole bound table; the member name is only kept.</summary>
        Public Shadows Property DataMember As String

        Public Sub New()
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        End Sub

        Public Property AlternatingRows As Boolean
            Get
                Return Not AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
            End Get
            Set(value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.AliceBlue, Color.Empty)
            End Set
        End Property

        ''' <summary>The lower half of the column headers holds one filter text box a column.</summary>
        Public Property FilterBar As Boolean
            Get
                Return m_FilterBar
            End Get
            Set(value As Boolean)
                m_FilterBar = value
                ColumnHeadersHeight = If(value, 56, 22)
            End Set
        End Property

        ''' <summary>A DataTable is shown through a DataView, which the filter bar filters.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                m_DataSource = value
                MyBase.DataSource = Nothing
                For Each c In cols
                    c.Filter.Dispose()
                Next
                cols.Clear()
                Dim table = TryCast(value, DataTable)
                MyBase.DataSource = If(table Is Nothing, value, New DataView(table))
            End Set
        End Property

        Public Shadows ReadOnly Property Columns As C1DataColumnCollection
            Get
                Return cols
            End Get
        End Property

        ''' <summary>
        ''' The index is ignored, and each call makes a new Split over the whole grid, unlike C1,
        ''' whose Splits returns the grid's split pane at that index.
        ''' </summary>
        Public ReadOnly Property Splits(index As Integer) As Split
            Get
                Return New Split(Me)
            End Get
        End Property

        ''' <summary>The index of the current row, or -1.</summary>
        Public Property Bookmark As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex)
            End Get
            Set(value As Integer)
                Dim first = MyBase.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
                If value >= 0 AndAlso value < Rows.Count AndAlso first IsNot Nothing Then
                    CurrentCell = Rows(value).Cells(first.Index)
                End If
            End Set
        End Property

        Public Function RowContaining(y As Integer) As Integer
            Return HitTest(1, y).RowIndex
        End Function

        Public Function CellContaining(x As Integer, y As Integer, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim hit = HitTest(x, y)
            row = hit.RowIndex
            col = hit.ColumnIndex
            Return hit.Type = DataGridViewHitTestType.Cell
        End Function

        ''' <summary>
        ''' Only the filter bar is told apart in this stub; C1's PointAt also reports cells, headers
        ''' and other areas, which all come back here as PointAtNothing.
        ''' </summary>
        Public Function PointAt(x As Integer, y As Integer) As PointAtEnum
            If FilterBar AndAlso y >= ColumnHeadersHeight \ 2 AndAlso y < ColumnHeadersHeight Then Return PointAtEnum.PointAtFilterBar
            Return PointAtEnum.PointAtNothing
        End Function

        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            Dim c As New C1DataColumn(Me, e.Column)
            cols.Add(c)
            Controls.Add(c.Filter)
            AddHandler c.Filter.TextChanged, Sub() ApplyFilter()
            ' The filter bar is part of the grid: its mouse-ups and double-clicks are the grid's.
            AddHandler c.Filter.MouseUp, Sub(s, m) OnMouseUp(New MouseEventArgs(m.Button, m.Clicks, m.X + c.Filter.Left, m.Y + c.Filter.Top, m.Delta))
            AddHandler c.Filter.DoubleClick, Sub(s, a) OnDoubleClick(a)
            MyBase.OnColumnAdded(e)
        End Sub

        ''' <summary>Shows the rows whose value in each filtered column starts with its filter text.</summary>
        Private Sub ApplyFilter()
            Dim view = TryCast(MyBase.DataSource, DataView)
            If view Is Nothing Then Return
            ' The current row stays current while it is still shown.
            Dim current = If(CurrentRow Is Nothing, Nothing, CType(CurrentRow.DataBoundItem, DataRowView).Row)
            view.RowFilter = String.Join(" AND ", From c In cols Where c.FilterText <> ""
                Select "Convert([" & c.DataField & "], 'System.String') LIKE '" &
                    System.Text.RegularExpressions.Regex.Replace(c.FilterText, "[\[\]*%]", "[$0]").Replace("'", "''") & "*'")
            For Each r As DataGridViewRow In Rows
                If CType(r.DataBoundItem, DataRowView).Row Is current Then Bookmark = r.Index
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each c In cols
                Dim r = GetColumnDisplayRectangle(c.Column.Index, False)
                Dim bounds As New Rectangle(r.X, ColumnHeadersHeight - c.Filter.Height, r.Width, c.Filter.Height)
                If c.Filter.Bounds <> bounds Then c.Filter.Bounds = bounds
                c.Filter.Visible = FilterBar AndAlso r.Width > 0
            Next
        End Sub

        ''' <summary>Raises FetchRowStyle before a row is drawn; the colours it sets are the row's.</summary>
        Protected Overrides Sub OnRowPrePaint(e As DataGridViewRowPrePaintEventArgs)
            If FetchRowStyles Then
                Dim args As New FetchRowStyleEventArgs(e.RowIndex)
                RaiseEvent FetchRowStyle(Me, args)
                ' Only ForeColor and BackColor of the handler's CellStyle reach the row in this
                ' stub, whereas C1 applies the whole style that the handler sets.
                Dim style = Rows(e.RowIndex).DefaultCellStyle
                If style.ForeColor <> args.CellStyle.ForeColor Then style.ForeColor = args.CellStyle.ForeColor
                If style.BackColor <> args.CellStyle.BackColor Then style.BackColor = args.CellStyle.BackColor
            End If
            MyBase.OnRowPrePaint(e)
        End Sub
    End Class

End Namespace
