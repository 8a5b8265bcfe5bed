Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpConfigure = New System.Windows.Forms.GroupBox()
        Me.pnlDetect = New System.Windows.Forms.Panel()
        Me.chkPTZ = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.StreamType1 = New System.Windows.Forms.RadioButton()
        Me.StreamType0 = New System.Windows.Forms.RadioButton()
        Me.chkAudio = New System.Windows.Forms.CheckBox()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.chkRecAudio = New System.Windows.Forms.CheckBox()
        Me.PicPreview = New System.Windows.Forms.PictureBox()
        Me.cmdSaveCam = New System.Windows.Forms.Button()
        Me.cmdDetect = New System.Windows.Forms.Button()
        Me.labModel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCamname = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAcc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRtsp = New System.Windows.Forms.TextBox()
        Me.txtWeb = New System.Windows.Forms.TextBox()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDetail = New System.Windows.Forms.Button()
        Me.cmdPreView = New System.Windows.Forms.Button()
        Me.cmdSearchCam = New System.Windows.Forms.Button()
        Me.grpSearch = New System.Windows.Forms.GroupBox()
        Me.FinderList = New System.Windows.Forms.ListView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdAddCam = New System.Windows.Forms.Button()
        Me.cmdRemoveCam = New System.Windows.Forms.Button()
        Me.cmdDisableAll = New System.Windows.Forms.Button()
        Me.cmdEnableAll = New System.Windows.Forms.Button()
        Me.CameraList = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.shpMaskOP = New System.Windows.Forms.Label()
        Me.picMaskView = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdAddMask = New System.Windows.Forms.Button()
        Me.cmdResetMask = New System.Windows.Forms.Button()
        Me.cmdRemoveMask = New System.Windows.Forms.Button()
        Me.labColor = New System.Windows.Forms.Label()
        Me.labSenval = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.cmdApplyMotion = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdApplyRec = New System.Windows.Forms.Button()
        Me.RBRec2 = New System.Windows.Forms.RadioButton()
        Me.RBRec1 = New System.Windows.Forms.RadioButton()
        Me.RBRec0 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtCameraName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RecordList = New System.Windows.Forms.ListView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.labLanguage = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.RBConn2 = New System.Windows.Forms.RadioButton()
        Me.RBConn1 = New System.Windows.Forms.RadioButton()
        Me.txtRetry = New System.Windows.Forms.TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.txtScanTime = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.txtSMTPPwd = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtSMTPUser = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboEmailSec = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtAttachNumber = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtCC = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtReceiver = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtSender = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtSMTPServer = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.chkFullScreen = New System.Windows.Forms.CheckBox()
        Me.txtLoginPwd = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtLoginID = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkAutoRec = New System.Windows.Forms.CheckBox()
        Me.chkStartMin = New System.Windows.Forms.CheckBox()
        Me.chkAutoRun = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowsePath2 = New System.Windows.Forms.Button()
        Me.txtSnapshotPath = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.labTotalSpace = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtAlarmSpace = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdAddLoc = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSafeSpace = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmdBrowsePath1 = New System.Windows.Forms.Button()
        Me.txtRecPath = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdRemoveLoc = New System.Windows.Forms.Button()
        Me.PathList = New System.Windows.Forms.ListView()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkRecycle = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RBCaption2 = New System.Windows.Forms.RadioButton()
        Me.RBCaption1 = New System.Windows.Forms.RadioButton()
        Me.RBCaption0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtHostName = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cmdSaveJob = New System.Windows.Forms.Button()
        Me.GrpSchedule = New System.Windows.Forms.GroupBox()
        Me.fraWeekTime = New System.Windows.Forms.Panel()
        Me.GrdCameraCheck = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.PeriodList = New System.Windows.Forms.ListBox()
        Me.cmdRemovePeriod = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmdAddPeriod = New System.Windows.Forms.Button()
        Me.DTP_ET1 = New System.Windows.Forms.DateTimePicker()
        Me.DTP_ED1 = New System.Windows.Forms.DateTimePicker()
        Me.DTP_BT1 = New System.Windows.Forms.DateTimePicker()
        Me.DTP_BD1 = New System.Windows.Forms.DateTimePicker()
        Me.ChickType2 = New System.Windows.Forms.RadioButton()
        Me.ChickType1 = New System.Windows.Forms.RadioButton()
        Me.labSat = New System.Windows.Forms.Label()
        Me.labFri = New System.Windows.Forms.Label()
        Me.labThu = New System.Windows.Forms.Label()
        Me.labWed = New System.Windows.Forms.Label()
        Me.labTue = New System.Windows.Forms.Label()
        Me.labMon = New System.Windows.Forms.Label()
        Me.labSun = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.cboRecType = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cmdAddJob = New System.Windows.Forms.Button()
        Me.cmdRemoveJob = New System.Windows.Forms.Button()
        Me.JobList = New System.Windows.Forms.ListView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cmdSaveEvent = New System.Windows.Forms.Button()
        Me.grpEvent = New System.Windows.Forms.GroupBox()
        Me.txtAlarmRemark = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.cmdPlaySound = New System.Windows.Forms.Button()
        Me.chkPlaySound = New System.Windows.Forms.CheckBox()
        Me.chkSendMail = New System.Windows.Forms.CheckBox()
        Me.cboWav = New System.Windows.Forms.ComboBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.RBAlarm2 = New System.Windows.Forms.RadioButton()
        Me.RBAlarm1 = New System.Windows.Forms.RadioButton()
        Me.RBAlarm0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboEventCam = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cmdAddEvent = New System.Windows.Forms.Button()
        Me.cmdRemoveEvent = New System.Windows.Forms.Button()
        Me.EventList = New System.Windows.Forms.ListView()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.cmdAddUser = New System.Windows.Forms.Button()
        Me.cmdRemoveUser = New System.Windows.Forms.Button()
        Me.GrpUserInfo = New System.Windows.Forms.GroupBox()
        Me.cmdSaveUser = New System.Windows.Forms.Button()
        Me.grdCamList = New System.Windows.Forms.GroupBox()
        Me.cmdSelectNono = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.txtPWD2 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtPWD1 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.chkUserPlayback = New System.Windows.Forms.CheckBox()
        Me.chkUserRecord = New System.Windows.Forms.CheckBox()
        Me.chkUserSchedule = New System.Windows.Forms.CheckBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.chkUserEMap = New System.Windows.Forms.CheckBox()
        Me.chkUserCamView = New System.Windows.Forms.CheckBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.UserList = New System.Windows.Forms.ListView()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.txtAdmPWD1 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtAdmPWD = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpConfigure.SuspendLayout()
        Me.pnlDetect.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearch.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.picMaskView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GrpSchedule.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.grpEvent.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GrpUserInfo.SuspendLayout()
        Me.grdCamList.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(4, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(870, 556)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpConfigure)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(862, 527)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Device"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpConfigure
        '
        Me.grpConfigure.Controls.Add(Me.pnlDetect)
        Me.grpConfigure.Controls.Add(Me.PicPreview)
        Me.grpConfigure.Controls.Add(Me.cmdSaveCam)
        Me.grpConfigure.Controls.Add(Me.cmdDetect)
        Me.grpConfigure.Controls.Add(Me.labModel)
        Me.grpConfigure.Controls.Add(Me.Label6)
        Me.grpConfigure.Controls.Add(Me.txtCamname)
        Me.grpConfigure.Controls.Add(Me.Label7)
        Me.grpConfigure.Controls.Add(Me.txtPwd)
        Me.grpConfigure.Controls.Add(Me.Label5)
        Me.grpConfigure.Controls.Add(Me.txtAcc)
        Me.grpConfigure.Controls.Add(Me.Label4)
        Me.grpConfigure.Controls.Add(Me.txtRtsp)
        Me.grpConfigure.Controls.Add(Me.txtWeb)
        Me.grpConfigure.Controls.Add(Me.txtIP)
        Me.grpConfigure.Controls.Add(Me.Label3)
        Me.grpConfigure.Controls.Add(Me.Label2)
        Me.grpConfigure.Controls.Add(Me.Label1)
        Me.grpConfigure.Controls.Add(Me.cmdDetail)
        Me.grpConfigure.Controls.Add(Me.cmdPreView)
        Me.grpConfigure.Controls.Add(Me.cmdSearchCam)
        Me.grpConfigure.Controls.Add(Me.grpSearch)
        Me.grpConfigure.Location = New System.Drawing.Point(457, 1)
        Me.grpConfigure.Name = "grpConfigure"
        Me.grpConfigure.Size = New System.Drawing.Size(400, 520)
        Me.grpConfigure.TabIndex = 1
        Me.grpConfigure.TabStop = False
        Me.grpConfigure.Text = "Configure"
        Me.grpConfigure.Visible = False
        '
        'pnlDetect
        '
        Me.pnlDetect.Controls.Add(Me.chkPTZ)
        Me.pnlDetect.Controls.Add(Me.GroupBox4)
        Me.pnlDetect.Controls.Add(Me.chkAudio)
        Me.pnlDetect.Controls.Add(Me.chkEnable)
        Me.pnlDetect.Controls.Add(Me.chkRecAudio)
        Me.pnlDetect.Location = New System.Drawing.Point(5, 394)
        Me.pnlDetect.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDetect.Name = "pnlDetect"
        Me.pnlDetect.Size = New System.Drawing.Size(393, 88)
        Me.pnlDetect.TabIndex = 93
        Me.pnlDetect.Visible = False
        '
        'chkPTZ
        '
        Me.chkPTZ.AutoSize = True
        Me.chkPTZ.Checked = True
        Me.chkPTZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPTZ.Location = New System.Drawing.Point(13, 67)
        Me.chkPTZ.Name = "chkPTZ"
        Me.chkPTZ.Size = New System.Drawing.Size(50, 20)
        Me.chkPTZ.TabIndex = 92
        Me.chkPTZ.Text = "PTZ"
        Me.chkPTZ.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.StreamType1)
        Me.GroupBox4.Controls.Add(Me.StreamType0)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 1)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(384, 44)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Stream Type"
        '
        'StreamType1
        '
        Me.StreamType1.AutoSize = True
        Me.StreamType1.Location = New System.Drawing.Point(180, 18)
        Me.StreamType1.Name = "StreamType1"
        Me.StreamType1.Size = New System.Drawing.Size(71, 20)
        Me.StreamType1.TabIndex = 1
        Me.StreamType1.Text = "MJPEG"
        Me.StreamType1.UseVisualStyleBackColor = True
        '
        'StreamType0
        '
        Me.StreamType0.AutoSize = True
        Me.StreamType0.Checked = True
        Me.StreamType0.Location = New System.Drawing.Point(19, 18)
        Me.StreamType0.Name = "StreamType0"
        Me.StreamType0.Size = New System.Drawing.Size(110, 20)
        Me.StreamType0.TabIndex = 0
        Me.StreamType0.TabStop = True
        Me.StreamType0.Text = "MPEG4/H.264"
        Me.StreamType0.UseVisualStyleBackColor = True
        '
        'chkAudio
        '
        Me.chkAudio.AutoSize = True
        Me.chkAudio.Checked = True
        Me.chkAudio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAudio.Location = New System.Drawing.Point(13, 47)
        Me.chkAudio.Name = "chkAudio"
        Me.chkAudio.Size = New System.Drawing.Size(103, 20)
        Me.chkAudio.TabIndex = 89
        Me.chkAudio.Text = "Enable Audio"
        Me.chkAudio.UseVisualStyleBackColor = True
        '
        'chkEnable
        '
        Me.chkEnable.AutoSize = True
        Me.chkEnable.Checked = True
        Me.chkEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnable.Location = New System.Drawing.Point(183, 67)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(116, 20)
        Me.chkEnable.TabIndex = 91
        Me.chkEnable.Text = "Enable Camera"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'chkRecAudio
        '
        Me.chkRecAudio.AutoSize = True
        Me.chkRecAudio.Checked = True
        Me.chkRecAudio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecAudio.Location = New System.Drawing.Point(183, 47)
        Me.chkRecAudio.Name = "chkRecAudio"
        Me.chkRecAudio.Size = New System.Drawing.Size(104, 20)
        Me.chkRecAudio.TabIndex = 90
        Me.chkRecAudio.Text = "Record Audio"
        Me.chkRecAudio.UseVisualStyleBackColor = True
        '
        'PicPreview
        '
        Me.PicPreview.BackColor = System.Drawing.Color.Black
        Me.PicPreview.Location = New System.Drawing.Point(6, 289)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(34, 23)
        Me.PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicPreview.TabIndex = 92
        Me.PicPreview.TabStop = False
        '
        'cmdSaveCam
        '
        Me.cmdSaveCam.Enabled = False
        Me.cmdSaveCam.Location = New System.Drawing.Point(289, 485)
        Me.cmdSaveCam.Name = "cmdSaveCam"
        Me.cmdSaveCam.Size = New System.Drawing.Size(107, 28)
        Me.cmdSaveCam.TabIndex = 34
        Me.cmdSaveCam.Text = "Add to List"
        Me.cmdSaveCam.UseVisualStyleBackColor = True
        '
        'cmdDetect
        '
        Me.cmdDetect.Location = New System.Drawing.Point(179, 485)
        Me.cmdDetect.Name = "cmdDetect"
        Me.cmdDetect.Size = New System.Drawing.Size(108, 28)
        Me.cmdDetect.TabIndex = 33
        Me.cmdDetect.Text = "Detect Device"
        Me.cmdDetect.UseVisualStyleBackColor = True
        '
        'labModel
        '
        Me.labModel.Location = New System.Drawing.Point(250, 371)
        Me.labModel.Name = "labModel"
        Me.labModel.Size = New System.Drawing.Size(138, 20)
        Me.labModel.TabIndex = 31
        Me.labModel.Tag = "0"
        Me.labModel.Text = "SICPT500"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(187, 371)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 20)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Model:"
        '
        'txtCamname
        '
        Me.txtCamname.Location = New System.Drawing.Point(80, 368)
        Me.txtCamname.MaxLength = 32
        Me.txtCamname.Name = "txtCamname"
        Me.txtCamname.Size = New System.Drawing.Size(106, 22)
        Me.txtCamname.TabIndex = 29
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(7, 371)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 20)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Name:"
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(252, 342)
        Me.txtPwd.MaxLength = 32
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(106, 22)
        Me.txtPwd.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(187, 345)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 20)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Password:"
        '
        'txtAcc
        '
        Me.txtAcc.Location = New System.Drawing.Point(80, 342)
        Me.txtAcc.MaxLength = 32
        Me.txtAcc.Name = "txtAcc"
        Me.txtAcc.Size = New System.Drawing.Size(106, 22)
        Me.txtAcc.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 345)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "User:"
        '
        'txtRtsp
        '
        Me.txtRtsp.Location = New System.Drawing.Point(356, 317)
        Me.txtRtsp.MaxLength = 5
        Me.txtRtsp.Name = "txtRtsp"
        Me.txtRtsp.Size = New System.Drawing.Size(40, 22)
        Me.txtRtsp.TabIndex = 23
        '
        'txtWeb
        '
        Me.txtWeb.Location = New System.Drawing.Point(252, 317)
        Me.txtWeb.MaxLength = 5
        Me.txtWeb.Name = "txtWeb"
        Me.txtWeb.Size = New System.Drawing.Size(40, 22)
        Me.txtWeb.TabIndex = 22
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(80, 317)
        Me.txtIP.MaxLength = 128
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(106, 22)
        Me.txtIP.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(294, 320)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 20)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Rtsp Port:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(187, 320)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 20)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Http Port:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 320)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "IP Address:"
        '
        'cmdDetail
        '
        Me.cmdDetail.Enabled = False
        Me.cmdDetail.Location = New System.Drawing.Point(265, 285)
        Me.cmdDetail.Name = "cmdDetail"
        Me.cmdDetail.Size = New System.Drawing.Size(86, 28)
        Me.cmdDetail.TabIndex = 17
        Me.cmdDetail.Text = "Detail"
        Me.cmdDetail.UseVisualStyleBackColor = True
        '
        'cmdPreView
        '
        Me.cmdPreView.Enabled = False
        Me.cmdPreView.Location = New System.Drawing.Point(146, 285)
        Me.cmdPreView.Name = "cmdPreView"
        Me.cmdPreView.Size = New System.Drawing.Size(108, 28)
        Me.cmdPreView.TabIndex = 16
        Me.cmdPreView.Text = "View Image..."
        Me.cmdPreView.UseVisualStyleBackColor = True
        '
        'cmdSearchCam
        '
        Me.cmdSearchCam.Enabled = False
        Me.cmdSearchCam.Location = New System.Drawing.Point(45, 285)
        Me.cmdSearchCam.Name = "cmdSearchCam"
        Me.cmdSearchCam.Size = New System.Drawing.Size(86, 28)
        Me.cmdSearchCam.TabIndex = 15
        Me.cmdSearchCam.Text = "Search"
        Me.cmdSearchCam.UseVisualStyleBackColor = True
        '
        'grpSearch
        '
        Me.grpSearch.Controls.Add(Me.FinderList)
        Me.grpSearch.Location = New System.Drawing.Point(17, 17)
        Me.grpSearch.Name = "grpSearch"
        Me.grpSearch.Size = New System.Drawing.Size(358, 264)
        Me.grpSearch.TabIndex = 0
        Me.grpSearch.TabStop = False
        Me.grpSearch.Text = "Device Search"
        '
        'FinderList
        '
        Me.FinderList.BackColor = System.Drawing.Color.White
        Me.FinderList.FullRowSelect = True
        Me.FinderList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.FinderList.HideSelection = False
        Me.FinderList.Location = New System.Drawing.Point(13, 18)
        Me.FinderList.Name = "FinderList"
        Me.FinderList.Size = New System.Drawing.Size(332, 240)
        Me.FinderList.TabIndex = 11
        Me.FinderList.UseCompatibleStateImageBehavior = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdAddCam)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveCam)
        Me.GroupBox1.Controls.Add(Me.cmdDisableAll)
        Me.GroupBox1.Controls.Add(Me.cmdEnableAll)
        Me.GroupBox1.Controls.Add(Me.CameraList)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(446, 520)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Camera List"
        '
        'cmdAddCam
        '
        Me.cmdAddCam.Location = New System.Drawing.Point(337, 485)
        Me.cmdAddCam.Name = "cmdAddCam"
        Me.cmdAddCam.Size = New System.Drawing.Size(99, 28)
        Me.cmdAddCam.TabIndex = 14
        Me.cmdAddCam.Text = "Add"
        Me.cmdAddCam.UseVisualStyleBackColor = True
        '
        'cmdRemoveCam
        '
        Me.cmdRemoveCam.Enabled = False
        Me.cmdRemoveCam.Location = New System.Drawing.Point(232, 485)
        Me.cmdRemoveCam.Name = "cmdRemoveCam"
        Me.cmdRemoveCam.Size = New System.Drawing.Size(99, 28)
        Me.cmdRemoveCam.TabIndex = 13
        Me.cmdRemoveCam.Text = "Remove"
        Me.cmdRemoveCam.UseVisualStyleBackColor = True
        '
        'cmdDisableAll
        '
        Me.cmdDisableAll.Location = New System.Drawing.Point(104, 485)
        Me.cmdDisableAll.Name = "cmdDisableAll"
        Me.cmdDisableAll.Size = New System.Drawing.Size(86, 28)
        Me.cmdDisableAll.TabIndex = 12
        Me.cmdDisableAll.Text = "Disable All"
        Me.cmdDisableAll.UseVisualStyleBackColor = True
        '
        'cmdEnableAll
        '
        Me.cmdEnableAll.Location = New System.Drawing.Point(14, 485)
        Me.cmdEnableAll.Name = "cmdEnableAll"
        Me.cmdEnableAll.Size = New System.Drawing.Size(86, 28)
        Me.cmdEnableAll.TabIndex = 11
        Me.cmdEnableAll.Text = "Enable All"
        Me.cmdEnableAll.UseVisualStyleBackColor = True
        '
        'CameraList
        '
        Me.CameraList.BackColor = System.Drawing.Color.White
        Me.CameraList.CheckBoxes = True
        Me.CameraList.FullRowSelect = True
        Me.CameraList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.CameraList.HideSelection = False
        Me.CameraList.Location = New System.Drawing.Point(9, 21)
        Me.CameraList.Name = "CameraList"
        Me.CameraList.Size = New System.Drawing.Size(426, 455)
        Me.CameraList.TabIndex = 10
        Me.CameraList.UseCompatibleStateImageBehavior = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.shpMaskOP)
        Me.TabPage2.Controls.Add(Me.picMaskView)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.txtCameraName)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.RecordList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(862, 527)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Recording"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'shpMaskOP
        '
        Me.shpMaskOP.Location = New System.Drawing.Point(705, 60)
        Me.shpMaskOP.Margin = New System.Windows.Forms.Padding(0)
        Me.shpMaskOP.Name = "shpMaskOP"
        Me.shpMaskOP.Size = New System.Drawing.Size(20, 19)
        Me.shpMaskOP.TabIndex = 100
        Me.shpMaskOP.Visible = False
        '
        'picMaskView
        '
        Me.picMaskView.BackColor = System.Drawing.Color.Black
        Me.picMaskView.Location = New System.Drawing.Point(464, 42)
        Me.picMaskView.Margin = New System.Windows.Forms.Padding(0)
        Me.picMaskView.Name = "picMaskView"
        Me.picMaskView.Size = New System.Drawing.Size(352, 240)
        Me.picMaskView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMaskView.TabIndex = 98
        Me.picMaskView.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdAddMask)
        Me.GroupBox5.Controls.Add(Me.cmdResetMask)
        Me.GroupBox5.Controls.Add(Me.cmdRemoveMask)
        Me.GroupBox5.Controls.Add(Me.labColor)
        Me.GroupBox5.Controls.Add(Me.labSenval)
        Me.GroupBox5.Controls.Add(Me.TrackBar1)
        Me.GroupBox5.Controls.Add(Me.cmdApplyMotion)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Location = New System.Drawing.Point(647, 294)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(200, 220)
        Me.GroupBox5.TabIndex = 97
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Motion Detection Setting"
        '
        'cmdAddMask
        '
        Me.cmdAddMask.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddMask.Location = New System.Drawing.Point(92, 118)
        Me.cmdAddMask.Name = "cmdAddMask"
        Me.cmdAddMask.Size = New System.Drawing.Size(37, 29)
        Me.cmdAddMask.TabIndex = 106
        Me.cmdAddMask.Text = "+"
        Me.cmdAddMask.UseVisualStyleBackColor = True
        '
        'cmdResetMask
        '
        Me.cmdResetMask.Location = New System.Drawing.Point(128, 118)
        Me.cmdResetMask.Name = "cmdResetMask"
        Me.cmdResetMask.Size = New System.Drawing.Size(57, 29)
        Me.cmdResetMask.TabIndex = 105
        Me.cmdResetMask.Text = "Reset"
        Me.cmdResetMask.UseVisualStyleBackColor = True
        '
        'cmdRemoveMask
        '
        Me.cmdRemoveMask.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveMask.Location = New System.Drawing.Point(22, 118)
        Me.cmdRemoveMask.Name = "cmdRemoveMask"
        Me.cmdRemoveMask.Size = New System.Drawing.Size(37, 29)
        Me.cmdRemoveMask.TabIndex = 104
        Me.cmdRemoveMask.Text = "-"
        Me.cmdRemoveMask.UseVisualStyleBackColor = True
        '
        'labColor
        '
        Me.labColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.labColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labColor.Location = New System.Drawing.Point(58, 118)
        Me.labColor.Name = "labColor"
        Me.labColor.Size = New System.Drawing.Size(37, 29)
        Me.labColor.TabIndex = 103
        '
        'labSenval
        '
        Me.labSenval.AutoSize = True
        Me.labSenval.Location = New System.Drawing.Point(18, 60)
        Me.labSenval.Name = "labSenval"
        Me.labSenval.Size = New System.Drawing.Size(15, 16)
        Me.labSenval.TabIndex = 102
        Me.labSenval.Text = "5"
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(47, 56)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(0)
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(138, 18)
        Me.TrackBar1.TabIndex = 101
        Me.TrackBar1.Value = 5
        '
        'cmdApplyMotion
        '
        Me.cmdApplyMotion.Location = New System.Drawing.Point(21, 180)
        Me.cmdApplyMotion.Name = "cmdApplyMotion"
        Me.cmdApplyMotion.Size = New System.Drawing.Size(162, 28)
        Me.cmdApplyMotion.TabIndex = 100
        Me.cmdApplyMotion.Text = "Apply to All Cameras"
        Me.cmdApplyMotion.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(18, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 16)
        Me.Label13.TabIndex = 97
        Me.Label13.Text = "Mask Filter:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 16)
        Me.Label12.TabIndex = 96
        Me.Label12.Text = "Sensitivity:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdApplyRec)
        Me.GroupBox3.Controls.Add(Me.RBRec2)
        Me.GroupBox3.Controls.Add(Me.RBRec1)
        Me.GroupBox3.Controls.Add(Me.RBRec0)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(440, 294)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(200, 220)
        Me.GroupBox3.TabIndex = 96
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Record Control"
        '
        'cmdApplyRec
        '
        Me.cmdApplyRec.Location = New System.Drawing.Point(19, 180)
        Me.cmdApplyRec.Name = "cmdApplyRec"
        Me.cmdApplyRec.Size = New System.Drawing.Size(162, 28)
        Me.cmdApplyRec.TabIndex = 99
        Me.cmdApplyRec.Text = "Apply to All Cameras"
        Me.cmdApplyRec.UseVisualStyleBackColor = True
        '
        'RBRec2
        '
        Me.RBRec2.AutoSize = True
        Me.RBRec2.Location = New System.Drawing.Point(19, 116)
        Me.RBRec2.Name = "RBRec2"
        Me.RBRec2.Size = New System.Drawing.Size(124, 20)
        Me.RBRec2.TabIndex = 98
        Me.RBRec2.Text = "Motion Detection"
        Me.RBRec2.UseVisualStyleBackColor = True
        '
        'RBRec1
        '
        Me.RBRec1.AutoSize = True
        Me.RBRec1.Location = New System.Drawing.Point(19, 86)
        Me.RBRec1.Name = "RBRec1"
        Me.RBRec1.Size = New System.Drawing.Size(125, 20)
        Me.RBRec1.TabIndex = 97
        Me.RBRec1.Text = "Round-The-Colck"
        Me.RBRec1.UseVisualStyleBackColor = True
        '
        'RBRec0
        '
        Me.RBRec0.AutoEllipsis = True
        Me.RBRec0.Checked = True
        Me.RBRec0.Location = New System.Drawing.Point(19, 56)
        Me.RBRec0.Name = "RBRec0"
        Me.RBRec0.Size = New System.Drawing.Size(175, 20)
        Me.RBRec0.TabIndex = 96
        Me.RBRec0.TabStop = True
        Me.RBRec0.Text = "Monitor only, not record"
        Me.RBRec0.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(106, 16)
        Me.Label11.TabIndex = 95
        Me.Label11.Text = "Recording Mode:"
        '
        'txtCameraName
        '
        Me.txtCameraName.Location = New System.Drawing.Point(578, 10)
        Me.txtCameraName.MaxLength = 32
        Me.txtCameraName.Name = "txtCameraName"
        Me.txtCameraName.Size = New System.Drawing.Size(168, 22)
        Me.txtCameraName.TabIndex = 95
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(447, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 16)
        Me.Label10.TabIndex = 94
        Me.Label10.Text = "Camera Name:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 16)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Select Camera"
        '
        'RecordList
        '
        Me.RecordList.BackColor = System.Drawing.Color.White
        Me.RecordList.CheckBoxes = True
        Me.RecordList.FullRowSelect = True
        Me.RecordList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.RecordList.HideSelection = False
        Me.RecordList.Location = New System.Drawing.Point(18, 36)
        Me.RecordList.Name = "RecordList"
        Me.RecordList.Size = New System.Drawing.Size(392, 478)
        Me.RecordList.TabIndex = 11
        Me.RecordList.UseCompatibleStateImageBehavior = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cboLanguage)
        Me.TabPage3.Controls.Add(Me.labLanguage)
        Me.TabPage3.Controls.Add(Me.GroupBox14)
        Me.TabPage3.Controls.Add(Me.GroupBox13)
        Me.TabPage3.Controls.Add(Me.GroupBox12)
        Me.TabPage3.Controls.Add(Me.GroupBox11)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(862, 527)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "System"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cboLanguage
        '
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Location = New System.Drawing.Point(248, 478)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(146, 24)
        Me.cboLanguage.TabIndex = 55
        '
        'labLanguage
        '
        Me.labLanguage.Location = New System.Drawing.Point(27, 481)
        Me.labLanguage.Name = "labLanguage"
        Me.labLanguage.Size = New System.Drawing.Size(215, 21)
        Me.labLanguage.TabIndex = 50
        Me.labLanguage.Text = "Language Setup:"
        Me.labLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.RBConn2)
        Me.GroupBox14.Controls.Add(Me.RBConn1)
        Me.GroupBox14.Controls.Add(Me.txtRetry)
        Me.GroupBox14.Location = New System.Drawing.Point(628, 434)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(225, 68)
        Me.GroupBox14.TabIndex = 8
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Connection Retry"
        '
        'RBConn2
        '
        Me.RBConn2.AutoSize = True
        Me.RBConn2.Location = New System.Drawing.Point(12, 40)
        Me.RBConn2.Name = "RBConn2"
        Me.RBConn2.Size = New System.Drawing.Size(98, 20)
        Me.RBConn2.TabIndex = 38
        Me.RBConn2.Text = "Always retry"
        Me.RBConn2.UseVisualStyleBackColor = True
        '
        'RBConn1
        '
        Me.RBConn1.AutoSize = True
        Me.RBConn1.Checked = True
        Me.RBConn1.Location = New System.Drawing.Point(12, 18)
        Me.RBConn1.Name = "RBConn1"
        Me.RBConn1.Size = New System.Drawing.Size(57, 20)
        Me.RBConn1.TabIndex = 37
        Me.RBConn1.TabStop = True
        Me.RBConn1.Text = "Retry"
        Me.RBConn1.UseVisualStyleBackColor = True
        '
        'txtRetry
        '
        Me.txtRetry.Location = New System.Drawing.Point(160, 18)
        Me.txtRetry.MaxLength = 2
        Me.txtRetry.Name = "txtRetry"
        Me.txtRetry.Size = New System.Drawing.Size(39, 22)
        Me.txtRetry.TabIndex = 36
        Me.txtRetry.Text = "3"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.txtScanTime)
        Me.GroupBox13.Controls.Add(Me.Label24)
        Me.GroupBox13.Location = New System.Drawing.Point(416, 434)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(206, 68)
        Me.GroupBox13.TabIndex = 7
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Camera Scan Interval"
        '
        'txtScanTime
        '
        Me.txtScanTime.Location = New System.Drawing.Point(30, 25)
        Me.txtScanTime.MaxLength = 2
        Me.txtScanTime.Name = "txtScanTime"
        Me.txtScanTime.Size = New System.Drawing.Size(39, 22)
        Me.txtScanTime.TabIndex = 36
        Me.txtScanTime.Text = "3"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(75, 28)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 16)
        Me.Label24.TabIndex = 35
        Me.Label24.Text = "Sec(s)"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkSSL)
        Me.GroupBox12.Controls.Add(Me.txtSMTPPort)
        Me.GroupBox12.Controls.Add(Me.Label36)
        Me.GroupBox12.Controls.Add(Me.GroupBox15)
        Me.GroupBox12.Controls.Add(Me.Label34)
        Me.GroupBox12.Controls.Add(Me.cboEmailSec)
        Me.GroupBox12.Controls.Add(Me.Label32)
        Me.GroupBox12.Controls.Add(Me.Label30)
        Me.GroupBox12.Controls.Add(Me.txtAttachNumber)
        Me.GroupBox12.Controls.Add(Me.Label31)
        Me.GroupBox12.Controls.Add(Me.txtSubject)
        Me.GroupBox12.Controls.Add(Me.Label29)
        Me.GroupBox12.Controls.Add(Me.txtCC)
        Me.GroupBox12.Controls.Add(Me.Label27)
        Me.GroupBox12.Controls.Add(Me.txtReceiver)
        Me.GroupBox12.Controls.Add(Me.Label28)
        Me.GroupBox12.Controls.Add(Me.txtSender)
        Me.GroupBox12.Controls.Add(Me.Label25)
        Me.GroupBox12.Controls.Add(Me.txtSMTPServer)
        Me.GroupBox12.Controls.Add(Me.Label26)
        Me.GroupBox12.Location = New System.Drawing.Point(416, 129)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(440, 299)
        Me.GroupBox12.TabIndex = 6
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Alarm Transmitted e-mail"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(316, 191)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSSL.Size = New System.Drawing.Size(52, 20)
        Me.chkSSL.TabIndex = 59
        Me.chkSSL.Text = "SSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Location = New System.Drawing.Point(375, 166)
        Me.txtSMTPPort.MaxLength = 5
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(48, 22)
        Me.txtSMTPPort.TabIndex = 58
        Me.txtSMTPPort.Text = "25"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(268, 168)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(85, 16)
        Me.Label36.TabIndex = 57
        Me.Label36.Text = "Port Number:"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.txtSMTPPwd)
        Me.GroupBox15.Controls.Add(Me.Label33)
        Me.GroupBox15.Controls.Add(Me.txtSMTPUser)
        Me.GroupBox15.Controls.Add(Me.Label35)
        Me.GroupBox15.Location = New System.Drawing.Point(9, 214)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(414, 78)
        Me.GroupBox15.TabIndex = 56
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "SMTP Authentication"
        '
        'txtSMTPPwd
        '
        Me.txtSMTPPwd.Location = New System.Drawing.Point(146, 47)
        Me.txtSMTPPwd.MaxLength = 255
        Me.txtSMTPPwd.Name = "txtSMTPPwd"
        Me.txtSMTPPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPwd.Size = New System.Drawing.Size(157, 22)
        Me.txtSMTPPwd.TabIndex = 42
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(16, 50)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 16)
        Me.Label33.TabIndex = 41
        Me.Label33.Text = "Password:"
        '
        'txtSMTPUser
        '
        Me.txtSMTPUser.Location = New System.Drawing.Point(146, 20)
        Me.txtSMTPUser.MaxLength = 255
        Me.txtSMTPUser.Name = "txtSMTPUser"
        Me.txtSMTPUser.Size = New System.Drawing.Size(157, 22)
        Me.txtSMTPUser.TabIndex = 40
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(16, 23)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(39, 16)
        Me.Label35.TabIndex = 39
        Me.Label35.Text = "User:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(236, 192)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(46, 16)
        Me.Label34.TabIndex = 55
        Me.Label34.Text = "Sec(s)"
        '
        'cboEmailSec
        '
        Me.cboEmailSec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmailSec.FormattingEnabled = True
        Me.cboEmailSec.Items.AddRange(New Object() {"30"})
        Me.cboEmailSec.Location = New System.Drawing.Point(183, 190)
        Me.cboEmailSec.Name = "cboEmailSec"
        Me.cboEmailSec.Size = New System.Drawing.Size(46, 24)
        Me.cboEmailSec.TabIndex = 54
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 192)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(121, 16)
        Me.Label32.TabIndex = 52
        Me.Label32.Text = "Email alerts interval"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(191, 169)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(38, 16)
        Me.Label30.TabIndex = 51
        Me.Label30.Text = "(1~3)"
        '
        'txtAttachNumber
        '
        Me.txtAttachNumber.Location = New System.Drawing.Point(155, 166)
        Me.txtAttachNumber.MaxLength = 1
        Me.txtAttachNumber.Name = "txtAttachNumber"
        Me.txtAttachNumber.Size = New System.Drawing.Size(30, 22)
        Me.txtAttachNumber.TabIndex = 50
        Me.txtAttachNumber.Text = "1"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 168)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(143, 16)
        Me.Label31.TabIndex = 49
        Me.Label31.Text = "Number of attachments"
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(138, 134)
        Me.txtSubject.MaxLength = 255
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(285, 22)
        Me.txtSubject.TabIndex = 48
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 138)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 16)
        Me.Label29.TabIndex = 47
        Me.Label29.Text = "Subject:"
        '
        'txtCC
        '
        Me.txtCC.Location = New System.Drawing.Point(138, 106)
        Me.txtCC.MaxLength = 255
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(285, 22)
        Me.txtCC.TabIndex = 46
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 110)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(30, 16)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "CC:"
        '
        'txtReceiver
        '
        Me.txtReceiver.Location = New System.Drawing.Point(138, 78)
        Me.txtReceiver.MaxLength = 255
        Me.txtReceiver.Name = "txtReceiver"
        Me.txtReceiver.Size = New System.Drawing.Size(285, 22)
        Me.txtReceiver.TabIndex = 44
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 81)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(61, 16)
        Me.Label28.TabIndex = 43
        Me.Label28.Text = "Receiver:"
        '
        'txtSender
        '
        Me.txtSender.Location = New System.Drawing.Point(138, 50)
        Me.txtSender.MaxLength = 255
        Me.txtSender.Name = "txtSender"
        Me.txtSender.Size = New System.Drawing.Size(285, 22)
        Me.txtSender.TabIndex = 42
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 54)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(53, 16)
        Me.Label25.TabIndex = 41
        Me.Label25.Text = "Sender:"
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Location = New System.Drawing.Point(138, 22)
        Me.txtSMTPServer.MaxLength = 255
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(285, 22)
        Me.txtSMTPServer.TabIndex = 40
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 25)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 16)
        Me.Label26.TabIndex = 39
        Me.Label26.Text = "SMTP Server:"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkFullScreen)
        Me.GroupBox11.Controls.Add(Me.txtLoginPwd)
        Me.GroupBox11.Controls.Add(Me.Label23)
        Me.GroupBox11.Controls.Add(Me.txtLoginID)
        Me.GroupBox11.Controls.Add(Me.Label22)
        Me.GroupBox11.Location = New System.Drawing.Point(628, 10)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(228, 117)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Auto Login"
        '
        'chkFullScreen
        '
        Me.chkFullScreen.AutoEllipsis = True
        Me.chkFullScreen.Location = New System.Drawing.Point(12, 79)
        Me.chkFullScreen.Name = "chkFullScreen"
        Me.chkFullScreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFullScreen.Size = New System.Drawing.Size(213, 20)
        Me.chkFullScreen.TabIndex = 39
        Me.chkFullScreen.Text = "Full screen view when auto login"
        Me.chkFullScreen.UseVisualStyleBackColor = True
        '
        'txtLoginPwd
        '
        Me.txtLoginPwd.Location = New System.Drawing.Point(96, 49)
        Me.txtLoginPwd.MaxLength = 32
        Me.txtLoginPwd.Name = "txtLoginPwd"
        Me.txtLoginPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLoginPwd.Size = New System.Drawing.Size(115, 22)
        Me.txtLoginPwd.TabIndex = 38
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(69, 16)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "Password:"
        '
        'txtLoginID
        '
        Me.txtLoginID.Location = New System.Drawing.Point(96, 20)
        Me.txtLoginID.MaxLength = 32
        Me.txtLoginID.Name = "txtLoginID"
        Me.txtLoginID.Size = New System.Drawing.Size(115, 22)
        Me.txtLoginID.TabIndex = 36
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(9, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 16)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "User ID:"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkAutoRec)
        Me.GroupBox10.Controls.Add(Me.chkStartMin)
        Me.GroupBox10.Controls.Add(Me.chkAutoRun)
        Me.GroupBox10.Location = New System.Drawing.Point(416, 10)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(208, 117)
        Me.GroupBox10.TabIndex = 4
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Start-up Condition"
        '
        'chkAutoRec
        '
        Me.chkAutoRec.AutoEllipsis = True
        Me.chkAutoRec.Location = New System.Drawing.Point(8, 81)
        Me.chkAutoRec.Name = "chkAutoRec"
        Me.chkAutoRec.Size = New System.Drawing.Size(194, 20)
        Me.chkAutoRec.TabIndex = 2
        Me.chkAutoRec.Text = "Auto record"
        Me.chkAutoRec.UseVisualStyleBackColor = True
        '
        'chkStartMin
        '
        Me.chkStartMin.AutoEllipsis = True
        Me.chkStartMin.Location = New System.Drawing.Point(8, 52)
        Me.chkStartMin.Name = "chkStartMin"
        Me.chkStartMin.Size = New System.Drawing.Size(194, 20)
        Me.chkStartMin.TabIndex = 1
        Me.chkStartMin.Text = "Start program in minimum"
        Me.chkStartMin.UseVisualStyleBackColor = True
        '
        'chkAutoRun
        '
        Me.chkAutoRun.AutoEllipsis = True
        Me.chkAutoRun.Location = New System.Drawing.Point(8, 23)
        Me.chkAutoRun.Name = "chkAutoRun"
        Me.chkAutoRun.Size = New System.Drawing.Size(201, 20)
        Me.chkAutoRun.TabIndex = 0
        Me.chkAutoRun.Text = "Auto run, when Windows start"
        Me.chkAutoRun.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cmdBrowsePath2)
        Me.GroupBox9.Controls.Add(Me.txtSnapshotPath)
        Me.GroupBox9.Location = New System.Drawing.Point(13, 404)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(394, 65)
        Me.GroupBox9.TabIndex = 3
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Snapshot Image File Location"
        '
        'cmdBrowsePath2
        '
        Me.cmdBrowsePath2.Location = New System.Drawing.Point(320, 21)
        Me.cmdBrowsePath2.Name = "cmdBrowsePath2"
        Me.cmdBrowsePath2.Size = New System.Drawing.Size(67, 28)
        Me.cmdBrowsePath2.TabIndex = 2
        Me.cmdBrowsePath2.Text = "Browse"
        Me.cmdBrowsePath2.UseVisualStyleBackColor = True
        '
        'txtSnapshotPath
        '
        Me.txtSnapshotPath.Location = New System.Drawing.Point(11, 24)
        Me.txtSnapshotPath.MaxLength = 255
        Me.txtSnapshotPath.Name = "txtSnapshotPath"
        Me.txtSnapshotPath.Size = New System.Drawing.Size(303, 22)
        Me.txtSnapshotPath.TabIndex = 0
        Me.txtSnapshotPath.Text = "C:\Program Files\ExpressView\Snapshot"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.labTotalSpace)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.txtAlarmSpace)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.Panel1)
        Me.GroupBox8.Controls.Add(Me.cmdRemoveLoc)
        Me.GroupBox8.Controls.Add(Me.PathList)
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.chkRecycle)
        Me.GroupBox8.Location = New System.Drawing.Point(13, 82)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(394, 320)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Data Storage Setting"
        '
        'labTotalSpace
        '
        Me.labTotalSpace.Location = New System.Drawing.Point(296, 52)
        Me.labTotalSpace.Name = "labTotalSpace"
        Me.labTotalSpace.Size = New System.Drawing.Size(90, 16)
        Me.labTotalSpace.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(164, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 16)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Total Available:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(319, 26)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 16)
        Me.Label20.TabIndex = 35
        Me.Label20.Text = "MB"
        Me.Label20.Visible = False
        '
        'txtAlarmSpace
        '
        Me.txtAlarmSpace.Location = New System.Drawing.Point(254, 23)
        Me.txtAlarmSpace.MaxLength = 4
        Me.txtAlarmSpace.Name = "txtAlarmSpace"
        Me.txtAlarmSpace.Size = New System.Drawing.Size(60, 22)
        Me.txtAlarmSpace.TabIndex = 34
        Me.txtAlarmSpace.Text = "200"
        Me.txtAlarmSpace.Visible = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(164, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(87, 16)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = "Alarm Space:"
        Me.Label21.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdAddLoc)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txtSafeSpace)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.cmdBrowsePath1)
        Me.Panel1.Controls.Add(Me.txtRecPath)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Location = New System.Drawing.Point(6, 227)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(381, 84)
        Me.Panel1.TabIndex = 27
        '
        'cmdAddLoc
        '
        Me.cmdAddLoc.Location = New System.Drawing.Point(221, 50)
        Me.cmdAddLoc.Name = "cmdAddLoc"
        Me.cmdAddLoc.Size = New System.Drawing.Size(120, 28)
        Me.cmdAddLoc.TabIndex = 33
        Me.cmdAddLoc.Text = "Add/Modify"
        Me.cmdAddLoc.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(176, 56)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 16)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "MB"
        '
        'txtSafeSpace
        '
        Me.txtSafeSpace.Location = New System.Drawing.Point(87, 53)
        Me.txtSafeSpace.MaxLength = 9
        Me.txtSafeSpace.Name = "txtSafeSpace"
        Me.txtSafeSpace.Size = New System.Drawing.Size(83, 22)
        Me.txtSafeSpace.TabIndex = 31
        Me.txtSafeSpace.Text = "10240"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(1, 56)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 16)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Safe Space:"
        '
        'cmdBrowsePath1
        '
        Me.cmdBrowsePath1.Location = New System.Drawing.Point(311, 23)
        Me.cmdBrowsePath1.Name = "cmdBrowsePath1"
        Me.cmdBrowsePath1.Size = New System.Drawing.Size(67, 28)
        Me.cmdBrowsePath1.TabIndex = 29
        Me.cmdBrowsePath1.Text = "Browse"
        Me.cmdBrowsePath1.UseVisualStyleBackColor = True
        '
        'txtRecPath
        '
        Me.txtRecPath.Location = New System.Drawing.Point(4, 23)
        Me.txtRecPath.MaxLength = 255
        Me.txtRecPath.Name = "txtRecPath"
        Me.txtRecPath.Size = New System.Drawing.Size(303, 22)
        Me.txtRecPath.TabIndex = 28
        Me.txtRecPath.Text = "D:\Video2"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(1, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(109, 16)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "Select a location:"
        '
        'cmdRemoveLoc
        '
        Me.cmdRemoveLoc.Enabled = False
        Me.cmdRemoveLoc.Location = New System.Drawing.Point(308, 192)
        Me.cmdRemoveLoc.Name = "cmdRemoveLoc"
        Me.cmdRemoveLoc.Size = New System.Drawing.Size(79, 28)
        Me.cmdRemoveLoc.TabIndex = 25
        Me.cmdRemoveLoc.Text = "Remove"
        Me.cmdRemoveLoc.UseVisualStyleBackColor = True
        '
        'PathList
        '
        Me.PathList.BackColor = System.Drawing.Color.White
        Me.PathList.CheckBoxes = True
        Me.PathList.FullRowSelect = True
        Me.PathList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.PathList.HideSelection = False
        Me.PathList.Location = New System.Drawing.Point(11, 71)
        Me.PathList.Name = "PathList"
        Me.PathList.Size = New System.Drawing.Size(376, 115)
        Me.PathList.TabIndex = 21
        Me.PathList.UseCompatibleStateImageBehavior = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(9, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 16)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "Locations:"
        '
        'chkRecycle
        '
        Me.chkRecycle.AutoSize = True
        Me.chkRecycle.Location = New System.Drawing.Point(11, 25)
        Me.chkRecycle.Name = "chkRecycle"
        Me.chkRecycle.Size = New System.Drawing.Size(118, 20)
        Me.chkRecycle.TabIndex = 0
        Me.chkRecycle.Text = "Enable Recycle"
        Me.chkRecycle.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RBCaption2)
        Me.GroupBox7.Controls.Add(Me.RBCaption1)
        Me.GroupBox7.Controls.Add(Me.RBCaption0)
        Me.GroupBox7.Location = New System.Drawing.Point(207, 10)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(200, 65)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Camera Caption"
        '
        'RBCaption2
        '
        Me.RBCaption2.AutoSize = True
        Me.RBCaption2.Location = New System.Drawing.Point(10, 39)
        Me.RBCaption2.Name = "RBCaption2"
        Me.RBCaption2.Size = New System.Drawing.Size(186, 20)
        Me.RBCaption2.TabIndex = 2
        Me.RBCaption2.Text = "Camera ID + Camera Name"
        Me.RBCaption2.UseVisualStyleBackColor = True
        '
        'RBCaption1
        '
        Me.RBCaption1.AutoSize = True
        Me.RBCaption1.Checked = True
        Me.RBCaption1.Location = New System.Drawing.Point(83, 17)
        Me.RBCaption1.Name = "RBCaption1"
        Me.RBCaption1.Size = New System.Drawing.Size(87, 20)
        Me.RBCaption1.TabIndex = 1
        Me.RBCaption1.TabStop = True
        Me.RBCaption1.Text = "Camera ID"
        Me.RBCaption1.UseVisualStyleBackColor = True
        '
        'RBCaption0
        '
        Me.RBCaption0.AutoSize = True
        Me.RBCaption0.Location = New System.Drawing.Point(10, 17)
        Me.RBCaption0.Name = "RBCaption0"
        Me.RBCaption0.Size = New System.Drawing.Size(42, 20)
        Me.RBCaption0.TabIndex = 0
        Me.RBCaption0.Text = "No"
        Me.RBCaption0.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtHostName)
        Me.GroupBox6.Location = New System.Drawing.Point(13, 10)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(188, 65)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Host Name"
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(11, 24)
        Me.txtHostName.MaxLength = 32
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(165, 22)
        Me.txtHostName.TabIndex = 0
        Me.txtHostName.Text = "ExpressView"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cmdSaveJob)
        Me.TabPage4.Controls.Add(Me.GrpSchedule)
        Me.TabPage4.Controls.Add(Me.cmdAddJob)
        Me.TabPage4.Controls.Add(Me.cmdRemoveJob)
        Me.TabPage4.Controls.Add(Me.JobList)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(862, 527)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Schedule"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cmdSaveJob
        '
        Me.cmdSaveJob.Location = New System.Drawing.Point(715, 490)
        Me.cmdSaveJob.Name = "cmdSaveJob"
        Me.cmdSaveJob.Size = New System.Drawing.Size(139, 28)
        Me.cmdSaveJob.TabIndex = 26
        Me.cmdSaveJob.Text = "Add to list"
        Me.cmdSaveJob.UseVisualStyleBackColor = True
        Me.cmdSaveJob.Visible = False
        '
        'GrpSchedule
        '
        Me.GrpSchedule.Controls.Add(Me.fraWeekTime)
        Me.GrpSchedule.Controls.Add(Me.GrdCameraCheck)
        Me.GrpSchedule.Controls.Add(Me.Label42)
        Me.GrpSchedule.Controls.Add(Me.txtComment)
        Me.GrpSchedule.Controls.Add(Me.Label38)
        Me.GrpSchedule.Controls.Add(Me.GroupBox16)
        Me.GrpSchedule.Controls.Add(Me.ChickType2)
        Me.GrpSchedule.Controls.Add(Me.ChickType1)
        Me.GrpSchedule.Controls.Add(Me.labSat)
        Me.GrpSchedule.Controls.Add(Me.labFri)
        Me.GrpSchedule.Controls.Add(Me.labThu)
        Me.GrpSchedule.Controls.Add(Me.labWed)
        Me.GrpSchedule.Controls.Add(Me.labTue)
        Me.GrpSchedule.Controls.Add(Me.labMon)
        Me.GrpSchedule.Controls.Add(Me.labSun)
        Me.GrpSchedule.Controls.Add(Me.GroupBox17)
        Me.GrpSchedule.Location = New System.Drawing.Point(384, 6)
        Me.GrpSchedule.Name = "GrpSchedule"
        Me.GrpSchedule.Size = New System.Drawing.Size(476, 479)
        Me.GrpSchedule.TabIndex = 25
        Me.GrpSchedule.TabStop = False
        Me.GrpSchedule.Text = "Weekly Schedule"
        Me.GrpSchedule.Visible = False
        '
        'fraWeekTime
        '
        Me.fraWeekTime.Location = New System.Drawing.Point(38, 40)
        Me.fraWeekTime.Margin = New System.Windows.Forms.Padding(0)
        Me.fraWeekTime.Name = "fraWeekTime"
        Me.fraWeekTime.Size = New System.Drawing.Size(433, 120)
        Me.fraWeekTime.TabIndex = 82
        '
        'GrdCameraCheck
        '
        Me.GrdCameraCheck.Location = New System.Drawing.Point(292, 159)
        Me.GrdCameraCheck.Margin = New System.Windows.Forms.Padding(0)
        Me.GrdCameraCheck.Name = "GrdCameraCheck"
        Me.GrdCameraCheck.Size = New System.Drawing.Size(172, 280)
        Me.GrdCameraCheck.TabIndex = 81
        Me.GrdCameraCheck.TabStop = False
        Me.GrdCameraCheck.Text = "Cameras/Devices"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(152, 9)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(74, 16)
        Me.Label42.TabIndex = 79
        Me.Label42.Text = "Clock(hour)"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(96, 446)
        Me.txtComment.MaxLength = 255
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(368, 22)
        Me.txtComment.TabIndex = 78
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(9, 449)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(68, 16)
        Me.Label38.TabIndex = 77
        Me.Label38.Text = "Comment:"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.PeriodList)
        Me.GroupBox16.Controls.Add(Me.cmdRemovePeriod)
        Me.GroupBox16.Controls.Add(Me.Label41)
        Me.GroupBox16.Controls.Add(Me.Label39)
        Me.GroupBox16.Controls.Add(Me.Label40)
        Me.GroupBox16.Controls.Add(Me.cmdAddPeriod)
        Me.GroupBox16.Controls.Add(Me.DTP_ET1)
        Me.GroupBox16.Controls.Add(Me.DTP_ED1)
        Me.GroupBox16.Controls.Add(Me.DTP_BT1)
        Me.GroupBox16.Controls.Add(Me.DTP_BD1)
        Me.GroupBox16.Location = New System.Drawing.Point(12, 221)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(272, 215)
        Me.GroupBox16.TabIndex = 76
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Dedicated Schedule"
        '
        'PeriodList
        '
        Me.PeriodList.FormattingEnabled = True
        Me.PeriodList.ItemHeight = 16
        Me.PeriodList.Location = New System.Drawing.Point(9, 110)
        Me.PeriodList.Name = "PeriodList"
        Me.PeriodList.Size = New System.Drawing.Size(255, 68)
        Me.PeriodList.TabIndex = 31
        '
        'cmdRemovePeriod
        '
        Me.cmdRemovePeriod.Location = New System.Drawing.Point(176, 181)
        Me.cmdRemovePeriod.Name = "cmdRemovePeriod"
        Me.cmdRemovePeriod.Size = New System.Drawing.Size(89, 28)
        Me.cmdRemovePeriod.TabIndex = 30
        Me.cmdRemovePeriod.Text = "Remove"
        Me.cmdRemovePeriod.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(6, 93)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(101, 20)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "Time Period:"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(6, 54)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 20)
        Me.Label39.TabIndex = 27
        Me.Label39.Text = "End:"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(6, 27)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(59, 20)
        Me.Label40.TabIndex = 26
        Me.Label40.Text = "Start:"
        '
        'cmdAddPeriod
        '
        Me.cmdAddPeriod.Location = New System.Drawing.Point(119, 77)
        Me.cmdAddPeriod.Name = "cmdAddPeriod"
        Me.cmdAddPeriod.Size = New System.Drawing.Size(145, 28)
        Me.cmdAddPeriod.TabIndex = 25
        Me.cmdAddPeriod.Text = "Add/modify"
        Me.cmdAddPeriod.UseVisualStyleBackColor = True
        '
        'DTP_ET1
        '
        Me.DTP_ET1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DTP_ET1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTP_ET1.Location = New System.Drawing.Point(176, 52)
        Me.DTP_ET1.Name = "DTP_ET1"
        Me.DTP_ET1.ShowUpDown = True
        Me.DTP_ET1.Size = New System.Drawing.Size(88, 22)
        Me.DTP_ET1.TabIndex = 16
        '
        'DTP_ED1
        '
        Me.DTP_ED1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_ED1.Location = New System.Drawing.Point(70, 53)
        Me.DTP_ED1.Name = "DTP_ED1"
        Me.DTP_ED1.Size = New System.Drawing.Size(102, 22)
        Me.DTP_ED1.TabIndex = 15
        '
        'DTP_BT1
        '
        Me.DTP_BT1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DTP_BT1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTP_BT1.Location = New System.Drawing.Point(176, 25)
        Me.DTP_BT1.Name = "DTP_BT1"
        Me.DTP_BT1.ShowUpDown = True
        Me.DTP_BT1.Size = New System.Drawing.Size(88, 22)
        Me.DTP_BT1.TabIndex = 14
        '
        'DTP_BD1
        '
        Me.DTP_BD1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_BD1.Location = New System.Drawing.Point(70, 25)
        Me.DTP_BD1.Name = "DTP_BD1"
        Me.DTP_BD1.Size = New System.Drawing.Size(102, 22)
        Me.DTP_BD1.TabIndex = 13
        '
        'ChickType2
        '
        Me.ChickType2.AutoEllipsis = True
        Me.ChickType2.Location = New System.Drawing.Point(389, 8)
        Me.ChickType2.Name = "ChickType2"
        Me.ChickType2.Size = New System.Drawing.Size(81, 20)
        Me.ChickType2.TabIndex = 74
        Me.ChickType2.Text = "DEL"
        Me.ChickType2.UseVisualStyleBackColor = True
        '
        'ChickType1
        '
        Me.ChickType1.AutoEllipsis = True
        Me.ChickType1.Checked = True
        Me.ChickType1.Location = New System.Drawing.Point(288, 8)
        Me.ChickType1.Name = "ChickType1"
        Me.ChickType1.Size = New System.Drawing.Size(105, 20)
        Me.ChickType1.TabIndex = 73
        Me.ChickType1.TabStop = True
        Me.ChickType1.Text = "ADD"
        Me.ChickType1.UseVisualStyleBackColor = True
        '
        'labSat
        '
        Me.labSat.AutoSize = True
        Me.labSat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSat.Location = New System.Drawing.Point(7, 143)
        Me.labSat.Name = "labSat"
        Me.labSat.Size = New System.Drawing.Size(25, 15)
        Me.labSat.TabIndex = 72
        Me.labSat.Text = "Sat"
        Me.labSat.Visible = False
        '
        'labFri
        '
        Me.labFri.AutoSize = True
        Me.labFri.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labFri.Location = New System.Drawing.Point(7, 126)
        Me.labFri.Name = "labFri"
        Me.labFri.Size = New System.Drawing.Size(21, 15)
        Me.labFri.TabIndex = 71
        Me.labFri.Text = "Fri"
        Me.labFri.Visible = False
        '
        'labThu
        '
        Me.labThu.AutoSize = True
        Me.labThu.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labThu.Location = New System.Drawing.Point(7, 109)
        Me.labThu.Name = "labThu"
        Me.labThu.Size = New System.Drawing.Size(28, 15)
        Me.labThu.TabIndex = 70
        Me.labThu.Text = "Thu"
        Me.labThu.Visible = False
        '
        'labWed
        '
        Me.labWed.AutoSize = True
        Me.labWed.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labWed.Location = New System.Drawing.Point(7, 92)
        Me.labWed.Name = "labWed"
        Me.labWed.Size = New System.Drawing.Size(32, 15)
        Me.labWed.TabIndex = 69
        Me.labWed.Text = "Wed"
        Me.labWed.Visible = False
        '
        'labTue
        '
        Me.labTue.AutoSize = True
        Me.labTue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labTue.Location = New System.Drawing.Point(7, 75)
        Me.labTue.Name = "labTue"
        Me.labTue.Size = New System.Drawing.Size(28, 15)
        Me.labTue.TabIndex = 68
        Me.labTue.Text = "Tue"
        Me.labTue.Visible = False
        '
        'labMon
        '
        Me.labMon.AutoSize = True
        Me.labMon.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMon.Location = New System.Drawing.Point(7, 58)
        Me.labMon.Name = "labMon"
        Me.labMon.Size = New System.Drawing.Size(30, 15)
        Me.labMon.TabIndex = 67
        Me.labMon.Text = "Mon"
        Me.labMon.Visible = False
        '
        'labSun
        '
        Me.labSun.AutoSize = True
        Me.labSun.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSun.Location = New System.Drawing.Point(7, 41)
        Me.labSun.Margin = New System.Windows.Forms.Padding(0)
        Me.labSun.Name = "labSun"
        Me.labSun.Size = New System.Drawing.Size(29, 15)
        Me.labSun.TabIndex = 66
        Me.labSun.Text = "Sun"
        Me.labSun.Visible = False
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.cboRecType)
        Me.GroupBox17.Controls.Add(Me.Label44)
        Me.GroupBox17.Location = New System.Drawing.Point(12, 168)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(272, 52)
        Me.GroupBox17.TabIndex = 0
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Events"
        '
        'cboRecType
        '
        Me.cboRecType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecType.FormattingEnabled = True
        Me.cboRecType.Location = New System.Drawing.Point(71, 16)
        Me.cboRecType.Name = "cboRecType"
        Me.cboRecType.Size = New System.Drawing.Size(193, 24)
        Me.cboRecType.TabIndex = 55
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(6, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(59, 20)
        Me.Label44.TabIndex = 27
        Me.Label44.Text = "Record:"
        '
        'cmdAddJob
        '
        Me.cmdAddJob.Location = New System.Drawing.Point(289, 490)
        Me.cmdAddJob.Name = "cmdAddJob"
        Me.cmdAddJob.Size = New System.Drawing.Size(89, 28)
        Me.cmdAddJob.TabIndex = 24
        Me.cmdAddJob.Text = "Add Job"
        Me.cmdAddJob.UseVisualStyleBackColor = True
        '
        'cmdRemoveJob
        '
        Me.cmdRemoveJob.Enabled = False
        Me.cmdRemoveJob.Location = New System.Drawing.Point(194, 490)
        Me.cmdRemoveJob.Name = "cmdRemoveJob"
        Me.cmdRemoveJob.Size = New System.Drawing.Size(89, 28)
        Me.cmdRemoveJob.TabIndex = 23
        Me.cmdRemoveJob.Text = "Remove Job"
        Me.cmdRemoveJob.UseVisualStyleBackColor = True
        '
        'JobList
        '
        Me.JobList.BackColor = System.Drawing.Color.White
        Me.JobList.FullRowSelect = True
        Me.JobList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.JobList.HideSelection = False
        Me.JobList.Location = New System.Drawing.Point(6, 11)
        Me.JobList.Name = "JobList"
        Me.JobList.Size = New System.Drawing.Size(372, 474)
        Me.JobList.TabIndex = 22
        Me.JobList.UseCompatibleStateImageBehavior = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cmdSaveEvent)
        Me.TabPage5.Controls.Add(Me.grpEvent)
        Me.TabPage5.Controls.Add(Me.Label46)
        Me.TabPage5.Controls.Add(Me.Label45)
        Me.TabPage5.Controls.Add(Me.cmdAddEvent)
        Me.TabPage5.Controls.Add(Me.cmdRemoveEvent)
        Me.TabPage5.Controls.Add(Me.EventList)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(862, 527)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Event"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cmdSaveEvent
        '
        Me.cmdSaveEvent.Location = New System.Drawing.Point(675, 347)
        Me.cmdSaveEvent.Name = "cmdSaveEvent"
        Me.cmdSaveEvent.Size = New System.Drawing.Size(177, 28)
        Me.cmdSaveEvent.TabIndex = 31
        Me.cmdSaveEvent.Text = "Add/Modify"
        Me.cmdSaveEvent.UseVisualStyleBackColor = True
        Me.cmdSaveEvent.Visible = False
        '
        'grpEvent
        '
        Me.grpEvent.Controls.Add(Me.txtAlarmRemark)
        Me.grpEvent.Controls.Add(Me.Label48)
        Me.grpEvent.Controls.Add(Me.GroupBox21)
        Me.grpEvent.Controls.Add(Me.GroupBox20)
        Me.grpEvent.Controls.Add(Me.GroupBox19)
        Me.grpEvent.Location = New System.Drawing.Point(431, 17)
        Me.grpEvent.Name = "grpEvent"
        Me.grpEvent.Size = New System.Drawing.Size(421, 315)
        Me.grpEvent.TabIndex = 30
        Me.grpEvent.TabStop = False
        Me.grpEvent.Text = "Events"
        Me.grpEvent.Visible = False
        '
        'txtAlarmRemark
        '
        Me.txtAlarmRemark.Location = New System.Drawing.Point(169, 261)
        Me.txtAlarmRemark.MaxLength = 255
        Me.txtAlarmRemark.Name = "txtAlarmRemark"
        Me.txtAlarmRemark.Size = New System.Drawing.Size(238, 22)
        Me.txtAlarmRemark.TabIndex = 36
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(27, 264)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(95, 16)
        Me.Label48.TabIndex = 35
        Me.Label48.Text = "Alarm Remark:"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.cmdPlaySound)
        Me.GroupBox21.Controls.Add(Me.chkPlaySound)
        Me.GroupBox21.Controls.Add(Me.chkSendMail)
        Me.GroupBox21.Controls.Add(Me.cboWav)
        Me.GroupBox21.Location = New System.Drawing.Point(18, 141)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(389, 108)
        Me.GroupBox21.TabIndex = 2
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Trigger Operation(s)"
        '
        'cmdPlaySound
        '
        Me.cmdPlaySound.Location = New System.Drawing.Point(289, 42)
        Me.cmdPlaySound.Name = "cmdPlaySound"
        Me.cmdPlaySound.Size = New System.Drawing.Size(87, 28)
        Me.cmdPlaySound.TabIndex = 61
        Me.cmdPlaySound.Text = "Play"
        Me.cmdPlaySound.UseVisualStyleBackColor = True
        '
        'chkPlaySound
        '
        Me.chkPlaySound.AutoSize = True
        Me.chkPlaySound.Location = New System.Drawing.Point(12, 48)
        Me.chkPlaySound.Name = "chkPlaySound"
        Me.chkPlaySound.Size = New System.Drawing.Size(94, 20)
        Me.chkPlaySound.TabIndex = 60
        Me.chkPlaySound.Text = "Play Sound"
        Me.chkPlaySound.UseVisualStyleBackColor = True
        '
        'chkSendMail
        '
        Me.chkSendMail.AutoSize = True
        Me.chkSendMail.Location = New System.Drawing.Point(12, 22)
        Me.chkSendMail.Name = "chkSendMail"
        Me.chkSendMail.Size = New System.Drawing.Size(98, 20)
        Me.chkSendMail.TabIndex = 59
        Me.chkSendMail.Text = "Send E-Mail"
        Me.chkSendMail.UseVisualStyleBackColor = True
        '
        'cboWav
        '
        Me.cboWav.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWav.FormattingEnabled = True
        Me.cboWav.Items.AddRange(New Object() {"bell.wav", "ding.wav", "notify.wav", "start.wav", "valarm.wav"})
        Me.cboWav.Location = New System.Drawing.Point(151, 46)
        Me.cboWav.Name = "cboWav"
        Me.cboWav.Size = New System.Drawing.Size(129, 24)
        Me.cboWav.TabIndex = 58
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.RBAlarm2)
        Me.GroupBox20.Controls.Add(Me.RBAlarm1)
        Me.GroupBox20.Controls.Add(Me.RBAlarm0)
        Me.GroupBox20.Location = New System.Drawing.Point(18, 87)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(389, 47)
        Me.GroupBox20.TabIndex = 1
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Alarm Condition"
        '
        'RBAlarm2
        '
        Me.RBAlarm2.AutoEllipsis = True
        Me.RBAlarm2.Location = New System.Drawing.Point(226, 18)
        Me.RBAlarm2.Name = "RBAlarm2"
        Me.RBAlarm2.Size = New System.Drawing.Size(150, 20)
        Me.RBAlarm2.TabIndex = 2
        Me.RBAlarm2.TabStop = True
        Me.RBAlarm2.Text = "Connection lost"
        Me.RBAlarm2.UseVisualStyleBackColor = True
        '
        'RBAlarm1
        '
        Me.RBAlarm1.AutoSize = True
        Me.RBAlarm1.Location = New System.Drawing.Point(151, 18)
        Me.RBAlarm1.Name = "RBAlarm1"
        Me.RBAlarm1.Size = New System.Drawing.Size(84, 20)
        Me.RBAlarm1.TabIndex = 1
        Me.RBAlarm1.TabStop = True
        Me.RBAlarm1.Text = "Video lost"
        Me.RBAlarm1.UseVisualStyleBackColor = True
        Me.RBAlarm1.Visible = False
        '
        'RBAlarm0
        '
        Me.RBAlarm0.AutoEllipsis = True
        Me.RBAlarm0.Location = New System.Drawing.Point(12, 18)
        Me.RBAlarm0.Name = "RBAlarm0"
        Me.RBAlarm0.Size = New System.Drawing.Size(168, 20)
        Me.RBAlarm0.TabIndex = 0
        Me.RBAlarm0.TabStop = True
        Me.RBAlarm0.Text = "Motion Detected"
        Me.RBAlarm0.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label47)
        Me.GroupBox19.Controls.Add(Me.cboEventCam)
        Me.GroupBox19.Location = New System.Drawing.Point(18, 21)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(323, 59)
        Me.GroupBox19.TabIndex = 0
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Select Camera:"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(6, 24)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(57, 16)
        Me.Label47.TabIndex = 57
        Me.Label47.Text = "Camera:"
        '
        'cboEventCam
        '
        Me.cboEventCam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEventCam.FormattingEnabled = True
        Me.cboEventCam.Location = New System.Drawing.Point(95, 21)
        Me.cboEventCam.Name = "cboEventCam"
        Me.cboEventCam.Size = New System.Drawing.Size(193, 24)
        Me.cboEventCam.TabIndex = 56
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(13, 27)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(260, 16)
        Me.Label46.TabIndex = 29
        Me.Label46.Text = "[Connect]:Connection Lost [Mail]:Send Mail"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(13, 8)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(144, 16)
        Me.Label45.TabIndex = 28
        Me.Label45.Text = "[Motion]:Motion Detect "
        '
        'cmdAddEvent
        '
        Me.cmdAddEvent.Location = New System.Drawing.Point(331, 490)
        Me.cmdAddEvent.Name = "cmdAddEvent"
        Me.cmdAddEvent.Size = New System.Drawing.Size(89, 28)
        Me.cmdAddEvent.TabIndex = 27
        Me.cmdAddEvent.Text = "Add"
        Me.cmdAddEvent.UseVisualStyleBackColor = True
        '
        'cmdRemoveEvent
        '
        Me.cmdRemoveEvent.Enabled = False
        Me.cmdRemoveEvent.Location = New System.Drawing.Point(236, 490)
        Me.cmdRemoveEvent.Name = "cmdRemoveEvent"
        Me.cmdRemoveEvent.Size = New System.Drawing.Size(89, 28)
        Me.cmdRemoveEvent.TabIndex = 26
        Me.cmdRemoveEvent.Text = "Remove"
        Me.cmdRemoveEvent.UseVisualStyleBackColor = True
        '
        'EventList
        '
        Me.EventList.BackColor = System.Drawing.Color.White
        Me.EventList.CheckBoxes = True
        Me.EventList.FullRowSelect = True
        Me.EventList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.EventList.HideSelection = False
        Me.EventList.Location = New System.Drawing.Point(16, 48)
        Me.EventList.Name = "EventList"
        Me.EventList.Size = New System.Drawing.Size(404, 435)
        Me.EventList.TabIndex = 25
        Me.EventList.UseCompatibleStateImageBehavior = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cmdAddUser)
        Me.TabPage6.Controls.Add(Me.cmdRemoveUser)
        Me.TabPage6.Controls.Add(Me.GrpUserInfo)
        Me.TabPage6.Controls.Add(Me.Label51)
        Me.TabPage6.Controls.Add(Me.UserList)
        Me.TabPage6.Controls.Add(Me.GroupBox22)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(862, 527)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Security"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'cmdAddUser
        '
        Me.cmdAddUser.Location = New System.Drawing.Point(249, 489)
        Me.cmdAddUser.Name = "cmdAddUser"
        Me.cmdAddUser.Size = New System.Drawing.Size(89, 28)
        Me.cmdAddUser.TabIndex = 29
        Me.cmdAddUser.Text = "Add"
        Me.cmdAddUser.UseVisualStyleBackColor = True
        '
        'cmdRemoveUser
        '
        Me.cmdRemoveUser.Enabled = False
        Me.cmdRemoveUser.Location = New System.Drawing.Point(154, 489)
        Me.cmdRemoveUser.Name = "cmdRemoveUser"
        Me.cmdRemoveUser.Size = New System.Drawing.Size(89, 28)
        Me.cmdRemoveUser.TabIndex = 28
        Me.cmdRemoveUser.Text = "Remove"
        Me.cmdRemoveUser.UseVisualStyleBackColor = True
        '
        'GrpUserInfo
        '
        Me.GrpUserInfo.Controls.Add(Me.cmdSaveUser)
        Me.GrpUserInfo.Controls.Add(Me.grdCamList)
        Me.GrpUserInfo.Controls.Add(Me.txtPWD2)
        Me.GrpUserInfo.Controls.Add(Me.Label54)
        Me.GrpUserInfo.Controls.Add(Me.txtUserName)
        Me.GrpUserInfo.Controls.Add(Me.Label55)
        Me.GrpUserInfo.Controls.Add(Me.txtPWD1)
        Me.GrpUserInfo.Controls.Add(Me.Label52)
        Me.GrpUserInfo.Controls.Add(Me.txtUserID)
        Me.GrpUserInfo.Controls.Add(Me.Label53)
        Me.GrpUserInfo.Controls.Add(Me.GroupBox25)
        Me.GrpUserInfo.Location = New System.Drawing.Point(348, 12)
        Me.GrpUserInfo.Name = "GrpUserInfo"
        Me.GrpUserInfo.Size = New System.Drawing.Size(504, 505)
        Me.GrpUserInfo.TabIndex = 22
        Me.GrpUserInfo.TabStop = False
        Me.GrpUserInfo.Text = "User Information"
        Me.GrpUserInfo.Visible = False
        '
        'cmdSaveUser
        '
        Me.cmdSaveUser.Location = New System.Drawing.Point(310, 455)
        Me.cmdSaveUser.Name = "cmdSaveUser"
        Me.cmdSaveUser.Size = New System.Drawing.Size(187, 28)
        Me.cmdSaveUser.TabIndex = 48
        Me.cmdSaveUser.Text = "Add/Modify"
        Me.cmdSaveUser.UseVisualStyleBackColor = True
        '
        'grdCamList
        '
        Me.grdCamList.Controls.Add(Me.cmdSelectNono)
        Me.grdCamList.Controls.Add(Me.cmdSelectAll)
        Me.grdCamList.Location = New System.Drawing.Point(238, 88)
        Me.grdCamList.Name = "grdCamList"
        Me.grdCamList.Size = New System.Drawing.Size(259, 356)
        Me.grdCamList.TabIndex = 47
        Me.grdCamList.TabStop = False
        Me.grdCamList.Text = "Camera List"
        '
        'cmdSelectNono
        '
        Me.cmdSelectNono.Location = New System.Drawing.Point(110, 21)
        Me.cmdSelectNono.Name = "cmdSelectNono"
        Me.cmdSelectNono.Size = New System.Drawing.Size(86, 24)
        Me.cmdSelectNono.TabIndex = 29
        Me.cmdSelectNono.Text = "Select none"
        Me.cmdSelectNono.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(15, 21)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(86, 24)
        Me.cmdSelectAll.TabIndex = 28
        Me.cmdSelectAll.Text = "Select all"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'txtPWD2
        '
        Me.txtPWD2.Location = New System.Drawing.Point(377, 54)
        Me.txtPWD2.MaxLength = 32
        Me.txtPWD2.Name = "txtPWD2"
        Me.txtPWD2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD2.Size = New System.Drawing.Size(115, 22)
        Me.txtPWD2.TabIndex = 46
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(248, 57)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(117, 16)
        Me.Label54.TabIndex = 45
        Me.Label54.Text = "Confirm Password:"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(377, 25)
        Me.txtUserName.MaxLength = 32
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(115, 22)
        Me.txtUserName.TabIndex = 44
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(248, 28)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(77, 16)
        Me.Label55.TabIndex = 43
        Me.Label55.Text = "Description:"
        '
        'txtPWD1
        '
        Me.txtPWD1.Location = New System.Drawing.Point(109, 54)
        Me.txtPWD1.MaxLength = 32
        Me.txtPWD1.Name = "txtPWD1"
        Me.txtPWD1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD1.Size = New System.Drawing.Size(115, 22)
        Me.txtPWD1.TabIndex = 42
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(22, 57)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(69, 16)
        Me.Label52.TabIndex = 41
        Me.Label52.Text = "Password:"
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(109, 25)
        Me.txtUserID.MaxLength = 32
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(115, 22)
        Me.txtUserID.TabIndex = 40
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(22, 28)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(55, 16)
        Me.Label53.TabIndex = 39
        Me.Label53.Text = "User ID:"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.GroupBox26)
        Me.GroupBox25.Controls.Add(Me.GroupBox24)
        Me.GroupBox25.Location = New System.Drawing.Point(6, 88)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(225, 356)
        Me.GroupBox25.TabIndex = 6
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "User Privilege"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.chkUserPlayback)
        Me.GroupBox26.Controls.Add(Me.chkUserRecord)
        Me.GroupBox26.Controls.Add(Me.chkUserSchedule)
        Me.GroupBox26.Location = New System.Drawing.Point(12, 154)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(203, 148)
        Me.GroupBox26.TabIndex = 6
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "System Operation (Start/Stop)"
        '
        'chkUserPlayback
        '
        Me.chkUserPlayback.AutoSize = True
        Me.chkUserPlayback.Location = New System.Drawing.Point(8, 94)
        Me.chkUserPlayback.Name = "chkUserPlayback"
        Me.chkUserPlayback.Size = New System.Drawing.Size(81, 20)
        Me.chkUserPlayback.TabIndex = 2
        Me.chkUserPlayback.Text = "Playback"
        Me.chkUserPlayback.UseVisualStyleBackColor = True
        '
        'chkUserRecord
        '
        Me.chkUserRecord.AutoSize = True
        Me.chkUserRecord.Location = New System.Drawing.Point(8, 65)
        Me.chkUserRecord.Name = "chkUserRecord"
        Me.chkUserRecord.Size = New System.Drawing.Size(85, 20)
        Me.chkUserRecord.TabIndex = 1
        Me.chkUserRecord.Text = "Recording"
        Me.chkUserRecord.UseVisualStyleBackColor = True
        '
        'chkUserSchedule
        '
        Me.chkUserSchedule.AutoSize = True
        Me.chkUserSchedule.Location = New System.Drawing.Point(8, 36)
        Me.chkUserSchedule.Name = "chkUserSchedule"
        Me.chkUserSchedule.Size = New System.Drawing.Size(91, 20)
        Me.chkUserSchedule.TabIndex = 0
        Me.chkUserSchedule.Text = "Scheduling"
        Me.chkUserSchedule.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.chkUserEMap)
        Me.GroupBox24.Controls.Add(Me.chkUserCamView)
        Me.GroupBox24.Location = New System.Drawing.Point(12, 31)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(203, 105)
        Me.GroupBox24.TabIndex = 5
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "View"
        '
        'chkUserEMap
        '
        Me.chkUserEMap.AutoEllipsis = True
        Me.chkUserEMap.Location = New System.Drawing.Point(8, 52)
        Me.chkUserEMap.Name = "chkUserEMap"
        Me.chkUserEMap.Size = New System.Drawing.Size(189, 20)
        Me.chkUserEMap.TabIndex = 1
        Me.chkUserEMap.Text = "Camera Map Operation"
        Me.chkUserEMap.UseVisualStyleBackColor = True
        '
        'chkUserCamView
        '
        Me.chkUserCamView.AutoEllipsis = True
        Me.chkUserCamView.Location = New System.Drawing.Point(8, 23)
        Me.chkUserCamView.Name = "chkUserCamView"
        Me.chkUserCamView.Size = New System.Drawing.Size(189, 20)
        Me.chkUserCamView.TabIndex = 0
        Me.chkUserCamView.Text = "Multi-Cam View Operation"
        Me.chkUserCamView.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(22, 106)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(60, 16)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "User List"
        '
        'UserList
        '
        Me.UserList.BackColor = System.Drawing.Color.White
        Me.UserList.CheckBoxes = True
        Me.UserList.FullRowSelect = True
        Me.UserList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.UserList.HideSelection = False
        Me.UserList.Location = New System.Drawing.Point(13, 127)
        Me.UserList.Name = "UserList"
        Me.UserList.Size = New System.Drawing.Size(324, 355)
        Me.UserList.TabIndex = 20
        Me.UserList.UseCompatibleStateImageBehavior = False
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.txtAdmPWD1)
        Me.GroupBox22.Controls.Add(Me.Label49)
        Me.GroupBox22.Controls.Add(Me.txtAdmPWD)
        Me.GroupBox22.Controls.Add(Me.Label50)
        Me.GroupBox22.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(324, 85)
        Me.GroupBox22.TabIndex = 6
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Administrator"
        '
        'txtAdmPWD1
        '
        Me.txtAdmPWD1.Location = New System.Drawing.Point(168, 49)
        Me.txtAdmPWD1.MaxLength = 32
        Me.txtAdmPWD1.Name = "txtAdmPWD1"
        Me.txtAdmPWD1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAdmPWD1.Size = New System.Drawing.Size(115, 22)
        Me.txtAdmPWD1.TabIndex = 38
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(9, 52)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(117, 16)
        Me.Label49.TabIndex = 37
        Me.Label49.Text = "Confirm Password:"
        '
        'txtAdmPWD
        '
        Me.txtAdmPWD.Location = New System.Drawing.Point(168, 20)
        Me.txtAdmPWD.MaxLength = 32
        Me.txtAdmPWD.Name = "txtAdmPWD"
        Me.txtAdmPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAdmPWD.Size = New System.Drawing.Size(115, 22)
        Me.txtAdmPWD.TabIndex = 36
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(9, 23)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(69, 16)
        Me.Label50.TabIndex = 35
        Me.Label50.Text = "Password:"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdOK.Location = New System.Drawing.Point(644, 565)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(108, 28)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCancel.Location = New System.Drawing.Point(754, 565)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(108, 28)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(880, 600)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(6, 43)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmConfig"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.grpConfigure.ResumeLayout(False)
        Me.grpConfigure.PerformLayout()
        Me.pnlDetect.ResumeLayout(False)
        Me.pnlDetect.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearch.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picMaskView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GrpSchedule.ResumeLayout(False)
        Me.GrpSchedule.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.grpEvent.ResumeLayout(False)
        Me.grpEvent.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GrpUserInfo.ResumeLayout(False)
        Me.GrpUserInfo.PerformLayout()
        Me.grdCamList.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
