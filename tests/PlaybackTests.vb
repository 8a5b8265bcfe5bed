''' <summary>
''' Expressplay's jobs on recordings indexed in DiskInfo: started from Expressview, found by the hour
''' grid or the event list, played, and a frame captured for image processing.
''' </summary>
Public Class PlaybackTests
    Implements IDisposable

    Private ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/ExpressViewLite"
    ''' <summary>The recordings' evening: they begin at 22:xx and 23:xx.</summary>
    Private Shared ReadOnly Night As New Date(2025, 3, 9, 22, 0, 0)
    Private Main As Global.Playback.frmPlayback

    ''' <summary>The playback window is closed, so the next test starts alone.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Main IsNot Nothing Then Main.Dispose()
    End Sub

    ''' <summary>
    ''' A fresh index, through the program's own AccessDB: camera 1 continuous at 22:10 and 23:05 and
    ''' motion at 22:20, camera 2 motion at 22:30, 3 continuous at 23:40, 4 continuous at 22:15, 5
    ''' motion at 23:50, and camera 1 a day earlier. Each recording is a real file of its own.
    ''' </summary>
    Private Sub Recordings()
        Directory.CreateDirectory(DBPath & "/rec")
        File.Copy(OutDir & "/Expressview.mdb", DBPath & "/Expressview.mdb", True)
        Dim db As New Global.Playback.AccessDB(DBPath & "\Expressview.mdb", "")
        ' Camera, type (0 continuous, 1 motion), minutes after 22:00.
        Dim r() As Integer = {1, 0, 10, 1, 1, 20, 1, 0, 65, 2, 1, 30, 3, 0, 100, 4, 0, 15, 5, 1, 110, 1, 0, -720}
        For i As Integer = 0 To r.Length - 1 Step 3
            Dim cmd As New OleDb.OleDbCommand
            cmd.Parameters.AddWithValue("FileName", Recording(r(i), r(i + 2)))
            cmd.Parameters.AddWithValue("CamID", r(i))
            cmd.Parameters.AddWithValue("Begin", Night.AddMinutes(r(i + 2)))
            cmd.Parameters.AddWithValue("End", Night.AddMinutes(r(i + 2) + 1))
            cmd.Parameters.AddWithValue("Type", r(i + 1))
            File.WriteAllBytes(Recording(r(i), r(i + 2)), New Byte(1023) {})
            db.ExecuteCmd("insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values (?,?,?,?,20,?)", cmd.Parameters)
        Next
        db.CloseDB()
    End Sub

    Private Function Recording(ByVal cam As Integer, ByVal minutes As Integer) As String
        Return DBPath & "/rec/cam" & cam & "_" & Night.AddMinutes(minutes).ToString("ddHHmm") & ".avi"
    End Function

    ''' <summary>Opens Expressplay's window as started with this login id on its command line.</summary>
    Private Function Open(ByVal id As String) As Global.Playback.frmPlayback
        Recordings()
        ' My.Application hands the window its command line; it is set here as the runtime sets it for "Expressplay.exe id".
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Global.Playback.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)({id}))
        Main = New Global.Playback.frmPlayback
        Main.Show()
        Return Main
    End Function

    ''' <summary>A click on one of the window's picture buttons, which a user can click only while it is enabled.</summary>
    Private Sub Click(ByVal button As Control)
        Assert.True(button.Enabled, button.Name & " is disabled")
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    ''' <summary>Raises a control's event as a user's mouse or slider would (OnMouseUp, OnScroll).</summary>
    Private Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Clicks opener, and once the modal dialog T it opens is shown, works it with act; a failure in act closes the dialog and is thrown here.</summary>
    Private Sub InDialog(Of T As Form)(ByVal opener As Control, ByVal act As Action(Of T), Optional ByVal title As String = Nothing)
        Dim failed As Exception = Nothing, seen As Boolean = False
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In New ArrayList(Application.OpenForms)
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (title Is Nothing OrElse f.Text = title) Then
                                        tm.Stop()
                                        seen = True
                                        Try
                                            act(DirectCast(f, T))
                                        Catch ex As Exception
                                            failed = ex
                                            f.Close()
                                        End Try
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        If TypeOf opener Is Button Then DirectCast(opener, Button).PerformClick() Else Click(opener)
        tm.Dispose()
        Assert.True(seen, If(title, GetType(T).Name) & " was not shown")
        If failed IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failed).Throw()
    End Sub

    ''' <summary>Sets a search dialog's span: begin date and time, end date and time.</summary>
    Private Sub Span(ByVal bd As DateTimePicker, ByVal bt As DateTimePicker, ByVal ed As DateTimePicker, ByVal et As DateTimePicker, ByVal b As Date, ByVal e As Date)
        bd.Value = b : bt.Value = b : ed.Value = e : et.Value = e
    End Sub

    ''' <summary>Searches this evening in Advanced Search, checks these cameras as a user clicks them, and plays them.</summary>
    Private Sub SearchAndPlay(ByVal ParamArray cams() As Integer)
        InDialog(Of Global.Playback.frmSearch)(Main.cmdSearch,
            Sub(f)
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.cmdSearch.PerformClick()
                Check(f, cams)
                f.cmdPlay.PerformClick()
            End Sub)
    End Sub

    ''' <summary>Checks these cameras in the search's list as a user clicks them.</summary>
    Private Sub Check(ByVal f As Global.Playback.frmSearch, ByVal cams() As Integer)
        For Each c As Integer In cams
            f.CamList.SelectedIndex = f.CamList.Items.IndexOf("Camera " & c)
            f.CamList.SetItemChecked(f.CamList.SelectedIndex, True)
            Raise(f.CamList, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Next
    End Sub

    <Fact>
    Public Sub AdvancedSearchMarksTheHoursAndPlaysOneOrFourCameras()
        Open("admin")
        Dim grid As New List(Of String), listed As New List(Of String)
        InDialog(Of Global.Playback.frmSearch)(Main.cmdSearch,
            Sub(f)
                Shown.Clear()
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night.AddHours(1), Night)
                f.cmdSearch.PerformClick()
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(86401))
                f.cmdSearch.PerformClick()
                Assert.Equal(New String() {"Search rule error", "Search rule error"}, Shown.ToArray())
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.cmdSearch.PerformClick()
                ' Each hour cell's tag: 0 nothing, 1 continuous, 2 motion, 3 both.
                For Each row As DataGridViewRow In f.ListView.Rows
                    grid.Add(row.Cells(0).Value & ":" & row.Cells(1).Tag & row.Cells(2).Tag)
                Next
                For Each item As Object In f.CamList.Items
                    listed.Add(item)
                Next
                Check(f, {1})
                f.cmdPlay.PerformClick()
            End Sub)
        Assert.Equal(New String() {"1:31", "2:20", "3:01", "4:10", "5:02"}, grid.ToArray())
        Assert.Equal(New String() {"Camera 1", "Camera 2", "Camera 3", "Camera 4", "Camera 5"}, listed.ToArray())
        ' One camera: its three recordings of the evening, in a player in the middle, paused on the first frame.
        Assert.Equal(New String() {Recording(1, 10), Recording(1, 20), Recording(1, 65)}, Main.PBList(0).Items.Cast(Of String).ToArray())
        Assert.True(Main.WMP(0).Visible And Not Main.WMP(1).Visible)
        Assert.True(Pump(Function() Main.WMP(0).playState = WMPLib.WMPPlayState.wmppsPaused))
        Assert.Equal(Recording(1, 10), Main.WMP(0).URL)
        Assert.True(Main.cmdZoomin.Enabled And Main.cmdImageprocess.Enabled)

        ' Four cameras, and a fifth is refused: one player each in a 2 x 2 grid.
        InDialog(Of Global.Playback.frmSearch)(Main.cmdSearch,
            Sub(f)
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.cmdSearch.PerformClick()
                Shown.Clear()
                Check(f, {2, 3, 4, 5, 1})
                Assert.Equal("The maximum of playback channels are 4.", Shown.Single())
                Assert.Equal("4", f.labCount.Text)
                f.cmdPlay.PerformClick()
            End Sub)
        Dim players As New List(Of String)
        For i As Integer = 0 To 3
            players.Add(Main.WMP(i).Left & "," & Main.WMP(i).Top & " " & Path.GetFileName(Main.WMP(i).URL))
        Next
        Assert.Equal(New String() {"7,7 cam2_092230.avi", "443,7 cam3_092340.avi", "7,303 cam4_092215.avi", "443,303 cam5_092350.avi"}, players.ToArray())
        Assert.False(Main.cmdZoomin.Enabled Or Main.cmdImageprocess.Enabled)
    End Sub

    <Fact>
    Public Sub TransportButtonsDriveThePlayer()
        Open("admin")
        SearchAndPlay(1)
        Dim wmp = Main.WMP(0)
        Assert.True(Pump(Function() wmp.playState = WMPLib.WMPPlayState.wmppsPaused))
        Click(Main.cmdPlay)
        Assert.True(Pump(Function() wmp.Ctlcontrols.currentPosition > 0.3))
        Assert.Equal("Playing", Main.labStatus.Text)

        Click(Main.cmdPause)
        Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, wmp.playState)
        Assert.Equal("Pause", Main.labStatus.Text)
        Click(Main.cmdFirst)
        Assert.Equal(0.0, wmp.Ctlcontrols.currentPosition)
        Click(Main.cmdNext)
        Click(Main.cmdNext)
        Click(Main.cmdPrev)
        Assert.Equal(1.0, wmp.Ctlcontrols.currentPosition)
        Click(Main.cmdLast)
        Assert.Equal(10 - 1.1, wmp.Ctlcontrols.currentPosition, 3)
        Click(Main.cmdFirst)

        Click(Main.cmdSpeeddown)
        Assert.Equal("1/2", Main.labSpeed.Text)
        Click(Main.cmdSpeedup)
        Click(Main.cmdSpeedup)
        Assert.Equal("x 2", Main.labSpeed.Text)
        Click(Main.cmdPause)
        Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, wmp.playState)
        Assert.Equal(2.0, wmp.settings.rate)

        ' Stop: back to the first frame, paused, ready to play again.
        Click(Main.cmdStop)
        Assert.True(Pump(Function() wmp.playState = WMPLib.WMPPlayState.wmppsPaused And wmp.Ctlcontrols.currentPosition = 0))
        Assert.True(Main.cmdPlay.Enabled And Not Main.cmdPause.Enabled)

        Click(Main.cmdZoomin)
        Click(Main.cmdZoomin)
        Assert.Equal(New Size(610, 414), wmp.Size)
        Click(Main.cmdZoomout)
        Assert.Equal(New Size(520, 352), wmp.Size)
    End Sub

    <Fact>
    Public Sub EventListFindsByCameraTypeAndTimeAndPlaysTheChosenFile()
        Open("admin")
        SearchAndPlay(2)
        Dim rows As New List(Of String)
        InDialog(Of Global.Playback.frmEventlist)(Main.cmdList,
            Sub(f)
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.pnlCamera.Controls.OfType(Of CheckBox).First(Function(c) c.Text = "1").Checked = True
                f.chkMotion.Checked = False
                f.cmdSearch.PerformClick()
                For Each item As ListViewItem In f.CameraList.Items
                    rows.Add(item.Text & " " & item.SubItems(1).Text & " " & item.SubItems(2).Text)
                Next
                f.CameraList.Items(1).Selected = True
                f.cmdPlay.PerformClick()
            End Sub)
        Assert.Equal(New String() {"1 2025/03/09 22:10:00 Round-the-Clock", "1 2025/03/09 23:05:00 Round-the-Clock"}, rows.ToArray())
        Assert.True(Main.WMP1.Visible)
        Assert.Equal(Recording(1, 65), Main.WMP1.URL)
        Assert.True(Pump(Function() Main.WMP1.playState = WMPLib.WMPPlayState.wmppsPaused))
        Click(Main.cmdPlay)
        Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, Main.WMP1.playState)
        ' A search after it plays only what it found, not camera 2 of the search before.
        SearchAndPlay(1)
        Assert.Equal(3, Main.PBList(0).Items.Count)
    End Sub

    <Fact>
    Public Sub UserFindsOnlyTheCamerasOfItsBits()
        Directory.CreateDirectory(DBPath)
        Dim usr As String = DBPath & "\udat.usr"
        Expressview.IniFile.WriteIni(usr, "User", "Count", "1")
        Expressview.IniFile.WriteIni(usr, "U0", "UID", "carol")
        Expressview.IniFile.WriteIni(usr, "U0", "RCAM1", "10")
        For i As Integer = 2 To 4
            Expressview.IniFile.WriteIni(usr, "U0", "RCAM" & i, "0")
        Next
        Open("carol")
        Dim listed As New List(Of String)
        InDialog(Of Global.Playback.frmSearch)(Main.cmdSearch,
            Sub(f)
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.cmdSearch.PerformClick()
                listed.AddRange(f.CamList.Items.Cast(Of String))
                f.cmdCancel.PerformClick()
            End Sub)
        InDialog(Of Global.Playback.frmEventlist)(Main.cmdList,
            Sub(f)
                Span(f.DTP_BD, f.DTP_BT, f.DTP_ED, f.DTP_ET, Night, Night.AddSeconds(7199))
                f.cmdSearch.PerformClick()
                For Each item As ListViewItem In f.CameraList.Items
                    listed.Add(item.Text)
                Next
                f.cmdCancel.PerformClick()
            End Sub)
        Assert.Equal(New String() {"Camera 2", "Camera 4", "4", "2"}, listed.ToArray())
    End Sub

    <Fact>
    Public Sub ImageProcessingWorksOnTheCaptureAndSavesIt()
        Open("admin")
        SearchAndPlay(1)
        Dim saveTo As String = DBPath & "/saved"
        Directory.CreateDirectory(saveTo)
        Dim labels As New List(Of String)
        InDialog(Of Global.Playback.frmPBSnapshot)(Main.cmdImageprocess,
            Sub(f)
                Dim capture As Bitmap = f.picSnapshot.Image
                Assert.Equal(Main.WMP(0).Size, capture.Size)
                f.TrackBar1.Value = 150
                Raise(f.TrackBar1, "OnScroll", EventArgs.Empty)
                f.TrackBar2.Value = 150
                Raise(f.TrackBar2, "OnScroll", EventArgs.Empty)
                labels.Add(f.Label4.Text & " " & f.Label5.Text)
                Assert.NotEqual(capture.GetPixel(20, 20), DirectCast(f.PictureBox1.Image, Bitmap).GetPixel(20, 20))
                f.cmdGray.PerformClick()
                f.cmdSharpness.PerformClick()
                f.cmdSoft.PerformClick()
                labels.Add(f.labSharpness.Text & " " & f.labSoften.Text)
                f.cmdReset.PerformClick()
                Assert.Same(capture, f.PictureBox1.Image)
                labels.Add(f.Label4.Text & " " & f.Label5.Text)
                ' No printer exists here: the print dialog opens on the picture and is cancelled.
                InDialog(Of Form)(f.cmdPrint, Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick(), "Print")
                f.FolderBrowserDialog1.SelectedPath = saveTo
                InDialog(Of Form)(f.cmdDownload, Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick(), "Browse For Folder")
            End Sub)
        Assert.Equal(New String() {"50 50", "100% 100%", "0 0"}, labels.ToArray())
        Assert.Single(Directory.GetFiles(saveTo, "PB*.JPG"))
        Directory.Delete(OutDir & "/Snapshot", True)
    End Sub

    <Fact>
    Public Sub StartedFromExpressviewOnceAndNeverWithoutALogin()
        Dim login As New Expressview.frmLogin
        login.Show()
        Pump(Function() login.ContainsFocus, 1000)
        Expressview.IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        login.txtID.Text = "admin"
        login.txtPWD.Text = "pw"
        login.cmdOK.PerformClick()
        Dim fm = Global.Expressview.My.MyProject.Forms.frmMain
        Try
            ' Under Mono every program's process is named mono-sgen, so FindProc and PrevInstanceCheck
            ' find no other; the second start is refused by My.Application's single instance.
            Click(fm.cmdPlayBack)
            Assert.True(Pump(Function() Playing().Length = 1, 10000))
            Assert.True(WindowUp(Process.GetProcessById(Playing()(0))))
            Click(fm.cmdPlayBack)
            Dim again = Mono("Expressplay.exe admin")
            Assert.True(Pump(Function() again.HasExited And Playing().Length = 1, 20000))
            Dim first = Process.GetProcessById(Playing()(0))
            first.Kill()
            first.WaitForExit()
            Dim bare = Mono("Expressplay.exe")
            Assert.True(Pump(Function() bare.HasExited, 20000))
        Finally
            fm.Hide()
            For Each id As Integer In Playing()
                Process.GetProcessById(id).Kill()
            Next
        End Try
    End Sub

    ''' <summary>The Expressplay processes started from here.</summary>
    Private Function Playing() As Integer()
        Dim p = Process.Start(New ProcessStartInfo("pgrep", "-P " & Process.GetCurrentProcess().Id & " -f Expressplay.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim ids As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return ids.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(id) CInt(id)).ToArray()
    End Function

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim p = Mono("Expressplay.exe admin")
        Try
            Assert.True(WindowUp(p, "mousemove --window %1 20 20 click 1"))
            Assert.True(Pump(Function() p.HasExited, 20000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    Private Function Mono(ByVal args As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", args) With {.WorkingDirectory = OutDir, .UseShellExecute = False})
    End Function

    ''' <summary>Waits until the program's window is shown, then does what xdotool is told to it.</summary>
    Private Function WindowUp(ByVal p As Process, Optional ByVal todo As String = "") As Boolean
        Dim x = Process.Start(New ProcessStartInfo("xdotool", "search --sync --onlyvisible --pid " & p.Id & " --name ^Playback$ " & todo) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        WindowUp = Pump(Function() x.HasExited, 20000)
        If Not x.HasExited Then x.Kill()
    End Function

End Class
