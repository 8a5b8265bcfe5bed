Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSnap As System.Windows.Forms.PictureBox
    Friend WithEvents cmdEMap As System.Windows.Forms.PictureBox
    Friend WithEvents cmdConfig As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPlayBack As System.Windows.Forms.PictureBox
    Friend WithEvents cmdRec As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSCH As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents labTime As System.Windows.Forms.Label
    Friend WithEvents labRec As System.Windows.Forms.Label
    Friend WithEvents labStorage As System.Windows.Forms.Label
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents labDate As System.Windows.Forms.Label
    Friend WithEvents PTZHome As System.Windows.Forms.PictureBox
    Friend WithEvents PTZUP As System.Windows.Forms.PictureBox
    Friend WithEvents PTZLeftUp As System.Windows.Forms.PictureBox
    Friend WithEvents PTZRightUp As System.Windows.Forms.PictureBox
    Friend WithEvents PTZLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PTZRight As System.Windows.Forms.PictureBox
    Friend WithEvents PTZRightDown As System.Windows.Forms.PictureBox
    Friend WithEvents PTZDown As System.Windows.Forms.PictureBox
    Friend WithEvents PTZLeftDown As System.Windows.Forms.PictureBox
    Friend WithEvents PTZSpeed As System.Windows.Forms.PictureBox
    Friend WithEvents Split01 As System.Windows.Forms.PictureBox
    Friend WithEvents Split04 As System.Windows.Forms.PictureBox
    Friend WithEvents Split06 As System.Windows.Forms.PictureBox
    Friend WithEvents Split08 As System.Windows.Forms.PictureBox
End Class
