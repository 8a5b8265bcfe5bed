<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPBSnapshot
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
        Me.picSnapshot = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.cmdGray = New System.Windows.Forms.Button
        Me.cmdSharpness = New System.Windows.Forms.Button
        Me.cmdSoft = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labSharpness = New System.Windows.Forms.Label
        Me.labSoften = New System.Windows.Forms.Label
        CType(Me.picSnapshot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSnapshot
        '
        Me.picSnapshot.Location = New System.Drawing.Point(1, 313)
        Me.picSnapshot.Margin = New System.Windows.Forms.Padding(0)
        Me.picSnapshot.Name = "picSnapshot"
        Me.picSnapshot.Size = New System.Drawing.Size(320, 240)
        Me.picSnapshot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSnapshot.TabIndex = 7
        Me.picSnapshot.TabStop = False
        Me.picSnapshot.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(360, 270)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(87, 30)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Text = "Cancel"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDownload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDownload.Location = New System.Drawing.Point(95, 270)
        Me.cmdDownload.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(102, 30)
        Me.cmdDownload.TabIndex = 8
        Me.cmdDownload.Text = "Save as..."
        Me.cmdDownload.UseVisualStyleBackColor = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(235, 270)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(87, 30)
        Me.cmdPrint.TabIndex = 10
        Me.cmdPrint.Text = "Print..."
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(495, 270)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(87, 30)
        Me.cmdReset.TabIndex = 11
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(335, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 24)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Brightness"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(335, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 24)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Contrast"
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(407, 47)
        Me.TrackBar1.Maximum = 200
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(203, 45)
        Me.TrackBar1.SmallChange = 10
        Me.TrackBar1.TabIndex = 14
        Me.TrackBar1.TickFrequency = 0
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar1.Value = 100
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(416, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(210, 24)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "-100               0                 100"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(616, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 24)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(616, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 24)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(416, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(210, 24)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "-100               0                 100"
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(407, 110)
        Me.TrackBar2.Maximum = 200
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(203, 45)
        Me.TrackBar2.SmallChange = 10
        Me.TrackBar2.TabIndex = 17
        Me.TrackBar2.TickFrequency = 0
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBar2.Value = 100
        '
        'cmdGray
        '
        Me.cmdGray.Location = New System.Drawing.Point(349, 182)
        Me.cmdGray.Name = "cmdGray"
        Me.cmdGray.Size = New System.Drawing.Size(92, 30)
        Me.cmdGray.TabIndex = 20
        Me.cmdGray.Text = "Gray Scale"
        Me.cmdGray.UseVisualStyleBackColor = True
        '
        'cmdSharpness
        '
        Me.cmdSharpness.Location = New System.Drawing.Point(456, 182)
        Me.cmdSharpness.Name = "cmdSharpness"
        Me.cmdSharpness.Size = New System.Drawing.Size(92, 30)
        Me.cmdSharpness.TabIndex = 21
        Me.cmdSharpness.Text = "Sharpness"
        Me.cmdSharpness.UseVisualStyleBackColor = True
        '
        'cmdSoft
        '
        Me.cmdSoft.Location = New System.Drawing.Point(561, 182)
        Me.cmdSoft.Name = "cmdSoft"
        Me.cmdSoft.Size = New System.Drawing.Size(92, 30)
        Me.cmdSoft.TabIndex = 22
        Me.cmdSoft.Text = "Soften"
        Me.cmdSoft.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(320, 240)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'labSharpness
        '
        Me.labSharpness.Location = New System.Drawing.Point(487, 215)
        Me.labSharpness.Name = "labSharpness"
        Me.labSharpness.Size = New System.Drawing.Size(52, 24)
        Me.labSharpness.TabIndex = 24
        Me.labSharpness.Text = "100%"
        '
        'labSoften
        '
        Me.labSoften.Location = New System.Drawing.Point(589, 215)
        Me.labSoften.Name = "labSoften"
        Me.labSoften.Size = New System.Drawing.Size(52, 24)
        Me.labSoften.TabIndex = 25
        Me.labSoften.Text = "100%"
        '
        'frmPBSnapshot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(674, 327)
        Me.Controls.Add(Me.labSoften)
        Me.Controls.Add(Me.labSharpness)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdSoft)
        Me.Controls.Add(Me.cmdSharpness)
        Me.Controls.Add(Me.cmdGray)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.picSnapshot)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPBSnapshot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Processing"
        CType(Me.picSnapshot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picSnapshot As System.Windows.Forms.PictureBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents cmdGray As System.Windows.Forms.Button
    Friend WithEvents cmdSharpness As System.Windows.Forms.Button
    Friend WithEvents cmdSoft As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labSharpness As System.Windows.Forms.Label
    Friend WithEvents labSoften As System.Windows.Forms.Label
End Class
