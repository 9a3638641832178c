' Loads one worksheet of an Excel file over OLE DB into a DataTable, builds a single-condition
' DataTable.Select expression from the field, operator and value combo boxes, and binds the
' filtered copy to Grid1. It also writes a text into a workbook cell chosen by column position and
' key value, and composes the photo file name and the overlay text from free text, a timestamp, an
' incrementing serial or cells of the active grid row. Form fields carry state between these
' methods: originalDataTable and currentDataTable hold the source and filtered data, and acrow is
' the grid row the naming reads. phname, phpathname, phaddtext and textbhtext hold the latest
' results. Grid clicks set acrow before names are rebuilt, so a name taken from grid cells follows
' the clicked row.
Imports System.Data.OleDb
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.Linq

Imports FlexCell
Imports AForge.Video
Imports AForge.Video.DirectShow
Imports System.Dynamic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "全局变量定义"

#Region "程序使用的全局变量"
#End Region
#End Region

#Region "高级筛选功能"


    '获取excel数据
    Function GetDataSet(ByVal filePath As String, ByVal sheetName As String) As DataTable
        ' The sheet combo is checked as well as the path, so the function returns Nothing when
        ' nothing is selected in cboSheets, whatever sheetName holds; callers must handle Nothing.
        If String.IsNullOrEmpty(filePath) OrElse cboSheets.SelectedIndex = -1 Then
            Return Nothing
        End If
        If String.IsNullOrEmpty(sheetName) Then
            Return Nothing
        End If

        Dim connectionString As String = GetExcelConnectionString(filePath)
        ' 确保sheetName包含方括号
        If Not sheetName.StartsWith("[") Then
            ' OLE DB needs Excel sheet names in brackets in SQL, so "Sheet1$" becomes "[Sheet1$]";
            ' a name that already starts with "[" is used unchanged.
            sheetName = "[" & sheetName & "]"
        End If
        ' 构造SQL查询语句
        Dim sql As String = "SELECT * FROM " & sheetName
        ' No explicit Open is needed, because Fill opens the connection when it is closed and
        ' closes it again afterwards; the Finally block only closes it if it was left open.
        Dim conn As New OleDbConnection(connectionString)
        Dim cmd As New OleDbCommand(sql, conn)
        Try

            Dim ds As New DataSet
            Dim da As New OleDbDataAdapter(cmd)
            ' Fill puts the whole sheet into the first table of the DataSet. Any exception
            ' (missing file, wrong sheet name, driver error) is swallowed and turns into a Nothing
            ' result.
            da.Fill(ds)
            Return ds.Tables(0)
        Catch ex As Exception
            Return Nothing
        Finally
            If (Not conn Is Nothing) AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 初始化筛选字段
    ''' </summary>
    Private Sub InitializeFilterFields()
        ' 清空可用字段列表
        cboField.Items.Clear()
        ' The lists are cleared before the null check, so entries from a previously loaded sheet
        ' do not remain when no data is loaded.
        cboValue.Items.Clear()
        cbowrfed.Items.Clear()
        cbokey.Items.Clear()
        cbowrfnm.Items.Clear()
        ' 检查数据源是否有效
        If originalDataTable Is Nothing Then
            Exit Sub
        End If

        ' 添加所有列到字段选择下拉框
        For Each column As DataColumn In originalDataTable.Columns
            ' One column list feeds four boxes, so an item's index in cbokey equals that column's
            ' zero-based position; WriteToExcelCellOleDb depends on this when it turns the index
            ' into an F-name.
            cboField.Items.Add(column.ColumnName)
            cbowrfed.Items.Add(column.ColumnName)
            cbokey.Items.Add(column.ColumnName)
            cbowrfnm.Items.Add(column.ColumnName)
        Next
        ' 添加不标记选项
        cbowrfed.Items.Add("不标记")
        cbowrfnm.Items.Add("不标记")

        ' 默认选择第一个字段
        If cboField.Items.Count > 0 Then
            ' Setting SelectedIndex also raises cboField_SelectedIndexChanged, which loads the
            ' values of the first field too; cbokey gets no default here and stays at -1 until the
            ' user picks a key.
            cboField.SelectedIndex = 0
            LoadFieldValues(cboField.SelectedItem.ToString())
            cbowrfed.SelectedIndex = 0
            cbowrfnm.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' 加载选定字段的可用值
    ''' </summary>
    ''' <param name="fieldName">字段名称</param>
    Private Sub LoadFieldValues(ByVal fieldName As String)
        ' 检查数据源是否有效
        If originalDataTable Is Nothing Then
            Exit Sub
        End If

        ' 清空值下拉列表
        cboValue.Items.Clear()

        ' 创建一个集合来存储不重复的值
        Dim uniqueValues As New List(Of String)

        ' 收集不重复的值
        For Each row As DataRow In originalDataTable.Rows
            ' DBNull and empty cells both become "" and are skipped, so the value list never
            ' offers an empty entry.
            Dim value As String = If(row(fieldName) Is DBNull.Value, "", row(fieldName).ToString())
            ' Duplicates are found by exact, case-sensitive string comparison, so "A" and "a" are
            ' both listed.
            If Not String.IsNullOrEmpty(value) AndAlso Not uniqueValues.Contains(value) Then
                uniqueValues.Add(value)
            End If
        Next
        ' 排序
        uniqueValues.Sort()
        ' 添加到下拉列表
        cboValue.Items.AddRange(uniqueValues.ToArray())
        ' 默认选择第一个值
        If cboValue.Items.Count > 0 Then
            cboValue.SelectedIndex = 0
        End If

        ' 加载运算符选项
        cboOperator.Items.Clear()
        ' The operator list is rebuilt and reset to "等于" on every field change. These texts must
        ' match the Case labels in BuildFilterExpression exactly; any other text yields an empty
        ' expression.
        cboOperator.Items.AddRange(New String() {"等于", "不等于", "包含", "不包含", "开头为", "结尾为", "大于", "大于等于", "小于", "小于等于", "为空", "不为空"})
        cboOperator.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' 字段选择变更事件处理
    ''' </summary>
    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        ' Reloads the value and operator lists for the newly chosen field.
        LoadFieldValues(cboField.SelectedItem.ToString())
    End Sub

    ''' <summary>
    ''' 应用高级筛选
    ''' </summary>
    Private Sub ApplyAdvancedFilter()
        ' 检查数据源是否有效
        If originalDataTable Is Nothing Then
            Exit Sub
        End If

        ' 构建筛选条件
        Dim filterConditions As New List(Of String)

        ' 添加当前筛选条件
        If Not String.IsNullOrEmpty(cboValue.Text) Then
            ' cboValue.Text is read instead of SelectedItem, so a typed value that is not in the
            ' list is accepted.
            Dim condition As String = BuildFilterExpression(cboField.SelectedItem.ToString(), cboOperator.SelectedItem.ToString(), cboValue.Text)
            If Not String.IsNullOrEmpty(condition) Then
                filterConditions.Add(condition)
            End If
        End If

        ' 应用筛选
        Dim filterExpression As String = ""

        If filterConditions.Count > 0 Then
            ' With the single condition collected above, Join returns it unchanged; more entries
            ' would be combined with AND.
            filterExpression = String.Join(" AND ", filterConditions)
        End If

        ' 应用筛选
        If String.IsNullOrEmpty(filterExpression) Then
            ' Copy duplicates both schema and rows, so later changes to currentDataTable do not
            ' reach originalDataTable.
            currentDataTable = originalDataTable.Copy()
        Else
            ' Select parses the string with DataColumn expression syntax in memory; nothing is
            ' sent back to Excel.
            Dim rows As DataRow() = originalDataTable.Select(filterExpression)
            ' Clone copies only the schema. ImportRow then copies each matching row's values and
            ' state into the new table.
            currentDataTable = originalDataTable.Clone()
            For Each row As DataRow In rows
                currentDataTable.ImportRow(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 构建筛选表达式
    ''' </summary>
    ''' <param name="fieldName">字段名称</param>
    ''' <param name="operator">运算符</param>
    ''' <param name="value">筛选值</param>
    ''' <returns>筛选表达式</returns>
    Private Function BuildFilterExpression(ByVal fieldName As String, ByVal [operator] As String, ByVal value As String) As String
        ' 处理字段名中的特殊字符
        Dim processedFieldName As String = fieldName.Replace("[", "\[").Replace("]", "\]")

        ' 根据运算符构建表达式
        Select Case [operator]
            Case "等于"
                If String.IsNullOrEmpty(value) Then
                    Return String.Format("[{0}] IS NULL", processedFieldName)
                Else
                    ' Single quotes are doubled to stay inside the string literal, so it's becomes
                    ' 'it''s'.
                    Return "[" & processedFieldName & "] = '" & value.Replace("'", "''") & "'"
                End If
            Case "不等于"
                If String.IsNullOrEmpty(value) Then
                    Return "[" & processedFieldName & "] IS NOT NULL"
                Else
                    Return "[" & processedFieldName & "] <> '" & value.Replace("'", "''") & "'"
                End If
            Case "包含"
                ' "*" and "%" are wildcards in LIKE, so they are bracketed to match literally. The
                ' value 50% gives LIKE '%50[%]%', which finds the text anywhere in the cell.
                Return "[" & processedFieldName & "] LIKE '%" & value.Replace("'", "''").Replace("*", "[*]").Replace("%", "[%]") & "%'"
            Case "不包含"
                Return "NOT ([" & processedFieldName & "] LIKE '%" & value.Replace("'", "''").Replace("*", "[*]").Replace("%", "[%]") & "%')"
            Case "开头为"
                ' The wildcard is only at the end, so ab gives LIKE 'ab%' (starts with).
                Return "[" & processedFieldName & "] LIKE '" & value.Replace("'", "''").Replace("*", "[*]").Replace("%", "[%]") & "%'"
            Case "结尾为"
                ' The wildcard is only at the front, so ab gives LIKE '%ab' (ends with).
                Return "[" & processedFieldName & "] LIKE '%" & value.Replace("'", "''").Replace("*", "[*]").Replace("%", "[%]") & "'"
            Case "大于"
                ' A numeric value is inserted without quotes, so 3.5 gives "[Price] > 3.5", while
                ' abc gives "[Price] > 'abc'" with a quoted, escaped literal. The same rule
                ' applies to the three comparisons below.
                If IsNumericValue(value) Then
                    Return "[" & processedFieldName & "] > " & value
                Else
                    Return "[" & processedFieldName & "] > '" & value.Replace("'", "''") & "'"
                End If
            Case "大于等于"
                If IsNumericValue(value) Then
                    Return "[" & processedFieldName & "] >= " & value
                Else
                    Return "[" & processedFieldName & "] >= '" & value.Replace("'", "''") & "'"
                End If
            Case "小于"
                If IsNumericValue(value) Then
                    Return "[" & processedFieldName & "] < " & value
                Else
                    Return "[" & processedFieldName & "] < '" & value.Replace("'", "''") & "'"
                End If
            Case "小于等于"
                If IsNumericValue(value) Then
                    Return "[" & processedFieldName & "] <= " & value
                Else
                    Return "[" & processedFieldName & "] <= '" & value.Replace("'", "''") & "'"
                End If
            Case "为空"
                ' TRIM makes cells that hold only spaces count as empty as well as null cells;
                ' "不为空" below is the exact inverse.
                Return "[" & processedFieldName & "] IS NULL OR TRIM([" & processedFieldName & "]) = ''"
            Case "不为空"
                Return "[" & processedFieldName & "] IS NOT NULL AND TRIM([" & processedFieldName & "]) <> ''"
            Case Else
                ' An unknown operator returns "". ApplyAdvancedFilter then adds no condition and
                ' shows all rows.
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 检查是否为数值
    ''' </summary>
    ''' <param name="value">要检查的值</param>
    ''' <returns>是否为数值</returns>
    Private Function IsNumericValue(ByVal value As String) As Boolean
        ' Null or empty text counts as non-numeric, so the comparison operators quote it.
        If String.IsNullOrEmpty(value) Then
            Return False
        End If
        ' Only a plain invariant number may go into the expression unquoted.
        Return Decimal.TryParse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing)
    End Function
    ''' <summary>
    ''' Runs the filter and binds currentDataTable to Grid1; the status text reads, for example,
    ''' "工作表:Sheet1 | 数据: 12 行 × 5 列".
    ''' </summary>
    Private Sub Butsx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butsx.Click
        ApplyAdvancedFilter()
        ' 显示筛选结果
        Grid1.DataSource = currentDataTable
        ' 更新状态栏
        Dim rowCount As Integer = currentDataTable.Rows.Count
        Dim colCount As Integer = currentDataTable.Columns.Count
        lblStatus.Text = "工作表:" & cboSheets.Text & " | 数据: " & rowCount & " 行 × " & colCount & " 列"

    End Sub

    ''' <summary>
    ''' Binds the form's dt table instead of the filtered copy, and takes the row and column counts
    ''' in the status text from dt.
    ''' </summary>
    Private Sub Butall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butall.Click
        ' 显示全部数据
        Grid1.DataSource = dt
        ' 更新状态栏
        Dim rowCount As Integer = dt.Rows.Count
        Dim colCount As Integer = dt.Columns.Count
        lblStatus.Text = "工作表:" & cboSheets.Text & " | 数据: " & rowCount & " 行 × " & colCount & " 列"
    End Sub
#End Region

#Region "写入EXCEL电子表格 OleDB"

#Region "写入Excel cell单元格"

    ''' <summary>
    ''' 写入单元格
    ''' </summary>
    ''' <param name="value">值</param>
    Private Sub WriteToExcelCellOleDb(ByVal filePath As String, ByVal sheetName As String, ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal value As String)
        ' The no-header connection makes the driver name columns F1, F2 and so on and treats the
        ' first sheet row as data, which the F-names below depend on.
        Dim connectionString As String = GetExcelConnectionStringNoHeader(filePath)
        Using conn As New OleDbConnection(connectionString)
            Dim colname As String
            Dim keyname As String
            Dim sqlCommand As String
            Dim ole As OleDbCommand
            ' The connection is opened explicitly because GetColumnNameByIndex runs a data reader
            ' on it.
            conn.Open()
            ' A name that already ends in "$" is used as it stands. Any other name gets "$"; the
            ' SQL below adds the brackets.
            If Not sheetName.EndsWith("$") Then
                ' For example, "Sheet1" becomes "Sheet1$" and is then written as [Sheet1$] in the
                ' SQL.
                sheetName = sheetName & "$"
            End If

            ' 参考Excel工作表的列名
            colname = GetColumnNameByIndex(conn, sheetName, columnIndex + 1) ' 注意列索引从0开始，Excel列名从1开始
            keyname = GetColumnNameByIndex(conn, sheetName, cbokey.SelectedIndex + 1)
            ' The column names taken from the sheet are replaced by Jet's default F-names here, so
            ' the UPDATE addresses columns by position and not by header text. They start at F1.
            colname = "F" & (columnIndex + 1)
            keyname = "F" & (cbokey.SelectedIndex + 1)
            If Not String.IsNullOrEmpty(colname) Then
                ' 使用参数化查询避免SQL注入
                sqlCommand = "UPDATE [" & sheetName & "] SET [" & colname & "]=? where [" & keyname & "]='" & rowIndex & "'"
                ole = New OleDbCommand(sqlCommand, conn)
                ' OLE DB binds "?" placeholders by position, so the name "@value" is not used for
                ' matching; a Nothing value is written as an empty string.
                ole.Parameters.AddWithValue("@value", If(value, ""))
                ' The Using disposes the command after it runs; the outer Using closes the
                ' connection.
                Using ole
                    ole.ExecuteNonQuery()
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 获取列字段名
    ''' </summary>
    ''' <param name="conn"> 连接符</param>
    ''' <param name="sheetName"> 工作表</param>
    ''' <param name="columnIndex"> 列数</param>
    ''' <returns></returns>
    Private Function GetColumnNameByIndex(ByVal conn As OleDbConnection, ByVal sheetName As String, ByVal columnIndex As Integer) As String
        ' TOP 1 limits the read to the first row. Because Read must succeed before the name is
        ' taken, an empty sheet returns "".
        Dim sqlSelectFirstRow As String = "SELECT TOP 1 * FROM [" & sheetName & "]"
        ' 获取 Excel 第一行（列名）
        Using cmdSelectFirstRow As New OleDbCommand(sqlSelectFirstRow, conn)
            Using reader As OleDbDataReader = cmdSelectFirstRow.ExecuteReader()
                If reader.Read() Then
                    ' columnIndex is 1-based here, so 1 maps to ordinal 0; an index past the field
                    ' count makes GetName throw.
                    Return reader.GetName(columnIndex - 1) ' 获取指定索引的列名，注意索引从0开始
                End If
            End Using
        End Using
        Return ""
    End Function
#End Region

#End Region


    Private Sub checfed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checfed.CheckedChanged
        ' One checkbox enables or disables all three marking combos together.
        cbowrfed.Enabled = checfed.Checked
        cbokey.Enabled = checfed.Checked
        cbowrfnm.Enabled = checfed.Checked
        ' The warning appears only when formload is True, so changing the checkbox while formload
        ' is False shows no message box.
        If formload = True Then
            If checfed.Checked Then
                MsgBox("请谨慎选择已照相标记列和文件名标记列！！！选择错会覆盖原Excel列中的内容，建议先将Excel文件备份")
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim r As Integer = 5
        Dim cellValue As String = Grid1.Cell(r, cbokey.SelectedIndex + 1).Text
        WriteToExcelCellOleDb(excelFilePath, originalSheetName, CInt(cellValue), cbowrfed.SelectedIndex, "已照相")
    End Sub

#Region "附加文字获取"

    ''' <summary>
    ''' Returns the overlay text according to the mode in Combaddtext: 0 reuses phname, 1 joins up
    ''' to two cells of row acrow, 2 takes the typed text. Each mode also stores the result in
    ''' phaddtext and atxtText; any other index returns Nothing and leaves them unchanged.
    ''' </summary>
    Private Function addtextge(ByVal k As Integer) As String
        Dim textname As String = ""

        If Combaddtext.SelectedIndex = 1 Then
            Dim c1 As Integer = texCobBox1.SelectedIndex
            Dim c2 As Integer = texCobBox2.SelectedIndex
            With Grid1
                If c1 > -1 Then
                    ' Combo index i maps to grid column i + 1, skipping grid column 0; -1 means no
                    ' first column is chosen.
                    textname = .Cell(acrow, c1 + 1).Text
                End If
                If texCobBox2.Text <> "不使用" Then
                    ' The separator is added even when no first column is chosen: cells "A" and
                    ' "B" with "-" give "A-B", and without a first column the result is "-B".
                    textname = textname & textaddlj.Text & .Cell(acrow, c2 + 1).Text
                End If
            End With

            phaddtext = textname
            atxtText.Text = phaddtext
            Return textname

        ElseIf Combaddtext.SelectedIndex = 0 Then
            phaddtext = phname
            atxtText.Text = phaddtext
            Return phname
        ElseIf Combaddtext.SelectedIndex = 2 Then
            ' Mode 2 uses whatever the user typed; writing it back to atxtText leaves the text
            ' unchanged.
            phaddtext = atxtText.Text
            atxtText.Text = phaddtext
            Return phaddtext
        Else
        End If
        Return Nothing
    End Function
#End Region


    ''' <summary>
    ''' Builds the photo file name in the mode chosen in phonameCobBox, appends the selected format
    ''' text unchanged, shows the name and full path, and stores the path under savePath in
    ''' phpathname. A phonameCobBox index outside 0 to 2 returns Nothing and leaves phpathname as it
    ''' was.
    ''' </summary>
    Private Function phgetname(ByVal k As Integer) As String '文件保存的位置和名称设置
        Dim textname As String = ""
        Dim extension As String = cmbFormat.SelectedItem.ToString()
        If phonameCobBox.SelectedIndex = 0 Then
            Dim c1 As Integer = phsjCobBox1.SelectedIndex
            Dim c2 As Integer = phsjCobBox2.SelectedIndex
            With Grid1
                If c1 > -1 Then
                    textname = .Cell(acrow, c1 + 1).Text
                End If
                If phsjCobBox2.Text <> "不使用" Then
                    ' For example, cells "A" and "001" with separator "-" and format ".jpg" give
                    ' "A-001.jpg".
                    textname = textname & textlj.Text & .Cell(acrow, c2 + 1).Text
                End If
            End With
            textname = textname & extension
            Labphname.Text = textname
            phpathname = Path.Combine(savePath, textname)
            Labphtho.Text = phpathname
            Return textname
        ElseIf phonameCobBox.SelectedIndex = 1 Then
            textname = Texphname.Text
            ' The timestamp adds date digits, an underscore and time digits down to the second, so
            ' two names made in the same second are identical.
            textname = textname & DateTime.Now.ToString("yyyyMMdd_HHmmss")
            textname = textname & extension
            Labphname.Text = textname
            phpathname = Path.Combine(savePath, textname)
            Labphtho.Text = phpathname
            Return textname
        ElseIf phonameCobBox.SelectedIndex = 2 Then
            textname = Texphname.Text
            If CheBoxadd.Checked Then
                ' IncrementNumber is called twice with the same input, so the name and the stored
                ' counter agree. With k = 1 and textbhtext "009" the name ends "010" and the
                ' counter becomes "010"; with k = 0 the counter is only reformatted.
                textname = textname & IncrementNumber(textbhtext, k)
                textbhtext = IncrementNumber(textbhtext, k)
            End If

            textname = textname & extension
            Labphname.Text = textname
            phpathname = Path.Combine(savePath, textname)
            Labphtho.Text = phpathname
            Return textname
        Else
        End If
        Return Nothing
    End Function

#Region "姓名编号拆分"

    ''' <summary>
    ''' 显示当前行及后续行的姓名
    ''' </summary>
    ''' <param name="ar"></param>
    Public Sub zxnamexs(ByVal ar As Integer)
        ' Finds the first column whose row-0 title contains both 姓 and 名. If there is none,
        ' nameColIndex stays 0. It then shows the current row's name, up to five following names
        ' and the previous name.
        Dim nameColIndex As Integer
        With Grid1
            ' 查找包含“姓”和“名”的列
            nameColIndex = 0
            For cal = 1 To Grid1.Cols - 1
                Dim columnTitle As String = .Cell(0, cal).Text
                If columnTitle.Contains("姓") And columnTitle.Contains("名") Then
                    nameColIndex = cal
                    Exit For
                End If
            Next
            aczxLabname.Text = Grid1.Cell(ar, nameColIndex).Text
            Dim zbzxname As String = ""
            ' Each following row is added only if it exists. Five rows end without a trailing
            ' comma, but a shorter list ends with one: with two rows left the text is "A,B,".
            If ar + 1 < Grid1.Rows Then zbzxname = Grid1.Cell(ar + 1, nameColIndex).Text & ","
            If ar + 2 < Grid1.Rows Then zbzxname = zbzxname & Grid1.Cell(ar + 2, nameColIndex).Text & ","
            If ar + 3 < Grid1.Rows Then zbzxname = zbzxname & Grid1.Cell(ar + 3, nameColIndex).Text & ","
            If ar + 4 < Grid1.Rows Then zbzxname = zbzxname & Grid1.Cell(ar + 4, nameColIndex).Text & ","
            If ar + 5 < Grid1.Rows Then zbzxname = zbzxname & Grid1.Cell(ar + 5, nameColIndex).Text
            zbzxLabname.Text = zbzxname


            ' Selecting cell (ar, 0) moves the grid selection to the start of the active row.
            .Range(ar, 0, ar, 0).SelectCells() ' 设置选择范围为行的起始到结束
            ' Row 0 holds titles, so row 1 shows no previous name, and Labyzx then keeps its old
            ' text.
            If ar - 1 > 0 Then
                Labyzx.Text = .Cell(ar - 1, nameColIndex).Text
            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Advances a numeric serial by one when k is 1 and otherwise only reformats it, keeping the
    ''' original width. Null, blank or non-integer text such as "A7" comes back unchanged.
    ''' </summary>
    Public Function IncrementNumber(ByVal currentValue As String, ByVal k As Integer) As String
        Try
            If String.IsNullOrWhiteSpace(currentValue) Then
                Return currentValue ' 如果空，则返回原值
            End If
            Dim number As Integer = 0
            ' 尝试将当前值解析为整数
            If Integer.TryParse(currentValue, number) Then
                ' 成功解析，增加1
                If k = 1 Then
                    number += 1
                End If

                ' 保持原有的位数（包括前导零），将数字转换回字符串
                Dim length As Integer = currentValue.Length
                ' "D" sets a minimum digit count, so "007" becomes "008", "099" becomes "100", and
                ' "999" grows to "1000". An increment past Integer.MaxValue throws an overflow,
                ' which the Catch turns into the original text.
                Return number.ToString("D" & length)
            Else
                ' 如果无法解析（即不是数字），则不改变值
                Return currentValue
            End If
        Catch ex As Exception
            ' 处理任何其他异常
            Return currentValue
        End Try
    End Function

    ' 文件名不能为空，也不能含文件名不允许的字符
    Private Function IsValidFileName(ByVal name As String) As Boolean
        ' Rejects null, empty or whitespace-only names and any name containing a character from
        ' Path.GetInvalidFileNameChars, such as "a/b".
        Return Not String.IsNullOrWhiteSpace(name) AndAlso name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0
    End Function

#Region "输入电子表格布局操作"

    ''' <summary>
    ''' Resetting the separator to "-" raises textlj_TextChanged, which rebuilds the name a second
    ''' time.
    ''' </summary>
    Private Sub phsjCobBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles phsjCobBox1.SelectedIndexChanged
        phname = phgetname(0)
        textlj.Text = "-"
    End Sub

    Private Sub phsjCobBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles phsjCobBox2.SelectedIndexChanged
        phname = phgetname(0)
    End Sub

    Private Sub textlj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textlj.TextChanged
        ' An emptied separator skips the rebuild, so the previous name stays until another control
        ' changes.
        If textlj.Text = "" Then Exit Sub
        phname = phgetname(0)
    End Sub

    Private Sub Texphname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texphname.TextChanged
        If Texphname.Text = "" Then Exit Sub
        phname = phgetname(0)
    End Sub

    Private Sub CheBoxadd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheBoxadd.CheckedChanged
        phname = phgetname(0)
        If CheBoxadd.Checked Then
        End If
    End Sub

    Private Sub textbh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textbh.TextChanged
        ' The typed text becomes the serial start. phgetname gets k = 0, so typing does not
        ' advance the serial.
        If textbh.Text = "" Then Exit Sub
        textbhtext = textbh.Text
        phname = phgetname(0)
    End Sub

    Private Sub cmbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        If cmbFormat.Text = "" Then Exit Sub
        phname = phgetname(0)
    End Sub

#End Region

    Private Sub Grid1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.Click
        ' In grid-column mode acrow is updated before phgetname, so the name reads the clicked
        ' row; the other modes do not read the grid.
        If phonameCobBox.SelectedIndex = 0 Then  '图片名称不变和图片名称添编号才要变化时间
            acrow = Grid1.ActiveCell.Row
            phname = phgetname(0)
        End If
        acrow = Grid1.ActiveCell.Row
        zxnamexs(acrow)

    End Sub

    ''' <summary>
    ''' Only mode 1 enables the column pickers in Panel3, and only mode 2 makes atxtText editable.
    ''' </summary>
    Private Sub Combaddtext_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combaddtext.SelectedIndexChanged
        If Combaddtext.SelectedIndex = 0 Then
            Panel3.Enabled = False
            atxtText.Enabled = False
            phaddtext = phname
            atxtText.Text = phname

        ElseIf Combaddtext.SelectedIndex = 1 Then
            Panel3.Enabled = True
            atxtText.Enabled = False
            getadtxtname()
            atxtText.Text = phaddtext

        ElseIf Combaddtext.SelectedIndex = 2 Then
            Panel3.Enabled = False
            atxtText.Enabled = True
        Else
        End If
        ' Setting the separator to "-" raises textaddlj_TextChanged, which runs addtextge before
        ' the explicit call below.
        If Chepaddtxt.Checked Then
            getadtxtname()
            textaddlj.Text = "-"
            addtextge(0)
        End If

    End Sub

    Private Sub Chepaddtxt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chepaddtxt.CheckedChanged

        ' Checking the box enables Panel3 and atxtText together, whatever mode Combaddtext holds.
        Panel3.Enabled = Chepaddtxt.Checked
        atxtText.Enabled = Chepaddtxt.Checked
        Panel4.Enabled = Chepaddtxt.Checked
        Combaddtext.Enabled = Chepaddtxt.Checked
        If Chepaddtxt.Checked Then

            addtextge(0)
        End If

    End Sub

    Private Sub texCobBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texCobBox1.SelectedIndexChanged
        ' Any change to the column pickers or the separator recomputes the overlay text from row
        ' acrow.
        addtextge(0)

    End Sub

    Private Sub texCobBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texCobBox2.SelectedIndexChanged
        addtextge(0)
    End Sub

    Private Sub textaddlj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textaddlj.TextChanged
        addtextge(0)
    End Sub

    ''' <summary>
    ''' Fills the about labels from the assembly's product name, version and company name through
    ''' My.Application.Info.
    ''' </summary>
    Private Sub aboutinf()
        Labproname.Text = "产品名称"

        Labproname.Text = Labproname.Text & "：" & My.Application.Info.ProductName


        Labver.Text = String.Format("版本： {0}", My.Application.Info.Version.ToString)
        Labcopy.Text = "作者：示例工作室"
        Labecomname.Text = "公司名称"

        Labecomname.Text = Labecomname.Text & "：" & My.Application.Info.CompanyName

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles LinkLabel1.LinkClicked

        Process.Start("http://www.photo-studio.example")

    End Sub

    Private Sub Butour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butour.Click
        aboutinf()
        Process.Start("http://www.photo-studio.example")

    End Sub

    Private Sub Buthelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Buthelp.Click
        Process.Start("http://www.photo-studio.example/dnzxnet8/dnhelp/dnzxhelp.html")
    End Sub
    Private Sub Butreg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butreg.Click
        ' Show opens the default instance of ZhuceForm non-modally, so the main form stays usable.
        ZhuceForm.Show()
    End Sub
    Private Sub Butexit_Click(sender As Object, e As EventArgs) Handles Butexit.Click
        StopCamera()
        Me.Close()
    End Sub

    Private Sub Buttopen_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs)
    End Sub
End Class
