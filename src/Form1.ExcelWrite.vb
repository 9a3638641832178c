' Marks a grid row as photographed: it styles and tags the row in the FlexCell grid, then can
' write a mark text and a photo name into the in-memory DataTable and, by a parameterized OLE DB
' UPDATE, into the Excel sheet row whose key column matches. A second path works through Excel
' automation. openExcelWithCOM must run first, because it sets the shared xlApp, xlBook and
' xlSheet fields that UpdateExcelWithCOM uses to find the key row and write the mark. A handler
' checks the chosen key column for duplicate values, and a nested class converts photo sizes in
' millimetres to pixels.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports FlexCell
Imports System.Management
Imports AForge.Video
Imports AForge.Video.DirectShow

Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Data.OleDb
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 执行非查询类的SQL语句(增,删,改),并返回此语句所影响的行数.
    ''' </summary>
    ''' <param name="FileFullPath">文件全路径</param>
    ''' <returns>int 执行SQL语句后所影响的行数</returns>
    Public Function ExecuteNonQueryToExcel(ByVal FileFullPath As String, ByVal SheetName As String, ByVal gridRow As String, ByVal writeBack As Boolean) As Integer
        ' The grid row is styled and tagged before the writeBack check, so it shows as done even
        ' when nothing is written and 0 is returned.
        Grid1.Cell(gridRow, 1).ForeColor = Color.Blue
        Grid1.Cell(gridRow, 1).FontBold = True
        Grid1.Cell(gridRow, 0).Tag = "A"
        If Not writeBack Then Return 0
        Dim markColumn As Integer = cbowrfed.SelectedIndex '更新内容
        Dim nameColumn As Integer = cbowrfnm.SelectedIndex
        Dim upstr As String = phname
        ' Unless Chefmkzm is checked, the name drops both directory and extension, so
        ' "C:\p\001.jpg" becomes "001"; when it is checked, phname is used whole.
        If Not Chefmkzm.Checked Then
            upstr = System.IO.Path.GetFileNameWithoutExtension(phname)

        End If
        ' An index past the last column ("不标记") falls back to column 0, so the column lookups below
        ' stay valid; a "不标记" column is not written.
        If markColumn > dt.Columns.Count - 1 Then markColumn = 0
        If nameColumn > dt.Columns.Count - 1 Then nameColumn = 0
        ' Grid row 0 is the header, so grid row n corresponds to DataTable row n - 1.
        If cbowrfed.Text <> "不标记" Then dt.Rows(gridRow - 1)(markColumn) = "已照相"
        If cbowrfnm.Text <> "不标记" Then dt.Rows(gridRow - 1)(nameColumn) = upstr

        Dim strConn As String = ""
        Dim extensionLength As Integer
        Dim extension As String
        ' With no dot, LastIndexOf gives -1, so pointpos is 0 and the whole path becomes the
        ' extension. For "D:\a\list.xlsx" the extension is "xlsx". Only all-lowercase or
        ' all-uppercase matches choose a provider, so "Xls" leaves strConn empty.
        Dim pointpos As Integer = FileFullPath.LastIndexOf(".") + 1
        extensionLength = FileFullPath.Length - pointpos
        extension = FileFullPath.Substring(FileFullPath.LastIndexOf(".") + 1, extensionLength)
        '获取文件的扩展名
        If extension = "xls" Or extension = "xls".ToUpper = True Then
            ' HDR=YES makes the first sheet row supply the column names used in brackets below,
            ' and IMEX=0 opens the sheet for writing.
            strConn = "Provider=Microsoft.Jet.OleDb.4.0;data source=" + FileFullPath + ";Extended Properties='Excel 8.0; HDR=YES; IMEX=0'"
        End If
        If extension = "xlsx" Or extension = "xlsx".ToUpper = True Then
            strConn = "Provider=Microsoft.Ace.OleDb.12.0;data source=" + FileFullPath + ";Extended Properties='Excel 12.0; HDR=YES; Xml;IMEX=0'"
        End If


        Dim cnn As OleDbConnection = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim nResult As Integer = -1

        ' Any failure below is shown and leaves nResult at -1. This includes an empty connection
        ' string for an extension other than xls or xlsx.
        Try
            Dim markColumnName As String = dt.Columns(markColumn).ColumnName
            Dim str1 As String = "已照相"
            Dim nameColumnName As String = dt.Columns(nameColumn).ColumnName
            ' The key index is shared by the DataTable and the grid. The grid column is shifted by
            ' one because grid column 0 holds no data.
            Dim rowKeyName As String = dt.Columns(cbokey.SelectedIndex).ColumnName
            Dim rowKeyValue As String = Grid1.Cell(gridRow, cbokey.SelectedIndex + 1).Text
            Dim valueStr As String = "[" + markColumnName + "]=?"
            Dim valueStr1 As String = "[" + nameColumnName + "]=?"
            Dim sqlstr As String = ""
            ' The SET clause lists only columns not set to "不标记". When both are "不标记", -1 is
            ' returned before any connection opens, and Finally still runs.
            If cbowrfed.Text <> "不标记" And cbowrfnm.Text <> "不标记" Then
                sqlstr = valueStr + "," + valueStr1
            ElseIf cbowrfed.Text <> "不标记" And cbowrfnm.Text = "不标记" Then
                sqlstr = valueStr
            ElseIf cbowrfed.Text = "不标记" And cbowrfnm.Text <> "不标记" Then
                sqlstr = valueStr1
            ElseIf cbowrfed.Text = "不标记" And cbowrfnm.Text = "不标记" Then
                Return -1
            End If
            Dim sql As String = "UPDATE" + " " + "[" + SheetName + "$]" + " SET " + sqlstr + "  WHERE " + "[" + rowKeyName + "]=?"
            cnn = New OleDbConnection(strConn)
            cnn.Open()
            cmd = New OleDbCommand(sql, cnn)
            cmd.CommandType = CommandType.Text
            ' OLE DB binds "?" placeholders by position, so these adds must follow the SET order
            ' and then the WHERE key; the "@p" names play no part.
            If cbowrfed.Text <> "不标记" Then cmd.Parameters.AddWithValue("@p1", str1)
            If cbowrfnm.Text <> "不标记" Then cmd.Parameters.AddWithValue("@p2", upstr)
            cmd.Parameters.AddWithValue("@p3", rowKeyValue)
            ' The result is the number of sheet rows updated, which is 0 when no row holds the key
            ' value.
            nResult = cmd.ExecuteNonQuery
        Catch ex As Exception
            MessageBox.Show("写入Excel时出错: " & ex.Message)

        Finally
            If Not cnn Is Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
        End Try
        Return nResult
    End Function
#Region "com组件更新excel"
    ''' <summary>
    ''' 打开workbook
    ''' </summary>
    ''' <param name="FileFullPath"></param>
    ''' <param name="SheetName"></param>
    ''' <remarks></remarks>
    Public Sub openExcelWithCOM(ByVal FileFullPath As String, ByVal SheetName As String)
        ' Excel is late-bound here. Hiding it and turning off alerts lets the later Save run
        ' without a dialog.
        xlApp = CreateObject("Excel.Application")
        xlApp.Visible = False  '不显示excel
        xlApp.DisplayAlerts = False
        xlBook = xlApp.Workbooks.Open(FileFullPath)
        xlSheet = xlBook.Worksheets(SheetName)
    End Sub
    ''' <summary>
    ''' 更新指定行的数据（照片名称和进度）
    ''' </summary>
    ''' <param name="FileFullPath"></param>
    ''' <param name="SheetName"></param>
    ''' <param name="gridRow"></param>
    ''' <remarks></remarks>
    Public Sub UpdateExcelWithCOM(ByVal FileFullPath As String, ByVal SheetName As String, ByVal gridRow As String)
        Dim rowIndex As Long
        Dim markText As String = "已照相"
        Dim keyValue As String = Grid1.Cell(gridRow, cbokey.SelectedIndex + 1).Text
        ' -4162 is Excel's xlUp. This finds the last non-empty cell in the key column, and the
        ' scan starts at row 2 to skip the header.
        Dim lastRow As Long = xlSheet.Cells(xlSheet.Rows.Count, cbokey.SelectedIndex + 1).End(-4162).Row
        ' The loop stops at the first row whose key cell equals the grid value, and only the mark
        ' column is written, not the photo name.
        For rowIndex = 2 To lastRow
            '如果寻址的值等于关键字 那么就更新数据
            If xlSheet.Cells(rowIndex, cbokey.SelectedIndex + 1).Value = keyValue Then
                xlSheet.Cells(rowIndex, cbowrfed.SelectedIndex + 1).Value = markText
                Exit For
            End If
        Next
        ' The workbook is saved and the message shown whether or not a row matched; the workbook
        ' stays open in xlBook.
        xlBook.Save()
        MsgBox("更新成功")
    End Sub
#End Region
    Private Sub cbowrfed_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbowrfed.SelectedIndexChanged
    End Sub

    Private Sub cbokey_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbokey.SelectedIndexChanged
        ' The check runs only when checfed is checked. Grid row 0 is skipped as the header, and
        ' the first repeated value shows one message and ends the scan.
        If checfed.Checked = False Then Exit Sub
        Dim seenKeys As New Collections.ArrayList
        For i = 1 To Grid1.Rows - 1
            Dim key As String = Grid1.Cell(i, cbokey.SelectedIndex + 1).Text
            If Not seenKeys.Contains(key) Then
                seenKeys.Add(key)
            Else
                MsgBox("此列不是符合主健列的要求,此列不能有相同的内容,应选择学号,编号等无相同内容的列")
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows or hides six labels together.
    ''' </summary>
    Private Sub infods(ByVal b As Boolean)
        Label10.Visible = b
        Label11.Visible = b
        Label12.Visible = b
        aczxLabname.Visible = b
        zbzxLabname.Visible = b
        Labyzx.Visible = b
    End Sub

    Private Sub Label12_Click(sender As System.Object, e As System.EventArgs) Handles Label12.Click

    End Sub
    Private Sub TabPage3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage3.MouseMove

    End Sub

    Private Class PhotoSizeInfo
        Public Property ActualSize As System.Drawing.Size
        Public Property Name As String
        Public Property Description As String

        ''' <summary>
        ''' Width and height are millimetres, kept in a Size even though they are not pixels.
        ''' </summary>
        Public Sub New(ByVal sizeName As String, ByVal widthMM As Integer, ByVal heightMM As Integer, ByVal sizeDescription As String)
            Name = sizeName
            ActualSize = New System.Drawing.Size(widthMM, heightMM)
            Description = sizeDescription
        End Sub

        Public Function GetPixelSize(ByVal dpi As Integer) As System.Drawing.Size
            ' Dividing by 25.4 converts millimetres to inches, and CInt rounds to nearest. At 300
            ' dpi, 35×49 mm gives 413.39 → 413 by 578.74 → 579 pixels.
            Dim pixelWidth As Integer = CInt(ActualSize.Width / 25.4 * dpi)
            Dim pixelHeight As Integer = CInt(ActualSize.Height / 25.4 * dpi)
            Return New System.Drawing.Size(pixelWidth, pixelHeight)
        End Function
    End Class
End Class
