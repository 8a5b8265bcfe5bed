Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlVideo = New System.Windows.Forms.Panel()
        Me.cmdExit = New System.Windows.Forms.PictureBox()
        Me.cmdSnap = New System.Windows.Forms.PictureBox()
        Me.cmdEMap = New System.Windows.Forms.PictureBox()
        Me.cmdConfig = New System.Windows.Forms.PictureBox()
        Me.cmdPlayBack = New System.Windows.Forms.PictureBox()
        Me.cmdRec = New System.Windows.Forms.PictureBox()
        Me.cmdSCH = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.labUser = New System.Windows.Forms.Label()
        Me.labRec = New System.Windows.Forms.Label()
        Me.labStorage = New System.Windows.Forms.Label()
        Me.labTime = New System.Windows.Forms.Label()
        Me.cboCamera = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.labDate = New System.Windows.Forms.Label()
        Me.PTZHome = New System.Windows.Forms.PictureBox()
        Me.PTZUP = New System.Windows.Forms.PictureBox()
        Me.PTZLeftUp = New System.Windows.Forms.PictureBox()
        Me.PTZRightUp = New System.Windows.Forms.PictureBox()
        Me.PTZLeft = New System.Windows.Forms.PictureBox()
        Me.PTZRight = New System.Windows.Forms.PictureBox()
        Me.PTZRightDown = New System.Windows.Forms.PictureBox()
        Me.PTZDown = New System.Windows.Forms.PictureBox()
        Me.PTZLeftDown = New System.Windows.Forms.PictureBox()
        Me.PTZSpeed = New System.Windows.Forms.PictureBox()
        Me.Split01 = New System.Windows.Forms.PictureBox()
        Me.Split04 = New System.Windows.Forms.PictureBox()
        Me.Split06 = New System.Windows.Forms.PictureBox()
        Me.Split08 = New System.Windows.Forms.PictureBox()
        Me.Split09 = New System.Windows.Forms.PictureBox()
        Me.Split10 = New System.Windows.Forms.PictureBox()
        Me.Split13 = New System.Windows.Forms.PictureBox()
        Me.Split16 = New System.Windows.Forms.PictureBox()
        Me.Split32 = New System.Windows.Forms.PictureBox()
        Me.Split64 = New System.Windows.Forms.PictureBox()
        Me.cmdFullScreen = New System.Windows.Forms.PictureBox()
        Me.cmdScan = New System.Windows.Forms.PictureBox()
        Me.PTZPreset = New System.Windows.Forms.PictureBox()
        Me.PTZPresetGo = New System.Windows.Forms.PictureBox()
        Me.PTZPresetSet = New System.Windows.Forms.PictureBox()
        Me.PTZZoomIn = New System.Windows.Forms.PictureBox()
        Me.PTZZoomOut = New System.Windows.Forms.PictureBox()
        Me.PTZZoom = New System.Windows.Forms.PictureBox()
        Me.PTZIrisOPEN = New System.Windows.Forms.PictureBox()
        Me.PTZIrisCLOSE = New System.Windows.Forms.PictureBox()
        Me.PTZIrisAUTO = New System.Windows.Forms.PictureBox()
        Me.PTZPatrolStop = New System.Windows.Forms.PictureBox()
        Me.PTZPatrolGo = New System.Windows.Forms.PictureBox()
        Me.PTZPatrol = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdLogout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdMinimized = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Version = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrackSpeedBar = New System.Windows.Forms.TrackBar()
        Me.cmdDo1 = New System.Windows.Forms.PictureBox()
        Me.DI1 = New System.Windows.Forms.PictureBox()
        Me.DI2 = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BackgroudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundPic = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SettingCameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveCameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveCameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timScan = New System.Windows.Forms.Timer(Me.components)
        Me.ImgRecNow = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlPTZControl = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdDo2 = New System.Windows.Forms.PictureBox()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.lstPreset = New System.Windows.Forms.ListBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnlEMAP = New System.Windows.Forms.PictureBox()
        Me.tmConnect = New System.Windows.Forms.Timer(Me.components)
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSnap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdEMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPlayBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSCH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PTZHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZUP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZLeftUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZRightUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZRightDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZLeftDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split04, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split08, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split09, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split64, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPreset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPresetGo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPresetSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZIrisOPEN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZIrisCLOSE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZIrisAUTO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPatrolStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPatrolGo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PTZPatrol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.TrackSpeedBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DI1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DI2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlEMAP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlVideo
        '
        Me.pnlVideo.BackColor = System.Drawing.Color.Transparent
        Me.pnlVideo.Location = New System.Drawing.Point(6, 43)
        Me.pnlVideo.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlVideo.Name = "pnlVideo"
        Me.pnlVideo.Size = New System.Drawing.Size(880, 600)
        Me.pnlVideo.TabIndex = 0
        Me.pnlVideo.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.BackgroundImage = CType(resources.GetObject("cmdExit.BackgroundImage"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(5, 5)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(35, 31)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.TabStop = False
        '
        'cmdSnap
        '
        Me.cmdSnap.BackgroundImage = CType(resources.GetObject("cmdSnap.BackgroundImage"), System.Drawing.Image)
        Me.cmdSnap.Location = New System.Drawing.Point(902, 311)
        Me.cmdSnap.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSnap.Name = "cmdSnap"
        Me.cmdSnap.Size = New System.Drawing.Size(55, 49)
        Me.cmdSnap.TabIndex = 2
        Me.cmdSnap.TabStop = False
        '
        'cmdEMap
        '
        Me.cmdEMap.BackgroundImage = CType(resources.GetObject("cmdEMap.BackgroundImage"), System.Drawing.Image)
        Me.cmdEMap.Location = New System.Drawing.Point(957, 311)
        Me.cmdEMap.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdEMap.Name = "cmdEMap"
        Me.cmdEMap.Size = New System.Drawing.Size(52, 49)
        Me.cmdEMap.TabIndex = 3
        Me.cmdEMap.TabStop = False
        '
        'cmdConfig
        '
        Me.cmdConfig.BackgroundImage = CType(resources.GetObject("cmdConfig.BackgroundImage"), System.Drawing.Image)
        Me.cmdConfig.Location = New System.Drawing.Point(902, 360)
        Me.cmdConfig.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdConfig.Name = "cmdConfig"
        Me.cmdConfig.Size = New System.Drawing.Size(55, 51)
        Me.cmdConfig.TabIndex = 4
        Me.cmdConfig.TabStop = False
        '
        'cmdPlayBack
        '
        Me.cmdPlayBack.BackgroundImage = CType(resources.GetObject("cmdPlayBack.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlayBack.Location = New System.Drawing.Point(957, 360)
        Me.cmdPlayBack.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdPlayBack.Name = "cmdPlayBack"
        Me.cmdPlayBack.Size = New System.Drawing.Size(52, 51)
        Me.cmdPlayBack.TabIndex = 5
        Me.cmdPlayBack.TabStop = False
        '
        'cmdRec
        '
        Me.cmdRec.BackgroundImage = CType(resources.GetObject("cmdRec.BackgroundImage"), System.Drawing.Image)
        Me.cmdRec.Location = New System.Drawing.Point(902, 411)
        Me.cmdRec.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRec.Name = "cmdRec"
        Me.cmdRec.Size = New System.Drawing.Size(55, 50)
        Me.cmdRec.TabIndex = 6
        Me.cmdRec.TabStop = False
        '
        'cmdSCH
        '
        Me.cmdSCH.BackgroundImage = CType(resources.GetObject("cmdSCH.BackgroundImage"), System.Drawing.Image)
        Me.cmdSCH.Location = New System.Drawing.Point(957, 411)
        Me.cmdSCH.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSCH.Name = "cmdSCH"
        Me.cmdSCH.Size = New System.Drawing.Size(52, 50)
        Me.cmdSCH.TabIndex = 7
        Me.cmdSCH.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.labUser)
        Me.Panel2.Controls.Add(Me.labRec)
        Me.Panel2.Controls.Add(Me.labStorage)
        Me.Panel2.Controls.Add(Me.labTime)
        Me.Panel2.Location = New System.Drawing.Point(896, 113)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(123, 116)
        Me.Panel2.TabIndex = 8
        '
        'labUser
        '
        Me.labUser.ForeColor = System.Drawing.Color.White
        Me.labUser.Location = New System.Drawing.Point(11, 11)
        Me.labUser.Name = "labUser"
        Me.labUser.Size = New System.Drawing.Size(92, 17)
        Me.labUser.TabIndex = 3
        Me.labUser.Text = "Administrator"
        Me.labUser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labRec
        '
        Me.labRec.ForeColor = System.Drawing.Color.Red
        Me.labRec.Location = New System.Drawing.Point(19, 77)
        Me.labRec.Name = "labRec"
        Me.labRec.Size = New System.Drawing.Size(92, 17)
        Me.labRec.TabIndex = 2
        Me.labRec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labStorage
        '
        Me.labStorage.ForeColor = System.Drawing.Color.White
        Me.labStorage.Location = New System.Drawing.Point(15, 56)
        Me.labStorage.Name = "labStorage"
        Me.labStorage.Size = New System.Drawing.Size(92, 17)
        Me.labStorage.TabIndex = 1
        Me.labStorage.Text = "53.58 GB"
        Me.labStorage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labTime
        '
        Me.labTime.ForeColor = System.Drawing.Color.White
        Me.labTime.Location = New System.Drawing.Point(12, 36)
        Me.labTime.Name = "labTime"
        Me.labTime.Size = New System.Drawing.Size(92, 17)
        Me.labTime.TabIndex = 0
        Me.labTime.Text = "16:16:54"
        Me.labTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCamera.FormattingEnabled = True
        Me.cboCamera.Location = New System.Drawing.Point(942, 255)
        Me.cboCamera.Name = "cboCamera"
        Me.cboCamera.Size = New System.Drawing.Size(46, 23)
        Me.cboCamera.TabIndex = 10
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'labDate
        '
        Me.labDate.BackColor = System.Drawing.Color.Transparent
        Me.labDate.ForeColor = System.Drawing.Color.White
        Me.labDate.Location = New System.Drawing.Point(905, 54)
        Me.labDate.Name = "labDate"
        Me.labDate.Size = New System.Drawing.Size(89, 22)
        Me.labDate.TabIndex = 11
        Me.labDate.Text = "2013/03/22"
        Me.labDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PTZHome
        '
        Me.PTZHome.BackgroundImage = CType(resources.GetObject("PTZHome.BackgroundImage"), System.Drawing.Image)
        Me.PTZHome.Location = New System.Drawing.Point(933, 562)
        Me.PTZHome.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZHome.Name = "PTZHome"
        Me.PTZHome.Size = New System.Drawing.Size(49, 30)
        Me.PTZHome.TabIndex = 12
        Me.PTZHome.TabStop = False
        '
        'PTZUP
        '
        Me.PTZUP.BackgroundImage = CType(resources.GetObject("PTZUP.BackgroundImage"), System.Drawing.Image)
        Me.PTZUP.Location = New System.Drawing.Point(946, 547)
        Me.PTZUP.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZUP.Name = "PTZUP"
        Me.PTZUP.Size = New System.Drawing.Size(19, 15)
        Me.PTZUP.TabIndex = 14
        Me.PTZUP.TabStop = False
        '
        'PTZLeftUp
        '
        Me.PTZLeftUp.BackgroundImage = CType(resources.GetObject("PTZLeftUp.BackgroundImage"), System.Drawing.Image)
        Me.PTZLeftUp.Location = New System.Drawing.Point(933, 547)
        Me.PTZLeftUp.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZLeftUp.Name = "PTZLeftUp"
        Me.PTZLeftUp.Size = New System.Drawing.Size(13, 15)
        Me.PTZLeftUp.TabIndex = 13
        Me.PTZLeftUp.TabStop = False
        '
        'PTZRightUp
        '
        Me.PTZRightUp.BackgroundImage = CType(resources.GetObject("PTZRightUp.BackgroundImage"), System.Drawing.Image)
        Me.PTZRightUp.Location = New System.Drawing.Point(965, 547)
        Me.PTZRightUp.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZRightUp.Name = "PTZRightUp"
        Me.PTZRightUp.Size = New System.Drawing.Size(17, 15)
        Me.PTZRightUp.TabIndex = 15
        Me.PTZRightUp.TabStop = False
        '
        'PTZLeft
        '
        Me.PTZLeft.BackgroundImage = CType(resources.GetObject("PTZLeft.BackgroundImage"), System.Drawing.Image)
        Me.PTZLeft.Location = New System.Drawing.Point(906, 559)
        Me.PTZLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZLeft.Name = "PTZLeft"
        Me.PTZLeft.Size = New System.Drawing.Size(27, 39)
        Me.PTZLeft.TabIndex = 16
        Me.PTZLeft.TabStop = False
        '
        'PTZRight
        '
        Me.PTZRight.BackgroundImage = CType(resources.GetObject("PTZRight.BackgroundImage"), System.Drawing.Image)
        Me.PTZRight.Location = New System.Drawing.Point(982, 559)
        Me.PTZRight.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZRight.Name = "PTZRight"
        Me.PTZRight.Size = New System.Drawing.Size(22, 33)
        Me.PTZRight.TabIndex = 17
        Me.PTZRight.TabStop = False
        '
        'PTZRightDown
        '
        Me.PTZRightDown.BackgroundImage = CType(resources.GetObject("PTZRightDown.BackgroundImage"), System.Drawing.Image)
        Me.PTZRightDown.Location = New System.Drawing.Point(965, 592)
        Me.PTZRightDown.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZRightDown.Name = "PTZRightDown"
        Me.PTZRightDown.Size = New System.Drawing.Size(17, 15)
        Me.PTZRightDown.TabIndex = 20
        Me.PTZRightDown.TabStop = False
        '
        'PTZDown
        '
        Me.PTZDown.BackgroundImage = CType(resources.GetObject("PTZDown.BackgroundImage"), System.Drawing.Image)
        Me.PTZDown.Location = New System.Drawing.Point(946, 592)
        Me.PTZDown.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZDown.Name = "PTZDown"
        Me.PTZDown.Size = New System.Drawing.Size(19, 15)
        Me.PTZDown.TabIndex = 19
        Me.PTZDown.TabStop = False
        '
        'PTZLeftDown
        '
        Me.PTZLeftDown.BackgroundImage = CType(resources.GetObject("PTZLeftDown.BackgroundImage"), System.Drawing.Image)
        Me.PTZLeftDown.Location = New System.Drawing.Point(933, 592)
        Me.PTZLeftDown.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZLeftDown.Name = "PTZLeftDown"
        Me.PTZLeftDown.Size = New System.Drawing.Size(13, 15)
        Me.PTZLeftDown.TabIndex = 18
        Me.PTZLeftDown.TabStop = False
        '
        'PTZSpeed
        '
        Me.PTZSpeed.BackColor = System.Drawing.Color.Black
        Me.PTZSpeed.BackgroundImage = CType(resources.GetObject("PTZSpeed.BackgroundImage"), System.Drawing.Image)
        Me.PTZSpeed.Location = New System.Drawing.Point(909, 607)
        Me.PTZSpeed.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZSpeed.Name = "PTZSpeed"
        Me.PTZSpeed.Size = New System.Drawing.Size(40, 18)
        Me.PTZSpeed.TabIndex = 21
        Me.PTZSpeed.TabStop = False
        '
        'Split01
        '
        Me.Split01.BackgroundImage = CType(resources.GetObject("Split01.BackgroundImage"), System.Drawing.Image)
        Me.Split01.Location = New System.Drawing.Point(285, 669)
        Me.Split01.Margin = New System.Windows.Forms.Padding(0)
        Me.Split01.Name = "Split01"
        Me.Split01.Size = New System.Drawing.Size(43, 36)
        Me.Split01.TabIndex = 22
        Me.Split01.TabStop = False
        '
        'Split04
        '
        Me.Split04.BackgroundImage = CType(resources.GetObject("Split04.BackgroundImage"), System.Drawing.Image)
        Me.Split04.Location = New System.Drawing.Point(328, 669)
        Me.Split04.Margin = New System.Windows.Forms.Padding(0)
        Me.Split04.Name = "Split04"
        Me.Split04.Size = New System.Drawing.Size(44, 36)
        Me.Split04.TabIndex = 23
        Me.Split04.TabStop = False
        '
        'Split06
        '
        Me.Split06.BackgroundImage = CType(resources.GetObject("Split06.BackgroundImage"), System.Drawing.Image)
        Me.Split06.Location = New System.Drawing.Point(372, 669)
        Me.Split06.Margin = New System.Windows.Forms.Padding(0)
        Me.Split06.Name = "Split06"
        Me.Split06.Size = New System.Drawing.Size(43, 36)
        Me.Split06.TabIndex = 24
        Me.Split06.TabStop = False
        '
        'Split08
        '
        Me.Split08.BackgroundImage = CType(resources.GetObject("Split08.BackgroundImage"), System.Drawing.Image)
        Me.Split08.Location = New System.Drawing.Point(415, 669)
        Me.Split08.Margin = New System.Windows.Forms.Padding(0)
        Me.Split08.Name = "Split08"
        Me.Split08.Size = New System.Drawing.Size(43, 36)
        Me.Split08.TabIndex = 25
        Me.Split08.TabStop = False
        '
        'Split09
        '
        Me.Split09.BackgroundImage = CType(resources.GetObject("Split09.BackgroundImage"), System.Drawing.Image)
        Me.Split09.Location = New System.Drawing.Point(458, 669)
        Me.Split09.Margin = New System.Windows.Forms.Padding(0)
        Me.Split09.Name = "Split09"
        Me.Split09.Size = New System.Drawing.Size(44, 36)
        Me.Split09.TabIndex = 26
        Me.Split09.TabStop = False
        '
        'Split10
        '
        Me.Split10.BackgroundImage = CType(resources.GetObject("Split10.BackgroundImage"), System.Drawing.Image)
        Me.Split10.Location = New System.Drawing.Point(502, 669)
        Me.Split10.Margin = New System.Windows.Forms.Padding(0)
        Me.Split10.Name = "Split10"
        Me.Split10.Size = New System.Drawing.Size(43, 36)
        Me.Split10.TabIndex = 27
        Me.Split10.TabStop = False
        '
        'Split13
        '
        Me.Split13.BackgroundImage = CType(resources.GetObject("Split13.BackgroundImage"), System.Drawing.Image)
        Me.Split13.Location = New System.Drawing.Point(545, 669)
        Me.Split13.Margin = New System.Windows.Forms.Padding(0)
        Me.Split13.Name = "Split13"
        Me.Split13.Size = New System.Drawing.Size(43, 36)
        Me.Split13.TabIndex = 28
        Me.Split13.TabStop = False
        '
        'Split16
        '
        Me.Split16.BackgroundImage = CType(resources.GetObject("Split16.BackgroundImage"), System.Drawing.Image)
        Me.Split16.Location = New System.Drawing.Point(588, 669)
        Me.Split16.Margin = New System.Windows.Forms.Padding(0)
        Me.Split16.Name = "Split16"
        Me.Split16.Size = New System.Drawing.Size(43, 36)
        Me.Split16.TabIndex = 29
        Me.Split16.TabStop = False
        '
        'Split32
        '
        Me.Split32.BackgroundImage = CType(resources.GetObject("Split32.BackgroundImage"), System.Drawing.Image)
        Me.Split32.Location = New System.Drawing.Point(631, 669)
        Me.Split32.Margin = New System.Windows.Forms.Padding(0)
        Me.Split32.Name = "Split32"
        Me.Split32.Size = New System.Drawing.Size(43, 36)
        Me.Split32.TabIndex = 30
        Me.Split32.TabStop = False
        '
        'Split64
        '
        Me.Split64.BackgroundImage = CType(resources.GetObject("Split64.BackgroundImage"), System.Drawing.Image)
        Me.Split64.Location = New System.Drawing.Point(674, 669)
        Me.Split64.Margin = New System.Windows.Forms.Padding(0)
        Me.Split64.Name = "Split64"
        Me.Split64.Size = New System.Drawing.Size(43, 36)
        Me.Split64.TabIndex = 31
        Me.Split64.TabStop = False
        '
        'cmdFullScreen
        '
        Me.cmdFullScreen.BackgroundImage = CType(resources.GetObject("cmdFullScreen.BackgroundImage"), System.Drawing.Image)
        Me.cmdFullScreen.Location = New System.Drawing.Point(717, 669)
        Me.cmdFullScreen.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdFullScreen.Name = "cmdFullScreen"
        Me.cmdFullScreen.Size = New System.Drawing.Size(43, 36)
        Me.cmdFullScreen.TabIndex = 32
        Me.cmdFullScreen.TabStop = False
        '
        'cmdScan
        '
        Me.cmdScan.BackgroundImage = CType(resources.GetObject("cmdScan.BackgroundImage"), System.Drawing.Image)
        Me.cmdScan.Location = New System.Drawing.Point(760, 669)
        Me.cmdScan.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(43, 36)
        Me.cmdScan.TabIndex = 33
        Me.cmdScan.TabStop = False
        '
        'PTZPreset
        '
        Me.PTZPreset.BackgroundImage = CType(resources.GetObject("PTZPreset.BackgroundImage"), System.Drawing.Image)
        Me.PTZPreset.Location = New System.Drawing.Point(937, 625)
        Me.PTZPreset.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPreset.Name = "PTZPreset"
        Me.PTZPreset.Size = New System.Drawing.Size(35, 32)
        Me.PTZPreset.TabIndex = 34
        Me.PTZPreset.TabStop = False
        '
        'PTZPresetGo
        '
        Me.PTZPresetGo.BackColor = System.Drawing.Color.Black
        Me.PTZPresetGo.BackgroundImage = CType(resources.GetObject("PTZPresetGo.BackgroundImage"), System.Drawing.Image)
        Me.PTZPresetGo.Location = New System.Drawing.Point(909, 625)
        Me.PTZPresetGo.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPresetGo.Name = "PTZPresetGo"
        Me.PTZPresetGo.Size = New System.Drawing.Size(28, 32)
        Me.PTZPresetGo.TabIndex = 35
        Me.PTZPresetGo.TabStop = False
        '
        'PTZPresetSet
        '
        Me.PTZPresetSet.BackColor = System.Drawing.Color.Black
        Me.PTZPresetSet.BackgroundImage = CType(resources.GetObject("PTZPresetSet.BackgroundImage"), System.Drawing.Image)
        Me.PTZPresetSet.Location = New System.Drawing.Point(972, 625)
        Me.PTZPresetSet.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPresetSet.Name = "PTZPresetSet"
        Me.PTZPresetSet.Size = New System.Drawing.Size(32, 32)
        Me.PTZPresetSet.TabIndex = 36
        Me.PTZPresetSet.TabStop = False
        '
        'PTZZoomIn
        '
        Me.PTZZoomIn.BackColor = System.Drawing.Color.Black
        Me.PTZZoomIn.BackgroundImage = CType(resources.GetObject("PTZZoomIn.BackgroundImage"), System.Drawing.Image)
        Me.PTZZoomIn.Location = New System.Drawing.Point(972, 657)
        Me.PTZZoomIn.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZZoomIn.Name = "PTZZoomIn"
        Me.PTZZoomIn.Size = New System.Drawing.Size(32, 33)
        Me.PTZZoomIn.TabIndex = 39
        Me.PTZZoomIn.TabStop = False
        '
        'PTZZoomOut
        '
        Me.PTZZoomOut.BackColor = System.Drawing.Color.Black
        Me.PTZZoomOut.BackgroundImage = CType(resources.GetObject("PTZZoomOut.BackgroundImage"), System.Drawing.Image)
        Me.PTZZoomOut.Location = New System.Drawing.Point(909, 657)
        Me.PTZZoomOut.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZZoomOut.Name = "PTZZoomOut"
        Me.PTZZoomOut.Size = New System.Drawing.Size(28, 33)
        Me.PTZZoomOut.TabIndex = 38
        Me.PTZZoomOut.TabStop = False
        '
        'PTZZoom
        '
        Me.PTZZoom.BackgroundImage = CType(resources.GetObject("PTZZoom.BackgroundImage"), System.Drawing.Image)
        Me.PTZZoom.Location = New System.Drawing.Point(937, 657)
        Me.PTZZoom.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZZoom.Name = "PTZZoom"
        Me.PTZZoom.Size = New System.Drawing.Size(35, 33)
        Me.PTZZoom.TabIndex = 37
        Me.PTZZoom.TabStop = False
        '
        'PTZIrisOPEN
        '
        Me.PTZIrisOPEN.BackColor = System.Drawing.Color.Black
        Me.PTZIrisOPEN.BackgroundImage = CType(resources.GetObject("PTZIrisOPEN.BackgroundImage"), System.Drawing.Image)
        Me.PTZIrisOPEN.Location = New System.Drawing.Point(972, 690)
        Me.PTZIrisOPEN.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZIrisOPEN.Name = "PTZIrisOPEN"
        Me.PTZIrisOPEN.Size = New System.Drawing.Size(32, 33)
        Me.PTZIrisOPEN.TabIndex = 42
        Me.PTZIrisOPEN.TabStop = False
        '
        'PTZIrisCLOSE
        '
        Me.PTZIrisCLOSE.BackColor = System.Drawing.Color.Black
        Me.PTZIrisCLOSE.BackgroundImage = CType(resources.GetObject("PTZIrisCLOSE.BackgroundImage"), System.Drawing.Image)
        Me.PTZIrisCLOSE.Location = New System.Drawing.Point(909, 690)
        Me.PTZIrisCLOSE.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZIrisCLOSE.Name = "PTZIrisCLOSE"
        Me.PTZIrisCLOSE.Size = New System.Drawing.Size(28, 33)
        Me.PTZIrisCLOSE.TabIndex = 41
        Me.PTZIrisCLOSE.TabStop = False
        '
        'PTZIrisAUTO
        '
        Me.PTZIrisAUTO.BackgroundImage = CType(resources.GetObject("PTZIrisAUTO.BackgroundImage"), System.Drawing.Image)
        Me.PTZIrisAUTO.Location = New System.Drawing.Point(937, 690)
        Me.PTZIrisAUTO.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZIrisAUTO.Name = "PTZIrisAUTO"
        Me.PTZIrisAUTO.Size = New System.Drawing.Size(35, 33)
        Me.PTZIrisAUTO.TabIndex = 40
        Me.PTZIrisAUTO.TabStop = False
        '
        'PTZPatrolStop
        '
        Me.PTZPatrolStop.BackColor = System.Drawing.Color.Black
        Me.PTZPatrolStop.BackgroundImage = CType(resources.GetObject("PTZPatrolStop.BackgroundImage"), System.Drawing.Image)
        Me.PTZPatrolStop.Location = New System.Drawing.Point(972, 723)
        Me.PTZPatrolStop.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPatrolStop.Name = "PTZPatrolStop"
        Me.PTZPatrolStop.Size = New System.Drawing.Size(32, 34)
        Me.PTZPatrolStop.TabIndex = 45
        Me.PTZPatrolStop.TabStop = False
        '
        'PTZPatrolGo
        '
        Me.PTZPatrolGo.BackColor = System.Drawing.Color.Black
        Me.PTZPatrolGo.BackgroundImage = CType(resources.GetObject("PTZPatrolGo.BackgroundImage"), System.Drawing.Image)
        Me.PTZPatrolGo.Location = New System.Drawing.Point(909, 723)
        Me.PTZPatrolGo.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPatrolGo.Name = "PTZPatrolGo"
        Me.PTZPatrolGo.Size = New System.Drawing.Size(28, 34)
        Me.PTZPatrolGo.TabIndex = 44
        Me.PTZPatrolGo.TabStop = False
        '
        'PTZPatrol
        '
        Me.PTZPatrol.BackgroundImage = CType(resources.GetObject("PTZPatrol.BackgroundImage"), System.Drawing.Image)
        Me.PTZPatrol.Location = New System.Drawing.Point(937, 723)
        Me.PTZPatrol.Margin = New System.Windows.Forms.Padding(0)
        Me.PTZPatrol.Name = "PTZPatrol"
        Me.PTZPatrol.Size = New System.Drawing.Size(35, 34)
        Me.PTZPatrol.TabIndex = 43
        Me.PTZPatrol.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdLogout, Me.ToolStripSeparator1, Me.cmdMinimized, Me.cmdClose, Me.ToolStripSeparator2, Me.Version})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 104)
        '
        'cmdLogout
        '
        Me.cmdLogout.Name = "cmdLogout"
        Me.cmdLogout.Size = New System.Drawing.Size(136, 22)
        Me.cmdLogout.Text = "Logout"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'cmdMinimized
        '
        Me.cmdMinimized.Name = "cmdMinimized"
        Me.cmdMinimized.Size = New System.Drawing.Size(136, 22)
        Me.cmdMinimized.Text = "Minimized"
        '
        'cmdClose
        '
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(136, 22)
        Me.cmdClose.Text = "Exit"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'Version
        '
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(136, 22)
        Me.Version.Text = "Ver.1.0.0"
        '
        'TrackSpeedBar
        '
        Me.TrackSpeedBar.AutoSize = False
        Me.TrackSpeedBar.LargeChange = 1
        Me.TrackSpeedBar.Location = New System.Drawing.Point(935, 607)
        Me.TrackSpeedBar.Margin = New System.Windows.Forms.Padding(0)
        Me.TrackSpeedBar.Maximum = 5
        Me.TrackSpeedBar.Minimum = 1
        Me.TrackSpeedBar.Name = "TrackSpeedBar"
        Me.TrackSpeedBar.Size = New System.Drawing.Size(69, 18)
        Me.TrackSpeedBar.TabIndex = 47
        Me.TrackSpeedBar.Value = 3
        '
        'cmdDo1
        '
        Me.cmdDo1.BackgroundImage = CType(resources.GetObject("cmdDo1.BackgroundImage"), System.Drawing.Image)
        Me.cmdDo1.Location = New System.Drawing.Point(912, 517)
        Me.cmdDo1.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdDo1.Name = "cmdDo1"
        Me.cmdDo1.Size = New System.Drawing.Size(17, 26)
        Me.cmdDo1.TabIndex = 50
        Me.cmdDo1.TabStop = False
        Me.cmdDo1.Visible = False
        '
        'DI1
        '
        Me.DI1.BackgroundImage = CType(resources.GetObject("DI1.BackgroundImage"), System.Drawing.Image)
        Me.DI1.Location = New System.Drawing.Point(912, 488)
        Me.DI1.Margin = New System.Windows.Forms.Padding(0)
        Me.DI1.Name = "DI1"
        Me.DI1.Size = New System.Drawing.Size(16, 15)
        Me.DI1.TabIndex = 49
        Me.DI1.TabStop = False
        Me.DI1.Visible = False
        '
        'DI2
        '
        Me.DI2.BackgroundImage = CType(resources.GetObject("DI2.BackgroundImage"), System.Drawing.Image)
        Me.DI2.Location = New System.Drawing.Point(932, 488)
        Me.DI2.Margin = New System.Windows.Forms.Padding(0)
        Me.DI2.Name = "DI2"
        Me.DI2.Size = New System.Drawing.Size(16, 15)
        Me.DI2.TabIndex = 48
        Me.DI2.TabStop = False
        Me.DI2.Visible = False
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackgroudToolStripMenuItem, Me.AddCameraToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(157, 48)
        '
        'BackgroudToolStripMenuItem
        '
        Me.BackgroudToolStripMenuItem.Name = "BackgroudToolStripMenuItem"
        Me.BackgroudToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.BackgroudToolStripMenuItem.Text = "Background..."
        '
        'AddCameraToolStripMenuItem
        '
        Me.AddCameraToolStripMenuItem.Name = "AddCameraToolStripMenuItem"
        Me.AddCameraToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.AddCameraToolStripMenuItem.Text = "Add Camera..."
        '
        'BackgroundPic
        '
        Me.BackgroundPic.FileName = "OpenFileDialog1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "00.gif")
        Me.ImageList1.Images.SetKeyName(1, "01.gif")
        Me.ImageList1.Images.SetKeyName(2, "02.gif")
        Me.ImageList1.Images.SetKeyName(3, "03.gif")
        Me.ImageList1.Images.SetKeyName(4, "04.gif")
        Me.ImageList1.Images.SetKeyName(5, "05.gif")
        Me.ImageList1.Images.SetKeyName(6, "06.gif")
        Me.ImageList1.Images.SetKeyName(7, "07.gif")
        '
        'ContextMenuStrip3
        '
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingCameraToolStripMenuItem, Me.RemoveCameraToolStripMenuItem, Me.ToolStripSeparator3, Me.MoveCameraToolStripMenuItem, Me.ShowImageToolStripMenuItem})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        Me.ContextMenuStrip3.Size = New System.Drawing.Size(173, 98)
        '
        'SettingCameraToolStripMenuItem
        '
        Me.SettingCameraToolStripMenuItem.Name = "SettingCameraToolStripMenuItem"
        Me.SettingCameraToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SettingCameraToolStripMenuItem.Text = "Setting Camera..."
        '
        'RemoveCameraToolStripMenuItem
        '
        Me.RemoveCameraToolStripMenuItem.Name = "RemoveCameraToolStripMenuItem"
        Me.RemoveCameraToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RemoveCameraToolStripMenuItem.Text = "Remove Camera"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(169, 6)
        '
        'MoveCameraToolStripMenuItem
        '
        Me.MoveCameraToolStripMenuItem.Name = "MoveCameraToolStripMenuItem"
        Me.MoveCameraToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.MoveCameraToolStripMenuItem.Text = "Move Camera"
        '
        'ShowImageToolStripMenuItem
        '
        Me.ShowImageToolStripMenuItem.Name = "ShowImageToolStripMenuItem"
        Me.ShowImageToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ShowImageToolStripMenuItem.Text = "Show Image"
        '
        'timScan
        '
        Me.timScan.Interval = 3000
        '
        'ImgRecNow
        '
        Me.ImgRecNow.ImageStream = CType(resources.GetObject("ImgRecNow.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgRecNow.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgRecNow.Images.SetKeyName(0, "RecNow Off.gif")
        Me.ImgRecNow.Images.SetKeyName(1, "RecNow On.gif")
        '
        'pnlPTZControl
        '
        Me.pnlPTZControl.BackColor = System.Drawing.Color.Transparent
        Me.pnlPTZControl.Location = New System.Drawing.Point(822, 660)
        Me.pnlPTZControl.Name = "pnlPTZControl"
        Me.pnlPTZControl.Size = New System.Drawing.Size(84, 82)
        Me.pnlPTZControl.TabIndex = 52
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Location = New System.Drawing.Point(40, 674)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(165, 41)
        Me.PictureBox1.TabIndex = 53
        Me.PictureBox1.TabStop = False
        '
        'cmdDo2
        '
        Me.cmdDo2.BackgroundImage = CType(resources.GetObject("cmdDo2.BackgroundImage"), System.Drawing.Image)
        Me.cmdDo2.Location = New System.Drawing.Point(933, 517)
        Me.cmdDo2.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdDo2.Name = "cmdDo2"
        Me.cmdDo2.Size = New System.Drawing.Size(17, 26)
        Me.cmdDo2.TabIndex = 54
        Me.cmdDo2.TabStop = False
        Me.cmdDo2.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "5000.bmp")
        Me.ImageList2.Images.SetKeyName(1, "5001.bmp")
        Me.ImageList2.Images.SetKeyName(2, "5002.bmp")
        Me.ImageList2.Images.SetKeyName(3, "5003.bmp")
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "5010.bmp")
        Me.ImageList3.Images.SetKeyName(1, "5012.bmp")
        Me.ImageList3.Images.SetKeyName(2, "5011.bmp")
        Me.ImageList3.Images.SetKeyName(3, "5013.bmp")
        '
        'lstPreset
        '
        Me.lstPreset.FormattingEnabled = True
        Me.lstPreset.ItemHeight = 16
        Me.lstPreset.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
        Me.lstPreset.Location = New System.Drawing.Point(986, 425)
        Me.lstPreset.Name = "lstPreset"
        Me.lstPreset.Size = New System.Drawing.Size(34, 132)
        Me.lstPreset.TabIndex = 55
        Me.lstPreset.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'pnlEMAP
        '
        Me.pnlEMAP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlEMAP.Location = New System.Drawing.Point(337, 5)
        Me.pnlEMAP.Name = "pnlEMAP"
        Me.pnlEMAP.Size = New System.Drawing.Size(49, 35)
        Me.pnlEMAP.TabIndex = 58
        Me.pnlEMAP.TabStop = False
        Me.pnlEMAP.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1024, 742)
        Me.Controls.Add(Me.pnlEMAP)
        Me.Controls.Add(Me.pnlPTZControl)
        Me.Controls.Add(Me.lstPreset)
        Me.Controls.Add(Me.cmdDo2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlVideo)
        Me.Controls.Add(Me.cmdDo1)
        Me.Controls.Add(Me.DI1)
        Me.Controls.Add(Me.DI2)
        Me.Controls.Add(Me.PTZPresetSet)
        Me.Controls.Add(Me.PTZPresetGo)
        Me.Controls.Add(Me.PTZPreset)
        Me.Controls.Add(Me.TrackSpeedBar)
        Me.Controls.Add(Me.PTZPatrolStop)
        Me.Controls.Add(Me.PTZPatrolGo)
        Me.Controls.Add(Me.PTZPatrol)
        Me.Controls.Add(Me.PTZIrisOPEN)
        Me.Controls.Add(Me.PTZIrisCLOSE)
        Me.Controls.Add(Me.PTZIrisAUTO)
        Me.Controls.Add(Me.PTZZoomIn)
        Me.Controls.Add(Me.PTZZoomOut)
        Me.Controls.Add(Me.PTZZoom)
        Me.Controls.Add(Me.cmdScan)
        Me.Controls.Add(Me.cmdFullScreen)
        Me.Controls.Add(Me.Split64)
        Me.Controls.Add(Me.Split32)
        Me.Controls.Add(Me.Split16)
        Me.Controls.Add(Me.Split13)
        Me.Controls.Add(Me.Split10)
        Me.Controls.Add(Me.Split09)
        Me.Controls.Add(Me.Split08)
        Me.Controls.Add(Me.Split06)
        Me.Controls.Add(Me.Split04)
        Me.Controls.Add(Me.Split01)
        Me.Controls.Add(Me.PTZSpeed)
        Me.Controls.Add(Me.PTZRightDown)
        Me.Controls.Add(Me.PTZDown)
        Me.Controls.Add(Me.PTZLeftDown)
        Me.Controls.Add(Me.PTZRight)
        Me.Controls.Add(Me.PTZLeft)
        Me.Controls.Add(Me.PTZRightUp)
        Me.Controls.Add(Me.PTZUP)
        Me.Controls.Add(Me.PTZLeftUp)
        Me.Controls.Add(Me.PTZHome)
        Me.Controls.Add(Me.labDate)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdSCH)
        Me.Controls.Add(Me.cmdRec)
        Me.Controls.Add(Me.cmdPlayBack)
        Me.Controls.Add(Me.cmdConfig)
        Me.Controls.Add(Me.cmdEMap)
        Me.Controls.Add(Me.cmdSnap)
        Me.Controls.Add(Me.cmdExit)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ExpressviewLite"
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSnap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdEMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdConfig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPlayBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSCH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PTZHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZUP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZLeftUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZRightUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZRightDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZLeftDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split04, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split08, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split09, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Split64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPreset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPresetGo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPresetSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZIrisOPEN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZIrisCLOSE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZIrisAUTO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPatrolStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPatrolGo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PTZPatrol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.TrackSpeedBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DI1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DI2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlEMAP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
