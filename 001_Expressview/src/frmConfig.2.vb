' Fills the configuration form's captions from the GL lookup and rebuilds the device model list
' from a plugin file in the application's startup folder. Each GL call passes a key and an English
' fallback text. LoadCheckBox creates the schedule grid at runtime: hour and weekday labels, a
' drawn week-time grid whose cell state is kept in shpWeekTime, and two sets of per-channel check
' boxes. The Activated handler repaints the motion mask from MaskAreaData whenever a recording row
' is selected. The arrays filled here (lblHours, lblWeek, chkCam, chkCam2, IC_DeviceModels) are
' state shared with the rest of the form.
Partial Public Class frmConfig
    Inherits Form

    ''' <summary>
    ''' Assigns every caption through GL(key, fallback), then fills IC_DeviceModels. A second call
    ''' sets the same texts again and rebuilds the model list from scratch.
    ''' </summary>
    Public Sub LoadLanguageString()
        '--language support
        Dim stemp1, stemp2 As String
        '--init value
        TabPage1.Text = GL("IDS_OPTS_UI_SCAMERA1", "Device")
        TabPage2.Text = GL("IDS_OPTS_UI_SRECORD1", "Recording")
        TabPage3.Text = GL("IDS_OPTS_UI_SSYSTEM1", "System")
        TabPage4.Text = GL("IDS_OPTS_UI_SSCHEDULE1", "Schedule")
        TabPage5.Text = GL("IDS_OPTS_UI_SALARM1", "Event")
        TabPage6.Text = GL("IDS_OPTS_UI_SUSER1", "Security")
        GroupBox1.Text = GL("IDS_OPTS_UI_CAMERALIST", "Camera List")
        cmdEnableAll.Text = GL("IDS_OPTS_UI_ENABLEALL", "Enable All")
        cmdDisableAll.Text = GL("IDS_OPTS_UI_DISABLEALL", "Disable All")
        cmdRemoveCam.Text = GL("IDS_OPTS_UI_DELCAMERA", "Remove")
        cmdAddCam.Text = GL("IDS_OPTS_UI_ADDCAMERA", "Add")
        cmdSearchCam.Text = GL("IDS_OPTS_UI_SEARCH", "Search")
        cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image")
        cmdDetail.Text = GL("IDS_OPTS_UI_DETAIL", "Detail")
        grpConfigure.Text = GL("IDS_OPTS_UI_CONFIGCAMERA", "Configure")
        grpSearch.Text = GL("IDS_OPTS_UI_DEVICESEARCH", "Device Search")
        ' Several keys are shared between screens, so the colon is added here rather than taken
        ' from the translation. Keys such as the sensitivity label already carry their own colon.
        Label1.Text = GL("IDS_COM_UI_IPADDR", "IP Address") & ":"
        Label2.Text = GL("IDS_COM_UI_HTTPPORT", "HTTP Port") & ":"
        Label4.Text = GL("IDS_COM_UI_UID2", "User") & ":"
        Label5.Text = GL("IDS_COM_UI_PWD", "Password") & ":"
        Label6.Text = GL("IDS_COM_UI_MODEL", "Model") & ":"
        Label7.Text = GL("IDS_COM_UI_NAME", "Name") & ":"
        GroupBox4.Text = GL("IDS_OPTS_UI_STREAMTYPE", "Stream Type")
        chkAudio.Text = GL("IDS_COM_UI_ENABLEAUDIO", "Enable Audio")
        chkRecAudio.Text = GL("IDS_COM_UI_RECORDAUDIO", "Record Audio")
        chkEnable.Text = GL("IDS_OPTS_UI_ENABLEONE", "Enable Camera")
        cmdDetect.Text = GL("IDS_OPTS_UI_DETECTDEVICE", "Detect Device")
        cmdSaveCam.Text = GL("IDS_OPTS_UI_ADDTOLIST", "Add to list")
        cmdOK.Text = GL("IDS_COM_UI_OK", "OK")
        cmdCancel.Text = GL("IDS_COM_UI_CANCEL", "Cancel")
        Label9.Text = GL("IDS_COM_UI_SELECTCAMERA", "Select Camera")
        Label10.Text = GL("IDS_COM_UI_CAMERANAME", "Camera Name")
        GroupBox3.Text = GL("IDS_OPTS_UI_RECORDCONTROL", "Record Control")
        Label11.Text = GL("IDS_OPTS_UI_RECORDMODE", "Record Mode")
        RBRec0.Text = GL("IDS_OPTS_UI_RECORDMODE1", "Monitor only, not record")
        RBRec1.Text = GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock")
        RBRec2.Text = GL("IDS_OPTS_UI_RECORDMODE3", "Motion Detection")
        GroupBox5.Text = GL("IDS_OPTS_UI_MOTIONMASKSET", "Motion Detection Setting")
        Label12.Text = GL("IDS_OPTS_UI_MOTIONSENSITIVITY", "Sensitivity:")
        Label13.Text = GL("IDS_OPTS_UI_MOTIONMASKAREA", "Mask Filter:")
        cmdResetMask.Text = GL("IDS_OPTS_UI_MOTIONRESETMASK", "Reset")
        cmdApplyRec.Text = GL("IDS_OPTS_UI_APPLYTOALLCAMERA", "Apply to All Cameras")
        ' Both "apply to all" buttons use the same key, so they always show the same text.
        cmdApplyMotion.Text = GL("IDS_OPTS_UI_APPLYTOALLCAMERA", "Apply to All Cameras")
        GroupBox6.Text = GL("IDS_OPTS_UI_HOSTNAME", "Host Name")
        GroupBox7.Text = GL("IDS_OPTS_UI_CAMERACAP", "Camera Caption")
        RBCaption0.Text = GL("IDS_OPTS_UI_CAMERACAP1", "No")
        RBCaption1.Text = GL("IDS_OPTS_UI_CAMERACAP2", "Camera ID")
        RBCaption2.Text = GL("IDS_OPTS_UI_CAMERACAP3", "Camera ID + Camera Name")
        GroupBox8.Text = GL("IDS_OPTS_UI_STORAGESET", "Data Storage Setting")
        chkRecycle.Text = GL("IDS_OPTS_UI_ENABLERECYCLE", "Enable Recycle")
        Label21.Text = GL("IDS_OPTS_UI_ALARMSPACE", "Alarm Space")
        Label16.Text = GL("IDS_OPTS_UI_PATHLIST", "Locations:")
        ' The "%1" placeholder is replaced with an empty string, so the label shows only the
        ' caption text.
        Label8.Text = GL("IDS_OPTS_UI_TOTALAVAILSPACE", "Total Available: %1").Replace("%1", "")
        cmdRemoveLoc.Text = GL("IDS_COM_UI_DEL", "Remove")
        Label17.Text = GL("IDS_OPTS_UI_PATHSEL", "Select a location:")
        cmdBrowsePath1.Text = GL("IDS_OPTS_UI_SELECTSNAPSHOTFOLDER", "Browse")
        Label18.Text = GL("IDS_OPTS_UI_SAFESPACE", "Safe Space")
        cmdAddLoc.Text = GL("IDS_COM_UI_ADD2", "Add/Modify")
        GroupBox9.Text = GL("IDS_OPTS_UI_SNAPSHOTSET", "Snapshot Image File Location")
        cmdBrowsePath2.Text = GL("IDS_OPTS_UI_SELECTSNAPSHOTFOLDER", "Browse")
        GroupBox10.Text = GL("IDS_OPTS_UI_STARTUPSET", "Start-up Condition")
        chkAutoRun.Text = GL("IDS_OPTS_UI_AUTORUN", "Auto run, when Windows start")
        chkStartMin.Text = GL("IDS_OPTS_UI_AUTORUNMIN", "Start program in minimum")
        chkAutoRec.Text = GL("IDS_OPTS_UI_AUTOREC", "Auto record")
        GroupBox11.Text = GL("IDS_OPTS_UI_AUTOLOGINSET", "Auto Login")
        Label22.Text = GL("IDS_COM_UI_UID", "User ID") & ":"
        Label23.Text = GL("IDS_COM_UI_PWD", "Password") & ":"
        chkFullScreen.Text = GL("IDS_OPTS_UI_AUTOLOGINOPT1", "Full screen view when auto login")
        GroupBox12.Text = GL("IDS_OPTS_UI_MAILSET", "Alarm Transmitted e-Mail")
        Label26.Text = GL("IDS_OPTS_UI_MAILSERVER", "SMTP Server:")
        Label25.Text = GL("IDS_OPTS_UI_MAILSENDER", "Sender:")
        Label28.Text = GL("IDS_OPTS_UI_MAILRECEIVER", "Receiver:")
        Label27.Text = GL("IDS_OPTS_UI_MAILCC", "CC:")
        Label29.Text = GL("IDS_OPTS_UI_MAILSUBJECT", "Subject:")
        Label31.Text = GL("IDS_OPTS_UI_MAILATTACHNUM", "Number of attachments")
        Label32.Text = GL("IDS_OPTS_UI_MAILINTERVAL", "Email alerts Interval")
        Label36.Text = GL("IDS_OPTS_UI_HTTPPORTSET", "Port Number:")
        Label34.Text = GL("IDS_COM_UI_SECONDS", "Sec(s)")
        GroupBox15.Text = GL("IDS_SMTP_AUTHENTICATION", "SMTP Authentication")
        Label35.Text = GL("IDS_COM_UI_UID2", "User") & ":"
        Label33.Text = GL("IDS_COM_UI_PWD", "Password") & ":"
        GroupBox13.Text = GL("IDS_OPTS_UI_CAMERASCANSET", "Camera Scan Interval")
        Label24.Text = GL("IDS_COM_UI_SECONDS", "Sec(s)")
        GroupBox14.Text = GL("IDS_OPTS_UI_RETRYCONSET", "Connection Retry")
        RBConn1.Text = GL("IDS_OPTS_UI_RETRYCONOPT1", "Retry")
        RBConn2.Text = GL("IDS_OPTS_UI_RETRYCONOPT2", "Always retry")
        labLanguage.Text = GL("Language_set", "Language Settings")
        cmdRemoveJob.Text = GL("IDS_OPTS_UI_SCHEDLEDEL", "Remove Job")
        cmdAddJob.Text = GL("IDS_OPTS_UI_SCHEDLEADD", "Add Job")
        GrpSchedule.Text = GL("IDS_OPTS_UI_WEEKSCHEDULESET", "Weekly Schedule")
        Label42.Text = GL("IDS_OPTS_UI_WEEKSCHEDULESET1", "Clock (hour)")
        ChickType1.Text = GL("IDS_OPTS_UI_WEEKSCHEDULESET2", "ADD")
        ChickType2.Text = GL("IDS_OPTS_UI_WEEKSCHEDULESET3", "DEL")
        ' All seven day labels take their text from the shared delete key.
        labSun.Text = GL("IDS_COM_UI_DEL", "Remove")
        labMon.Text = GL("IDS_COM_UI_DEL", "Remove")
        labTue.Text = GL("IDS_COM_UI_DEL", "Remove")
        labWed.Text = GL("IDS_COM_UI_DEL", "Remove")
        labThu.Text = GL("IDS_COM_UI_DEL", "Remove")
        labFri.Text = GL("IDS_COM_UI_DEL", "Remove")
        labSat.Text = GL("IDS_COM_UI_DEL", "Remove")
        GroupBox17.Text = GL("IDS_OPTS_UI_SCHEDULEEVENTSET", "Events")
        Label44.Text = GL("IDS_OPTS_UI_SCHEDULEEVENT1", "Record")
        GrdCameraCheck.Text = GL("IDS_OPTS_UI_SCHEDLECAMERASET", "Cameras/Devices")
        GroupBox16.Text = GL("IDS_OPTS_UI_YEARSCHEDULESET", "Dedicated Schedule")
        Label40.Text = GL("IDS_OPTS_UI_YEARSCHEDULESET1", "Start:")
        Label39.Text = GL("IDS_OPTS_UI_YEARSCHEDULESET2", "End:")
        cmdAddPeriod.Text = GL("IDS_COM_UI_ADD2", "Add/Modify")
        Label41.Text = GL("IDS_OPTS_UI_YEARSCHEDULESET3", "Time Period:")
        cmdRemovePeriod.Text = GL("IDS_COM_UI_DEL", "Remove")
        Label38.Text = GL("IDS_OPTS_UI_SCHEDLEREMARK", "Comment:")
        cmdSaveJob.Text = GL("IDS_OPTS_UI_ADDTOLIST", "Add to list")
        ' The legend string is split by its bracketed tags. With the default text, Label45 gets
        ' "[Motion]:Motion Detect" and Label46 gets "[Connect]:Connection Lost [Mail]:Send Mail".
        stemp1 = GL("IDS_OPTS_UI_ALARMCOLREMARK", "[Motion]:Motion Detect [Video]:Video Lost [Connect]:Connection Lost [Mail]:Send Mail")
        ' The search starts at character 2 so it skips the opening "[" and finds the next tag. In
        ' the default text that "[" is at position 23 of the substring, so the first 22 characters
        ' are kept. The text must contain a second "[": otherwise InStr returns 0 and Mid gets a
        ' length of -1, which raises an exception.
        stemp2 = Mid(stemp1, 1, InStr(Mid(stemp1, 2), "[") - 1)
        Label45.Text = stemp2
        ' The same position (23) is reused as a start index, which begins at the space before
        ' "[Video]". Trim removes that space.
        stemp2 = Trim(Mid(stemp1, InStr(Mid(stemp1, 2), "[")))
        ' Repeats the skip on the shortened string: "[" is found at 19 after character 1, so the
        ' text from "[Connect]" onward remains.
        stemp2 = Trim(Mid(stemp2, InStr(Mid(stemp2, 2), "[")))
        Label46.Text = stemp2
        cmdRemoveEvent.Text = GL("IDS_COM_UI_DEL", "Remove")
        cmdAddEvent.Text = GL("IDS_COM_UI_ADD1", "Add")
        grpEvent.Text = GL("IDS_OPTS_UI_SCHEDULEEVENTSET", "Events")
        GroupBox19.Text = GL("IDS_COM_UI_SELECTCAMERA", "Select Camera")
        Label47.Text = GL("IDS_COM_UI_CAMERA", "Camera") & ":"
        GroupBox20.Text = GL("IDS_OPTS_UI_ALARMCOND", "Alarm Condition")
        RBAlarm0.Text = GL("IDS_COM_UI_MOTIONDETECTED", "Motion Detected")
        RBAlarm1.Text = GL("IDS_COM_UI_VIDEOLOST", "Video Lost")
        RBAlarm2.Text = GL("IDS_COM_UI_CONNECTIONLOST", "Connection Lost")
        GroupBox21.Text = GL("IDS_OPTS_UI_TRIGGEROP", "Trigger Operation(s)")
        chkSendMail.Text = GL("IDS_OPTS_UI_TRIGGERMAIL", "Send E-Mail")
        chkPlaySound.Text = GL("IDS_OPTS_UI_TRIGGERPLAYSOUND", "Play Sound")
        cmdPlaySound.Text = GL("IDS_OPTS_UI_PLAY", "Play")
        Label48.Text = GL("IDS_OPTS_UI_ALARMREMARK", "Alarm Remark")
        cmdSaveEvent.Text = GL("IDS_COM_UI_ADD2", "Add/Modify")
        GroupBox22.Text = GL("IDS_OPTS_UI_ADMINSET", "Administrator")
        Label50.Text = GL("IDS_COM_UI_PWD", "Password")
        Label49.Text = GL("IDS_COM_UI_PWD2", "Confirm Password")
        Label51.Text = GL("IDS_OPTS_UI_USERLIST", "User List")
        cmdRemoveUser.Text = GL("IDS_COM_UI_DEL", "Remove")
        cmdAddUser.Text = GL("IDS_COM_UI_ADD1", "Add")
        GrpUserInfo.Text = GL("IDS_OPTS_UI_USERINFORMATION", "User Information")
        Label53.Text = GL("IDS_COM_UI_UID", "User ID") & ":"
        Label55.Text = GL("IDS_OPTS_UI_USERDESC", "Description") & ":"
        Label52.Text = GL("IDS_COM_UI_PWD", "Password") & ":"
        Label54.Text = GL("IDS_COM_UI_PWD2", "Confirm Password") & ":"
        GroupBox25.Text = GL("IDS_OPTS_UI_USERPRIVILSET", "User Privilege")
        GroupBox24.Text = GL("IDS_OPTS_UI_USERVIEWSET", "View")
        chkUserCamView.Text = GL("IDS_OPTS_UI_USERSPLITVIEW", "Multi-Camera View Operation")
        chkUserEMap.Text = GL("IDS_OPTS_UI_USEREMAP", "Camera Map Operation")
        GroupBox26.Text = GL("IDS_OPTS_UI_USERSYSOPSET", "System Operation (Start/Stop)")
        chkUserSchedule.Text = GL("IDS_OPTS_UI_USERSCHEDULE", "Scheduling")
        chkUserRecord.Text = GL("IDS_OPTS_UI_USERRECORD", "Recording")
        chkUserPlayback.Text = GL("IDS_OPTS_UI_USERPLAYBACK", "Playback")
        grdCamList.Text = GL("IDS_OPTS_UI_USERCAMERAPRIVIL", "Camera List")
        cmdSelectAll.Text = GL("Select_All", "Select all")
        cmdSelectNono.Text = GL("Select_None", "Select none")
        cmdSaveUser.Text = GL("IDS_COM_UI_ADD2", "Add/Modify")

        ' tmp_cnt is an Object holding the String array returned by Split, so tmp_cnt(0) is
        ' late-bound.
        Dim new_ic_model As String
        Dim ii, i As Integer, tmp_cnt As Object
        Dim ic_ini_path As String = Application.StartupPath & "\IPPlugin_IC1.sch"
        ' If the plugin file is absent, the built-in IC_DeviceModel table is copied unchanged.
        If My.Computer.FileSystem.FileExists(ic_ini_path) Then
            ' Both loops run to maxModelList inclusive, so maxModelList + 1 slots are filled.
            For ii = 0 To maxModelList
                ' Keys in the "Obberix" section are 1-based, so slot 0 reads key 1.
                new_ic_model = IniFile.ReadIni(ic_ini_path, "Obberix", ii + 1)
                If new_ic_model <> "" Then
                    ' Each entry is comma-separated, and only the first field is kept as the model
                    ' name.
                    tmp_cnt = Split(new_ic_model, ",")
                    IC_DeviceModels(ii) = tmp_cnt(0)
                Else
                    ' An empty or missing key falls back to the built-in model at the same index,
                    ' so every slot ends up with a value.
                    IC_DeviceModels(ii) = IC_DeviceModel(ii)
                End If
            Next
        Else
            For i = 0 To maxModelList
                IC_DeviceModels(i) = IC_DeviceModel(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the schedule and privilege controls in code and adds them to their group boxes. Each
    ''' array slot receives a new control, so calling it twice would add a second set.
    ''' </summary>
    Private Sub LoadCheckBox()
        Dim g As Graphics, ichk, i As Integer
        For ichk = 0 To 23
            lblHours(ichk) = New Label
            With lblHours(ichk)
                ' Hour labels step 18 pixels apart from x = 38. For example, hour 5 sits at
                ' 5*18+38 = 128.
                .Left = ichk * 18 + 38
                .Top = 26
                .Size = New Size(19, 14)
                .Name = "lblHours" & ichk
                .Text = Format(ichk, "00")
                .Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                .TextAlign = ContentAlignment.MiddleCenter
                .AutoSize = False
            End With
            GrpSchedule.Controls.Add(lblHours(ichk))
        Next
        For ichk = 0 To 6
            lblWeek(ichk) = New Label
            With lblWeek(ichk)
                .Left = 7
                ' Weekday rows step 17 pixels from y = 41, matching the 17-pixel rows of the drawn
                ' grid below.
                .Top = ichk * 17 + 41
                .Size = New Size(29, 15)
                .Name = "lblWeek" & ichk
                Select Case ichk
                    Case 0
                        .Text = "Sun"
                    Case 1
                        .Text = "Mon"
                    Case 2
                        .Text = "Tue"
                    Case 3
                        .Text = "Wed"
                    Case 4
                        .Text = "Thu"
                    Case 5
                        .Text = "Fri"
                    Case 6
                        .Text = "Sat"
                End Select
                .Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                .TextAlign = ContentAlignment.MiddleLeft
                .AutoSize = False
                .Visible = True
            End With
            GrpSchedule.Controls.Add(lblWeek(ichk))
        Next
        ' The grid is drawn straight onto fraWeekTime with a Graphics from CreateGraphics. It is
        ' not kept by a Paint handler, so a repaint of that control clears it.
        g = fraWeekTime.CreateGraphics()
        For ichk = 0 To 6
            ' Each day has 48 cells 9 pixels wide. Two cells fill the 18 pixels of one hour label,
            ' and every cell starts unselected in shpWeekTime.
            For i = 0 To 47
                shpWeekTime(ichk, i) = False
                g.DrawRectangle(Pens.Aqua, i * 9, ichk * 17, 9, 17)
            Next
        Next
        ' One check box per channel, laid out in columns of 16. For example, channel index 17 goes
        ' to column 1, row 1: Left 48, Top 32.
        For ichk = 0 To MaxChannel - 1
            chkCam(ichk) = New CheckBox
            With chkCam(ichk)
                .Left = ichk \ 16 * 40 + 8
                .Top = (ichk Mod 16) * 16 + 16
                .Size = New Size(38, 18)
                ' Name holds the zero-based index as text, while Text shows the one-based channel
                ' number.
                .Name = ichk
                .Text = ichk + 1
                .Checked = False
                .Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' A box is visible only when its index is below NowChan and dev_ip holds a
                ' non-empty address for that channel. All others stay hidden but still exist in
                ' the array.
                If ichk < NowChan Then
                    If dev_ip(ichk) <> "" Then
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                Else
                    .Visible = False
                End If
            End With
            GrdCameraCheck.Controls.Add(chkCam(ichk))
        Next
        For ichk = 0 To MaxChannel - 1
            chkCam2(ichk) = New CheckBox
            With chkCam2(ichk)
                ' Second set for user camera privileges, using 62-pixel columns and 18-pixel rows.
                .Left = ichk \ 16 * 62 + 8
                .Top = (ichk Mod 16) * 18 + 57
                .Size = New Size(62, 18)
                .Name = ichk
                ' The "0#" format pads to two digits, so index 8 is shown as "Cam 09".
                .Text = "Cam " & Format(ichk + 1, "0#")
                .Checked = False
                .Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                If ichk < NowChan Then
                    If dev_ip(ichk) <> "" Then
                        .Visible = True
                    Else
                        .Visible = False
                    End If
                Else
                    .Visible = False
                End If
            End With
            grdCamList.Controls.Add(chkCam2(ichk))
        Next
    End Sub

    ''' <summary>
    ''' Runs whenever the form gains focus. It redraws the mask overlay, which painting with
    ''' CreateGraphics does not keep.
    ''' </summary>
    Private Sub frmConfig_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Static keeps onSearch across calls. Within this handler it only ever holds False.
        Static onSearch As Boolean = False
        Me.TabControl1.Refresh()
        If onSearch = False Then
            ' The mask is drawn only when a row in RecordList is selected.
            If RecordList.SelectedItems.Count > 0 Then
                Dim g As Graphics = picMaskView.CreateGraphics, i As Integer
                ' Only the RGB components of labColor's back color are used, so the pen is fully
                ' opaque.
                Dim pe As Pen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
                ' The mask has 768 cells: 32 columns by 24 rows, each 11 by 12 pixels.
                For i = 0 To 767
                    If MaskAreaData(i) = True Then
                        ' The index maps to column i Mod 32 and row i \ 32. For example, i = 100
                        ' gives column 4 and row 3, drawn at (44, 36). Cells that are False are
                        ' skipped and are not erased.
                        g.DrawRectangle(pe, (i Mod 32) * 11, (i \ 32) * 12, 11, 12)
                    End If
                Next
            End If
            onSearch = False
        End If
    End Sub

End Class
