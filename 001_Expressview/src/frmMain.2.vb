Imports System.IO.Ports
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

End Class
