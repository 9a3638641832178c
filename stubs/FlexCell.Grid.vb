' Stand-in for the FlexCell grid control: the members of FlexCell.Grid that CameraCap calls, and
' only those. The display is handed on to WinForms' own DataGridView. As in FlexCell, row 0 is the
' header row and column 0 the row-number column, so the data's row r is grid row r and its column
' c is grid column c + 1.
Namespace Global.FlexCell

    Public Class Grid
        Inherits UserControl

        Private ReadOnly view As New DataGridView()
        Private table As DataTable
        Private activeRow As Integer

        ''' <summary>
        ''' BackColor1, CheckedImage, UncheckedImage, DefaultFont, DisplayRowArrow, DisplayRowNumber
        ''' and GridColor are only stored here and change nothing shown, and rows are numbered
        ''' regardless. In FlexCell these properties set the grid's look.
        ''' </summary>
        Public Property BackColor1 As Color
        Public Property CheckedImage As Bitmap
        Public Property UncheckedImage As Bitmap
        Public Shadows Property DefaultFont As Font
        Public Property DisplayRowArrow As Boolean
        Public Property DisplayRowNumber As Boolean
        Public Property GridColor As Color
        Public Property NullText As String = ""

        Public Sub New()
            view.Dock = DockStyle.Fill
            view.ReadOnly = True
            view.AllowUserToAddRows = False
            Controls.Add(view)
            AddHandler view.ColumnAdded, Sub(s, e) e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
            AddHandler view.DataBindingComplete, Sub(s, e) NumberRows()
            AddHandler view.CellClick, Sub(s, e)
                                           activeRow = e.RowIndex + 1
                                           OnClick(EventArgs.Empty)
                                       End Sub
        End Sub

        ''' <summary>The table shown; setting another replaces what is shown.</summary>
        Public Property DataSource As Object
            Get
                Return table
            End Get
            Set(ByVal value As Object)
                table = TryCast(value, DataTable)
                view.DataSource = table
                activeRow = 0
            End Set
        End Property

        ''' <summary>Row count with the header row.</summary>
        Public ReadOnly Property Rows As Integer
            Get
                Return If(table Is Nothing, 0, table.Rows.Count) + 1
            End Get
        End Property

        ''' <summary>Column count with the row-number column.</summary>
        Public ReadOnly Property Cols As Integer
            Get
                Return If(table Is Nothing, 0, table.Columns.Count) + 1
            End Get
        End Property

        Public Function Cell(ByVal row As Integer, ByVal col As Integer) As Cell
            Return New Cell(Me, row, col)
        End Function

        Public ReadOnly Property ActiveCell As Cell
            Get
                ' The column here is always 0. FlexCell's ActiveCell also gives the active cell's
                ' column.
                Return New Cell(Me, activeRow, 0)
            End Get
        End Property

        Public Function Range(ByVal firstRow As Integer, ByVal firstCol As Integer, ByVal lastRow As Integer, ByVal lastCol As Integer) As Range
            Return New Range(Me, firstRow, firstCol, lastRow, lastCol)
        End Function

        Private Sub NumberRows()
            For Each viewRow As DataGridViewRow In view.Rows
                viewRow.HeaderCell.Value = (viewRow.Index + 1).ToString()
            Next
        End Sub

        Friend Function CellText(ByVal row As Integer, ByVal col As Integer) As String
            If table Is Nothing OrElse row < 0 OrElse row >= Rows OrElse col < 0 OrElse col >= Cols Then Return ""
            If row = 0 Then Return If(col = 0, "", table.Columns(col - 1).ColumnName)
            If col = 0 Then Return row.ToString()
            Dim value As Object = table.Rows(row - 1)(col - 1)
            Return If(value Is DBNull.Value, NullText, value.ToString())
        End Function

        ''' <summary>The shown cell of a data cell (column 0: the row's header), or Nothing.</summary>
        Friend Function ViewCell(ByVal row As Integer, ByVal col As Integer) As DataGridViewCell
            If row < 1 OrElse row > view.Rows.Count OrElse col < 0 OrElse col > view.Columns.Count Then Return Nothing
            If col = 0 Then Return view.Rows(row - 1).HeaderCell
            Return view.Rows(row - 1).Cells(col - 1)
        End Function

        Friend Sub SelectRow(ByVal row As Integer, ByVal firstCol As Integer, ByVal lastCol As Integer)
            activeRow = row
            view.ClearSelection()
            If row < 1 OrElse row > view.Rows.Count OrElse view.Columns.Count = 0 Then Return
            For col As Integer = Math.Max(firstCol, 1) To Math.Min(Math.Max(lastCol, 1), view.Columns.Count)
                view.Rows(row - 1).Cells(col - 1).Selected = True
            Next
            view.CurrentCell = view.Rows(row - 1).Cells(Math.Max(firstCol, 1) - 1)
        End Sub
    End Class

    Public Class Cell
        Private ReadOnly owner As Grid
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Friend Sub New(ByVal owner As Grid, ByVal row As Integer, ByVal col As Integer)
            Me.owner = owner
            Me.Row = row
            Me.Col = col
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return owner.CellText(Row, Col)
            End Get
        End Property

        Public WriteOnly Property ForeColor As Color
            Set(ByVal value As Color)
                Dim shown As DataGridViewCell = owner.ViewCell(Row, Col)
                If shown IsNot Nothing Then shown.Style.ForeColor = value
            End Set
        End Property

        Public WriteOnly Property FontBold As Boolean
            Set(ByVal value As Boolean)
                Dim shown As DataGridViewCell = owner.ViewCell(Row, Col)
                If shown IsNot Nothing Then shown.Style.Font = New Font(owner.Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        Public WriteOnly Property Tag As Object
            Set(ByVal value As Object)
                Dim shown As DataGridViewCell = owner.ViewCell(Row, Col)
                If shown IsNot Nothing Then shown.Tag = value
            End Set
        End Property
    End Class

    Public Class Range
        Private ReadOnly owner As Grid
        Private ReadOnly firstRow, firstCol, lastCol As Integer

        Friend Sub New(ByVal owner As Grid, ByVal firstRow As Integer, ByVal firstCol As Integer, ByVal lastRow As Integer, ByVal lastCol As Integer)
            Me.owner = owner
            Me.firstRow = firstRow
            Me.firstCol = firstCol
            ' lastRow is not kept, so SelectCells selects cells of firstRow only. In FlexCell a
            ' range spans every row from firstRow to lastRow.
            Me.lastCol = lastCol
        End Sub

        ''' <summary>Selects the cells and makes their row the current one.</summary>
        Public Sub SelectCells()
            owner.SelectRow(firstRow, firstCol, lastCol)
        End Sub
    End Class

End Namespace
