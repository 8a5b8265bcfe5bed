' Builds the configuration dialog when it opens: it places the form over the owning main window's
' video panel, creates the columns of every list view, and fills the controls from in-memory
' camera arrays and from several settings files under DBPath read through IniFile.ReadIni. Each
' list view pairs visible, localized columns with zero-width columns that hold the raw values, so
' other handlers can read them back by subitem index; the order of the SubItems.Add calls must
' therefore match the order of the Columns.Add calls. Stored schedule data (a weekly bitmap,
' hex-coded dated periods and camera bitmasks) is decoded here into readable text for the schedule
' list. The frmLoad flag is raised at the start and lowered only when the whole load finishes.
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Threading
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per opening of the dialog. The Owner must be a frmMain, because the position is
    ''' copied from its pnlVideo; any other owner fails the CType cast.
    ''' </summary>
    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTmp As String
        Dim i As Integer
        Dim ConfPath As String
        Dim EN As String
        Dim GEM As String
        Dim JPN As String
        Dim SC As String
        Dim TC As String
        Dim AutoRun As Boolean
        Dim startMin As Boolean
        Dim AutoRec As Boolean
        Dim retry As Integer
        Dim attach As Integer
        Dim bAuth As Boolean
        Dim RowCount As Integer
        Dim IPEnd As String
        Dim macPart As String
        Dim n As Integer
        Dim Timeout As Integer
        Dim subMask As String
        Dim SnapshotPath As String
        Dim RecMode As Integer
        Dim strTime As String
        Dim strRec As String
        Dim RecycleIt As Boolean
        Dim intCount As Integer
        Dim neartime As String
        Dim myCap As String
        Dim eventcount As Integer
        Dim condition As String
        Dim itemX As ListViewItem
        Dim intervalSunshine As Integer
        Dim intervalRain As Integer
        Dim strTmpWeek As String
        Dim strWeek As String
        Dim pt As Integer
        Dim x As Integer
        Dim offset As Integer
        Dim total As Integer
        Dim mywt As Integer
        Dim myrt As Integer
        Dim z As Integer
        Dim myweek As String
        Dim out As String
        Dim cnt As Integer
        Dim id As Long
        Dim index As Integer
        Dim vars() As String
        Dim code As String
        Dim enc As Long
        Dim dec As Long
        Dim outStr As String
        Dim offset1 As Integer
        Dim total1 As Integer
        Dim k As Integer
        Dim schcam() As String
        Dim mycam As String
        Dim mypt As String
        Dim mymp As String
        Dim camstr As String
        Dim ssunstr As String
        Dim srainstr As String
        Dim blstart As Boolean
        Dim two() As String
        Dim weekstr As String
        Dim monitor As Integer
        Dim maskarea As String

        ' Shared flag, set for the whole load and cleared only at the end of the With block, so
        ' code elsewhere in the form can tell that controls are being filled programmatically.
        frmLoad = True

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' A transparent BackColor in Windows Forms shows the parent's surface, so reparenting the
        ' shape onto picMaskView lets the picture show through it rather than the form.
        shpMaskOP.Parent = Me.picMaskView
        shpMaskOP.BackColor = Color.Transparent
        maskMode = False
        With CType(Me.Owner, frmMain)
            ' Screen position is the owner's position plus the panel's offset inside it, so the
            ' dialog opens over the video area.
            Me.Top = (.pnlVideo.Top + .Top)
            Me.Left = .pnlVideo.Left + .Left

            Me.Width = 880
            Me.Height = 600
            grpSearch.Visible = False
            PicPreview.Top = 17
            PicPreview.Left = 17
            PicPreview.Width = 358
            PicPreview.Height = 264

            ' Model codes 1 to 54; the built-in names are blank, IPPlugin_IC1.sch supplies them.
            maxModelList = 53
            ReDim IC_DeviceModel(maxModelList)
            ReDim IC_DeviceModels(maxModelList)
            ReDim IC_PTZModel(maxModelList + 1)
            ReDim MaskAreaData(767)
            LoadLanguageString()

            txtAdmPWD.Text = LoginPWD
            txtAdmPWD1.Text = LoginPWD

            PicPreview.Visible = True

            ' The first five columns are visible; RTSP, User, Password, Stream, Audio, RecAudio,
            ' PTZ and Modelid have width 0 and only carry values, in exactly the order the loop
            ' below adds them.
            CameraList.Clear()
            CameraList.View = View.Details
            CameraList.Columns.Add(GL("IDS_COM_UI_INDEX", "Index"), 90, HorizontalAlignment.Left)
            CameraList.Columns.Add(GL("IDS_COM_UI_CAMERANAME", "Camera Name"), 110, HorizontalAlignment.Left)
            CameraList.Columns.Add(GL("IDS_COM_UI_IPADDR", "IP Address"), 110, HorizontalAlignment.Left)
            CameraList.Columns.Add(GL("IDS_COM_UI_HTTPPORT", "HTTP Port"), 60, HorizontalAlignment.Left)
            CameraList.Columns.Add(GL("IDS_COM_UI_MODEL", "Model"), 80, HorizontalAlignment.Left)
            CameraList.Columns.Add("RTSP", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("User", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("Password", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("Stream", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("Audio", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("RecAudio", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("PTZ", 0, HorizontalAlignment.Left)
            CameraList.Columns.Add("Modelid", 0, HorizontalAlignment.Left)

            CameraList.CheckBoxes = True
            cboEventCam.Items.Clear()
            If nowChan > 0 Then
                ' One row per channel, in channel order, so row i always matches dev_*(i), and the
                ' row text is "Camera" followed by the 1-based number.
                For i = 0 To (nowChan - 1)
                    CameraList.Items.Add("Camera" & i + 1)
                    CameraList.Items(i).SubItems.Add(dev_name(i))
                    CameraList.Items(i).SubItems.Add(dev_ip(i))
                    CameraList.Items(i).SubItems.Add(dev_port(i))
                    CameraList.Items(i).SubItems.Add(dev_stype(i))
                    CameraList.Items(i).SubItems.Add(dev_rtsp(i))
                    CameraList.Items(i).SubItems.Add(dev_acc(i))
                    CameraList.Items(i).SubItems.Add(dev_pwd(i))
                    CameraList.Items(i).SubItems.Add(dev_stream(i))
                    CameraList.Items(i).SubItems.Add(dev_audio(i))
                    CameraList.Items(i).SubItems.Add(dev_recaudio(i))
                    CameraList.Items(i).SubItems.Add(dev_ptz(i))
                    CameraList.Items(i).SubItems.Add(dev_modelid(i))
                    ' Only the exact string "1" checks the row; any other value, including an
                    ' empty one, leaves it unchecked.
                    If dev_enable(i) = "1" Then
                        CameraList.Items(i).Checked = True
                    Else
                        CameraList.Items(i).Checked = False
                    End If
                    ' Only channels with an IP address go into the event camera list, but the
                    ' label keeps the channel number, so with channels 1 and 3 configured the
                    ' entries are "Camera 1" and "Camera 3".
                    If dev_ip(i) <> "" Then cboEventCam.Items.Add("Camera " & i + 1)
                Next

            End If


            RecordList.Clear()
            RecordList.View = View.Details
            RecordList.Columns.Add(GL("IDS_COM_UI_INDEX", "Index"), 30, HorizontalAlignment.Left)
            RecordList.Columns.Add(GL("IDS_COM_UI_CAMERANAME", "Camera Name"), 100, HorizontalAlignment.Left)
            RecordList.Columns.Add(GL("IDS_OPTS_UI_RECORDMODE", "Record Mode"), 120, HorizontalAlignment.Left)
            ' The header is the localized sensitivity label with its last character removed; a
            ' label of 12 characters shows its first 11.
            RecordList.Columns.Add(Mid(GL("IDS_OPTS_UI_MOTIONSENSITIVITY", "Sensitivity"), 1, GL("IDS_OPTS_UI_MOTIONSENSITIVITY", "Sensitivity").Length - 1), 60, HorizontalAlignment.Left)
            RecordList.Columns.Add(GL("IDS_OPTS_UI_MOTIONAREA", "Motion Area"), 80, HorizontalAlignment.Left)
            ' Color, recmode and mask are zero-width columns holding the raw values added after
            ' the visible ones.
            RecordList.Columns.Add("Color", 0, HorizontalAlignment.Left)
            RecordList.Columns.Add("recmode", 0, HorizontalAlignment.Left)
            RecordList.Columns.Add("mask", 0, HorizontalAlignment.Left)
            If nowChan > 0 Then
                ' eventcount is the row index here, counted separately from the channel index i
                ' because channels without an IP are skipped. With channels 1 and 3 configured,
                ' row 0 shows "1" and row 1 shows "3".
                eventcount = 0
                For i = 0 To (nowChan - 1)
                    If dev_ip(i) <> "" Then

                        RecordList.Items.Add(i + 1)
                        RecordList.Items(eventcount).SubItems.Add(dev_name(i))

                        ' dev_rm is kept as text; "0", "1" and "2" get a localized mode name, and
                        ' anything else leaves the column blank while the raw value still goes to
                        ' the hidden recmode column.
                        Select Case dev_rm(i)
                            Case "0"
                                RecordList.Items(eventcount).SubItems.Add(GL("IDS_OPTS_UI_RECORDMODE1", "Monitor only, not record"))
                            Case "1"
                                RecordList.Items(eventcount).SubItems.Add(GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock"))
                            Case "2"
                                RecordList.Items(eventcount).SubItems.Add(GL("IDS_OPTS_UI_RECORDMODE3", "Motion Detection"))
                            Case Else
                                RecordList.Items(eventcount).SubItems.Add("")
                        End Select

                        RecordList.Items(eventcount).SubItems.Add(dev_sense(i))
                        ' A mask equal to FStr counts as no motion area and shows "No"; any other
                        ' mask string shows "Yes".
                        If dev_mask(i) = FStr Then
                            RecordList.Items(eventcount).SubItems.Add("No")
                        Else
                            RecordList.Items(eventcount).SubItems.Add("Yes")
                        End If

                        RecordList.Items(eventcount).SubItems.Add(dev_color(i))

                        RecordList.Items(eventcount).SubItems.Add(dev_rm(i))

                        RecordList.Items(eventcount).SubItems.Add(dev_mask(i))
                        eventcount += 1
                    End If

                Next
            End If


            RecordList.CheckBoxes = False
            ' The schedule decoding below reads lblWeek and lblHours Text by index, so these
            ' arrays are sized, BLOCKS_PER_DAY is set and LoadCheckBox is called before it.
            ' shpWeekTime is 7 days by 48 half-hour blocks, matching BLOCKS_PER_DAY.
            ReDim lblHours(23)
            ReDim lblWeek(6)
            ReDim shpWeekTime(6, 47)
            BLOCKS_PER_DAY = 48
            ReDim chkCam(MaxChannel - 1)
            ReDim chkCam2(MaxChannel - 1)
            LoadCheckBox()

            ' The discovery list shows IP, port, model and MAC; the other columns are zero-width
            ' holders for values added by whatever fills this list.
            FinderList.Items.Clear()
            FinderList.View = View.Details
            FinderList.Columns.Add(GL("IDS_COM_UI_IPADDR", "IP Address"), 110, HorizontalAlignment.Center)
            FinderList.Columns.Add(GL("IDS_COM_UI_HTTPPORT", "Port"), 50, HorizontalAlignment.Center)
            FinderList.Columns.Add(GL("IDS_COM_UI_MODEL", "Model"), 90, HorizontalAlignment.Center)
            FinderList.Columns.Add("Host Name", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add(GL("IDS_COM_UI_MACADDR", "MAC Address"), 140, HorizontalAlignment.Center)
            FinderList.Columns.Add("RTSP", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add("Version", 0, HorizontalAlignment.Left)
            FinderList.Columns.Add("Subnet Mask", 0, HorizontalAlignment.Left)
            FinderList.Columns.Add("Geteway", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add("Primary DNS", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add("Secondary DNS", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add("Modelid", 0, HorizontalAlignment.Center)
            FinderList.Columns.Add("PTZ", 0, HorizontalAlignment.Center)

            cboEmailSec.Items.Clear()
            ' The choices are 10, 20, 30, 40, 50 and 60, matched later against the stored
            ' attachment interval.
            For i = 1 To 6
                cboEmailSec.Items.Add(i * 10)
            Next

            ' ConfPath is reused for each settings file in turn (.ini, .smt, .sch, Alarm.ini,
            ' udat.usr) and is reassigned before each group of reads.
            ConfPath = DBPath & "\" & Application.ProductName & ".ini"
            txtHostName.Text = IniFile.ReadIni(ConfPath, "Host", "Name")
            If txtHostName.Text = "" Then txtHostName.Text = Application.ProductName

            ' Each flag is true only for the exact string "1"; a missing key reads as empty and
            ' leaves the box unchecked.
            AutoRun = IIf(IniFile.ReadIni(ConfPath, "Host", "AutoRun") = "1", True, False)
            chkAutoRun.Checked = AutoRun

            startMin = IIf(IniFile.ReadIni(ConfPath, "Host", "StartMin") = "1", True, False)
            chkStartMin.Checked = startMin

            AutoRec = IIf(IniFile.ReadIni(ConfPath, "Host", "AutoRec") = "1", True, False)
            chkAutoRec.Checked = AutoRec

            strTmp = IniFile.ReadIni(ConfPath, "Host", "Caption")
            ' Caption "1" and "2" pick the matching radio button; any other value, including a
            ' missing key, selects RBCaption0.
            If strTmp = "1" Then
                RBCaption1.Checked = True
            ElseIf strTmp = "2" Then
                RBCaption2.Checked = True
            Else
                RBCaption0.Checked = True
            End If

            txtLoginID.Text = IniFile.ReadIni(ConfPath, "Host", "AutoLoginName")
            ' The stored login password goes through DeCrypt before display; the mail password and
            ' user passwords below are handled the same way.
            txtLoginPwd.Text = DeCrypt(IniFile.ReadIni(ConfPath, "Host", "AutoLoginPasswd"))
            chkFullScreen.Checked = IIf(IniFile.ReadIni(ConfPath, "Host", "AutoLoginFullScreen") = "1", True, False)

            ' The camera search is sent here; without the key it is broadcast.
            SearchAddr = IniFile.ReadIni(ConfPath, "Host", "SearchAddr")
            If SearchAddr = "" Then SearchAddr = "255.255.255.255"

            txtScanTime.Text = IniFile.ReadIni(ConfPath, "Host", "Scan")
            ' An empty scan time is shown as 3.
            If txtScanTime.Text = "" Then txtScanTime.Text = "3"

            ' Only the stored value "-1" selects RBConn2. A missing key reads as empty, which is
            ' not "-1", so it selects RBConn1 with a retry count of 3.
            If IniFile.ReadIni(ConfPath, "Host", "Retry") <> "-1" Then
                RBConn1.Checked = True
                txtRetry.Text = IniFile.ReadIni(ConfPath, "Host", "Retry")
                If txtRetry.Text = "" Then txtRetry.Text = "3"
            Else
                RBConn2.Checked = True
            End If

            txtSnapshotPath.Text = IniFile.ReadIni(ConfPath, "Host", "LocSnapshot")
            ' The snapshot path and the record path boxes are display-only here.
            txtSnapshotPath.Enabled = False

            PathList.Items.Clear()
            PathList.View = View.Details
            PathList.Columns.Add(GL("IDS_OPTS_UI_PATH", "Path"), 100, HorizontalAlignment.Left)
            PathList.Columns.Add(GL("IDS_OPTS_UI_AVAILSPACE", "Avaliable Space"), 100, HorizontalAlignment.Left)
            PathList.Columns.Add(GL("IDS_OPTS_UI_TOTALSPACE", "Total Space"), 100, HorizontalAlignment.Left)
            PathList.Columns.Add(GL("IDS_OPTS_UI_SAFESPACE", "Safe Space"), 100, HorizontalAlignment.Left)
            PathList.CheckBoxes = False

            Try
                ' Assigning the string to an Integer converts it, and an empty or non-numeric
                ' value throws, so a missing Count becomes 0 and no paths are listed.
                intCount = IniFile.ReadIni(ConfPath, "Location", "Count")
            Catch ex As Exception
                intCount = 0
            End Try

            RecycleIt = IIf(IniFile.ReadIni(ConfPath, "Location", "Recycle") = "1", True, False)
            chkRecycle.Checked = RecycleIt

            txtAlarmSpace.Text = IniFile.ReadIni(ConfPath, "Location", "AlarmSpace")
            ' An empty or blank alarm space is shown as 200.
            If Trim(txtAlarmSpace.Text) = "" Then txtAlarmSpace.Text = "200"

            txtRecPath.Text = ""
            txtRecPath.Enabled = False

            If intCount > 0 Then
                PathList.Items.Clear()
                Dim RecLoc As String
                Dim locx As String
                Dim driveX As System.IO.DriveInfo
                Dim availableSpace As Long

                availableSpace = 0

                ' Paths are read as Path0 to Path(Count-1), each with its own SafeSpace key, which
                ' is shown in MB while the drive sizes are shown in GB.
                For i = 0 To intCount - 1
                    Try
                        locx = IniFile.ReadIni(ConfPath, "Location", "Path" & i)
                        ' The drive root is the text up to and including the first colon; a path
                        ' without one (Mono) names its own volume. A drive that can't be read is
                        ' skipped by the Catch.
                        RecLoc = Mid(locx, 1, InStr(locx, ":"))
                        If RecLoc = "" Then RecLoc = locx
                        driveX = My.Computer.FileSystem.GetDriveInfo(RecLoc)
                        ' Bytes are divided by 1024 three times and rounded by CInt, which rounds
                        ' halves to even: 1.5 GB shows as 2 and 2.5 GB also as 2. The total adds
                        ' these rounded values.
                        availableSpace += CInt(driveX.TotalFreeSpace / 1024 / 1024 / 1024)

                        PathList.Items.Add(locx)
                        PathList.Items(i).SubItems.Add(CInt(driveX.TotalFreeSpace / 1024 / 1024 / 1024) & " GB")
                        PathList.Items(i).SubItems.Add(CInt(driveX.TotalSize / 1024 / 1024 / 1024) & " GB")
                        PathList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "Location", "SafeSpace" & i) & " MB")
                    Catch ex As Exception

                    End Try

                Next

                ' The total label is changed only when some space was found, so it keeps its
                ' designer text when every path fails or no path exists.
                If availableSpace > 0 Then labTotalSpace.Text = availableSpace & " GB"

            End If

            ' The mail settings are in the .smt file, in URL, DAT and TXT sections; an empty port
            ' defaults to 25.
            ConfPath = DBPath & "\" & Application.ProductName & ".smt"
            txtSMTPPort.Text = IniFile.ReadIni(ConfPath, "URL", "Port")
            If txtSMTPPort.Text = "" Then txtSMTPPort.Text = "25"

            txtSMTPServer.Text = IniFile.ReadIni(ConfPath, "URL", "Server")
            txtSender.Text = IniFile.ReadIni(ConfPath, "URL", "Send")
            txtReceiver.Text = IniFile.ReadIni(ConfPath, "URL", "Recv")
            txtCC.Text = IniFile.ReadIni(ConfPath, "URL", "CC")

            chkSSL.Checked = IIf(IniFile.ReadIni(ConfPath, "URL", "SSL") = "1", True, False)

            txtAttachNumber.Text = IniFile.ReadIni(ConfPath, "DAT", "Attach")

            Try
                ' A missing or non-numeric Interval fails the conversion and becomes 30.
                attach = IniFile.ReadIni(ConfPath, "DAT", "Interval")
            Catch ex As Exception
                attach = 30
            End Try


            ' Selects the choice equal to the interval; a stored value that is not a multiple of
            ' 10 from 10 to 60 leaves the combo unselected.
            For i = 0 To cboEmailSec.Items.Count - 1
                If CInt(cboEmailSec.Items(i)) = attach Then
                    cboEmailSec.SelectedIndex = i
                    Exit For
                End If
            Next

            txtSMTPUser.Text = IniFile.ReadIni(ConfPath, "DAT", "UserID")
            txtSMTPPwd.Text = DeCrypt(IniFile.ReadIni(ConfPath, "DAT", "Password"))
            txtSubject.Text = IniFile.ReadIni(ConfPath, "TXT", "Subject")

            ' The order of these two entries matters: the stored rec_mode is used below as an
            ' index into this list, so 0 means Round-The-Clock and 1 means Motion Detection.
            cboRecType.Items.Clear()
            cboRecType.Items.Add(GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock"))
            cboRecType.Items.Add(GL("IDS_OPTS_UI_RECORDMODE3", "Motion Detection"))

            JobList.Items.Clear()
            JobList.View = View.Details
            ' Columns 1 to 8 are zero-width and keep the raw schedule fields (weekly hex, period
            ' list, events, rec_mode, four camera masks); the five visible columns after them hold
            ' the decoded text.
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL1", "Index"), 30, HorizontalAlignment.Center)
            JobList.Columns.Add("weekly", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("period", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("events", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("rec_mode", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("cameras1", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("cameras2", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("cameras3", 0, HorizontalAlignment.Center)
            JobList.Columns.Add("cameras4", 0, HorizontalAlignment.Center)
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL2", "Weekly Schedule"), 70, HorizontalAlignment.Left)
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL3", "Dedicated Schedule"), 70, HorizontalAlignment.Left)
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL4", "Events"), 70, HorizontalAlignment.Left)
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL5", "Camera"), 70, HorizontalAlignment.Left)
            JobList.Columns.Add(GL("IDS_OPTS_UI_SCHEDLECOL6", "Comment"), 60, HorizontalAlignment.Left)


            ' two holds the four 16-bit camera mask strings of the current schedule.
            ReDim two(3)
            ConfPath = DBPath & "\" & Application.ProductName & ".sch"

            Try
                ' A missing or non-numeric count becomes 0, so no schedule rows are built.
                intCount = IniFile.ReadIni(ConfPath, "schedules", "count")
            Catch ex As Exception
                intCount = 0
            End Try

            If intCount > 0 Then
                JobList.Items.Clear()

                For i = 0 To intCount - 1

                    JobList.Items.Add(i + 1)

                    ' weekly is a hex string with two digits per byte; its bits cover 7 days of 48
                    ' half-hour blocks, 336 bits in all.
                    weekstr = IniFile.ReadIni(ConfPath, "schedule_" & i, "weekly")
                    JobList.Items(i).SubItems.Add(weekstr)
                    ' Periods are read as period_0 onward, up to period_count, but the loop stops
                    ' at the first empty one, and the non-empty ones are joined with commas.
                    monitor = IniFile.ReadIni(ConfPath, "schedule_" & i, "period_count")

                    maskarea = ""
                    For k = 0 To monitor - 1
                        strTime = IniFile.ReadIni(ConfPath, "schedule_" & i, "period_" & k)
                        If strTime <> "" Then
                            maskarea = maskarea & IIf(maskarea <> "", ",", "") & strTime
                        Else
                            Exit For
                        End If

                    Next

                    JobList.Items(i).SubItems.Add(maskarea)


                    JobList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "schedule_" & i, "events"))
                    ' rec_mode is converted to an Integer here and used as the cboRecType index
                    ' further down.
                    RecMode = IniFile.ReadIni(ConfPath, "schedule_" & i, "rec_mode")
                    JobList.Items(i).SubItems.Add(RecMode)

                    ' Group z covers cameras z*16+1 to z*16+16.
                    two(0) = IniFile.ReadIni(ConfPath, "schedule_" & i, "cameras1")
                    two(1) = IniFile.ReadIni(ConfPath, "schedule_" & i, "cameras2")
                    two(2) = IniFile.ReadIni(ConfPath, "schedule_" & i, "cameras3")
                    two(3) = IniFile.ReadIni(ConfPath, "schedule_" & i, "cameras4")



                    JobList.Items(i).SubItems.Add(two(0))
                    JobList.Items(i).SubItems.Add(two(1))
                    JobList.Items(i).SubItems.Add(two(2))
                    JobList.Items(i).SubItems.Add(two(3))

                    ' Every text accumulator is reset for each schedule so a row never carries
                    ' text from the one before.
                    neartime = ""
                    ssunstr = ""
                    srainstr = ""
                    camstr = ""
                    mymp = ""
                    mypt = ""
                    myCap = ""
                    blstart = False

                    ' Walks the 336 half-hour blocks in order and merges runs of set bits into
                    ' "start-end" ranges joined by commas. Block k is day k \ 48 and hour (k*24 \
                    ' 48) Mod 24, which is k \ 2 within the day; odd k is the second half-hour.
                    ' For example k = 47 is day 0, hour 23, from :30 to :59.
                    For k = 0 To 335

                        If k Mod 8 = 0 Then
                            ' A new byte is read every 8 blocks, at hex digits 2*(k\8)+1 and +1. A
                            ' weekly string that is too short yields an empty slice, Val("&H") is
                            ' 0, and those blocks stay clear.
                            n = CInt(Val("&H" & Mid(weekstr, 2 * (k \ 8) + 1, 2)))
                        End If

                        ' Bit k Mod 8 of the byte, lowest bit first, so block 10 is bit 2 of the
                        ' second byte.
                        If (n And (2 ^ (k Mod 8))) Then
                            'sunshine
                            If blstart = False Then
                                ' The first set block of a run opens a range: the start gets the
                                ' day label and the block's :00 or :30, and the end is set
                                ' provisionally to the same block's :29 or :59.
                                blstart = True
                                ssunstr = lblWeek(k \ BLOCKS_PER_DAY).Text
                                If k Mod 2 <> 0 Then
                                    ssunstr = ssunstr & " " & lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":30"
                                    srainstr = lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":59"
                                Else
                                    ssunstr = ssunstr & " " & lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":00"
                                    srainstr = lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":29"
                                End If
                            Else
                                ' Each further set block only moves the end forward to the close
                                ' of that half-hour.
                                If k Mod 2 <> 0 Then
                                    srainstr = lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":59"
                                Else
                                    srainstr = lblHours((k * 24 \ BLOCKS_PER_DAY) Mod 24).Text & ":29"
                                End If
                                ' When a run crosses into another day, the end gets its own day
                                ' label. With blocks 47 and 48 set, the start is day 0 at hour 23
                                ' :30, and the end gets day 1's label with hour 0 :29, because day
                                ' 1's label differs from the first three characters of the start.
                                If lblWeek(k \ BLOCKS_PER_DAY).Text <> Mid(ssunstr, 1, 3) Then
                                    srainstr = lblWeek(k \ BLOCKS_PER_DAY).Text & " " & srainstr
                                End If
                            End If

                            ' The last block has no following clear bit to close a run, so a run
                            ' still open at block 335 is written out here.
                            If k = 335 And blstart = True Then
                                neartime = neartime & IIf(neartime.Length > 0, ",", "") & ssunstr & "-" & srainstr
                            End If
                        Else
                            ' A clear bit closes any open run and appends it; clear bits outside a
                            ' run add nothing.
                            If blstart = True Then
                                'sunshine end
                                blstart = False
                                neartime = neartime & IIf(neartime.Length > 0, ",", "") & ssunstr & "-" & srainstr
                            End If
                        End If
                    Next

                    If Not (maskarea = "") Then
                        ' Each dedicated period is 24 hex digits: start year (4), month, day,
                        ' hour, minute (2 each), then the end in the same layout from digit 13. A
                        ' minute field of "1E" reads as 30.
                        vars = Split(maskarea, ",")
                        For x = LBound(vars) To UBound(vars)
                            strTime = Val("&H" & Mid(vars(x), 1, 4)) & "/" & Val("&H" & Mid(vars(x), 5, 2)) & "/" & Val("&H" & Mid(vars(x), 7, 2)) & " " & Val("&H" & Mid(vars(x), 9, 2)) & ":" & Val("&H" & Mid(vars(x), 11, 2))
                            strRec = Val("&H" & Mid(vars(x), 13, 4)) & "/" & Val("&H" & Mid(vars(x), 17, 2)) & "/" & Val("&H" & Mid(vars(x), 19, 2)) & " " & Val("&H" & Mid(vars(x), 21, 2)) & ":" & Val("&H" & Mid(vars(x), 23, 2))
                            ' The values are rebuilt as text, parsed by CDate, and formatted as
                            ' yyyy/MM/dd HH:mm; a field that doesn't give a valid date makes CDate
                            ' throw.
                            camstr = camstr & IIf(camstr.Length > 0, ",", "") & Format(CDate(strTime), "yyyy/MM/dd HH:mm") & "-" & Format(CDate(strRec), "yyyy/MM/dd HH:mm")
                        Next
                    End If

                    ' The mode text is Label44's caption with the rec_mode entry of cboRecType in
                    ' parentheses.
                    mymp = Label44.Text & " (" & cboRecType.Items(RecMode) & ")"

                    For z = 0 To 3
                        For k = 0 To 15
                            ' An empty mask is replaced by "0" for the test. This happens after
                            ' the raw value was added to its hidden column, so that column keeps
                            ' the empty string.
                            If two(z) = "" Then two(z) = "0"
                            ' Bit k of group z marks camera z*16+k+1, shown with two digits and
                            ' joined by commas. A cameras1 of "5" (bits 0 and 2) with cameras2 of
                            ' "1" gives "01,03,17".
                            If CBool(CInt(two(z)) And (2 ^ k)) Then
                                mypt = mypt & IIf(mypt.Length > 0, ",", "") & Format(((z * 16) + k + 1), "00")
                            End If
                        Next
                    Next


                    ' These five values fill the visible columns in header order: weekly ranges,
                    ' dedicated periods, mode, cameras, comment.
                    JobList.Items(i).SubItems.Add(neartime)
                    JobList.Items(i).SubItems.Add(camstr)
                    JobList.Items(i).SubItems.Add(mymp)
                    JobList.Items(i).SubItems.Add(mypt)
                    JobList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "schedule_" & i, "comment"))

                Next

            End If

            EventList.Items.Clear()
            EventList.View = View.Details
            EventList.Columns.Add(GL("IDS_COM_UI_INDEX", "Index"), 30, HorizontalAlignment.Center)
            EventList.Columns.Add(GL("IDS_COM_UI_CAMERA", "Camera"), 60, HorizontalAlignment.Center)
            EventList.Columns.Add(GL("IDS_OPTS_UI_ALARMCOL3", "Motion"), 60, HorizontalAlignment.Center)
            EventList.Columns.Add(GL("IDS_OPTS_UI_ALARMCOL5", "Connect"), 60, HorizontalAlignment.Center)
            EventList.Columns.Add(GL("IDS_OPTS_UI_ALARMCOL10", "Mail"), 50, HorizontalAlignment.Center)
            EventList.Columns.Add(GL("IDS_OPTS_UI_ALARMCOL11", "Play Sound"), 90, HorizontalAlignment.Left)
            EventList.Columns.Add(GL("IDS_OPTS_UI_ALARMCOL15", "Remark"), 90, HorizontalAlignment.Left)
            EventList.CheckBoxes = False
            ' Alarm rules are in Alarm.ini, in sections Alarm0, Alarm1 and so on; a missing count
            ' lists none.
            ConfPath = DBPath & "\Alarm.ini"

            Try
                eventcount = IniFile.ReadIni(ConfPath, "Alarm", "Count")
            Catch ex As Exception
                eventcount = 0
            End Try

            If eventcount > 0 Then
                EventList.Items.Clear()
                For i = 0 To eventcount - 1
                    EventList.Items.Add(i + 1)
                    ' CamIndex is stored 0-based and shown 1-based.
                    EventList.Items(i).SubItems.Add(CDbl(IniFile.ReadIni(ConfPath, "Alarm" & i, "CamIndex")) + 1)
                    condition = IniFile.ReadIni(ConfPath, "Alarm" & i, "Cond")
                    ' Cond is a character string: the first character set to "1" marks motion, the
                    ' third marks connect; a shorter string leaves those columns blank.
                    If Mid(condition, 1, 1) = "1" Then
                        EventList.Items(i).SubItems.Add("on")
                    Else
                        EventList.Items(i).SubItems.Add("")
                    End If

                    If Mid(condition, 3, 1) = "1" Then
                        EventList.Items(i).SubItems.Add("on")
                    Else
                        EventList.Items(i).SubItems.Add("")
                    End If

                    ' Mail shows "on" only for the exact value "1".
                    If IniFile.ReadIni(ConfPath, "Alarm" & i, "Send") = "1" Then
                        EventList.Items(i).SubItems.Add("on")
                    Else
                        EventList.Items(i).SubItems.Add("")
                    End If

                    EventList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "Alarm" & i, "Notify"))
                    EventList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "Alarm" & i, "Remark"))
                Next
            End If

            UserList.Items.Clear()
            UserList.View = View.Details
            UserList.Columns.Add(GL("IDS_COM_UI_UID", "User ID"), 70, HorizontalAlignment.Left)
            UserList.Columns.Add(GL("IDS_COM_UI_PWD", "Password"), 70, HorizontalAlignment.Left)
            UserList.Columns.Add(GL("IDS_OPTS_UI_USERDESC", "Description"), 80, HorizontalAlignment.Left)
            UserList.Columns.Add(GL("IDS_OPTS_UI_USERAVAILCAMERA", "Camera(s)"), 120, HorizontalAlignment.Left)
            UserList.Columns.Add("UAF", 0, HorizontalAlignment.Center)
            UserList.Columns.Add("UPWD", 0, HorizontalAlignment.Center)
            UserList.CheckBoxes = False
            ' Users are kept in udat.usr, in sections U0, U1 and so on, counted by User/Count.
            ConfPath = DBPath & "\udat.usr"
            Try
                RowCount = IniFile.ReadIni(ConfPath, "User", "Count")
            Catch ex As Exception
                RowCount = 0
            End Try

            If RowCount > 0 Then
                Dim strCams As String
                Dim tmpCam As String
                Dim GroupCount As Integer

                UserList.Items.Clear()
                For i = 0 To RowCount - 1
                    UserList.Items.Add(IniFile.ReadIni(ConfPath, "U" & i, "UID"))
                    ' The visible password column always shows a fixed mask; the real, decrypted
                    ' password goes to the hidden UPWD column.
                    UserList.Items(i).SubItems.Add("********")
                    UserList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "U" & i, "UName"))
                    strCams = ""
                    ' RCAM1 to RCAM4 are read as four masks of 16 camera bits each; a value of
                    ' exactly "0" is skipped without testing any bits.
                    For total1 = 0 To 3
                        tmpCam = IniFile.ReadIni(ConfPath, "U" & i, "RCAM" & total1 + 1)
                        If tmpCam <> "0" Then
                            For z = 0 To 15
                                ' Shifted rather than masked with 2 ^ x, which overflows a Long at
                                ' camera 64.
                                If ((CLng(tmpCam) >> (z + total1 * 16)) And 1) = 1 Then
                                    strCams = strCams & IIf(Len(strCams) > 0, "/" & Format(z + total1 * 16 + 1, "00"), Format(z + total1 * 16 + 1, "00"))
                                End If
                            Next
                        End If
                    Next

                    UserList.Items(i).SubItems.Add(strCams)
                    UserList.Items(i).SubItems.Add(IniFile.ReadIni(ConfPath, "U" & i, "UAF"))
                    UserList.Items(i).SubItems.Add(DeCrypt(IniFile.ReadIni(ConfPath, "U" & i, "UPWD")))
                Next
            End If

            cboLanguage.Items.Clear()
            ' The five language names come from row 0 of LANGUAGE_TAGS in the order EN, TC, SC,
            ' JPN, GEM. When the data set has no tables, the table has no rows, or a read throws,
            ' the English names are used instead.
            If myDS.Tables.Count > 0 Then
                If myDS.Tables("LANGUAGE_TAGS").Rows.Count > 0 Then
                    Try
                        cboLanguage.Items.Add(myDS.Tables("LANGUAGE_TAGS").Rows(0).Item("EN"))

                        cboLanguage.Items.Add(myDS.Tables("LANGUAGE_TAGS").Rows(0).Item("TC"))
                        cboLanguage.Items.Add(myDS.Tables("LANGUAGE_TAGS").Rows(0).Item("SC"))
                        cboLanguage.Items.Add(myDS.Tables("LANGUAGE_TAGS").Rows(0).Item("JPN"))
                        cboLanguage.Items.Add(myDS.Tables("LANGUAGE_TAGS").Rows(0).Item("GEM"))
                    Catch ex As Exception
                        cboLanguage.Items.Add("English")
                        cboLanguage.Items.Add("Traditional Chinese")
                        cboLanguage.Items.Add("Simplified Chinese")
                        cboLanguage.Items.Add("Japanese")
                        cboLanguage.Items.Add("German")
                    End Try
                Else

                    cboLanguage.Items.Add("English")
                    cboLanguage.Items.Add("Traditional Chinese")
                    cboLanguage.Items.Add("Simplified Chinese")
                    cboLanguage.Items.Add("Japanese")
                    cboLanguage.Items.Add("German")
                End If
            Else

                cboLanguage.Items.Add("English")
                cboLanguage.Items.Add("Traditional Chinese")
                cboLanguage.Items.Add("Simplified Chinese")
                cboLanguage.Items.Add("Japanese")
                cboLanguage.Items.Add("German")
            End If

            ' The indexes follow the order in which the names were added; an unknown syslang
            ' selects English.
            Select Case syslang
                Case "EN"
                    cboLanguage.SelectedIndex = 0
                Case "TC"
                    cboLanguage.SelectedIndex = 1
                Case "SC"
                    cboLanguage.SelectedIndex = 2
                Case "JPN"
                    cboLanguage.SelectedIndex = 3
                Case "GEM"
                    cboLanguage.SelectedIndex = 4
                Case Else
                    cboLanguage.SelectedIndex = 0
            End Select

            ' Cleared only after every control is filled, so change handlers that check frmLoad
            ' see the finished state.
            frmLoad = False
        End With

    End Sub


End Class
