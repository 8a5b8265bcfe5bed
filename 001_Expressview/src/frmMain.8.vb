' Handles the main video form's e-map editing, its grid-split buttons, scan toggling, toolbar
' enabling and camera selection. The e-map menu handlers place, configure, hide and flag camera
' icons in the EMAPCam array and persist them as INI keys in DBPath\<ProductName>.map, one CAM_nn
' section per camera. Adding and configuring a camera set SetMode and CamDirect, show frmMAPCam
' modally, then read CamDirect and EMAPIndex again once the dialog returns. The split and combo
' handlers share nowSplit, nowIndex, focusindex and nowChan: they un-highlight the old focus pane,
' adjust audio, move the focus, then call DisplayLayout and SwitchIcon between EnableSplitbtn(0)
' and EnableSplitbtn(1).
Imports System.Drawing.Drawing2D
Partial Public Class frmMain
    Inherits Form

    Private Sub BackgroudToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackgroudToolStripMenuItem.Click
        Dim strfile, mapfile As String

        ' Clearing FileName stops the dialog from opening with the previous choice filled in; the
        ' filter has five pairs, so the default first index shows bitmaps.
        BackgroundPic.FileName = ""
        BackgroundPic.Filter = "Bitmap(*.bmp)|*.bmp|JPEG(*.jpg)|*.jpg|Gif(*.gif)|*.gif|PNG(*.png)|*.png|TIF(*.tif)|*.tif"
        If BackgroundPic.ShowDialog() = DialogResult.OK Then
            strfile = BackgroundPic.FileName
            ' If the chosen path no longer exists, the panel and the map file are both left
            ' unchanged.
            If My.Computer.FileSystem.FileExists(strfile) Then
                ' Image.FromFile keeps the source file locked while the image is in use, so the
                ' chosen background file stays open.
                pnlEMAP.BackgroundImage = Image.FromFile(strfile)
                mapfile = DBPath & "\" & Application.ProductName & ".map"
                ' Only the path is stored, under emapinfo/bg, so the background must still exist
                ' at that path to be loaded again.
                IniFile.WriteIni(mapfile, "emapinfo", "bg", strfile)
            End If
        End If

    End Sub

    Private Sub AddCameraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCameraToolStripMenuItem.Click
        Dim frmcam As frmMAPCam
        Dim mapfile As String

        ' The 44-pixel margin keeps a new icon inside the panel, e.g. on a 600-wide panel a click
        ' at X 556 or more is ignored and nothing is added.
        If TemporaryMousePointerLocation.X < pnlEMAP.Width - 44 And TemporaryMousePointerLocation.Y < pnlEMAP.Height - 44 Then
            frmcam = New frmMAPCam
            ' SetMode 1 and CamDirect -1 are set before the modal dialog; after it returns,
            ' CamDirect holds the direction used below and EMAPIndex the chosen camera.
            SetMode = 1
            CamDirect = -1

            frmcam.Owner = Me
            frmcam.ShowDialog()
            ' A form shown with ShowDialog is only hidden when it closes, so Dispose is needed to
            ' release it.
            frmcam.Close()
            frmcam.Dispose()

            ' EMAPIndex below zero means no camera came back from the dialog, so nothing is
            ' placed.
            If EMAPIndex >= 0 Then
                ' A camera whose icon is already visible is left where it is, so one camera is
                ' never placed twice.
                If EMAPCam(EMAPIndex).Visible = False Then
                    EMAPCam(EMAPIndex).Visible = True
                    EMAPCam(EMAPIndex).Tag = CamDirect
                    EMAPCam(EMAPIndex).Location = TemporaryMousePointerLocation
                    ' The icon file is named by the direction padded to two digits, e.g. direction
                    ' 3 loads "03.gif" and 12 loads "12.gif".
                    EMAPCam(EMAPIndex).Image = Image.FromFile(imgPath & Format(CamDirect, "0#") & ".gif")
                    mapfile = DBPath & "\" & Application.ProductName & ".map"
                    ' Section names are one-based and padded, e.g. EMAPIndex 0 writes to CAM_01
                    ' and 9 to CAM_10; show, posx and posy record that the icon is placed and
                    ' where.
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "dir", CamDirect)
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_vl", cond_vl(EMAPIndex))
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_md", cond_md(EMAPIndex))
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "show", "1")
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posx", TemporaryMousePointerLocation.X)
                    IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posy", TemporaryMousePointerLocation.Y)
                    ' dev_emap "1" marks the camera as placed; the remove handler clears it back
                    ' to an empty string.
                    dev_emap(EMAPIndex) = "1"
                End If
            End If
        End If
    End Sub

    Private Sub RemoveCameraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveCameraToolStripMenuItem.Click
        Dim mapfile As String

        ' GL is given a lookup key and the English text to fall back on; nothing changes unless
        ' the user picks OK.
        If MsgBox(GL("EMAP_REMOVE_CONFIRM", "Are you sure to remove this camera?"), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            ' The icon is only hidden, not destroyed, so a later add can reuse the same array
            ' entry.
            EMAPCam(EMAPIndex).Visible = False
            mapfile = DBPath & "\" & Application.ProductName & ".map"
            ' show and the two condition keys are blanked instead of deleted, and dir, posx and
            ' posy stay in the file.
            IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "show", "")
            IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_vl", "")
            IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_md", "")
            cond_vl(EMAPIndex) = 0
            cond_md(EMAPIndex) = 0
            dev_emap(EMAPIndex) = ""
        End If
        ' EMAPIndex is reset to -1 whether or not the removal was confirmed, so no camera stays
        ' selected afterwards.
        EMAPIndex = -1

    End Sub

    Private Sub MoveCameraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCameraToolStripMenuItem.Click
        ' Only the cursor and MoveFlag change here; nothing is moved or written to the map file by
        ' this handler.
        Me.Cursor = Cursors.NoMove2D
        MoveFlag = True
    End Sub

    Private Sub SettingCameraToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingCameraToolStripMenuItem.Click
        Dim mapfile As String
        Dim frmcam As New frmMAPCam
        ' The current direction is taken from the icon's Tag before the dialog opens, so the
        ' dialog starts from the stored value.
        SetMode = 2  '设置镜头属性
        CamDirect = EMAPCam(EMAPIndex).Tag
        frmcam.Owner = Me
        frmcam.ShowDialog()
        frmcam.Close()
        frmcam.Dispose()
        ' Only the direction, image and condition keys are rewritten; position and show are left
        ' as they were.
        EMAPCam(EMAPIndex).Tag = CamDirect
        EMAPCam(EMAPIndex).Image = Image.FromFile(imgPath & Format(CamDirect, "0#") & ".gif")
        mapfile = DBPath & "\" & Application.ProductName & ".map"
        IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "dir", CamDirect)
        IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_vl", cond_vl(EMAPIndex))
        IniFile.WriteIni(mapfile, "CAM_" & Format(EMAPIndex + 1, "0#"), "cond_md", cond_md(EMAPIndex))
    End Sub

    Private Sub Split16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split16.Click
        ' Clicking the layout already shown does nothing, so no audio or focus change happens.
        If nowSplit = 16 Then Exit Sub
        ' Split buttons are disabled with 0 before the change and re-enabled with 1 at the end.
        EnableSplitbtn(0)
        ' The old focus pane is reset to black and dark grey before focusindex moves, or its blue
        ' highlight would remain.
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            ' The combo text is the one-based camera number, e.g. "5" gives nowIndex 4; CInt
            ' throws if the text is not numeric.
            nowIndex = CInt(cboCamera.Text) - 1
            ' nowSplit still holds the old layout here, so the panes that were on screen get
            ' volume 99, wrapping modulo nowChan, e.g. nowChan 8, nowIndex 6, old split 4 touches
            ' channels 6, 7, 0 and 1.
            For k As Integer = 0 To nowChan - 1
                If k < nowSplit Then
                    ' Each channel's volume error is swallowed on its own so one failing channel
                    ' does not stop the rest.
                    Try
                        VSetAudioVolume((k + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        ' Focus moves to the selected camera; with an empty combo, nowIndex keeps its previous
        ' value.
        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue
        ' nowSplit is updated before DisplayLayout and SwitchIcon so both see the new layout.
        nowSplit = 16
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split09.Click
        ' Same sequence as the 16-pane handler, ending with a 9-pane layout.
        If nowSplit = 9 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1
            For k As Integer = 0 To nowChan - 1
                If k < nowSplit Then
                    Try
                        ' With an old split of 16 and nowChan 16, all sixteen channels from
                        ' nowIndex onward are set to 99.
                        VSetAudioVolume((k + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue
        nowSplit = 9
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split04.Click
        ' Same sequence again, ending with a 4-pane layout.
        If nowSplit = 4 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1
            For k As Integer = 0 To nowChan - 1
                If k < nowSplit Then
                    Try
                        VSetAudioVolume((k + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue
        nowSplit = 4
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split01.Click
        ' Same sequence, ending with a single pane; the loop still covers the larger old layout.
        If nowSplit = 1 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1
            For k As Integer = 0 To nowChan - 1
                If k < nowSplit Then
                    Try
                        VSetAudioVolume((k + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If
        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue
        nowSplit = 1
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub cmdScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScan.Click
        ' With no channels or no combo entries the click is ignored and the scan state stays as it
        ' was.
        If nowChan > 0 And cboCamera.Items.Count > 0 Then
            ' The button's Tag holds the scan state: empty means idle, "Start" means timScan is
            ' running.
            If cmdScan.Tag = "" Then
                timScan.Enabled = True
                cmdScan.Tag = "Start"
            Else
                timScan.Enabled = False
                cmdScan.Tag = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a control name to its button, sets Enabled and loads the matching normal or "dis" image
    ''' from imgPath; an unknown name matches no case and changes nothing, e.g. ("Split04", False)
    ''' loads dis_r5_c2.bmp.
    ''' </summary>
    Public Sub EnableControl(ByVal ControlName As String, ByVal Flag As Boolean)
        Select Case ControlName
            Case "PTZZoomIn"
                PTZZoomIn.Enabled = Flag
                If Flag = True Then
                    ' Each call reads a new image from disk, even when the state is unchanged.
                    PTZZoomIn.Image = Image.FromFile(imgPath & "2PTZ_r3_c14.bmp")
                Else
                    PTZZoomIn.Image = Image.FromFile(imgPath & "2PTZdis_r3_c14.bmp")
                End If
            Case "PTZZoom"
                PTZZoom.Enabled = Flag
                If Flag = True Then
                    PTZZoom.Image = Image.FromFile(imgPath & "2PTZ_r3_c7.bmp")
                Else
                    PTZZoom.Image = Image.FromFile(imgPath & "2PTZdis_r3_c7.bmp")
                End If
            Case "PTZZoomOut"
                PTZZoomOut.Enabled = Flag
                If Flag = True Then
                    PTZZoomOut.Image = Image.FromFile(imgPath & "2PTZ_r3_c1.bmp")
                Else
                    PTZZoomOut.Image = Image.FromFile(imgPath & "2PTZdis_r3_c1.bmp")
                End If
            Case "PTZIrisCLOSE"
                PTZIrisCLOSE.Enabled = Flag
                If Flag = True Then
                    PTZIrisCLOSE.Image = Image.FromFile(imgPath & "2PTZ_r4_c1.bmp")
                Else
                    PTZIrisCLOSE.Image = Image.FromFile(imgPath & "2PTZdis_r4_c1.bmp")
                End If
            Case "PTZIrisAUTO"
                PTZIrisAUTO.Enabled = Flag
                If Flag = True Then
                    PTZIrisAUTO.Image = Image.FromFile(imgPath & "2PTZ_focus.bmp")
                Else
                    PTZIrisAUTO.Image = Image.FromFile(imgPath & "2PTZdis_focus.bmp")
                End If
            Case "PTZIrisOPEN"
                PTZIrisOPEN.Enabled = Flag
                If Flag = True Then
                    PTZIrisOPEN.Image = Image.FromFile(imgPath & "2PTZ_r4_c14.bmp")
                Else
                    PTZIrisOPEN.Image = Image.FromFile(imgPath & "2PTZdis_r4_c14.bmp")
                End If
            Case "cmdSnap"
                cmdSnap.Enabled = Flag
                If Flag = True Then
                    cmdSnap.Image = Image.FromFile(imgPath & "n_r1_c14.bmp")
                Else
                    cmdSnap.Image = Image.FromFile(imgPath & "dis_r1_c14.bmp")
                End If
            Case "cmdEMap"
                cmdEMap.Enabled = Flag
                If Flag = True Then
                    cmdEMap.Image = Image.FromFile(imgPath & "n_r1_c15.bmp")
                Else
                    cmdEMap.Image = Image.FromFile(imgPath & "dis_r1_c15.bmp")
                End If
            Case "cmdPlayBack"
                cmdPlayBack.Enabled = Flag
                If Flag = True Then
                    cmdPlayBack.Image = Image.FromFile(imgPath & "n_r2_c15.bmp")
                Else
                    cmdPlayBack.Image = Image.FromFile(imgPath & "dis_r2_c15.bmp")
                End If
            Case "cmdConfig"
                cmdConfig.Enabled = Flag
                If Flag = True Then
                    cmdConfig.Image = Image.FromFile(imgPath & "n_r2_c14.bmp")
                Else
                    cmdConfig.Image = Image.FromFile(imgPath & "dis_r2_c14.bmp")
                End If
            Case "cmdRec"
                cmdRec.Enabled = Flag
                If Flag = True Then
                    cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
                Else
                    cmdRec.Image = Image.FromFile(imgPath & "dis_r3_c14.bmp")
                End If
            Case "cmdSCH"
                cmdSCH.Enabled = Flag
                If Flag = True Then
                    cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
                Else
                    cmdSCH.Image = Image.FromFile(imgPath & "dis_r3_c15.bmp")
                End If
            ' Split buttons use row 5 images in column order 1 to 10, followed by full screen at
            ' column 11 and scan at column 12.
            Case "Split01"
                Split01.Enabled = Flag
                If Flag = True Then
                    Split01.Image = Image.FromFile(imgPath & "n_r5_c1.bmp")
                Else
                    Split01.Image = Image.FromFile(imgPath & "dis_r5_c1.bmp")
                End If
            Case "Split04"
                Split04.Enabled = Flag
                If Flag = True Then
                    Split04.Image = Image.FromFile(imgPath & "n_r5_c2.bmp")
                Else
                    Split04.Image = Image.FromFile(imgPath & "dis_r5_c2.bmp")
                End If
            Case "Split06"
                Split06.Enabled = Flag
                If Flag = True Then
                    Split06.Image = Image.FromFile(imgPath & "n_r5_c3.bmp")
                Else
                    Split06.Image = Image.FromFile(imgPath & "dis_r5_c3.bmp")
                End If
            Case "Split08"
                Split08.Enabled = Flag
                If Flag = True Then
                    Split08.Image = Image.FromFile(imgPath & "n_r5_c4.bmp")
                Else
                    Split08.Image = Image.FromFile(imgPath & "dis_r5_c4.bmp")
                End If
            Case "Split09"
                Split09.Enabled = Flag
                If Flag = True Then
                    Split09.Image = Image.FromFile(imgPath & "n_r5_c5.bmp")
                Else
                    Split09.Image = Image.FromFile(imgPath & "dis_r5_c5.bmp")
                End If
            Case "Split10"
                Split10.Enabled = Flag
                If Flag = True Then
                    Split10.Image = Image.FromFile(imgPath & "n_r5_c6.bmp")
                Else
                    Split10.Image = Image.FromFile(imgPath & "dis_r5_c6.bmp")
                End If
            Case "Split13"
                Split13.Enabled = Flag
                If Flag = True Then
                    Split13.Image = Image.FromFile(imgPath & "n_r5_c7.bmp")
                Else
                    Split13.Image = Image.FromFile(imgPath & "dis_r5_c7.bmp")
                End If
            Case "Split16"
                Split16.Enabled = Flag
                If Flag = True Then
                    Split16.Image = Image.FromFile(imgPath & "n_r5_c8.bmp")
                Else
                    Split16.Image = Image.FromFile(imgPath & "dis_r5_c8.bmp")
                End If
            Case "Split32"
                Split32.Enabled = Flag
                If Flag = True Then
                    Split32.Image = Image.FromFile(imgPath & "n_r5_c9.bmp")
                Else
                    Split32.Image = Image.FromFile(imgPath & "dis_r5_c9.bmp")
                End If
            Case "Split64"
                Split64.Enabled = Flag
                If Flag = True Then
                    Split64.Image = Image.FromFile(imgPath & "n_r5_c10.bmp")
                Else
                    Split64.Image = Image.FromFile(imgPath & "dis_r5_c10.bmp")
                End If
            Case "cmdFullScreen"
                cmdFullScreen.Enabled = Flag
                If Flag = True Then
                    cmdFullScreen.Image = Image.FromFile(imgPath & "n_r5_c11.bmp")
                Else
                    cmdFullScreen.Image = Image.FromFile(imgPath & "dis_r5_c11.bmp")
                End If
            Case "cmdScan"
                cmdScan.Enabled = Flag
                If Flag = True Then
                    cmdScan.Image = Image.FromFile(imgPath & "n_r5_c12.bmp")
                Else
                    cmdScan.Image = Image.FromFile(imgPath & "dis_r5_c12.bmp")
                End If
        End Select

    End Sub

    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged
        EnableSplitbtn(0)
        ' Before the focus moves, the old focused channel gets 99 when dev_recaudio is "1" and 0
        ' otherwise.
        If focusindex >= 0 Then
            If dev_recaudio(focusindex) = "1" Then
                VSetAudioVolume(focusindex, 99)
            Else
                VSetAudioVolume(focusindex, 0) '静音
            End If

        End If

        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1
        End If

        ' The old pane loses its highlight here, before focusindex takes the new nowIndex.
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        focusindex = nowIndex
        ' The grid is redrawn with the unchanged split count around the new selection.
        DisplayLayout(nowSplit)
        SwitchIcon()

        ' The blue highlight and the device controls below are applied only when frmMainLogin is
        ' True.
        If frmMainLogin = True Then
            pnlCam(focusindex).BackColor = Color.Blue
            pnlTitle(focusindex).BackColor = Color.Blue
            ' A visible labConnect for the pane is what enables the audio, PTZ and DI/DO updates;
            ' otherwise only the PTZ panel is shown.
            If labConnect(focusindex).Visible = True Then
                If dev_recaudio(focusindex) = "1" Then
                    ' The focused channel gets 100 while others left audible have 99.
                    VSetAudioVolume(focusindex, 100) '最强
                End If
                ' Mid starts at Length-2 (one-based), taking the last three characters, e.g.
                ' "ABC-CS" has length 6, start 4, giving "-CS", which enables all six PTZ buttons.
                If Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2) = "-CS" Then
                    EnableControl("PTZZoomIn", True)
                    EnableControl("PTZZoom", True)
                    EnableControl("PTZZoomOut", True)
                    EnableControl("PTZIrisCLOSE", True)
                    EnableControl("PTZIrisAUTO", True)
                    EnableControl("PTZIrisOPEN", True)
                Else
                    EnableControl("PTZZoomIn", False)
                    EnableControl("PTZZoom", False)
                    EnableControl("PTZZoomOut", False)
                    EnableControl("PTZIrisCLOSE", False)
                    EnableControl("PTZIrisAUTO", False)
                    EnableControl("PTZIrisOPEN", False)
                End If
                ' dev_dinum 0, 1 or 2 shows that many DI indicators; any other value leaves them
                ' as they were.
                Select Case dev_dinum(focusindex)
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
                Select Case dev_donum(focusindex)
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
                ' dev_dostatus is read as bits, bit 1 for DO1 and bit 2 for DO2, e.g. status 2
                ' gives DO1 image 0 and DO2 image 2, and status 3 gives image 2 for both.
                If cmdDo1.Visible Then
                    If dev_dostatus(focusindex) And 1 Then
                        cmdDo1.Image = ImageList3.Images(2)
                    Else
                        cmdDo1.Image = ImageList3.Images(0)
                    End If
                End If
                If cmdDo2.Visible Then
                    If dev_dostatus(focusindex) And 2 Then
                        cmdDo2.Image = ImageList3.Images(2)
                    Else
                        cmdDo2.Image = ImageList3.Images(0)
                    End If
                End If
            Else
                ' When the pane is not connected, the PTZ buttons and DI/DO controls keep whatever
                ' state the previous camera left.
                pnlPTZControl.Visible = True
            End If
        End If
        ' Re-enables the split buttons disabled at the start of this handler.
        EnableSplitbtn(1)
    End Sub


End Class
