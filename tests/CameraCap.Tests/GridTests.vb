''' <summary>
''' Checks how Grid1 and the DataGridView it hosts stay in step: Grid1 counts a header row, so grid
''' row r is view row r - 1 (6 grid rows show as 5 view rows, and ActiveCell.Row 2 matches
''' CurrentCell.RowIndex 1). Grid1 column 0 holds the row numbers, which the view shows as row
''' headers. View finds the single hosted DataGridView so the tests can click and inspect it
''' directly. Clicking a row or saving a photo moves the current person, which drives the name
''' labels.
''' </summary>
Public Class GridTests
    Private Shared Function View(ByVal form As Form1) As DataGridView
        Return form.Grid1.Controls.OfType(Of DataGridView)().Single()
    End Function

    <Fact>
    Public Sub AnOpenedSheetShowsItsRowsWithRowNumbers()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   Assert.Equal(6, form.Grid1.Rows)
                   Assert.Equal(6, form.Grid1.Cols)
                   Assert.Equal("姓名", form.Grid1.Cell(0, 2).Text)
                   Assert.Equal("2", form.Grid1.Cell(2, 0).Text)
                   Assert.Equal("李四", form.Grid1.Cell(2, 2).Text)
                   Assert.Equal(5, View(form).Rows.Count)
                   Assert.Equal("1", View(form).Rows(0).HeaderCell.Value)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClickingARowMakesItTheCurrentPerson()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.phonameCobBox.SelectedIndex = 0
                   form.phsjCobBox1.SelectedItem = "姓名"
                   form.phsjCobBox2.SelectedItem = "不使用"
                   ' The arguments are column 1 and view row 2, which is grid row 3, the third
                   ' person. The labels then show the row before, the rows after as a comma-ended
                   ' list, and the photo name built from this row.
                   Ui.Raise(View(form), "OnCellClick", New DataGridViewCellEventArgs(1, 2))
                   Assert.Equal(3, form.Grid1.ActiveCell.Row)
                   Assert.Equal("王五", form.aczxLabname.Text)
                   Assert.Equal("赵六,孙七,", form.zbzxLabname.Text)
                   Assert.Equal("李四", form.Labyzx.Text)
                   Assert.Equal("王五.jpg", form.Labphname.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ASavedRowShowsBlueAndBoldAndTheNextPersonBecomesCurrent()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.phonameCobBox.SelectedIndex = 0
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   ' The saved first row is styled blue and bold, and the next row becomes current
                   ' in both the grid and the view.
                   Dim saved As DataGridViewCell = View(form).Rows(0).Cells(0)
                   Assert.Equal(Color.Blue, saved.Style.ForeColor)
                   Assert.True(saved.Style.Font.Bold)
                   Assert.Equal(2, form.Grid1.ActiveCell.Row)
                   Assert.Equal(1, View(form).CurrentCell.RowIndex)
                   Assert.Equal("李四", form.aczxLabname.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AKeyColumnWithRepeatedValuesIsWarnedOf()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.OpenSheet(form, Ui.MakePeople("名单.xlsx"))
                   form.checfed.Checked = True
                   form.cbokey.SelectedItem = "学号"
                   ' The number column has no repeated values, so no warning appears; the class
                   ' column repeats 一班 and is refused as a key.
                   Assert.Empty(Ui.Messages.Where(Function(m) m.StartsWith("此列不是")))
                   form.cbokey.SelectedItem = "班级"
                   Assert.StartsWith("此列不是符合主健列的要求", Ui.Messages.Last())
                   form.Close()
               End Sub)
    End Sub
End Class
