' Captures webcam frames from an AForge video source and shows them in a picture box. The user can
' freeze one frame, drag a red crop box over it, and crop and resample that region to a target
' pixel size. The result can then have text stamped on it and be saved as JPEG, PNG or BMP. The
' camera thread and the UI share currentFrame: the optimized frame handler, the capture, the crop
' and the text check all take frameLock before touching it. The intended order is capture, crop,
' optional text, then save; saving disposes the saved bitmap and clears its field. The two
' settings methods write form state into an XML file through SettingManager.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports AForge.Video
Imports AForge.Video.DirectShow
Imports System.ComponentModel
Imports System.Management
Imports System.Object

Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports FlexCell
Imports System.Threading.Timer
Imports System.Drawing.Text
Imports System.IO
Imports System.Environment


Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ' 优化后的新帧事件处理
    Private Sub VideoSource_NewFrame_Optimized(sender As Object, eventArgs As AForge.Video.NewFrameEventArgs)
        ' The lock makes replacing the frame here mutually exclusive with SafeUpdatePictureBox,
        ' CaptureImage and CropImage, which read or replace currentFrame on the UI thread.
        SyncLock frameLock
            Try
                ' 释放上一帧（避免内存泄漏）
                If currentFrame IsNot Nothing Then
                    currentFrame.Dispose()
                    currentFrame = Nothing
                End If

                ' 克隆最新帧
                currentFrame = CType(eventArgs.Frame.Clone(), Bitmap)

                ' 安全线程更新UI
                If pictureBox.InvokeRequired Then
                    ' BeginInvoke is needed rather than Invoke. Invoke would block the camera
                    ' thread while it holds frameLock, and SafeUpdatePictureBox waits for that
                    ' same lock on the UI thread, so the two would deadlock. Each queued call
                    ' shows whatever frame is current when it runs, not necessarily the frame that
                    ' queued it.
                    pictureBox.BeginInvoke(New Action(AddressOf SafeUpdatePictureBox))
                Else
                    ' On the UI thread the call is direct. Taking frameLock again inside
                    ' SafeUpdatePictureBox is allowed because SyncLock is reentrant for the same
                    ' thread.
                    SafeUpdatePictureBox()
                End If
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ' 安全更新PictureBox
    Private Sub SafeUpdatePictureBox()
        ' The picture box gets its own clone. Disposing currentFrame on the next frame therefore
        ' never invalidates the image being displayed.
        SyncLock frameLock
            If currentFrame IsNot Nothing Then
                ' 释放上一图像（避免内存泄漏）
                If pictureBox.Image IsNot Nothing Then pictureBox.Image.Dispose()
                ' 显示新帧（必须用克隆）
                pictureBox.Image = CType(currentFrame.Clone(), Bitmap)
            End If
        End SyncLock
    End Sub

    ' 启动前设置分辨率，在调用 Start() 之前
    Private Sub SetResolutionBeforeStart()
        ' Must run before the source is started. It picks the first capability that is exactly
        ' 640x480, otherwise the first one listed. Failures are only written to the console, and
        ' the device default stays in effect.
        Try
            Dim capabilities = videoSource.VideoCapabilities
            ' With no reported capabilities the resolution is left unset, so the device chooses.
            If capabilities Is Nothing OrElse capabilities.Length = 0 Then Return

            ' 设为你常用背投一样的分辨率，例如 640x480
            Dim selectedCapability As VideoCapabilities = Nothing
            For Each cap In capabilities
                If cap.FrameSize.Width = 640 AndAlso cap.FrameSize.Height = 480 Then
                    selectedCapability = cap
                    Exit For
                End If
            Next

            ' 若未找到目标分辨率，就选第一个
            If selectedCapability Is Nothing Then
                selectedCapability = capabilities(0)
            End If
            videoSource.VideoResolution = selectedCapability
        Catch ex As Exception
            Console.WriteLine("设置分辨率失败: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Handler that takes no lock: the same cloned bitmap becomes both currentFrame and the picture
    ''' box image. The synchronous Invoke makes the camera thread wait until the UI has assigned it.
    ''' </summary>
    Private Sub VideoSource_NewFrame(sender As Object, eventArgs As AForge.Video.NewFrameEventArgs)
        ' 只克隆一帧用于显示
        currentFrame = eventArgs.Frame.Clone()

        ' 更新PictureBox的Image属性，确保在UI线程上执行
        If pictureBox.InvokeRequired Then
            pictureBox.Invoke(New Action(Of Bitmap)(AddressOf UpdatePictureBox), currentFrame)
        Else
            UpdatePictureBox(currentFrame)
        End If
    End Sub

    Private Sub UpdatePictureBox(frame As Bitmap)
        ' 将新帧显示在PictureBox中
        pictureBox.Image = frame
    End Sub

    ''' <summary>
    ''' Freezes the current frame into originalCapturedImage, a full-resolution copy that CropImage
    ''' and SaveImage work from, and enables the crop, save and text buttons. If no frame has
    ''' arrived yet, nothing happens.
    ''' </summary>
    Private Sub CaptureImage()
        ' The frame lock keeps the camera thread from replacing currentFrame during the capture.
        SyncLock frameLock
            If currentFrame IsNot Nothing Then
                ' 释放之前的原始图像（如果有）
                If originalCapturedImage IsNot Nothing Then originalCapturedImage.Dispose()
                ' 保存原始图像（不缩放）
                originalCapturedImage = CType(currentFrame.Clone(), Bitmap)
                ' 显示缩放后的图像
                If pictureBox.Image IsNot Nothing Then pictureBox.Image.Dispose()
                pictureBox.Image = CType(originalCapturedImage.Clone(), Bitmap)
                btnCrop.Enabled = True
                btnSave.Enabled = True
                btnAddText.Enabled = True
                lblStatus1.Text = "照片已捕获，可进行裁剪和保存"
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' CInt throws on empty or non-numeric text, which falls back to the crop box width. A
    ''' fractional entry is rounded, so "12.6" gives 13.
    ''' </summary>
    Private Function GetTargetPixelWidth() As Integer
        ' 从文本框或默认值获取目标宽度（像素）
        Try
            Return CInt(textw.Text)
        Catch
            Return cropRect.Width ' 默认值
        End Try
    End Function


    ''' <summary>
    ''' Same rule as the width: invalid text falls back to the crop box height.
    ''' </summary>
    Private Function GetTargetPixelHeight() As Integer
        ' 从文本框或默认值获取目标高度（像素）
        Try
            Return CInt(texth.Text)
        Catch
            Return cropRect.Height ' 默认值
        End Try
    End Function

    ''' <summary>
    ''' Maps the crop box from picture-box client coordinates into originalCapturedImage pixels
    ''' through the displayed image rectangle. Example: a 1280x960 capture shown in a 640x480 client
    ''' gives imageRect (0,0,640,480) and a scale of 2, so a crop box at (100,50,200,250) becomes
    ''' (200,100,400,500). The scale is right only while the picture box shows an image the same
    ''' size as originalCapturedImage, as it does after CaptureImage.
    ''' </summary>
    Private Sub CropImage()
        If originalCapturedImage IsNot Nothing Then
            Try
                ' 获取缩放比例（基于缩放后的原始图像）
                Dim imageRect As Rectangle = GetImageRectangleInPictureBox()
                ' If the picture box has no image, imageRect is empty and the division yields
                ' infinity. Converting that to a Rectangle coordinate throws, which the Catch
                ' reports.
                Dim scaleX As Double = originalCapturedImage.Width / imageRect.Width
                Dim scaleY As Double = originalCapturedImage.Height / imageRect.Height

                ' 计算裁剪区域在原始图像中的位置和大小
                Dim cropRectInOriginal As New Rectangle(
                (cropRect.X - imageRect.X) * scaleX,
                (cropRect.Y - imageRect.Y) * scaleY,
                cropRect.Width * scaleX,
                cropRect.Height * scaleY
            )

                ' 确保裁剪区域在图像范围内（防止越界）
                Dim imageBounds As New Rectangle(0, 0, originalCapturedImage.Width, originalCapturedImage.Height)
                ' Clips the mapped region to the capture bounds, so a crop box dragged partly
                ' outside the image only takes the overlapping pixels.
                cropRectInOriginal.Intersect(imageBounds) ' 取交集，确保不越界

                ' 获取目标像素尺寸（打印版300dpi或电子版71dpi）
                Dim targetSize As Size = GetTargetPixelSize()

                ' 创建目标尺寸的图像（使用原始图像的像素）
                If croppedImage IsNot Nothing Then croppedImage.Dispose()
                ' The output always has exactly the target pixel size. DrawImage stretches the
                ' crop region into it, so a crop box whose aspect ratio differs from the target
                ' gets distorted.
                croppedImage = New Bitmap(targetSize.Width, targetSize.Height)

                ' 从原始图像裁剪（高质量插值）
                Using g As Graphics = Graphics.FromImage(croppedImage)
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.CompositingQuality = CompositingQuality.HighQuality
                    g.SmoothingMode = SmoothingMode.HighQuality

                    ' 从原始图像的裁剪区域复制内容，缩放到目标尺寸
                    g.DrawImage(
                    originalCapturedImage,
                    New Rectangle(0, 0, targetSize.Width, targetSize.Height),
                    cropRectInOriginal,
                    GraphicsUnit.Pixel
                )
                End Using

                ' 显示裁剪后的图像（基于目标尺寸）
                If pictureBox.Image IsNot Nothing Then pictureBox.Image.Dispose()
                ' currentFrame is swapped for a copy of the crop under the lock. This lets
                ' AddTextToImage's frame check pass and makes a later display refresh show the
                ' crop.
                SyncLock frameLock
                    If currentFrame IsNot Nothing Then currentFrame.Dispose()
                    currentFrame = CType(croppedImage.Clone(), Bitmap)
                End SyncLock

                ' Each control receives its own clone, so croppedImage stays separately owned and
                ' editable by AddTextToImage and SaveImage.
                pictureBox.Image = CType(croppedImage.Clone(), Bitmap)
                picdisBox.Image = CType(croppedImage.Clone(), Bitmap)

                lblStatus1.Text = "照片已裁剪 - 实际尺寸: " & croppedImage.Width & "x" & croppedImage.Height & "像素"

            Catch ex As Exception
                MessageBox.Show("裁剪照片时出错: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves croppedImage if present, otherwise originalCapturedImage, to the path in phpathname.
    ''' The format combo only selects the encoder, since the file name is taken as given.
    ''' </summary>
    Private Sub SaveImage()

        Dim imageToSave As Bitmap = Nothing

        ' 判断优先级：先裁剪图，无则用原始图
        If croppedImage IsNot Nothing Then
            imageToSave = croppedImage
        ElseIf originalCapturedImage IsNot Nothing Then
            imageToSave = originalCapturedImage
        Else
            MessageBox.Show("没有可保存的照片", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            ' 获取保存参数
            Dim extension As String = cmbFormat.SelectedItem.ToString()
            Dim phfilenametxt As String = phpathname

            ' 如果文件已存在，弹出是否覆盖的询问框
            If File.Exists(phfilenametxt) Then
                ' Answering No returns before anything is written or disposed, so the user can
                ' change the name and save again.
                Dim result As MsgBoxResult = MsgBox("已存在照片文件：" & vbCrLf & phfilenametxt & vbCrLf & " 覆盖吗？", MsgBoxStyle.YesNo)

                ' 用户选择不覆盖，则退出保存
                If result = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            ' 设置原始图像的打印DPI
            imageToSave.SetResolution(currentDPI, currentDPI)

            ' 分格式保存
            If extension = ".jpg" Then
                ' GetEncoder returns Nothing when no installed codec matches; the Save call then
                ' fails and the error is shown by the Catch.
                Dim jpgEncoder As ImageCodecInfo = GetEncoder(ImageFormat.Jpeg)
                Dim encoderParams As New EncoderParameters(1)
                ' The Quality parameter is passed as a Long, which is the value type GDI+ expects
                ' for JPEG quality.
                encoderParams.Param(0) = New EncoderParameter(Encoder.Quality, 95L) ' JPEG质量95%
                imageToSave.Save(phfilenametxt, jpgEncoder, encoderParams)
            ElseIf extension = ".png" Then
                ' PNG默认无损压缩，直接保存
                Dim pngEncoder As ImageCodecInfo = GetEncoder(ImageFormat.Png)
                imageToSave.Save(phfilenametxt, pngEncoder, Nothing)
            ElseIf extension = ".bmp" Then
                imageToSave.Save(phfilenametxt, ImageFormat.Bmp)
            End If


            ' The file is read back so the status shows the pixel size actually written. Using
            ' disposes the loaded image, releasing the lock Image.FromFile keeps on the file.
            Using savedImg As Bitmap = Image.FromFile(phfilenametxt)
                ' Exactly 300 DPI is labelled print; any other value is labelled electronic.
                Dim modeStr As String = If(currentDPI = 300, "打印", "电子")
                lblStatus1.Text = modeStr & "版照片已保存: " & savedImg.Width & "x" & savedImg.Height & "像素 (" & currentDPI & "dpi)"
                picdisBox.ImageLocation = phfilenametxt
                Butsavepath.Tag = savePath
            End Using

            ' After a successful save the saved bitmap is disposed and its field cleared. Another
            ' save then falls back to the other image if it still exists, or reports that there is
            ' nothing to save.
            imageToSave.Dispose()
            If imageToSave Is croppedImage Then croppedImage = Nothing Else originalCapturedImage = Nothing
            ' savephcg is 1 after a successful save and 0 after an exception; declining to
            ' overwrite leaves it unchanged.
            savephcg = 1
        Catch ex As Exception
            MessageBox.Show("保存照片时出错: " & ex.Message)
            savephcg = 0
        End Try
    End Sub

    ''' <summary>
    ''' The dialog opens at the current savePath. Only OK updates savePath, both path displays, and
    ''' phname, which is recomputed through phgetname(0); Cancel changes nothing.
    ''' </summary>
    Private Sub SetSavePath()
        Using folderBrowserDialog As New FolderBrowserDialog()
            ' 设置默认路径
            folderBrowserDialog.SelectedPath = savePath

            If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
                savePath = folderBrowserDialog.SelectedPath
                lblPath.Text = "保存路径: " & savePath
                pathTexBox.Text = savePath
                phname = phgetname(0)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' If lf or tp is 0, the text is centred horizontally with its bottom 20% of the image height
    ''' above the bottom edge, and that position is written back to leftBox and topBox. Example: a
    ''' 413x531 crop and 100x20 text give X = CInt(156.5) = 156 and Y = CInt(531 - 20 - 106.2) =
    ''' 405. The text is painted into croppedImage's pixels, so each call stamps it again, and the
    ''' picture boxes are not refreshed here.
    ''' </summary>
    Private Sub AddTextToImage(ByVal lf As Integer, ByVal tp As Integer)
        ' Text is drawn only when croppedImage exists, even though this check tests currentFrame.
        ' Read under the frame lock, since the camera thread briefly sets currentFrame to Nothing.
        Dim hasFrame As Boolean
        SyncLock frameLock
            hasFrame = currentFrame IsNot Nothing
        End SyncLock
        If hasFrame AndAlso Not String.IsNullOrEmpty(atxtText.Text) Then
            Try
                ' 在裁剪后的图片上添加文字
                If croppedImage IsNot Nothing Then
                    Using g As Graphics = Graphics.FromImage(croppedImage)
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.TextRenderingHint = TextRenderingHint.AntiAlias

                        ' 使用文字框的字体和颜色
                        Dim myFontName As String = atxtText.Font.Name
                        ' Only the name and a rounded point size are copied from the text box
                        ' font, so its style, such as bold, is not applied to the stamped text.
                        Dim myFontSize As Integer = CInt(atxtText.Font.Size)
                        Dim mathfont As New Font(myFontName, myFontSize)
                        Dim textColor As Color = atxtText.ForeColor
                        Dim textBrush As New SolidBrush(textColor)

                        Dim textSize As SizeF = g.MeasureString(atxtText.Text, mathfont)
                        Dim textX As Integer = CInt((croppedImage.Width - textSize.Width) / 2)
                        Dim textY As Integer = CInt(croppedImage.Height - textSize.Height - (croppedImage.Height * 0.2))

                        If lf = 0 Or tp = 0 Then
                            leftBox.Text = textX
                            topBox.Text = textY
                        Else
                            textX = lf
                            textY = tp
                        End If


                        Dim textPosition As New PointF(textX, textY)

                        ' mathfont所设的字体大小是以点为单位的,而drawstring定位的坐标是以像素为单位的

                        ' 绘制文字到裁剪后的图像上
                        g.DrawString(atxtText.Text, mathfont, textBrush, textPosition)

                        ' 释放资源
                        mathfont.Dispose()
                        textBrush.Dispose()
                    End Using
                End If

            Catch ex As Exception
                MessageBox.Show("添加文字时出错: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub AddTextToImage1()
        Try
            ' Stamps three fixed lines in yellow at a left margin of 10, starting three quarters
            ' of the way down croppedImage. Each following line sits one font height lower.
            Dim textHeightFixed As Integer = CInt(croppedImage.Height * 3 / 4) ' 距顶部3/4高
            Dim fontsize1 As Integer = 10
            ' Font size is 7 for screen, 14 for print, and 10 if neither option is checked.
            If rbScreen.Checked = True Then fontsize1 = 7
            If rbPrint.Checked = True Then fontsize1 = 14

            Dim leftmargin As Integer = 10

            ' Any exception, including croppedImage being Nothing, is swallowed, so failures leave
            ' the image unchanged without a message.
            Dim font As New Font("宋体", fontsize1)

            Dim textBrush As New SolidBrush(Color.Yellow)

            ' 添加多行文字（三行）
            Dim text1 As String = "请注册 QQ 10000001"
            Dim text2 As String = "http://www.photo-tool.example"
            Dim text3 As String = "邮箱：register@photo-tool.example"

            Using g As Graphics = Graphics.FromImage(croppedImage)
                ' 定义文字位置（行间距为字体高度）
                g.DrawString(text1, font, textBrush, leftmargin, textHeightFixed)
                g.DrawString(text2, font, textBrush, leftmargin, textHeightFixed + font.Height)
                g.DrawString(text3, font, textBrush, leftmargin, textHeightFixed + 2 * font.Height)

                ' 释放资源
                font.Dispose()
                textBrush.Dispose()
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes the centred, aspect-preserving rectangle the image occupies in the client area.
    ''' Example: a 1280x720 image in a 640x480 client gives zoom = min(0.5, 0.667) = 0.5, a scaled
    ''' size of 640x360, and a vertical offset of (480-360)\2 = 60, so the rectangle is
    ''' (0,60,640,360).
    ''' </summary>
    Private Function GetImageRectangleInPictureBox() As Rectangle
        ' 获取图像在PictureBox中的显示区域（用于鼠标坐标转换）
        If pictureBox.Image Is Nothing Then Return Rectangle.Empty

        Dim imageSize As Size = pictureBox.Image.Size
        Dim clientSize As Size = pictureBox.ClientSize

        Dim zoom As Double = Math.Min(clientSize.Width / imageSize.Width,
                                     clientSize.Height / imageSize.Height)

        Dim scaledSize As New Size(imageSize.Width * zoom, imageSize.Height * zoom)

        Return New Rectangle(
            (clientSize.Width - scaledSize.Width) \ 2,
            (clientSize.Height - scaledSize.Height) \ 2,
            scaledSize.Width,
            scaledSize.Height
        )
    End Function

    Private Function GetEncoder(format As ImageFormat) As ImageCodecInfo
        ' 获取图像编码器（用于保存时指定格式和质量）
        Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()

        ' Linear search matching the codec's FormatID against the format GUID; the first match
        ' wins, and Nothing is returned if none matches.
        For Each codec As ImageCodecInfo In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next

        Return Nothing
    End Function

    ' 绘制裁切框和尺寸信息
    Private Sub PictureBox_Paint(sender As Object, e As PaintEventArgs) Handles pictureBox.Paint
        ' Everything is drawn in client coordinates on top of the image. The label sits 25 pixels
        ' above the box, and each corner gets a square rectCornerSize wide, centred on that
        ' corner. Nothing is drawn while the picture box has no image.
        If pictureBox.Image IsNot Nothing Then
            ' 绘制裁切框（红色边框，宽度2）
            Using pen As New Pen(Color.Red, 2)
                e.Graphics.DrawRectangle(pen, cropRect)
            End Using

            ' 绘制尺寸文本
            Using font As New Font("Arial", 10),
                  brush As New SolidBrush(Color.Yellow)

                ' 计算文本内容（显示在裁切框上方）
                Dim pixel As Size = GetTargetPixelSize()
                ' The label shows the output pixel size from GetTargetPixelSize, recomputed on
                ' every repaint, not the on-screen size of the box.
                Dim sizeText As String = pixel.Width & "×" & pixel.Height ' 显示实际像素尺寸

                ' 绘制文本
                e.Graphics.DrawString(sizeText, font, brush, cropRect.X, cropRect.Y - 25)
            End Using

            ' 绘制四角控制点
            Using cornerBrush As New SolidBrush(Color.Red)
                Dim points As Point() = {
                    New Point(cropRect.Left, cropRect.Top),
                    New Point(cropRect.Right, cropRect.Top),
                    New Point(cropRect.Left, cropRect.Bottom),
                    New Point(cropRect.Right, cropRect.Bottom)
                }

                For Each pt As Point In points
                    e.Graphics.FillRectangle(cornerBrush,
                        pt.X - rectCornerSize \ 2,
                        pt.Y - rectCornerSize \ 2,
                        rectCornerSize,
                        rectCornerSize)
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Priority order: a known preset in photoSizes at currentDPI, then the width and height text
    ''' boxes. Any conversion error falls back to the crop box size.
    ''' </summary>
    Private Function GetTargetPixelSize() As Size
        Try
            ' 从字典中获取选定尺寸的像素尺寸
            If Not String.IsNullOrEmpty(lastSelectedSize) AndAlso photoSizes.ContainsKey(lastSelectedSize) Then
                Return photoSizes(lastSelectedSize).GetPixelSize(currentDPI)
            End If

            ' 兼容旧代码或直接输入的情况
            Return New Size(CInt(textw.Text), CInt(texth.Text))
        Catch
            Return New Size(cropRect.Width, cropRect.Height)
        End Try
    End Function

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureBox.MouseDown
        If pictureBox.Image Is Nothing Then Exit Sub

        ' 定义四角区域检测范围
        Dim cropRects As Rectangle() = {
        New Rectangle(cropRect.Left - rectCornerSize \ 2, cropRect.Top - rectCornerSize \ 2, rectCornerSize, rectCornerSize),
        New Rectangle(cropRect.Right - rectCornerSize \ 2, cropRect.Top - rectCornerSize \ 2, rectCornerSize, rectCornerSize),
        New Rectangle(cropRect.Left - rectCornerSize \ 2, cropRect.Bottom - rectCornerSize \ 2, rectCornerSize, rectCornerSize),
        New Rectangle(cropRect.Right - rectCornerSize \ 2, cropRect.Bottom - rectCornerSize \ 2, rectCornerSize, rectCornerSize)
    }

        For i = 0 To cropRects.Length - 1
            If cropRects(i).Contains(e.Location) Then
                ' Both a corner hit and a body hit only start moving the whole box; there is no
                ' resizing.
                isDragging = True
                dragStartPoint = e.Location
                Exit Sub
            End If
        Next

        If cropRect.Contains(e.Location) Then
            isDragging = True
            dragStartPoint = e.Location
        End If
    End Sub

    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureBox.MouseUp
        isDragging = False

    End Sub

    ' 拖动裁剪框：按鼠标移动的距离平移
    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pictureBox.MouseMove
        If Not isDragging Then Exit Sub
        ' Offsets by the movement since the previous event and then resets the start point, so
        ' deltas do not accumulate. Example: from (100,100) to (105,98) moves the box by (5,-2).
        ' The box is not clamped to the image.
        cropRect.Offset(e.X - dragStartPoint.X, e.Y - dragStartPoint.Y)
        dragStartPoint = e.Location
        pictureBox.Invalidate()
    End Sub


    Private Sub setexcelsave()


        ' Creates the settings folder under the roaming application data folder if needed. A new
        ' SettingManager is assigned to _settingMgr on every call.
        Dim roamingFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim settingsFolderPath As String = Path.Combine(roamingFolder, "valdazo")
        If Not Directory.Exists(settingsFolderPath) Then Directory.CreateDirectory(settingsFolderPath)
        Dim settingsPath As String = Path.Combine(settingsFolderPath, "Settings.xml")
        _settingMgr = New SettingManager(settingsPath)

        Dim groupS As SettingGroup = _settingMgr.GetOrCreateGroup("Excel")
        groupS.AddOrUpdateItem("path", TexBoxopexcel.Text)
        ' The sheet is stored both as an index and as its displayed text.
        groupS.AddOrUpdateItem("sheet", cboSheets.SelectedIndex)
        groupS.AddOrUpdateItem("sheetxt", cboSheets.Text)
        _settingMgr.SaveSettings()

    End Sub

    ''' <summary>
    ''' Writes all form settings to the same Settings.xml used by setexcelsave, grouped by feature,
    ''' then saves once at the end.
    ''' </summary>
    Private Sub setsave()

        Dim roamingFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim settingsFolderPath As String = Path.Combine(roamingFolder, "valdazo")
        If Not Directory.Exists(settingsFolderPath) Then Directory.CreateDirectory(settingsFolderPath)
        Dim settingsPath As String = Path.Combine(settingsFolderPath, "Settings.xml")
        _settingMgr = New SettingManager(settingsPath)


        Dim groupE As SettingGroup = _settingMgr.GetOrCreateGroup("Excel")
        groupE.AddOrUpdateItem("path", TexBoxopexcel.Text)
        groupE.AddOrUpdateItem("sheet", cboSheets.SelectedIndex)
        groupE.AddOrUpdateItem("sheetxt", cboSheets.Text)

        groupE.AddOrUpdateItem("wrfell", cbowrfed.SelectedIndex)
        groupE.AddOrUpdateItem("keyfell", cbokey.SelectedIndex)
        groupE.AddOrUpdateItem("wrfnm", cbowrfnm.SelectedIndex)
        groupE.AddOrUpdateItem("wfelche", checfed.Checked.ToString())

        Dim groupyt As SettingGroup = _settingMgr.GetOrCreateGroup("照片剪裁")
        Dim typelb As Integer = 0
        ' The crop type is stored as 1 when the screen option is checked and 0 otherwise,
        ' including when print is checked.
        If rbScreen.Checked = True Then typelb = 1
        groupyt.AddOrUpdateItem("yt", typelb)

        groupyt.AddOrUpdateItem("cy", SizeCobBox.SelectedIndex)
        groupyt.AddOrUpdateItem("w", textw.Text)
        groupyt.AddOrUpdateItem("h", texth.Text)

        Dim groupphsv As SettingGroup = _settingMgr.GetOrCreateGroup("照片保存")
        groupphsv.AddOrUpdateItem("phopath", pathTexBox.Text)
        groupphsv.AddOrUpdateItem("kzm", cmbFormat.Text)

        Dim groupphname As SettingGroup = _settingMgr.GetOrCreateGroup("照片文件名")
        groupphname.AddOrUpdateItem("phnr", phonameCobBox.SelectedIndex)
        groupphname.AddOrUpdateItem("sel1", phsjCobBox1.SelectedIndex)
        groupphname.AddOrUpdateItem("sel2", phsjCobBox2.SelectedIndex)
        groupphname.AddOrUpdateItem("ljstr", textlj.Text)
        groupphname.AddOrUpdateItem("zdytex", Texphname.Text)
        groupphname.AddOrUpdateItem("zdyche", CheBoxadd.Checked.ToString())
        groupphname.AddOrUpdateItem("zdyid", textbh.Text)

        Dim groupphadtext As SettingGroup = _settingMgr.GetOrCreateGroup("照片加文字")
        groupphadtext.AddOrUpdateItem("addche", Chepaddtxt.Checked.ToString())
        groupphadtext.AddOrUpdateItem("addnr", Combaddtext.SelectedIndex)
        groupphadtext.AddOrUpdateItem("addsel1", texCobBox1.SelectedIndex)
        groupphadtext.AddOrUpdateItem("addsel2", texCobBox2.SelectedIndex)
        groupphadtext.AddOrUpdateItem("addlj", textaddlj.Text)
        groupphadtext.AddOrUpdateItem("left", leftBox.Text)
        groupphadtext.AddOrUpdateItem("top", topBox.Text)

        groupphadtext.AddOrUpdateItem("fontsize", atxtText.Font.Size)
        groupphadtext.AddOrUpdateItem("fontname", atxtText.Font.Name)
        ' The colour is stored as its ARGB integer in text form, which Color.FromArgb can turn
        ' back into the same colour.
        groupphadtext.AddOrUpdateItem("color", atxtText.ForeColor.ToArgb().ToString())

        _settingMgr.SaveSettings()

    End Sub

End Class
