' Handles the per-camera mouse, timer and background-worker events of the main monitoring form.
' These events start and stop manual recording, move audio and highlight focus between camera
' panels, toggle single-camera fullscreen, configure the PTZ and digital I/O side panel, retry
' connections, log finished recordings into the DiskInfo table, and report free disk space with
' optional recycling of the oldest recordings. Each handler gets the camera index from the
' sender's Name or Tag and uses it to index parallel per-camera arrays (dev_*, labMRec, pnlCam,
' pnlTitle, the timer arrays). focusindex holds the selected camera and is shared by the focus,
' fullscreen and recording handlers, while nowSplit and oldnowSplit hold the layout to restore
' after fullscreen.
Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Left-click toggle for a camera's record label, whose Name is the camera index. It acts only
    ''' while the camera's connection label is visible. The label's Tag tracks manual state: ""
    ''' means idle and "Rec" means recording started here.
    ''' </summary>
    Public Sub SetManualRec(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpsn, fps, newff, abrSize As Integer

        Dim tmpstr As String
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            tmpsn = CInt(CType(sender, Label).Name)
            If labConnect(tmpsn).Visible = True Then
                If Not dev_onrec(tmpsn) Then
                    ' Starting: the label's Tag and image switch to the recording state before the
                    ' device checks below, so they change even when recording does not begin.
                    If labMRec(tmpsn).Tag = "" Then
                        labMRec(tmpsn).Tag = "Rec"
                        labMRec(tmpsn).Image = ImgRecNow.Images(1)
                        If dev_enable(tmpsn) = "1" And dev_ip(tmpsn) <> "" And UCam(tmpsn) Then
                            dev_onrec(tmpsn) = True
                            ' Sets the camera's volume before recording starts: 99 when recording
                            ' audio is enabled ("1"), otherwise 0.
                            If dev_recaudio(tmpsn) = "1" Then
                                VSetAudioVolume(tmpsn, 99)
                            Else
                                VSetAudioVolume(tmpsn, 0)
                            End If
                            newff = 0
                            fps = 1
                            abrSize = 30
                            ' If GetRecFilename returns "", no recording is begun and dev_recfile
                            ' keeps its old value, although dev_onrec is already True.
                            tmpstr = GetRecFilename(tmpsn)
                            If tmpstr <> "" Then
                                ' The quality of 100 and the newff, abrSize and fps values are
                                ' fixed here for every manual recording.
                                VBeginRecord(tmpsn, tmpstr, 100, newff, abrSize, fps)
                                dev_recfile(tmpsn) = tmpstr
                            End If
                        End If
                    End If
                Else
                    ' Stopping requires both dev_onrec and the "Rec" Tag, so a recording started
                    ' without this label's Tag is not ended by the click.
                    If dev_onrec(tmpsn) And labMRec(tmpsn).Tag = "Rec" Then
                        labMRec(tmpsn).Tag = ""
                        labMRec(tmpsn).Image = ImgRecNow.Images(0)
                        dev_onrec(tmpsn) = False
                        VEndRecord(tmpsn)
                        ' For the focused camera the volume is left as focus set it (100 when
                        ' audio is on); for any other camera it returns to its recording level of
                        ' 0 or 99.
                        If focusindex = tmpsn Then
                        Else
                            If dev_recaudio(tmpsn) = "0" Then
                                VSetAudioVolume(tmpsn, 0)
                            Else
                                VSetAudioVolume(tmpsn, 99)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recording-stop timer; its Tag carries the camera index. Stopping the timer after VEndRecord
    ''' makes it end the recording once instead of on every tick.
    ''' </summary>
    Public Sub CamRecProc(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim vnumber As Integer
        vnumber = CType(sender, System.Windows.Forms.Timer).Tag
        VEndRecord(vnumber)
        RecTimer(vnumber).Stop()
    End Sub
    ''' <summary>
    ''' Motion timer for the camera in its Tag: it disables itself, so it acts once per enable, and
    ''' clears that camera's motion_trigger flag.
    ''' </summary>
    Public Sub TimerProcMotion(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim vnumber As Integer
        vnumber = CType(sender, System.Windows.Forms.Timer).Tag
        MotionTimer(vnumber).Enabled = False
        motion_trigger(vnumber) = False
    End Sub
    ''' <summary>
    ''' BackgroundWorker body whose argument is the camera index. It raises EventTrigger with event
    ''' code 5 and the motion message off the UI thread.
    ''' </summary>
    Public Sub BKDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim tmpsn As Integer
        tmpsn = CType(e.Argument, Integer)
        EventTrigger(tmpsn, 5, "Motion Detection!")
    End Sub
    ''' <summary>
    ''' BackgroundWorker body that records the file in dev_oldrecfile for the camera index passed as
    ''' argument as one DiskInfo row. Any failure (missing file, database error) is swallowed, so
    ''' the row is silently not written.
    ''' </summary>
    Public Sub BKDoWork2(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim tmpsn As Integer
        tmpsn = CType(e.Argument, Integer)
        Dim fdbPath As String = DBPath & "\Expressview.mdb"
        Dim db As New AccessDB(fdbPath, "<database-password>")
        Dim sSQL As String
        Dim oFile As System.IO.FileInfo
        Dim strRecType As String = "0"

        ' Type column: under "Rec", dev_rm "2" maps to 1 and anything else to 0; under "Sch",
        ' dev_schrm is stored as is; otherwise 0. Example: RecFlag "Rec" with dev_rm "2" stores
        ' Type 1.
        If RecFlag = "Rec" Then
            Select Case dev_rm(tmpsn)
                Case "1"
                    strRecType = "0"
                Case "2"
                    strRecType = "1"
                Case Else
                    strRecType = "0"
            End Select
        ElseIf RecFlag = "Sch" Then
            strRecType = CStr(dev_schrm(tmpsn))
        Else
            strRecType = "0"
        End If
        Try
            ' The file's creation and last-write times become DateTimeBegin and DateTimeEnd, so
            ' the row's span is the file's lifetime on disk.
            oFile = My.Computer.FileSystem.GetFileInfo(dev_oldrecfile(tmpsn))
            ' Single quotes in the path are doubled to fit the SQL string literal. CamID is stored
            ' 1-based (index 0 gives CamID 1) and FPS is always written as 20.
            sSQL = "insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values ('" + Replace(dev_oldrecfile(tmpsn), "'", "''") + "'," + CStr(tmpsn + 1) + ",'" + Format(oFile.CreationTime, "yyyy/MM/dd HH:mm:ss") + "','" + Format(oFile.LastWriteTime, "yyyy/MM/dd HH:mm:ss") + "',20," + strRecType + ")"
            db.Execute(sSQL)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reconnect attempt for the camera in the timer's Tag. The timer is disabled first, so each
    ''' enable yields a single attempt.
    ''' </summary>
    Public Sub TimerProcReTry(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim vnumber As Integer
        Dim initResult As Integer
        Dim tmpstr1, tmpstr2, tmpstr3, tmpstr4 As String
        vnumber = CType(sender, System.Windows.Forms.Timer).Tag
        CamTimer(vnumber).Enabled = False
        If dev_enable(vnumber) = "1" Then
            ' Mid is 1-based and, starting at Length - 2, returns the last three characters. For
            ' example, a 6-character type ending in "-CS" gives Mid(s, 4) = "-CS". Both branches
            ' currently pass identical VConnect arguments.
            If Mid(dev_stype(vnumber), dev_stype(vnumber).Length - 2) = "-CS" Then
                initResult = VConnect(vnumber, CType(picVideo(vnumber).Handle, Integer), dev_stype(vnumber), dev_ip(vnumber), dev_port(vnumber), dev_rtsp(vnumber), dev_acc(vnumber), dev_pwd(vnumber), 0, 0, 0, 1, 1, dev_recaudio(vnumber), 0, 0, CType(Me.Handle, Integer), 0, dev_stream(vnumber), 0)
            Else
                initResult = VConnect(vnumber, CType(picVideo(vnumber).Handle, Integer), dev_stype(vnumber), dev_ip(vnumber), dev_port(vnumber), dev_rtsp(vnumber), dev_acc(vnumber), dev_pwd(vnumber), 0, 0, 0, 1, 1, dev_recaudio(vnumber), 0, 0, CType(Me.Handle, Integer), 0, dev_stream(vnumber), 0)
            End If
            ' After connecting, the volume is set to the recording-audio level (0 or 99), as in
            ' the other handlers.
            If dev_recaudio(vnumber) = "0" Then
                VSetAudioVolume(vnumber, 0)
            Else
                VSetAudioVolume(vnumber, 99)
            End If
            VIframeOnly(vnumber, 1)
            ' The retry counter grows on every attempt, whatever VConnect returned.
            dev_retry(vnumber) = dev_retry(vnumber) + 1
        End If

    End Sub
    ''' <summary>
    ''' Left click on a camera title label, whose Tag is the camera index, moves focus there.
    ''' </summary>
    Public Sub SetTitleFocus(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpsn As Integer
        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            ' The previously focused camera drops back from the focus volume to its recording
            ' level before the highlight moves.
            If focusindex >= 0 Then
                If dev_recaudio(focusindex) = "0" Then
                    VSetAudioVolume(focusindex, 0)
                Else
                    VSetAudioVolume(focusindex, 99)
                End If
                System.Threading.Thread.Sleep(100)
            End If

            pnlCam(focusindex).BackColor = System.Drawing.Color.Black
            pnlTitle(focusindex).BackColor = System.Drawing.Color.FromArgb(52, 52, 52)

            ' The new camera is highlighted in blue. If its audio is enabled it gets volume 100,
            ' one above the 99 used for unfocused cameras with audio.
            tmpsn = CInt(CType(sender, Label).Tag)
            focusindex = tmpsn
            pnlCam(focusindex).BackColor = System.Drawing.Color.Blue
            pnlTitle(focusindex).BackColor = System.Drawing.Color.Blue

            If dev_recaudio(focusindex) = "1" Then
                VSetAudioVolume(focusindex, 100)
                System.Threading.Thread.Sleep(100)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Left click on a video picture toggles a single-camera fullscreen that this handler enters
    ''' and leaves itself. Entering needs both TriggerFullScreen and gbFullScreen False. Leaving
    ''' needs both True, so a mixed state is ignored here.
    ''' </summary>
    Public Sub SetCamFullscreen(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpsn As Integer
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If Not TriggerFullScreen And gbFullScreen = False Then
                tmpsn = CInt(CType(sender, PictureBox).Tag)
                focusindex = tmpsn
                ' The current split is saved so the exit branch can restore it. DisplayLayout(1)
                ' then shows only this camera before cmdFullScreen_Click enlarges the window.
                oldnowSplit = nowSplit

                pnlCam(focusindex).BackColor = System.Drawing.Color.Black
                pnlTitle(focusindex).BackColor = System.Drawing.Color.FromArgb(52, 52, 52)

                nowIndex = tmpsn
                pnlCam(focusindex).BackColor = System.Drawing.Color.Blue
                pnlTitle(focusindex).BackColor = System.Drawing.Color.Blue

                nowSplit = 1
                Call DisplayLayout(nowSplit)
                cmdFullScreen_Click(sender, e)
                TriggerFullScreen = True

            ElseIf TriggerFullScreen And gbFullScreen Then
                Me.Left = Oldleft
                Me.Top = Oldtop
                Me.Width = 1024
                Me.Height = 768
                pnlVideo.Left = 6
                pnlVideo.Top = 43
                pnlVideo.Width = 880
                pnlVideo.Height = 600
                pnlVideo.BackColor = Color.Transparent
                nowSplit = oldnowSplit
                ' nowIndex comes from the camera combo's text, which is 1-based. For example, "3"
                ' gives index 2. It is skipped when the combo is empty.
                If cboCamera.Items.Count > 0 Then nowIndex = CInt(cboCamera.Text) - 1
                Call DisplayLayout(oldnowSplit)
                gbFullScreen = False
                TriggerFullScreen = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Right click leaves fullscreen, and left click moves focus to the clicked picture (Tag is the
    ''' camera index) and sets up the side controls for it.
    ''' </summary>
    Public Sub SetCamFocus(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmpsn As Integer
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If gbFullScreen Then
                If pnlVideo.Visible = True Then
                    Me.Left = Oldleft
                    Me.Top = Oldtop
                    Me.Width = 1024
                    Me.Height = 768
                    pnlVideo.Left = 6
                    pnlVideo.Top = 43
                    pnlVideo.Width = 880
                    pnlVideo.Height = 600
                    pnlVideo.BackColor = Color.Transparent
                    ' Fullscreen entered through SetCamFullscreen restores the saved split and
                    ' nowIndex and clears TriggerFullScreen; any other fullscreen just redraws the
                    ' current split.
                    If TriggerFullScreen Then
                        nowSplit = oldnowSplit
                        If cboCamera.Items.Count > 0 Then nowIndex = CInt(cboCamera.Text) - 1
                        Call DisplayLayout(oldnowSplit)
                        TriggerFullScreen = False
                    Else
                        Call DisplayLayout(nowSplit)
                    End If
                    gbFullScreen = False
                End If
            End If
        End If
        ' Same focus and volume hand-over as SetTitleFocus, but driven from the PictureBox's Tag.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If focusindex >= 0 Then
                If dev_recaudio(focusindex) = "0" Then
                    VSetAudioVolume(focusindex, 0)
                Else
                    VSetAudioVolume(focusindex, 99)
                End If
                System.Threading.Thread.Sleep(100)
            End If

            pnlCam(focusindex).BackColor = System.Drawing.Color.Black
            pnlTitle(focusindex).BackColor = System.Drawing.Color.FromArgb(52, 52, 52)

            tmpsn = CInt(CType(sender, PictureBox).Tag)
            focusindex = tmpsn
            pnlCam(focusindex).BackColor = System.Drawing.Color.Blue
            pnlTitle(focusindex).BackColor = System.Drawing.Color.Blue
            ' The side panel is configured only for a connected camera; the final Else hides all
            ' I/O buttons and brings the PTZ panel to the front.
            If labConnect(focusindex).Visible Then
                If dev_recaudio(focusindex) = "1" Then
                    VSetAudioVolume(focusindex, 100)
                    System.Threading.Thread.Sleep(100)
                Else
                End If
                ' Puts the PTZ panel back at its fixed docked position before deciding whether it
                ' is shown.
                pnlPTZControl.Left = 891
                pnlPTZControl.Top = 546
                pnlPTZControl.Width = 130
                pnlPTZControl.Height = 210

                ' With dev_ptz "1", pnlPTZControl is hidden and the zoom and iris controls are
                ' enabled only for "-CS" types outside the listed model set. Every other type gets
                ' them disabled.
                If dev_ptz(tmpsn) = "1" Then
                    pnlPTZControl.Visible = False
                    If Mid(dev_stype(tmpsn), dev_stype(tmpsn).Length - 2) = "-CS" Then
                        If InStr(dev_stype(tmpsn), "GP1") > 0 Or InStr(dev_stype(tmpsn), "GP2") > 0 Or InStr(dev_stype(tmpsn), "PT") > 0 Or dev_stype(tmpsn) = "DG-SC3800P" Or dev_stype(tmpsn) = "ICA-HM227W" Or dev_stype(tmpsn) = "CS-WMV04N2" Or dev_stype(tmpsn) = "WC0008" Or dev_stype(tmpsn) = "WC0009" Then
                            EnableControl("PTZZoomIn", False)
                            EnableControl("PTZZoom", False)
                            EnableControl("PTZZoomOut", False)
                            EnableControl("PTZIrisCLOSE", False)
                            EnableControl("PTZIrisAUTO", False)
                            EnableControl("PTZIrisOPEN", False)
                        Else
                            EnableControl("PTZZoomIn", True)
                            EnableControl("PTZZoom", True)
                            EnableControl("PTZZoomOut", True)
                            EnableControl("PTZIrisCLOSE", True)
                            EnableControl("PTZIrisAUTO", True)
                            EnableControl("PTZIrisOPEN", True)
                        End If
                    Else
                        EnableControl("PTZZoomIn", False)
                        EnableControl("PTZZoom", False)
                        EnableControl("PTZZoomOut", False)
                        EnableControl("PTZIrisCLOSE", False)
                        EnableControl("PTZIrisAUTO", False)
                        EnableControl("PTZIrisOPEN", False)
                    End If

                Else
                    pnlPTZControl.Visible = True
                End If

                ' Digital input indicators follow the configured input count (0 to 2). Any other
                ' count leaves their visibility unchanged.
                Select Case dev_dinum(tmpsn)
                    Case 0
                        DI1.Visible = False
                        DI2.Visible = False
                    Case 1
                        DI1.Visible = True
                        DI2.Visible = False
                    Case 2
                        DI1.Visible = True
                        DI2.Visible = True
                End Select

                Select Case dev_donum(tmpsn)
                    Case 0
                        cmdDo1.Visible = False
                        cmdDo2.Visible = False
                    Case 1
                        cmdDo1.Visible = True
                        cmdDo2.Visible = False
                    Case 2
                        cmdDo1.Visible = True
                        cmdDo2.Visible = True
                End Select
                ' dev_dostatus is a bit mask: bit 0 is output 1 and bit 1 is output 2. A set bit
                ' shows image 2 and a clear bit shows image 0. For example, status 2 gives cmdDo1
                ' image 0 and cmdDo2 image 2.
                If cmdDo1.Visible = True Then
                    If (dev_dostatus(tmpsn) And 1) Then
                        cmdDo1.Image = Me.ImageList3.Images(2)
                    Else
                        cmdDo1.Image = Me.ImageList3.Images(0)
                    End If
                End If
                If cmdDo2.Visible = True Then
                    If (dev_dostatus(tmpsn) And 2) Then
                        cmdDo2.Image = Me.ImageList3.Images(2)
                    Else
                        cmdDo2.Image = Me.ImageList3.Images(0)
                    End If
                End If
            Else
                DI1.Visible = False
                DI2.Visible = False
                cmdDo1.Visible = False
                cmdDo2.Visible = False
                pnlPTZControl.Visible = True
                pnlPTZControl.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right click on an e-map camera label opens the map context menu 5 pixels up and left of the
    ''' pointer, relative to the label. It also records the label's Name as EMAPIndex and the
    ''' label's location for the menu's actions.
    ''' </summary>
    Public Sub SetEMAPCam(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            MoveFlag = False

            ContextMenuStrip3.Show(sender, e.Location.X - 5, e.Location.Y - 5)

            EMAPIndex = CType(sender, Label).Name

            TemporaryMousePointerLocation = sender.Location

        End If

    End Sub


    ''' <summary>
    ''' Refreshes the date and time labels from the local clock on each tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        labDate.Text = Format(Date.Now, "yyyy/MM/dd")
        labTime.Text = Format(Date.Now, "HH:mm:ss")
    End Sub
    ''' <summary>
    ''' Sums free megabytes and reserved safe space over all gLocCount storage paths, shows the free
    ''' total, and, while recording, either alarms or recycles old recordings.
    ''' </summary>
    Private Sub Getdiskinfo()
        Dim tmpxx As Integer
        Dim FreeSpace As Long
        Dim DiskSpace As Long
        Dim tmpCount As Integer
        Dim mydt As System.Data.DataTable
        Dim x As AccessDB
        Dim tmpfn, tmpid, SQL As String
        If gLocCount <> 0 Then

            FreeSpace = 0
            DiskSpace = 0
            For tmpxx = 0 To gLocCount - 1
                FreeSpace = FreeSpace + vbGetAvailableMBytes(gLocPath(tmpxx))
                DiskSpace = DiskSpace + gSafeDiskSpace(tmpxx)
            Next

            ' The display uses integer division above 1024 MB. For example, 5000 MB shows "4 GB"
            ' and 900 MB shows "900 MB". A total of zero or less shows "0.0 MB" and skips the
            ' alarm and recycling.
            If FreeSpace > 0 Then
                If FreeSpace > 1024 Then
                    labStorage.Text = CStr(FreeSpace \ 1024) + " GB"
                Else
                    labStorage.Text = CStr(FreeSpace) + " MB"
                End If

                If RecFlag <> "" Then
                    If Not gRecycle Then
                        ' Without recycling, mail is sent when free minus reserved space is under
                        ' gAlarmSpace. For example, 3000 - 2048 = 952 < 1024 sends. After the
                        ' completed For loop, tmpxx equals gLocCount.
                        If FreeSpace - DiskSpace < gAlarmSpace Then
                            SendSMTP_MessageOnly(tmpxx, 2, GL("IDS_SMTP_STORAGEFULL", "Storage full"), "")
                        End If
                    Else
                        If gLocCount > 0 Then
                            tmpCount = 0
                            ' Recycling starts only when no single path has more free space than
                            ' its own reserve and recording is in "Rec" mode.
                            For tmpxx = 0 To gLocCount - 1
                                If vbGetAvailableMBytes(gLocPath(tmpxx)) > gSafeDiskSpace(tmpxx) Then
                                    tmpCount = 1
                                    Exit For
                                End If
                            Next
                            If RecFlag = "Rec" And tmpCount = 0 Then
                                If gRecycle Then
                                    RecycleNow = True
                                    x = New AccessDB(DBPath & "\Expressview.mdb", "<database-password>")
                                    Try
                                        ' Takes the nowChan oldest DiskInfo rows by begin time,
                                        ' one batch per call.
                                        SQL = "select top " + CStr(nowChan) + " * from diskinfo order by DatetimeBegin asc"
                                        mydt = x.GetDataTable(SQL)

                                        For tmpxx = 0 To mydt.Rows.Count - 1
                                            tmpfn = mydt.Rows(tmpxx)("filename")
                                            tmpid = mydt.Rows(tmpxx)("rid")

                                            ' The row is deleted in Finally, so it goes even if
                                            ' deleting the file fails. A row whose file is already
                                            ' gone is dropped directly. DoEvents keeps the form
                                            ' responsive between deletions.
                                            If My.Computer.FileSystem.FileExists(tmpfn) Then
                                                Try
                                                    File.Delete(tmpfn)
                                                    Application.DoEvents()
                                                    Thread.Sleep(1)
                                                Catch ex As Exception
                                                Finally
                                                    SQL = "delete from diskinfo where rid=" + tmpid + ""
                                                    x.Execute(SQL)
                                                End Try
                                            Else
                                                SQL = "delete from diskinfo where rid=" + tmpid + ""
                                                x.Execute(SQL)
                                            End If
                                        Next

                                    Catch exc As Exception

                                    End Try
                                End If
                            End If
                        End If
                    End If
                End If

            Else
                labStorage.Text = "0.0 MB"
            End If
            ' RecycleNow is not cleared in this method, so once recycling has run the label stays
            ' yellow while gRecycle is on.
            If gRecycle And RecycleNow Then
                labStorage.ForeColor = Color.Yellow
            Else
                labStorage.ForeColor = Color.White
            End If
        Else
            labStorage.Text = "0.0 MB"
        End If

    End Sub

End Class
