''' <summary>
''' E-map, PTZ and digital outputs of the main window, against cameras at 127.0.0.1 whose port is
''' a small web server here that asks for Basic credentials and keeps what it was sent.
''' </summary>
Public Class EMapPtzTests
    Implements IDisposable

    ''' <summary>
    ''' Both cameras are written with this port, and the listener in Camera binds the same one, so
    ''' every camera request reaches the test.
    ''' </summary>
    Private Const Port As Integer = 18913
    Private ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\ExpressViewLite"
    ''' <summary>
    ''' Camera settings file inside DBPath, named after the product; the constructor writes both
    ''' cameras into it and Dispose sets the count back to 0.
    ''' </summary>
    Private ReadOnly Ini As String = DBPath & "\" & Application.ProductName & ".ini"
    ''' <summary>
    ''' Per-run copy of the theme with generated icons; it ends in a slash because icon file names
    ''' are appended directly.
    ''' </summary>
    Private ReadOnly Theme As String = Path.GetTempPath() & "emap-theme/"
    Private ReadOnly Cam As New Camera
    ''' <summary>
    ''' Every main window opened through Start, so Dispose can hide them and stop their timers even
    ''' if a test fails.
    ''' </summary>
    Private ReadOnly Opened As New List(Of Expressview.frmMain)

    ''' <summary>
    ''' Logs in as admin, then sets camera 1 ("-CS", cs/pw1) and camera 2 (IC1 model 40, ic/pw2)
    ''' at the web server; the e-map icons get a colour of their own in a copy of theme\.
    ''' </summary>
    Public Sub New()
        Dim l As New Expressview.frmLogin
        l.Show()
        ' Lets the login window come up and take focus before its fields are filled.
        Pump(Function() l.ContainsFocus, 1000)
        ' The stored password is written before the click, so the admin/pw login below has
        ' something to match.
        Expressview.IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        l.txtID.Text = "admin"
        l.txtPWD.Text = "pw"
        l.cmdOK.PerformClick()
        ' The default frmMain instance is hidden; the tests drive their own main windows, opened
        ' through Start.
        Global.Expressview.My.MyProject.Forms.frmMain.Hide()

        Directory.CreateDirectory(Theme)
        ' Every shipped theme file is copied first; the loop below then overwrites the e-map
        ' direction icons.
        For Each f As String In Directory.GetFiles(OutDir & "/theme")
            File.Copy(f, Theme & Path.GetFileName(f), True)
        Next
        ' Eight directions each get a normal icon "0d.gif" and a lost-video icon "0d_o.gif", each
        ' a distinct colour, so Colour can tell which one a label shows; direction 3 gives RGB
        ' (90,0,128) and, when lost, (90,255,128).
        For d As Integer = 0 To 7
            Solid(Hue(d, False)).Save(Theme & "0" & d & ".gif")
            Solid(Hue(d, True)).Save(Theme & "0" & d & "_o.gif")
        Next
        ' The program's images now come from the generated copy; Dispose points this back at
        ' OutDir/theme/.
        Expressview.imgPath = Theme

        Expressview.IniFile.WriteIni(Ini, "Camera", "Count", "2")
        ' Four values per camera, read at i*4 to i*4+3: server type, user, password and model id;
        ' camera 0 uses AB-CS, cs, pw1, 0.
        Dim c() As String = {"AB-CS", "cs", "pw1", "0", "AB-IC1", "ic", "pw2", "40"}
        For i As Integer = 0 To 1
            Expressview.IniFile.WriteIni(Ini, "C" & i, "IPAddr", "127.0.0.1")
            Expressview.IniFile.WriteIni(Ini, "C" & i, "Port", CStr(Port))
            ' Server type, user and password pass through EnCrypt, while ModelID is stored as
            ' plain text.
            Expressview.IniFile.WriteIni(Ini, "C" & i, "ServerType", Expressview.EnCrypt(c(i * 4)))
            Expressview.IniFile.WriteIni(Ini, "C" & i, "UWord", Expressview.EnCrypt(c(i * 4 + 1)))
            Expressview.IniFile.WriteIni(Ini, "C" & i, "PWord", Expressview.EnCrypt(c(i * 4 + 2)))
            Expressview.IniFile.WriteIni(Ini, "C" & i, "ModelID", c(i * 4 + 3))
            Expressview.IniFile.WriteIni(Ini, "C" & i, "Enable", "1")
            Expressview.IniFile.WriteIni(Ini, "C" & i, "PTZValue", "1")
            Expressview.IniFile.WriteIni(Ini, "C" & i, "RecAudio", "0")
            Expressview.IniFile.WriteIni(Ini, "C" & i, "Audio", "0")
        Next
        ' Deleting the map file makes every test start with no saved e-map, so the e-map test sees
        ' only what it writes itself.
        File.Delete(DBPath & "\" & Application.ProductName & ".map")
    End Sub

    ''' <summary>Main windows are hidden, never closed (their WM_DESTROY ends the program); their timers and cameras stop.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Expressview.frmMain In Opened
            f.Hide()
            ' The designer's private components container is read by reflection; each Timer in it
            ' is disabled so that no hidden window keeps ticking after the test.
            Dim parts = CType(GetType(Expressview.frmMain).GetField("components", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ComponentModel.IContainer)
            For Each t As Object In parts.Components
                If TypeOf t Is Timer Then CType(t, Timer).Enabled = False
            Next
        Next
        ' Camera channels 0 and 1 are both disconnected so that no connection outlives the test.
        Expressview.VDisconnect(0)
        Expressview.VDisconnect(1)
        Expressview.IniFile.WriteIni(Ini, "Camera", "Count", "0")
        Expressview.imgPath = OutDir & "/theme/"
        ' Closes the listener, but only if Start ever created one.
        Cam.Dispose()
    End Sub

    ''' <summary>The web server behind the cameras' port: 401 without credentials, else "path user:password" kept.</summary>
    Private Class Camera
        Implements IDisposable
        ''' <summary>
        ''' Each entry is "unescaped path user:password"; the listener's callback thread and the
        ''' test thread both use it, so every access locks on it.
        ''' </summary>
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>
        ''' Each Start creates a new listener, so Stop followed by Start, as the e-map test does,
        ''' binds the port again.
        ''' </summary>
        Private Http As Net.HttpListener

        Public Sub Start()
            Http = New Net.HttpListener
            Http.Prefixes.Add("http://127.0.0.1:" & Port & "/")
            Http.Start()
            ' Only one accept is pending at a time; Answer starts the next one.
            Http.BeginGetContext(AddressOf Answer, Http)
        End Sub

        Private Sub Answer(ByVal r As IAsyncResult)
            Dim h = CType(r.AsyncState, Net.HttpListener)
            Dim c As Net.HttpListenerContext
            Try
                ' EndGetContext fails once the listener has been closed by Stop or Dispose;
                ' returning then ends the chain of accepts.
                c = h.EndGetContext(r)
                ' The next accept is started before this request is handled, so a second request
                ' can arrive while this one is answered.
                h.BeginGetContext(AddressOf Answer, h)
            Catch ex As Exception
                Return
            End Try
            Dim auth As String = c.Request.Headers("Authorization")
            ' A request without credentials only gets the Basic challenge and is not recorded;
            ' only the client's repeat carrying Authorization reaches Seen.
            If auth Is Nothing Then
                c.Response.StatusCode = 401
                c.Response.AddHeader("WWW-Authenticate", "Basic realm=""cam""")
            Else
                SyncLock Seen
                    ' Substring(6) drops "Basic " and the rest decodes to user:password. The
                    ' unescaped path turns %7C back into "|", so a request is kept as
                    ' "/setup.cgi?ptziris=open cs:pw1".
                    Seen.Add(Uri.UnescapeDataString(c.Request.RawUrl) & " " & System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))))
                End SyncLock
            End If
            ' Closing sends the response, either the 401 or an empty 200.
            c.Response.Close()
        End Sub

        Public Sub [Stop]()
            ' After Close, a pending callback fails in EndGetContext and returns, so requests stop
            ' being recorded until Start is called again.
            Http.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Http IsNot Nothing Then Http.Close()
        End Sub

        ''' <summary>Clears what was seen, runs act, and returns what arrives until want is in it (or 5 s pass).</summary>
        Public Function During(ByVal act As Action, ByVal want As String) As List(Of String)
            SyncLock Seen
                ' Clearing first means the returned list holds only what act causes.
                Seen.Clear()
            End SyncLock
            act()
            ' No limit is passed, so Pump uses its default wait; the list is returned even if want
            ' never arrived, and callers assert on it.
            Pump(Function()
                     SyncLock Seen
                         Return Seen.Contains(want)
                     End SyncLock
                 End Function)
            SyncLock Seen
                ' A copy is returned, so requests that arrive later do not change the list the
                ' caller checks.
                Return New List(Of String)(Seen)
            End SyncLock
        End Function
    End Class

    Private Shared Function Hue(ByVal dir As Integer, ByVal lost As Boolean) As Drawing.Color
        ' Red is dir*30 (0 to 210 for directions 0 to 7), green 255 marks lost video, and blue
        ' stays 128, so all sixteen colours differ.
        Return Drawing.Color.FromArgb(dir * 30, If(lost, 255, 0), 128)
    End Function

    Private Shared Function Solid(ByVal c As Drawing.Color, Optional ByVal size As Integer = 4) As Drawing.Bitmap
        Solid = New Drawing.Bitmap(size, size)
        Using g = Drawing.Graphics.FromImage(Solid)
            g.Clear(c)
        End Using
    End Function

    Private Shared Function Colour(ByVal img As Drawing.Image) As Integer
        ' The centre pixel is enough because every generated image is a single colour; the cast
        ' requires the image to be a Bitmap.
        Return CType(img, Drawing.Bitmap).GetPixel(img.Width \ 2, img.Height \ 2).ToArgb()
    End Function

    ''' <summary>A private control array of the main window (EMAPCam, pnlCam, picVideo, labConnect ...).</summary>
    Private Shared Function Arr(Of T)(ByVal f As Expressview.frmMain, ByVal name As String) As T()
        ' T must match the element type of the field's array, or the cast fails.
        Return CType(GetType(Expressview.frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T())
    End Function

    ''' <summary>Raises a control's event the way the window system does (OnClick, OnMouseDown ...).</summary>
    Private Shared Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        ' The overload is chosen by the runtime type of e, so passing MouseEventArgs picks
        ' OnMouseClick(MouseEventArgs); Invoke calls the protected handler from outside.
        target.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Private Shared Function Mouse(ByVal b As MouseButtons, ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        ' One click with no wheel delta.
        Return New MouseEventArgs(b, 1, x, y, 0)
    End Function

    ''' <summary>Runs act, which opens a modal dialog; a timer answers it once answer returns True.</summary>
    Private Shared Sub WhileModal(ByVal answer As Func(Of Boolean), ByVal act As Action)
        ' act blocks until the dialog closes, so the answer has to come from a timer; its ticks
        ' run in the modal dialog's message loop, and answer returns False until the dialog is
        ' visible.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If answer() Then t.Stop()
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' Disposing in Finally stops the timer even if act throws or the dialog was never
            ' answered.
            t.Dispose()
        End Try
    End Sub

    ''' <summary>Answers the e-map camera dialog: camera (list index), direction, conditions, OK.</summary>
    Private Shared Function MapCam(ByVal cam As Integer, ByVal dir As Integer, ByVal lost As Boolean) As Func(Of Boolean)
        Return Function()
                   For Each d As Form In Application.OpenForms
                       Dim m = TryCast(d, Expressview.frmMAPCam)
                       If m IsNot Nothing AndAlso m.Visible Then
                           ' With cam = -1 the selection is left as the dialog opened it, which
                           ' the Setting step relies on.
                           If cam >= 0 Then m.cboCam.SelectedIndex = cam
                           ' The radio button is named "RB" plus the direction, such as RB3;
                           ' chkCondvl is saved as cond_vl.
                           CType(m.GroupBox1.Controls("RB" & dir), RadioButton).Checked = True
                           m.chkCondvl.Checked = lost
                           m.cmdOK.PerformClick()
                           Return True
                       End If
                   Next
                   Return False
               End Function
    End Function

    ''' <summary>
    ''' Opens a main window as a start of the program does and returns it. Activated shows the
    ''' video panel and enables the map button; it does not fire by itself without a window manager.
    ''' </summary>
    Private Function Start() As Expressview.frmMain
        Dim f As New Expressview.frmMain
        ' Added before Show, so Dispose handles the window even if a later step fails.
        Opened.Add(f)
        f.Show()
        Raise(f, "OnActivated", EventArgs.Empty)
        Return f
    End Function

    ''' <summary>A main window with both cameras connected, shown four at a time, and camera n focused by a click on its picture.</summary>
    Private Function Focused(ByVal n As Integer) As Expressview.frmMain
        ' The listener starts before the window, so the first connection attempts reach it.
        Cam.Start()
        Dim f = Start()
        ' A non-empty labConnect Tag on both cameras is treated as connected, with a limit of
        ' 20000.
        Assert.True(Pump(Function() Arr(Of Label)(f, "labConnect")(0).Tag <> "" And Arr(Of Label)(f, "labConnect")(1).Tag <> "", 20000))
        Raise(f.Split04, "OnClick", EventArgs.Empty)
        ' A left click on picture n makes camera n the focused one, and the PTZ and output
        ' requests then go to it.
        Raise(Arr(Of PictureBox)(f, "picVideo")(n), "OnMouseClick", Mouse(MouseButtons.Left, 5, 5))
        Return f
    End Function

    <Fact>
    Public Sub EMapEditsAreSavedAndComeBackAfterARestartWithTheConnectIcons()
        Dim map As String = DBPath & "\" & Application.ProductName & ".map"
        ' Forward slashes are used because this exact text is compared with the bg value saved in
        ' the map file.
        Dim bg As String = DBPath.Replace("\", "/") & "/site.bmp"
        Solid(Drawing.Color.Orange).Save(bg, Drawing.Imaging.ImageFormat.Bmp)
        Cam.Start()
        Dim f = Start()
        Dim icon As Label = Arr(Of Label)(f, "EMAPCam")(0)
        Assert.True(Pump(Function() Arr(Of Label)(f, "labConnect")(0).Visible, 20000))
        ' Before any edits, the icon shows direction 0 in its normal colour.
        Assert.Equal(Hue(0, False).ToArgb(), Colour(icon.Image))
        Assert.True(f.cmdEMap.Enabled)
        Raise(f.cmdEMap, "OnClick", EventArgs.Empty)
        Assert.True(f.pnlEMAP.Visible)

        ' Background: the file dialog is answered with the picture's path.
        Raise(f.pnlEMAP, "OnMouseClick", Mouse(MouseButtons.Right, 300, 300))
        Dim dlg = f.BackgroundPic
        WhileModal(Function()
                       ' The dialog's private form, file-name box and open button are reached by
                       ' reflection; the answer waits until that form is visible.
                       Dim form = CType(GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Form)
                       If form Is Nothing OrElse Not form.Visible Then Return False
                       CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), ComboBox).Text = bg
                       CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Button).PerformClick()
                       Return True
                   End Function, Sub() f.BackgroudToolStripMenuItem.PerformClick())
        f.ContextMenuStrip2.Close()
        Assert.NotNull(f.pnlEMAP.BackgroundImage)
        ' The background path is saved under emapinfo/bg, exactly as typed.
        Assert.Equal(bg, Expressview.IniFile.ReadIni(map, "emapinfo", "bg"))

        ' Add camera 1 where the map was right-clicked, facing 3, alarm on video lost.
        Raise(f.pnlEMAP, "OnMouseClick", Mouse(MouseButtons.Right, 100, 120))
        ' List index 0 is camera 1, direction 3, with the video-lost condition checked; the icon
        ' then lands at the point right-clicked before.
        WhileModal(MapCam(0, 3, True), Sub() f.AddCameraToolStripMenuItem.PerformClick())
        f.ContextMenuStrip2.Close()
        Assert.True(icon.Visible)
        Assert.Equal(New Drawing.Point(100, 120), icon.Location)
        Assert.Equal(Hue(3, False).ToArgb(), Colour(icon.Image))
        Dim saved = Function(key As String) Expressview.IniFile.ReadIni(map, "CAM_01", key)
        ' Section CAM_01 holds camera 1: cond_md stays 0 because only the video-lost box was
        ' checked.
        Assert.Equal({"1", "3", "1", "0", "100", "120"}, {saved("show"), saved("dir"), saved("cond_vl"), saved("cond_md"), saved("posx"), saved("posy")})

        ' Move: the icon's menu, then the pointer moves and clicks where it goes.
        Raise(icon, "OnMouseClick", Mouse(MouseButtons.Right, 5, 5))
        f.MoveCameraToolStripMenuItem.PerformClick()
        f.ContextMenuStrip3.Close()
        ' The icon follows the pointer, then the click at the same point, (200,150), fixes its
        ' location and saves it.
        Raise(f.pnlEMAP, "OnMouseMove", Mouse(MouseButtons.None, 200, 150))
        Raise(f.pnlEMAP, "OnMouseClick", Mouse(MouseButtons.Left, 200, 150))
        Assert.Equal(New Drawing.Point(200, 150), icon.Location)
        Assert.Equal({"200", "150"}, {saved("posx"), saved("posy")})

        ' Setting: the dialog opens on this camera; it now faces 5.
        Raise(icon, "OnMouseClick", Mouse(MouseButtons.Right, 5, 5))
        ' -1 keeps the camera the dialog opens on, so only the direction changes from 3 to 5 and
        ' video lost stays on.
        WhileModal(MapCam(-1, 5, True), Sub() f.SettingCameraToolStripMenuItem.PerformClick())
        f.ContextMenuStrip3.Close()
        Assert.Equal(Hue(5, False).ToArgb(), Colour(icon.Image))
        Assert.Equal({"5", "1"}, {saved("dir"), saved("cond_vl")})

        ' Live view: the map gives way to the camera alone in the video panel.
        Raise(icon, "OnMouseClick", Mouse(MouseButtons.Right, 5, 5))
        f.ShowImageToolStripMenuItem.PerformClick()
        f.ContextMenuStrip3.Close()
        Assert.False(f.pnlEMAP.Visible)
        ' nowSplit 1 is the single-camera layout, which is why pnlCam(0) fills pnlVideo.
        Assert.Equal(1, Expressview.nowSplit)
        Assert.Equal(f.pnlVideo.Size, Arr(Of Panel)(f, "pnlCam")(0).Size)
        Assert.True(Arr(Of Panel)(f, "pnlCam")(0).Visible)

        ' Restart with the camera gone: the map comes back, and the icon shows the lost video.
        Cam.Stop()
        ' The camera was stopped above, so the new window's connection fails; the old window is
        ' only hidden, since closing it would end the program.
        f.Hide()
        Dim f2 = Start()
        icon = Arr(Of Label)(f2, "EMAPCam")(0)
        ' The new window reloads the icon from the map file, keeping direction 5 but now in its
        ' lost-video colour.
        Assert.True(Pump(Function() Colour(icon.Image) = Hue(5, True).ToArgb(), 20000))
        Raise(f2.cmdEMap, "OnClick", EventArgs.Empty)
        Assert.True(icon.Visible)
        Assert.Equal(New Drawing.Point(200, 150), icon.Location)
        Assert.NotNull(f2.pnlEMAP.BackgroundImage)
        ' The camera is back: its retry connects and the icon is plain again.
        Cam.Start()
        ' The retry timer's tick is raised directly, so the test does not wait for its interval.
        Raise(Arr(Of Timer)(f2, "CamTimer")(0), "OnTick", EventArgs.Empty)
        Assert.True(Pump(Function() Colour(icon.Image) = Hue(5, False).ToArgb(), 20000))

        ' Remove, confirmed.
        Raise(icon, "OnMouseClick", Mouse(MouseButtons.Right, 5, 5))
        ' Cleared first, so the confirmation found belongs to this removal.
        Shown.Clear()
        f2.RemoveCameraToolStripMenuItem.PerformClick()
        f2.ContextMenuStrip3.Close()
        Assert.Contains("Are you sure to remove this camera?", Shown)
        Assert.False(icon.Visible)
        Assert.Equal("", saved("show"))
    End Sub

    <Fact>
    Public Sub PtzButtonsSendTheirRequestToTheFocusedCamera()
        ' Camera 1 ("-CS", cs/pw1).
        Dim f = Focused(0)
        ' PTZ requests go out on mouse down, not on click, so each press raises OnMouseDown.
        Dim press = Function(c As Control) New Action(Sub() Raise(c, "OnMouseDown", Mouse(MouseButtons.Left, 2, 2)))
        ' Zoom buttons expect two requests each; During waits for the last one listed, and every
        ' one must be present.
        Dim cs As New Dictionary(Of Control, String()) From {
            {f.PTZUP, {"/setup.cgi?language=ie&ptzmove=0,1"}},
            {f.PTZDown, {"/setup.cgi?language=ie&ptzmove=0,-1"}},
            {f.PTZLeft, {"/setup.cgi?language=ie&ptzmove=-1,0"}},
            {f.PTZRight, {"/setup.cgi?language=ie&&ptzmove=1,0"}},
            {f.PTZLeftUp, {"/setup.cgi?language=ie&ptzmove=-1,1"}},
            {f.PTZRightUp, {"/setup.cgi?language=ie&ptzmove=1,1"}},
            {f.PTZLeftDown, {"/setup.cgi?language=ie&ptzmove=-1,-1"}},
            {f.PTZRightDown, {"/setup.cgi?language=ie&ptzmove=1,-1"}},
            {f.PTZHome, {"/setup.cgi?language=ie&ptzgohome=1"}},
            {f.PTZZoomIn, {"/cgi/fz/focuszoomctl.cgi?focusplus", "/setup.cgi?ptzzoom=in"}},
            {f.PTZZoomOut, {"/cgi/fz/focuszoomctl.cgi?focusminus", "/setup.cgi?ptzzoom=out"}},
            {f.PTZIrisOPEN, {"/setup.cgi?ptziris=open"}},
            {f.PTZIrisCLOSE, {"/setup.cgi?ptziris=close"}},
            {f.PTZIrisAUTO, {"/setup.cgi?ptziris=auto"}},
            {f.PTZPatrolGo, {"/setup.cgi?ptzpatrol=start"}},
            {f.PTZPatrolStop, {"/setup.cgi?ptzpatrol=stop"}}}
        ' The buttons are driven while the PTZ panel itself stays hidden.
        Assert.False(f.pnlPTZControl.Visible)
        For Each k In cs
            Dim seen = Cam.During(press(k.Key), k.Value.Last() & " cs:pw1")
            For Each p As String In k.Value
                Assert.Contains(p & " cs:pw1", seen)
            Next
        Next
        ' Preset list index 2 becomes preset 3 in the requests, for either the Go or the Set
        ' button.
        Dim preset = Function(button As Control) New Action(Sub()
                                                               Raise(button, "OnClick", EventArgs.Empty)
                                                               f.lstPreset.SelectedIndex = 2
                                                               Raise(f.lstPreset, "OnClick", EventArgs.Empty)
                                                           End Sub)
        Assert.Contains("/setup.cgi?language=ie&ptzpreset=3 cs:pw1", Cam.During(preset(f.PTZPresetGo), "/setup.cgi?language=ie&ptzpreset=3 cs:pw1"))
        Assert.Contains("/setup.cgi?language=ie&ptzpresetupdate=3|1|5|P3 cs:pw1", Cam.During(preset(f.PTZPresetSet), "/setup.cgi?language=ie&ptzpresetupdate=3|1|5|P3 cs:pw1"))
        ' Moving the speed bar sends its own request; camera 1 at 5 gives this path, while camera
        ' 2 at 2 gives PT_speed=2 below.
        Assert.Contains("/setup.cgi?ptzspeed=3|3|3 cs:pw1", Cam.During(Sub() f.TrackSpeedBar.Value = 5, "/setup.cgi?ptzspeed=3|3|3 cs:pw1"))

        ' Camera 2 (IC1 model 40, ic/pw2): no zoom or iris, its own paths.
        Raise(Arr(Of PictureBox)(f, "picVideo")(1), "OnMouseClick", Mouse(MouseButtons.Left, 5, 5))
        ' Focus moves to camera 2, and for model 40 the zoom and iris buttons are disabled, so
        ' they are left out of the table below.
        Assert.False(f.PTZZoomIn.Enabled Or f.PTZIrisOPEN.Enabled)
        Dim ic As New Dictionary(Of Control, String) From {
            {f.PTZUP, "/camera-cgi/com/ptz.cgi?move=up"},
            {f.PTZDown, "/camera-cgi/com/ptz.cgi?move=down"},
            {f.PTZLeft, "/camera-cgi/com/ptz.cgi?move=left"},
            {f.PTZRight, "/camera-cgi/com/ptz.cgi?move=right"},
            {f.PTZLeftUp, "/camera-cgi/com/ptz.cgi?move=upleft"},
            {f.PTZRightUp, "/camera-cgi/com/ptz.cgi?move=upright"},
            {f.PTZLeftDown, "/camera-cgi/com/ptz.cgi?move=downleft"},
            {f.PTZRightDown, "/camera-cgi/com/ptz.cgi?move=downright"},
            {f.PTZHome, "/camera-cgi/com/ptz.cgi?move=center"},
            {f.PTZPatrolGo, "/camera-cgi/admin/schedule.cgi?action=activate&type=Patrol"},
            {f.PTZPatrolStop, "/camera-cgi/admin/schedule.cgi?action=deactivate&type=Patrol"}}
        For Each k In ic
            Assert.Contains(k.Value & " ic:pw2", Cam.During(press(k.Key), k.Value & " ic:pw2"))
        Next
        Assert.Contains("/camera-cgi/com/ptz.cgi?gotopresetIndex=3 ic:pw2", Cam.During(preset(f.PTZPresetGo), "/camera-cgi/com/ptz.cgi?gotopresetIndex=3 ic:pw2"))
        Assert.Contains("/camera-cgi/com/ptzconfig.cgi?setpresetpoint=3 ic:pw2", Cam.During(preset(f.PTZPresetSet), "/camera-cgi/com/ptzconfig.cgi?setpresetpoint=3 ic:pw2"))
        Dim speed = "/camera-cgi/admin/param.cgi?action=update&PT_speed=2&PT_stepSize=2 ic:pw2"
        Assert.Contains(speed, Cam.During(Sub() f.TrackSpeedBar.Value = 2, speed))
    End Sub

    <Fact>
    Public Sub DigitalOutputsSwitchAndStateMessagesRepaintTheLamps()
        Dim f = Focused(0)
        Dim lamp() As Drawing.Color = {Drawing.Color.Red, Drawing.Color.Blue, Drawing.Color.Lime, Drawing.Color.Yellow}
        For i As Integer = 0 To 3
            ' Both image lists get solid lamps, so Colour tells which index is shown: Red 0, Blue
            ' 1, Lime 2, Yellow 3.
            f.ImageList2.Images(i) = Solid(lamp(i), 32)
            f.ImageList3.Images(i) = Solid(lamp(i), 32)
        Next
        Assert.True(f.cmdDo1.Visible And f.cmdDo2.Visible And f.DI1.Visible And f.DI2.Visible)
        Dim gpio = "/cgi/admin/param.cgi?action=update&group=GPIO&TriggerOut"
        ' A click sends high, the next low; the icon follows (2 high, 0 low).
        For Each d In New PictureBox() {f.cmdDo1, f.cmdDo2}
            ' cmdDo1 is output 0 and cmdDo2 is output 1, so the first sends
            ' "...TriggerOutStatus0=high".
            Dim n As String = If(d Is f.cmdDo1, "0", "1")
            Assert.Contains(gpio & "Status" & n & "=high cs:pw1", Cam.During(Sub() Raise(d, "OnClick", EventArgs.Empty), gpio & "Status" & n & "=high cs:pw1"))
            Assert.Equal(Drawing.Color.Lime.ToArgb(), Colour(d.Image))
            Assert.Contains(gpio & "Status" & n & "=low cs:pw1", Cam.During(Sub() Raise(d, "OnClick", EventArgs.Empty), gpio & "Status" & n & "=low cs:pw1"))
            Assert.Equal(Drawing.Color.Red.ToArgb(), Colour(d.Image))
        Next
        ' The camera reports output 2 high, then low (1246/1247 through the window-message bridge).
        Expressview.VSetDo(0, 1, 1)
        Assert.True(Pump(Function() Colour(f.cmdDo2.Image) = Drawing.Color.Lime.ToArgb()))
        Assert.Equal(Drawing.Color.Red.ToArgb(), Colour(f.cmdDo1.Image))
        Expressview.VSetDo(0, 1, 0)
        Assert.True(Pump(Function() Colour(f.cmdDo2.Image) = Drawing.Color.Red.ToArgb()))
        ' Input 2 goes on, then off (1238/1239, sent to the window procedure as Windows does).
        Dim send = Sub(msg As Integer, input As Integer) GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Message.Create(f.Handle, msg, IntPtr.Zero, New IntPtr(input))})
        send(1238, 2)
        ' Input 2 on shows image 0 (Red) and sets dev_distatus(0) to 2; off shows image 3 (Yellow)
        ' and resets it to 0.
        Assert.Equal(Drawing.Color.Red.ToArgb(), Colour(f.DI2.Image))
        Assert.Equal(2, Expressview.dev_distatus(0))
        send(1239, 2)
        Assert.Equal(Drawing.Color.Yellow.ToArgb(), Colour(f.DI2.Image))
        Assert.Equal(0, Expressview.dev_distatus(0))
    End Sub

End Class
