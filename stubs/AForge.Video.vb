' Stand-in for the camera: the members of AForge.Video and AForge.Video.DirectShow that CameraCap
' calls, and only those. No camera driver can be had here, so the one "camera" is a picture file
' named by the environment variable CAMERA_IMAGE; without it there is no camera at all.
Imports System.Threading

Namespace Global.AForge.Video

    Public Class NewFrameEventArgs
        Inherits EventArgs

        Public ReadOnly Property Frame As Bitmap

        Public Sub New(ByVal frame As Bitmap)
            Me.Frame = frame
        End Sub
    End Class

    Public Delegate Sub NewFrameEventHandler(ByVal sender As Object, ByVal eventArgs As NewFrameEventArgs)

End Namespace

Namespace Global.AForge.Video.DirectShow

    Public Class FilterCategory
        Public Shared ReadOnly VideoInputDevice As New Guid("860BB310-5D01-11D0-BD3B-00A0C911CE86")
    End Class

    Public Class FilterInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property MonikerString As String

        Public Sub New(ByVal name As String, ByVal monikerString As String)
            Me.Name = name
            Me.MonikerString = monikerString
        End Sub
    End Class

    ''' <summary>
    ''' The devices of a category: one picture camera when CAMERA_IMAGE names a file, else none.
    ''' </summary>
    Public Class FilterInfoCollection
        Inherits List(Of FilterInfo)

        Public Sub New(ByVal category As Guid)
            Dim picture As String = Environment.GetEnvironmentVariable("CAMERA_IMAGE")
            If category = FilterCategory.VideoInputDevice AndAlso Not String.IsNullOrEmpty(picture) AndAlso IO.File.Exists(picture) Then
                Add(New FilterInfo("图片摄像头 " & IO.Path.GetFileName(picture), picture))
            End If
        End Sub
    End Class

    Public Class VideoCapabilities
        Public ReadOnly Property FrameSize As Size

        Public Sub New(ByVal frameSize As Size)
            Me.FrameSize = frameSize
        End Sub
    End Class

    ''' <summary>
    ''' Delivers the picture as frames at DesiredFrameRate on its own thread until SignalToStop.
    ''' Each frame is a new Bitmap, released after the handlers return, as a driver's buffer is.
    ''' </summary>
    Public Class VideoCaptureDevice
        Private ReadOnly picturePath As String
        Private worker As Thread
        Private stopEvent As ManualResetEvent

        Public Property DesiredFrameRate As Integer = 30
        ''' <summary>The frame size delivered; until it is set, the picture's own size.</summary>
        Public Property VideoResolution As VideoCapabilities
        Public ReadOnly Property VideoCapabilities As VideoCapabilities()

        Public Event NewFrame As AForge.Video.NewFrameEventHandler

        Public Sub New(ByVal deviceMoniker As String)
            picturePath = deviceMoniker
            Using picture As Image = Image.FromFile(picturePath)
                VideoCapabilities = {New VideoCapabilities(picture.Size)}
            End Using
        End Sub

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return worker IsNot Nothing AndAlso worker.IsAlive
            End Get
        End Property

        Public Sub Start()
            If IsRunning Then Return
            stopEvent = New ManualResetEvent(False)
            worker = New Thread(AddressOf WorkerThread) With {.IsBackground = True}
            worker.Start()
        End Sub

        Public Sub SignalToStop()
            If stopEvent IsNot Nothing Then stopEvent.Set()
        End Sub

        ''' <summary>
        ''' Waits for the frame thread to end. A handler may be waiting on the UI thread (Invoke), so
        ''' while it waits the UI thread keeps handling its messages.
        ''' </summary>
        Public Sub WaitForStop()
            If worker Is Nothing Then Return
            While Not worker.Join(10)
                Application.DoEvents()
            End While
            worker = Nothing
        End Sub

        Private Sub WorkerThread()
            Dim interval As Integer = 1000 \ Math.Max(1, DesiredFrameRate)
            Using source As New Bitmap(picturePath)
                Do
                    Using frame As New Bitmap(source, If(VideoResolution Is Nothing, source.Size, VideoResolution.FrameSize))
                        RaiseEvent NewFrame(Me, New AForge.Video.NewFrameEventArgs(frame))
                    End Using
                Loop Until stopEvent.WaitOne(interval)
            End Using
        End Sub
    End Class

End Namespace
