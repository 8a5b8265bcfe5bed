' Saves the camera settings typed into the configuration group into the CameraList grid, then
' keeps the RecordList recording rows, the per-camera checkboxes and the cboEventCam list in step
' with it. After validating the address and port, the click handler looks for a row that already
' has the same IP and web port. That match, together with CamMode ("New" or "Modify") and
' modifyindex, decides whether a row is replaced, a free row is filled, a row is appended, or the
' selected row is edited. CameraList column 0 holds "Camera" plus a number, and RecordList column
' 0 holds the bare number, so the two lists must be changed together.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
#Region "Dim"
#End Region
    ''' <summary>
    ''' Runs when the user confirms the camera form. An invalid IP or a non-numeric web port shows a
    ''' message and returns before anything changes, so the group stays visible for correction.
    ''' Every branch below writes the same column layout: 1 name, 2 IP, 3 web port, 4 model label
    ''' plus suffix, 5 RTSP port, 6 account, 7 password, 8 stream type, 9 audio, 10 record audio, 11
    ''' PTZ, 12 model tag. The row's check mark carries the enable flag.
    ''' </summary>
    Private Sub cmdSaveCam_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveCam.Click
        Dim i As Integer
        Dim irecord As Integer
        Dim flag As Boolean
        ' Numeric part of a row's column 0 text, used to find the matching RecordList row.
        Dim camindex As String
        ' Row index of the selected camera in Modify mode, also used as the index into the chkCam
        ' and chkCam2 arrays.
        Dim camid As Integer

        If Not IsIPAddress(txtIP.Text) Then
            MsgBox(GL("IDS_COM_MSG_BADIPADDRESS", "Bad IP address format!"), MsgBoxStyle.Critical) : Exit Sub
        End If
        ' IsNumeric only checks that the text is a number; no port range is enforced here, so
        ' values such as 0 or 70000 pass.
        If Not IsNumeric(txtWeb.Text) Then
            MsgBox(GL("IDS_COM_MSG_BADPORTNUMBER", "Bad transfer port number!"), MsgBoxStyle.Critical) : Exit Sub
        End If
        ' A blank or all-space account is replaced in the textbox itself, so every later
        ' Trim(txtAcc.Text) stores "admin".
        If Trim(txtAcc.Text) = "" Then
            txtAcc.Text = "admin"
        End If

        ' Check if the camera has already configured.
        flag = False
        ' Duplicate test: a row matches only when both its IP (column 2) and its web port (column
        ' 3) equal the trimmed inputs as text, so "80" and "080" count as different. The first
        ' match is selected and later code reaches it through SelectedItems(0); flag records
        ' whether one was found.
        For i = 0 To CameraList.Items.Count - 1
            If Trim(txtIP.Text) = CameraList.Items(i).SubItems(2).Text And Trim(txtWeb.Text) = CameraList.Items(i).SubItems(3).Text Then
                flag = True
                CameraList.Items(i).Selected = True
                Exit For
            End If
        Next
        ' CamMode chooses between adding and editing; any other value skips both branches and only
        ' hides the group.
        Select Case CamMode
            Case "New"
                ' New mode with a duplicate: the existing row is overwritten in place only after a
                ' Yes answer. Its IP and port columns are left alone because they already match. A
                ' No answer changes nothing.
                If flag Then
                    If MsgBox(GL("IDS_OPTS_MSG_REPLACECAMERA", "Camera is already in list, Do you want to replace?"), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = vbYes Then
                        CameraList.SelectedItems(0).SubItems(1).Text = Trim(txtCamname.Text)
                        ' Only the suffix depends on the model tag: tag "0" gives the label plus
                        ' "-CS", and any other tag gives "-IC1" (label "M" with tag "1" becomes
                        ' "M-IC1"). Both branches fill an empty RTSP port with 554 before column 5
                        ' is written from the textbox.
                        Select Case labModel.Tag
                            Case "0"
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-CS"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                            Case Else
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-IC1"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                        End Select
                        CameraList.SelectedItems(0).SubItems(5).Text = Trim(txtRtsp.Text)
                        CameraList.SelectedItems(0).SubItems(6).Text = Trim(txtAcc.Text)
                        CameraList.SelectedItems(0).SubItems(7).Text = Trim(txtPwd.Text)
                        ' If neither stream option is checked, column 8 keeps its previous value.
                        If StreamType0.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "0"
                        If StreamType1.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "1"
                        ' Audio
                        If chkAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(9).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(9).Text = "0"
                        End If
                        If chkRecAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(10).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(10).Text = "0"
                        End If
                        ' PTZ
                        If chkPTZ.Checked Then
                            CameraList.SelectedItems(0).SubItems(11).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(11).Text = "0"
                        End If
                        ' Column 12 stores the raw tag, while column 4 holds only the display
                        ' label with its suffix.
                        CameraList.SelectedItems(0).SubItems(12).Text = labModel.Tag
                        If chkEnable.Checked Then
                            CameraList.SelectedItems(0).Checked = True
                        Else
                            CameraList.SelectedItems(0).Checked = False
                        End If
                        ' Column 0 reads "Camera" followed by the number, and "Camera" is six
                        ' characters long, so Mid from position 7 leaves only the number:
                        ' "Camera3" gives "3". RecordList column 0 holds that same number as text,
                        ' so only the name in column 1 of the first matching recording row is
                        ' renamed.
                        camindex = Mid(CameraList.SelectedItems(0).SubItems(0).Text, 7)
                        For irecord = 0 To RecordList.Items.Count - 1
                            If RecordList.Items.Item(irecord).SubItems(0).Text = camindex Then
                                RecordList.Items.Item(irecord).SubItems(1).Text = Trim(txtCamname.Text)
                                Exit For
                            End If
                        Next
                    End If
                Else
                    ' New a camera.
                    flag = False
                    ' No duplicate was found, so the code looks for a free row first, meaning one
                    ' whose IP and port are both empty. This reuses a cleared slot before the list
                    ' grows, and the first such row is selected.
                    For i = 0 To CameraList.Items.Count - 1
                        If CameraList.Items(i).SubItems(2).Text = "" And CameraList.Items(i).SubItems(3).Text = "" Then
                            flag = True
                            CameraList.Items(i).Selected = True
                            Exit For
                        End If
                    Next
                    ' flag now means that a free row was found, not that a duplicate exists.
                    If flag Then
                        Dim intCamera As Integer
                        ' The row index is kept because it also indexes chkCam and chkCam2 and
                        ' gives the recording number intCamera + 1.
                        intCamera = CameraList.SelectedItems(0).Index
                        CameraList.SelectedItems(0).SubItems(1).Text = Trim(txtCamname.Text)
                        CameraList.SelectedItems(0).SubItems(2).Text = Trim(txtIP.Text)
                        CameraList.SelectedItems(0).SubItems(3).Text = Trim(txtWeb.Text)
                        Select Case labModel.Tag
                            Case "0"
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-CS"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                            Case Else
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-IC1"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                        End Select
                        CameraList.SelectedItems(0).SubItems(5).Text = Trim(txtRtsp.Text)
                        CameraList.SelectedItems(0).SubItems(6).Text = Trim(txtAcc.Text)
                        CameraList.SelectedItems(0).SubItems(7).Text = Trim(txtPwd.Text)
                        If StreamType0.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "0"
                        If StreamType1.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "1"
                        ' Audio
                        If chkAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(9).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(9).Text = "0"
                        End If
                        If chkRecAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(10).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(10).Text = "0"
                        End If
                        ' PTZ
                        If chkPTZ.Checked Then
                            CameraList.SelectedItems(0).SubItems(11).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(11).Text = "0"
                        End If
                        If chkEnable.Checked Then
                            CameraList.SelectedItems(0).Checked = True
                        Else
                            CameraList.SelectedItems(0).Checked = False
                        End If
                        CameraList.SelectedItems(0).SubItems(12).Text = labModel.Tag
                        ' Shows the per-camera checkboxes at the same index as the row that was
                        ' filled.
                        chkCam(intCamera).Visible = True
                        chkCam2(intCamera).Visible = True

                        ' Add the camera to recording setup.
                        RecordList.Items.Add(intCamera + 1)
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(Trim(txtCamname.Text))
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock")) ' Mode
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(5)        ' 5 minutes per file
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add("No")    ' Loop without limit
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add("&H33CCFF")    ' timeline color

                        'Force to save to database, for recording technology.
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(1)
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(FStr)

                        'Add for adding camera event setting.
                        cboEventCam.Items.Clear()
                        For i = 0 To CameraList.Items.Count - 1
                            If CameraList.Items(i).SubItems(2).Text <> "" And CameraList.Items(i).SubItems(3).Text <> "" Then
                                cboEventCam.Items.Add("Camera " & i + 1)
                            End If
                        Next
                    Else
                        Dim intCamera As Integer
                        intCamera = CameraList.Items.Count      ' This is the last camera.
                        ' No free row exists, so a row is appended. Items.Count before the add
                        ' equals the new row's index: with 3 rows, intCamera is 3 and the text is
                        ' "Camera4", since + is evaluated before &. The subitems are then added in
                        ' order, and that order alone fixes their column positions, so the
                        ' sequence below must follow the 1 to 12 layout.
                        CameraList.Items.Add("Camera" & intCamera + 1)
                        CameraList.Items(intCamera).SubItems.Add(Trim(txtCamname.Text))
                        CameraList.Items(intCamera).SubItems.Add(Trim(txtIP.Text))
                        CameraList.Items(intCamera).SubItems.Add(Trim((txtWeb.Text)))
                        Select Case labModel.Tag
                            Case "0"
                                CameraList.Items(intCamera).SubItems.Add(labModel.Text & "-CS")
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                            Case Else
                                CameraList.Items(intCamera).SubItems.Add(labModel.Text & "-IC1")
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                        End Select
                        CameraList.Items(intCamera).SubItems.Add(Trim(txtRtsp.Text))
                        CameraList.Items(intCamera).SubItems.Add(Trim(txtAcc.Text))
                        CameraList.Items(intCamera).SubItems.Add(Trim(txtPwd.Text))
                        ' One of these adds column 8, and the positions of the audio, record
                        ' audio, PTZ and tag values added after it depend on one option being
                        ' checked.
                        If StreamType0.Checked Then CameraList.Items(intCamera).SubItems.Add("0")
                        If StreamType1.Checked Then CameraList.Items(intCamera).SubItems.Add("1")
                        ' Audio
                        If chkAudio.Checked Then
                            CameraList.Items(intCamera).SubItems.Add("1")
                        Else
                            CameraList.Items(intCamera).SubItems.Add("0")
                        End If
                        If chkRecAudio.Checked Then
                            CameraList.Items(intCamera).SubItems.Add("1")
                        Else
                            CameraList.Items(intCamera).SubItems.Add("0")
                        End If
                        If chkPTZ.Checked Then
                            CameraList.Items(intCamera).SubItems.Add("1")
                        Else
                            CameraList.Items(intCamera).SubItems.Add("0")
                        End If
                        CameraList.Items(intCamera).SubItems.Add(labModel.Tag)
                        If chkEnable.Checked Then
                            CameraList.Items(intCamera).Checked = True
                        Else
                            CameraList.Items(intCamera).Checked = False
                        End If
                        chkCam(intCamera).Visible = True
                        chkCam2(intCamera).Visible = True

                        ' Add the camera to recording setup.
                        RecordList.Items.Add(intCamera + 1)
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(Trim(txtCamname.Text))
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock")) ' Mode
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(5)        ' 5 minutes per file
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add("No")    ' Loop without limit
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add("&H33CCFF")    ' timeline color

                        'Force to save to database, for recording technology.
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(1)
                        RecordList.Items(RecordList.Items.Count - 1).SubItems.Add(FStr)

                        'Add for adding camera event setting.
                        cboEventCam.Items.Clear()
                        ' Rebuilt again so the appended row appears among the event cameras.
                        For i = 0 To CameraList.Items.Count - 1
                            If CameraList.Items(i).SubItems(2).Text <> "" And CameraList.Items(i).SubItems(3).Text <> "" Then
                                cboEventCam.Items.Add("Camera " & i + 1)
                            End If
                        Next
                    End If
                End If
            ' Modify mode: modifyindex holds the row being edited, and flag says whether some row
            ' already has the entered IP and port.
            Case "Modify"
                If flag Then
                    ' If it is modification, just replace.
                    camid = CameraList.SelectedItems(0).Index
                    ' The match is the edited row itself (its address is unchanged or was
                    ' re-entered), so it is overwritten without asking.
                    If camid = modifyindex Then
                        CameraList.SelectedItems(0).SubItems(1).Text = Trim(txtCamname.Text)
                        CameraList.SelectedItems(0).SubItems(2).Text = Trim(txtIP.Text)
                        CameraList.SelectedItems(0).SubItems(3).Text = Trim(txtWeb.Text)
                        Select Case labModel.Tag
                            Case "0"
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-CS"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                            Case Else
                                CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-IC1"
                                If txtRtsp.Text = "" Then
                                    txtRtsp.Text = "554"
                                End If
                        End Select
                        CameraList.SelectedItems(0).SubItems(5).Text = Trim(txtRtsp.Text)
                        CameraList.SelectedItems(0).SubItems(6).Text = Trim(txtAcc.Text)
                        CameraList.SelectedItems(0).SubItems(7).Text = Trim(txtPwd.Text)
                        If StreamType0.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "0"
                        If StreamType1.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "1"
                        ' Audio
                        If chkAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(9).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(9).Text = "0"
                        End If
                        If chkRecAudio.Checked Then
                            CameraList.SelectedItems(0).SubItems(10).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(10).Text = "0"
                        End If
                        ' PTZ
                        If chkPTZ.Checked Then
                            CameraList.SelectedItems(0).SubItems(11).Text = "1"
                        Else
                            CameraList.SelectedItems(0).SubItems(11).Text = "0"
                        End If
                        CameraList.SelectedItems(0).SubItems(12).Text = labModel.Tag
                        If chkEnable.Checked Then
                            CameraList.SelectedItems(0).Checked = True
                        Else
                            CameraList.SelectedItems(0).Checked = False
                        End If
                        camindex = Mid(CameraList.SelectedItems(0).SubItems(0).Text, 7)
                        For irecord = 0 To RecordList.Items.Count - 1
                            If RecordList.Items.Item(irecord).SubItems(0).Text = camindex Then
                                RecordList.Items.Item(irecord).SubItems(1).Text = Trim(txtCamname.Text)
                                Exit For
                            End If
                        Next
                        ' Keeps the checkboxes for the edited index shown.
                        chkCam(camid).Visible = True
                        chkCam2(camid).Visible = True
                    Else
                        ' The entered address belongs to another row. On Yes, that other row
                        ' receives all the new values and the row at modifyindex is left
                        ' unchanged; No changes nothing.
                        If MsgBox(GL("IDS_OPTS_MSG_REPLACECAMERA", "Camera is already in list, Do you want to replace?"), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = vbYes Then
                            CameraList.SelectedItems(0).SubItems(1).Text = Trim(txtCamname.Text)
                            CameraList.SelectedItems(0).SubItems(2).Text = Trim(txtIP.Text)
                            CameraList.SelectedItems(0).SubItems(3).Text = Trim(txtWeb.Text)
                            Select Case labModel.Tag
                                Case "0"
                                    CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-CS"
                                    If txtRtsp.Text = "" Then
                                        txtRtsp.Text = "554"
                                    End If
                                Case Else
                                    CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-IC1"
                                    If txtRtsp.Text = "" Then
                                        txtRtsp.Text = "554"
                                    End If
                            End Select
                            CameraList.SelectedItems(0).SubItems(5).Text = Trim(txtRtsp.Text)
                            CameraList.SelectedItems(0).SubItems(6).Text = Trim(txtAcc.Text)
                            CameraList.SelectedItems(0).SubItems(7).Text = Trim(txtPwd.Text)
                            If StreamType0.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "0"
                            If StreamType1.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "1"
                            ' Audio
                            If chkAudio.Checked Then
                                CameraList.SelectedItems(0).SubItems(9).Text = "1"
                            Else
                                CameraList.SelectedItems(0).SubItems(9).Text = "0"
                            End If
                            If chkRecAudio.Checked Then
                                CameraList.SelectedItems(0).SubItems(10).Text = "1"
                            Else
                                CameraList.SelectedItems(0).SubItems(10).Text = "0"
                            End If
                            ' PTZ
                            If chkPTZ.Checked Then
                                CameraList.SelectedItems(0).SubItems(11).Text = "1"
                            Else
                                CameraList.SelectedItems(0).SubItems(11).Text = "0"
                            End If
                            CameraList.SelectedItems(0).SubItems(12).Text = labModel.Tag
                            If chkEnable.Checked Then
                                CameraList.SelectedItems(0).Checked = True
                            Else
                                CameraList.SelectedItems(0).Checked = False
                            End If
                            camindex = Mid(CameraList.SelectedItems(0).SubItems(0).Text, 7)
                            For irecord = 0 To RecordList.Items.Count - 1
                                If RecordList.Items.Item(irecord).SubItems(0).Text = camindex Then
                                    RecordList.Items.Item(irecord).SubItems(1).Text = Trim(txtCamname.Text)
                                    Exit For
                                End If
                            Next
                            ' Here camid is the matched row's index, so its checkboxes are the
                            ' ones shown.
                            chkCam(camid).Visible = True
                            chkCam2(camid).Visible = True
                        End If
                    End If
                Else
                    ' No row has this address, so the currently selected row also takes the new IP
                    ' and port. This path expects a selection to exist, because SelectedItems(0)
                    ' on an empty selection throws.
                    camid = CameraList.SelectedItems(0).Index
                    CameraList.SelectedItems(0).SubItems(1).Text = Trim(txtCamname.Text)
                    CameraList.SelectedItems(0).SubItems(2).Text = Trim(txtIP.Text)
                    CameraList.SelectedItems(0).SubItems(3).Text = Trim(txtWeb.Text)
                    Select Case labModel.Tag
                        Case "0"
                            CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-CS"
                            If txtRtsp.Text = "" Then
                                txtRtsp.Text = "554"
                            End If
                        Case Else
                            CameraList.SelectedItems(0).SubItems(4).Text = labModel.Text & "-IC1"
                            If txtRtsp.Text = "" Then
                                txtRtsp.Text = "554"
                            End If
                    End Select
                    CameraList.SelectedItems(0).SubItems(5).Text = Trim(txtRtsp.Text)
                    CameraList.SelectedItems(0).SubItems(6).Text = Trim(txtAcc.Text)
                    CameraList.SelectedItems(0).SubItems(7).Text = Trim(txtPwd.Text)
                    If StreamType0.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "0"
                    If StreamType1.Checked Then CameraList.SelectedItems(0).SubItems(8).Text = "1"
                    ' Audio
                    If chkAudio.Checked Then
                        CameraList.SelectedItems(0).SubItems(9).Text = "1"
                    Else
                        CameraList.SelectedItems(0).SubItems(9).Text = "0"
                    End If
                    If chkRecAudio.Checked Then
                        CameraList.SelectedItems(0).SubItems(10).Text = "1"
                    Else
                        CameraList.SelectedItems(0).SubItems(10).Text = "0"
                    End If
                    ' PTZ
                    If chkPTZ.Checked Then
                        CameraList.SelectedItems(0).SubItems(11).Text = "1"
                    Else
                        CameraList.SelectedItems(0).SubItems(11).Text = "0"
                    End If
                    CameraList.SelectedItems(0).SubItems(12).Text = labModel.Tag
                    If chkEnable.Checked Then
                        CameraList.SelectedItems(0).Checked = True
                    Else
                        CameraList.SelectedItems(0).Checked = False
                    End If
                    ' Renames the matching recording row by camera number, as in the other edit
                    ' paths.
                    camindex = Mid(CameraList.SelectedItems(0).SubItems(0).Text, 7)
                    For irecord = 0 To RecordList.Items.Count - 1
                        If RecordList.Items.Item(irecord).SubItems(0).Text = camindex Then
                            RecordList.Items.Item(irecord).SubItems(1).Text = Trim(txtCamname.Text)
                            Exit For
                        End If
                    Next
                    chkCam(camid).Visible = True
                    chkCam2(camid).Visible = True
                End If
        End Select
        ' Hides the editing group after any outcome of the mode switch, including a No answer;
        ' only the validation failures at the top leave it visible.
        grpConfigure.Visible = False

    End Sub
    Private Function doDetectDevice() As Boolean
    End Function
End Class
