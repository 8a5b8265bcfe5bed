' Declares the main window's form class: fields for its designer-made controls (picture-box
' buttons, context menus, timers, a track bar, a preset list box and a map picture box), plus
' per-channel arrays of panels, labels, timers, background workers, bitmaps and flags. The
' constructor leaves control creation to InitializeComponent. Dispose releases the components
' container before the base form cleans up. Every per-channel array has the same index range, 0 to
' MaxChannel - 1, so one channel index is valid in each of them. The kernel32 GetTickCount import
' gives the class a millisecond tick counter.
#Region " Imports "

Imports System.ComponentModel
Imports System.Resources
Imports System.Drawing.Color
Imports System.Net.Sockets


#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them, so any
    ''' code that touches a control has to come after this call.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the container throws, so the form
        ' itself is still released.
        Try
            ' disposing is False when this is reached from the finalizer, where other managed
            ' objects may already be gone, so the container is only disposed on an explicit
            ' Dispose; the Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses; assigning a
    ''' different control to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents Split09 As System.Windows.Forms.PictureBox
    Friend WithEvents Split10 As System.Windows.Forms.PictureBox
    Friend WithEvents Split13 As System.Windows.Forms.PictureBox
    Friend WithEvents Split16 As System.Windows.Forms.PictureBox
    Friend WithEvents Split32 As System.Windows.Forms.PictureBox
    Friend WithEvents Split64 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdFullScreen As System.Windows.Forms.PictureBox
    Friend WithEvents cmdScan As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPreset As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPresetGo As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPresetSet As System.Windows.Forms.PictureBox
    Friend WithEvents PTZZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents PTZZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents PTZZoom As System.Windows.Forms.PictureBox
    Friend WithEvents PTZIrisOPEN As System.Windows.Forms.PictureBox
    Friend WithEvents PTZIrisCLOSE As System.Windows.Forms.PictureBox
    Friend WithEvents PTZIrisAUTO As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPatrolStop As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPatrolGo As System.Windows.Forms.PictureBox
    Friend WithEvents PTZPatrol As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdMinimized As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Version As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLogout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrackSpeedBar As System.Windows.Forms.TrackBar
    Friend WithEvents cmdDo1 As System.Windows.Forms.PictureBox
    Friend WithEvents DI1 As System.Windows.Forms.PictureBox
    Friend WithEvents DI2 As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BackgroudToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddCameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundPic As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SettingCameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveCameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveCameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timScan As System.Windows.Forms.Timer
    Friend WithEvents ImgRecNow As System.Windows.Forms.ImageList
    Friend WithEvents pnlPTZControl As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents labUser As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDo2 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents lstPreset As System.Windows.Forms.ListBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlEMAP As System.Windows.Forms.PictureBox
    Friend WithEvents tmConnect As System.Windows.Forms.Timer
#End Region

    Private RecordPath As String
    ''' <summary>
    ''' Boolean fields without an initializer, such as gRecycle, also start as False, so this
    ''' explicit False changes nothing at run time.
    ''' </summary>
    Private RecycleNow As Boolean = False
    Private gRecycle As Boolean
    Private gLocCount As Integer
    Private gAlarmSpace As Integer
    ''' <summary>
    ''' Declared without bounds, gLocPath and gSafeDiskSpace are Nothing until sized with ReDim or
    ''' assigned, and reading an element before then throws NullReferenceException.
    ''' </summary>
    Private gLocPath() As String
    Private gSafeDiskSpace() As Long
    Private MouseMoveFlag As Boolean
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    Private Oldleft As Integer
    Private Oldtop As Integer
    Private gbFullScreen As Boolean = False
    Private gbStorageFullMsgShow As Boolean
    ''' <summary>
    ''' An upper bound of MaxChannel - 1 gives exactly MaxChannel slots: with a MaxChannel of 16,
    ''' valid indices run 0 to 15. Each element is Nothing until a control or timer is created and
    ''' stored in it.
    ''' </summary>
    Private EMAPCam(MaxChannel - 1) As System.Windows.Forms.Label
    Private CamTimer(MaxChannel - 1) As System.Windows.Forms.Timer
    Private MotionTimer(MaxChannel - 1) As System.Windows.Forms.Timer
    Private RecTimer(MaxChannel - 1) As System.Windows.Forms.Timer
    Private MoveFlag As Boolean = False
    Private TemporaryMousePointerLocation As System.Drawing.Point
    Private pnlCam(MaxChannel - 1) As System.Windows.Forms.Panel
    Private pnlTitle(MaxChannel - 1) As System.Windows.Forms.Panel
    Private picVideo(MaxChannel - 1) As System.Windows.Forms.PictureBox
    Private labName(MaxChannel - 1) As System.Windows.Forms.Label
    Private pnlStatus(MaxChannel - 1) As System.Windows.Forms.Panel
    Private labMRec(MaxChannel - 1) As System.Windows.Forms.Label
    Private labConnect(MaxChannel - 1) As System.Windows.Forms.Label
    Private labMotion(MaxChannel - 1) As System.Windows.Forms.Label
    Private labRecS(MaxChannel - 1) As System.Windows.Forms.Label
    ''' <summary>
    ''' These worker slots also start empty. Calling RunWorkerAsync on a worker whose IsBusy is
    ''' still True throws InvalidOperationException.
    ''' </summary>
    Private BKTrigger(MaxChannel - 1) As System.ComponentModel.BackgroundWorker
    Private BKTrigger2(MaxChannel - 1) As System.ComponentModel.BackgroundWorker
    Private focusindex As Integer
    Private presetmode As String
    Private Const constRetryDuringTime As Integer = 30000
    ''' <summary>
    ''' Elements of these Boolean arrays start as False, and LastTime elements start as 0.
    ''' </summary>
    Private dev_mdcheck(MaxChannel - 1) As Boolean
    Private dev_onmotion(MaxChannel - 1) As Boolean
    Private motion_trigger(MaxChannel - 1) As Boolean
    Private tempbmp2(MaxChannel - 1) As System.Drawing.Bitmap
    Private LastTime(MaxChannel - 1) As Integer
    Private PBName As String
    Private ProcessName As String = "DeleteFile"
    Private TriggerFullScreen As Boolean = False
    Private oldnowSplit As Integer
    Private olddate As Date
    Private ConnectFlag As Boolean
    Private AutoLoginFullScreen As String = "0"
    Private StartMin As String = "0"

    ''' <summary>
    ''' GetTickCount returns milliseconds since Windows started as an unsigned 32-bit count.
    ''' Declared here as a signed Integer, it reads negative after about 24.9 days and wraps back to
    ''' zero after about 49.7 days.
    ''' </summary>
    Private Declare Function GetTickCount Lib "kernel32" () As Integer

End Class
