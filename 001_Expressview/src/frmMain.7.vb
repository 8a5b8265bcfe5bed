' Handles the main window's title-bar buttons, window dragging, full-screen view, the map panel
' and the settings dialog for the camera channels. The settings handler opens frmConfig and
' compares the pending dev1_ values against the live dev_ values for each channel. It reconnects
' only the channels whose stream settings changed, then copies the values across. It then restarts
' manual or scheduled recording and reloads host and storage-location options from the INI file.
' All handlers share form-level state such as nowChan, RecFlag, the per-channel dev_ arrays and
' gbFullScreen.
Imports System
Imports System.Math
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Net.DNS
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Net.Sockets
Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shuts the application down: ends recording, disconnects every channel, calls
    ''' CallWatchDog(False) and then terminates the process with End.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dim ii As Integer

        ' Recording is ended here only when the mode is not "Rec", for example "Sch" or none. The
        ' check uses labConnect visibility, so only channels showing that label are ended and
        ' their RecTimer stopped.
        If RecFlag <> "Rec" Then
            RecFlag = ""
            For ii = 0 To nowChan - 1
                If labConnect(ii).Visible = True Then
                    Call VEndRecord(ii)
                    RecTimer(ii).Stop()
                End If
            Next
        End If

        ' A failure while disconnecting is swallowed so that the watchdog call and End still run.
        Try
            Call VDisconnectAll()

        Catch ex As Exception
        End Try
        Call CallWatchDog(False)
        End

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Opens the exit menu anchored 17 pixels right of and below the button's top-left corner,
        ' rather than closing directly.
        ContextMenuStrip1.Show(cmdExit, 17, 17)

    End Sub

    Private Sub cmdMinimized_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMinimized.Click
        Me.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' Starts a window drag on a left press by storing the grab point in client coordinates.
    ''' Dragging is refused in full-screen mode so the window stays pinned at 0,0.
    ''' </summary>
    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button <> Windows.Forms.MouseButtons.Left) Or (gbFullScreen = True) Then Exit Sub
        MouseMoveFlag = True
        MouseDownX = e.Location.X
        MouseDownY = e.Location.Y

    End Sub

    ''' <summary>
    ''' The form moves by the cursor's offset from the stored grab point. Because the form follows
    ''' the cursor, e.Location returns to that point after each move. Example: grab at 100,20 and
    ''' move to 105,22, and the form shifts 5 right and 2 down.
    ''' </summary>
    Private Sub frmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Me.Cursor = Cursors.Default
        If MouseMoveFlag = False Or (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub
        Me.Left = Me.Left + (e.Location.X - MouseDownX)
        Me.Top = Me.Top + (e.Location.Y - MouseDownY)

    End Sub

    ''' <summary>
    ''' Ends a drag on left release. In full-screen mode the flag is left as it is, and it was never
    ''' set there anyway.
    ''' </summary>
    Private Sub frmMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If (e.Button <> Windows.Forms.MouseButtons.Left) Then Exit Sub
        If (gbFullScreen = True) Then Exit Sub
        MouseMoveFlag = False

    End Sub

    ''' <summary>
    ''' Full screen is allowed only when there is at least one channel and at least one camera in
    ''' the list.
    ''' </summary>
    Private Sub cmdFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFullScreen.Click
        If nowChan > 0 And cboCamera.Items.Count > 0 Then
            ' The previous position is kept in Oldleft and Oldtop so the windowed layout can be
            ' restored later.
            Oldleft = Me.Left
            Oldtop = Me.Top
            Me.Left = 0
            Me.Top = 0
            Me.Width = Screen.PrimaryScreen.Bounds.Width
            Me.Height = Screen.PrimaryScreen.Bounds.Height
            pnlVideo.Top = 0
            pnlVideo.Left = 0
            pnlVideo.Width = Screen.PrimaryScreen.Bounds.Width
            pnlVideo.Height = Screen.PrimaryScreen.Bounds.Height
            pnlVideo.BackColor = Color.Black
            pnlVideo.Visible = True
            pnlVideo.BringToFront()
            ' Relays out the video panes for the current split count at the new panel size, before
            ' the full-screen flag that blocks dragging is set.
            Call DisplayLayout(nowSplit)
            gbFullScreen = True

        End If
    End Sub

    ''' <summary>
    ''' Toggles the map panel. When opening it, each channel's map marker is shown only if the
    ''' channel is flagged for the map ("1"), is enabled ("1") and UCam is True.
    ''' </summary>
    Private Sub cmdEMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEMap.Click
        Dim ii, jj As Integer

        ' The panel is given a fixed position and size each time it opens, because another view
        ' may have moved it.
        If pnlEMAP.Visible = False Then
            pnlEMAP.Left = 6
            pnlEMAP.Top = 43
            pnlEMAP.Width = 880
            pnlEMAP.Height = 600

            For ii = 0 To MaxChannel - 1
                If dev_emap(ii) = "1" Then
                    If dev_enable(ii) = "1" And UCam(ii) = True Then
                        EMAPCam(ii).Visible = True
                        EMAPCam(ii).BringToFront()
                    Else
                        EMAPCam(ii).Visible = False
                    End If
                Else
                    EMAPCam(ii).Visible = False
                End If
            Next
            pnlEMAP.Visible = True
            pnlEMAP.BringToFront()
        Else
            pnlEMAP.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Applies settings from the configuration dialog. Split buttons are disabled at the start and
    ''' re-enabled at the end, and channel scanning is switched off before the dialog opens.
    ''' </summary>
    Private Sub cmdConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfig.Click

        Dim int_mask As Boolean
        Dim str_mask As String
        Dim ii As Integer
        Dim jj, Ret As Integer
        Dim MaskStr As String
        Dim i As Integer
        Dim TimeNow As Long
        Dim MaskAsc As Integer
        Dim bChangeRtsp As Boolean
        Dim RecordFile As String

        Call EnableSplitbtn(0)
        ' ConfigSave is cleared before the modal dialog, so the apply block below runs only if
        ' ConfigSave became True while the dialog was open.
        ConfigSave = False
        If timScan.Enabled = True Then
            timScan.Enabled = False
            cmdScan.Tag = ""
            cmdScan.Image = Image.FromFile(imgPath & "n_r5_c12.bmp")
        End If

        Dim cf As New frmConfig
        cf.Owner = Me
        cf.ShowDialog()
        cf.Close()
        cf.Dispose()
        If ConfigSave = True Then

            ' The camera list is rebuilt from the 1-based numbers of the enabled channels.
            cboCamera.Items.Clear()
            For ii = 0 To nowChan - 1
                bChangeRtsp = False
                If dev1_enable(ii) = "0" Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                End If

                ' Each check below runs only while bChangeRtsp is still False. The first
                ' difference found ends any running recording on that channel and marks it for
                ' reconnection. A channel that has just been enabled is marked without ending a
                ' recording.
                If (dev_enable(ii) <> "1") And (dev1_enable(ii) = "1") Then bChangeRtsp = True
                If (dev_ip(ii) <> dev1_ip(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_acc(ii) <> dev1_acc(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_pwd(ii) <> dev1_pwd(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_recaudio(ii) <> dev1_recaudio(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_stream(ii) <> dev1_stream(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_stype(ii) <> dev1_stype(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If

                ' A port change counts only when the IP is unchanged, because an IP change was
                ' already caught above. The RTSP path likewise counts only when both IP and port
                ' are unchanged.
                If (dev_ip(ii) = dev1_ip(ii)) And (dev_port(ii) <> dev1_port(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If
                If (dev_ip(ii) = dev1_ip(ii)) And (dev_port(ii) = dev1_port(ii)) And (dev_rtsp(ii) <> dev1_rtsp(ii)) And bChangeRtsp = False Then
                    If dev_onrec(ii) = True Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                    bChangeRtsp = True
                End If

                ' The pending values replace the live ones for every channel, whether or not it
                ' reconnects. The map flag dev_emap is not copied here, and the retry counter
                ' restarts at zero.
                dev_name(ii) = dev1_name(ii)
                dev_acc(ii) = dev1_acc(ii)
                dev_pwd(ii) = dev1_pwd(ii)
                dev_ip(ii) = dev1_ip(ii)
                dev_port(ii) = dev1_port(ii)
                dev_rtsp(ii) = dev1_rtsp(ii)
                dev_stype(ii) = dev1_stype(ii)
                dev_stream(ii) = dev1_stream(ii)
                dev_audio(ii) = dev1_audio(ii)
                dev_recaudio(ii) = dev1_recaudio(ii)
                dev_ptz(ii) = dev1_ptz(ii)
                dev_modelid(ii) = dev1_modelid(ii)
                dev_enable(ii) = dev1_enable(ii)
                dev_rm(ii) = dev1_rm(ii)
                dev_sense(ii) = dev1_sense(ii)
                dev_color(ii) = dev1_color(ii)
                dev_mask(ii) = dev1_mask(ii)
                dev_retry(ii) = 0

                If dev_enable(ii) = "1" Then cboCamera.Items.Add(ii + 1)
                If dev_enable(ii) = "1" Then
                    If bChangeRtsp = True Then
                        ' Reconnection needs a stream type of at least three characters. That
                        ' length also keeps the Mid start position below at 1 or more.
                        If dev_stype(ii).Length > 2 Then
                            Call VDisconnect(ii)
                            ' The 500 ms pause after disconnecting comes before the new
                            ' connection. The manual-record marker is then reset, because the old
                            ' session is gone.
                            Thread.Sleep(500)
                            If labMRec(ii).Tag = "Rec" Then
                                labMRec(ii).Tag = ""
                                labMRec(ii).Image = ImgRecNow.Images(0)

                            End If
                            ' Mid is 1-based, so Mid(s, Length - 2) gives the last three
                            ' characters. For example, "ABC-CS" has length 6, and Mid from
                            ' position 4 gives "-CS". Only the non "-CS" branch waits another 500
                            ' ms after connecting.
                            If Mid(dev_stype(ii), dev_stype(ii).Length - 2) = "-CS" Then
                                Ret = VConnect(ii, picVideo(ii).Handle, dev_stype(ii), dev_ip(ii), dev_port(ii), dev_rtsp(ii), dev_acc(ii), dev_pwd(ii), 0, 0, 0, 1, 1, dev_recaudio(ii), 0, 0, Me.Handle, 0, dev_stream(ii), 0)
                            Else
                                Ret = VConnect(ii, picVideo(ii).Handle, dev_stype(ii), dev_ip(ii), dev_port(ii), dev_rtsp(ii), dev_acc(ii), dev_pwd(ii), 0, 0, 0, 1, 1, dev_recaudio(ii), 0, 0, Me.Handle, 0, dev_stream(ii), 0)
                                Thread.Sleep(500)

                            End If
                            ' Volume follows the record-audio setting: "0" mutes the channel
                            ' (volume 0) and any other value sets 99.
                            If dev_recaudio(ii) = "0" Then
                                Call VSetAudioVolume(ii, 0)

                            Else
                                Call VSetAudioVolume(ii, 99)
                            End If
                            VIframeOnly(ii, 1)

                        Else
                            pnlCam(ii).Visible = False
                        End If

                    Else
                        ' An unchanged channel is not reconnected. Instead, its CamTimer is
                        ' started when its connect label is hidden.
                        If labConnect(ii).Visible = False Then CamTimer(ii).Enabled = True
                    End If

                    pnlCam(ii).Visible = True
                Else
                    pnlCam(ii).Visible = False
                    Call VDisconnect(ii)
                End If

                ' In manual recording mode ("Rec"), channels whose mode is "0" stop recording.
                ' Enabled channels with an IP and mode "1" start recording again to a new file
                ' from GetRecFilename. No recording starts when that name is empty.
                If RecFlag = "Rec" Then
                    If dev_rm(ii) = "0" Then
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    Else
                        If (dev_enable(ii) = "1") And (dev_ip(ii) <> "") Then
                            If dev_rm(ii) = "1" Then
                                dev_onrec(ii) = True
                                jj = 0
                                Ret = 1
                                RecordFile = GetRecFilename(ii)
                                If RecordFile <> "" Then
                                    Ret = VBeginRecord(ii, RecordFile, 100, jj, 30, Ret)
                                    dev_recfile(ii) = RecordFile
                                End If
                            End If
                        End If
                    End If

                End If

                ' In schedule mode ("Sch"), channels that were recording are stopped and dev_schrm
                ' is set to -1. The scheduler is started again further below.
                If (RecFlag = "Sch") And (dev_onrec(ii) = True) Then
                    If (dev_enable(ii) = "1") And (dev_ip(ii) <> "") Then
                        dev_schrm(ii) = -1
                        dev_onrec(ii) = False
                        Call VEndRecord(ii)
                    End If
                End If

                ' Sleep and DoEvents run once per channel to keep the window responsive, so the
                ' loop takes at least nowChan × 100 ms. For example, 16 channels take at least 1.6
                ' s.
                Thread.Sleep(100)
                Application.DoEvents()
            Next

            ' Each character of dev_mask is read as one hex digit covering four mask cells, stored
            ' at index jj*4 to jj*4+3. Example: "C" gives Asc 67 - 65 = 2, plus 10 = 12, so the
            ' cells become 0, 0, 4, 8. A digit such as "3" gives a negative Asc result and
            ' converts directly to 3.
            For ii = 0 To nowChan - 1
                MaskStr = dev_mask(ii)
                ' int_mask begins True (-1) and stays True only when every mask character is "F"
                ' or the mask is empty.
                int_mask = -1
                For jj = 0 To Len(MaskStr) - 1
                    str_mask = UCase(Mid(MaskStr, jj + 1, 1))
                    If str_mask <> "F" Then int_mask = 0
                    MaskAsc = Asc(str_mask) - 65
                    If MaskAsc >= 0 Then
                        MaskAsc = MaskAsc + 10
                    Else
                        MaskAsc = str_mask
                    End If

                    ' The cells hold the masked bit values 0/1, 0/2, 0/4 and 0/8, not plain 0/1
                    ' flags.
                    dev_MaskAreaData(ii, jj * 4 + 0) = MaskAsc And 1
                    dev_MaskAreaData(ii, jj * 4 + 1) = MaskAsc And 2
                    dev_MaskAreaData(ii, jj * 4 + 2) = MaskAsc And 4
                    dev_MaskAreaData(ii, jj * 4 + 3) = MaskAsc And 8
                Next
            Next

            ' Counts channels that are still recording without a manual-record marker. If there
            ' are none, manual mode is left and the record and schedule buttons are restored.
            ' Close stays enabled only for the "admin" login.
            If RecFlag = "Rec" Then
                Ret = 0
                For ii = 0 To nowChan - 1
                    If dev_onrec(ii) = True And labMRec(ii).Tag = "" Then
                        Ret = Ret + 1
                    Else
                        labRecS(ii).Visible = False
                    End If
                Next
                If Ret = 0 Then
                    RecFlag = ""
                    labRec.Text = ""
                    cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
                    cmdSCH.Enabled = True
                    cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
                    If LoginID = "admin" Then
                        cmdClose.Enabled = True
                    Else
                        cmdClose.Enabled = False
                    End If
                End If
            End If

            If RecFlag = "Sch" Then
                Dim SchFilename, spath As String
                Dim pa As Object

                ' Rebuilds the schedule file path with each backslash doubled. For example,
                ' C:\db\x.sch becomes C:\\db\\x.sch. After the loop, i equals UBound(pa), so pa(i)
                ' appends the file name. If splitting fails, the plain path is used.
                spath = ""
                SchFilename = DBPath & "\" & Application.ProductName & ".sch"
                Try
                    pa = Split(SchFilename, "\")
                    For i = 0 To UBound(pa) - 1
                        spath = spath & pa(i) & "\\"
                    Next i
                    spath = spath & pa(i)
                Catch ex As Exception
                    spath = SchFilename
                End Try
                Ret = SScheduleStart(Me.Handle, 3328, 3329, 3330, 3331, TimeNow, spath)
            End If

            ' Channels above the new channel count are disconnected, their retry stopped (it would
            ' connect a camera set on the channel later) and their settings blanked, but only if they
            ' still have an IP.
            For ii = nowChan To MaxChannel - 1
                If dev_ip(ii) <> "" Then
                    Call VDisconnect(ii)
                    CamTimer(ii).Enabled = False
                    dev_onrec(ii) = False
                    pnlCam(ii).Visible = False
                    Call VEndRecord(ii)
                    dev_name(ii) = ""
                    dev_acc(ii) = ""
                    dev_pwd(ii) = ""
                    dev_ip(ii) = ""
                    dev_port(ii) = ""
                    dev_rtsp(ii) = ""
                    dev_stype(ii) = ""
                    dev_stream(ii) = ""
                    dev_audio(ii) = ""
                    dev_recaudio(ii) = ""
                    dev_ptz(ii) = ""
                    dev_modelid(ii) = ""
                    dev_enable(ii) = ""
                    dev_rm(ii) = ""
                    dev_sense(ii) = ""
                    dev_color(ii) = ""
                    dev_mask(ii) = ""
                    dev_emap(ii) = ""
                    dev_retry(ii) = 0
                End If
            Next

            ' Motion timers are reset from EmailSec in seconds. For example, 60 gives an interval
            ' of 60000 ms.
            For ii = 0 To MaxChannel - 1
                MotionTimer(ii).Interval = EmailSec * 1000
            Next
            ' The host options are read only when at least one camera is enabled. Each read falls
            ' back to a default if reading or conversion throws: caption 1, scan 3 s (3000 ms) and
            ' retry 3. The snapshot path has no fallback.
            If cboCamera.Items.Count > 0 Then
                Dim ConfigFile As String
                Dim WatchDogkill As Integer
                Dim bflag As Boolean

                ConfigFile = DBPath & "\" & Application.ProductName & ".ini"

                Try
                    CaptionMode = IniFile.ReadIni(ConfigFile, "Host", "Caption")
                Catch ex As Exception
                    CaptionMode = 1
                End Try

                Try
                    WatchDogkill = IniFile.ReadIni(ConfigFile, "Host", "Scan")
                    timScan.Interval = WatchDogkill * 1000
                Catch ex As Exception
                    WatchDogkill = 3
                    timScan.Interval = WatchDogkill * 1000

                End Try

                Try
                    RetryCount = IniFile.ReadIni(ConfigFile, "Host", "Retry")
                Catch ex As Exception
                    RetryCount = 3

                End Try
                SnapshotPath = IniFile.ReadIni(ConfigFile, "Host", "LocSnapshot")

                ' Re-selects the channel that was showing before, as nowIndex + 1 matches the
                ' 1-based list entries. If that channel is no longer listed, the first entry is
                ' selected.
                bflag = False
                For ii = 0 To cboCamera.Items.Count - 1
                    If cboCamera.Items(ii) = (nowIndex + 1) Then
                        cboCamera.SelectedIndex = ii
                        bflag = True
                        Exit For
                    End If
                Next

                If bflag = False Then
                    cboCamera.SelectedIndex = 0
                End If

            Else
                ' With no enabled cameras, the view falls back to one pane showing the first
                ' channel.
                nowSplit = 1
                nowIndex = 0
            End If


            Dim LocConfigFile As String
            Dim LocBufStr As String

            LocConfigFile = DBPath & "\" & Application.ProductName & ".ini"

            ' Recycling is on only when the value is exactly "1".
            LocBufStr = IniFile.ReadIni(LocConfigFile, "Location", "Recycle")
            If LocBufStr = "1" Then
                gRecycle = True
            Else
                gRecycle = False
            End If

            Try
                gLocCount = IniFile.ReadIni(LocConfigFile, "Location", "Count")
            Catch ex As Exception
                gLocCount = 0
            End Try

            Try
                gAlarmSpace = IniFile.ReadIni(LocConfigFile, "Location", "AlarmSpace")
            Catch ex As Exception
                gAlarmSpace = 200

            End Try


            ' Reads one path per configured location, with a safe-space default of 1000 when a
            ' value is missing or not numeric. Recording goes to the first location.
            If gLocCount > 0 Then
                ReDim gLocPath(gLocCount - 1)
                ReDim gSafeDiskSpace(gLocCount - 1)
                For ii = 0 To gLocCount - 1
                    gLocPath(ii) = IniFile.ReadIni(LocConfigFile, "Location", "Path" & ii)

                    Try
                        gSafeDiskSpace(ii) = CInt(IniFile.ReadIni(LocConfigFile, "Location", "SafeSpace" & ii))
                    Catch ex As Exception
                        gSafeDiskSpace(ii) = 1000

                    End Try

                Next
                RecordPath = gLocPath(0)
            Else
                ' With no locations configured, RecordPath is empty. Any manual or scheduled
                ' recording is then ended on enabled channels and the scheduler is stopped.
                RecordPath = ""
                If RecFlag = "Rec" Or RecFlag = "Sch" Then
                    RecFlag = ""
                    labRec.Text = ""

                    For ii = 0 To MaxChannel - 1
                        If dev_enable(ii) = "1" And dev_ip(ii) <> "" Then Call VEndRecord(ii)
                    Next

                    Call SScheduleStop()
                    ' Buttons are enabled from the permission bits in LoginUAF: bit value 1
                    ' controls record and bit value 2 controls schedule. For example, LoginUAF = 2
                    ' enables only the schedule button.
                    cmdRec.Enabled = True And IIf((LoginUAF And 1) = 1, True, False)
                    cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
                    cmdSCH.Enabled = True And IIf((LoginUAF And 2) = 2, True, False)
                    cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
                    If LoginID = "admin" Then
                        cmdClose.Enabled = True
                    Else
                        cmdClose.Enabled = False
                    End If
                End If
            End If
        End If

        ' Disk information is refreshed and split buttons re-enabled whether or not the dialog
        ' saved anything.
        Call Getdiskinfo()

        Call EnableSplitbtn(1)

    End Sub

End Class
