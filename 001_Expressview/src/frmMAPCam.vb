Public Class frmMAPCam

    ''' <summary>
    ''' Cancel closes the dialog without writing EMAPIndex, cond_vl, cond_md or CamDirect, so the
    ''' caller's shared values stay as they were.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        '關閉對話視窗
        Me.Close()
    End Sub

    Private Sub frmMAPCam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centers the dialog over its owner, so the form must be shown with an owner set.
        Me.Left = Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2
        Me.Top = Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2
        Dim i As Integer
        ' Only channels whose dev_enable entry is "1" and whose UCam entry is True are listed.
        ' Labels are 1-based, so channel index 2 appears as "Camera 3".
        For i = 0 To nowChan - 1 'add Channel   
            If dev_enable(i) = "1" And UCam(i) = True Then
                cboCam.Items.Add("Camera " & i + 1)
            End If
        Next
        ' SetMode 1 opens a blank form for a new entry and 2 loads an existing one. Any other
        ' value leaves the controls at their designer defaults.
        Select Case SetMode
            Case 1 'New
                cboCam.SelectedIndex = -1
                cboCam.Enabled = True
                chkCondvl.Checked = False
                chkCondmd.Checked = False
            Case 2 'Modify
                If EMAPIndex > -1 Then
                    If cboCam.Items.Count > 0 Then
                        Dim x As Integer
                        For x = 0 To cboCam.Items.Count - 1
                            ' Mid from position 7 skips the "Camera " prefix. For example, "Camera
                            ' 3" gives 3, minus 1 is 2, which matches EMAPIndex 2. If no item
                            ' matches, nothing is selected.
                            If CInt(Mid(cboCam.Items(x).ToString, 7)) - 1 = EMAPIndex Then
                                cboCam.SelectedIndex = x
                                Exit For
                            End If
                        Next
                    End If
                    ' In modify mode the camera cannot be changed, so the saved flags stay tied to
                    ' the same index.
                    cboCam.Enabled = False
                    If cond_vl(EMAPIndex) = 1 Then
                        chkCondvl.Checked = True
                    Else
                        chkCondvl.Checked = False
                    End If
                    If cond_md(EMAPIndex) = 1 Then
                        chkCondmd.Checked = True
                    Else
                        chkCondmd.Checked = False
                    End If
                    ' CamDirect values 0 to 7 select RB0 to RB7. A value outside that range leaves
                    ' the radio buttons unchanged.
                    Select Case CamDirect
                        Case 0
                            RB0.Checked = True
                        Case 1
                            RB1.Checked = True
                        Case 2
                            RB2.Checked = True
                        Case 3
                            RB3.Checked = True
                        Case 4
                            RB4.Checked = True
                        Case 5
                            RB5.Checked = True
                        Case 6
                            RB6.Checked = True
                        Case 7
                            RB7.Checked = True
                    End Select
                End If

        End Select
        Me.Text = GL("EMAP_CAMERA_SETTING", "Camera Setting")
        Label32.Text = GL("IDS_COM_UI_CAMERA", "Camera")
        GroupBox24.Text = GL("IDS_OPTS_UI_ALARMCOND", "Alarm condition")
        chkCondvl.Text = GL("IDS_SMTP_VIDEOLOST", "Video Lost")
        chkCondmd.Text = GL("IDS_OPTS_UI_RECORDMODE3", "Motion detection")
        GroupBox1.Text = GL("EMAP_DIRECTION", "Direction")
        cmdOK.Text = GL("IDS_COM_UI_OK", "OK")
        cmdCancel.Text = GL("IDS_COM_UI_CANCEL", "Cancel")

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Without a selected camera, OK does nothing and the dialog stays open.
        If cboCam.SelectedIndex >= 0 Then
            Try
                ' The index is read back from the item text rather than from SelectedIndex,
                ' because the list skips disabled channels. For example, "Camera 12" gives 11. If
                ' parsing fails, it falls back to camera index 0.
                EMAPIndex = CInt(Mid(cboCam.Text, 7)) - 1
            Catch ex As Exception
                EMAPIndex = 0
            End Try
            ' The alarm conditions are stored per camera as 1 or 0 at EMAPIndex.
            If chkCondvl.Checked = True Then
                cond_vl(EMAPIndex) = 1
            Else
                cond_vl(EMAPIndex) = 0
            End If
            If chkCondmd.Checked = True Then
                cond_md(EMAPIndex) = 1
            Else
                cond_md(EMAPIndex) = 0
            End If
            ' CamDirect is a single shared value, not an array indexed by camera. If no radio
            ' button is checked, it keeps its previous value.
            If RB0.Checked = True Then
                CamDirect = 0
            End If
            If RB1.Checked = True Then
                CamDirect = 1
            End If
            If RB2.Checked = True Then
                CamDirect = 2
            End If
            If RB3.Checked = True Then
                CamDirect = 3
            End If
            If RB4.Checked = True Then
                CamDirect = 4
            End If
            If RB5.Checked = True Then
                CamDirect = 5
            End If
            If RB6.Checked = True Then
                CamDirect = 6
            End If
            If RB7.Checked = True Then
                CamDirect = 7
            End If
            ' The dialog closes only after the index, flags and direction have been written, so
            ' the caller can read them once the dialog returns.
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Each picture box selects the direction radio button one number below its own name. For
    ''' example, PictureBox1 selects RB0 and PictureBox8 selects RB7.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        RB0.Checked = True
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        RB1.Checked = True
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        RB2.Checked = True
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        RB3.Checked = True
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        RB4.Checked = True
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        RB5.Checked = True
    End Sub

    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        RB6.Checked = True
    End Sub

    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        RB7.Checked = True
    End Sub
End Class
