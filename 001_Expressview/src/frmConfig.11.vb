' Edits the configuration held in this form's list views and writes a few settings straight to the
' registry. Recording locations, event rules and users follow the same pattern: clicking a row
' loads it into an editor, the Add button clears the list's selection and the editor, and the Save
' button writes the editor back into the selected row or appends a new one. The column layout
' written here is the layout that loading and saving read, so the column positions must stay in
' step. Registry helpers work under the local machine hive. Genxmlfile writes a scheduled task
' that starts the program at logon.
Option Explicit Off
Imports System.text
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    Private Sub txtSMTPPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMTPPort.TextChanged

    End Sub

    ''' <summary>
    ''' Only digits and control keys such as Backspace get through; setting Handled to True drops
    ''' any other keystroke.
    ''' </summary>
    Private Sub txtWeb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWeb.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same digit-only filter as txtWeb_KeyPress.
    ''' </summary>
    Private Sub txtRtsp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRtsp.KeyPress
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub JobList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JobList.SelectedIndexChanged

    End Sub

   
    ''' <summary>
    ''' Despite its name, this deletes the value sKeyName inside key sKey under HKEY_LOCAL_MACHINE,
    ''' not a subkey. It returns False when the key is missing or any exception occurs, with no
    ''' message shown.
    ''' </summary>
    Private Function DeleteSubKey(ByVal sKey As String, ByVal sKeyName As String) As Boolean

        Dim oReg As RegistryKey
        Dim oKey As RegistryKey

        oReg = Registry.LocalMachine
        Try
            oKey = oReg.OpenSubKey(sKey, True)

            If oKey Is Nothing Then
                Return False
            Else
                ' DeleteValue throws when the value does not exist, so that case ends in the Catch
                ' and returns False.
                oKey.DeleteValue(sKeyName)
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens sKey under HKEY_LOCAL_MACHINE for writing, or creates it, then stores the value with
    ''' the kind chosen by regtype: "sz" gives String, "dword" gives DWord, and any other text gives
    ''' ExpandString. A failure shows a message box and returns False.
    ''' </summary>
    Private Function WriteSubKey(ByVal sKey As String, ByVal sKeyName As String, ByVal sKeyValue As String, ByVal regtype As String) As Boolean

        Dim oReg As RegistryKey
        Dim oKey As RegistryKey

        oReg = Registry.LocalMachine

        Try
            oKey = oReg.OpenSubKey(sKey, True)

            If oKey Is Nothing Then oKey = oReg.CreateSubKey(sKey)
            Select Case regtype
                Case "sz"
                    oKey.SetValue(sKeyName, sKeyValue, RegistryValueKind.String)
                Case "dword"
                    ' The value arrives as text. The registry class converts it to a 32-bit
                    ' integer, so "8080" is stored as 8080, while non-numeric text throws and ends
                    ' in the message box.
                    oKey.SetValue(sKeyName, sKeyValue, RegistryValueKind.DWord)
                Case Else
                    oKey.SetValue(sKeyName, sKeyValue, RegistryValueKind.ExpandString)
            End Select
            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Writing Registry Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' GetValue here takes the full key name including the hive, such as "HKEY_LOCAL_MACHINE\...".
    ''' A missing key or value gives Nothing. A found value is converted to String on return, so a
    ''' DWORD comes back as its decimal text.
    ''' </summary>
    Private Function getSubKey(ByVal sKey As String, ByVal sKeyName As String) As String
        Try
            Dim oRegValue As Object = _
            My.Computer.Registry.GetValue(sKey, sKeyName, Nothing)
            Return oRegValue
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Writing Registry Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' With Option Strict off, the Boolean False reaches the caller as the string "False".
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A changed address makes the detected model obsolete: its text and tag are cleared, and
    ''' saving the camera stays disabled until detection fills the panel again.
    ''' </summary>
    Private Sub txtIP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIP.TextChanged
        labModel.Text = ""
        labModel.Tag = ""
        pnlDetect.Visible = False
        cmdSaveCam.Enabled = False
    End Sub

    Private Sub txtAlarmSpace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAlarmSpace.TextChanged

    End Sub

    ''' <summary>
    ''' Loads the clicked location into the editor; column 3 is the safe space with " MB" after it.
    ''' </summary>
    Private Sub PathList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PathList.MouseClick
        If PathList.SelectedItems.Count > 0 Then
            txtRecPath.Text = PathList.SelectedItems(0).SubItems(0).Text
            ' Keeps the text before " MB". For "500 MB", InStr gives 4, so Mid takes 3 characters
            ' and yields "500". cmdAddLoc_Click always writes this column with " MB" appended.
            txtSafeSpace.Text = Mid(PathList.SelectedItems(0).SubItems(3).Text, 1, InStr(PathList.SelectedItems(0).SubItems(3).Text, " MB") - 1)
            cmdRemoveLoc.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A path already listed gets the new safe space; any other is added with its drive's free and
    ''' total space, laid out as frmConfig_Load lists the saved ones.
    ''' </summary>
    Private Sub cmdAddLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLoc.Click
        Dim RecLoc As String
        Dim driveX As System.IO.DriveInfo
        Dim i As Integer

        ' An empty path adds nothing.
        If txtRecPath.Text = "" Then Exit Sub
        For i = 0 To PathList.Items.Count - 1
            ' Paths match by exact, case-sensitive text. For a known path, only the safe space is
            ' replaced; the free and total sizes are not refreshed.
            If PathList.Items(i).SubItems(0).Text = txtRecPath.Text Then
                PathList.Items(i).SubItems(3).Text = txtSafeSpace.Text & " MB"
                Exit Sub
            End If
        Next
        ' A drive that can't be read adds nothing, as a saved path on it is skipped when loading.
        Try
            ' Takes the drive part up to and including the colon: "D:\Rec" gives InStr 2 and
            ' RecLoc "D:". A path with no colon gives InStr 0 and an empty string, so the whole
            ' path is passed on instead.
            RecLoc = Mid(txtRecPath.Text, 1, InStr(txtRecPath.Text, ":"))
            If RecLoc = "" Then RecLoc = txtRecPath.Text
            driveX = My.Computer.FileSystem.GetDriveInfo(RecLoc)
            ' Bytes divided by 1024 three times gives GB, and CInt rounds to the nearest whole
            ' number: 53687091200 bytes becomes "50 GB".
            Dim freeGB As String = CInt(driveX.TotalFreeSpace / 1024 / 1024 / 1024) & " GB"
            Dim totalGB As String = CInt(driveX.TotalSize / 1024 / 1024 / 1024) & " GB"
            ' Taking the count before Add gives the index of the row about to be added.
            i = PathList.Items.Count
            PathList.Items.Add(txtRecPath.Text)
            PathList.Items(i).SubItems.Add(freeGB)
            PathList.Items(i).SubItems.Add(totalGB)
            PathList.Items(i).SubItems.Add(txtSafeSpace.Text & " MB")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdRemoveLoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveLoc.Click
        If PathList.SelectedItems.Count > 0 Then
            ' After removal nothing is selected, so Remove is disabled until another row is
            ' clicked.
            PathList.Items.RemoveAt(PathList.SelectedItems(0).Index)
            cmdRemoveLoc.Enabled = False
        End If
    End Sub

    Private Sub cmdBrowsePath1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowsePath1.Click
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then txtRecPath.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub cmdBrowsePath2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowsePath2.Click
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then txtSnapshotPath.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' Loads the clicked rule into the editor. Column 1 is the 1-based camera number, which the
    ''' camera combo shows from character 8 of "Camera n".
    ''' </summary>
    Private Sub EventList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EventList.MouseClick
        If EventList.SelectedItems.Count > 0 Then
            ' Clearing the selection first means a camera number with no matching combo entry
            ' leaves no camera selected, instead of the previous one.
            cboEventCam.SelectedIndex = -1
            For i As Integer = 0 To cboEventCam.Items.Count - 1
                ' "Camera 12" trimmed and read from character 8 gives "12", which is compared as
                ' text with the row's camera number.
                If Mid(Trim(cboEventCam.Items(i)), 8) = EventList.SelectedItems(0).SubItems(1).Text Then
                    cboEventCam.SelectedIndex = i
                    Exit For
                End If
            Next
            RBAlarm0.Checked = (EventList.SelectedItems(0).SubItems(2).Text = "on")
            RBAlarm2.Checked = (EventList.SelectedItems(0).SubItems(3).Text = "on")
            chkSendMail.Checked = (EventList.SelectedItems(0).SubItems(4).Text = "on")
            ' The sound box is ticked whenever a file name is stored. For an empty or unknown
            ' name, IndexOf returns -1, which clears the combo's selection.
            chkPlaySound.Checked = (EventList.SelectedItems(0).SubItems(5).Text <> "")
            cboWav.SelectedIndex = cboWav.Items.IndexOf(EventList.SelectedItems(0).SubItems(5).Text)
            txtAlarmRemark.Text = EventList.SelectedItems(0).SubItems(6).Text
            grpEvent.Visible = True
            cmdSaveEvent.Visible = True
            cmdRemoveEvent.Enabled = True
        End If
    End Sub

    Private Sub EventList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles EventList.ColumnWidthChanging
        ' Columns set to zero width are locked, so the user cannot drag them back into view.
        If EventList.Columns(e.ColumnIndex).Width = 0 Then
            e.Cancel = True
            e.NewWidth = EventList.Columns(e.ColumnIndex).Width
        End If
    End Sub

    Private Sub cmdAddEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddEvent.Click
        ' A rule needs a camera with an address to watch.
        If cboEventCam.Items.Count = 0 Then
            MsgBox(GL("IDS_OPTS_MSG_DORECORDMODE1", "Add camera/device at first!"), MsgBoxStyle.Information)
            Return
        End If
        ' With no row selected, cmdSaveEvent_Click appends a new rule instead of overwriting one.
        EventList.SelectedItems.Clear()
        ' Index 0 exists because the check above guarantees at least one camera entry.
        cboEventCam.SelectedIndex = 0
        RBAlarm0.Checked = True
        chkSendMail.Checked = False
        chkPlaySound.Checked = False
        cboWav.SelectedIndex = 0
        txtAlarmRemark.Text = ""
        cmdRemoveEvent.Enabled = False
        grpEvent.Visible = True
        cmdSaveEvent.Visible = True
    End Sub

    ''' <summary>
    ''' Updates the selected rule, or adds one, in the columns cmdOK_Click saves: camera number,
    ''' "on" for motion, connect and mail, the sound file and the remark.
    ''' </summary>
    Private Sub cmdSaveEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveEvent.Click
        Dim itemX As ListViewItem

        ' Without a chosen camera nothing is saved and the editor stays open.
        If cboEventCam.SelectedIndex < 0 Then Exit Sub
        If EventList.SelectedItems.Count > 0 Then
            itemX = EventList.SelectedItems(0)
        Else
            ' A new rule's first column is its 1-based position, so a list of 3 rows gets "4". The
            ' six empty sub-items make columns 1 to 6 exist before they are filled.
            itemX = EventList.Items.Add(CStr(EventList.Items.Count + 1))
            For i As Integer = 1 To 6
                itemX.SubItems.Add("")
            Next
        End If
        ' Uses the same character-8 cut as EventList_MouseClick, so "Camera 3" is stored as "3".
        itemX.SubItems(1).Text = Mid(Trim(cboEventCam.Text), 8)
        itemX.SubItems(2).Text = IIf(RBAlarm0.Checked, "on", "")
        itemX.SubItems(3).Text = IIf(RBAlarm2.Checked, "on", "")
        itemX.SubItems(4).Text = IIf(chkSendMail.Checked, "on", "")
        itemX.SubItems(5).Text = IIf(chkPlaySound.Checked, cboWav.Text, "")
        itemX.SubItems(6).Text = Trim(txtAlarmRemark.Text)
        grpEvent.Visible = False
        cmdSaveEvent.Visible = False
    End Sub

    Private Sub cmdRemoveEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveEvent.Click
        If EventList.SelectedItems.Count > 0 Then
            EventList.Items.RemoveAt(EventList.SelectedItems(0).Index)
            ' Renumbers the rows after a removal so numbers keep matching positions: removing row
            ' 2 from "1","2","3" leaves "1","2". The next append then gets the next number.
            For i As Integer = 0 To EventList.Items.Count - 1
                EventList.Items(i).Text = CStr(i + 1)
            Next
            grpEvent.Visible = False
            cmdSaveEvent.Visible = False
            cmdRemoveEvent.Enabled = False
        End If
    End Sub

    Private Sub cmdPlaySound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlaySound.Click
        ' Plays the chosen file from the media folder under the program's folder.
        ' My.Computer.Audio.Play returns at once and plays in the background.
        If cboWav.Text <> "" Then My.Computer.Audio.Play(Application.StartupPath & "\media\" & cboWav.Text)
    End Sub

    ''' <summary>
    ''' Loads the clicked user into the editor: password from column 5, rights from the UAF bits
    ''' frmMain tests (1 record, 2 schedule, 8 playback, 32 multi-camera view, 64 map) in column 4,
    ''' cameras from "01/03" in column 3.
    ''' </summary>
    Private Sub UserList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UserList.MouseClick
        If UserList.SelectedItems.Count > 0 Then
            ' Val gives 0 for empty text, which clears every right. For example, 41 = 1+8+32 ticks
            ' record, playback and multi-camera view.
            Dim uaf As Long = Val(UserList.SelectedItems(0).SubItems(4).Text)
            txtUserID.Text = UserList.SelectedItems(0).SubItems(0).Text
            txtUserName.Text = UserList.SelectedItems(0).SubItems(2).Text
            txtPWD1.Text = UserList.SelectedItems(0).SubItems(5).Text
            ' The confirmation box gets the same text, so saving without retyping passes the
            ' password check.
            txtPWD2.Text = txtPWD1.Text
            chkUserRecord.Checked = (uaf And 1) = 1
            chkUserSchedule.Checked = (uaf And 2) = 2
            chkUserPlayback.Checked = (uaf And 8) = 8
            chkUserCamView.Checked = (uaf And 32) = 32
            chkUserEMap.Checked = (uaf And 64) = 64
            ' Every camera box is cleared first, because column 3 lists only the granted cameras.
            For i As Integer = 0 To MaxChannel - 1
                chkCam2(i).Checked = False
            Next
            For Each c As String In Split(UserList.SelectedItems(0).SubItems(3).Text, "/")
                ' "01/03" splits into "01" and "03", which tick boxes 0 and 2. An empty column
                ' gives a single "" entry, which is skipped.
                If c <> "" Then chkCam2(CInt(c) - 1).Checked = True
            Next
            GrpUserInfo.Visible = True
            cmdRemoveUser.Enabled = True
        End If
    End Sub

    Private Sub UserList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles UserList.ColumnWidthChanging
        If UserList.Columns(e.ColumnIndex).Width = 0 Then
            e.Cancel = True
            e.NewWidth = UserList.Columns(e.ColumnIndex).Width
        End If
    End Sub

    Private Sub cmdAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUser.Click
        ' With no row selected, cmdSaveUser_Click appends a new user.
        UserList.SelectedItems.Clear()
        txtUserID.Text = ""
        txtUserName.Text = ""
        txtPWD1.Text = ""
        txtPWD2.Text = ""
        chkUserRecord.Checked = False
        chkUserSchedule.Checked = False
        chkUserPlayback.Checked = False
        chkUserCamView.Checked = False
        chkUserEMap.Checked = False
        For i As Integer = 0 To MaxChannel - 1
            chkCam2(i).Checked = False
        Next
        cmdRemoveUser.Enabled = False
        GrpUserInfo.Visible = True
    End Sub

    ''' <summary>
    ''' Updates the selected user, or adds one, in the columns cmdOK_Click saves. Passwords are
    ''' compared and kept trimmed, as the login compares them.
    ''' </summary>
    Private Sub cmdSaveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveUser.Click
        Dim itemX As ListViewItem
        Dim strCams As String = ""
        Dim uaf As Integer = 0

        ' A blank ID keeps the editor open with focus on the ID box, and nothing is saved.
        If Trim(txtUserID.Text) = "" Then
            txtUserID.Focus()
            Exit Sub
        End If
        If Not Trim(txtPWD1.Text) = Trim(txtPWD2.Text) Then
            MsgBox(GL("IDS_COM_UI_PWD2", "Confirm Password"), MsgBoxStyle.Information)
            txtPWD2.Focus()
            Exit Sub
        End If
        ' Rights are summed as bits: record plus map gives 1 + 64 = 65.
        If chkUserRecord.Checked Then uaf += 1
        If chkUserSchedule.Checked Then uaf += 2
        If chkUserPlayback.Checked Then uaf += 8
        If chkUserCamView.Checked Then uaf += 32
        If chkUserEMap.Checked Then uaf += 64
        For i As Integer = 0 To MaxChannel - 1
            ' Camera numbers are two digits joined by "/", with no slash before the first. Cameras
            ' 1 and 3 give "01/03".
            If chkCam2(i).Checked Then strCams = strCams & IIf(Len(strCams) > 0, "/", "") & Format(i + 1, "00")
        Next
        If UserList.SelectedItems.Count > 0 Then
            itemX = UserList.SelectedItems(0)
        Else
            ' A new row gets five empty sub-items so columns 1 to 5 exist before they are set.
            itemX = UserList.Items.Add("")
            For i As Integer = 1 To 5
                itemX.SubItems.Add("")
            Next
        End If
        itemX.Text = Trim(txtUserID.Text)
        ' The visible column shows only a mask; the real password goes into column 5.
        itemX.SubItems(1).Text = "********"
        itemX.SubItems(2).Text = Trim(txtUserName.Text)
        itemX.SubItems(3).Text = strCams
        itemX.SubItems(4).Text = CStr(uaf)
        itemX.SubItems(5).Text = Trim(txtPWD1.Text)
        GrpUserInfo.Visible = False
    End Sub

    Private Sub cmdRemoveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveUser.Click
        If UserList.SelectedItems.Count > 0 Then
            UserList.Items.RemoveAt(UserList.SelectedItems(0).Index)
            GrpUserInfo.Visible = False
            cmdRemoveUser.Enabled = False
        End If
    End Sub

    Private Sub txtAttachNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAttachNumber.TextChanged
        If txtAttachNumber.Text <> "" Then
            ' Allows 1 to 3. Entering "5" shows the range and resets the box to "1", which fires
            ' this handler again and passes.
            If CInt(txtAttachNumber.Text) > 3 Or CInt(txtAttachNumber.Text) <= 0 Then
                MsgBox(GL("IDS_OPTS_UI_MAILATTACHNUM", "Number of attachments") & ": (1~3)", MsgBoxStyle.Information)
                txtAttachNumber.Text = "1"
            End If

        End If
    End Sub

    Private Sub frmConfig_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Outlines the masked cells only when the second tab is open at show time and a record row
        ' is selected.
        If TabControl1.SelectedIndex = 1 Then

            If RecordList.SelectedItems.Count > 0 Then
                Dim g As Graphics = picMaskView.CreateGraphics()
                ' Built from the R, G and B of labColor's back colour, so the pen is always fully
                ' opaque.
                Dim myPen As Pen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
                ' The mask has 768 cells in 32 columns by 24 rows, each 11 by 12 pixels. Cell 33
                ' is at column 1, row 1, so it is drawn at (11, 12).
                For i As Integer = 0 To 767
                    If MaskAreaData(i) = True Then
                        g.DrawRectangle(myPen, (i Mod 32) * 11, (i \ 32) * 12, 11, 12)
                    End If

                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a Windows Task Scheduler definition and writes it to task.xml in the program's
    ''' folder. The task runs the program 10 seconds after logon (PT10S), with an interactive token
    ''' and the highest available run level. PT0S removes the time limit, and battery state neither
    ''' blocks nor stops the task.
    ''' </summary>
    Public Sub Genxmlfile()
        Dim path As String = Application.StartupPath & "\task.xml"
        Dim xmlString As String = ""
        xmlString = xmlString & "<?xml version='1.0' ?>" & vbNewLine
        xmlString = xmlString & "<Task version='1.2' xmlns='http://schemas.microsoft.com/windows/2004/02/mit/task'>" & vbNewLine
        xmlString = xmlString & "<Triggers>" & vbNewLine
        xmlString = xmlString & "<LogonTrigger>" & vbNewLine
        xmlString = xmlString & "    <Enabled>true</Enabled>" & vbNewLine
        xmlString = xmlString & "    <Delay>PT10S</Delay>" & vbNewLine
        xmlString = xmlString & "</LogonTrigger>" & vbNewLine
        xmlString = xmlString & "</Triggers>" & vbNewLine
        xmlString = xmlString & "<Principals>" & vbNewLine
        xmlString = xmlString & "<Principal id='Author'>" & vbNewLine
        xmlString = xmlString & "    <LogonType>InteractiveToken</LogonType>" & vbNewLine
        xmlString = xmlString & "    <RunLevel>HighestAvailable</RunLevel>" & vbNewLine
        xmlString = xmlString & "</Principal>" & vbNewLine
        xmlString = xmlString & "</Principals>" & vbNewLine
        xmlString = xmlString & "<Settings>" & vbNewLine
        xmlString = xmlString & "    <IdleSettings>" & vbNewLine
        xmlString = xmlString & "        <StopOnIdleEnd>false</StopOnIdleEnd>" & vbNewLine
        xmlString = xmlString & "        <RestartOnIdle>false</RestartOnIdle>" & vbNewLine
        xmlString = xmlString & "    </IdleSettings>" & vbNewLine
        xmlString = xmlString & "    <DisallowStartIfOnBatteries>false</DisallowStartIfOnBatteries>" & vbNewLine
        xmlString = xmlString & "    <ExecutionTimeLimit>PT0S</ExecutionTimeLimit>" & vbNewLine
        xmlString = xmlString & "    <StopIfGoingOnBatteries>false</StopIfGoingOnBatteries>" & vbNewLine
        xmlString = xmlString & "</Settings>" & vbNewLine
        xmlString = xmlString & "<Actions Context='Author'>" & vbNewLine
        xmlString = xmlString & "    <Exec>" & vbNewLine
        ' The command is quoted so a folder name with spaces stays one path. The executable is
        ' taken to be ProductName.exe in the startup folder.
        xmlString = xmlString & "        <Command>""" & Application.StartupPath & "\" & Application.ProductName & ".exe""" & "</Command>" & vbNewLine
        xmlString = xmlString & "    </Exec>" & vbNewLine
        xmlString = xmlString & "</Actions>" & vbNewLine
        xmlString = xmlString & "</Task>" & vbNewLine
        ' False means overwrite: any earlier task.xml is replaced, and the text is written as
        ' ASCII.
        My.Computer.FileSystem.WriteAllText(path, xmlString, False, System.Text.Encoding.ASCII)
    End Sub
End Class
