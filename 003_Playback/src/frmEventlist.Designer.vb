<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventlist
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DTP_ET = New System.Windows.Forms.DateTimePicker
        Me.DTP_ED = New System.Windows.Forms.DateTimePicker
        Me.DTP_BT = New System.Windows.Forms.DateTimePicker
        Me.DTP_BD = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkMotion = New System.Windows.Forms.CheckBox
        Me.chkRTC = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.pnlCamera = New System.Windows.Forms.Panel
        Me.CameraList = New System.Windows.Forms.ListView
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPlay = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(148, 256)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(89, 29)
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = "Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DTP_ET)
        Me.GroupBox1.Controls.Add(Me.DTP_ED)
        Me.GroupBox1.Controls.Add(Me.DTP_BT)
        Me.GroupBox1.Controls.Add(Me.DTP_BD)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 93)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time Period"
        '
        'DTP_ET
        '
        Me.DTP_ET.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DTP_ET.CustomFormat = "HH:mm:ss"
        Me.DTP_ET.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_ET.Location = New System.Drawing.Point(234, 55)
        Me.DTP_ET.Name = "DTP_ET"
        Me.DTP_ET.ShowUpDown = True
        Me.DTP_ET.Size = New System.Drawing.Size(98, 22)
        Me.DTP_ET.TabIndex = 86
        '
        'DTP_ED
        '
        Me.DTP_ED.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_ED.Location = New System.Drawing.Point(108, 55)
        Me.DTP_ED.Name = "DTP_ED"
        Me.DTP_ED.Size = New System.Drawing.Size(108, 22)
        Me.DTP_ED.TabIndex = 85
        '
        'DTP_BT
        '
        Me.DTP_BT.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DTP_BT.CustomFormat = "HH:mm:ss"
        Me.DTP_BT.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_BT.Location = New System.Drawing.Point(234, 26)
        Me.DTP_BT.Name = "DTP_BT"
        Me.DTP_BT.ShowUpDown = True
        Me.DTP_BT.Size = New System.Drawing.Size(98, 22)
        Me.DTP_BT.TabIndex = 84
        '
        'DTP_BD
        '
        Me.DTP_BD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_BD.Location = New System.Drawing.Point(108, 26)
        Me.DTP_BD.Name = "DTP_BD"
        Me.DTP_BD.Size = New System.Drawing.Size(108, 22)
        Me.DTP_BD.TabIndex = 83
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(18, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Stop Time:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Start Time:"
        '
        'chkMotion
        '
        Me.chkMotion.AutoSize = True
        Me.chkMotion.Checked = True
        Me.chkMotion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMotion.Location = New System.Drawing.Point(177, 22)
        Me.chkMotion.Name = "chkMotion"
        Me.chkMotion.Size = New System.Drawing.Size(108, 20)
        Me.chkMotion.TabIndex = 88
        Me.chkMotion.Text = "Motion Detect"
        Me.chkMotion.UseVisualStyleBackColor = True
        '
        'chkRTC
        '
        Me.chkRTC.AutoSize = True
        Me.chkRTC.Checked = True
        Me.chkRTC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRTC.Location = New System.Drawing.Point(21, 22)
        Me.chkRTC.Name = "chkRTC"
        Me.chkRTC.Size = New System.Drawing.Size(101, 20)
        Me.chkRTC.TabIndex = 87
        Me.chkRTC.Text = "Round Clock"
        Me.chkRTC.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAll)
        Me.GroupBox2.Controls.Add(Me.cmdNext)
        Me.GroupBox2.Controls.Add(Me.cmdPrev)
        Me.GroupBox2.Controls.Add(Me.pnlCamera)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(375, 87)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Camera"
        '
        'chkAll
        '
        Me.chkAll.AutoEllipsis = True
        Me.chkAll.Location = New System.Drawing.Point(233, 0)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(139, 20)
        Me.chkAll.TabIndex = 3
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.Location = New System.Drawing.Point(131, 0)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(24, 21)
        Me.cmdNext.TabIndex = 2
        Me.cmdNext.Text = ">"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrev.Location = New System.Drawing.Point(107, 0)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(24, 21)
        Me.cmdPrev.TabIndex = 1
        Me.cmdPrev.Text = "<"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'pnlCamera
        '
        Me.pnlCamera.Location = New System.Drawing.Point(14, 20)
        Me.pnlCamera.Name = "pnlCamera"
        Me.pnlCamera.Size = New System.Drawing.Size(345, 62)
        Me.pnlCamera.TabIndex = 0
        '
        'CameraList
        '
        Me.CameraList.BackColor = System.Drawing.Color.White
        Me.CameraList.CheckBoxes = True
        Me.CameraList.FullRowSelect = True
        Me.CameraList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.CameraList.HideSelection = False
        Me.CameraList.Location = New System.Drawing.Point(10, 291)
        Me.CameraList.Name = "CameraList"
        Me.CameraList.Size = New System.Drawing.Size(375, 239)
        Me.CameraList.TabIndex = 9
        Me.CameraList.UseCompatibleStateImageBehavior = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(229, 541)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 29)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdPlay
        '
        Me.cmdPlay.Enabled = False
        Me.cmdPlay.Location = New System.Drawing.Point(83, 541)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(89, 29)
        Me.cmdPlay.TabIndex = 10
        Me.cmdPlay.Text = "Play"
        Me.cmdPlay.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkMotion)
        Me.GroupBox3.Controls.Add(Me.chkRTC)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 107)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(376, 54)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Recording Mode"
        '
        'frmEventlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 582)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPlay)
        Me.Controls.Add(Me.CameraList)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEventlist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Event List"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMotion As System.Windows.Forms.CheckBox
    Friend WithEvents chkRTC As System.Windows.Forms.CheckBox
    Friend WithEvents DTP_ET As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_ED As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_BT As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_BD As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents pnlCamera As System.Windows.Forms.Panel
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents CameraList As System.Windows.Forms.ListView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
