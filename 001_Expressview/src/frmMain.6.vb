' Sets up the main monitoring window when it loads. It reads storage locations, the e-mail
' interval, per-camera settings, map placements and host options from ini-style files under
' DBPath, and falls back to fixed defaults when a number cannot be converted. For each channel up
' to MaxChannel it creates a retry timer, a motion timer, a record timer, two background workers,
' a map label and a video tile with a title bar and status icons. Each of these is wired to a
' shared handler that finds its channel through Tag or Name. Order matters here: the e-mail
' interval is read before the motion timers, the camera list is built before auto-record and the
' caption settings, and the connect timers are enabled last.
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports System.Threading
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Imaging

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "(00)Form Load Event"
    ''' <summary>
    ''' Runs once at load. Many loops call Sleep(1) and Application.DoEvents, so the window keeps
    ''' painting while channels are built one by one, which also lets other queued UI events run
    ''' before loading finishes.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmpContent As String
        Dim tmpDBPath As String
        Dim c1, c2 As Integer
        Dim i, retCode, sdref As Integer
        Dim ex1, ex2, ex3, ex4, ex5, ex6, ex7 As Exception
        Dim ex8 As Exception
        Dim ex9 As Exception

        olddate = Now
        'Set Transparent Ret
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        'Disable Chnnel Control
        cboCamera.Enabled = False
        'Initial ConnectFlag
        ConnectFlag = False
        'Load Language String
        LoadLanguageString()
        ' Lets pending window messages, such as repaints, run before the slower file and disk work
        ' starts.
        Application.DoEvents()
        Me.Text = Application.ProductName
        Version.Text = Application.ProductVersion

        'Auto Recycle
        tmpDBPath = DBPath & "\" & Application.ProductName & ".ini"
        ' Recycling is on only when the value is exactly "1"; any other text, including an empty
        ' one, turns it off.
        If (IniFile.ReadIni(tmpDBPath, "Location", "Recycle") = "1") Then
            gRecycle = True
        Else
            gRecycle = False
        End If
        Try
            ' CInt throws on text that is not numeric, so a bad Count means no locations. A bad
            ' AlarmSpace becomes 200, and a bad SafeSpace becomes 10 * 1024 = 10240 for that path.
            gLocCount = CInt(IniFile.ReadIni(tmpDBPath, "Location", "Count"))
        Catch ex1
            gLocCount = 0
        End Try
        Try
            gAlarmSpace = CInt(IniFile.ReadIni(tmpDBPath, "Location", "AlarmSpace"))
        Catch ex2
            gAlarmSpace = 200
        End Try
        ' Paths are read as Path0 to Path{Count-1}, each with a matching SafeSpace key; Count = 3
        ' gives indices 0 to 2, and Path0 becomes RecordPath. With Count zero or below, the arrays
        ' are not resized and RecordPath stays empty.
        If (gLocCount > 0) Then
            ReDim gLocPath(gLocCount - 1)
            ReDim gSafeDiskSpace(gLocCount - 1)
            For i = 0 To gLocCount - 1
                gLocPath(i) = IniFile.ReadIni(tmpDBPath, "Location", "Path" & CStr(i))
                Try
                    gSafeDiskSpace(i) = CInt(IniFile.ReadIni(tmpDBPath, "Location", "SafeSpace" & CStr(i)))
                Catch ex3
                    gSafeDiskSpace(i) = 10 * 1024
                End Try
            Next
            RecordPath = gLocPath(0)
        Else
            RecordPath = ""
        End If

        'Get Free Disk Space
        Getdiskinfo()
        Application.DoEvents()

        'Load Background Image
        Try
            ' A missing or unreadable background is ignored, while a failed logo hides the picture
            ' box instead of leaving it blank.
            Me.BackgroundImage = Image.FromFile(imgPath & "bg.bmp")
        Catch ex4
        End Try
        Try
            PictureBox1.BackgroundImage = Image.FromFile(imgPath & "logo.bmp")
            PictureBox1.Visible = True
        Catch ex5
            PictureBox1.Visible = False
        End Try
        ' Fixed 1024 x 768 layout: the video area spans x 6 to 886, and the PTZ panel sits just to
        ' its right, from x 891 to 1021.
        Me.Width = 1024
        Me.Height = 768

        pnlVideo.Left = 6
        pnlVideo.Top = 43
        pnlVideo.Width = 880
        pnlVideo.Height = 600

        pnlPTZControl.Left = 891
        pnlPTZControl.Top = 485
        pnlPTZControl.Width = 130
        pnlPTZControl.Height = 280

        'Load Email Session
        tmpContent = DBPath & "\" & Application.ProductName & ".smt"
        Try
            ' The interval is in seconds, defaulting to 30, and must be read before the loop below
            ' because the motion timers use 1000 * EmailSec, e.g. 30 gives 30000 ms.
            EmailSec = CInt(IniFile.ReadIni(tmpContent, "DAT", "Interval"))
        Catch ex6
            EmailSec = 30
        End Try

        ' Each timer's Tag holds its channel index so the shared Tick handlers can tell which
        ' camera fired, and passing Me.components ties the timers' disposal to the form's
        ' container.
        For c1 = 0 To MaxChannel - 1
            CamTimer(c1) = New System.Windows.Forms.Timer(Me.components)
            With CamTimer(c1)
                .Enabled = False
                ' This starting retry interval is replaced near the end of the load, once the
                ' Retry setting has been read.
                .Interval = constRetryDuringTime
                .Tag = c1
            End With
            AddHandler CamTimer(c1).Tick, AddressOf TimerProcReTry
            dev_retry(c1) = 0

            MotionTimer(c1) = New System.Windows.Forms.Timer(Me.components)
            With MotionTimer(c1)
                .Enabled = False
                .Interval = 1000 * EmailSec
                .Tag = c1
            End With
            AddHandler MotionTimer(c1).Tick, AddressOf TimerProcMotion

            ' Two background workers per channel, each with its own DoWork handler; they are
            ' created and wired here but not started.
            BKTrigger(c1) = New System.ComponentModel.BackgroundWorker
            AddHandler BKTrigger(c1).DoWork, AddressOf BKDoWork
            BKTrigger2(c1) = New System.ComponentModel.BackgroundWorker
            AddHandler BKTrigger2(c1).DoWork, AddressOf BKDoWork2
        Next

        For c1 = 0 To MaxChannel - 1
            RecTimer(c1) = New System.Windows.Forms.Timer(Me.components)
            With RecTimer(c1)
                .Enabled = False
                ' The record timer period is 5 * 60 * 1000 = 300000 ms, which is five minutes, for
                ' every channel.
                .Interval = 5 * 60 * 1000
                .Tag = c1
            End With
            AddHandler RecTimer(c1).Tick, AddressOf CamRecProc
        Next

        For c1 = 0 To MaxChannel - 1
            EMAPCam(c1) = New Label

            With EMAPCam(c1)
                ' Map labels start on a grid of 16 per row, spaced 45 pixels across and 50 down;
                ' index 17 lands at Left 50, Top 55. Positions from the map file can override this
                ' below.
                .Left = (c1 Mod 16) * 45 + 5
                .Top = (c1 \ 16) * 50 + 5
                .Size = New System.Drawing.Size(44, 44)
                .Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .ForeColor = System.Drawing.Color.Red
                .Name = CStr(c1)
                ' The "##" format shows the 1-based channel number, so index 8 displays "9".
                .Text = Format((c1 + 1), "##")
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .BackColor = System.Drawing.Color.Transparent
                .AutoSize = False
                ' The icon file cycles by index Mod 8 and is formatted with two digits, so index 9
                ' loads "01.gif". Tag keeps that same index until a direction from the map file
                ' replaces it.
                .Image = Image.FromFile(imgPath & Format(c1 Mod 8, "0#") & ".gif")
                .Tag = (c1 Mod 8)
                .Parent = pnlEMAP
            End With
            pnlEMAP.Controls.Add(EMAPCam(c1))
            ' The shared click handler receives the label itself, and its Name holds the channel
            ' index as text.
            AddHandler EMAPCam(c1).MouseClick, AddressOf SetEMAPCam
            System.Threading.Thread.Sleep(1)
            Application.DoEvents()
        Next

        '載入預設參數
        tmpDBPath = DBPath & "\" & Application.ProductName & ".ini"

        Try
            ' The camera count decides how many C sections are read; a non-numeric value loads no
            ' cameras and leaves the combo's existing items untouched.
            nowChan = CInt(IniFile.ReadIni(tmpDBPath, "Camera", "Count"))
        Catch ex7
            nowChan = 0
        End Try

        '載入設定檔
        If nowChan > 0 Then
            Dim tr_c As Integer
            cboCamera.Items.Clear()
            For c1 = 0 To nowChan - 1
                ' Sections are "C" plus the 0-based index with no padding, so the first camera is
                ' "C0" and the twelfth is "C11", unlike the 1-based "CAM_01" map sections.
                dev_name(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Name")
                ' Account, password and server type pass through DeCrypt; every other field is
                ' kept as the raw string that was read.
                dev_acc(c1) = DeCrypt(IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "UWord"))
                dev_pwd(c1) = DeCrypt(IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "PWord"))
                dev_ip(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "IPAddr")
                dev_port(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Port")
                dev_rtsp(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "RTSPPort")
                dev_stype(c1) = DeCrypt(IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "ServerType"))
                dev_stream(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Stream")
                dev_audio(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Audio")
                dev_recaudio(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "RecAudio")
                dev_enable(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Enable")
                dev_rm(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "RM")
                dev_sense(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Sense")
                dev_color(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "MaskColor")
                dev_mask(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "Mask")
                ' An empty mask is replaced by FStr, so the decoding loop below parses FStr rather
                ' than an empty string.
                If dev_mask(c1) = "" Then
                    dev_mask(c1) = FStr
                End If
                dev_ptz(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "PTZValue")
                dev_modelid(c1) = IniFile.ReadIni(tmpDBPath, "C" & Format(c1, "#0"), "ModelID")
                ' Digital I/O counts and states, the current record file and dev_schrm are reset
                ' for every configured camera on each load, with dev_schrm set to -1.
                dev_dinum(c1) = 0
                dev_donum(c1) = 0
                dev_distatus(c1) = 0
                dev_dostatus(c1) = 0
                dev_recfile(c1) = ""
                dev_schrm(c1) = -1
                ' Only channels whose Enable is exactly "1" and for which UCam is true are
                ' offered, added as 1-based numbers that later code turns back into indexes by
                ' subtracting one.
                If (dev_enable(c1) = "1") And UCam(c1) Then cboCamera.Items.Add(c1 + 1)
                System.Threading.Thread.Sleep(1)
                Application.DoEvents()
            Next c1

            For tr_c = 0 To nowChan - 1
                Dim tmpStr As String
                Dim Bchk As Boolean
                Dim ck As Integer
                Dim cula As String

                ' Each mask character is expanded into four booleans, lowest bit first, at
                ' positions c2*4 to c2*4+3 of this channel's row in dev_MaskAreaData.
                tmpStr = dev_mask(tr_c)
                Bchk = True
                For c2 = 0 To Len(tmpStr) - 1
                    cula = UCase(Mid(tmpStr, c2 + 1, 1))
                    If cula <> "F" Then Bchk = False
                    ' Letters map through their character code: "A" gives 65 - 65 = 0, plus 10 =
                    ' 10 (binary 1010), which sets positions 1 and 3. A digit such as "5" gives 53
                    ' - 65 < 0, so CInt("5") = 5 sets positions 0 and 2. Uppercasing first makes
                    ' "a" decode like "A".
                    ck = Asc(cula) - 65
                    If ck >= 0 Then
                        ck = ck + 10
                    Else
                        ck = CInt(cula)
                    End If
                    dev_MaskAreaData(tr_c, c2 * 4 + 0) = (ck And 1) <> 0
                    dev_MaskAreaData(tr_c, c2 * 4 + 1) = (ck And 2) <> 0
                    dev_MaskAreaData(tr_c, c2 * 4 + 2) = (ck And 4) <> 0
                    dev_MaskAreaData(tr_c, c2 * 4 + 3) = (ck And 8) <> 0
                Next
                System.Threading.Thread.Sleep(1)
                Application.DoEvents()
            Next tr_c
        End If

        Dim tmpEMAP As String
        ' The map file is optional; without it, map labels keep their grid positions and icons,
        ' and dev_emap, cond_vl and cond_md are not set here.
        tmpContent = DBPath & "\" & Application.ProductName & ".map"

        If My.Computer.FileSystem.FileExists(tmpContent) Then
            tmpEMAP = IniFile.ReadIni(tmpContent, "emapinfo", "bg")
            If My.Computer.FileSystem.FileExists(tmpEMAP) Then
                ' The map background is replaced only when the file named in the map settings
                ' exists.
                pnlEMAP.BackgroundImage = Image.FromFile(tmpEMAP)
            End If

            Dim posx, posy As String
            Dim camdirInt, condvl, condmd As Integer
            posx = ""
            posy = ""
            camdirInt = -1
            condvl = -1
            condmd = -1
            For c1 = 0 To MaxChannel - 1
                ' Map sections are "CAM_" plus the 1-based number padded to two digits, so index 0
                ' reads "CAM_01".
                tmpEMAP = IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "show")
                If tmpEMAP = "1" Then
                    dev_emap(c1) = "1"
                    ' A camera listed on the map still stays hidden unless it is enabled and UCam
                    ' is true, which matches the combo filter.
                    If ((dev_enable(c1) = "1") And UCam(c1)) Then
                        EMAPCam(c1).Visible = True
                        EMAPCam(c1).BringToFront()
                    Else
                        EMAPCam(c1).Visible = False
                    End If
                    ' All placement values share one Try. posx and posy pass through CInt first,
                    ' so a non-numeric entry aborts before the label moves. A failure in dir,
                    ' cond_vl or cond_md leaves the label moved but with its earlier image, Tag
                    ' and conditions.
                    Try
                        posx = CStr(CInt(IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "posx")))
                        posy = CStr(CInt(IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "posy")))
                        EMAPCam(c1).Left = CInt(posx)
                        EMAPCam(c1).Top = CInt(posy)
                        camdirInt = CInt(IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "dir"))
                        condvl = CInt(IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "cond_vl"))
                        condmd = CInt(IniFile.ReadIni(tmpContent, "CAM_" & Format(c1 + 1, "0#"), "cond_md"))
                        ' dir indexes ImageList1 and is also stored in Tag, replacing the Mod 8
                        ' index set when the label was created.
                        EMAPCam(c1).Image = ImageList1.Images(camdirInt)
                        EMAPCam(c1).Tag = camdirInt
                        cond_vl(c1) = condvl
                        cond_md(c1) = condmd
                    Catch ex9
                    End Try
                Else
                    ' Channels not shown on the map get dev_emap "0" and both conditions set to
                    ' zero.
                    EMAPCam(c1).Visible = False
                    dev_emap(c1) = "0"
                    cond_vl(c1) = 0
                    cond_md(c1) = 0
                End If
                System.Threading.Thread.Sleep(1)
                Application.DoEvents()
            Next
        End If

        For c1 = 0 To MaxChannel - 1
            pnlCam(c1) = New System.Windows.Forms.Panel
            pnlVideo.Controls.Add(pnlCam(c1))
            With pnlCam(c1)
                ' Video tiles form 8 columns of 110 pixels, filling the 880-pixel video panel
                ' width, with rows 75 pixels apart; index 10 sits at Left 220, Top 75. Every tile
                ' starts hidden.
                .Left = (c1 Mod 8) * 110 + 0
                .Top = (c1 \ 8) * 75 + 0
                .Size = New System.Drawing.Size(110, 75)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Name = c1
                .Tag = c1
                .BackColor = System.Drawing.Color.Black
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Visible = False
                .AutoSize = False
            End With

            ' The picture sits below the 16-pixel title bar and stretches each frame to 109 x 58.
            picVideo(c1) = New System.Windows.Forms.PictureBox
            pnlCam(c1).Controls.Add(picVideo(c1))
            With picVideo(c1)
                .Left = 1
                .Top = 17
                .Size = New System.Drawing.Size(109, 58)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .SizeMode = PictureBoxSizeMode.StretchImage
                .Name = c1
                .Tag = c1
                .BackColor = System.Drawing.Color.Black
            End With

            pnlTitle(c1) = New System.Windows.Forms.Panel
            pnlCam(c1).Controls.Add(pnlTitle(c1))
            With pnlTitle(c1)
                .Left = 1
                .Top = 1
                .Size = New System.Drawing.Size(109, 16)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Name = "T" & CStr(c1)
                .Tag = c1
                .BackColor = System.Drawing.Color.FromArgb(52, 52, 52)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Visible = True
                .AutoSize = False
            End With

            labName(c1) = New System.Windows.Forms.Label
            pnlTitle(c1).Controls.Add(labName(c1))
            With labName(c1)
                .Left = 1
                .Top = 1
                .Size = New System.Drawing.Size(36, 14)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Tag = c1
                .BackColor = Color.Transparent
                .ForeColor = System.Drawing.Color.White
                .Name = "C" & CStr(c1)
                .Text = Format(c1 + 1, "##")
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                .AutoSize = False
            End With

            pnlStatus(c1) = New System.Windows.Forms.Panel
            pnlTitle(c1).Controls.Add(pnlStatus(c1))
            With pnlStatus(c1)
                ' The status strip is right-aligned in the title bar at 109 - 74 = 35. Inside it
                ' are the manual record, connection, motion and recording icons at x 1, 16, 32 and
                ' 46.
                .Left = pnlTitle(c1).Width - 74
                .Top = 1
                .Size = New System.Drawing.Size(74, 16)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Name = "T" & CStr(c1)
                .Tag = c1
                .BackColor = System.Drawing.Color.Transparent
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Visible = True
                .AutoSize = False
            End With

            labMRec(c1) = New System.Windows.Forms.Label
            pnlStatus(c1).Controls.Add(labMRec(c1))
            With labMRec(c1)
                .Left = 1
                .Top = 1
                .Size = New System.Drawing.Size(11, 11)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .BackColor = Color.Transparent
                .Image = ImgRecNow.Images(0)
                .Name = CStr(c1)
                .AutoSize = False
            End With
            ' The manual record icon is the only status icon given a click handler and a tooltip.
            AddHandler labMRec(c1).MouseClick, AddressOf SetManualRec
            ToolTip1.SetToolTip(labMRec(c1), GL("IDS_MAIN_UI_MANUALREC", "Manual recording"))

            labConnect(c1) = New System.Windows.Forms.Label
            pnlStatus(c1).Controls.Add(labConnect(c1))
            With labConnect(c1)
                .Left = 16
                .Top = 0
                .Size = New System.Drawing.Size(12, 12)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .BackColor = Color.Transparent
                ' The connection icon starts hidden with an empty Tag and no image; the motion and
                ' recording icons load their gif images but also start hidden.
                .Visible = False
                .Tag = ""
                .Name = CStr(c1)
                .AutoSize = False
            End With

            labMotion(c1) = New System.Windows.Forms.Label
            pnlStatus(c1).Controls.Add(labMotion(c1))
            With labMotion(c1)
                .Left = 32
                .Top = 1
                .Size = New System.Drawing.Size(10, 11)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .BackColor = Color.Transparent
                .Image = Image.FromFile(imgPath & "motion.gif")
                .Name = CStr(c1)
                .AutoSize = False
                .Visible = False
            End With

            labRecS(c1) = New System.Windows.Forms.Label
            pnlStatus(c1).Controls.Add(labRecS(c1))
            With labRecS(c1)
                .Left = 46
                .Top = 1
                .Size = New System.Drawing.Size(26, 11)
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .BackColor = Color.Transparent
                .Image = Image.FromFile(imgPath & "rec.gif")
                .Name = CStr(c1)
                .AutoSize = False
                .Visible = False
            End With

            ' These handlers are shared by all channels and receive the clicked control; the
            ' picture's Tag and Name carry the channel index.
            AddHandler picVideo(c1).MouseClick, AddressOf SetCamFocus
            AddHandler picVideo(c1).MouseDoubleClick, AddressOf SetCamFullscreen
            AddHandler labName(c1).MouseClick, AddressOf SetTitleFocus

            System.Threading.Thread.Sleep(1)
            Application.DoEvents()

        Next


        ' Auto-record starts only when the storage label text differs from "0.0 MB", AutoRec is
        ' "1" and at least one camera was configured.
        If (labStorage.Text <> "0.0 MB") Then
            tmpContent = DBPath & "\" & Application.ProductName & ".ini"
            If ((IniFile.ReadIni(tmpContent, "Host", "AutoRec") = "1") And (nowChan > 0)) Then
                ' While recording, the schedule and close buttons are disabled and their images
                ' are swapped.
                RecFlag = "Rec"
                labRec.Text = "Rec"
                cmdSCH.Enabled = False
                cmdSCH.Image = Image.FromFile(imgPath & "dis_r3_c15.bmp")
                cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
                cmdClose.Enabled = False
                ' Each combo item is a 1-based number, so item "3" gives sdref 2. A channel is
                ' flagged dev_onrec only if it also has a non-empty IP and RM "1".
                For i = 0 To cboCamera.Items.Count - 1
                    sdref = CInt(cboCamera.Items(i).ToString) - 1
                    If (dev_enable(sdref) = "1") And (dev_ip(sdref) <> "") And UCam(sdref) Then
                        If (dev_rm(sdref) = "1") Then
                            dev_onrec(sdref) = True
                        End If
                    End If
                Next
            End If
        End If
        ' tmpContent is pointed back at the .ini file because the map step left it on the .map
        ' file, and every Host read below depends on it.
        tmpContent = DBPath & "\" & Application.ProductName & ".ini"
        retCode = VInitial(Me.Handle, 64, 0, 0)

        Try
            c1 = CInt(IniFile.ReadIni(tmpContent, "Host", "Scan"))
        Catch ex8
            c1 = 3
        End Try
        ' The scan setting is in seconds; the default of 3 gives timScan 3000 ms.
        timScan.Interval = c1 * 1000
        'Load ReTry count
        Try
            RetryCount = CInt(IniFile.ReadIni(tmpContent, "Host", "Retry"))
        Catch ex9
            ' A missing or invalid Retry becomes -1, which keeps the retry timers at
            ' constRetryDuringTime; any value of zero or more switches them all to 60000 ms.
            RetryCount = -1
        End Try
        If (RetryCount < 0) Then
            For c1 = 0 To MaxChannel - 1
                CamTimer(c1).Interval = constRetryDuringTime
            Next
        Else
            For c1 = 0 To MaxChannel - 1
                CamTimer(c1).Interval = 60000 'After connection the Refer time set to 60 Second
            Next
        End If

        'Fix PBName
        PBName = IniFile.ReadIni(tmpContent, "Host", "PBName")
        ' An empty PBName gets a fixed default name.
        If (PBName = "") Then
            PBName = "Expressplay"
        End If


        'Fix SnapshotPath
        Try
            SnapshotPath = IniFile.ReadIni(tmpContent, "Host", "LocSnapshot")
        Catch ex9
            ' An empty or failing LocSnapshot falls back to a Snapshot folder under DBPath, and
            ' the folder is created here if it does not exist.
            SnapshotPath = DBPath & "/Snapshot"
        End Try
        If (SnapshotPath = "") Then
            SnapshotPath = DBPath & "/Snapshot"
        End If

        If Not My.Computer.FileSystem.DirectoryExists(SnapshotPath) Then
            My.Computer.FileSystem.CreateDirectory(SnapshotPath)
        End If

        ' Only the "admin" login can open configuration. Its close button follows the record
        ' state, so closing stays blocked while auto-record runs, and no other user gets close
        ' enabled here.
        If (LoginID = "admin") Then
            cmdConfig.Enabled = True
            If (RecFlag <> "Rec") Then
                cmdClose.Enabled = True
            Else
                cmdClose.Enabled = False
            End If
        Else
            cmdConfig.Enabled = False
            cmdClose.Enabled = False
        End If

        ' Caption mode, split and camera index come from Host only when the combo has cameras.
        ' Otherwise nowSplit is 1, nowIndex is 0, and CaptionMode keeps its previous value.
        If (cboCamera.Items.Count > 0) Then

            tmpContent = DBPath & "\" & Application.ProductName & ".ini"

            Try
                CaptionMode = CInt(IniFile.ReadIni(tmpContent, "Host", "Caption"))
            Catch ex9
                CaptionMode = 1
            End Try
            Try
                nowSplit = CInt(IniFile.ReadIni(tmpContent, "Host", "CamMode"))
            Catch ex9
                nowSplit = 1
            End Try
            nowSplit = 1
            Try
                nowIndex = CInt(IniFile.ReadIni(tmpContent, "Host", "CamIndex"))
            Catch ex9
                nowIndex = 0
            End Try
        Else
            nowSplit = 1
            nowIndex = 0
        End If

        ' Both start flags are normalised to "1" or "0", so anything other than exactly "1" counts
        ' as off.
        If (IniFile.ReadIni(tmpContent, "Host", "AutoLoginFullScreen") = "1") Then
            AutoLoginFullScreen = "1"
        Else
            AutoLoginFullScreen = "0"
        End If
        If (IniFile.ReadIni(tmpContent, "Host", "StartMin") = "1") Then
            StartMin = "1"
        Else
            StartMin = "0"
        End If

        labUser.Text = LoginUser
        ' Timer3 and tmConnect are enabled last, after every per-channel control, timer and
        ' setting exists.
        Timer3.Enabled = True
        frmMainLogin = True
        tmConnect.Enabled = True

    End Sub
#End Region

End Class
