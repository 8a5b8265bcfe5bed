' Declares the state of a partial Windows Forms configuration window, plus native entry points
' into IPPlugin.dll for connecting to cameras, querying resolution, setting volume and taking
' snapshots. The arrays are declared without bounds, so they stay Nothing until sized elsewhere.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'Windows Form 設計工具所需的
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim chkCam() As CheckBox
    Dim chkCam2() As CheckBox
    ''' <summary>
    ''' Shared, so every frmConfig instance uses this one UdpClient reference.
    ''' </summary>
    Private Shared sclient As System.Net.Sockets.UdpClient
    ''' <summary>
    ''' A two-dimensional grid of flags, with no dimensions fixed here.
    ''' </summary>
    Dim shpWeekTime(,) As Boolean
    Dim m_bMouseDown As Boolean
    Dim posx As Integer
    Dim posy As Integer
    Dim lblHours() As Label
    Dim lblWeek() As Label
    ''' <summary>
    ''' Defaults to 0 until assigned, so anything sized from it is empty before then.
    ''' </summary>
    Dim BLOCKS_PER_DAY As Integer
    Dim SchMode As String
    Dim CamMode As String
    Dim maskstr As String
    Dim MaskAreaData() As Boolean
    Dim theMaskStartX As Integer
    Dim theMaskStartY As Integer
    Dim maskMode As Boolean
    Dim modifyindex As Integer
    Dim maxModelList As Integer
    Dim IC_DeviceModel() As String
    Dim IC_PTZModel() As Integer
    Dim IC_DeviceModels() As String
    Dim frmLoad As Boolean
    Dim SearchAddr As String


#Region "DLL I/O"
    ' IC PLUGIN
    Declare Function VConnect Lib "IPPlugin.dll" (ByVal dwID As Int32, ByVal hDisplay As Int32, ByVal strServerType As String, ByVal strIP As String, ByVal dwPort As Int32, ByVal dwRtspPort As Int32, ByVal strUsername As String, ByVal strPassword As String, ByVal dwVideoInput As Int32, ByVal dwVSize As Int32, ByVal dwQuality As Int32, ByVal dwProtocol As Int32, ByVal bAudio As Int32, ByVal bRecAudio As Int32, ByVal dwDisplayPeriod As Int32, ByVal dwDeblocking As Int32, ByVal hShowWnd As Int32, ByVal PreAlarm As Int32, ByVal dwStream As Int32, ByVal dwSubStream As Int32) As Int32

    Declare Sub VDisconnect Lib "IPPlugin.dll" (ByVal dwID As Int32)

    ''' <summary>
    ''' Width and height come back through the ByRef arguments.
    ''' </summary>
    Declare Sub VGetResolution Lib "IPPlugin.dll" (ByVal dwCamID As Int32, ByRef dwWidth As Int32, ByRef dwHeight As Int32)

    Declare Sub VSetAudioVolume Lib "IPPlugin.dll" (ByVal dwCamID As Int32, ByVal dwVol As Int32)

    Declare Function VGetSnapShot Lib "IPPlugin.dll" (ByVal dwCamID As Int32, ByVal lpBuffer As Int32, ByRef lpdwSize As Int32) As Int32

    ''' <summary>
    ''' Returns a 32-bit value, the form VGetSnapShot's lpBuffer parameter expects.
    ''' </summary>
    Private Declare Function VarPtr Lib "msvbvm60.dll" (ByRef var As Byte) As Int32

#End Region
End Class
