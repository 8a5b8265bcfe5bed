Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkUserEMap As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserCamView As System.Windows.Forms.CheckBox
    Friend WithEvents grdCamList As System.Windows.Forms.GroupBox
    Friend WithEvents txtPWD2 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtPWD1 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUserPlayback As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserRecord As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserSchedule As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSaveUser As System.Windows.Forms.Button
    Friend WithEvents cmdSelectNono As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents fraWeekTime As System.Windows.Forms.Panel
    Friend WithEvents PeriodList As System.Windows.Forms.ListBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents labTotalSpace As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents picMaskView As System.Windows.Forms.PictureBox
    Friend WithEvents shpMaskOP As System.Windows.Forms.Label
    Friend WithEvents pnlDetect As System.Windows.Forms.Panel
    Friend WithEvents chkPTZ As System.Windows.Forms.CheckBox
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents labLanguage As System.Windows.Forms.Label
End Class
