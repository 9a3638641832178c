''' <summary>
''' Drives Form1's spreadsheet features from start to finish. A workbook from Ui.MakePeople is
''' browsed or opened with Ui.OpenSheet, shown in Grid1, filtered, used to build photo names and
''' added text from the current row, and marked after a save. Results are read from the combo lists,
''' the status label and Ui.Messages, or from the file itself through Ui.ReadSheet once Ui.Run has
''' returned. The last test closes one form and builds another with fresh:=False to check that
''' settings carry over between the two.
''' </summary>
Public Class ExcelTests
    Private Shared Function Names(ByVal form As Form1) As String()
        ' Grid row 0 is the header and column 2 holds names, so rows 1 to Rows - 1 are read. A
        ' grid with 6 rows gives 5 names.
        Return Enumerable.Range(1, form.Grid1.Rows - 1).Select(Function(r) form.Grid1.Cell(r, 2).Text).ToArray()
    End Function

    ''' <summary>Turns on the write-back: 已照相 into 状态 and the file name into 照片, rows found by 学号.</summary>
    Private Shared Sub MarkByStudentNumber(ByVal form As Form1)
        form.checfed.Checked = True
        form.cbokey.SelectedItem = "学号"
        form.cbowrfed.SelectedItem = "状态"
        form.cbowrfnm.SelectedItem = "照片"
    End Sub

    <Fact>
    Public Sub BrowsingListsTheWorkbooksSheets()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.Answers.Enqueue(Ui.MakePeople("名单.xlsx"))
                   Ui.Click(form.btnBrowse)
                   ' The workbook holds two sheets, and they are listed in workbook order.
                   Assert.Equal({"名单", "备用"}, form.cboSheets.Items.Cast(Of String)())
                   Assert.True(form.btnOpen.Enabled)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowsingAFileOfAnotherKindSaysSo()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Dim other As String = Path.Combine(Ui.NewFolder(), "名单.txt")
                   File.WriteAllText(other, "学号,姓名")
                   Ui.Answers.Enqueue(other)
                   Ui.Click(form.btnBrowse)
                   Assert.StartsWith("加载文件时出错: 不支持的文件格式: .txt", Ui.Messages.Last())
                   ' An unsupported extension leaves btnOpen disabled, so no sheet can be opened.
                   Assert.False(form.btnOpen.Enabled)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OpeningASheetShowsItsSizeAndFillsTheColumnLists()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Dim file As String = Ui.MakePeople("名单.xlsx")
                   Ui.OpenSheet(form, file)
                   ' The status counts data rows without the header: 5 people across 5 columns.
                   Assert.Equal("工作表:名单 | 数据: 5 行 × 5 列", form.lblStatus.Text)
                   Dim columns As String() = {"学号", "姓名", "班级", "状态", "照片"}
                   Assert.Equal(columns, form.cboField.Items.Cast(Of String)())
                   ' Only the optional-column lists get a trailing "none" choice: 不使用 for naming
                   ' and text, 不标记 for marking. cboField and cbokey list just the real columns.
                   Assert.Equal(columns.Append("不使用"), form.phsjCobBox2.Items.Cast(Of String)())
                   Assert.Equal(columns.Append("不使用"), form.texCobBox2.Items.Cast(Of String)())
                   Assert.Equal(columns.Append("不标记"), form.cbowrfed.Items.Cast(Of String)())
                   Assert.Equal(columns, form.cbokey.Items.Cast(Of String)())
                   Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("打开工作表时出错"))
                   ' btnOpen reads the file from disk again, so deleting it turns the reopen into
                   ' an error message.
                   IO.File.Delete(file)
                   Ui.Click(form.btnOpen)
                   Assert.StartsWith("打开工作表时出错: ", Ui.Messages.Last())
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub FilteringShowsTheChosenRowsAndAllShowsThemAgain()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.cboField.SelectedItem = "班级"
                   form.cboOperator.SelectedItem = "等于"
                   form.cboValue.SelectedItem = "一班"
                   Ui.Click(form.Butsx)
                   ' Two rows match class 一班; Butall then brings back all five.
                   Assert.Equal("工作表:名单 | 数据: 2 行 × 5 列", form.lblStatus.Text)
                   Assert.Equal({"张三", "王五"}, Names(form))
                   Ui.Click(form.Butall)
                   Assert.Equal("工作表:名单 | 数据: 5 行 × 5 列", form.lblStatus.Text)
                   Assert.Equal(5, Names(form).Length)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub EachOperatorFamilyFiltersRealRows()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   ' Each tuple holds a field, an operator, a typed value and the expected names.
                   ' 大于 9 excludes the row whose number is 9, so the comparison is strict. 小于
                   ' 1,000 keeps every row, so the comma is read as a thousands separator. 为空
                   ' returns only the row with an empty class, so the typed 一班 is ignored.
                   For Each condition In {("姓名", "不等于", "张三", {"李四", "王五", "赵六", "孙七"}),
                                       ("姓名", "包含", "三", {"张三"}),
                                       ("学号", "大于", "9", {"赵六", "孙七"}),
                                       ("学号", "小于", "1,000", {"张三", "李四", "王五", "赵六", "孙七"}),
                                       ("班级", "为空", "一班", {"赵六"})}
                       form.cboField.SelectedItem = condition.Item1
                       form.cboOperator.SelectedItem = condition.Item2
                       form.cboValue.Text = condition.Item3
                       Ui.Click(form.Butsx)
                       ' Both sides are sorted so that row order does not matter.
                       Assert.Equal(condition.Item4.OrderBy(Function(n) n), Names(form).OrderBy(Function(n) n))
                   Next
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NamingFromTheSheetUsesTheCurrentRowAndMovesOnAfterASave()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.phonameCobBox.SelectedIndex = 0
                   ' Name column, joiner and number column build the label: the first row gives
                   ' name, then "_", then 1, then .jpg. After a save the second row becomes
                   ' current and the label follows it.
                   form.phsjCobBox1.SelectedItem = "姓名"
                   form.phsjCobBox2.SelectedItem = "学号"
                   form.textlj.Text = "_"
                   Assert.Equal("张三_1.jpg", form.Labphname.Text)
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   Assert.True(File.Exists(Path.Combine(Ui.Pictures, "张三_1.jpg")))
                   Assert.Equal("李四_2.jpg", form.Labphname.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TextFromTheSheetIsBuiltFromTheCurrentRow()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.Chepaddtxt.Checked = True
                   form.Combaddtext.SelectedIndex = 1
                   form.texCobBox1.SelectedItem = "姓名"
                   form.texCobBox2.SelectedItem = "班级"
                   ' The text joins the two columns with "-", though no joiner is typed here.
                   Assert.Equal("张三-一班", form.atxtText.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingMarksThePersonsRowInTheExcelFile()
        ' The same marking is checked for both the xlsx and the older xls format.
        For Each kind In {"名单.xlsx", "名单.xls"}
            Dim file As String = Ui.MakePeople(kind)
            Ui.Run(Sub()
                       Dim form As Form1 = Ui.NewForm()
                       Ui.OpenSheet(form, file)
                       form.phonameCobBox.SelectedIndex = 0
                       form.phsjCobBox1.SelectedItem = "姓名"
                       form.phsjCobBox2.SelectedItem = "不使用"
                       MarkByStudentNumber(form)
                       Ui.TakePhoto(form, "一寸")
                       Ui.Click(form.btnSave)
                       ' The second save has the photo-name column turned off, so the second row
                       ' gets only the status mark.
                       form.cbowrfnm.SelectedItem = "不标记"
                       Ui.TakePhoto(form, "一寸")
                       Ui.Click(form.btnSave)
                       form.Close()
                   End Sub)
            ' rows(0) is the header. The third row stays unmarked, and 6 rows in total show that
            ' marking adds no rows.
            Dim rows As List(Of String()) = Ui.ReadSheet(file)
            Assert.Equal({"1", "张三", "一班", "已照相", "张三"}, rows(1))
            Assert.Equal({"2", "李四", "二班", "已照相", ""}, rows(2))
            Assert.Equal({"9", "王五", "一班", "", ""}, rows(3))
            Assert.Equal(6, rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub AMarkThatCannotBeWrittenSaysSo()
        Dim file As String = Ui.MakePeople("名单.xlsx")
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, file)
                   form.phonameCobBox.SelectedIndex = 1
                   MarkByStudentNumber(form)
                   ' The file is deleted after opening, so the save itself goes ahead but writing
                   ' the mark reports an error.
                   IO.File.Delete(file)
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   Assert.Contains(Ui.Messages, Function(m) m.StartsWith("写入Excel时出错: "))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsAndTheNextStartRestoresThem()
        Dim file As String = Ui.MakePeople("名单.xlsx")
        Dim folder As String = Ui.NewFolder()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, file)
                   Ui.Answers.Enqueue(folder)
                   Ui.Click(form.btnSetPath)
                   form.cmbFormat.SelectedItem = ".png"
                   form.phonameCobBox.SelectedIndex = 1
                   form.rbPrint.Checked = True
                   form.SizeCobBox.SelectedItem = "二寸"
                   form.cbowrfnm.SelectedItem = "照片"
                   form.Close()
               End Sub)
        ' Close writes Settings.xml into Ui.SettingsFolder; fresh:=False below lets the second
        ' form load it.
        Assert.True(IO.File.Exists(Path.Combine(Ui.SettingsFolder, "Settings.xml")))
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm(fresh:=False)
                   Assert.Equal(file, form.TexBoxopexcel.Text)
                   Assert.Equal("名单", form.cboSheets.Text)
                   ' The sheet is reloaded on start, giving the header plus 5 rows.
                   Assert.Equal(6, form.Grid1.Rows)
                   Assert.Equal(".png", form.cmbFormat.Text)
                   Assert.Equal(1, form.phonameCobBox.SelectedIndex)
                   Assert.True(form.rbPrint.Checked)
                   Assert.Equal("二寸", form.SizeCobBox.Text)
                   Assert.Equal("照片", form.cbowrfnm.Text)
                   Assert.Equal("保存路径: " & folder, form.lblPath.Text)
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   ' The photo lands in the restored folder in the restored png format.
                   Assert.Single(Directory.GetFiles(folder, "Photo_*.png"))
                   form.Close()
               End Sub)
    End Sub
End Class
