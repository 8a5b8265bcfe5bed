' Provides a skinned playback window that shows recorded video through Windows Media Player
' controls, either one channel centred or up to four channels in a 2×2 grid. Loading runs in a
' fixed order. It checks for a second running copy, reads the login ID from the command line, and
' builds per-channel permission flags from an INI user file. It then picks a UI language, loads
' the button sprites and creates four hidden player/list pairs. After the search or event-list
' dialog closes, the form reads PlaybackChannel and the PBList items, lays out the players and
' parks each one paused on its first frame. Transport buttons act on every visible player (the
' designer's WMP1 on the event-list path, the WMP array on the search path), and labStatus.Tag
' holds the shared "Play"/"Pause" state that the pause toggle depends on.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports WMPLib
Public Class frmPlayback
    ''' <summary>
    ''' Windows locale identifiers, compared against GetSystemDefaultLCID in the load handler when
    ''' no language is configured; each is mapped to a short language code there, with any other
    ''' locale falling back to "EN".
    ''' </summary>
    Private Const LI_Chinese_Taiwan As Integer = 1028 'CTW
    Private Const LI_Chinese_PRC As Integer = 2052 'ZHC
    Private Const LI_English_United_States As Integer = 1033 'ENU
    Private Const LI_French_Standard As Integer = 1036
    Private Const LI_German_Standard As Integer = 1031
    Private Const LI_Japanese As Integer = 1041 'JPN
    Private Const LI_Polish As Integer = 1045
    Private Const LI_Russian As Integer = 1049 'RUS
    Private Const LI_Spanish_Traditional_So As Integer = 1034 'ESN
    ''' <summary>
    ''' Skin folder path, ending in a slash so bitmap file names can be appended directly; set once
    ''' in the load handler.
    ''' </summary>
    Dim imgpath As String
    ''' <summary>
    ''' Zoom step for single-channel view, from 1 up to 6; each step above 1 adds 90×62 pixels to
    ''' the player. It is reset to 1 whenever a new single-channel layout is built.
    ''' </summary>
    Dim ViewZoom As Integer
    ''' <summary>
    ''' Playback rate applied on play or resume. It changes together with labSpeed's text, and that
    ''' text, not this value, is what the speed buttons switch on.
    ''' </summary>
    Dim nowspeed As Double
    ''' <summary>
    ''' Origin of the primary screen's working area, passed to CaptureScreen as an extra offset; for
    ''' example, a 40-pixel taskbar across the top gives sy = 40.
    ''' </summary>
    Dim sx, sy As Integer
    ''' <summary>
    ''' Win32 entry points used by CaptureScreen to copy screen pixels, plus the locale query used
    ''' for the language fallback.
    ''' </summary>
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function BitBlt Lib "GDI32" (ByVal srchDC As Integer, ByVal srcX As Integer, ByVal srcY As Integer, ByVal srcW As Integer, ByVal srcH As Integer, ByVal desthDC As Integer, ByVal destX As Integer, ByVal destY As Integer, ByVal op As Integer) As Integer
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function DeleteObject Lib "GDI32" (ByVal hObj As Integer) As Integer
    Private Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
    ''' <summary>
    ''' GDI raster operation that copies source pixels to the destination unchanged.
    ''' </summary>
    Const SRCCOPY = &HCC0020
    ''' <summary>
    ''' Per-channel playlist, built only when a channel has other than exactly one file; set back to
    ''' Nothing whenever the channel is torn down.
    ''' </summary>
    Dim Playlist(3) As IWMPPlaylist
    ''' <summary>
    ''' Four runtime players created in the load handler, separate from the designer's WMP1. Every
    ''' transport handler uses a player's Visible flag to tell whether that channel is in use.
    ''' </summary>
    Public WMP(3) As AxWMPLib.AxWindowsMediaPlayer
    ''' <summary>
    ''' Hidden list boxes holding one channel's media paths each; because they are Sorted, the
    ''' playlists built from them follow sort order, not insertion order.
    ''' </summary>
    Public PBList(3) As ListBox
    ''' <summary>
    ''' GetProcessesByName includes the current process, so an upper bound above 0 means at least
    ''' two processes share this name. Otherwise the function falls off its end and returns the
    ''' default False.
    ''' </summary>
    Public Function PrevInstanceCheck() As Boolean
        If UBound(System.Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Copies the screen area under the visible player into a new Image. Its position is form +
    ''' panel + player offset + (ssx, ssy); for example, form Left 100, panel Left 10, player Left
    ''' 297 and ssx 0 give source x 407. WMP(0) is checked after WMP1, so it wins when both are
    ''' visible; with neither visible, the width and height stay 0.
    ''' </summary>
    Public Function CaptureScreen(ByVal ssx As Integer, ByVal ssy As Integer) As Image
        Dim srcDC As Integer
        Dim BmpHandle As Integer
        Dim aryHandle As Integer
        Dim hDCImage As Integer
        ' A window handle of 0 gives a device context for the whole screen, which is the BitBlt
        ' source.
        hDCImage = GetDC(0)
        srcDC = CreateCompatibleDC(hDCImage)
        Dim UIWidth, UIHeight As Integer, ssxx, ssyy As Integer
        If WMP1.Visible Then
            UIWidth = WMP1.Width
            UIHeight = WMP1.Height
            ssxx = Me.Left + pnlPlayback.Left + WMP1.Left + ssx
            ssyy = Me.Top + pnlPlayback.Top + WMP1.Top + ssy
        End If
        If WMP(0).Visible Then
            UIWidth = WMP(0).Width
            UIHeight = WMP(0).Height
            ssxx = Me.Left + pnlPlayback.Left + WMP(0).Left + ssx
            ssyy = Me.Top + pnlPlayback.Top + WMP(0).Top + ssy
        End If
        ' The bitmap must be compatible with the screen DC to receive its pixels. SelectObject
        ' returns the memory DC's previous bitmap, kept so it can be put back.
        BmpHandle = CreateCompatibleBitmap(hDCImage, UIWidth, UIHeight)
        aryHandle = SelectObject(srcDC, BmpHandle)
        ' Copies UIWidth×UIHeight pixels starting at screen point (ssxx, ssyy) into the memory
        ' bitmap's top-left corner.
        BitBlt(srcDC, 0, 0, UIWidth, UIHeight, hDCImage, ssxx, ssyy, SRCCOPY)
        ' Selecting the original object back releases the captured bitmap from the DC, and the
        ' return value is that bitmap's handle again, so the handle can be wrapped below.
        BmpHandle = SelectObject(srcDC, aryHandle)
        Dim IntPtr As New IntPtr(BmpHandle)
        ' FromHbitmap builds a separate GDI+ bitmap from the handle, which is why the GDI bitmap
        ' can be deleted right after.
        CaptureScreen = Image.FromHbitmap(IntPtr)
        DeleteDC(hDCImage)
        DeleteDC(srcDC)
        DeleteObject(BmpHandle)
    End Function
    ''' <summary>
    ''' Saves through a fresh Bitmap copy in the given format and disposes that copy; the caller's
    ''' Image is not changed or disposed here.
    ''' </summary>
    Public Sub SaveImage(ByRef Image As Image, ByVal FileName As String, ByVal format As Imaging.ImageFormat)
        Dim Bit As New Bitmap(Image)
        Bit.Save(FileName, format)
        Bit.Dispose()
    End Sub
    ''' <summary>
    ''' Enabled buttons show sprite frame 0 and disabled buttons (below) frame 3. The argument must
    ''' be a PictureBox, or CType throws.
    ''' </summary>
    Private Sub EnableBtn(ByVal btn As Object, ByVal bmpname As String)
        CType(btn, PictureBox).Enabled = True
        CType(btn, PictureBox).Image = ShowBMP(imgpath & bmpname, 0)
    End Sub
    Private Sub DisableBtn(ByVal btn As Object, ByVal bmpname As String)
        CType(btn, PictureBox).Enabled = False
        CType(btn, PictureBox).Image = ShowBMP(imgpath & bmpname, 3)
    End Sub
    ''' <summary>
    ''' Cuts one frame out of a sprite sheet made of four equal frames side by side. The handlers
    ''' use frame 0 at rest, 1 on mouse-down, 2 on hover or release and 3 when disabled. For a
    ''' 200-pixel-wide sheet, picid 2 gives the rectangle x 100, width 50. Any failure, such as a
    ''' missing file or a bad rectangle, is swallowed and the result is Nothing, so the button shows
    ''' no image.
    ''' </summary>
    Private Function ShowBMP(ByVal path As String, ByVal picid As Integer) As Bitmap
        ShowBMP = Nothing
        Dim mBitmap As Bitmap
        Dim cBitmap As Bitmap
        Dim rec As Drawing.Rectangle
        Try
            mBitmap = New Bitmap(path)
            ' The "/" divisions produce Doubles that are converted to Integer when passed,
            ' rounding to nearest-even; a 202-pixel sheet gives 50.5, which becomes 50.
            rec = New Drawing.Rectangle((picid * mBitmap.Width / 4), 0, (mBitmap.Width / 4), mBitmap.Height)
            cBitmap = mBitmap.Clone(rec, mBitmap.PixelFormat)
            ShowBMP = cBitmap
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Assigns a tooltip to each skinned button, passing GL a key and an English fallback string
    ''' for each.
    ''' </summary>
    Private Sub LoadToolTip()
        ToolTip1.SetToolTip(cmdExit, GL("TIP_PANEL_EXIT", "Exit"))
        ToolTip1.SetToolTip(cmdSearch, GL("TIP_PANEL_SEARCH", "Advance Search"))
        ToolTip1.SetToolTip(cmdList, GL("TIP_PANEL_LIST", "Event List"))
        ToolTip1.SetToolTip(cmdImageprocess, GL("TIP_PANEL_IMGPROCESS", "Image Processing"))
        ToolTip1.SetToolTip(cmdFirst, GL("TIP_PANEL_FIRST", "Home"))
        ToolTip1.SetToolTip(cmdPrev, GL("TIP_PANEL_PREV", "Previous"))
        ToolTip1.SetToolTip(cmdStop, GL("TIP_PANEL_STOP", "Stop"))
        ToolTip1.SetToolTip(cmdPlay, GL("TIP_PANEL_PLAY", "Play"))
        ToolTip1.SetToolTip(cmdPause, GL("TIP_PANEL_PAUSE", "Pause"))
        ToolTip1.SetToolTip(cmdNext, GL("TIP_PANEL_NEXT", "Next"))
        ToolTip1.SetToolTip(cmdLast, GL("TIP_PANEL_LAST", "End"))
        ToolTip1.SetToolTip(cmdSpeeddown, GL("TIP_PANEL_SPEEDDOWN", "Speed Down"))
        ToolTip1.SetToolTip(cmdSpeedup, GL("TIP_PANEL_SPEEDUP", "Speed Up"))
        ToolTip1.SetToolTip(cmdZoomin, GL("TIP_PANEL_ZOOMIN", "Zoom In"))
        ToolTip1.SetToolTip(cmdZoomout, GL("TIP_PANEL_ZOOMOUT", "Zoom Out"))
    End Sub
    ''' <summary>
    ''' Each gate (single instance, login argument, permission, skin folder) ends the whole process
    ''' with End on failure, so later steps can assume all of them passed.
    ''' </summary>
    Private Sub frmPlayback_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If PrevInstanceCheck() Then
            End
        End If
        ' The first command-line argument is the login ID; if there are no arguments the
        ' application ends.
        Dim cmdargs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        If cmdargs.Count > 0 Then
            LoginID = cmdargs(0)
        Else
            End
        End If
        Dim Inipath As String
        Dim haveauth As Boolean = False
        ' The user file and the settings INI are both read from this folder under the user's
        ' Documents.
        DBPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\ExpressviewLite"
        ' The login "admin" skips the user file and is granted every channel up to MaxChannel.
        If LoginID = "admin" Then
            For i = 0 To MaxChannel - 1
                UCam(i) = True
            Next
            haveauth = True
        Else
            ' The user file is read as an INI: [User] Count gives the number of users, and each
            ' user is in a section "U0", "U1", … with a UID key.
            Dim tmppath As String = DBPath & "\udat.usr"
            Dim tmpi As Integer, IsCorrect As String, tmpj As Integer, tmpvalue As String, ucount As Integer
            Try
                ' Any exception while reading or converting Count makes ucount 0, which leaves the
                ' login unauthorized.
                ucount = IniFile.ReadIni(tmppath, "User", "Count")
            Catch ex As Exception
                ucount = 0
            End Try
            If ucount > 0 Then
                ' All flags are cleared first, so channels not granted by the matching user's
                ' masks stay False.
                For i = 0 To MaxChannel - 1
                    UCam(i) = False
                Next
                For i = 0 To ucount - 1
                    IsCorrect = IniFile.ReadIni(tmppath, "U" & i, "UID")
                    If IsCorrect = LoginID Then
                        ' Keys RCAM1 to RCAM4 each cover 16 channels, but every key is tested at
                        ' the absolute channel's bit position. For example, with RCAM2 (tmpi 1)
                        ' and tmpj 3 the shift is 19, so RCAM2 = 524288 (bit 19 set) grants
                        ' channel 19. An empty key leaves its 16 flags False.
                        For tmpi = 0 To 3
                            tmpvalue = IniFile.ReadIni(tmppath, "U" & i, "RCAM" & tmpi + 1)
                            If tmpvalue <> "" Then
                                For tmpj = 0 To 15
                                    If ((CLng(tmpvalue) >> (tmpj + tmpi * 16)) And 1) = 1 Then
                                        UCam(tmpj + (tmpi * 16)) = True
                                    Else
                                        UCam(tmpj + (tmpi * 16)) = False
                                    End If
                                Next
                            End If
                        Next
                        ' Only the first section whose UID equals the login ID is used; Exit For
                        ' stops the search there.
                        haveauth = True
                        Exit For
                    End If
                Next
            Else
                haveauth = False
            End If
        End If
        If Not haveauth Then
            End
        End If
        ' The window is forced to 1024×768; the fixed grid coordinates used for multi-channel
        ' layout are absolute pixel positions.
        If Me.Width <> 1024 Then Me.Width = 1024
        If Me.Height <> 768 Then Me.Height = 768
        ' Skin bitmaps are expected in a themePB folder beside the executable; without it the
        ' application cannot draw its buttons, so it ends.
        imgpath = Application.StartupPath & "/themePB/"
        If Not My.Computer.FileSystem.DirectoryExists(imgpath) Then
            MsgBox("The UI load failed, application will close now.", MsgBoxStyle.Critical)
            End
        End If
        Inipath = DBPath & "\" & APPName & ".ini"
        ' A non-empty Host/Syslang value in the INI overrides the system locale; only an empty
        ' value triggers the LCID mapping below.
        syslang = Trim(IniFile.ReadIni(Inipath, "Host", "Syslang"))
        If syslang = "" Then
            Dim lngResult As Long
            lngResult = GetSystemDefaultLCID()
            Select Case lngResult
                Case LI_English_United_States
                    syslang = "EN"
                Case LI_Chinese_Taiwan
                    syslang = "TC"
                Case LI_Chinese_PRC
                    syslang = "SC"
                Case LI_French_Standard
                    syslang = "FRA"
                Case LI_German_Standard
                    syslang = "GEM"
                Case LI_Polish
                    syslang = "POL"
                Case LI_Spanish_Traditional_So
                    syslang = "SPN"
                Case LI_Russian
                    syslang = "RUS"
                Case LI_Japanese
                    syslang = "JPN"
                Case Else
                    syslang = "EN"
            End Select
        End If
        ' Captured once at load and used as the offsets for every snapshot.
        sx = Screen.PrimaryScreen.WorkingArea.X
        sy = Screen.PrimaryScreen.WorkingArea.Y
        ' Set under DBPath here, but the snapshot handler replaces it with a folder beside the
        ' executable. Exit deletes whichever folder the variable holds at that time.
        SnapshotPath = DBPath & "\Snapshot"
        Dim xmlpath As String = Application.StartupPath & "\ExpressPlay.xml"
        ' A missing or unreadable XML file is ignored and myDS is left as it was.
        Try
            myDS.ReadXml(xmlpath, XmlReadMode.Auto)
        Catch ex As Exception

        End Try
        ' Only the Bitmap.FromFile calls can throw here, because ShowBMP swallows its own errors.
        ' A missing background image therefore stops the remaining skin assignments and shows the
        ' message, but loading continues.
        Try
            Me.BackgroundImage = System.Drawing.Bitmap.FromFile(imgpath & "mainplay.bmp")
            EnableBtn(cmdExit, "exit.bmp")
            EnableBtn(cmdSearch, "search.bmp")
            EnableBtn(cmdList, "list.bmp")
            ' Initial state: only Exit, Search and List are usable; every transport, zoom, speed
            ' and snapshot button stays disabled until a playback set is loaded.
            DisableBtn(cmdImageprocess, "imageprocess.bmp")
            pnlFly.BackgroundImage = System.Drawing.Bitmap.FromFile(imgpath & "fly.bmp")
            flythumb.Image = ShowBMP(imgpath & "flythumb.bmp", 3)
            DisableBtn(cmdFirst, "first.bmp")
            DisableBtn(cmdPrev, "prev.bmp")
            DisableBtn(cmdStop, "stop.bmp")
            DisableBtn(cmdPlay, "play.bmp")
            DisableBtn(cmdPause, "pause.bmp")
            DisableBtn(cmdNext, "next.bmp")
            DisableBtn(cmdLast, "last.bmp")
            DisableBtn(cmdSpeeddown, "speeddown.bmp")
            DisableBtn(cmdSpeedup, "speedup.bmp")
            pnlSpeedbg.BackgroundImage = System.Drawing.Bitmap.FromFile(imgpath & "speedbg.bmp")
            pnlTime.BackgroundImage = System.Drawing.Bitmap.FromFile(imgpath & "time.bmp")
            DisableBtn(cmdZoomin, "zoomin.bmp")
            DisableBtn(cmdZoomout, "zoomout.bmp")
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
        End Try
        LoadToolTip()
        ' Builds the four player/list pairs at 430×290, hidden, as children of pnlPlayback, so
        ' their Left/Top are relative to that panel.
        For i = 0 To 3
            WMP(i) = New AxWMPLib.AxWindowsMediaPlayer
            With WMP(i)
                .Size = New System.Drawing.Size(430, 290)
                .Text = "Channel" & CStr(i)
                .Visible = False
            End With
            pnlPlayback.Controls.Add(WMP(i))
            PBList(i) = New ListBox
            With PBList(i)
                .Name = "PBList" & CStr(i)
                .Size = New System.Drawing.Size(430, 290)
                .Sorted = True
                .Visible = False
            End With
            pnlPlayback.Controls.Add(PBList(i))
        Next
        labStatus.Text = ""
        labStatus.Tag = ""
        ' Speed starts at x1; nowspeed and labSpeed's text must agree because the speed handlers
        ' read only the text.
        nowspeed = 1
        labSpeed.Text = "x 1"
        ' Everything stays hidden until a dialog returns a playback set.
        WMP1.Visible = False
        pnlPlayback.Visible = False
        flythumb.Visible = False
    End Sub
    ''' <summary>
    ''' Updates the clock every tick. In single-channel mode it also moves the progress thumb: Left
    ''' = 5 + 5 × percent played, so 0% gives 5 and 100% gives 505. For example, 30 s into 120 s is
    ''' 25%, giving Left 130.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        labTime.Text = Format(Now, "HH:mm:ss")
        If PlaybackChannel = 1 Then
            If (WMP1.Visible) And (WMP1.playState = WMPLib.WMPPlayState.wmppsPaused Or WMP1.playState = WMPLib.WMPPlayState.wmppsPlaying Or WMP1.playState = WMPLib.WMPPlayState.wmppsScanForward) Then
                ' Converting the Double ratio to Integer rounds to the nearest whole percent.
                Dim tmpcurPosition As Integer = ((WMP1.Ctlcontrols.currentPosition / WMP1.currentMedia.duration) * 100)
                flythumb.Left = 5 + (5 * tmpcurPosition)
            End If
            If (WMP(0).Visible) AndAlso (WMP(0).playState = WMPLib.WMPPlayState.wmppsPaused Or WMP(0).playState = WMPLib.WMPPlayState.wmppsPlaying Or WMP(0).playState = WMPLib.WMPPlayState.wmppsScanForward) Then
                Dim tmpcurPosition As Integer = ((WMP(0).Ctlcontrols.currentPosition / WMP(0).currentMedia.duration) * 100)
                flythumb.Left = 5 + (5 * tmpcurPosition)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets all players through the stop handler first, then deletes the snapshot folder and
    ''' everything in it (errors ignored), closes the form and ends the process. The short sleeps
    ''' give the players time to act before each step.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        cmdStop_Click(sender, e)
        System.Threading.Thread.Sleep(300)
        If My.Computer.FileSystem.DirectoryExists(SnapshotPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(SnapshotPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception

            End Try
        End If
        Me.Close()
        System.Threading.Thread.Sleep(300)
        End
    End Sub
    ''' <summary>
    ''' Exit's sprite handlers have no Enabled check because Exit is never disabled. They show frame
    ''' 1 while pressed, 2 on move and release, and 0 on leave.
    ''' </summary>
    Private Sub cmdExit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExit.MouseDown
        cmdExit.Image = ShowBMP(imgpath & "exit.bmp", 1)
    End Sub
    Private Sub cmdExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.MouseLeave
        cmdExit.Image = ShowBMP(imgpath & "exit.bmp", 0)
    End Sub
    Private Sub cmdExit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExit.MouseMove
        cmdExit.Image = ShowBMP(imgpath & "exit.bmp", 2)
    End Sub
    Private Sub cmdExit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExit.MouseUp
        cmdExit.Image = ShowBMP(imgpath & "exit.bmp", 2)
    End Sub
    ''' <summary>
    ''' Tears down any current playback first: it disables the controls, stops and hides each
    ''' visible player, and drops its playlist and path list. Only then does it open the search
    ''' dialog modally and rebuild from PlaybackChannel and the PBList items once it closes.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        DisableBtn(cmdFirst, "first.bmp")
        DisableBtn(cmdPrev, "prev.bmp")
        DisableBtn(cmdStop, "stop.bmp")
        DisableBtn(cmdPlay, "play.bmp")
        DisableBtn(cmdPause, "pause.bmp")
        DisableBtn(cmdNext, "next.bmp")
        DisableBtn(cmdLast, "last.bmp")
        DisableBtn(cmdZoomin, "zoomin.bmp")
        DisableBtn(cmdZoomout, "zoomout.bmp")
        DisableBtn(cmdSpeeddown, "speeddown.bmp")
        DisableBtn(cmdSpeedup, "speedup.bmp")
        DisableBtn(cmdImageprocess, "imageprocess.bmp")
        Dim i As Integer
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.stop()
                Playlist(i) = Nothing
                WMP(i).currentPlaylist.clear()
                WMP(i).Visible = False
                PBList(i).Items.Clear()
            End If
        Next
        If WMP1.Visible Then
            WMP1.Ctlcontrols.stop()
            WMP1.Visible = False
        End If
        pnlPlayback.Visible = False
        ' ShowDialog blocks until the search form closes; the results are read only after that.
        Dim tmpfrmSearch As New frmSearch
        tmpfrmSearch.Owner = Me
        tmpfrmSearch.ShowDialog()
        tmpfrmSearch.Close()
        tmpfrmSearch.Dispose()
        flythumb.Left = 5
        ' With PlaybackChannel 0 nothing is shown and every control except Exit, Search and List
        ' stays disabled.
        If PlaybackChannel > 0 Then
            Try
                For i = 0 To PlaybackChannel - 1
                    ' One channel is centred at 430×290; for example, a panel 860 wide gives Left
                    ' 215. The zoom level resets to 1 and the progress thumb is shown.
                    If PlaybackChannel = 1 Then
                        WMP(i).Width = 430
                        WMP(i).Height = 290
                        WMP(i).Left = (pnlPlayback.Width - WMP(i).Width) \ 2
                        WMP(i).Top = (pnlPlayback.Height - WMP(i).Height) \ 2
                        ViewZoom = 1
                        flythumb.Visible = True
                    Else
                        ' For several channels, odd indices go in the right column (x 443) and
                        ' indices below 2 in the top row (y 7). Channels 0–3 therefore fill
                        ' top-left, top-right, bottom-left and bottom-right, with 7-pixel margins
                        ' and a 6-pixel gap (7 + 430 + 6 = 443, 7 + 290 + 6 = 303).
                        WMP(i).Width = 430
                        WMP(i).Height = 290
                        If i Mod 2 = 1 Then
                            WMP(i).Left = 443
                        Else
                            WMP(i).Left = 7
                        End If
                        If i < 2 Then
                            WMP(i).Top = 7
                        Else
                            WMP(i).Top = 303
                        End If
                        flythumb.Visible = False
                    End If
                    WMP(i).Visible = True
                    ' Hides the player's own controls, stops it from starting by itself, disables
                    ' its context menu and scales the video to the control size.
                    WMP(i).uiMode = "None"
                    WMP(i).settings.autoStart = False
                    WMP(i).enableContextMenu = False
                    WMP(i).stretchToFit = True
                    Playlist(i) = Nothing
                    ' A single path is loaded as the URL; otherwise every path, in the list's
                    ' sorted order, goes into a new playlist that becomes the current one.
                    If PBList(i).Items.Count = 1 Then
                        WMP(i).URL = CStr(PBList(i).Items.Item(0))
                        WMP(i).Ctlcontrols.play()
                    Else
                        Playlist(i) = WMP(i).newPlaylist("Playback List" & i, "")
                        For j = 0 To PBList(i).Items.Count - 1
                            Playlist(i).appendItem(WMP(i).newMedia(CStr(PBList(i).Items.Item(j))))
                        Next
                        WMP(i).currentPlaylist = Playlist(i)
                        PBList(i).Top = WMP(i).Top
                        PBList(i).Left = WMP(i).Left
                        PBList(i).Visible = False
                    End If
                    ' Registering the first-frame handler before play makes the channel pause at
                    ' position 0 as soon as it starts. The handler then removes itself, so later
                    ' plays run normally.
                    AddHandler WMP(i).PlayStateChange, AddressOf pauseOnFirstFrame1
                    WMP(i).Ctlcontrols.play()
                Next
            Catch ex As Exception
                MsgBox("")
            End Try
            ' After a complete loop, i equals PlaybackChannel, so only the unused players are
            ' hidden; for example, PlaybackChannel 2 hides players 2 and 3.
            For j = i To 3
                WMP(j).Visible = False
                PBList(0).Visible = False
            Next
            pnlPlayback.BackColor = Color.White
            pnlPlayback.Visible = True
            ' Play and speed are enabled for any layout; snapshot and zoom only work with a single
            ' channel.
            EnableBtn(cmdPlay, "play.bmp")
            EnableBtn(cmdSpeeddown, "speeddown.bmp")
            EnableBtn(cmdSpeedup, "speedup.bmp")
            If PlaybackChannel = 1 Then
                EnableBtn(cmdImageprocess, "imageprocess.bmp")
                EnableBtn(cmdZoomin, "zoomin.bmp")
                EnableBtn(cmdZoomout, "zoomout.bmp")
            Else
                DisableBtn(cmdImageprocess, "imageprocess.bmp")
                DisableBtn(cmdZoomin, "zoomin.bmp")
                DisableBtn(cmdZoomout, "zoomout.bmp")
            End If
            labStatus.Text = ""
            labStatus.Tag = ""
        End If
    End Sub
    Private Sub cmdSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSearch.MouseDown
        cmdSearch.Image = ShowBMP(imgpath & "search.bmp", 1)
    End Sub
    Private Sub cmdSearch_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.MouseLeave
        cmdSearch.Image = ShowBMP(imgpath & "search.bmp", 0)
    End Sub
    Private Sub cmdSearch_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSearch.MouseMove
        cmdSearch.Image = ShowBMP(imgpath & "search.bmp", 2)
    End Sub
    Private Sub cmdSearch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSearch.MouseUp
        cmdSearch.Image = ShowBMP(imgpath & "search.bmp", 0)
    End Sub
    ''' <summary>
    ''' Same teardown as the search handler, then the event-list dialog opens modally. This path
    ''' uses the designer's WMP1, and only when PlaybackChannel is 1; any other value leaves the
    ''' panel hidden.
    ''' </summary>
    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click
        DisableBtn(cmdFirst, "first.bmp")
        DisableBtn(cmdPrev, "prev.bmp")
        DisableBtn(cmdStop, "stop.bmp")
        DisableBtn(cmdPlay, "play.bmp")
        DisableBtn(cmdPause, "pause.bmp")
        DisableBtn(cmdNext, "next.bmp")
        DisableBtn(cmdLast, "last.bmp")
        DisableBtn(cmdZoomin, "zoomin.bmp")
        DisableBtn(cmdZoomout, "zoomout.bmp")
        DisableBtn(cmdSpeeddown, "speeddown.bmp")
        DisableBtn(cmdSpeedup, "speedup.bmp")
        DisableBtn(cmdImageprocess, "imageprocess.bmp")
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.stop()
                Playlist(i) = Nothing
                WMP(i).currentPlaylist.clear()
                WMP(i).Visible = False
                PBList(i).Items.Clear()
            End If
        Next
        If WMP1.Visible Then
            WMP1.Ctlcontrols.stop()
            WMP1.Visible = False
        End If
        Dim tmpfrmEventlist As New frmEventlist
        pnlPlayback.Visible = False
        WMP1.Ctlcontrols.stop()
        tmpfrmEventlist.Owner = Me
        tmpfrmEventlist.ShowDialog()
        tmpfrmEventlist.Close()
        tmpfrmEventlist.Dispose()
        If PlaybackChannel = 1 Then
            WMP1.Width = 430
            WMP1.Height = 290
            WMP1.Left = (pnlPlayback.Width - WMP1.Width) \ 2
            WMP1.Top = (pnlPlayback.Height - WMP1.Height) \ 2
            flythumb.Visible = True
            ViewZoom = 1
            WMP1.Visible = True
            WMP1.uiMode = "None"
            WMP1.settings.autoStart = False
            WMP1.enableContextMenu = False
            WMP1.stretchToFit = True
            pnlPlayback.BackColor = Color.Transparent
            ' The WMP1-specific first-frame handler parks WMP1 paused at position 0 once playback
            ' starts, in the same way as the search path.
            AddHandler WMP1.PlayStateChange, AddressOf pauseOnFirstFrame
            WMP1.Ctlcontrols.play()
            pnlPlayback.Visible = True
            EnableBtn(cmdPlay, "play.bmp")
            EnableBtn(cmdZoomin, "zoomin.bmp")
            EnableBtn(cmdZoomout, "zoomout.bmp")
            EnableBtn(cmdSpeeddown, "speeddown.bmp")
            EnableBtn(cmdSpeedup, "speedup.bmp")
            EnableBtn(cmdImageprocess, "imageprocess.bmp")
            labStatus.Text = ""
            labStatus.Tag = ""
        Else
            flythumb.Visible = False
        End If
    End Sub
    Private Sub cmdList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdList.MouseDown
        cmdList.Image = ShowBMP(imgpath & "list.bmp", 1)
    End Sub
    Private Sub cmdList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdList.MouseLeave
        cmdList.Image = ShowBMP(imgpath & "list.bmp", 0)
    End Sub
    Private Sub cmdList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdList.MouseMove
        cmdList.Image = ShowBMP(imgpath & "list.bmp", 2)
    End Sub
    Private Sub cmdList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdList.MouseUp
        cmdList.Image = ShowBMP(imgpath & "list.bmp", 0)
    End Sub
    ''' <summary>
    ''' The snapshot name is "PB" plus a timestamp. Because "hh" is the 12-hour clock, 13:05:09
    ''' contributes "010509".
    ''' </summary>
    Private Sub cmdImageprocess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImageprocess.Click
        PBSnapshotFile = "PB" & Format(Now, "yyyyMMddhhmmss") & ".JPG"
        ' Snapshots go to a folder beside the executable, which is created if missing. Exit later
        ' deletes this folder because SnapshotPath now points here.
        SnapshotPath = Application.StartupPath & "/Snapshot"
        If Not My.Computer.FileSystem.DirectoryExists(SnapshotPath) Then
            My.Computer.FileSystem.CreateDirectory(SnapshotPath)
        End If
        ' Captures the visible player's screen area, offset by the working-area origin, and saves
        ' it as JPEG before the snapshot dialog opens.
        SaveImage(CaptureScreen(sx, sy), SnapshotPath & "/" & PBSnapshotFile, Imaging.ImageFormat.Jpeg)
        Dim frmPBSnapshot As New frmPBSnapshot
        frmPBSnapshot.Owner = Me
        frmPBSnapshot.ShowDialog()
        frmPBSnapshot.Close()
        frmPBSnapshot.Dispose()
    End Sub
    ''' <summary>
    ''' The Enabled guard keeps hover and press frames from replacing the disabled frame 3 on an
    ''' inactive button.
    ''' </summary>
    Private Sub cmdImageprocess_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdImageprocess.MouseDown
        If cmdImageprocess.Enabled Then
            cmdImageprocess.Image = ShowBMP(imgpath & "imageprocess.bmp", 1)
        End If
    End Sub
    Private Sub cmdImageprocess_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImageprocess.MouseLeave
        If cmdImageprocess.Enabled Then
            cmdImageprocess.Image = ShowBMP(imgpath & "imageprocess.bmp", 0)
        End If
    End Sub
    Private Sub cmdImageprocess_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdImageprocess.MouseMove
        If cmdImageprocess.Enabled Then
            cmdImageprocess.Image = ShowBMP(imgpath & "imageprocess.bmp", 2)
        End If
    End Sub
    Private Sub cmdImageprocess_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdImageprocess.MouseUp
        If cmdImageprocess.Enabled Then
            cmdImageprocess.Image = ShowBMP(imgpath & "imageprocess.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Speed steps run 1/4, 1/3, 1/2, x1, x2, x3, x4, using labSpeed's text as the state. This
    ''' handler moves one step down, stays at 1/4 at the bottom, and resets any unknown text to x1.
    ''' The value only reaches a player at the next play or resume, and these buttons are disabled
    ''' while playing.
    ''' </summary>
    Private Sub cmdSpeeddown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeeddown.Click
        Select Case labSpeed.Text
            Case "1/4"
                nowspeed = 0.25
                labSpeed.Text = "1/4"
            Case "1/3"
                ' 1/3 is stored as 0.33, not an exact third.
                nowspeed = 0.25
                labSpeed.Text = "1/4"
            Case "1/2"
                nowspeed = 0.33
                labSpeed.Text = "1/3"
            Case "x 1"
                nowspeed = 0.5
                labSpeed.Text = "1/2"
            Case "x 2"
                nowspeed = 1
                labSpeed.Text = "x 1"
            Case "x 3"
                nowspeed = 2
                labSpeed.Text = "x 2"
            Case "x 4"
                nowspeed = 3
                labSpeed.Text = "x 3"
            Case Else
                nowspeed = 1
                labSpeed.Text = "x 1"
        End Select
    End Sub
    Private Sub cmdSpeeddown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeeddown.MouseDown
        If cmdSpeeddown.Enabled Then
            cmdSpeeddown.Image = ShowBMP(imgpath & "speeddown.bmp", 1)
        End If
    End Sub
    Private Sub cmdSpeeddown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeeddown.MouseLeave
        If cmdSpeeddown.Enabled Then
            cmdSpeeddown.Image = ShowBMP(imgpath & "speeddown.bmp", 0)
        End If
    End Sub
    Private Sub cmdSpeeddown_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeeddown.MouseMove
        If cmdSpeeddown.Enabled Then
            cmdSpeeddown.Image = ShowBMP(imgpath & "speeddown.bmp", 2)
        End If
    End Sub
    Private Sub cmdSpeeddown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeeddown.MouseUp
        If cmdSpeeddown.Enabled Then
            cmdSpeeddown.Image = ShowBMP(imgpath & "speeddown.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Moves one step up the same scale, staying at x4 at the top; unknown text resets to x1.
    ''' </summary>
    Private Sub cmdSpeedup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeedup.Click
        Select Case labSpeed.Text
            Case "1/4"
                nowspeed = 0.33
                labSpeed.Text = "1/3"
            Case "1/3"
                nowspeed = 0.5
                labSpeed.Text = "1/2"
            Case "1/2"
                nowspeed = 1
                labSpeed.Text = "x 1"
            Case "x 1"
                nowspeed = 2
                labSpeed.Text = "x 2"
            Case "x 2"
                nowspeed = 3
                labSpeed.Text = "x 3"
            Case "x 3"
                nowspeed = 4
                labSpeed.Text = "x 4"
            Case "x 4"
                nowspeed = 4
                labSpeed.Text = "x 4"
            Case Else
                nowspeed = 1
                labSpeed.Text = "x 1"
        End Select
    End Sub
    Private Sub cmdSpeedup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeedup.MouseDown
        If cmdSpeedup.Enabled Then
            cmdSpeedup.Image = ShowBMP(imgpath & "speedup.bmp", 1)
        End If
    End Sub
    Private Sub cmdSpeedup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeedup.MouseLeave
        If cmdSpeedup.Enabled Then
            cmdSpeedup.Image = ShowBMP(imgpath & "speedup.bmp", 0)
        End If
    End Sub
    Private Sub cmdSpeedup_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeedup.MouseMove
        If cmdSpeedup.Enabled Then
            cmdSpeedup.Image = ShowBMP(imgpath & "speedup.bmp", 2)
        End If
    End Sub
    Private Sub cmdSpeedup_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSpeedup.MouseUp
        If cmdSpeedup.Enabled Then
            cmdSpeedup.Image = ShowBMP(imgpath & "speedup.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' In single-channel view only, ViewZoom rises to at most 6 and the visible player is resized
    ''' to 430 + 90(z−1) by 290 + 62(z−1), then re-centred. For example, z = 3 gives 610×414 and z =
    ''' 6 gives 880×600; a player larger than the panel gets a negative Left.
    ''' </summary>
    Private Sub cmdZoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomin.Click
        If ViewZoom <= 5 Then ViewZoom = ViewZoom + 1
        If PlaybackChannel = 1 Then
            If WMP1.Visible Then
                WMP1.stretchToFit = True
                WMP1.Width = 430 + ((ViewZoom - 1) * 90)
                WMP1.Height = 290 + ((ViewZoom - 1) * 62)
                WMP1.Left = (pnlPlayback.Width - WMP1.Width) \ 2
                WMP1.Top = (pnlPlayback.Height - WMP1.Height) \ 2
            End If
            If WMP(0).Visible Then
                WMP(0).stretchToFit = True
                WMP(0).Width = 430 + ((ViewZoom - 1) * 90)
                WMP(0).Height = 290 + ((ViewZoom - 1) * 62)
                WMP(0).Left = (pnlPlayback.Width - WMP(0).Width) \ 2
                WMP(0).Top = (pnlPlayback.Height - WMP(0).Height) \ 2
            End If
        End If
    End Sub
    Private Sub cmdZoomin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomin.MouseDown
        If cmdZoomin.Enabled Then
            cmdZoomin.Image = ShowBMP(imgpath & "zoomin.bmp", 1)
        End If
    End Sub
    Private Sub cmdZoomin_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomin.MouseLeave
        If cmdZoomin.Enabled Then
            cmdZoomin.Image = ShowBMP(imgpath & "zoomin.bmp", 0)
        End If
    End Sub
    Private Sub cmdZoomin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomin.MouseMove
        If cmdZoomin.Enabled Then
            cmdZoomin.Image = ShowBMP(imgpath & "zoomin.bmp", 2)
        End If
    End Sub
    Private Sub cmdZoomin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomin.MouseUp
        If cmdZoomin.Enabled Then
            cmdZoomin.Image = ShowBMP(imgpath & "zoomin.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors zoom-in, stopping at 1, which is the 430×290 default size.
    ''' </summary>
    Private Sub cmdZoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomout.Click
        If ViewZoom > 1 Then ViewZoom = ViewZoom - 1
        If PlaybackChannel = 1 Then
            If WMP1.Visible Then
                WMP1.Width = 430 + ((ViewZoom - 1) * 90)
                WMP1.Height = 290 + ((ViewZoom - 1) * 62)
                WMP1.Left = (pnlPlayback.Width - WMP1.Width) \ 2
                WMP1.Top = (pnlPlayback.Height - WMP1.Height) \ 2
            End If
            If WMP(0).Visible Then
                WMP(0).Width = 430 + ((ViewZoom - 1) * 90)
                WMP(0).Height = 290 + ((ViewZoom - 1) * 62)
                WMP(0).Left = (pnlPlayback.Width - WMP(0).Width) \ 2
                WMP(0).Top = (pnlPlayback.Height - WMP(0).Height) \ 2
            End If
        End If
    End Sub
    Private Sub cmdZoomout_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomout.MouseDown
        If cmdZoomout.Enabled Then
            cmdZoomout.Image = ShowBMP(imgpath & "zoomout.bmp", 1)
        End If
    End Sub
    Private Sub cmdZoomout_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomout.MouseLeave
        If cmdZoomout.Enabled Then
            cmdZoomout.Image = ShowBMP(imgpath & "zoomout.bmp", 0)
        End If
    End Sub
    Private Sub cmdZoomout_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomout.MouseMove
        If cmdZoomout.Enabled Then
            cmdZoomout.Image = ShowBMP(imgpath & "zoomout.bmp", 2)
        End If
    End Sub
    Private Sub cmdZoomout_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdZoomout.MouseUp
        If cmdZoomout.Enabled Then
            cmdZoomout.Image = ShowBMP(imgpath & "zoomout.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Rewinds every visible player to position 0 (in seconds), whichever path created it.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        If WMP1.Visible Then
            WMP1.Ctlcontrols.currentPosition = 0
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.currentPosition = 0
            End If
        Next
    End Sub
    Private Sub cmdFirst_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFirst.MouseDown
        If cmdFirst.Enabled Then
            cmdFirst.Image = ShowBMP(imgpath & "first.bmp", 1)
        End If
    End Sub
    Private Sub cmdFirst_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFirst.MouseLeave
        If cmdFirst.Enabled Then
            cmdFirst.Image = ShowBMP(imgpath & "first.bmp", 0)
        End If
    End Sub
    Private Sub cmdFirst_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFirst.MouseMove
        If cmdFirst.Enabled Then
            cmdFirst.Image = ShowBMP(imgpath & "first.bmp", 2)
        End If
    End Sub
    Private Sub cmdFirst_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFirst.MouseUp
        If cmdFirst.Enabled Then
            cmdFirst.Image = ShowBMP(imgpath & "first.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Steps each visible player back one second, but only while its position is above 0.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        If WMP1.Visible Then
            If WMP1.Ctlcontrols.currentPosition > 0 Then
                WMP1.Ctlcontrols.currentPosition = WMP1.Ctlcontrols.currentPosition - 1
            End If
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                If WMP(i).Ctlcontrols.currentPosition > 0 Then
                    WMP(i).Ctlcontrols.currentPosition = WMP(i).Ctlcontrols.currentPosition - 1
                End If
            End If
        Next
    End Sub
    Private Sub cmdPrev_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrev.MouseDown
        If cmdPrev.Enabled Then
            cmdPrev.Image = ShowBMP(imgpath & "prev.bmp", 1)
        End If
    End Sub
    Private Sub cmdPrev_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrev.MouseLeave
        If cmdPrev.Enabled Then
            cmdPrev.Image = ShowBMP(imgpath & "prev.bmp", 0)
        End If
    End Sub
    Private Sub cmdPrev_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrev.MouseMove
        If cmdPrev.Enabled Then
            cmdPrev.Image = ShowBMP(imgpath & "prev.bmp", 2)
        End If
    End Sub
    Private Sub cmdPrev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrev.MouseUp
        If cmdPrev.Enabled Then
            cmdPrev.Image = ShowBMP(imgpath & "prev.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Stops WMP1 and resets the thumb. Array players are stopped and then played again with the
    ''' first-frame handler, so each one rests paused at position 0 and keeps a picture on screen.
    ''' The buttons then return to the stopped layout, where Play and speed are usable.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        cmdStop.Enabled = False
        If WMP1.Visible Then
            WMP1.Ctlcontrols.stop()
            flythumb.Left = 5
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.stop()
                AddHandler WMP(i).PlayStateChange, AddressOf pauseOnFirstFrame1
                WMP(i).Ctlcontrols.play()
            End If
        Next
        cmdStop.Enabled = True
        DisableBtn(cmdFirst, "first.bmp")
        DisableBtn(cmdPrev, "prev.bmp")
        DisableBtn(cmdStop, "stop.bmp")
        EnableBtn(cmdPlay, "play.bmp")
        DisableBtn(cmdPause, "pause.bmp")
        DisableBtn(cmdNext, "next.bmp")
        DisableBtn(cmdLast, "last.bmp")
        EnableBtn(cmdSpeeddown, "speeddown.bmp")
        EnableBtn(cmdSpeedup, "speedup.bmp")
        If PlaybackChannel = 1 Then
            EnableBtn(cmdImageprocess, "imageprocess.bmp")
            EnableBtn(cmdZoomin, "zoomin.bmp")
            EnableBtn(cmdZoomout, "zoomout.bmp")
        Else
            DisableBtn(cmdImageprocess, "imageprocess.bmp")
            DisableBtn(cmdZoomin, "zoomin.bmp")
            DisableBtn(cmdZoomout, "zoomout.bmp")
        End If
        labStatus.Text = ""
        labStatus.Tag = ""
    End Sub
    Private Sub cmdStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdStop.MouseDown
        If cmdStop.Enabled Then
            cmdStop.Image = ShowBMP(imgpath & "stop.bmp", 1)
        End If
    End Sub
    Private Sub cmdStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStop.MouseLeave
        If cmdStop.Enabled Then
            cmdStop.Image = ShowBMP(imgpath & "stop.bmp", 0)
        End If
    End Sub
    Private Sub cmdStop_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdStop.MouseMove
        If cmdStop.Enabled Then
            cmdStop.Image = ShowBMP(imgpath & "stop.bmp", 2)
        End If
    End Sub
    Private Sub cmdStop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdStop.MouseUp
        If cmdStop.Enabled Then
            cmdStop.Image = ShowBMP(imgpath & "stop.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Starts every visible player at the current speed when rate control is available. WMP1 plays
    ''' at volume 100 while the array players are muted. Setting labStatus.Tag to "Play" arms the
    ''' pause toggle, and seeking and speed changes are disabled while playing.
    ''' </summary>
    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        cmdPlay.Enabled = False
        If WMP1.Visible Then
            flythumb.Left = 5
            WMP1.Ctlcontrols.play()
            labStatus.Text = GL("TXT_SHOWPLAY", "Playing")
            labStatus.Tag = "Play"
            If WMP1.settings.isAvailable("Rate") Then
                WMP1.settings.rate = nowspeed
                WMP1.settings.volume = 100
            End If
        End If
        flythumb.Left = 5
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.play()
                labStatus.Text = GL("TXT_SHOWPLAY", "Playing")
                labStatus.Tag = "Play"
                If WMP(i).settings.isAvailable("Rate") Then
                    WMP(i).settings.rate = nowspeed
                    WMP(i).settings.volume = 0
                    WMP(i).stretchToFit = True
                End If
            End If
        Next
        cmdPlay.Enabled = True
        DisableBtn(cmdFirst, "first.bmp")
        DisableBtn(cmdPrev, "prev.bmp")
        EnableBtn(cmdStop, "stop.bmp")
        DisableBtn(cmdPlay, "play.bmp")
        EnableBtn(cmdPause, "pause.bmp")
        DisableBtn(cmdNext, "next.bmp")
        DisableBtn(cmdLast, "last.bmp")
        DisableBtn(cmdSpeeddown, "speeddown.bmp")
        DisableBtn(cmdSpeedup, "speedup.bmp")
        If PlaybackChannel = 1 Then
            EnableBtn(cmdImageprocess, "imageprocess.bmp")
            EnableBtn(cmdZoomin, "zoomin.bmp")
            EnableBtn(cmdZoomout, "zoomout.bmp")
        Else
            DisableBtn(cmdImageprocess, "imageprocess.bmp")
            DisableBtn(cmdZoomin, "zoomin.bmp")
            DisableBtn(cmdZoomout, "zoomout.bmp")
        End If
    End Sub
    Private Sub cmdPlay_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlay.MouseDown
        If cmdPlay.Enabled Then
            cmdPlay.Image = ShowBMP(imgpath & "play.bmp", 1)
        End If
    End Sub
    Private Sub cmdPlay_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlay.MouseLeave
        If cmdPlay.Enabled Then
            cmdPlay.Image = ShowBMP(imgpath & "play.bmp", 0)
        End If
    End Sub
    Private Sub cmdPlay_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlay.MouseMove
        If cmdPlay.Enabled Then
            cmdPlay.Image = ShowBMP(imgpath & "play.bmp", 2)
        End If
    End Sub
    Private Sub cmdPlay_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlay.MouseUp
        If cmdPlay.Enabled Then
            cmdPlay.Image = ShowBMP(imgpath & "play.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Toggles pause. WMP1 decides from its actual playState, while the array players follow
    ''' labStatus.Tag, which is flipped between "Play" and "Pause" first. An empty tag, as after
    ''' stop or media end, flips nothing and leaves the array players untouched.
    ''' </summary>
    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        cmdPause.Enabled = False
        If WMP1.Visible Then
            If WMP1.playState = WMPLib.WMPPlayState.wmppsPlaying Or WMP1.playState = WMPLib.WMPPlayState.wmppsScanForward Then
                WMP1.Ctlcontrols.pause()
                EnableBtn(cmdSpeeddown, "speeddown.bmp")
                EnableBtn(cmdSpeedup, "speedup.bmp")
                EnableBtn(cmdNext, "next.bmp")
                EnableBtn(cmdLast, "last.bmp")
                EnableBtn(cmdFirst, "first.bmp")
                EnableBtn(cmdPrev, "prev.bmp")
            ElseIf WMP1.playState = WMPLib.WMPPlayState.wmppsPaused Then
                DisableBtn(cmdSpeeddown, "speeddown.bmp")
                DisableBtn(cmdSpeedup, "speedup.bmp")
                DisableBtn(cmdNext, "next.bmp")
                DisableBtn(cmdLast, "last.bmp")
                DisableBtn(cmdFirst, "first.bmp")
                DisableBtn(cmdPrev, "prev.bmp")
                WMP1.Ctlcontrols.play()
                If WMP1.settings.isAvailable("Rate") Then
                    WMP1.settings.rate = nowspeed
                    WMP1.settings.volume = 100
                End If
            End If
        End If
        If labStatus.Tag = "Play" Then
            labStatus.Tag = "Pause"
            labStatus.Text = GL("TXT_SHOWPAUSE", "Pause")
        ElseIf labStatus.Tag = "Pause" Then
            labStatus.Tag = "Play"
            labStatus.Text = GL("TXT_SHOWPLAY", "Playing")
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                If labStatus.Tag = "Pause" Then
                    WMP(i).Ctlcontrols.pause()
                    ' Button updates are done only for channel 0, so each click changes them once,
                    ' not once per channel.
                    If i = 0 Then
                        EnableBtn(cmdSpeeddown, "speeddown.bmp")
                        EnableBtn(cmdSpeedup, "speedup.bmp")
                        EnableBtn(cmdNext, "next.bmp")
                        EnableBtn(cmdLast, "last.bmp")
                        EnableBtn(cmdFirst, "first.bmp")
                        EnableBtn(cmdPrev, "prev.bmp")
                    End If
                ElseIf labStatus.Tag = "Play" Then
                    If i = 0 Then
                        DisableBtn(cmdSpeeddown, "speeddown.bmp")
                        DisableBtn(cmdSpeedup, "speedup.bmp")
                        DisableBtn(cmdNext, "next.bmp")
                        DisableBtn(cmdLast, "last.bmp")
                        DisableBtn(cmdFirst, "first.bmp")
                        DisableBtn(cmdPrev, "prev.bmp")
                    End If
                    ' Resuming reapplies nowspeed, so a speed chosen while paused takes effect
                    ' here.
                    WMP(i).Ctlcontrols.play()
                    If WMP(i).settings.isAvailable("Rate") Then
                        WMP(i).settings.rate = nowspeed
                        WMP(i).settings.volume = 0
                    End If
                End If
            End If
        Next
        cmdPause.Enabled = True
    End Sub
    Private Sub cmdPause_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPause.MouseDown
        If cmdPause.Enabled Then
            cmdPause.Image = ShowBMP(imgpath & "pause.bmp", 1)
        End If
    End Sub
    Private Sub cmdPause_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPause.MouseLeave
        If cmdPause.Enabled Then
            cmdPause.Image = ShowBMP(imgpath & "pause.bmp", 0)
        End If
    End Sub
    Private Sub cmdPause_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPause.MouseMove
        If cmdPause.Enabled Then
            cmdPause.Image = ShowBMP(imgpath & "pause.bmp", 2)
        End If
    End Sub
    Private Sub cmdPause_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPause.MouseUp
        If cmdPause.Enabled Then
            cmdPause.Image = ShowBMP(imgpath & "pause.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Moves forward one second while the position is below a cap near the end: duration − 2 for
    ''' WMP1 and duration − 1.1 for array players. At or past the cap the position is pinned to it;
    ''' for example, WMP1 at 59 s of 60 is set to 58.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If WMP1.Visible Then
            If WMP1.Ctlcontrols.currentPosition < WMP1.currentMedia.duration - 2 Then
                WMP1.Ctlcontrols.currentPosition = WMP1.Ctlcontrols.currentPosition + 1
            Else
                WMP1.Ctlcontrols.currentPosition = WMP1.currentMedia.duration - 2
            End If
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                If WMP(i).Ctlcontrols.currentPosition < WMP(i).currentMedia.duration - 1.1 Then
                    WMP(i).Ctlcontrols.currentPosition = WMP(i).Ctlcontrols.currentPosition + 1
                Else
                    WMP(i).Ctlcontrols.currentPosition = WMP(i).currentMedia.duration - 1.1
                End If
            End If
        Next
    End Sub
    Private Sub cmdNext_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNext.MouseDown
        If cmdNext.Enabled Then
            cmdNext.Image = ShowBMP(imgpath & "next.bmp", 1)
        End If
    End Sub
    Private Sub cmdNext_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.MouseLeave
        If cmdNext.Enabled Then
            cmdNext.Image = ShowBMP(imgpath & "next.bmp", 0)
        End If
    End Sub
    Private Sub cmdNext_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNext.MouseMove
        If cmdNext.Enabled Then
            cmdNext.Image = ShowBMP(imgpath & "next.bmp", 2)
        End If
    End Sub
    Private Sub cmdNext_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdNext.MouseUp
        If cmdNext.Enabled Then
            cmdNext.Image = ShowBMP(imgpath & "next.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Jumps straight to the same end caps used by Next.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        If WMP1.Visible Then
            WMP1.Ctlcontrols.currentPosition = WMP1.currentMedia.duration - 2
        End If
        For i = 0 To 3
            If WMP(i).Visible Then
                WMP(i).Ctlcontrols.currentPosition = WMP(i).currentMedia.duration - 1.1
            End If
        Next
    End Sub
    Private Sub cmdLast_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLast.MouseDown
        If cmdLast.Enabled Then
            cmdLast.Image = ShowBMP(imgpath & "last.bmp", 1)
        End If
    End Sub
    Private Sub cmdLast_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLast.MouseLeave
        If cmdLast.Enabled Then
            cmdLast.Image = ShowBMP(imgpath & "last.bmp", 0)
        End If
    End Sub
    Private Sub cmdLast_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLast.MouseMove
        If cmdLast.Enabled Then
            cmdLast.Image = ShowBMP(imgpath & "last.bmp", 2)
        End If
    End Sub
    Private Sub cmdLast_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLast.MouseUp
        If cmdLast.Enabled Then
            cmdLast.Image = ShowBMP(imgpath & "last.bmp", 2)
        End If
    End Sub
    ''' <summary>
    ''' Shared first-frame handler for any player passed as sender. It reacts when the player
    ''' reaches Playing (3) or Stopped (1): it pauses, rewinds to 0 and unregisters itself. Errors
    ''' are ignored.
    ''' </summary>
    Private Sub pauseOnFirstFrame1(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent)
        If e.newState = 3 Or e.newState = 1 Then
            Try
                CType(sender, AxWMPLib.AxWindowsMediaPlayer).Ctlcontrols.pause()
                CType(sender, AxWMPLib.AxWindowsMediaPlayer).Ctlcontrols.currentPosition = 0
                RemoveHandler CType(sender, AxWMPLib.AxWindowsMediaPlayer).PlayStateChange, AddressOf pauseOnFirstFrame1
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' WMP1-only variant of the first-frame handler, reacting only to the Playing state (3).
    ''' </summary>
    Private Sub pauseOnFirstFrame(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent)
        If e.newState = 3 Then
            Try
                WMP1.Ctlcontrols.pause()
                WMP1.Ctlcontrols.currentPosition = 0
                RemoveHandler WMP1.PlayStateChange, AddressOf pauseOnFirstFrame
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Handles WMP1 only in single-channel mode. When the media ends, WMP1 is stopped and the
    ''' buttons return to the stopped layout. That stop normally raises a Stopped state, whose
    ''' branch registers the first-frame handler and plays again, so WMP1 comes to rest paused at
    ''' position 0. The empty Case arms do nothing.
    ''' </summary>
    Private Sub WMP1_PlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles WMP1.PlayStateChange
        If PlaybackChannel = 1 Then
            Try
                Select Case e.newState
                    Case WMPLib.WMPPlayState.wmppsBuffering
                    Case WMPLib.WMPPlayState.wmppsLast
                    Case WMPLib.WMPPlayState.wmppsMediaEnded
                        WMP1.Ctlcontrols.stop()
                        labStatus.Text = ""
                        DisableBtn(cmdFirst, "first.bmp")
                        DisableBtn(cmdPrev, "prev.bmp")
                        DisableBtn(cmdStop, "stop.bmp")
                        EnableBtn(cmdPlay, "play.bmp")
                        DisableBtn(cmdPause, "pause.bmp")
                        DisableBtn(cmdNext, "next.bmp")
                        DisableBtn(cmdLast, "last.bmp")
                        EnableBtn(cmdZoomin, "zoomin.bmp")
                        EnableBtn(cmdZoomout, "zoomout.bmp")
                        EnableBtn(cmdSpeeddown, "speeddown.bmp")
                        EnableBtn(cmdSpeedup, "speedup.bmp")
                        EnableBtn(cmdImageprocess, "imageprocess.bmp")
                    Case WMPLib.WMPPlayState.wmppsPaused
                    Case WMPLib.WMPPlayState.wmppsPlaying
                    Case WMPLib.WMPPlayState.wmppsReady
                    Case WMPLib.WMPPlayState.wmppsReconnecting
                    Case WMPLib.WMPPlayState.wmppsScanForward
                    Case WMPLib.WMPPlayState.wmppsScanReverse
                    Case WMPLib.WMPPlayState.wmppsStopped
                        AddHandler WMP1.PlayStateChange, AddressOf pauseOnFirstFrame
                        WMP1.Ctlcontrols.play()
                    Case WMPLib.WMPPlayState.wmppsTransitioning
                    Case WMPLib.WMPPlayState.wmppsUndefined
                End Select
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
