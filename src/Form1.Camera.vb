' Runs the form's camera workflow: it opens the first DirectShow video input at its largest frame
' size, then moves each shot through capture, crop and save. The Start and Stop methods share the
' videoDevices and videoSource fields. Automatic crop and save reuse the manual button handlers
' through PerformClick, and the Enabled flags keep the capture, crop, save order. A save adds text
' to the image, may ask for a file name, writes the file, updates the progress labels and writes a
' record through ExecuteNonQueryToExcel at row acrow.
Imports System.Drawing.Drawing2D
Imports AForge.Video
Imports AForge.Video.DirectShow
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data.Common


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' 照片尺寸定义（单位：毫米）
    Private ReadOnly photoSizes As New Dictionary(Of String, PhotoSizeInfo) From {
        {"一寸", New PhotoSizeInfo("一寸", 25, 35, "标准一寸证件照")},
        {"二寸", New PhotoSizeInfo("二寸", 35, 53, "标准二寸证件照")},
        {"小二寸", New PhotoSizeInfo("小二寸", 35, 49, "小二寸证件照")},
        {"大一寸", New PhotoSizeInfo("大一寸", 33, 48, "大一寸证件照")},
        {"身份证", New PhotoSizeInfo("身份证", 32, 26, "身份证照片")},
        {"护照", New PhotoSizeInfo("护照", 48, 33, "护照照片")},
        {"签证", New PhotoSizeInfo("签证", 51, 51, "签证照片")},
        {"驾照", New PhotoSizeInfo("驾照", 32, 22, "驾驶证照片")}
    }


    Private isCameraRunning As Boolean = False
    Private savePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Private frameLock As New Object()
    Private currentDPI As Integer = 300
    ' 裁剪框状态变量
    Private isDragging As Boolean = False
    Private lastSelectedSize As String = ""
    Private lastSelectedSizedpi As String = ""
    Private rectCornerSize As Integer = 10
    ''' <summary>
    ''' Row passed to ExecuteNonQueryToExcel and zxnamexs. It starts at 1 and rises by one after a
    ''' save only when phonameCobBox index 0 is selected.
    ''' </summary>
    Private acrow As Integer = 1
    Private phpathname As String = ""
    Private textbhtext As String = ""
    Private phname As String = ""
    Private phaddtext As String = ""
    ''' <summary>
    ''' Read by btnSave_Click; the progress label width is updated only while this equals 1.
    ''' </summary>
    Private savephcg As Integer = 0
    Dim formload As Boolean = False
    Private excelFilePath As String = ""
    Private excelSheets As New Dictionary(Of String, String)
    Private dt As New DataTable
    Private originalSheetName As String = ""
    Private rangup As Boolean = False
    Private rangup1 As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so the text boxes and radio buttons exist before these
    ''' AddHandler calls attach to them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitializeCropRectangle()
        AddHandler textw.TextChanged, AddressOf TextBox_TextChanged
        AddHandler texth.TextChanged, AddressOf TextBox_TextChanged
        AddHandler rbPrint.CheckedChanged, AddressOf DPI_CheckedChanged
        AddHandler rbScreen.CheckedChanged, AddressOf DPI_CheckedChanged
        AddHandler textw.KeyPress, AddressOf textw_KeyPress
        AddHandler texth.KeyPress, AddressOf texth_KeyPress
    End Sub

    Private Sub btnStartCamera_Click(sender As Object, e As EventArgs) Handles btnStartCamera.Click
        Call StartCamera()
        If pictureBox.Image IsNot Nothing Then
            Call ReapplyDpiChoice()
        Else
            Dim waitTime As Integer = 0
            ' Polls at most 50 times, 100 ms apart, so the wait ends after about 5 seconds.
            ' DoEvents keeps the message loop running so the form can still update while this
            ' handler blocks. ReapplyDpiChoice() runs whether or not a frame arrived.
            While pictureBox.Image Is Nothing AndAlso waitTime < 5000
                Thread.Sleep(100)
                waitTime += 100
                Application.DoEvents()
            End While
            Call ReapplyDpiChoice()
        End If
    End Sub
    ''' <summary>
    ''' Sets the other radio button and then the current one again, so CheckedChanged fires and
    ''' DPI_CheckedChanged reruns for the same choice. The button that was checked on entry is
    ''' checked on exit.
    ''' </summary>
    Private Sub ReapplyDpiChoice()
        If rbPrint.Checked Then
            rbScreen.Checked = True
            rbPrint.Checked = True
        Else
            rbPrint.Checked = True
            rbScreen.Checked = True
        End If
    End Sub
    Private Sub btnStopCamera_Click(sender As Object, e As EventArgs) Handles btnStopCamera.Click
        StopCamera()
    End Sub

    Private Sub btnCapture_Click(sender As Object, e As EventArgs) Handles btnCapture.Click
        ' 捕获图像
        CaptureImage()

        ' Sleep blocks the UI thread for 500 ms. PerformClick then runs btnCrop_Click
        ' synchronously before these Enabled values override its own.
        If CheBautocut.Checked Then
            Threading.Thread.Sleep(500)
            btnCrop.PerformClick()
            btnSave.Enabled = True
            btnCrop.Enabled = False
        End If
        ' When both options are checked, the crop above finishes before this save starts.
        If CheBautosave.Checked Then
            Threading.Thread.Sleep(500)
            btnSave.PerformClick()
            btnSave.Enabled = False
        End If
        ' With neither option checked, only manual crop is offered; save stays disabled until
        ' btnCrop_Click enables it.
        If CheBautocut.Checked = False And CheBautosave.Checked = False Then
            btnCrop.Enabled = True
            btnSave.Enabled = False
        End If
    End Sub
    Private Sub btnCrop_Click(sender As Object, e As EventArgs) Handles btnCrop.Click
        CropImage()
        btnCrop.Enabled = False
        btnSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Order matters: the text overlay is applied, then the optional name prompt runs, then the
    ''' file is saved, the labels are updated, the record is written and the row advances.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim inputname As String
        Call ieuruew()
        Dim currow As Integer = zcszrd()
        ' Above desh, text is drawn only when Chepaddtxt is checked, after addtextge(0) and a 200
        ' ms pause. Val turns non-numeric position text into 0.
        If currow > desh Then
            If Chepaddtxt.Checked Then
                Call addtextge(0)
                System.Threading.Thread.Sleep(200)
                AddTextToImage(CInt(Val(leftBox.Text)), CInt(Val(topBox.Text)))
            End If
        Else
            AddTextToImage1()
        End If

        ' Index 2 asks for a name. An invalid name leaves with nothing saved and no record
        ' written.
        If phonameCobBox.SelectedIndex = 2 Then
            inputname = InputBox("请输入拍照的文件名")
            If Not IsValidFileName(inputname) Then
                MsgBox("文件名无效，请重新输入")
                Exit Sub
            End If
            Texphname.Text = inputname
        End If

        SaveImage()

        ' Below 51 the label shows currow - 1. For example, currow 1 shows 0 in both labels, and
        ' currow 10 shows 9 with Labpregbj blank. From 51 up both labels are hidden.
        If currow < 51 Then
            Labpreg.Visible = True
            Labpregbj.Visible = True
            Labpreg.Text = currow - 1
            If currow - 1 < 1 Then
                Labpreg.Text = 0
                Labpregbj.Text = 0
            Else
                Labpregbj.Text = ""
            End If
        Else
            Labpreg.Visible = False
            Labpregbj.Visible = False
            Labpreg.Text = currow
        End If



        If savephcg = 1 Then
            Dim kuandu As Integer
            Dim xianshi As Integer
            kuandu = 4
            If currow > 0 Then
                xianshi = zcszwr(currow - 1)
            End If
            If currow < 1 Then
                Labpreg.Width = 0
            ElseIf currow < 51 Then
                ' Each step adds 4 pixels: currow 1 gives 14, currow 25 gives 110 and currow 50
                ' gives 210.
                Labpreg.Width = 210 - kuandu * (50 - currow)
            End If
        End If


        ' The record goes to the sheet named in cboSheets at the current acrow, before acrow is
        ' advanced.
        ExecuteNonQueryToExcel(excelFilePath, cboSheets.Text, acrow, checfed.Checked)
        If phonameCobBox.SelectedIndex = 0 Then
            acrow = acrow + 1
        End If
        phname = phgetname(1)

        zxnamexs(acrow)
        ' Returns the buttons to the capture-ready state for the next shot.
        btnCrop.Enabled = False
        btnSave.Enabled = False
        btnCapture.Enabled = True

    End Sub

    Private Sub btnSetPath_Click(sender As Object, e As EventArgs) Handles btnSetPath.Click
        SetSavePath()
    End Sub

    Private Sub btnAddText_Click(sender As Object, e As EventArgs) Handles btnAddText.Click
        AddTextToImage(CInt(Val(leftBox.Text)), CInt(Val(topBox.Text)))
    End Sub

    ''' <summary>
    ''' Only the first enumerated device is used. With none, it returns and leaves the buttons
    ''' unchanged.
    ''' </summary>
    Private Sub StartCamera()
        Try
            ' 获取视频输入设备
            videoDevices = New FilterInfoCollection(FilterCategory.VideoInputDevice)

            If videoDevices.Count = 0 Then
                MessageBox.Show("未找到摄像头设备！")
                Return
            End If

            ' 创建视频源
            videoSource = New VideoCaptureDevice(videoDevices(0).MonikerString)

            ' 设置合适的分辨率
            SetHighDefinitionResolution()

            If videoSource IsNot Nothing AndAlso videoSource.IsRunning Then
                videoSource.SignalToStop()
                videoSource.WaitForStop()
            End If
            ' 添加事件处理
            AddHandler videoSource.NewFrame, AddressOf VideoSource_NewFrame_Optimized

            ' 设置帧率
            videoSource.DesiredFrameRate = 20

            ' 启动视频源
            videoSource.Start()

            ' 更新状态
            isCameraRunning = True
            btnStartCamera.Enabled = False
            btnStopCamera.Enabled = True
            btnCapture.Enabled = True

            ' 更新状态标签
            lblStatus1.Text = "摄像头运行中 - " & videoDevices(0).Name
        Catch ex As Exception
            MessageBox.Show("启动摄像头时出错: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the capability with the largest pixel area; because the comparison is strict, a tie
    ''' keeps the earlier one. For example, 1920x1080 (2,073,600) beats 1280x720 (921,600). With no
    ''' capabilities the device default stays, and errors go only to the console.
    ''' </summary>
    Private Sub SetHighDefinitionResolution()
        Try
            ' 获取摄像头支持的所有分辨率
            Dim capabilities = videoSource.VideoCapabilities

            ' 选择最高分辨率
            Dim highestCapability As VideoCapabilities = Nothing
            For Each capability In capabilities
                If highestCapability Is Nothing OrElse
               (capability.FrameSize.Width * capability.FrameSize.Height >
                highestCapability.FrameSize.Width * highestCapability.FrameSize.Height) Then
                    highestCapability = capability
                End If
            Next

            If highestCapability IsNot Nothing Then
                videoSource.VideoResolution = highestCapability
            End If
        Catch ex As Exception
            Console.WriteLine("设置高清分辨率失败: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The handler is removed before stopping, so no further frames reach the form. WaitForStop
    ''' blocks until capture ends, and clearing the field makes the next StartCamera build a fresh
    ''' device. If the camera is not running, only the UI is reset.
    ''' </summary>
    Private Sub StopCamera()
        ' 停止视频源
        If videoSource IsNot Nothing AndAlso videoSource.IsRunning Then
            ' 移除事件处理程序
            RemoveHandler videoSource.NewFrame, AddressOf VideoSource_NewFrame_Optimized

            videoSource.SignalToStop()
            videoSource.WaitForStop()
            videoSource = Nothing
        End If

        ' 更新状态
        isCameraRunning = False
        btnStartCamera.Enabled = True
        btnStopCamera.Enabled = False
        btnCapture.Enabled = False

        ' 更新状态标签
        lblStatus1.Text = "摄像头已停止"
    End Sub

End Class
