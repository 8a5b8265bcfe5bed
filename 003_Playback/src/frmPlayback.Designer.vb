<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayback
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlayback))
        Me.cmdExit = New System.Windows.Forms.PictureBox()
        Me.cmdSearch = New System.Windows.Forms.PictureBox()
        Me.cmdList = New System.Windows.Forms.PictureBox()
        Me.cmdImageprocess = New System.Windows.Forms.PictureBox()
        Me.cmdFirst = New System.Windows.Forms.PictureBox()
        Me.cmdPrev = New System.Windows.Forms.PictureBox()
        Me.cmdStop = New System.Windows.Forms.PictureBox()
        Me.cmdPlay = New System.Windows.Forms.PictureBox()
        Me.cmdPause = New System.Windows.Forms.PictureBox()
        Me.cmdNext = New System.Windows.Forms.PictureBox()
        Me.cmdLast = New System.Windows.Forms.PictureBox()
        Me.cmdSpeeddown = New System.Windows.Forms.PictureBox()
        Me.cmdSpeedup = New System.Windows.Forms.PictureBox()
        Me.cmdZoomin = New System.Windows.Forms.PictureBox()
        Me.pnlFly = New System.Windows.Forms.Panel()
        Me.flythumb = New System.Windows.Forms.PictureBox()
        Me.cmdZoomout = New System.Windows.Forms.PictureBox()
        Me.pnlSpeedbg = New System.Windows.Forms.Panel()
        Me.labSpeed = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.pnlTime = New System.Windows.Forms.Panel()
        Me.labTime = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlPlayback = New System.Windows.Forms.Panel()
        Me.WMP1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.labStatus = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdImageprocess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSpeeddown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSpeedup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdZoomin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFly.SuspendLayout()
        CType(Me.flythumb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdZoomout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSpeedbg.SuspendLayout()
        Me.pnlTime.SuspendLayout()
        Me.pnlPlayback.SuspendLayout()
        CType(Me.WMP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Transparent
        Me.cmdExit.Location = New System.Drawing.Point(5, 5)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(35, 31)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.TabStop = False
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.Color.Transparent
        Me.cmdSearch.Location = New System.Drawing.Point(916, 332)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(82, 31)
        Me.cmdSearch.TabIndex = 2
        Me.cmdSearch.TabStop = False
        '
        'cmdList
        '
        Me.cmdList.BackColor = System.Drawing.Color.Transparent
        Me.cmdList.Location = New System.Drawing.Point(916, 367)
        Me.cmdList.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.Size = New System.Drawing.Size(82, 30)
        Me.cmdList.TabIndex = 3
        Me.cmdList.TabStop = False
        '
        'cmdImageprocess
        '
        Me.cmdImageprocess.BackColor = System.Drawing.Color.Transparent
        Me.cmdImageprocess.Location = New System.Drawing.Point(916, 402)
        Me.cmdImageprocess.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdImageprocess.Name = "cmdImageprocess"
        Me.cmdImageprocess.Size = New System.Drawing.Size(82, 33)
        Me.cmdImageprocess.TabIndex = 4
        Me.cmdImageprocess.TabStop = False
        '
        'cmdFirst
        '
        Me.cmdFirst.BackColor = System.Drawing.Color.Transparent
        Me.cmdFirst.Location = New System.Drawing.Point(260, 677)
        Me.cmdFirst.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(60, 66)
        Me.cmdFirst.TabIndex = 5
        Me.cmdFirst.TabStop = False
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrev.Location = New System.Drawing.Point(320, 677)
        Me.cmdPrev.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(59, 66)
        Me.cmdPrev.TabIndex = 6
        Me.cmdPrev.TabStop = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Transparent
        Me.cmdStop.Location = New System.Drawing.Point(379, 677)
        Me.cmdStop.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(59, 66)
        Me.cmdStop.TabIndex = 7
        Me.cmdStop.TabStop = False
        '
        'cmdPlay
        '
        Me.cmdPlay.BackColor = System.Drawing.Color.Transparent
        Me.cmdPlay.Location = New System.Drawing.Point(438, 677)
        Me.cmdPlay.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(60, 66)
        Me.cmdPlay.TabIndex = 8
        Me.cmdPlay.TabStop = False
        '
        'cmdPause
        '
        Me.cmdPause.BackColor = System.Drawing.Color.Transparent
        Me.cmdPause.Location = New System.Drawing.Point(498, 677)
        Me.cmdPause.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdPause.Name = "cmdPause"
        Me.cmdPause.Size = New System.Drawing.Size(59, 66)
        Me.cmdPause.TabIndex = 9
        Me.cmdPause.TabStop = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.Color.Transparent
        Me.cmdNext.Location = New System.Drawing.Point(558, 677)
        Me.cmdNext.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(61, 66)
        Me.cmdNext.TabIndex = 10
        Me.cmdNext.TabStop = False
        '
        'cmdLast
        '
        Me.cmdLast.BackColor = System.Drawing.Color.Transparent
        Me.cmdLast.Location = New System.Drawing.Point(619, 677)
        Me.cmdLast.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(58, 66)
        Me.cmdLast.TabIndex = 11
        Me.cmdLast.TabStop = False
        '
        'cmdSpeeddown
        '
        Me.cmdSpeeddown.BackColor = System.Drawing.Color.Transparent
        Me.cmdSpeeddown.Location = New System.Drawing.Point(907, 495)
        Me.cmdSpeeddown.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSpeeddown.Name = "cmdSpeeddown"
        Me.cmdSpeeddown.Size = New System.Drawing.Size(47, 95)
        Me.cmdSpeeddown.TabIndex = 12
        Me.cmdSpeeddown.TabStop = False
        '
        'cmdSpeedup
        '
        Me.cmdSpeedup.BackColor = System.Drawing.Color.Transparent
        Me.cmdSpeedup.Location = New System.Drawing.Point(954, 495)
        Me.cmdSpeedup.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSpeedup.Name = "cmdSpeedup"
        Me.cmdSpeedup.Size = New System.Drawing.Size(48, 95)
        Me.cmdSpeedup.TabIndex = 13
        Me.cmdSpeedup.TabStop = False
        '
        'cmdZoomin
        '
        Me.cmdZoomin.BackColor = System.Drawing.Color.Transparent
        Me.cmdZoomin.Location = New System.Drawing.Point(900, 183)
        Me.cmdZoomin.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdZoomin.Name = "cmdZoomin"
        Me.cmdZoomin.Size = New System.Drawing.Size(54, 40)
        Me.cmdZoomin.TabIndex = 14
        Me.cmdZoomin.TabStop = False
        '
        'pnlFly
        '
        Me.pnlFly.Controls.Add(Me.flythumb)
        Me.pnlFly.Location = New System.Drawing.Point(201, 649)
        Me.pnlFly.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFly.Name = "pnlFly"
        Me.pnlFly.Size = New System.Drawing.Size(522, 20)
        Me.pnlFly.TabIndex = 18
        '
        'flythumb
        '
        Me.flythumb.Location = New System.Drawing.Point(5, 5)
        Me.flythumb.Name = "flythumb"
        Me.flythumb.Size = New System.Drawing.Size(17, 12)
        Me.flythumb.TabIndex = 18
        Me.flythumb.TabStop = False
        '
        'cmdZoomout
        '
        Me.cmdZoomout.BackColor = System.Drawing.Color.Transparent
        Me.cmdZoomout.Location = New System.Drawing.Point(954, 183)
        Me.cmdZoomout.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdZoomout.Name = "cmdZoomout"
        Me.cmdZoomout.Size = New System.Drawing.Size(55, 40)
        Me.cmdZoomout.TabIndex = 19
        Me.cmdZoomout.TabStop = False
        '
        'pnlSpeedbg
        '
        Me.pnlSpeedbg.BackColor = System.Drawing.Color.Transparent
        Me.pnlSpeedbg.Controls.Add(Me.labSpeed)
        Me.pnlSpeedbg.Location = New System.Drawing.Point(920, 598)
        Me.pnlSpeedbg.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSpeedbg.Name = "pnlSpeedbg"
        Me.pnlSpeedbg.Size = New System.Drawing.Size(68, 27)
        Me.pnlSpeedbg.TabIndex = 20
        '
        'labSpeed
        '
        Me.labSpeed.BackColor = System.Drawing.Color.Transparent
        Me.labSpeed.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSpeed.ForeColor = System.Drawing.Color.White
        Me.labSpeed.Location = New System.Drawing.Point(12, 4)
        Me.labSpeed.Margin = New System.Windows.Forms.Padding(0)
        Me.labSpeed.Name = "labSpeed"
        Me.labSpeed.Size = New System.Drawing.Size(47, 20)
        Me.labSpeed.TabIndex = 0
        Me.labSpeed.Text = "x1"
        Me.labSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlStatus
        '
        Me.pnlStatus.BackColor = System.Drawing.Color.Transparent
        Me.pnlStatus.Location = New System.Drawing.Point(900, 155)
        Me.pnlStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(109, 28)
        Me.pnlStatus.TabIndex = 21
        '
        'pnlTime
        '
        Me.pnlTime.BackColor = System.Drawing.Color.Transparent
        Me.pnlTime.Controls.Add(Me.labTime)
        Me.pnlTime.Location = New System.Drawing.Point(900, 128)
        Me.pnlTime.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(109, 27)
        Me.pnlTime.TabIndex = 22
        '
        'labTime
        '
        Me.labTime.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labTime.Location = New System.Drawing.Point(10, 4)
        Me.labTime.Name = "labTime"
        Me.labTime.Size = New System.Drawing.Size(90, 20)
        Me.labTime.TabIndex = 0
        Me.labTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'pnlPlayback
        '
        Me.pnlPlayback.BackColor = System.Drawing.Color.White
        Me.pnlPlayback.Controls.Add(Me.WMP1)
        Me.pnlPlayback.Location = New System.Drawing.Point(6, 43)
        Me.pnlPlayback.Name = "pnlPlayback"
        Me.pnlPlayback.Size = New System.Drawing.Size(880, 600)
        Me.pnlPlayback.TabIndex = 23
        Me.pnlPlayback.Visible = False
        '
        'WMP1
        '
        Me.WMP1.Enabled = True
        Me.WMP1.Location = New System.Drawing.Point(7, 7)
        Me.WMP1.Name = "WMP1"
        Me.WMP1.OcxState = CType(resources.GetObject("WMP1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WMP1.Size = New System.Drawing.Size(430, 290)
        Me.WMP1.TabIndex = 0
        '
        'labStatus
        '
        Me.labStatus.BackColor = System.Drawing.Color.Transparent
        Me.labStatus.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labStatus.ForeColor = System.Drawing.Color.White
        Me.labStatus.Location = New System.Drawing.Point(910, 229)
        Me.labStatus.Name = "labStatus"
        Me.labStatus.Size = New System.Drawing.Size(90, 20)
        Me.labStatus.TabIndex = 24
        Me.labStatus.Text = "Play"
        Me.labStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPlayback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1024, 750)
        Me.Controls.Add(Me.labStatus)
        Me.Controls.Add(Me.pnlPlayback)
        Me.Controls.Add(Me.pnlTime)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlSpeedbg)
        Me.Controls.Add(Me.cmdZoomout)
        Me.Controls.Add(Me.pnlFly)
        Me.Controls.Add(Me.cmdZoomin)
        Me.Controls.Add(Me.cmdSpeedup)
        Me.Controls.Add(Me.cmdSpeeddown)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPause)
        Me.Controls.Add(Me.cmdPlay)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdFirst)
        Me.Controls.Add(Me.cmdImageprocess)
        Me.Controls.Add(Me.cmdList)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdExit)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmPlayback"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Playback"
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdImageprocess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFirst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPrev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSpeeddown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSpeedup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdZoomin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFly.ResumeLayout(False)
        CType(Me.flythumb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdZoomout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSpeedbg.ResumeLayout(False)
        Me.pnlTime.ResumeLayout(False)
        Me.pnlPlayback.ResumeLayout(False)
        CType(Me.WMP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdExit As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSearch As System.Windows.Forms.PictureBox
    Friend WithEvents cmdList As System.Windows.Forms.PictureBox
    Friend WithEvents cmdImageprocess As System.Windows.Forms.PictureBox
    Friend WithEvents cmdFirst As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPrev As System.Windows.Forms.PictureBox
    Friend WithEvents cmdStop As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPlay As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPause As System.Windows.Forms.PictureBox
    Friend WithEvents cmdNext As System.Windows.Forms.PictureBox
    Friend WithEvents cmdLast As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSpeeddown As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSpeedup As System.Windows.Forms.PictureBox
    Friend WithEvents cmdZoomin As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFly As System.Windows.Forms.Panel
    Friend WithEvents flythumb As System.Windows.Forms.PictureBox
    Friend WithEvents cmdZoomout As System.Windows.Forms.PictureBox
    Friend WithEvents pnlSpeedbg As System.Windows.Forms.Panel
    Friend WithEvents labSpeed As System.Windows.Forms.Label
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents pnlTime As System.Windows.Forms.Panel
    Friend WithEvents labTime As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlPlayback As System.Windows.Forms.Panel
    Friend WithEvents WMP1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents labStatus As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
