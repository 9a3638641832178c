Imports System.Drawing.Imaging

''' <summary>
''' IsRed and IsBlue use loose thresholds, so small colour shifts from scaling still pass. A pixel
''' counts only when its own channel is above 200 and both other channels are below 60.
''' </summary>
Public Class CameraTests
    Private Shared Function IsRed(ByVal c As Color) As Boolean
        Return c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60
    End Function

    Private Shared Function IsBlue(ByVal c As Color) As Boolean
        Return c.B > 200 AndAlso c.R < 60 AndAlso c.G < 60
    End Function

    <Fact>
    Public Sub OpeningTheCameraShowsTheLivePictureAndClosingStopsIt()
        ' The live frame is checked at 1280x960 straight after starting and again after two
        ' captures, so capturing leaves the live picture's size unchanged.
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.Click(form.btnStartCamera)
                   Assert.Equal(New Size(1280, 960), form.pictureBox.Image.Size)
                   ' The status names the picture camera, which shows camera.png in place of a
                   ' device. The next test clears that picture to reach the no-camera path.
                   Assert.Equal("摄像头运行中 - 图片摄像头 camera.png", form.lblStatus1.Text)
                   Ui.Click(form.btnCapture)
                   Ui.Click(form.btnCapture)
                   Assert.Equal(New Size(1280, 960), form.pictureBox.Image.Size)
                   Ui.Click(form.btnStopCamera)
                   Assert.Equal("摄像头已停止", form.lblStatus1.Text)
                   ' Starting the camera again before Close checks that the form is still disposed
                   ' while the camera runs.
                   Ui.Click(form.btnStartCamera)
                   form.Close()
                   Assert.True(form.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub WithoutACameraStartingSaysSo()
        ' Clearing CAMERA_IMAGE leaves the form with no camera source. The Finally block restores
        ' Ui.CameraPicture even when an assert fails, so later tests still find the picture
        ' camera.
        Environment.SetEnvironmentVariable("CAMERA_IMAGE", Nothing)
        Try
            Ui.Run(Sub()
                       Dim form As Form1 = Ui.NewForm()
                       Ui.Click(form.btnStartCamera)
                       Assert.Contains("未找到摄像头设备！", Ui.Messages)
                       ' Capture stays disabled because the camera never started.
                       Assert.False(form.btnCapture.Enabled)
                       form.Close()
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("CAMERA_IMAGE", Ui.CameraPicture)
        End Try
    End Sub

    <Fact>
    Public Sub CaptureCropAndSaveGiveTheChosenPhotoSize()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   ' In these tests, naming index 1 gives automatic Photo_ names, index 2 asks for
                   ' a typed name, and index 0 takes the name from the sheet.
                   form.phonameCobBox.SelectedIndex = 1
                   form.cmbFormat.SelectedItem = ".png"
                   ' 295x413 pixels at 300 dpi works out as 295/300*25.4 = 25.0 mm by 413/300*25.4
                   ' = 35.0 mm.
                   Ui.TakePhoto(form, "一寸")
                   Assert.Equal(New Size(295, 413), form.picdisBox.Image.Size)
                   Ui.Click(form.btnSave)
                   ' Single also proves that exactly one file matches the pattern.
                   Dim saved As String = Directory.GetFiles(Ui.Pictures, "Photo_*.png").Single()
                   Using photo As New Bitmap(saved)
                       Assert.Equal(New Size(295, 413), photo.Size)
                   End Using
                   Assert.Equal("打印版照片已保存: 295x413像素 (300dpi)", form.lblStatus1.Text)
                   ' Adding text after the save must work on the cropped photo without showing the
                   ' error message.
                   form.atxtText.Text = "TEXT"
                   Ui.Click(form.btnAddText)
                   Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("添加文字时出错"))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PixelSizeFollowsThePhotoSizeAndDpi()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   ' Each tuple holds the size name, the print mode, and the expected width and
                   ' height. The non-print row matches the print size scaled by 96/300 and
                   ' truncated: 295*96/300 = 94.4 gives 94, and 413*96/300 = 132.16 gives 132.
                   For Each expected In {("一寸", True, 295, 413), ("二寸", True, 413, 626), ("一寸", False, 94, 132)}
                       Ui.TakePhoto(form, expected.Item1, expected.Item2)
                       Assert.Equal(New Size(expected.Item3, expected.Item4), form.picdisBox.Image.Size)
                   Next
                   ' A custom size is read from the two boxes as pixels and comes back exactly as
                   ' typed.
                   form.SizeCobBox.SelectedItem = "自定义"
                   form.textw.Text = "300"
                   form.texth.Text = "400"
                   Ui.Click(form.btnCapture)
                   Ui.Click(form.btnCrop)
                   Assert.Equal(New Size(300, 400), form.picdisBox.Image.Size)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SavingWritesEachFormat()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 2
                   form.CheBoxadd.Checked = False
                   ' Each format is checked by the encoder Guid in RawFormat, not by the
                   ' extension, so the file must really be encoded in the chosen format.
                   For Each kind In {(".jpg", ImageFormat.Jpeg), (".png", ImageFormat.Png), (".bmp", ImageFormat.Bmp)}
                       form.cmbFormat.SelectedItem = kind.Item1
                       Ui.TakePhoto(form, "一寸")
                       ' The typed name is the extension without its dot, so .jpg gives 照片jpg,
                       ' saved as 照片jpg.jpg. With CheBoxadd off, no counter is appended.
                       Ui.Answers.Enqueue("照片" & kind.Item1.Substring(1))
                       Ui.Click(form.btnSave)
                       Using photo As New Bitmap(Path.Combine(Ui.Pictures, "照片" & kind.Item1.Substring(1) & kind.Item1))
                           Assert.Equal(kind.Item2.Guid, photo.RawFormat.Guid)
                       End Using
                   Next
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ManualNamesTakeTheTypedNameAndACounterThatGoesUpPerSave()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 2
                   ' With CheBoxadd on, a three-digit counter follows the typed name. It rises
                   ' with each save, not per name: the first name gets 001 and the second gets
                   ' 002.
                   form.CheBoxadd.Checked = True
                   For Each name In {"张三", "李四"}
                       Ui.TakePhoto(form, "一寸")
                       Ui.Answers.Enqueue(name)
                       Ui.Click(form.btnSave)
                   Next
                   Assert.True(File.Exists(Path.Combine(Ui.Pictures, "张三001.jpg")))
                   Assert.True(File.Exists(Path.Combine(Ui.Pictures, "李四002.jpg")))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnInvalidTypedNameIsRefused()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 2
                   ' The items are typed as Object so that a name containing a slash and a
                   ' cancelled prompt can share one loop. Both must give the same refusal and
                   ' write no file.
                   For Each name As Object In {"a/b", DialogResult.Cancel}
                       Ui.TakePhoto(form, "一寸")
                       ' Messages is cleared each round so that Last is this save's own message.
                       Ui.Messages.Clear()
                       Ui.Answers.Enqueue(name)
                       Ui.Click(form.btnSave)
                       Assert.Equal("文件名无效，请重新输入", Ui.Messages.Last())
                   Next
                   Assert.Empty(Directory.GetFiles(Ui.Pictures))
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnExistingFileIsOverwrittenOnlyWhenTheUserAgrees()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 2
                   form.CheBoxadd.Checked = False
                   Dim saved As String = Path.Combine(Ui.Pictures, "同名.jpg")
                   Dim old As New DateTime(2020, 1, 1)
                   For Each answer In {DialogResult.No, DialogResult.Yes}
                       ' The file is recreated with an old timestamp each round. After No the
                       ' timestamp must stay; after Yes the save must replace the file.
                       File.WriteAllText(saved, "")
                       File.SetLastWriteTime(saved, old)
                       Ui.TakePhoto(form, "一寸")
                       Ui.Answers.Enqueue("同名")
                       ' Answers are queued in the order the save asks for them: the name first,
                       ' then the overwrite question.
                       Ui.Answers.Enqueue(answer)
                       Ui.Click(form.btnSave)
                       Assert.StartsWith("已存在照片文件：", Ui.Messages.Last())
                       ' Equal booleans mean No kept the old timestamp and Yes changed it.
                       Assert.Equal(answer = DialogResult.No, File.GetLastWriteTime(saved) = old)
                   Next
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DraggingTheCropFrameMovesTheCrop()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.TakePhoto(form, "一寸")
                   Using photo As New Bitmap(form.picdisBox.Image)
                       ' In the default one-inch crop the left edge is red and the right edge is
                       ' blue.
                       Assert.True(IsRed(photo.GetPixel(5, 200)))
                       Assert.True(IsBlue(photo.GetPixel(290, 200)))
                   End Using
                   Ui.Click(form.btnCapture)
                   ' Pressing at (319,239), moving to (469,239) and releasing drags the frame 150
                   ' pixels right with y unchanged.
                   Ui.Raise(form.pictureBox, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 319, 239, 0))
                   Ui.Raise(form.pictureBox, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 469, 239, 0))
                   Ui.Raise(form.pictureBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 469, 239, 0))
                   Ui.Click(form.btnCrop)
                   Using photo As New Bitmap(form.picdisBox.Image)
                       ' The left edge is now blue, so the crop window moved right.
                       Assert.True(IsBlue(photo.GetPixel(5, 200)))
                   End Using
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoCropAndAutoSaveFollowTheCapture()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 1
                   Ui.Click(form.btnStartCamera)
                   ' Print mode with the one-inch size gives 295x413. With auto crop and auto save
                   ' on, a single Capture click writes the cropped file as jpg, since no format
                   ' was chosen.
                   form.rbPrint.Checked = True
                   form.SizeCobBox.SelectedItem = "一寸"
                   form.CheBautocut.Checked = True
                   form.CheBautosave.Checked = True
                   Ui.Click(form.btnCapture)
                   Using photo As New Bitmap(Directory.GetFiles(Ui.Pictures, "Photo_*.jpg").Single())
                       Assert.Equal(New Size(295, 413), photo.Size)
                   End Using
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AddedTextIsDrawnWhereTheBoxesSayOrCentredLow()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 1
                   form.cmbFormat.SelectedItem = ".png"
                   Ui.TakePhoto(form, "二寸")
                   form.atxtText.Text = "TEXT"
                   form.atxtText.Font = New Font(FontFamily.GenericSansSerif, 20)
                   form.atxtText.ForeColor = Color.Lime
                   form.leftBox.Text = "10"
                   form.topBox.Text = "10"
                   Ui.Click(form.btnAddText)
                   ' With left set to 0 the form chooses where the text goes and writes that top
                   ' back into topBox. 626 \ 2 = 313, so the top must lie in the lower half of the
                   ' 626-pixel-high photo.
                   form.leftBox.Text = "0"
                   Ui.Click(form.btnAddText)
                   Assert.InRange(CInt(form.topBox.Text), 626 \ 2, 626)
                   Ui.Click(form.btnSave)
                   Dim saved As String = Directory.GetFiles(Ui.Pictures, "Photo_*.png").Single()
                   Dim lime As Func(Of Color, Boolean) = Function(c) c.G > 200 AndAlso c.R < 80 AndAlso c.B < 80
                   Using photo As New Bitmap(saved)
                       ' The first text starts at (10,10), so a lime pixel at x 20 or 25 with y
                       ' between 10 and 49 shows it was drawn where the boxes said.
                       Assert.Contains(Enumerable.Range(10, 40), Function(y) lime(photo.GetPixel(20, y)) OrElse lime(photo.GetPixel(25, y)))
                   End Using
                   ' More than 100 lime pixels are counted across the whole photo; PNG keeps the
                   ' colours exact.
                   Assert.True(Ui.CountPixels(saved, lime) > 100)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingThePathChangesWherePhotosGoAndOpeningChecksTheFolder()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 1
                   ' The fresh folder is queued as the answer to the folder prompt that btnSetPath
                   ' opens.
                   Dim folder As String = Ui.NewFolder()
                   Ui.Answers.Enqueue(folder)
                   Ui.Click(form.btnSetPath)
                   Assert.Equal("保存路径: " & folder, form.lblPath.Text)
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   Assert.Single(Directory.GetFiles(folder, "Photo_*.jpg"))
                   ' Deleting the folder means Butsavepath must now report it as missing.
                   Directory.Delete(folder, True)
                   Ui.Click(form.Butsavepath)
                   Assert.Contains("保存文件夹不存在!" & vbCrLf & folder, Ui.Messages)
                   form.Close()
               End Sub)
    End Sub
End Class
