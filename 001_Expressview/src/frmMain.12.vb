' Handles the main form's record and schedule buttons, the pan-tilt-zoom (PTZ) camera panel, the
' preset picker and the first digital-output toggle. Every button swaps its bitmap from imgPath on
' mouse events: the "d" prefix on press, "o" on hover and "n" or no prefix on leave. The schedule
' button shares RecFlag and labRec.Text with the record button to track one session: it starts
' schedule recording through SScheduleStart and later stops it channel by channel. PTZ, zoom, iris
' and patrol commands are sent on MouseDown, so they fire when the button is pressed. The output
' toggle sends an HTTP CGI request to the focused device and caches the result in bit 0 of
' dev_dostatus.
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the pressed bitmap. Each mouse event reloads its image from disk through
    ''' Image.FromFile.
    ''' </summary>
    Private Sub cmdRec_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRec.MouseDown
        cmdRec.Image = Image.FromFile(imgPath & "d_r3_c14.bmp")
    End Sub

    ''' <summary>
    ''' On leave, the hover bitmap stays while labRec.Text is "Rec", which marks recording as
    ''' active. Otherwise the normal bitmap returns.
    ''' </summary>
    Private Sub cmdRec_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRec.MouseLeave
        If labRec.Text = "Rec" Then
            cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
        Else
            cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
        End If
    End Sub

    ''' <summary>
    ''' MouseMove fires repeatedly while the pointer moves, so the hover file is reloaded on every
    ''' move.
    ''' </summary>
    Private Sub cmdRec_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRec.MouseMove
        cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
    End Sub

    ''' <summary>
    ''' Starts or stops schedule recording. An empty labRec.Text means idle, so the click starts a
    ''' session. Otherwise the click stops the session, but only when RecFlag is "Sch".
    ''' </summary>
    Private Sub cmdSCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSCH.Click
        Dim nRet As Long
        Dim chan As Long
        Dim strSchFile As String
        Dim intChkCount As Integer
        Dim strSchContent As String
        Dim intCnt As Integer
        Dim ErrorInstance As Exception
        Dim tmp

        ' With no channels there is nothing to schedule, so the click is ignored.
        If nowChan <= 0 Then Exit Sub
        ' Scheduling needs a storage location: either no locations are counted or the storage
        ' label shows "0.0 MB".
        If gLocCount = 0 Or labStorage.Text = "0.0 MB" Then
            MsgBox(GL("IDS_MAIN_MSG_DORECORD1", "There is no storage path!"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' A manual recording (RecFlag "Rec") blocks the schedule button in both directions.
        If RecFlag = "Rec" Then
            Exit Sub
        End If
        If labRec.Text = "" Then
            ' The schedule file is DBPath\<ProductName>.sch, read as an INI file.
            strSchFile = DBPath & "\" & Application.ProductName & ".sch"
            ' If the file or key is missing or unparseable, the count is treated as 0, so the user
            ' gets the "no schedule" message instead of an error.
            Try
                intChkCount = ReadIni(strSchFile, "schedules", "count")
            Catch ErrorInstance
                intChkCount = 0
            End Try

            If intChkCount = 0 Then
                MsgBox(GL("IDS_MAIN_MSG_DOSCHEDULE1", "There is no schedule assignment in record!"), MsgBoxStyle.Information)
                Exit Sub
            Else

                ' Schedule mode is marked before starting. Manual record and Close are disabled so
                ' the session can only be ended through this button.
                RecFlag = "Sch"
                labRec.Text = "Rec"
                Call EnableControl("cmdRec", False)
                cmdClose.Enabled = False

                ' Rebuilds the path with every backslash doubled. For example, "C:\db\App.sch"
                ' splits into {"C:","db","App.sch"} with UBound 2. The loop adds "C:\\" and
                ' "db\\", and leaves intCnt at 2, so the line after the loop appends "App.sch".
                strSchContent = ""
                strSchFile = DBPath & "\" & Application.ProductName & ".sch"
                Try
                    tmp = Split(strSchFile, "\")
                    For intCnt = 0 To UBound(tmp) - 1
                        strSchContent = strSchContent & tmp(intCnt) & "\\"
                    Next
                    strSchContent = strSchContent & tmp(intCnt)
                Catch ErrorInstance
                    strSchContent = strSchFile
                End Try

                ' cboCamera holds 1-based channel numbers, so 1 is subtracted to get the array
                ' index. A channel qualifies only if it is enabled, has an IP, is flagged in UCam
                ' and has an empty labMRec Tag. For qualifying channels with dev_rm "1", the audio
                ' volume is set to 99 or 0 from dev_recaudio before scheduling begins.
                For intCnt = 0 To cboCamera.Items.Count - 1
                    Dim intChanNo As Integer
                    intChanNo = CInt(cboCamera.Items(intCnt).ToString) - 1
                    If dev_enable(intChanNo) = "1" And dev_ip(intChanNo) <> "" And UCam(intChanNo) = True And labMRec(intChanNo).Tag = "" Then
                        If dev_rm(intChanNo) = "1" Then
                            If dev_recaudio(intChanNo) = "1" Then
                                VSetAudioVolume(intChanNo, 99)
                            Else
                                VSetAudioVolume(intChanNo, 0)
                            End If
                        End If
                    End If
                Next

                ' Hands the form's window handle, four fixed numeric arguments, chan and the
                ' doubled schedule path to SScheduleStart. chan is still at its default of 0 here.
                nRet = SScheduleStart(Me.Handle, 3328, 3329, 3330, 3331, chan, strSchContent)

            End If

        Else
            ' Stop branch. If labRec shows "Rec" but RecFlag is not "Sch", nothing is done.
            If RecFlag = "Sch" Then
                ' Manual record is re-enabled only when bit 0 of LoginUAF is set. For example, 5
                ' And 1 = 1 enables it, while 4 And 1 = 0 leaves it disabled.
                Call EnableControl("cmdRec", True And IIf((CLng(LoginUAF) And 1) = 1, True, False))
                ' Only the "admin" login gets the Close button back.
                If LoginID = "admin" Then
                    cmdClose.Enabled = True
                Else
                    cmdClose.Enabled = False
                End If
                Dim i As Integer, ichk As Integer
                ' Walks every channel up to nowChan, not just those listed in cboCamera.
                ' Qualifying channels are marked not recording, have dev_schrm reset to -1 and get
                ' VEndRecord. The audio volume is restored from dev_recaudio on every channel,
                ' qualifying or not.
                For intCnt = 0 To nowChan - 1
                    If dev_enable(intCnt) = "1" And dev_ip(intCnt) <> "" And UCam(intCnt) = True And labMRec(intCnt).Tag = "" Then
                        dev_onrec(intCnt) = False
                        dev_schrm(intCnt) = -1
                        Call VEndRecord(intCnt)
                    End If
                    If dev_recaudio(intCnt) = "0" Then
                        VSetAudioVolume(intCnt, 0)
                    Else
                        VSetAudioVolume(intCnt, 99)
                    End If
                    ' The 100 ms pause per channel runs on the UI thread, so stopping 16 channels
                    ' blocks the form for about 1.6 seconds.
                    System.Threading.Thread.Sleep(100)
                Next
                ' Counts channels still flagged as recording, ignoring those whose labMRec Tag is
                ' set. The schedule engine is stopped and RecFlag cleared only when that count is
                ' zero.
                i = 0
                For ichk = 0 To nowChan - 1
                    If dev_onrec(ichk) And labMRec(ichk).Tag = "" Then i = i + 1
                Next
                If i = 0 Then
                    RecFlag = ""
                    Call SScheduleStop()
                End If
                ' labRec is cleared in either case, so the next click takes the start branch even
                ' if RecFlag was left as "Sch".
                labRec.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same bitmap scheme as the record button, using the r3_c15 images.
    ''' </summary>
    Private Sub cmdSCH_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSCH.MouseDown
        cmdSCH.Image = Image.FromFile(imgPath & "d_r3_c15.bmp")
    End Sub

    ''' <summary>
    ''' The hover bitmap stays only while a schedule session is active, meaning RecFlag is "Sch" and
    ''' labRec is "Rec".
    ''' </summary>
    Private Sub cmdSCH_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSCH.MouseLeave
        If RecFlag = "Sch" And labRec.Text = "Rec" Then
            cmdSCH.Image = Image.FromFile(imgPath & "o_r3_c15.bmp")
        Else
            cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
        End If
    End Sub

    Private Sub cmdSCH_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSCH.MouseMove
        cmdSCH.Image = Image.FromFile(imgPath & "o_r3_c15.bmp")
    End Sub

    ''' <summary>
    ''' The PTZ Click handlers are empty. Movement is started from MouseDown so the command goes out
    ''' when the button is pressed.
    ''' </summary>
    Private Sub PTZLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeft.Click

    End Sub

    ''' <summary>
    ''' Shows the pressed bitmap, then asks PTZAction to pan left.
    ''' </summary>
    Private Sub PTZLeft_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeft.MouseDown
        PTZLeft.Image = Image.FromFile(imgPath & "PTZd_r2_c1.bmp")
        Call PTZAction("left")
    End Sub

    ''' <summary>
    ''' PTZ bitmaps use the prefixes "PTZd" (pressed), "PTZo" (hover) and "PTZ" (normal), each
    ''' followed by the button's r/c suffix.
    ''' </summary>
    Private Sub PTZLeft_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeft.MouseLeave
        PTZLeft.Image = Image.FromFile(imgPath & "PTZ_r2_c1.bmp")
    End Sub

    Private Sub PTZLeft_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeft.MouseMove
        PTZLeft.Image = Image.FromFile(imgPath & "PTZo_r2_c1.bmp")
    End Sub

    Private Sub PTZUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZUP.Click

    End Sub

    ''' <summary>
    ''' Tilts up through PTZAction("up").
    ''' </summary>
    Private Sub PTZUP_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZUP.MouseDown
        PTZUP.Image = Image.FromFile(imgPath & "PTZd_r1_c8.bmp")
        Call PTZAction("up")
    End Sub

    Private Sub PTZUP_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZUP.MouseLeave
        PTZUP.Image = Image.FromFile(imgPath & "PTZ_r1_c8.bmp")
    End Sub

    Private Sub PTZUP_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZUP.MouseMove
        PTZUP.Image = Image.FromFile(imgPath & "PTZo_r1_c8.bmp")
    End Sub

    ''' <summary>
    ''' Pans right. This button has no Click handler here, unlike the other directions.
    ''' </summary>
    Private Sub PTZRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRight.MouseDown
        PTZRight.Image = Image.FromFile(imgPath & "PTZd_r2_c17.bmp")
        Call PTZAction("right")
    End Sub

    Private Sub PTZRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZRight.MouseLeave
        PTZRight.Image = Image.FromFile(imgPath & "PTZ_r2_c17.bmp")
    End Sub

    Private Sub PTZRight_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRight.MouseMove
        PTZRight.Image = Image.FromFile(imgPath & "PTZo_r2_c17.bmp")
    End Sub

    Private Sub PTZDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZDown.Click

    End Sub

    ''' <summary>
    ''' Tilts down through PTZAction("down").
    ''' </summary>
    Private Sub PTZDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZDown.MouseDown
        PTZDown.Image = Image.FromFile(imgPath & "PTZd_r4_c8.bmp")
        Call PTZAction("down")
    End Sub

    Private Sub PTZDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZDown.MouseLeave
        PTZDown.Image = Image.FromFile(imgPath & "PTZ_r4_c8.bmp")
    End Sub

    Private Sub PTZDown_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZDown.MouseMove
        PTZDown.Image = Image.FromFile(imgPath & "PTZo_r4_c8.bmp")
    End Sub

    Private Sub PTZHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZHome.Click

    End Sub

    ''' <summary>
    ''' Sends the "home" action through PTZAction.
    ''' </summary>
    Private Sub PTZHome_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZHome.MouseDown
        PTZHome.Image = Image.FromFile(imgPath & "PTZd_r3_c6.bmp")
        Call PTZAction("home")
    End Sub

    Private Sub PTZHome_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZHome.MouseLeave
        PTZHome.Image = Image.FromFile(imgPath & "PTZ_r3_c6.bmp")
    End Sub

    Private Sub PTZHome_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZHome.MouseMove
        PTZHome.Image = Image.FromFile(imgPath & "PTZo_r3_c6.bmp")
    End Sub

    Private Sub PTZLeftUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeftUp.Click

    End Sub

    ''' <summary>
    ''' The diagonal buttons pass the combined direction names "upleft", "upright", "downleft" and
    ''' "downright" to PTZAction.
    ''' </summary>
    Private Sub PTZLeftUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeftUp.MouseDown
        PTZLeftUp.Image = Image.FromFile(imgPath & "PTZd_r1_c6.bmp")
        Call PTZAction("upleft")
    End Sub

    Private Sub PTZLeftUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeftUp.MouseLeave
        PTZLeftUp.Image = Image.FromFile(imgPath & "PTZ_r1_c6.bmp")
    End Sub

    Private Sub PTZLeftUp_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeftUp.MouseMove
        PTZLeftUp.Image = Image.FromFile(imgPath & "PTZo_r1_c6.bmp")
    End Sub

    Private Sub PTZRightUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZRightUp.Click

    End Sub

    Private Sub PTZRightUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRightUp.MouseDown
        PTZRightUp.Image = Image.FromFile(imgPath & "PTZd_r1_c14.bmp")
        Call PTZAction("upright")
    End Sub

    Private Sub PTZRightUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZRightUp.MouseLeave
        PTZRightUp.Image = Image.FromFile(imgPath & "PTZ_r1_c14.bmp")
    End Sub

    Private Sub PTZRightUp_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRightUp.MouseMove
        PTZRightUp.Image = Image.FromFile(imgPath & "PTZo_r1_c14.bmp")
    End Sub

    Private Sub PTZLeftDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeftDown.Click

    End Sub

    Private Sub PTZLeftDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeftDown.MouseDown
        PTZLeftDown.Image = Image.FromFile(imgPath & "PTZd_r4_c6.bmp")
        Call PTZAction("downleft")
    End Sub

    Private Sub PTZLeftDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZLeftDown.MouseLeave
        PTZLeftDown.Image = Image.FromFile(imgPath & "PTZ_r4_c6.bmp")
    End Sub

    Private Sub PTZLeftDown_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZLeftDown.MouseMove
        PTZLeftDown.Image = Image.FromFile(imgPath & "PTZo_r4_c6.bmp")
    End Sub

    Private Sub PTZRightDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZRightDown.Click

    End Sub

    Private Sub PTZRightDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRightDown.MouseDown
        PTZRightDown.Image = Image.FromFile(imgPath & "PTZd_r4_c14.bmp")
        Call PTZAction("downright")
    End Sub

    Private Sub PTZRightDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZRightDown.MouseLeave
        PTZRightDown.Image = Image.FromFile(imgPath & "PTZ_r4_c14.bmp")
    End Sub

    Private Sub PTZRightDown_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZRightDown.MouseMove
        PTZRightDown.Image = Image.FromFile(imgPath & "PTZo_r4_c14.bmp")
    End Sub

    ''' <summary>
    ''' Opens the preset list at a fixed position, (910, 500), next to the Go button, and puts it in
    ''' "Go" mode. If the list is already visible, for example after being opened by Set, both its
    ''' position and presetmode are left unchanged.
    ''' </summary>
    Private Sub PTZPresetGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPresetGo.Click
        Dim tmpPTZModel As String

        If lstPreset.Visible = False Then
            lstPreset.Left = 910
            lstPreset.Top = 500
            lstPreset.Visible = True
            presetmode = "Go"
        End If

        ' The preset count depends on the focused device's type, and is adjusted only when that
        ' device is enabled.
        If nowChan > 0 And dev_enable(focusindex) = "1" Then

            ' Mid$ is 1-based, so starting at Length-2 takes the last three characters. For
            ' example, "AB-CS" has length 5, so Mid$ starts at 3 and yields "-CS". The Length > 2
            ' guard keeps the start index at least 1.
            If dev_stype(focusindex).Length > 2 Then
                tmpPTZModel = Mid$(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                ' Types ending in "-CS" use 8 presets. The ninth item (index 8) is removed and the
                ' list narrowed to 28 pixels. Only one item is removed.
                If tmpPTZModel = "-CS" Then
                    If lstPreset.Items.Count > 8 Then
                        lstPreset.Items.RemoveAt(8)
                        lstPreset.Width = 28
                    End If
                ElseIf tmpPTZModel = "IC1" Then
                    If lstPreset.Items.Count = 8 Then
                        lstPreset.Items.Add(9)
                        lstPreset.Width = 34
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preset and zoom buttons use the "2PTZ" bitmap family, with the same d, o and normal
    ''' suffixes.
    ''' </summary>
    Private Sub PTZPresetGo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPresetGo.MouseDown
        PTZPresetGo.Image = Image.FromFile(imgPath & "2PTZd_r2_c1.bmp")
    End Sub

    Private Sub PTZPresetGo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPresetGo.MouseLeave
        PTZPresetGo.Image = Image.FromFile(imgPath & "2PTZ_r2_c1.bmp")
    End Sub

    Private Sub PTZPresetGo_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPresetGo.MouseMove
        PTZPresetGo.Image = Image.FromFile(imgPath & "2PTZo_r2_c1.bmp")
    End Sub

    ''' <summary>
    ''' Mirrors PTZPresetGo_Click, but places the list at (973, 500) under the Set button and sets
    ''' presetmode to "Set". The same device-type trimming follows.
    ''' </summary>
    Private Sub PTZPresetSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPresetSet.Click
        Dim tmpPTZModel As String

        If lstPreset.Visible = False Then
            lstPreset.Left = 973
            lstPreset.Top = 500
            lstPreset.Visible = True
            presetmode = "Set"
        End If

        If nowChan > 0 And dev_enable(focusindex) = "1" Then
            If dev_stype(focusindex).Length > 2 Then
                tmpPTZModel = Mid$(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If tmpPTZModel = "-CS" Then
                    If lstPreset.Items.Count > 8 Then
                        lstPreset.Items.RemoveAt(8)
                        lstPreset.Width = 28
                    End If
                ElseIf tmpPTZModel = "IC1" Then
                    If lstPreset.Items.Count = 8 Then
                        lstPreset.Items.Add(9)
                        lstPreset.Width = 34
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PTZPresetSet_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPresetSet.MouseDown
        PTZPresetSet.Image = Image.FromFile(imgPath & "2PTZd_r2_c14.bmp")
    End Sub

    Private Sub PTZPresetSet_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPresetSet.MouseLeave
        PTZPresetSet.Image = Image.FromFile(imgPath & "2PTZ_r2_c14.bmp")
    End Sub

    Private Sub PTZPresetSet_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPresetSet.MouseMove
        PTZPresetSet.Image = Image.FromFile(imgPath & "2PTZo_r2_c14.bmp")
    End Sub

    Private Sub PTZZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZZoomOut.Click

    End Sub

    ''' <summary>
    ''' Zoom commands go through CameraZoom on press, with "out" here and "in" for PTZZoomIn.
    ''' </summary>
    Private Sub PTZZoomOut_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZZoomOut.MouseDown
        PTZZoomOut.Image = Image.FromFile(imgPath & "2PTZd_r3_c1.bmp")
        Call CameraZoom("out")
    End Sub

    Private Sub PTZZoomOut_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZZoomOut.MouseLeave
        PTZZoomOut.Image = Image.FromFile(imgPath & "2PTZ_r3_c1.bmp")
    End Sub

    Private Sub PTZZoomOut_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZZoomOut.MouseMove
        PTZZoomOut.Image = Image.FromFile(imgPath & "2PTZo_r3_c1.bmp")
    End Sub

    Private Sub PTZZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZZoomIn.Click

    End Sub

    Private Sub PTZZoomIn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZZoomIn.MouseDown
        PTZZoomIn.Image = Image.FromFile(imgPath & "2PTZd_r3_c14.bmp")
        Call CameraZoom("in")
    End Sub

    Private Sub PTZZoomIn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZZoomIn.MouseLeave
        PTZZoomIn.Image = Image.FromFile(imgPath & "2PTZ_r3_c14.bmp")
    End Sub

    Private Sub PTZZoomIn_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZZoomIn.MouseMove
        PTZZoomIn.Image = Image.FromFile(imgPath & "2PTZo_r3_c14.bmp")
    End Sub

    Private Sub PTZIrisCLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisCLOSE.Click

    End Sub

    ''' <summary>
    ''' The iris buttons call CameraIris with "close", "auto" or "open".
    ''' </summary>
    Private Sub PTZIrisCLOSE_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisCLOSE.MouseDown
        PTZIrisCLOSE.Image = Image.FromFile(imgPath & "2PTZd_r4_c1.bmp")
        CameraIris("close")
    End Sub

    Private Sub PTZIrisCLOSE_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisCLOSE.MouseLeave
        PTZIrisCLOSE.Image = Image.FromFile(imgPath & "2PTZ_r4_c1.bmp")
    End Sub

    Private Sub PTZIrisCLOSE_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisCLOSE.MouseMove
        PTZIrisCLOSE.Image = Image.FromFile(imgPath & "2PTZo_r4_c1.bmp")
    End Sub

    Private Sub PTZIrisAUTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisAUTO.Click

    End Sub

    ''' <summary>
    ''' The auto-iris button uses the "focus" bitmaps, not an r/c-numbered set.
    ''' </summary>
    Private Sub PTZIrisAUTO_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisAUTO.MouseDown
        PTZIrisAUTO.Image = Image.FromFile(imgPath & "2PTZd_focus.bmp")
        CameraIris("auto")
    End Sub

    Private Sub PTZIrisAUTO_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisAUTO.MouseLeave
        PTZIrisAUTO.Image = Image.FromFile(imgPath & "2PTZ_focus.bmp")
    End Sub

    Private Sub PTZIrisAUTO_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisAUTO.MouseMove
        PTZIrisAUTO.Image = Image.FromFile(imgPath & "2PTZo_focus.bmp")
    End Sub

    Private Sub PTZIrisOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisOPEN.Click

    End Sub

    Private Sub PTZIrisOPEN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisOPEN.MouseDown
        PTZIrisOPEN.Image = Image.FromFile(imgPath & "2PTZd_r4_c14.bmp")
        CameraIris("open")
    End Sub

    Private Sub PTZIrisOPEN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZIrisOPEN.MouseLeave
        PTZIrisOPEN.Image = Image.FromFile(imgPath & "2PTZ_r4_c14.bmp")
    End Sub

    Private Sub PTZIrisOPEN_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZIrisOPEN.MouseMove
        PTZIrisOPEN.Image = Image.FromFile(imgPath & "2PTZo_r4_c14.bmp")
    End Sub

    Private Sub PTZPatrolGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPatrolGo.Click

    End Sub

    ''' <summary>
    ''' Starts a patrol through PatrolJob("start").
    ''' </summary>
    Private Sub PTZPatrolGo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPatrolGo.MouseDown
        PTZPatrolGo.Image = Image.FromFile(imgPath & "2PTZd_r5_c1.bmp")
        Call PatrolJob("start")
    End Sub

    Private Sub PTZPatrolGo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPatrolGo.MouseLeave
        PTZPatrolGo.Image = Image.FromFile(imgPath & "2PTZ_r5_c1.bmp")
    End Sub

    Private Sub PTZPatrolGo_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPatrolGo.MouseMove
        PTZPatrolGo.Image = Image.FromFile(imgPath & "2PTZo_r5_c1.bmp")
    End Sub

    Private Sub PTZPatrolStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPatrolStop.Click

    End Sub

    ''' <summary>
    ''' The patrol stop button sends PTZAction("stop"), not a PatrolJob call.
    ''' </summary>
    Private Sub PTZPatrolStop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPatrolStop.MouseDown
        PTZPatrolStop.Image = Image.FromFile(imgPath & "2PTZd_r5_c14.bmp")
        Call PTZAction("stop")
    End Sub

    Private Sub PTZPatrolStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PTZPatrolStop.MouseLeave
        PTZPatrolStop.Image = Image.FromFile(imgPath & "2PTZ_r5_c14.bmp")
    End Sub

    Private Sub PTZPatrolStop_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PTZPatrolStop.MouseMove
        PTZPatrolStop.Image = Image.FromFile(imgPath & "2PTZo_r5_c14.bmp")
    End Sub

    ''' <summary>
    ''' Toggles trigger output 0 on the focused device. Bit 0 of dev_dostatus holds the last state
    ''' set from here and decides whether "high" or "low" is sent. The request goes through
    ''' GetWebPage using the device's account and password.
    ''' </summary>
    Private Sub cmdDo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDo1.Click
        Dim returnstr, urlhttp As String
        Dim mflag As Long

        If nowChan <= 0 Then Exit Sub
        ' Only bit 0 is tested. For example, a status of 6 gives 0 and turns the output on, while
        ' 7 gives 1 and turns it off.
        mflag = dev_dostatus(focusindex) And 1

        Select Case mflag
            Case 0
                Try
                    urlhttp = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/admin/param.cgi?action=update&group=GPIO&TriggerOutStatus0=high"
                    returnstr = GetWebPage(urlhttp, dev_acc(focusindex), dev_pwd(focusindex), "")
                    ' The cached bit and the icon change only if GetWebPage returns without
                    ' throwing. On an exception both stay as they were and nothing is shown. For
                    ' example, 6 Or 1 = 7.
                    dev_dostatus(focusindex) = dev_dostatus(focusindex) Or 1
                    ' ImageList3 image 2 shows the output as on, and image 0 as off.
                    cmdDo1.Image = ImageList3.Images(2)
                Catch ErrorInstance As Exception
                End Try

            Case 1
                Try
                    urlhttp = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/admin/param.cgi?action=update&group=GPIO&TriggerOutStatus0=low"
                    returnstr = GetWebPage(urlhttp, dev_acc(focusindex), dev_pwd(focusindex), "")
                    ' &HFE is 254, so this clears bit 0 and keeps only bits 1 through 7. For
                    ' example, 7 becomes 6.
                    dev_dostatus(focusindex) = dev_dostatus(focusindex) And &HFE
                    cmdDo1.Image = ImageList3.Images(0)
                Catch ErrorInstance As Exception
                End Try

        End Select
    End Sub

End Class
