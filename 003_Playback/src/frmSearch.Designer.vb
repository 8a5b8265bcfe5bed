<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkMotion = New System.Windows.Forms.CheckBox
        Me.chkRTC = New System.Windows.Forms.CheckBox
        Me.DTP_ET = New System.Windows.Forms.DateTimePicker
        Me.DTP_ED = New System.Windows.Forms.DateTimePicker
        Me.DTP_BT = New System.Windows.Forms.DateTimePicker
        Me.DTP_BD = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.CamList = New System.Windows.Forms.CheckedListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ListView = New System.Windows.Forms.DataGridView
        Me.cmdUncheck = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.labCount = New System.Windows.Forms.Label
        Me.cmdPlay = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkMotion)
        Me.GroupBox1.Controls.Add(Me.chkRTC)
        Me.GroupBox1.Controls.Add(Me.DTP_ET)
        Me.GroupBox1.Controls.Add(Me.DTP_ED)
        Me.GroupBox1.Controls.Add(Me.DTP_BT)
        Me.GroupBox1.Controls.Add(Me.DTP_BD)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(543, 93)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time Period"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Lime
        Me.Label4.Location = New System.Drawing.Point(363, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 90
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(363, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 20)
        Me.Label3.TabIndex = 89
        '
        'chkMotion
        '
        Me.chkMotion.AutoEllipsis = True
        Me.chkMotion.Checked = True
        Me.chkMotion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMotion.Location = New System.Drawing.Point(401, 53)
        Me.chkMotion.Name = "chkMotion"
        Me.chkMotion.Size = New System.Drawing.Size(136, 20)
        Me.chkMotion.TabIndex = 88
        Me.chkMotion.Text = "Motion Detect"
        Me.chkMotion.UseVisualStyleBackColor = True
        '
        'chkRTC
        '
        Me.chkRTC.AutoEllipsis = True
        Me.chkRTC.Checked = True
        Me.chkRTC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRTC.Location = New System.Drawing.Point(401, 27)
        Me.chkRTC.Name = "chkRTC"
        Me.chkRTC.Size = New System.Drawing.Size(136, 20)
        Me.chkRTC.TabIndex = 87
        Me.chkRTC.Text = "Round Clock"
        Me.chkRTC.UseVisualStyleBackColor = True
        '
        'DTP_ET
        '
        Me.DTP_ET.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DTP_ET.CustomFormat = "HH:mm:ss"
        Me.DTP_ET.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTP_ET.Location = New System.Drawing.Point(234, 55)
        Me.DTP_ET.Name = "DTP_ET"
        Me.DTP_ET.ShowUpDown = True
        Me.DTP_ET.Size = New System.Drawing.Size(116, 22)
        Me.DTP_ET.TabIndex = 86
        '
        'DTP_ED
        '
        Me.DTP_ED.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_ED.Location = New System.Drawing.Point(113, 55)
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
        Me.DTP_BT.Size = New System.Drawing.Size(116, 22)
        Me.DTP_BT.TabIndex = 84
        '
        'DTP_BD
        '
        Me.DTP_BD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_BD.Location = New System.Drawing.Point(113, 26)
        Me.DTP_BD.Name = "DTP_BD"
        Me.DTP_BD.Size = New System.Drawing.Size(108, 22)
        Me.DTP_BD.TabIndex = 83
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Location = New System.Drawing.Point(18, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Stop Time:"
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.Location = New System.Drawing.Point(18, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Start Time:"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(247, 116)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(89, 29)
        Me.cmdSearch.TabIndex = 1
        Me.cmdSearch.Text = "SEARCH"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'CamList
        '
        Me.CamList.FormattingEnabled = True
        Me.CamList.Items.AddRange(New Object() {"Camera 1", "Camera 2", "Camera 3", "Camera 4", "Camera 5"})
        Me.CamList.Location = New System.Drawing.Point(5, 56)
        Me.CamList.Name = "CamList"
        Me.CamList.Size = New System.Drawing.Size(115, 259)
        Me.CamList.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ListView)
        Me.Panel1.Controls.Add(Me.cmdUncheck)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.CamList)
        Me.Panel1.Location = New System.Drawing.Point(16, 156)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(566, 321)
        Me.Panel1.TabIndex = 3
        '
        'ListView
        '
        Me.ListView.AllowUserToAddRows = False
        Me.ListView.AllowUserToDeleteRows = False
        Me.ListView.AllowUserToResizeColumns = False
        Me.ListView.AllowUserToResizeRows = False
        Me.ListView.BackgroundColor = System.Drawing.Color.White
        Me.ListView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ListView.Location = New System.Drawing.Point(123, 3)
        Me.ListView.MultiSelect = False
        Me.ListView.Name = "ListView"
        Me.ListView.ReadOnly = True
        Me.ListView.RowHeadersVisible = False
        Me.ListView.RowTemplate.Height = 24
        Me.ListView.Size = New System.Drawing.Size(440, 312)
        Me.ListView.TabIndex = 31
        '
        'cmdUncheck
        '
        Me.cmdUncheck.Location = New System.Drawing.Point(4, 2)
        Me.cmdUncheck.Name = "cmdUncheck"
        Me.cmdUncheck.Size = New System.Drawing.Size(108, 23)
        Me.cmdUncheck.TabIndex = 10
        Me.cmdUncheck.Text = "Uncheck All"
        Me.cmdUncheck.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(4, 29)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(116, 24)
        Me.Panel2.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 2)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 20)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Camera ID"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(18, 480)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 20)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Checked Count:"
        '
        'labCount
        '
        Me.labCount.Location = New System.Drawing.Point(18, 500)
        Me.labCount.Margin = New System.Windows.Forms.Padding(0)
        Me.labCount.Name = "labCount"
        Me.labCount.Size = New System.Drawing.Size(118, 20)
        Me.labCount.TabIndex = 5
        Me.labCount.Text = "0"
        '
        'cmdPlay
        '
        Me.cmdPlay.Enabled = False
        Me.cmdPlay.Location = New System.Drawing.Point(194, 491)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(89, 29)
        Me.cmdPlay.TabIndex = 6
        Me.cmdPlay.Text = "Play"
        Me.cmdPlay.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(340, 491)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 29)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "000.bmp")
        Me.ImageList1.Images.SetKeyName(1, "001.bmp")
        Me.ImageList1.Images.SetKeyName(2, "002.bmp")
        Me.ImageList1.Images.SetKeyName(3, "003.bmp")
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 532)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPlay)
        Me.Controls.Add(Me.labCount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advance Search Dialog"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents DTP_BT As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_BD As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkMotion As System.Windows.Forms.CheckBox
    Friend WithEvents chkRTC As System.Windows.Forms.CheckBox
    Friend WithEvents DTP_ET As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP_ED As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CamList As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdUncheck As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents labCount As System.Windows.Forms.Label
    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ListView As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
