' Declares the designer-managed part of the main form: the controls (combo boxes, check boxes,
' buttons, labels, panels and a link label) and the private state for webcam capture, image
' cropping, late-bound spreadsheet automation, settings and tabular data. WithEvents on each
' control lets Handles clauses attach event handlers to it. Dispose releases the designer's
' component container and then lets the base form clean up.
Imports AForge.Video ' 添加AForge视频库
Imports AForge.Video.DirectShow
Imports System.Net.Sockets
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Runtime.CompilerServices
Imports FlexCell
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Data.OleDb
''' <summary>
''' 拍照程序主窗体 - 包含摄像头管理、图像捕获、裁剪和保存功能
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control instance to one detaches
    ''' handlers from the old instance and attaches them to the new one, so the fields must be
    ''' assigned through the field rather than bypassed.
    ''' </summary>
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents Butsx As System.Windows.Forms.Button
    Friend WithEvents Butall As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cbowrfed As System.Windows.Forms.ComboBox
    Friend WithEvents checfed As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbokey As System.Windows.Forms.ComboBox
    Friend WithEvents Labphtho As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents texCobBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents texCobBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents textaddlj As System.Windows.Forms.TextBox
    Friend WithEvents Chepaddtxt As System.Windows.Forms.CheckBox
    Friend WithEvents zbzxLabname As System.Windows.Forms.Label
    Friend WithEvents aczxLabname As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Labproname As System.Windows.Forms.Label
    Friend WithEvents Labcopy As System.Windows.Forms.Label
    Friend WithEvents Labver As System.Windows.Forms.Label
    Friend WithEvents Labecomname As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Butexit As System.Windows.Forms.Button
    Friend WithEvents Butreg As System.Windows.Forms.Button
    Friend WithEvents Buthelp As System.Windows.Forms.Button
    Friend WithEvents Butour As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents atxtText As System.Windows.Forms.TextBox
    Friend WithEvents Labyzx As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Labpreg As System.Windows.Forms.Label
    Friend WithEvents Labpregbj As System.Windows.Forms.Label
    Friend WithEvents cbowrfnm As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Chefmkzm As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The AForge device list and capture source are kept as fields so a device chosen from the
    ''' list can be opened and later stopped through the same object.
    ''' </summary>
    Private videoDevices As FilterInfoCollection
    Private videoSource As VideoCaptureDevice
    ''' <summary>
    ''' Until assigned, cropRect is Rectangle.Empty (all zero) and dragStartPoint is (0, 0), so code
    ''' reading them must allow for a zero-size selection.
    ''' </summary>
    Private currentFrame As Bitmap
    Private cropRect As Rectangle
    Private dragStartPoint As Point
    ''' <summary>
    ''' These Excel references are typed As Object, so their members are resolved by late binding at
    ''' run time and no interop type is needed at compile time.
    ''' </summary>
    Private xlApp As Object  ' Excel应用程序对象引用
    Private xlBook As Object  ' 工作簿对象引用
    Private xlSheet As Object  ' 工作表对象引用
    Private _settingMgr As SettingManager
    ''' <summary>
    ''' Two bitmaps let the uncropped capture be kept alongside the cropped result.
    ''' </summary>
    Private originalCapturedImage As Bitmap
    Private croppedImage As Bitmap
    Private originalDataTable As DataTable  ' 存储原始数据
    Private currentDataTable As DataTable   ' 存储当前显示的数据（筛选后的）

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws. The
        ' components are only touched when disposing is True, meaning an explicit Dispose call
        ' rather than finalization.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
