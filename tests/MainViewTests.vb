''' <summary>
''' The main window's jobs with cameras at 127.0.0.1: one answers on ListenPort, one has nothing on DeadPort.
''' The default frmMain loads its cameras once per process, so the camera tests open a main window of
''' their own (New frmMain, as the default instance is made) on the settings they write first.
''' </summary>
Public Class MainViewTests
    Implements IDisposable

    Private Const ListenPort As Integer = 18611, DeadPort As Integer = 18612
    Private ReadOnly camera As Net.Sockets.TcpListener = MainView.Camera(ListenPort)
    Private f As Expressview.frmMain

    Public Sub Dispose() Implements IDisposable.Dispose
        MainView.Close(f)
        camera.Stop()
        Global.Expressview.My.MyProject.Forms.frmMain.Hide()
    End Sub

    ''' <summary>Three cameras: 1 answers, 2 does not, 3 answers.</summary>
    Private Function OpenThree(ParamArray host() As String) As Expressview.frmMain
        MainView.Settings({ListenPort, DeadPort, ListenPort}, {"1", "1", "1"}, host)
        f = MainView.Open()
        Return f
    End Function

    ''' <summary>The admin logs in at the login window; the default main window opens, activated.</summary>
    Private Function SignIn(ByVal window As Expressview.frmLogin) As Expressview.frmMain
        Expressview.IniFile.WriteIni(MainView.DBPath & "/ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        window.txtID.Text = "admin"
        window.txtPWD.Text = "pw"
        window.cmdOK.PerformClick()
        Dim main = Global.Expressview.My.MyProject.Forms.frmMain
        ' Xvfb has no window manager to activate the window: raised as the window system would.
        MainView.Activate(main)
        Assert.False(window.Visible)
        Assert.True(main.Visible)
        Assert.True(main.pnlVideo.Visible)
        Assert.Equal("Administrator", main.labUser.Text)
        Return main
    End Function

    <Fact>
    Public Sub LoginOpensTheMainWindow()
        MainView.Settings({}, {})
        Dim login As New Expressview.frmLogin
        login.Show()
        Dim main = SignIn(login)
        Assert.True(main.cmdConfig.Enabled And main.cmdClose.Enabled And main.Split04.Enabled)
        login.Close()
    End Sub

    <Fact>
    Public Sub CamerasShowConnectedOrNotAndRetryAsSet()
        OpenThree("Retry=1")
        Dim connect = MainView.Field(Of Label())(f, "labConnect")
        Dim video = MainView.Field(Of PictureBox())(f, "picVideo")
        Dim retry = MainView.Field(Of Timer())(f, "CamTimer")
        ' A tile's parts show only while the layout shows the tile.
        MainView.Click(f.Split04)
        Assert.True(Pump(Function() connect(0).Visible And connect(2).Visible And video(1).Image IsNot Nothing, 10000))
        Assert.Equal(New Object() {1, 2, 3}, New ArrayList(f.cboCamera.Items).ToArray())
        Assert.False(connect(1).Visible)
        Assert.Null(video(0).Image)
        ' Not connected: CamNC, and one retry of the [Host] Retry count is waiting on its timer.
        Assert.True(retry(1).Enabled)
        Assert.False(retry(0).Enabled)
        ' The retry fails too: with Retry=1 no more are planned, and CamCC replaces CamNC.
        Dim shown = video(1).Image
        f.TimerProcReTry(retry(1), EventArgs.Empty)
        Assert.True(Pump(Function() video(1).Image IsNot shown, 5000))
        Assert.False(retry(1).Enabled)
        Assert.False(connect(1).Visible)
    End Sub

    <Fact>
    Public Sub EveryLayoutButtonArrangesTheTiles()
        OpenThree()
        Dim tiles = MainView.Field(Of Panel())(f, "pnlCam")
        Dim layouts As New Dictionary(Of PictureBox, String) From {
            {f.Split04, "0,0,440,300 440,0,440,300 0,300,440,300"},
            {f.Split06, "0,0,586,400 586,0,293,200 586,200,293,200"},
            {f.Split08, "0,0,660,450 660,0,220,150 660,150,220,150"},
            {f.Split09, "0,0,293,200 293,0,293,200 586,0,293,200"},
            {f.Split10, "0,0,440,300 440,0,440,300 0,300,220,150"},
            {f.Split13, "220,150,440,300 0,0,220,150 220,0,220,150"},
            {f.Split16, "0,0,220,150 220,0,220,150 440,0,220,150"},
            {f.Split32, "0,0,110,150 110,0,110,150 220,0,110,150"},
            {f.Split64, "0,0,110,75 110,0,110,75 220,0,110,75"},
            {f.Split01, "0,0,880,600"}}
        For Each arrangement In layouts
            MainView.Click(arrangement.Key)
            Dim shown As New List(Of String)
            For ch As Integer = 0 To tiles.Length - 1
                If tiles(ch).Visible Then shown.Add(tiles(ch).Left & "," & tiles(ch).Top & "," & tiles(ch).Width & "," & tiles(ch).Height)
            Next
            Assert.Equal(arrangement.Value, String.Join(" ", shown))
            Assert.True(arrangement.Key.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub ClickingATileOrChoosingACameraFocusesIt()
        OpenThree()
        Dim tiles = MainView.Field(Of Panel())(f, "pnlCam")
        Dim video = MainView.Field(Of PictureBox())(f, "picVideo")
        MainView.Click(f.Split04)
        MainView.MouseClick(video(2))
        Assert.Equal(Drawing.Color.Blue, tiles(2).BackColor)
        Assert.Equal(Drawing.Color.Black, tiles(0).BackColor)
        ' Choosing camera 2 focuses it and starts the layout at it.
        f.cboCamera.SelectedIndex = 1
        Assert.Equal(Drawing.Color.Blue, tiles(1).BackColor)
        Assert.Equal(Drawing.Color.Black, tiles(2).BackColor)
        Assert.Equal(New Drawing.Point(0, 0), tiles(1).Location)
        Assert.Equal(New Drawing.Point(440, 0), tiles(2).Location)
    End Sub

    <Fact>
    Public Sub FullScreenAndEscapeBack()
        OpenThree()
        MainView.Click(f.cmdFullScreen)
        Assert.Equal(Screen.PrimaryScreen.Bounds, f.Bounds)
        Assert.Equal(Screen.PrimaryScreen.Bounds.Size, f.pnlVideo.Size)
        Assert.Equal(Screen.PrimaryScreen.Bounds.Size, MainView.Field(Of Panel())(f, "pnlCam")(0).Size)
        ' Escape, as the window delivers a key to the form (KeyPreview).
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Escape)})
        Assert.Equal(New Drawing.Size(1024, 768), f.Size)
        Assert.Equal(New Drawing.Rectangle(6, 43, 880, 600), f.pnlVideo.Bounds)
        Assert.Equal(New Drawing.Size(880, 600), MainView.Field(Of Panel())(f, "pnlCam")(0).Size)
    End Sub

    <Fact>
    Public Sub ScanStepsThroughTheCamerasEveryScanSeconds()
        OpenThree("Scan=1")
        Assert.Equal(1000, f.timScan.Interval)
        MainView.Click(f.cmdScan)
        Dim seen As New List(Of Integer)
        Pump(Function()
                 If seen.Count = 0 OrElse seen(seen.Count - 1) <> f.cboCamera.SelectedIndex Then seen.Add(f.cboCamera.SelectedIndex)
                 Return seen.Count = 4
             End Function, 6000)
        Assert.Equal(New Integer() {0, 1, 2, 0}, seen.ToArray())
        Assert.Equal(Drawing.Color.Blue, MainView.Field(Of Panel())(f, "pnlCam")(0).BackColor)
        MainView.Click(f.cmdScan)
        Assert.False(f.timScan.Enabled)
    End Sub

    <Fact>
    Public Sub SnapshotSavesInEveryFormatOffered()
        OpenThree()
        Dim formats() As Drawing.Imaging.ImageFormat = {Drawing.Imaging.ImageFormat.Bmp, Drawing.Imaging.ImageFormat.Jpeg, Drawing.Imaging.ImageFormat.Gif, Drawing.Imaging.ImageFormat.Png, Drawing.Imaging.ImageFormat.Tiff}
        Dim saved As New List(Of String)
        For i As Integer = 0 To formats.Length - 1
            Dim index As Integer = i
            MainView.WhenShown(Of Expressview.frmSnapshot)(
                Sub(snap)
                    MainView.WhenFileDialog(snap.SaveFileDialog, index, "snap" & index, saved)
                    snap.cmdSave.PerformClick()
                End Sub)
            MainView.Click(f.cmdSnap)
        Next
        Assert.Equal(5, saved.Count)
        For i As Integer = 0 To formats.Length - 1
            Using img As Drawing.Image = Drawing.Image.FromFile(saved(i))
                Assert.Equal(formats(i).Guid, img.RawFormat.Guid)
                Assert.Equal(New Drawing.Size(320, 240), img.Size)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub LogoutAndLoginAgain()
        MainView.Settings({}, {})
        Dim first As New Expressview.frmLogin
        first.Show()
        Dim main = SignIn(first)
        first.Close()
        main.cmdLogout.PerformClick()
        Assert.False(main.pnlVideo.Visible)
        Assert.False(main.Split04.Enabled Or main.cmdConfig.Enabled Or main.cmdClose.Enabled)
        Assert.Equal("", main.labUser.Text)
        main.cmdLogout.PerformClick()
        Dim login = Global.Expressview.My.MyProject.Forms.frmLogin
        Assert.True(login.Visible)
        SignIn(login)
        Assert.True(main.Split04.Enabled And main.cmdConfig.Enabled And main.cmdClose.Enabled)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' The program's own settings file is named after its product, Expressview.
        Dim ini As String = MainView.DBPath & "/Expressview.ini"
        Directory.CreateDirectory(MainView.DBPath)
        Expressview.IniFile.WriteIni(ini, "Host", "AutoLoginName", "admin")
        Expressview.IniFile.WriteIni(ini, "Host", "AutoLoginPasswd", Expressview.EnCrypt("pw"))
        Expressview.IniFile.WriteIni(MainView.DBPath & "/ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        Dim p = Process.Start(New ProcessStartInfo("mono", "Expressview.exe") With {.WorkingDirectory = OutDir, .UseShellExecute = False})
        Try
            ' The exit button opens its menu; the menu's Exit item is cmdClose.
            Process.Start("xdotool", "search --sync --onlyvisible --pid " & p.Id & " --name ^Expressview$ sleep 1 mousemove --window %1 10 10 click 1 sleep 1 mousemove --window %1 79 86 click 1")
            Assert.True(Pump(Function() p.HasExited, 30000))
        Finally
            If Not p.HasExited Then p.Kill()
            File.Delete(ini)
        End Try
    End Sub

End Class

''' <summary>What the main window tests share: settings, a main window of the test's own, its private parts.</summary>
Friend Module MainView

    Public ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/ExpressViewLite"

    ''' <summary>
    ''' A fresh settings file: [Host] lines "Key=Value", the storage location DBPath/rec, and one camera
    ''' at 127.0.0.1 per port with its record mode and the whole frame as its motion area.
    ''' </summary>
    Public Sub Settings(ByVal ports() As Integer, ByVal modes() As String, ParamArray host() As String)
        Dim ini As String = DBPath & "/" & Application.ProductName & ".ini"
        Directory.CreateDirectory(DBPath)
        File.Delete(ini)
        For Each line As String In host
            Expressview.IniFile.WriteIni(ini, "Host", line.Split("="c)(0), line.Substring(line.IndexOf("="c) + 1))
        Next
        Expressview.IniFile.WriteIni(ini, "Location", "Count", "1")
        Expressview.IniFile.WriteIni(ini, "Location", "Path0", DBPath & "/rec")
        Expressview.IniFile.WriteIni(ini, "Location", "SafeSpace0", "1")
        Expressview.IniFile.WriteIni(ini, "Camera", "Count", CStr(ports.Length))
        For i As Integer = 0 To ports.Length - 1
            For Each kv As String() In {({"Name", "Cam" & i}), ({"IPAddr", "127.0.0.1"}), ({"Port", CStr(ports(i))}), ({"RTSPPort", "554"}),
                                        ({"ServerType", Expressview.EnCrypt("IPC-CS")}), ({"Stream", "0"}), ({"Enable", "1"}),
                                        ({"RM", modes(i)}), ({"Sense", "5"}), ({"RecAudio", "0"}), ({"Audio", "0"}), ({"PTZValue", "0"}), ({"Mask", New String("0"c, 192)})}
                Expressview.IniFile.WriteIni(ini, "C" & i, kv(0), kv(1))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The program's start (the login window sets the paths and copies the database), the admin's
    ''' login, then a main window of its own, shown and activated, once its cameras are connected.
    ''' </summary>
    Public Function Open() As Expressview.frmMain
        Dim login As New Expressview.frmLogin
        login.Show()
        login.Close()
        Expressview.LoginID = "admin"
        Expressview.LoginUser = "Administrator"
        Expressview.LoginUAF = "511"
        For i As Integer = 0 To Expressview.MaxChannel - 1
            Expressview.UCam(i) = True
        Next
        Dim f As New Expressview.frmMain
        f.Show()
        Activate(f)
        Assert.True(Pump(Function() f.cboCamera.Enabled, 20000))
        Return f
    End Function

    ''' <summary>Activated, raised as the window system would (Xvfb has no window manager).</summary>
    Public Sub Activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Stops what a test's main window started (recording, cameras, timers) and hides it; the settings
    ''' are left without cameras, so a main window that another test opens connects none.
    ''' </summary>
    Public Sub Close(ByVal f As Expressview.frmMain)
        Settings({}, {})
        If f Is Nothing Then Return
        Expressview.RecFlag = ""
        Expressview.VDisconnectAll()
        Pump(Function() False, 300)
        For Each c As Object In Field(Of ComponentModel.IContainer)(f, "components").Components
            If TypeOf c Is Timer Then CType(c, Timer).Stop()
        Next
        f.Hide()
    End Sub

    ''' <summary>A camera at 127.0.0.1:port: it takes each connection and hangs up, so web requests to it end at once.</summary>
    Public Function Camera(ByVal port As Integer) As Net.Sockets.TcpListener
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        Dim answer As AsyncCallback = Nothing
        answer = Sub(ar)
                     Try
                         listener.EndAcceptTcpClient(ar).Close()
                         listener.BeginAcceptTcpClient(answer, Nothing)
                     Catch ex As ObjectDisposedException
                     End Try
                 End Sub
        listener.Start()
        listener.BeginAcceptTcpClient(answer, Nothing)
        Return listener
    End Function

    Public Function Field(Of T)(ByVal f As Expressview.frmMain, ByVal name As String) As T
        Return CType(GetType(Expressview.frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>A click as the control raises it (some toolbar buttons lie outside the window under Mono).</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Sub MouseClick(ByVal c As Control)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Runs act once on the first visible form of type T, from a timer, so also inside a modal loop.</summary>
    Public Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each w As Form In New ArrayList(Application.OpenForms)
                                    If TypeOf w Is T AndAlso w.Visible Then
                                        tm.Dispose()
                                        act(CType(w, T))
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>In Mono's save dialog of d, once shown: picks file type index, types name and presses Save; keeps the file name.</summary>
    Public Sub WhenFileDialog(ByVal d As SaveFileDialog, ByVal index As Integer, ByVal name As String, ByVal saved As List(Of String))
        Dim part = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
        Dim tm As New Timer With {.Interval = 100}
        Dim ticks As Integer = 0
        ' The file type is chosen first; the name and Save come five ticks later, once the dialog
        ' has refilled its file list (closing it while it does can deadlock Mono's dialog).
        AddHandler tm.Tick, Sub()
                                Dim form As Form = GetType(CommonDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                                If form Is Nothing OrElse Not form.Visible Then Return
                                ticks += 1
                                If ticks = 1 Then CType(part("fileTypeComboBox"), ComboBox).SelectedIndex = index
                                If ticks < 6 Then Return
                                tm.Dispose()
                                CType(part("fileNameComboBox"), ComboBox).Text = name
                                CType(part("openSaveButton"), Button).PerformClick()
                                saved.Add(d.FileName)
                            End Sub
        tm.Start()
    End Sub

End Module
