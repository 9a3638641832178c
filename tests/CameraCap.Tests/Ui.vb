Imports System.Reflection
Imports System.Threading
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread, as the program does, and answers their modal dialogs
''' (message boxes, InputBox, file and folder dialogs) from a queue of answers. The tests run in a
''' temporary HOME (README's test command), so settings, registry and pictures are not the user's.
''' </summary>
Public Module Ui
    Private marshal As Control
    ''' <summary>The texts of the dialogs answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next dialogs: a String (text to type, or a path) or a DialogResult.</summary>
    Public ReadOnly Answers As New Queue(Of Object)
    ''' <summary>The camera's picture: left half red, right half blue.</summary>
    Public ReadOnly CameraPicture As String = Path.Combine(Home, "camera.png")

    Private Sub Start()
        If Not Home.StartsWith(Path.GetTempPath()) Then Throw New InvalidOperationException("HOME must be a temporary folder: run the tests with README's command")
        Using picture As New Bitmap(1280, 960), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.Blue)
            g.FillRectangle(Brushes.Red, 0, 0, 640, 960)
            picture.Save(CameraPicture, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable("CAMERA_IMAGE", CameraPicture)
        Dim ready As New ManualResetEventSlim()
        Dim uiThread As New Thread(Sub()
                                       marshal = New Control()
                                       marshal.CreateControl()
                                       Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                                       AddHandler timer.Tick, AddressOf AnswerDialog
                                       timer.Start()
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.Wait()
    End Sub

    Public ReadOnly Property Home As String
        Get
            Return Environment.GetEnvironmentVariable("HOME")
        End Get
    End Property

    ''' <summary>Where photos go until another folder is chosen.</summary>
    Public ReadOnly Property Pictures As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        End Get
    End Property

    Public ReadOnly Property SettingsFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "valdazo")
        End Get
    End Property

    ''' <summary>Runs the action on the UI thread; its exceptions reach the caller.</summary>
    Public Sub Run(ByVal action As Action)
        SyncLock Messages
            If marshal Is Nothing Then Start()
        End SyncLock
        marshal.Invoke(action)
    End Sub

    ''' <summary>
    ''' Closes the forms a test left open and opens Form1 as My.Forms makes it; with fresh, the saved
    ''' settings are removed first. Runs on the UI thread.
    ''' </summary>
    Public Function NewForm(Optional ByVal fresh As Boolean = True) As Form1
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Close()
        Next
        If fresh AndAlso Directory.Exists(SettingsFolder) Then Directory.Delete(SettingsFolder, True)
        If Directory.Exists(Pictures) Then Directory.Delete(Pictures, True)
        Directory.CreateDirectory(Pictures)
        Messages.Clear()
        Answers.Clear()
        Dim form As Form1 = CameraCap.My.MyProject.Forms.Form1
        form.Show()
        Return form
    End Function

    ''' <summary>Brings the button's tabs to the front, as the user does, and clicks it.</summary>
    Public Sub Click(ByVal button As Button)
        Dim parent As Control = button.Parent
        While parent IsNot Nothing
            If TypeOf parent Is TabPage Then CType(parent.Parent, TabControl).SelectedTab = CType(parent, TabPage)
            parent = parent.Parent
        End While
        button.PerformClick()
    End Sub

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Home, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Raises a control's event as the user's action does, through its protected On… method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Private Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = target.GetType()
        While type IsNot Nothing
            Dim found As FieldInfo = type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If found IsNot Nothing Then Return found.GetValue(target)
            type = type.BaseType
        End While
        Return Nothing
    End Function

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing Then Return
        Dim answer As Object = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
        Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Messages.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
        Dim common As Object = Field(dialog, "owner")
        If TypeOf common Is FolderBrowserDialog Then
            CType(common, FolderBrowserDialog).SelectedPath = CStr(answer)
            dialog.DialogResult = DialogResult.OK
        ElseIf TypeOf common Is FileDialog Then
            CType(Field(common, "fileNameComboBox"), ComboBox).Text = CStr(answer)
            CType(Field(common, "openSaveButton"), Button).PerformClick()
        ElseIf TypeOf answer Is String Then
            dialog.Controls.OfType(Of TextBox)().First().Text = CStr(answer)
            CType(dialog.AcceptButton, Button).PerformClick()
        Else
            dialog.DialogResult = CType(answer, DialogResult)
        End If
    End Sub

    ''' <summary>Writes a worksheet "名单" (header row first) as the user's Excel file, .xls or .xlsx.</summary>
    Public Function MakeSheet(ByVal fileName As String, ByVal ParamArray rows As Object()()) As String
        Dim file As String = Path.Combine(NewFolder(), fileName)
        Dim book As IWorkbook = If(fileName.EndsWith(".xls"), CType(New HSSFWorkbook(), IWorkbook), New XSSFWorkbook())
        Dim sheet As ISheet = book.CreateSheet("名单")
        For r As Integer = 0 To rows.Length - 1
            Dim row As IRow = sheet.CreateRow(r)
            For c As Integer = 0 To rows(r).Length - 1
                If TypeOf rows(r)(c) Is Double Then
                    row.CreateCell(c).SetCellValue(CDbl(rows(r)(c)))
                ElseIf rows(r)(c) IsNot Nothing Then
                    row.CreateCell(c).SetCellValue(CStr(rows(r)(c)))
                End If
            Next
        Next
        book.CreateSheet("备用")
        Using stream As New FileStream(file, FileMode.Create)
            book.Write(stream)
        End Using
        Return file
    End Function

    ''' <summary>The people of the tests' sheet: 学号 (numbers), 姓名, 班级, 状态 and 照片.</summary>
    Public Function MakePeople(ByVal fileName As String) As String
        Return MakeSheet(fileName,
                         {"学号", "姓名", "班级", "状态", "照片"},
                         {1.0, "张三", "一班", Nothing, Nothing},
                         {2.0, "李四", "二班", Nothing, Nothing},
                         {9.0, "王五", "一班", Nothing, Nothing},
                         {10.0, "赵六", Nothing, Nothing, Nothing},
                         {11.0, "孙七", "二班", Nothing, Nothing})
    End Function

    ''' <summary>The cells' texts of the first worksheet, read again from the file.</summary>
    Public Function ReadSheet(ByVal file As String) As List(Of String())
        Dim rows As New List(Of String())
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read)
            Dim sheet As ISheet = WorkbookFactory.Create(stream).GetSheetAt(0)
            Dim formatter As New DataFormatter()
            For r As Integer = 0 To sheet.LastRowNum
                rows.Add(Enumerable.Range(0, 5).Select(Function(c) formatter.FormatCellValue(sheet.GetRow(r).GetCell(c))).ToArray())
            Next
        End Using
        Return rows
    End Function

    ''' <summary>Browses to the file and opens its first sheet, as the user does on the 数据表 tab.</summary>
    Public Sub OpenSheet(ByVal form As Form1, ByVal file As String)
        Answers.Enqueue(file)
        Click(form.btnBrowse)
        Click(form.btnOpen)
    End Sub

    ''' <summary>Starts the camera and takes a photo, cropped at the chosen size.</summary>
    Public Sub TakePhoto(ByVal form As Form1, ByVal size As String, Optional ByVal print As Boolean = True)
        If form.btnStartCamera.Enabled Then Click(form.btnStartCamera)
        If print Then form.rbPrint.Checked = True Else form.rbScreen.Checked = True
        form.SizeCobBox.SelectedItem = size
        Click(form.btnCapture)
        Click(form.btnCrop)
    End Sub

    Public Function CountPixels(ByVal file As String, ByVal match As Func(Of Color, Boolean)) As Integer
        Using photo As New Bitmap(file)
            Dim count As Integer = 0
            For x As Integer = 0 To photo.Width - 1
                For y As Integer = 0 To photo.Height - 1
                    If match(photo.GetPixel(x, y)) Then count += 1
                Next
            Next
            Return count
        End Using
    End Function
End Module
