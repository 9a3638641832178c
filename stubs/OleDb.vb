' Stand-in for the Excel OLE DB providers (Jet 4.0 and ACE 12.0): the members of
' System.Data.OleDb that CameraCap calls, and only those, doing the work on the .xls or .xlsx file
' through NPOI. Mono's System.Data.OleDb is not implemented, so these types are compiled into
' CameraCap itself, where they are taken over the same names in System.Data.dll. The SQL they
' understand is what CameraCap sends: SELECT [TOP n] * FROM [sheet$] and
' UPDATE [sheet$] SET [col]=?[,[col]=?] WHERE [key]=? with positional parameters.
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.SS.UserModel

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("C8B52229-5CF3-11CE-ADE5-00AA0044773D")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly dataSource As String
        Private ReadOnly HasHeader As Boolean
        Friend Workbook As IWorkbook

        Public Sub New(ByVal connectionString As String)
            dataSource = Regex.Match(connectionString, "data source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
            HasHeader = Not Regex.IsMatch(connectionString, "HDR\s*=\s*NO", RegexOptions.IgnoreCase)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Workbook Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>
        ''' The whole file is read into memory. Unlike the provider, this does not throw when the
        ''' connection is already open; it just loads the workbook again.
        ''' </summary>
        Public Sub Open()
            Using stream As New FileStream(dataSource, FileMode.Open, FileAccess.Read)
                Workbook = WorkbookFactory.Create(stream)
            End Using
        End Sub

        Public Sub Close()
            If Workbook IsNot Nothing Then Workbook.Close()
            Workbook = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>A TABLE_NAME row per worksheet, named "Sheet$" as the provider names it.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            ' Only a TABLE_NAME column is returned, and schema and restrictions are ignored. The
            ' provider's table also has TABLE_CATALOG, TABLE_SCHEMA, TABLE_TYPE and other columns.
            Dim result As New DataTable("Tables")
            result.Columns.Add("TABLE_NAME", GetType(String))
            For i As Integer = 0 To Workbook.NumberOfSheets - 1
                result.Rows.Add(Workbook.GetSheetName(i) & "$")
            Next
            Return result
        End Function

        Friend Function Sheet(ByVal tableName As String) As ISheet
            Dim found As ISheet = Workbook.GetSheet(tableName.Trim("["c, "]"c, "'"c).TrimEnd("$"c))
            If found Is Nothing Then Throw New InvalidOperationException("找不到工作表: " & tableName)
            Return found
        End Function

        ''' <summary>
        ''' Reads a worksheet as the provider does: with a header the first row names the columns,
        ''' without one they are F1, F2, …; a column whose non-empty cells are all numbers is Double,
        ''' any other String; an empty cell is DBNull.
        ''' </summary>
        Friend Function ReadSheet(ByVal sheet As ISheet, ByVal topRows As Integer) As DataTable
            Dim formatter As New DataFormatter()
            Dim firstData As Integer = FirstDataRow(sheet)
            Dim colCount As Integer = 0
            For r As Integer = sheet.FirstRowNum To sheet.LastRowNum
                If sheet.GetRow(r) IsNot Nothing Then colCount = Math.Max(colCount, sheet.GetRow(r).LastCellNum)
            Next
            Dim lastData As Integer = sheet.LastRowNum
            If topRows > 0 Then lastData = Math.Min(lastData, firstData + topRows - 1)

            Dim result As New DataTable(sheet.SheetName)
            For c As Integer = 0 To colCount - 1
                Dim name As String = ""
                If HasHeader AndAlso sheet.GetRow(sheet.FirstRowNum) IsNot Nothing Then
                    name = formatter.FormatCellValue(sheet.GetRow(sheet.FirstRowNum).GetCell(c)).Trim()
                End If
                If name = "" OrElse result.Columns.Contains(name) Then name = "F" & (c + 1)
                Dim numeric As Boolean = False
                For r As Integer = firstData To lastData
                    Dim cell As ICell = CellAt(sheet, r, c)
                    If cell Is Nothing Then Continue For
                    ' Every data row is checked here, and dates count as numbers because their
                    ' cells are numeric. The Jet and ACE providers guess a column's type from its
                    ' first rows and return dates as DateTime.
                    numeric = IsNumberCell(cell)
                    If Not numeric Then Exit For
                Next
                result.Columns.Add(name, If(numeric, GetType(Double), GetType(String)))
            Next

            For r As Integer = firstData To lastData
                Dim values(colCount - 1) As Object
                For c As Integer = 0 To colCount - 1
                    Dim cell As ICell = CellAt(sheet, r, c)
                    If cell Is Nothing Then
                        values(c) = DBNull.Value
                    ElseIf result.Columns(c).DataType Is GetType(Double) Then
                        values(c) = cell.NumericCellValue
                    Else
                        values(c) = formatter.FormatCellValue(cell)
                    End If
                Next
                result.Rows.Add(values)
            Next
            Return result
        End Function

        ''' <summary>The sheet row of the first data row: the header row, if any, comes before it.</summary>
        Friend Function FirstDataRow(ByVal sheet As ISheet) As Integer
            Return If(HasHeader, sheet.FirstRowNum + 1, sheet.FirstRowNum)
        End Function

        ''' <summary>A cell that holds a value, or Nothing for an empty one.</summary>
        Friend Shared Function CellAt(ByVal sheet As ISheet, ByVal r As Integer, ByVal c As Integer) As ICell
            Dim row As IRow = sheet.GetRow(r)
            Dim cell As ICell = If(row Is Nothing, Nothing, row.GetCell(c))
            If cell Is Nothing OrElse cell.CellType = CellType.Blank Then Return Nothing
            If cell.CellType = CellType.String AndAlso cell.StringCellValue = "" Then Return Nothing
            Return cell
        End Function

        Private Shared Function IsNumberCell(ByVal cell As ICell) As Boolean
            Return cell.CellType = CellType.Numeric OrElse
                (cell.CellType = CellType.Formula AndAlso cell.CachedFormulaResultType = CellType.Numeric)
        End Function

        Friend Sub Save()
            Using stream As New FileStream(dataSource, FileMode.Create, FileAccess.Write)
                Workbook.Write(stream)
            End Using
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly commandText As String
        Friend ReadOnly Property Connection As OleDbConnection

        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.commandText = commandText.Trim()
            Me.Connection = connection
        End Sub

        Friend Function ExecuteTable() As DataTable
            Dim query As Match = Regex.Match(commandText, "^SELECT\s+(?:TOP\s+(\d+)\s+)?\*\s+FROM\s+(\[+.+?\]+)$", RegexOptions.IgnoreCase)
            If Not query.Success Then Throw New InvalidOperationException("不支持的语句: " & commandText)
            Dim top As Integer = If(query.Groups(1).Success, CInt(query.Groups(1).Value), 0)
            ' With the connection closed, Workbook is Nothing and this ends in a
            ' NullReferenceException. The provider throws InvalidOperationException for a closed
            ' connection.
            Return connection.ReadSheet(connection.Sheet(query.Groups(2).Value), top)
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ExecuteTable())
        End Function

        ''' <summary>Runs the UPDATE on every row whose key matches and writes the file back.</summary>
        Public Function ExecuteNonQuery() As Integer
            Dim update As Match = Regex.Match(commandText, "^UPDATE\s+(\[.+?\])\s+SET\s+(.+?)\s+WHERE\s+\[(.+?)\]\s*=\s*\?$", RegexOptions.IgnoreCase)
            If Not update.Success Then Throw New InvalidOperationException("不支持的语句: " & commandText)
            Dim sheet As ISheet = connection.Sheet(update.Groups(1).Value)
            Dim table As DataTable = connection.ReadSheet(sheet, 0)
            Dim targets As MatchCollection = Regex.Matches(update.Groups(2).Value, "\[(.+?)\]\s*=\s*\?")
            If Parameters.Count <> targets.Count + 1 Then Throw New InvalidOperationException("参数个数不符")

            Dim firstData As Integer = connection.FirstDataRow(sheet)
            Dim keyValue As String = Convert.ToString(Parameters(targets.Count))
            Dim changed As Integer = 0
            For i As Integer = 0 To table.Rows.Count - 1
                If table.Rows(i)(update.Groups(3).Value).ToString() <> keyValue Then Continue For
                Dim row As IRow = If(sheet.GetRow(firstData + i), sheet.CreateRow(firstData + i))
                For t As Integer = 0 To targets.Count - 1
                    Dim col As Integer = table.Columns(targets(t).Groups(1).Value).Ordinal
                    Dim cell As ICell = If(row.GetCell(col), row.CreateCell(col))
                    ' Values are always written as text cells, whatever the parameter's type. The
                    ' provider stores a number parameter as a number.
                    cell.SetCellValue(Convert.ToString(Parameters(t)))
                Next
                changed += 1
            Next
            If changed > 0 Then connection.Save()
            Return changed
        End Function

        ''' <summary>
        ''' This is empty, as are the reader's and the adapter's Dispose. In the library, disposing
        ''' a reader also closes it.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly table As DataTable
        Private position As Integer = -1

        Friend Sub New(ByVal table As DataTable)
            Me.table = table
        End Sub

        Public Function Read() As Boolean
            position += 1
            Return position < table.Rows.Count
        End Function

        Public Function GetName(ByVal ordinal As Integer) As String
            Return table.Columns(ordinal).ColumnName
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly selectCommand As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.selectCommand = selectCommand
        End Sub

        ''' <summary>Adds the rows to the table (a new one in a DataSet), opening the connection for
        ''' the read when it is closed, as the provider's adapter does.</summary>
        Public Function Fill(ByVal target As DataTable) As Integer
            Dim result As DataTable = WithOpenConnection()
            target.Merge(result, False, MissingSchemaAction.Add)
            Return result.Rows.Count
        End Function

        Public Function Fill(ByVal target As DataSet) As Integer
            Dim result As DataTable = WithOpenConnection()
            ' The added table takes the sheet's name. The library's Fill(DataSet) names it Table.
            target.Tables.Add(result)
            Return result.Rows.Count
        End Function

        Private Function WithOpenConnection() As DataTable
            Dim connection As OleDbConnection = selectCommand.Connection
            Dim wasClosed As Boolean = connection.State = ConnectionState.Closed
            If wasClosed Then connection.Open()
            Try
                Return selectCommand.ExecuteTable()
            Finally
                If wasClosed Then connection.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
