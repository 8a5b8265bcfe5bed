' Saves every page of the configuration dialog when OK is clicked. After a confirmation and a
' chain of input checks, it writes host, storage, camera, mail, schedule, alarm, user and
' administrator settings into a set of ini-style files under DBPath. A single path variable is
' repointed at each file in turn, so each block of writes goes to the file named just before it.
' Besides the files, it copies camera fields and several options into shared globals such as the
' dev1_ arrays, CaptionMode, RetryCount, syslang, nowChan, EmailSec and LoginPWD. It also
' registers or removes a scheduled task through an elevated cmd.exe, and finally sets ConfigSave
' and closes the form.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Collections.Generic

Partial Public Class frmConfig
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any failed check returns before the wait cursor is set or any file is touched, focusing the
    ''' offending box where one is named. Only after all checks pass are the writes done, in the
    ''' order .ini (with .map), .smt, .sch, Alarm.ini, udat.usr and then ua.bin.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim c As String
        Dim strIniPath, strMapPath As String
        Dim i As Integer
        Dim ivallist() As Long
        Dim temp() As String
        Dim ividx As Integer
        Dim ii As Integer
		
        Dim TaskCmd, AutoRunCmd As String

        If MsgBox(GL("IDS_OPTS_MSG_DOOK1", "Are you sure to save and exit?"), MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' Both password boxes are compared after trimming, so leading or trailing spaces never
        ' cause a mismatch, and the same trimmed value is what ends up in ua.bin.
        If Not Trim(Me.txtAdmPWD.Text) = Trim(Me.txtAdmPWD1.Text) Then
            MsgBox(GL("IDS_OPTS_MSG_DOOK2", "Administrator's password are not consistence"), MsgBoxStyle.Information)
            Me.txtAdmPWD1.Focus()
            Exit Sub
        End If

        'check the space size is numeric
        If Not IsNumeric(Me.txtSafeSpace.Text) Then
            MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
            Me.txtSafeSpace.Focus()
            Exit Sub
        End If
        If Not IsNumeric(Me.txtRetry.Text) Then
            MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
            Me.txtRetry.Focus()
            Exit Sub
        End If
        ' IsNumeric passed above, so CInt here does not fail on text, and zero or negative retry
        ' counts are turned back with the same numeric message.
        If CInt(Me.txtRetry.Text) <= 0 Then
            MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
            Me.txtRetry.Focus()
            Exit Sub
        End If

        If Not IsNumeric(Me.txtScanTime.Text) Then
            MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
            Me.txtScanTime.Focus()
            Exit Sub
        End If
        If CInt(Me.txtScanTime.Text) <= 0 Then
            MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
            Me.txtScanTime.Focus()
            Exit Sub
        End If

        ' The SMTP port is optional: an empty box skips both checks, and an empty Port is then
        ' written to the .smt file.
        If Not (txtSMTPPort.Text = "") Then
            If Not IsNumeric(Me.txtSMTPPort.Text) Then
                MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
                Me.txtSMTPPort.Focus()
                Exit Sub
            End If
            If CInt(Me.txtSMTPPort.Text) <= 0 Then
                MsgBox(GL("IDS_COM_MSG_MUSTBENUMBERIC", "It should be numberic!"), MsgBoxStyle.Information)
                Me.txtSMTPPort.Focus()
                Exit Sub
            End If
        End If

        ' Auto-login is only checked when a login ID is given. The ID admin must carry the
        ' administrator password typed on this form, and any other ID must match a user row on
        ' both column 0 (ID) and column 5 (password), with the first match winning.
        If Not (txtLoginID.Text = "") Then

            If txtLoginID.Text = "admin" Then
                If Not (txtLoginPwd.Text = txtAdmPWD.Text) Then
                    MsgBox(GL("IDS_OPTS_MSG_DOOK3", "Please assign a legal account for auto-login"), MsgBoxStyle.Critical)
                    Me.txtLoginPwd.Focus()
                    Exit Sub
                End If
            Else
                Dim finduser As Boolean = False
                For ii = 0 To UserList.Items.Count - 1
                    If (txtLoginID.Text = UserList.Items(ii).SubItems(0).Text) And (txtLoginPwd.Text = UserList.Items(ii).SubItems(5).Text) Then
                        finduser = True
                        Exit For
                    End If
                Next
                ' Unlike the admin branch, this failure does not move focus.
                If (Not finduser) Then
                    MsgBox(GL("IDS_OPTS_MSG_DOOK3", "Please assign a legal account for auto-login"), MsgBoxStyle.Critical)
                    Exit Sub
                End If
            End If
        End If

        Me.Cursor = Cursors.WaitCursor

        'Start to save configuration
        'Host .. Write to Ini
        strIniPath = DBPath + "\" + Application.ProductName & ".ini"

        Call IniFile.WriteIni(strIniPath, "Host", "Name", Trim(txtHostName.Text))

        'AutoRun
        TaskCmd = ""
        AutoRunCmd = ""

        ' Checking autorun first calls Genxmlfile and then builds a create command from task.xml,
        ' so the XML must exist before schtasks runs. Unchecking builds a delete command instead,
        ' where /F suppresses the confirmation prompt.
        If (chkAutoRun.Checked = True) Then
          Call IniFile.WriteIni(strIniPath, "Host", "AutoRun", "1")

          AutoRunCmd = ""
          Genxmlfile()
          TaskCmd = "schtasks /create /tn ""BRIROVAN"" /XML task.xml"

        Else
          Call IniFile.WriteIni(strIniPath, "Host", "AutoRun", "0")
          TaskCmd = "schtasks /Delete /tn BRIROVAN /F"
        End If


        If (TaskCmd <> "") Then
           
            ' Verb runas only applies because UseShellExecute is True, so cmd.exe is started
            ' elevated and may raise an elevation prompt. Errors from Process.Start, such as a
            ' declined prompt, are swallowed here, and the process is not waited on.
            Dim ps As Process = Nothing
            Dim info As New ProcessStartInfo

            info.FileName = "cmd.exe"
            info.Verb = "runas"
            info.Arguments = ""
            info.Arguments = "/c " & TaskCmd

            info.WindowStyle = ProcessWindowStyle.Hidden
            info.UseShellExecute = True

            Try

                ps = Process.Start(info)
            Catch ex As Exception


            End Try


        End If

        If (AutoRunCmd <> "") Then
            
            Dim ps As Process = Nothing
            Dim info As New ProcessStartInfo

            info.FileName = "cmd.exe"
            info.Verb = "runas"
            info.Arguments = ""
            info.Arguments = "/c " & AutoRunCmd

            info.WindowStyle = ProcessWindowStyle.Hidden
            info.UseShellExecute = True

            Try

                ps = Process.Start(info)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
    
            Threading.Thread.Sleep(1000)

        End If

   
        ' Starts the same schtasks command again with the same elevated settings; this time a
        ' launch error is shown to the user instead of being swallowed.
        If (TaskCmd <> "") Then


            Dim ps As Process = Nothing
            Dim info As New ProcessStartInfo

            info.FileName = "cmd.exe"
            info.Verb = "runas"
            info.Arguments = ""
            info.Arguments = "/c " & TaskCmd

            info.WindowStyle = ProcessWindowStyle.Hidden
            info.UseShellExecute = True

            Try

                ps = Process.Start(info)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        End If



        'Starup minimized
        If chkStartMin.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "StartMin", "1")
        Else
            Call IniFile.WriteIni(strIniPath, "Host", "StartMin", "0")
        End If

        'Auto recover
        If chkAutoRec.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "AutoRec", "1")
        Else
            Call IniFile.WriteIni(strIniPath, "Host", "AutoRec", "0")
        End If

        ' CaptionMode and the Caption key change only for the checked radio button; if none is
        ' checked, both keep their previous values.
        If RBCaption0.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "Caption", "0")
            CaptionMode = 0
        End If
        If RBCaption1.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "Caption", "1")
            CaptionMode = 1
        End If
        If RBCaption2.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "Caption", "2")
            CaptionMode = 2
        End If

        'Autolog name
        Call IniFile.WriteIni(strIniPath, "Host", "AutoLoginName", Trim(txtLoginID.Text))

        'Autolog password
        Call IniFile.WriteIni(strIniPath, "Host", "AutoLoginPasswd", EnCrypt(txtLoginPwd.Text))

        'AutoLoginFullScreen
        If chkFullScreen.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "AutoLoginFullScreen", "1")
        Else
            Call IniFile.WriteIni(strIniPath, "Host", "AutoLoginFullScreen", "0")
        End If


        'Scan time (sec)
        Call IniFile.WriteIni(strIniPath, "Host", "Scan", Trim(txtScanTime.Text))

        'Retry counter
        If RBConn2.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Host", "Retry", "-1")
            RetryCount = -1
        End If
        If RBConn1.Checked = True Then
            If Trim(txtRetry.Text) = "" Then
                Call IniFile.WriteIni(strIniPath, "Host", "Retry", CStr(3))
                RetryCount = 3
            Else
                Call IniFile.WriteIni(strIniPath, "Host", "Retry", Trim(CStr(txtRetry.Text)))
                RetryCount = CInt(txtRetry.Text)
            End If

        End If

        'Snapshot path
        Call IniFile.WriteIni(strIniPath, "Host", "LocSnapshot", Trim(txtSnapshotPath.Text))

        'GUI language
        Select Case cboLanguage.SelectedIndex
            Case 0
                syslang = "EN"
            Case 1
                syslang = "TC"
            Case 2
                syslang = "SC"
            Case 3
                syslang = "JPN"
            Case 4
                syslang = "GEM"
            Case Else
                syslang = "EN"
        End Select
        Call IniFile.WriteIni(strIniPath, "Host", "Syslang", syslang)

        '================================================================On_save_host
        'Locaton ... Write to Ini
        'update count
        Call IniFile.WriteIni(strIniPath, "Location", "Count", CStr(Me.PathList.Items.Count))

        'recycle flag 
        If chkRecycle.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "Location", "Recycle", "1")
        Else
            Call IniFile.WriteIni(strIniPath, "Location", "Recycle", "0")
        End If

        'update alarm free space
        Call IniFile.WriteIni(strIniPath, "Location", "AlarmSpace", Trim(txtAlarmSpace.Text))

        'update paths
        For i = 0 To Me.PathList.Items.Count - 1
            Call IniFile.WriteIni(strIniPath, "Location", "Path" & CStr(i), Me.PathList.Items(i).SubItems(0).Text)
            ' Column 3 must contain " MB", and only the text before it is kept: "500 MB" gives
            ' InStr 4 and Mid(text, 1, 3) = "500". Without " MB", InStr returns 0, the length
            ' becomes -1 and Mid throws, stopping the save part way.
            Call IniFile.WriteIni(strIniPath, "Location", "SafeSpace" & CStr(i), Mid(Me.PathList.Items(i).SubItems(3).Text, 1, InStr(Me.PathList.Items(i).SubItems(3).Text, " MB") - 1))
        Next i
        '================================================================On_save_host

        'Setup Camera count
        Call IniFile.WriteIni(strIniPath, "Camera", "Count", CStr(Me.CameraList.Items.Count))

        ' Each camera row i becomes section C<i> and is mirrored into the dev1_ arrays at index i,
        ' so those arrays must hold at least as many entries as CameraList has rows. Columns used
        ' are 1 name, 2 IP, 3 port, 4 server type, 5 RTSP port, 6 user, 7 password, 8 stream, 9
        ' audio, 10 record audio, 11 PTZ and 12 model ID.
        For i = 0 To Me.CameraList.Items.Count - 1

            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Name", CameraList.Items(i).SubItems(1).Text)

            ' User, password and server type pass through EnCrypt in the file, while the dev1_
            ' arrays below receive the plain column text.
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "UWord", EnCrypt(CameraList.Items(i).SubItems(6).Text))
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PWord", EnCrypt(CameraList.Items(i).SubItems(7).Text))
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "IPAddr", CameraList.Items(i).SubItems(2).Text)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Port", CameraList.Items(i).SubItems(3).Text)
            ' FTPPort, Protocol, StreamType, FPS, RecCodec and Display are fixed values rather
            ' than read from the form, so any earlier value in those keys is overwritten on every
            ' save.
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "FTPPort", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "RTSPPort", CameraList.Items(i).SubItems(5).Text)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "ServerType", EnCrypt(CameraList.Items(i).SubItems(4).Text))

            '=============================================================
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Protocol", "1")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Stream", CameraList.Items(i).SubItems(8).Text)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "StreamType", "5")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Audio", CameraList.Items(i).SubItems(9).Text)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "FPS", "30")

            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "RecCodec", "0")


            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Display", "1")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "RecAudio", CameraList.Items(i).SubItems(10).Text)


            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZValue", CameraList.Items(i).SubItems(11).Text)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "ModelID", CameraList.Items(i).SubItems(12).Text)

            ' The row's check box is the enable flag, stored as "1" or "0" in both the file and
            ' dev1_enable.
            If CameraList.Items(i).Checked = True Then
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Enable", "1")
                dev1_enable(i) = "1"
            Else
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Enable", "0")
                dev1_enable(i) = "0"
            End If

            dev1_name(i) = CameraList.Items(i).SubItems(1).Text
            dev1_acc(i) = CameraList.Items(i).SubItems(6).Text
            dev1_pwd(i) = CameraList.Items(i).SubItems(7).Text
            dev1_ip(i) = CameraList.Items(i).SubItems(2).Text
            dev1_port(i) = CameraList.Items(i).SubItems(3).Text
            dev1_rtsp(i) = CameraList.Items(i).SubItems(5).Text
            dev1_stype(i) = CameraList.Items(i).SubItems(4).Text
            dev1_stream(i) = CameraList.Items(i).SubItems(8).Text
            dev1_audio(i) = CameraList.Items(i).SubItems(9).Text
            dev1_recaudio(i) = CameraList.Items(i).SubItems(10).Text
            dev1_ptz(i) = CameraList.Items(i).SubItems(11).Text
            dev1_modelid(i) = CameraList.Items(i).SubItems(12).Text

            Dim findx As Boolean = False

            ' RecordList column 0 holds a 1-based camera number, so camera row i pairs with the
            ' record numbered i + 1 (row 0 with record 1). The first match supplies RM (column 6),
            ' Sense (3), MaskColor (5) and Mask (7), and CInt throws if a number cell is not
            ' numeric.
            For k = 0 To RecordList.Items.Count - 1

                If CInt(RecordList.Items(k).SubItems(0).Text) = i + 1 Then
                    Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "RM", RecordList.Items(k).SubItems(6).Text)
                    Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Sense", RecordList.Items(k).SubItems(3).Text)
                    Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "MaskColor", RecordList.Items(k).SubItems(5).Text)
                    Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Mask", RecordList.Items(k).SubItems(7).Text)

                    dev1_rm(i) = RecordList.Items(k).SubItems(6).Text
                    dev1_sense(i) = RecordList.Items(k).SubItems(3).Text
                    dev1_color(i) = RecordList.Items(k).SubItems(5).Text
                    dev1_mask(i) = RecordList.Items(k).SubItems(7).Text
                    findx = True
                    Exit For
                End If
            Next

            ' Cameras without a record row get RM 1, Sense 5, colour &H33CCFF and FStr as mask,
            ' written to both the file and the dev1_ arrays.
            If findx = False Then
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "RM", "1")
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Sense", CStr(5))
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "MaskColor", "&H33CCFF")
                Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "Mask", FStr)
                dev1_rm(i) = "1"
                dev1_sense(i) = "5"
                dev1_color(i) = "&H33CCFF"
                dev1_mask(i) = FStr
            End If


            '=============================================================
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "VInput", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "ISM", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "QValue", "0")

            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "DIMask", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "POA", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PrA", "0")

            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "DP", "1")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "OnRec", "0")

            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZZoom", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZFocus", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZIris", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZPreset", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZPatrol", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZComPort", "0")
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), "PTZPRESETCOUNT", "0")

        Next i

        '================================================================On_save_host
        'Store *.map setting
        '----------------------------------------------------------------On_save_sys

        'Clear the unused channels
        strMapPath = DBPath + "\" + Application.ProductName & ".map"
        ' Walks from the current camera count up to MaxChannel - 1 and passes vbNullString as key
        ' and value for C<i> in the .ini and CAM_<nn> in the .map, where Format pads to two
        ' digits. For example, 3 cameras and MaxChannel 16 give C3..C15 and CAM_04..CAM_16. If the
        ' count already reaches MaxChannel, the loop does nothing.
        For i = Me.CameraList.Items.Count To (MaxChannel - 1)
            Call IniFile.WriteIni(strIniPath, "C" & CStr(i), vbNullString, vbNullString)
            Call IniFile.WriteIni(strMapPath, "CAM_" & Format(i + 1, "0#"), vbNullString, vbNullString)
        Next

        ' nowChan takes the new camera count for use by the rest of the program.
        nowChan = Me.CameraList.Items.Count

        ' Mail settings go to the .smt file; CharSet is always 3, and the port may be empty, as
        ' the check above allows.
        strIniPath = DBPath + "\" + Application.ProductName & ".smt"

        Call IniFile.WriteIni(strIniPath, "URL", "CharSet", "3")
        Call IniFile.WriteIni(strIniPath, "URL", "Port", Trim(txtSMTPPort.Text))
        Call IniFile.WriteIni(strIniPath, "URL", "Server", Trim(txtSMTPServer.Text))
        If chkSSL.Checked = True Then
            Call IniFile.WriteIni(strIniPath, "URL", "SSL", "1")
        Else
            Call IniFile.WriteIni(strIniPath, "URL", "SSL", "0")
        End If
        Call IniFile.WriteIni(strIniPath, "URL", "Send", Trim(txtSender.Text))
        Call IniFile.WriteIni(strIniPath, "URL", "Recv", Trim(txtReceiver.Text))
        Call IniFile.WriteIni(strIniPath, "URL", "CC", Trim(txtCC.Text))

        '----------------------------------------------------------------On_save_sys
        Call IniFile.WriteIni(strIniPath, "DAT", "Attach", Trim(Me.txtAttachNumber.Text))

        Call IniFile.WriteIni(strIniPath, "DAT", "Interval", Trim(Me.cboEmailSec.Text))
        ' The combo text is written as is, but EmailSec only changes when the text converts with
        ' CInt and differs; a non-numeric entry leaves EmailSec at its old value without an error.
        Try

            If Not (EmailSec = CInt(cboEmailSec.Text)) Then

                 EmailSec = CInt(cboEmailSec.Text)

            End If

        Catch ex As Exception

        End Try

        ' The SMTP password is trimmed before EnCrypt, so surrounding spaces are never stored.
        Call IniFile.WriteIni(strIniPath, "DAT", "Password", EnCrypt(Trim(txtSMTPPwd.Text)))
        Call IniFile.WriteIni(strIniPath, "DAT", "UserID", Trim(txtSMTPUser.Text))
        Call IniFile.WriteIni(strIniPath, "TXT", "Subject", Trim(txtSubject.Text))

        '================================================================On_save_sys
        'Save job setting
        strIniPath = DBPath + "\" + Application.ProductName & ".sch"

        'Store schedule setting into *.sch

        Call IniFile.WriteIni(strIniPath, "schedules", "count", CStr(JobList.Items.Count))

        ' Each job row i becomes section schedule_<i>, using column 1 for weekly, 3 for events, 4
        ' for rec_mode, 5 to 8 for cameras1..cameras4, 13 for comment and 2 for the period list.
        For i = 0 To JobList.Items.Count - 1

            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "weekly", JobList.Items(i).SubItems(1).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "events", JobList.Items(i).SubItems(3).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "rec_mode", JobList.Items(i).SubItems(4).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "cameras1", JobList.Items(i).SubItems(5).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "cameras2", JobList.Items(i).SubItems(6).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "cameras3", JobList.Items(i).SubItems(7).Text)
            Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "cameras4", JobList.Items(i).SubItems(8).Text)
            ' The comment column is read inside Try, so a row with fewer sub items simply skips
            ' the comment key rather than aborting the save.
            Try

                Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "comment", JobList.Items(i).SubItems(13).Text)

            Catch ex As Exception

            End Try
            ' An empty period column writes period_count 0. Otherwise it is split on commas, so
            ' "a,b,c" gives period_count 3 and period_0..period_2, each text kept as split without
            ' trimming.
            If (JobList.Items(i).SubItems(2).Text = "") Then
                Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "period_count", "0")
            Else
                Dim stemp As String

                stemp = JobList.Items(i).SubItems(2).Text
                temp = Split(stemp, ",")
                Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "period_count", CStr(temp.Length))
                For ii = 0 To temp.Length - 1

                    Call IniFile.WriteIni(strIniPath, "schedule_" & CStr(i), "period_" & CStr(ii), CStr(temp(ii)))
                Next

            End If

        Next


        '================================================================On_save_sys
        strIniPath = DBPath + "\Alarm.ini"
        'Event condition setting... enum the alarm list and save to ini

        Call IniFile.WriteIni(strIniPath, "Alarm", "Count", CStr(EventList.Items.Count))
        ' Event row columns are 1 camera number, 2 video loss, 3 motion, 4 mail, 5 notify and 6
        ' remark. The 1-based camera number is stored as CamIndex minus one, so 1 becomes 0.
        ' On/off columns compare exactly with lower-case "on".
        For i = 0 To EventList.Items.Count - 1

            '<index>,<vlost>,<motion>,<mail>,<notify>,<remark>
            'event condition
            Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "CamIndex", CStr(CInt(EventList.Items(i).SubItems(1).Text) - 1))

            ' Cond is a seven-character flag string, two characters for video loss and five for
            ' motion: video loss on with motion off gives "1000000", and both on give "1010000".
            If EventList.Items(i).SubItems(2).Text = "on" Then
                c = "10"
            Else
                c = "00"
            End If
            If EventList.Items(i).SubItems(3).Text = "on" Then
                c = c & "10000"
            Else
                c = c & "00000"
            End If
            Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "Cond", c)

            If EventList.Items(i).SubItems(4).Text = "on" Then
                Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "Send", "1")
            Else
                Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "Send", "0")
            End If

            Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "Notify", EventList.Items(i).SubItems(5).Text)
            Call IniFile.WriteIni(strIniPath, "Alarm" & CStr(i), "Remark", EventList.Items(i).SubItems(6).Text)

        Next


        'User account infomation
        '#UID=<user id>
        '#UPWD=<encrypted password>
        '#UName=<user name>
        '#UAF=OSD/REC/PTZ/PLAY/BACKUP/ADMIN/ENABLE
        '#RCAM#=<camera bit mask>
        '--------------------------------------------------------------------------------------------------

        strIniPath = DBPath + "\udat.usr"

        ' Users go to udat.usr as sections U<i>, with column 0 the ID, 5 the password (encrypted),
        ' 2 the name, 4 the rights and 3 a slash-separated list of camera numbers.
        Call IniFile.WriteIni(strIniPath, "User", "Count", CStr(UserList.Items.Count))

        ' ivallist holds four Long words and is zeroed again for every user below, so masks from
        ' one user never carry into the next.
        ivallist = New Long() {0, 0, 0, 0}


        For i = 0 To UserList.Items.Count - 1

            Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "UID", Me.UserList.Items(i).SubItems(0).Text)
            Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "UPWD", EnCrypt(Me.UserList.Items(i).SubItems(5).Text))
            Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "UName", Me.UserList.Items(i).SubItems(2).Text)
            Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "UAF", Me.UserList.Items(i).SubItems(4).Text)

            temp = Split(UserList.Items(i).SubItems(3).Text, "/")


            For j = 0 To 3
                ivallist(j) = 0
            Next


            For ii = 0 To UBound(temp)
                'for ex ,"/" in seperator char, and get() to array(for each id)
                'user will be 1..64,while the range in realtime is 0..63

                'also convert array into a 64 bit integer combination

                If Not (temp(ii) = "") Then
                    ' The 1-based camera number becomes a 0-based index whose word is chosen by
                    ' index \ 16, yet the value added is 2 ^ index over the full index. For
                    ' example, "1/3/17" gives index 0 and 2 in word 0 (1 + 4 = 5) and index 16 in
                    ' word 1 (65536). Numbers above 64 give a word above 3 and are ignored, empty
                    ' parts from doubled or trailing slashes are skipped, and a non-numeric part
                    ' makes CInt throw.
                    ividx = CInt(temp(ii)) - 1
                    Select Case (ividx \ 16)

                        Case 0
                            ivallist(0) = ivallist(0) + 2 ^ ividx
                        Case 1
                            ivallist(1) = ivallist(1) + 2 ^ ividx
                        Case 2
                            ivallist(2) = ivallist(2) + 2 ^ ividx
                        Case 3
                            ivallist(3) = ivallist(3) + 2 ^ ividx

                    End Select

                End If

            Next

            'write the 4 values
            For ii = 0 To 3

                ' Word ii is stored in decimal as RCAM1..RCAM4, and UAP is always 0.
                Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "RCAM" & CStr(ii + 1), CStr(ivallist(ii)))

            Next

            Call IniFile.WriteIni(strIniPath, "U" & CStr(i), "UAP", "0")

        Next

        'Start to Edit the ua.bin (administrator password)
        If Trim(txtAdmPWD.Text) = Trim(txtAdmPWD1.Text) Then


            ' The administrator entry in ua.bin has fixed key C = Administrator and the encrypted
            ' trimmed password in A, while LoginPWD keeps the plain trimmed value in memory.
            strIniPath = DBPath + "\ua.bin"
            Call IniFile.WriteIni(strIniPath, "U", "C", "Administrator")

            Call IniFile.WriteIni(strIniPath, "U", "A", EnCrypt(Trim(txtAdmPWD.Text)))

            LoginPWD = Trim(txtAdmPWD.Text)

        End If

        ' The cursor is restored and ConfigSave set only on this path; any earlier return leaves
        ' ConfigSave untouched.
        Me.Cursor = Cursors.Default
        ConfigSave = True
        Me.Close()

        Exit Sub

    End Sub
End Class
