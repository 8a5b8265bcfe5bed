' Handles custom window messages posted to the main form and turns them into per-channel state and
' UI changes. WndProc switches on the message number, takes a channel index from WParam or LParam,
' and updates the parallel dev_* arrays and the per-channel labels, pictures and timers at that
' index. The connect, close and failure branches start or stop recordings and arm CamTimer for
' reconnects. A periodic branch drives motion recording, and a rollover branch starts the next
' file and logs the finished one to the DiskInfo table. Recording choices rest on RecFlag, dev_rm,
' dev_schrm, dev_onrec and the labMRec tag, which the branches both read and change, so earlier
' messages shape how later ones are handled.
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form



    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WParam carries the channel index for most messages. For the schedule messages the
        ' channel comes from LParam and WParam carries the schedule mode instead.
        Dim nn As Long = m.WParam.ToInt64()
        Dim lParamNow As Long = m.LParam.ToInt64()
        Dim ss As String

        ' Message 1225 is deliberately matched with an empty body, so it does nothing here except
        ' fall through to the base WndProc at the end.
        If (m.Msg = 1225) Then
        ElseIf (m.Msg = 1226) Then
            ' The 1226 branch sets the channel up as connected: it lights the indicator, clears
            ' the picture and manual-record state, resets the retry counter, caches resolution and
            ' I/O counts, and then resumes recording if the current mode calls for it.
            labConnect(nn).BackColor = Color.Lime
            labConnect(nn).Tag = "Light"
            labConnect(nn).Visible = True
            picVideo(nn).Image = Nothing
            labMRec(nn).Tag = ""
            labMRec(nn).Image = ImgRecNow.Images(0)
            ' The map icon file name is built as "0" plus the icon's Tag plus ".gif"; the close
            ' branches load the "_o.gif" variant of the same name.
            EMAPCam(nn).Image = Image.FromFile(imgPath & "0" & EMAPCam(nn).Tag & ".gif")
            dev_retry(nn) = 0
            Dim xx, yy As Integer
            VGetResolution(nn, xx, yy)
            dev_width(nn) = xx
            dev_height(nn) = yy

            ' info1 is preset to "00" so CInt still has something to parse if the call leaves it
            ' unchanged. If parsing throws, the exception is swallowed and dev_dinum keeps its
            ' previous value.
            Dim info1 As String = "00"
            VGetDeviceInfo(nn, 1003, 0, info1)
            Try
                dev_dinum(nn) = CInt(info1)
            Catch ex As Exception
            End Try

            info1 = "00"
            ' Same pattern as the 1003 query, but the parsed value feeds dev_donum instead.
            VGetDeviceInfo(nn, 1004, 0, info1)
            Try
                dev_donum(nn) = CInt(info1)
            Catch ex As Exception
            End Try

            Call vGetDoStatus(nn)
            ' In the motion modes (dev_rm "2" or schedule mode 1), the pending record flag is
            ' dropped unless motion is already active. Only continuous modes therefore resume
            ' recording right after a connect.
            If (dev_onmotion(nn) = False And (dev_rm(nn) = "2" Or dev_schrm(nn) = "1")) Then dev_onrec(nn) = False
            If RecFlag = "Rec" And dev_onrec(nn) Then
                If dev_enable(nn) = "1" And dev_ip(nn) <> "" Then
                    If (dev_rm(nn) = "1" Or dev_rm(nn) = "2") Then
                        Dim rec_format As Integer = 0
                        Dim rec_animate As Integer = 1
                        Dim filename As String = (GetRecFilename(nn))
                        dev_recfile(nn) = filename
                        Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                    End If
                End If
            End If
            If RecFlag = "Sch" And dev_onrec(nn) Then
                If dev_enable(nn) = "1" And dev_ip(nn) <> "" Then
                    ' A dev_schrm of -1, set when a schedule slot ends, fails this test, so no
                    ' schedule recording resumes outside an active slot.
                    If (dev_schrm(nn) >= 0) Then
                        Dim rec_format As Integer = 0
                        Dim rec_animate As Integer = 1
                        Dim filename As String = (GetRecFilename(nn))
                        dev_recfile(nn) = filename
                        Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                    End If
                End If
            End If

            ' Clearing dev_mdcheck makes the periodic branch call MotionCheck again for this
            ' channel. Dropping tempbmp2 discards any frame held from before the reconnect.
            dev_mdcheck(nn) = False
            tempbmp2(nn) = Nothing

        ElseIf (m.Msg = 1228) Then
            ' The 1228 branch handles a closed connection. It stops any automatic or manual
            ' recording, disconnects, resets the I/O counts and shows the not-connected image,
            ' then decides whether CamTimer should try again.
            labConnect(nn).Visible = False
            labMotion(nn).Visible = False
            dev_onmotion(nn) = False

            If RecFlag = "Rec" And labRecS(nn).Visible Then
                labRecS(nn).Visible = False
                VEndRecord(nn)
                RecTimer(nn).Stop()

            End If
            If RecFlag = "Sch" And labRecS(nn).Visible Then
                labRecS(nn).Visible = False
                VEndRecord(nn)
                RecTimer(nn).Stop()
            End If

            ' A manual recording (labMRec Tag "Rec") is ended here as well, and its button is
            ' reset to the idle image, so the user must restart it after reconnecting.
            If labMRec(nn).Tag = "Rec" Then
                labRecS(nn).Visible = False
                dev_onrec(nn) = False
                VEndRecord(nn)
                RecTimer(nn).Stop()
                labMRec(nn).Tag = ""
                labMRec(nn).Image = ImgRecNow.Images(0)
            End If

            VDisconnect(nn)

            dev_dinum(nn) = 0
            dev_donum(nn) = 0

            labConnect(nn).BackColor = Color.Transparent
            labConnect(nn).Tag = ""
            picVideo(nn).Image = Image.FromFile(imgPath & "CamNC.bmp")
            labRecS(nn).Visible = False
            ' A negative RetryCount means retrying without limit: the timer is re-armed and
            ' dev_retry is zeroed on every close. Otherwise the timer is re-armed only while
            ' dev_retry is below RetryCount. Once that limit is reached the CamCC image is shown
            ' and the timer is left alone.
            If (RetryCount < 0) Then
                CamTimer(nn).Enabled = True
                dev_retry(nn) = 0
            Else
                If (dev_retry(nn) < RetryCount) Then
                    CamTimer(nn).Enabled = True
                Else
                    picVideo(nn).Image = Image.FromFile(imgPath & "CamCC.bmp")
                End If
            End If
            If dev_emap(nn) = "1" Then
                If cond_vl(nn) = 1 Then EMAPCam(nn).Image = Image.FromFile(imgPath & "0" & EMAPCam(nn).Tag & "_o.gif")
            End If
            ' After the UI has been reset, event type 3 is raised with the text "Connection
            ' Close!".
            Call EventTrigger(nn, 3, "Connection Close!")

            dev_mdcheck(nn) = False
            tempbmp2(nn) = Nothing
        ElseIf (m.Msg = 1227) Then
            ' The 1227 branch shows the CamAF image and disconnects. Unlike the close branch, it
            ' neither ends recordings nor re-arms CamTimer.
            labConnect(nn).Visible = False
            labMotion(nn).Visible = False
            dev_onmotion(nn) = False

            VDisconnect(nn)
            labConnect(nn).BackColor = Color.Transparent
            labConnect(nn).Tag = ""


            picVideo(nn).Image = Image.FromFile(imgPath & "CamAF.bmp")
            labRecS(nn).Visible = False


            If dev_emap(nn) = "1" Then
                If cond_vl(nn) = 1 Then
                    If EMAPCam(nn).Visible Then EMAPCam(nn).Image = Image.FromFile(imgPath & "0" & EMAPCam(nn).Tag & "_o.gif")
                End If
            End If


        ElseIf (m.Msg = 1234) Then
            ' The 1234 branch runs on each periodic message. First it flips the connect indicator
            ' between the "Dark" and "Light" tags, which makes it blink.
            If (labConnect(nn).Tag = "Dark") Then
                labConnect(nn).BackColor = Color.Lime
                labConnect(nn).Tag = "Light"
            Else
                labConnect(nn).BackColor = Color.Transparent
                labConnect(nn).Tag = "Dark"
            End If

            If (ConnectFlag And cboCamera.Enabled) Then
                ' Motion handling applies only in motion modes: immediate mode dev_rm "2", or
                ' schedule mode 1. Any other mode drops to the Else branch, which clears all
                ' motion state.
                If ((dev_rm(nn) = "2") Or dev_schrm(nn) = "1") Then
                    If (dev_mdcheck(nn) = False) Then MotionCheck(nn)
                    If (dev_onmotion(nn)) Then
                        labMotion(nn).Visible = True
                        ' When the monitor Rec button is off, any motion recording still running
                        ' is ended rather than started.
                        If labRec.Text = "Rec" Then   'Only when the monitor Recording Button on(Rec mode)
                            If dev_onrec(nn) = False Then    'Motion Rec Begin
                                If ((dev_enable(nn) = "1") And (dev_ip(nn) <> "") And (UCam(nn) = True) And (labMRec(nn).Tag = "")) Then
                                    ' Motion recording needs RecFlag "Rec" with dev_rm "2", or
                                    ' RecFlag "Sch" with schedule mode 1. dev_onrec is set before
                                    ' the file is opened, so later ticks during the same motion do
                                    ' not open a second file.
                                    If ((dev_rm(nn) = "2") And (RecFlag = "Rec")) Or ((RecFlag = "Sch") And (dev_schrm(nn) = "1")) Then
                                        dev_onrec(nn) = True
                                        Dim rec_format As Integer = 0
                                        Dim rec_animate As Integer = 1
                                        Dim filename As String = GetRecFilename(nn)
                                        If (filename <> "") Then
                                            Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                                            dev_recfile(nn) = filename
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If dev_onrec(nn) Then
                                dev_onrec(nn) = False
                                VEndRecord(nn)
                            End If
                        End If
                    End If

                    ' motion_trigger latches the first tick of a motion episode, so MotionTimer
                    ' and the background trigger start once per episode. The IsBusy check keeps
                    ' RunWorkerAsync from being called while the worker is still running, which
                    ' would throw InvalidOperationException.
                    If (dev_onmotion(nn) And motion_trigger(nn) = False) Then
                        MotionTimer(nn).Start()
                        motion_trigger(nn) = True
                        If BKTrigger(nn).IsBusy <> True Then BKTrigger(nn).RunWorkerAsync(nn)
                    End If
                Else
                    MotionTimer(nn).Enabled = False
                    motion_trigger(nn) = False
                    labMotion(nn).Visible = False
                    dev_onmotion(nn) = False
                End If

            End If

        ElseIf (m.Msg = 3328) Then
            ' For 3328 and 3329 the channel is lParamNow and nn is the schedule mode. Mode 0
            ' starts recording at once. Mode 1 only stores the mode, and recording then waits for
            ' motion in the periodic branch.
            labRecS(lParamNow).Visible = False
            If RecFlag = "Sch" Then
                If ((dev_enable(lParamNow) = "1") And (dev_ip(lParamNow) <> "") And (UCam(lParamNow) = True) And (labMRec(lParamNow).Tag = "")) Then
                    dev_schrm(lParamNow) = nn
                    If (dev_schrm(lParamNow) = 0) Then
                        dev_onrec(lParamNow) = True
                        Dim rec_format As Integer = 0
                        Dim rec_animate As Integer = 1
                        Dim filename As String = (GetRecFilename(lParamNow))
                        Dim ret As Integer = VBeginRecord(lParamNow, filename, 100, rec_format, 30, rec_animate)
                        dev_recfile(lParamNow) = filename
                    End If
                End If

            End If
        ElseIf (m.Msg = 3329) Then
            If (RecFlag = "Sch") And dev_onrec(lParamNow) Then    'Scheduler rec time up
                labRecS(lParamNow).Visible = False
                ' Setting dev_schrm to -1 marks the channel as outside any schedule slot, which
                ' blocks the dev_schrm >= 0 restarts in the connect and rollover branches.
                dev_schrm(lParamNow) = -1
                dev_onrec(lParamNow) = False
                VEndRecord(lParamNow)
                RecTimer(lParamNow).Stop()
            End If

        ElseIf (m.Msg = 1230) Then
            ' The 1230 branch sets the segment length for RecTimer. Continuous modes (dev_rm "1"
            ' or schedule 0) use 300000 ms, or 5 minutes. Motion modes (dev_rm "2" or schedule 1)
            ' use 60000 ms. Manual recording always uses 5 minutes. For any other mode value the
            ' interval keeps whatever it had before.
            labRecS(nn).Visible = True
            If RecFlag = "Rec" And labMRec(nn).Tag = "" Then
                Select Case dev_rm(nn)
                    Case "1"
                        RecTimer(nn).Interval = 300000        'set period 5 minutes   300000
                    Case "2"
                        RecTimer(nn).Interval = 60 * 1000     'set period 60 seconds  60*1000
                End Select
            End If
            If RecFlag = "Sch" And labMRec(nn).Tag = "" Then
                Select Case dev_schrm(nn)
                    Case CInt("0")
                        RecTimer(nn).Interval = 300000        'set period 5 minutes   300000
                    Case CInt("1")
                        RecTimer(nn).Interval = 60 * 1000     'set period 60 seconds  60*1000
                End Select
            End If
            If labMRec(nn).Tag = "Rec" Then
                RecTimer(nn).Interval = 300000         'Set 5 minute
            End If
            RecTimer(nn).Enabled = True
            ' DoEvents lets queued form messages run before returning. Sleep(1) then gives up the
            ' rest of the time slice.
            Application.DoEvents()
            System.Threading.Thread.Sleep(1)

        ElseIf (m.Msg = 1231) Then
            ss = ""
            ' The 1231 branch rolls a recording over to a new file. The finished file name is kept
            ' in dev_oldrecfile only if that file exists on disk. The next segment is opened
            ' before the database insert, so the insert's time does not lengthen the gap between
            ' files.
            If My.Computer.FileSystem.FileExists(dev_recfile(nn)) Then
                dev_oldrecfile(nn) = dev_recfile(nn)
            End If
            labRecS(nn).Visible = False

            ' The same motion-mode rule as on connect applies: without active motion, a
            ' motion-mode channel does not open a new segment.
            If (dev_onmotion(nn) = False And (dev_rm(nn) = "2" Or dev_schrm(nn) = "1")) Then dev_onrec(nn) = False
            If RecFlag = "Rec" And dev_onrec(nn) And labMRec(nn).Tag = "" Then
                If dev_enable(nn) = "1" And dev_ip(nn) <> "" Then
                    If (dev_rm(nn) = "1" Or dev_rm(nn) = "2") Then
                        Dim rec_format As Integer = 0
                        Dim rec_animate As Integer = 1
                        Dim filename As String = (GetRecFilename(nn))
                        Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                        dev_recfile(nn) = filename
                    End If
                End If
            End If
            If RecFlag = "Sch" And dev_schrm(nn) >= 0 And dev_onrec(nn) And labMRec(nn).Tag = "" Then
                If dev_enable(nn) = "1" And dev_ip(nn) <> "" Then
                    Dim rec_format As Integer = 0
                    Dim rec_animate As Integer = 1
                    Dim filename As String = (GetRecFilename(nn))
                    Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                    dev_recfile(nn) = filename
                End If
            End If
            ' Manual recording continues across rollovers whatever RecFlag is, as long as
            ' dev_onrec is still set.
            If labMRec(nn).Tag = "Rec" And dev_onrec(nn) Then
                If dev_enable(nn) = "1" And dev_ip(nn) <> "" Then
                    Dim rec_format As Integer = 0
                    Dim rec_animate As Integer = 1
                    Dim filename As String = (GetRecFilename(nn))
                    Dim ret As Integer = VBeginRecord(nn, filename, 100, rec_format, 30, rec_animate)
                    dev_recfile(nn) = filename
                End If
            End If
            Application.DoEvents()

            If My.Computer.FileSystem.FileExists(dev_oldrecfile(nn)) Then    'Add old file record to DB
                Dim MyDB As New AccessDB(DBPath & "\Expressview.mdb", "<db-password>")  'msaccess

                Dim Atype As String = "0"

                ' Type is 1 for immediate motion recording (dev_rm "2") and 0 for other immediate
                ' modes. In schedule mode it is the schedule mode number itself, for example 1 for
                ' a motion slot, and it is 0 when RecFlag is anything else.
                Select Case RecFlag
                    Case "Rec"
                        Select Case dev_rm(nn)
                            Case "1"
                                Atype = "0"
                            Case "2"
                                Atype = "1"
                            Case Else
                                Atype = "0"
                        End Select
                    Case "Sch"
                        Atype = CStr(dev_schrm(nn))
                    Case Else
                        Atype = "0"
                End Select
                Try
                    Dim objectFileInfo = My.Computer.FileSystem.GetFileInfo(dev_oldrecfile(nn))
                    ' Single quotes in the path are doubled so the name stays inside its SQL
                    ' string literal. CamID is stored one-based (channel 0 becomes 1), the begin
                    ' and end times come from the file's creation and last-write times, and FPS is
                    ' fixed at 20. Any failure is swallowed and the row is skipped.
                    Dim sql As String = "insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values ('" & Replace(dev_oldrecfile(nn), "'", "''") & "'," & (nn + 1).ToString & ",'" & Format(objectFileInfo.CreationTime, "yyyy/MM/dd HH:mm:ss") & "','" & Format(objectFileInfo.LastWriteTime, "yyyy/MM/dd HH:mm:ss") & "',20," & Atype & ")"

                    MyDB.Execute(sql)
                Catch ex As Exception
                End Try

            End If
        ElseIf (m.Msg = 1232) Then
            labMotion(nn).Visible = True

        ElseIf (m.Msg = 1233) Then
            labMotion(nn).Visible = False
        ElseIf (m.Msg = 1238) Then
            ' LParam gives a one-based input number, and 2^(n-1) is its bit. For example, input 2
            ' ORs in 2, which DI2 then reads. The DI1 and DI2 icons are redrawn only when this
            ' channel has focus.
            dev_distatus(nn) = dev_distatus(nn) Or (2 ^ (lParamNow - 1))

            If (focusindex = nn) Then
                If (DI1.Visible) Then
                    If ((dev_distatus(nn) And 1) <> 0) Then
                        DI1.Image = ImageList2.Images(0)
                    Else
                        DI1.Image = ImageList2.Images(3)
                    End If
                End If
                If (DI2.Visible = True) Then
                    If ((dev_distatus(nn) And 2) <> 0) Then
                        DI2.Image = ImageList2.Images(0)
                    Else
                        DI2.Image = ImageList2.Images(3)
                    End If
                End If
            End If
        ElseIf (m.Msg = 1239) Then

            ' To clear a bit, its mask is XORed out of 255. For input 1 that gives 255 Xor 1 =
            ' 254, and ANDing keeps every bit except bit 0. The And 255 also drops any bits above
            ' the lowest eight.
            dev_distatus(nn) = dev_distatus(nn) And ((255 Xor (2 ^ (lParamNow - 1))) And 255)
            If (focusindex = nn) Then
                If (DI1.Visible) Then
                    If ((dev_distatus(nn) And 1) <> 0) Then
                        DI1.Image = ImageList2.Images(0)
                    Else
                        DI1.Image = ImageList2.Images(3)
                    End If
                End If
                If (DI2.Visible = True) Then
                    If ((dev_distatus(nn) And 2) <> 0) Then
                        DI2.Image = ImageList2.Images(0)
                    Else
                        DI2.Image = ImageList2.Images(3)
                    End If
                End If
            End If
        ElseIf (m.Msg = 1246) Then
            ' This handles output bits the same way as the input messages, but for the cmdDo
            ' buttons. Images(0) is shown when the bit is clear and Images(2) when it is set,
            ' which is the reverse of how the DI check is phrased.
            dev_dostatus(nn) = dev_dostatus(nn) Or (2 ^ (lParamNow - 1))
            If (focusindex = nn) Then
                If (cmdDo1.Visible) Then
                    If ((dev_dostatus(nn) And 1) = 0) Then
                        cmdDo1.Image = ImageList3.Images(0)
                    Else
                        cmdDo1.Image = ImageList3.Images(2)
                    End If
                End If
                If (cmdDo2.Visible) Then
                    If ((dev_dostatus(nn) And 2) = 0) Then
                        cmdDo2.Image = ImageList3.Images(0)
                    Else
                        cmdDo2.Image = ImageList3.Images(2)
                    End If
                End If
            End If
        ElseIf (m.Msg = 1247) Then
            dev_dostatus(nn) = dev_dostatus(nn) And ((255 Xor (2 ^ (lParamNow - 1))) And 255)
            If (focusindex = nn) Then
                If (cmdDo1.Visible) Then
                    If ((dev_dostatus(nn) And 1) = 0) Then
                        cmdDo1.Image = ImageList3.Images(0)
                    Else
                        cmdDo1.Image = ImageList3.Images(2)
                    End If
                End If
                If (cmdDo2.Visible) Then
                    If ((dev_dostatus(nn) And 2) = 0) Then
                        cmdDo2.Image = ImageList3.Images(0)
                    Else
                        cmdDo2.Image = ImageList3.Images(2)
                    End If
                End If
            End If
        ElseIf (m.Msg = 2) Then
            ' The message 2 branch reuses nn as its loop counter. It ends recording only on
            ' channels whose connect label is visible, then releases the library while ignoring
            ' any errors, and ends the process. Because End runs first, the base WndProc is never
            ' reached for this message.
            If RecFlag <> "" Then
                RecFlag = ""
                For nn = 0 To nowChan - 1
                    If labConnect(nn).Visible Then
                        VEndRecord(nn)
                        RecTimer(nn).Stop()
                    End If
                Next
            End If

            Try
                VDisconnectAll()
                VRelease()
            Catch ex As Exception

            End Try

            CallWatchDog(False)
            End
        End If


        ' Every message, handled or not, except message 2 is passed on so the form's default
        ' processing still runs.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Different returns True when the straight-line RGB distance between two colours exceeds 250 -
    ''' se*5. For se=10 the limit is 200, so (255,0,0) against (0,0,0), at a distance of 255, counts
    ''' as different. At se=50 any difference counts. Above 50 the limit is negative, so the result
    ''' is always True.
    ''' </summary>
    Private Function Different(ByVal ar As Integer, ByVal br As Integer, ByVal ag As Integer, ByVal bg As Integer, ByVal ab As Integer, ByVal bb As Integer, ByVal se As Integer) As Boolean
        Dim xx As Integer
        xx = 250 - se * 5
        If Math.Sqrt((ar - br) * (ar - br) + (ag - bg) * (ag - bg) + (ab - bb) * (ab - bb)) > xx Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
