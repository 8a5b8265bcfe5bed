''' <summary>
''' What the settings, schedule and alarm tests share: frmMain after an admin login, the settings
''' window opened as frmMain opens it, events raised on controls as a click raises them, and
''' cameras on 127.0.0.1.
''' </summary>
Friend Module Setup

    ''' <summary>
    ''' Written with backslashes, as the program builds its own paths. The saved paths are compared
    ''' with it as text, for example Path0 in the locations test.
    ''' </summary>
    Public ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\ExpressViewLite"

    Public Function Main() As Expressview.frmMain
        ' The program's default instance of frmMain, so every test drives the same main window.
        Return Global.Expressview.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>A file the program keeps in DBPath, named after the product as the program names it.</summary>
    Public Function Saved(ByVal ext As String) As String
        ' For example, Saved(".ini") holds the cameras and locations, and Saved(".smt") holds the
        ' mail settings.
        Return Setup.DBPath & "\" & Application.ProductName & ext
    End Function

    ''' <summary>
    ''' Logs in as admin as LoginTests does. frmMain's Activated is then raised as a window manager
    ''' would raise it (Xvfb has none): it enables the record and schedule buttons.
    ''' </summary>
    Public Sub Admin()
        Directory.CreateDirectory(Setup.DBPath)
        ' Writing the admin's EnCrypt'ed password first means "pw" always logs in, whatever
        ' password an earlier test's OK saved.
        Expressview.IniFile.WriteIni(Setup.DBPath & "\ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        LogIn("admin", "pw")
        Raise(Main(), "OnActivated", EventArgs.Empty)
    End Sub

    Public Sub LogIn(ByVal id As String, ByVal pwd As String)
        Dim f As New Expressview.frmLogin
        f.Show()
        ' Gives the login window up to 1000 ms to take focus before typing. Pump's result is not
        ' checked, so typing goes ahead either way.
        Pump(Function() f.ContainsFocus, 1000)
        f.txtID.Text = id
        f.txtPWD.Text = pwd
        f.cmdOK.PerformClick()
        ' The form is closed whatever the outcome. Callers see the result through LoginID,
        ' LoginUAF and UCam.
        f.Close()
    End Sub

    ''' <summary>Raises an event through the control's On... method, as the mouse or the window system raises it.</summary>
    Public Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        ' The method is looked up on the control's runtime type, so inherited protected On...
        ' methods are found. A name that is not found gives Nothing, and the Invoke then throws
        ' NullReferenceException. An exception inside the handler comes back wrapped in
        ' TargetInvocationException.
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Public Sub Mouse(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        ' Left button, one click, no wheel turn.
        Raise(c, name, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Selects row i of a list and clicks it.</summary>
    Public Sub Pick(ByVal list As ListView, ByVal i As Integer)
        ' Clearing first makes row i the only selection, so a handler that reads the selection
        ' sees that row. The row is chosen by Selected, not by the point (1,1).
        list.SelectedItems.Clear()
        list.Items(i).Selected = True
        Mouse(list, "OnMouseClick", 1, 1)
    End Sub

    Public Function Cells(ByVal row As ListViewItem) As String()
        ' SubItems(0) is the row's own Text, so the array starts with the first column.
        Return row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    ''' <summary>
    ''' Opens the settings with frmMain's button, modal as the program opens them. script runs in
    ''' the shown window and ends it with OK or Cancel (Cancel when it does not); frmMain has then
    ''' applied what was saved. A failure inside script is thrown here.
    ''' </summary>
    Public Sub Configure(ByVal script As Action(Of Expressview.frmConfig))
        ' The settings window is modal: the Raise below blocks inside it, and only this timer's
        ' Tick can reach the form. The Tick runs inside that window's message loop. failed carries
        ' an exception out of that loop, and ExceptionDispatchInfo rethrows it with its original
        ' stack.
        Dim failed As Exception = Nothing
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' Only a frmConfig that is already shown is taken, so the timer
                                   ' keeps ticking until the window is up.
                                   Dim f = Application.OpenForms.OfType(Of Expressview.frmConfig)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   ' The timer stops before the script runs, so the script runs
                                   ' once even while its own clicks open further modal boxes.
                                   t.Stop()
                                   Try
                                       script(f)
                                   Catch ex As Exception
                                       failed = ex
                                   End Try
                                   ' A script that ended without OK or Cancel would leave the
                                   ' modal window open and the Raise below blocked, so Cancel
                                   ' closes it.
                                   If f.Visible Then f.cmdCancel.PerformClick()
                               End Sub
            t.Start()
            Raise(Main().cmdConfig, "OnClick", EventArgs.Empty)
        End Using
        ' The rethrow happens only after the window is closed and the timer is disposed.
        If failed IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failed).Throw()
    End Sub

    ''' <summary>Adds a camera on the Device tab: address and port typed, Detect, name, Add to list.</summary>
    Public Sub AddCamera(ByVal f As Expressview.frmConfig, ByVal port As Integer, ByVal name As String)
        f.TabControl1.SelectedIndex = 0
        f.cmdAddCam.PerformClick()
        f.txtIP.Text = "127.0.0.1"
        f.txtWeb.Text = CStr(port)
        ' Detect reads the FakeCamera's HTTP answer. Without a Detect after the address is typed,
        ' Add to list stays disabled.
        f.cmdDetect.PerformClick()
        f.txtCamname.Text = name
        f.cmdSaveCam.PerformClick()
    End Sub

    ''' <summary>Removes every camera on the Device tab, the last first.</summary>
    Public Sub RemoveCameras(ByVal f As Expressview.frmConfig)
        f.TabControl1.SelectedIndex = 0
        ' Goes from the end because removing a camera before the last only blanks its row, while
        ' removing the last deletes it. Each removal from the end therefore shortens the list.
        For i As Integer = f.CameraList.Items.Count - 1 To 0 Step -1
            Pick(f.CameraList, i)
            f.cmdRemoveCam.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Removes every camera and saves, so frmMain disconnects them. An admin login comes first: OK
    ''' saves the login's password as the admin's.
    ''' </summary>
    Public Sub Reset()
        ' The login comes first: OK saves the logged-in password as the admin's, and Admin makes
        ' it "pw" again.
        Admin()
        Configure(Sub(f)
                      RemoveCameras(f)
                      f.cmdOK.PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Camera i's box on the Schedule tab.</summary>
    Public Function JobBox(ByVal f As Expressview.frmConfig, ByVal i As Integer) As CheckBox
        ' The box is found by its Name, CStr(i), with i counted from 0. A name that is not there
        ' gives Nothing.
        Return f.GrdCameraCheck.Controls(CStr(i))
    End Function

    ''' <summary>Camera i's box on the Security tab.</summary>
    Public Function UserBox(ByVal f As Expressview.frmConfig, ByVal i As Integer) As CheckBox
        Return f.grdCamList.Controls(CStr(i))
    End Function

    ''' <summary>Adds an event rule on the Event tab for the camera at index cam of its list.</summary>
    Public Sub AddRule(ByVal f As Expressview.frmConfig, ByVal cam As Integer, ByVal condition As RadioButton, ByVal mail As Boolean, ByVal sound As String, ByVal remark As String)
        ' cam is an index into cboEventCam's items, 0 for the first camera. An empty sound leaves
        ' Play sound unchecked and the sound selection as it was.
        f.TabControl1.SelectedIndex = 4
        f.cmdAddEvent.PerformClick()
        f.cboEventCam.SelectedIndex = cam
        condition.Checked = True
        f.chkSendMail.Checked = mail
        f.chkPlaySound.Checked = sound <> ""
        If sound <> "" Then f.cboWav.SelectedItem = sound
        f.txtAlarmRemark.Text = remark
        f.cmdSaveEvent.PerformClick()
    End Sub

    Public Function Ini(ByVal file As String, ByVal section As String, ParamArray keys As String()) As String()
        ' One ReadIni for each key, in the order given, so several keys compare in one
        ' Assert.Equal.
        Return keys.Select(Function(k) Expressview.IniFile.ReadIni(file, section, k)).ToArray()
    End Function

End Module

''' <summary>
''' A camera on 127.0.0.1: answers Detect's HTTP request with its model name and counts the
''' connections that send nothing (the camera SDK's connect).
''' </summary>
Friend Class FakeCamera
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public Connects As Integer
    Private ReadOnly Listener As TcpListener

    ''' <summary>
    ''' ReuseAddress lets tests bind the same fixed ports one after another. The serving thread is a
    ''' background thread that ends when Dispose stops the listener.
    ''' </summary>
    Public Sub New(ByVal port As Integer)
        Me.Port = port
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>
    ''' The first read of each connection decides what it is. A client that closes without sending
    ''' reads 0 bytes and counts as a connect. One that sends anything gets the fixed HTTP answer. A
    ''' client that neither sends nor closes within 3 s makes Read throw and is dropped uncounted.
    ''' </summary>
    Private Sub Serve()
        Do
            Dim client As TcpClient
            Try
                client = Listener.AcceptTcpClient()
            Catch ex As Exception
                Return
            End Try
            Try
                client.ReceiveTimeout = 3000
                Using s = client.GetStream()
                    Dim buf(4095) As Byte
                    If s.Read(buf, 0, buf.Length) = 0 Then
                        ' Interlocked, because the test's thread reads Connects while this thread
                        ' raises it.
                        Threading.Interlocked.Increment(Connects)
                    Else
                        ' An HTTP/1.0 answer without Content-Length: closing the connection ends
                        ' the body. Detect takes the model from ModelName.
                        Dim b = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & "ModelName=TESTCAM" & vbCrLf & "X=1" & vbCrLf)
                        s.Write(b, 0, b.Length)
                    End If
                End Using
            Catch ex As Exception
            Finally
                client.Close()
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub

End Class

Public Class ConfigTests
    Implements IDisposable

    Public Sub New()
        Admin()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reset()
        Main().Hide()
    End Sub

    <Fact>
    Public Sub SearchFindsTheResponderAndItsRowIsAdded()
        ' The program sends its camera search to SearchAddr, here the loopback address where
        ' CamResponder listens.
        Expressview.IniFile.WriteIni(Saved(".ini"), "Host", "SearchAddr", "127.0.0.1")
        ' Runs CamResponder under mono from OutDir. The arguments 8081 and TESTCAM become the
        ' reply's HTTP port and model name.
        Dim responder = Process.Start(New ProcessStartInfo("mono", "CamResponder.exe 8081 TESTCAM") With {.WorkingDirectory = OutDir, .UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The responder writes its first line only after its UDP socket is bound, so reading
            ' that line waits until it can answer.
            responder.StandardOutput.ReadLine()
            Configure(Sub(f)
                          RemoveCameras(f)
                          f.cmdAddCam.PerformClick()
                          f.cmdSearchCam.PerformClick()
                          Assert.Equal(1, f.FinderList.Items.Count)
                          Dim found = Cells(f.FinderList.Items(0))
                          ' The model field is 32 zero-padded bytes, hence the NULs trimmed off
                          ' found(2). The MAC and RTSP port 554 are the values CamResponder puts
                          ' in its reply. Column 3 is not checked.
                          Assert.Equal({"127.0.0.1", "8081", "TESTCAM", "00:11:22:33:44:55", "554"}, {found(0), found(1), found(2).TrimEnd(Chr(0)), found(4), found(5)})
                          Pick(f.FinderList, 0)
                          ' An address typed over the found one is not saved: Add to list waits for Detect again.
                          f.txtIP.Text = ""
                          Assert.False(f.cmdSaveCam.Enabled)
                          ' Picking the found row again fills the boxes from the search result,
                          ' and this time Add to list is allowed without Detect.
                          Pick(f.FinderList, 0)
                          f.txtCamname.Text = "FrontDoor"
                          f.cmdSaveCam.PerformClick()
                          Dim row = Cells(f.CameraList.Items(0))
                          ' Cameras are numbered from 1, so the first saved row is Camera1,
                          ' followed by the name, the address and the HTTP port.
                          Assert.Equal({"Camera1", "FrontDoor", "127.0.0.1", "8081"}, row.Take(4))
                          Assert.StartsWith("TESTCAM", row(4))
                          ' Column 4 is the model with "-CS" added. The rest of the row must match
                          ' these saved values exactly.
                          Assert.Equal({"-CS", "554", "admin", "admin", "0", "1", "1", "1", "0"}, {Right(row(4), 3)}.Concat(row.Skip(5)))
                          Assert.True(f.CameraList.Items(0).Checked)
                          ' The camera's RecordList row starts from the defaults: number 1,
                          ' Round-The-Clock, sense 5, mask No, colour &H33CCFF, mode 1 and FStr as
                          ' the mask text.
                          Assert.Equal({"1", "FrontDoor", "Round-The-Clock", "5", "No", "&H33CCFF", "1", Expressview.FStr}, Cells(f.RecordList.Items(0)))
                      End Sub)
        Finally
            ' In Finally so that a failed assertion still stops the responder, which otherwise
            ' runs until it is stopped.
            responder.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub DetectAndPreviewReachTheCameraAtItsAddress()
        ' 18101 is reused by several tests. Each disposes its FakeCamera, and ReuseAddress lets
        ' the next one bind the port again.
        Using cam As New FakeCamera(18101)
            Configure(Sub(f)
                          f.cmdAddCam.PerformClick()
                          f.txtIP.Text = "999.1.1.1"
                          f.txtWeb.Text = CStr(cam.Port)
                          Shown.Clear()
                          f.cmdDetect.PerformClick()
                          ' 999 cannot be an IPv4 byte, so Detect refuses the address. The
                          ' assertion also means that exactly one message was shown.
                          Assert.Equal({"Bad ip address!"}, Shown)
                          f.txtIP.Text = "127.0.0.1"
                          f.cmdDetect.PerformClick()
                          Assert.Equal("TESTCAM", f.labModel.Text)
                          Assert.True(f.cmdSaveCam.Enabled)
                          f.cmdPreView.PerformClick()
                          ' Tag "Connect" with the text "Hide View" marks a running preview, and
                          ' the FakeCamera counts its connect.
                          Assert.Equal({"Connect", "Hide View"}, {CStr(f.cmdPreView.Tag), f.cmdPreView.Text})
                          Assert.True(Pump(Function() cam.Connects = 1))
                          ' The second click hides the preview. The third, once the camera is
                          ' gone, must end in "Cannot Connect" with the Tag emptied.
                          f.cmdPreView.PerformClick()
                          cam.Dispose()
                          Shown.Clear()
                          f.cmdPreView.PerformClick()
                          Assert.True(Pump(Function() Shown.Contains("Cannot Connect")))
                          Assert.Equal("", CStr(f.cmdPreView.Tag))
                      End Sub)
        End Using
    End Sub
    <Fact>
    Public Sub CamerasAreEditedEnabledDisabledAndRemoved()
        Using cam1 As New FakeCamera(18101), cam2 As New FakeCamera(18102), cam3 As New FakeCamera(18103)
            Configure(Sub(f)
                          RemoveCameras(f)
                          AddCamera(f, cam1.Port, "Door")
                          AddCamera(f, cam2.Port, "Yard")
                          ' The third camera has no name, so its removal question falls back to
                          ' address:port.
                          AddCamera(f, cam3.Port, "")
                          Pick(f.CameraList, 0)
                          f.txtCamname.Text = "Lobby"
                          f.cmdSaveCam.PerformClick()
                          ' Renaming in the camera list renames the camera's RecordList row too.
                          Assert.Equal({"Lobby", "Lobby"}, {f.CameraList.Items(0).SubItems(1).Text, f.RecordList.Items(0).SubItems(1).Text})

                          ' Disable all unchecks every camera and disables its Schedule and
                          ' Security boxes. Enable all turns all three back on.
                          f.cmdDisableAll.PerformClick()
                          For i As Integer = 0 To 2
                              Assert.False(f.CameraList.Items(i).Checked Or JobBox(f, i).Enabled Or UserBox(f, i).Enabled)
                          Next
                          f.cmdEnableAll.PerformClick()
                          For i As Integer = 0 To 2
                              Assert.True(f.CameraList.Items(i).Checked And JobBox(f, i).Enabled And UserBox(f, i).Enabled)
                          Next

                          ' A camera before the last is blanked, so the later ones keep their numbers.
                          Shown.Clear()
                          Pick(f.CameraList, 0)
                          f.cmdRemoveCam.PerformClick()
                          Assert.Equal({"Remove Camera1 [Lobby] ?"}, Shown)
                          ' The blanked row keeps its number Camera1 but loses its name, address
                          ' and port. RecordList drops its row, leaving cameras 2 and 3.
                          Assert.Equal({"Camera1", "", "", ""}, Cells(f.CameraList.Items(0)).Take(4))
                          Assert.False(f.CameraList.Items(0).Checked Or JobBox(f, 0).Visible)
                          Assert.Equal({"2", "3"}, f.RecordList.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text))
                          ' The last one goes; one without a name is asked for by its address.
                          Shown.Clear()
                          Pick(f.CameraList, 2)
                          f.cmdRemoveCam.PerformClick()
                          Assert.Equal({"Remove Camera3 [127.0.0.1:18103] ?"}, Shown)
                          ' Removing the last camera deletes its row, so two rows stay, the blank
                          ' first one among them.
                          Assert.Equal(2, f.CameraList.Items.Count)
                          Assert.Equal({"2"}, f.RecordList.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text))
                      End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub RecordModeAndMotionMaskAreSetPerCameraAndForAll()
        Using cam1 As New FakeCamera(18101), cam2 As New FakeCamera(18102)
            Configure(Sub(f)
                          RemoveCameras(f)
                          AddCamera(f, cam1.Port, "Door")
                          AddCamera(f, cam2.Port, "Yard")
                          ' Tab index 1 holds the per-camera recording settings in RecordList.
                          f.TabControl1.SelectedIndex = 1
                          Dim rows = f.RecordList.Items
                          Pick(f.RecordList, 0)
                          f.RBRec0.PerformClick()
                          ' RBRec0 changes only the picked row: row 1 keeps Round-The-Clock, mode
                          ' 1.
                          Assert.Equal({"Monitor only, not record", "0", "Round-The-Clock", "1"}, {rows(0).SubItems(2).Text, rows(0).SubItems(6).Text, rows(1).SubItems(2).Text, rows(1).SubItems(6).Text})
                          f.RBRec2.PerformClick()
                          ' cmdApplyRec copies the picked row's mode, here Motion Detection (2),
                          ' to every row.
                          f.cmdApplyRec.PerformClick()
                          For Each r As ListViewItem In rows
                              Assert.Equal({"Motion Detection", "2"}, {r.SubItems(2).Text, r.SubItems(6).Text})
                          Next

                          ' A drag from (20,20) to (120,80) clears the cells of rows 1-6, columns 1-10 (11 x 12 px each).
                          f.cmdRemoveMask.PerformClick()
                          Mouse(f.picMaskView, "OnMouseDown", 20, 20)
                          Mouse(f.picMaskView, "OnMouseMove", 120, 80)
                          Mouse(f.picMaskView, "OnMouseUp", 120, 80)
                          Dim full As New String("F"c, 8)
                          ' The expected mask is 24 rows of 8 characters: row 0 full, rows 1-6
                          ' each "108FFFFF", and rows 7-23 full.
                          Assert.Equal(full & String.Concat(Enumerable.Repeat("108FFFFF", 6)) & String.Concat(Enumerable.Repeat(full, 17)), rows(0).SubItems(7).Text)
                          ' Column 4 turns Yes once cells are cleared. Reset mask puts back No and
                          ' FStr.
                          Assert.Equal("Yes", rows(0).SubItems(4).Text)
                          f.cmdResetMask.PerformClick()
                          Assert.Equal({"No", Expressview.FStr}, {rows(0).SubItems(4).Text, rows(0).SubItems(7).Text})
                          ' A press and release at one point, with no move, is enough to set the
                          ' mask again: after Apply motion every row must read Yes.
                          Mouse(f.picMaskView, "OnMouseDown", 20, 20)
                          Mouse(f.picMaskView, "OnMouseUp", 20, 20)

                          PickColour(f.labColor)
                          Assert.NotEqual("&H33CCFF", rows(0).SubItems(5).Text)
                          ' The colour is kept as "&H" and the hex of the label's new back colour
                          ' in OLE form.
                          Assert.Equal("&H" & Hex(Drawing.ColorTranslator.ToOle(f.labColor.BackColor)), rows(0).SubItems(5).Text)
                          f.TrackBar1.Value = 3
                          ' The trackbar's value becomes column 3. Apply motion copies the sense,
                          ' mask flag, colour and mask text from the picked row to every row.
                          f.cmdApplyMotion.PerformClick()
                          For Each r As ListViewItem In rows
                              Assert.Equal({"3", "Yes", rows(0).SubItems(5).Text, rows(0).SubItems(7).Text}, {r.SubItems(3).Text, r.SubItems(4).Text, r.SubItems(5).Text, r.SubItems(7).Text})
                          Next
                      End Sub)
        End Using
    End Sub

    ''' <summary>Clicks the label, and in the colour dialog it opens the first swatch, then OK.</summary>
    Private Sub PickColour(ByVal label As Label)
        ' The colour dialog is modal, as in Configure, so a timer Tick finds it by its title
        ' "Color" and drives it.
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible And x.Text = "Color")
                                   If d Is Nothing Then Return
                                   t.Stop()
                                   ' The first child of the dialog's control whose type name is
                                   ' BaseColorControl is taken as the first swatch. It gets press,
                                   ' release and Click, as a real click would raise them.
                                   Dim swatch = d.Controls.Cast(Of Control)().First(Function(c) c.GetType().Name = "BaseColorControl").Controls(0)
                                   Mouse(swatch, "OnMouseDown", 5, 5)
                                   Mouse(swatch, "OnMouseUp", 5, 5)
                                   Raise(swatch, "OnClick", EventArgs.Empty)
                                   d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                               End Sub
            t.Start()
            Raise(label, "OnClick", EventArgs.Empty)
        End Using
    End Sub

    <Fact>
    Public Sub OkSavesTheCamerasAndMainReconnectsTheChangedOnes()
        Using cam1 As New FakeCamera(18101), cam2 As New FakeCamera(18102), cam3 As New FakeCamera(18103)
            Configure(Sub(f)
                          RemoveCameras(f)
                          AddCamera(f, cam1.Port, "Door")
                          AddCamera(f, cam2.Port, "Yard")
                          f.cmdOK.PerformClick()
                      End Sub)
            Dim file = Saved(".ini")
            Assert.Equal("2", Expressview.IniFile.ReadIni(file, "Camera", "Count"))
            For i As Integer = 0 To 1
                ' Sections C0 and C1 follow the order of the camera list. The other values are the
                ' defaults a detected camera is saved with.
                Assert.Equal({{"Door", "Yard"}(i), "127.0.0.1", CStr(18101 + i), "554", "1", "1", "5", "&H33CCFF", Expressview.FStr},
                             Ini(file, "C" & i, "Name", "IPAddr", "Port", "RTSPPort", "Enable", "RM", "Sense", "MaskColor", "Mask"))
                ' These three are stored encoded. DeCrypt gives the user admin, an empty password
                ' and the model with "-CS".
                Assert.Equal({"admin", "", "TESTCAM-CS"}, Ini(file, "C" & i, "UWord", "PWord", "ServerType").Select(Function(s) Expressview.DeCrypt(s)))
            Next
            ' OK makes frmMain connect each saved camera once.
            Assert.True(Pump(Function() cam1.Connects = 1 And cam2.Connects = 1))

            ' Camera 2 moves to another port: only it is connected again.
            Configure(Sub(f)
                          Pick(f.CameraList, 1)
                          f.txtWeb.Text = CStr(cam3.Port)
                          f.cmdSaveCam.PerformClick()
                          f.cmdOK.PerformClick()
                      End Sub)
            ' Only C1's port changes in the saved file.
            Assert.Equal(CStr(cam3.Port), Expressview.IniFile.ReadIni(file, "C1", "Port"))
            Assert.True(Pump(Function() cam3.Connects = 1))
            ' Pump waits for cam3 alone, and the counts of the other two are then read at once.
            Assert.Equal({1, 1}, {cam1.Connects, cam2.Connects})
        End Using
    End Sub

    <Fact>
    Public Sub CancelSavesNothing()
        Using cam As New FakeCamera(18104)
            ' Every file in DBPath with its text, to show afterwards that Cancel wrote nothing at
            ' all.
            Dim before = Directory.GetFiles(Setup.DBPath).ToDictionary(Function(p) p, Function(p) File.ReadAllText(p))
            Configure(Sub(f)
                          AddCamera(f, cam.Port, "Gate")
                          f.txtHostName.Text = "Changed"
                          f.cmdCancel.PerformClick()
                      End Sub)
            Assert.False(Expressview.ConfigSave)
            Assert.Equal(before, Directory.GetFiles(Setup.DBPath).ToDictionary(Function(p) p, Function(p) File.ReadAllText(p)))
            ' Pump is expected to time out: within 1 s no camera connect arrives, because nothing
            ' was applied.
            Assert.False(Pump(Function() cam.Connects > 0, 1000))
        End Using
    End Sub

    <Fact>
    Public Sub LocationsAreAddedModifiedRemovedAndSaved()
        Configure(Sub(f)
                      f.TabControl1.SelectedIndex = 2
                      While f.PathList.Items.Count > 0
                          Pick(f.PathList, 0)
                          f.cmdRemoveLoc.PerformClick()
                      End While
                      For Each name As String In {"rec1", "rec2"}
                          Directory.CreateDirectory(Setup.DBPath & "\" & name)
                          ' The path box takes no typing; Browse fills it, as here.
                          f.txtRecPath.Text = Setup.DBPath & "\" & name
                          f.txtSafeSpace.Text = "500"
                          f.cmdAddLoc.PerformClick()
                      Next
                      Dim row = Cells(f.PathList.Items(0))
                      Assert.Equal(Setup.DBPath & "\rec1", row(0))
                      ' The two size columns are whole GB. Column 3 is the safe space in MB.
                      Assert.Matches("^[0-9]+ GB$", row(1))
                      Assert.Matches("^[0-9]+ GB$", row(2))
                      Assert.Equal("500 MB", row(3))
                      Pick(f.PathList, 0)
                      Assert.Equal("500", f.txtSafeSpace.Text)
                      f.txtSafeSpace.Text = "700"
                      ' With a row picked, Add changes that row instead of adding one: still two
                      ' rows, the first now 700 MB.
                      f.cmdAddLoc.PerformClick()
                      Assert.Equal({"700 MB", "500 MB"}, f.PathList.Items.Cast(Of ListViewItem)().Select(Function(r) r.SubItems(3).Text))
                      Pick(f.PathList, 1)
                      f.cmdRemoveLoc.PerformClick()
                      Assert.Equal(1, f.PathList.Items.Count)
                      ' Only rec1 is left, so OK saves Count 1 with its path and its 700 MB.
                      f.cmdOK.PerformClick()
                  End Sub)
        Assert.Equal({"1", Setup.DBPath & "\rec1", "700"}, Ini(Saved(".ini"), "Location", "Count", "Path0", "SafeSpace0"))
    End Sub

    <Fact>
    Public Sub EventRulesAndMailSettingsAreSaved()
        Using cam1 As New FakeCamera(18101), cam2 As New FakeCamera(18102)
            Configure(Sub(f)
                          RemoveCameras(f)
                          AddCamera(f, cam1.Port, "Door")
                          AddCamera(f, cam2.Port, "Yard")
                          f.TabControl1.SelectedIndex = 4
                          While f.EventList.Items.Count > 0
                              Pick(f.EventList, 0)
                              f.cmdRemoveEvent.PerformClick()
                          End While
                          AddRule(f, 0, f.RBAlarm0, True, "ding.wav", "Front")
                          AddRule(f, 1, f.RBAlarm2, False, "", "Gone")
                          AddRule(f, 1, f.RBAlarm0, False, "", "Spare")
                          ' Rule 1 is edited in place, and rule 2 is then removed.
                          Pick(f.EventList, 0)
                          f.txtAlarmRemark.Text = "Porch"
                          f.cmdSaveEvent.PerformClick()
                          Pick(f.EventList, 1)
                          f.cmdRemoveEvent.PerformClick()
                          ' After the removal the rules are numbered again, so Spare becomes 2.
                          ' The second column is the camera's index plus 1.
                          Assert.Equal({"1", "1", "on", "", "on", "ding.wav", "Porch"}, Cells(f.EventList.Items(0)))
                          Assert.Equal({"2", "2", "on", "", "", "", "Spare"}, Cells(f.EventList.Items(1)))

                          f.TabControl1.SelectedIndex = 2
                          f.txtSMTPServer.Text = "127.0.0.1"
                          f.txtSMTPPort.Text = "18250"
                          f.txtSender.Text = "camera@localhost"
                          f.txtReceiver.Text = "guard@localhost"
                          f.txtSMTPUser.Text = "guard"
                          f.txtSMTPPwd.Text = "secret"
                          f.txtSubject.Text = "Alarm"
                          f.cmdOK.PerformClick()
                      End Sub)
            Dim alarms = Setup.DBPath & "\Alarm.ini"
            Assert.Equal("2", Expressview.IniFile.ReadIni(alarms, "Alarm", "Count"))
            ' Alarm.ini keeps the camera as a 0-based CamIndex. Send follows the mail box (1 for
            ' Porch, 0 for Spare), and Notify holds the sound file.
            Assert.Equal({"0", "1000000", "1", "ding.wav", "Porch"}, Ini(alarms, "Alarm0", "CamIndex", "Cond", "Send", "Notify", "Remark"))
            Assert.Equal({"1", "1000000", "0", "", "Spare"}, Ini(alarms, "Alarm1", "CamIndex", "Cond", "Send", "Notify", "Remark"))
            Dim smt = Saved(".smt")
            Assert.Equal({"127.0.0.1", "18250", "camera@localhost", "guard@localhost"}, Ini(smt, "URL", "Server", "Port", "Send", "Recv"))
            Assert.Equal({"guard", "Alarm"}, {Expressview.IniFile.ReadIni(smt, "DAT", "UserID"), Expressview.IniFile.ReadIni(smt, "TXT", "Subject")})
            Dim pwd = Expressview.IniFile.ReadIni(smt, "DAT", "Password")
            ' The password is not saved as typed: DeCrypt must give it back.
            Assert.NotEqual("secret", pwd)
            Assert.Equal("secret", Expressview.DeCrypt(pwd))
        End Using
    End Sub

    <Fact>
    Public Sub UsersAreSavedAndLogInWithOnlyTheirRightsAndCameras()
        Dim usr = Setup.DBPath & "\udat.usr"
        ' A saved user of cameras 1 and 50 (bits 0 and 49) is listed with them.
        For Each kv As String() In {({"User", "Count", "1"}), ({"U0", "UID", "bob"}), ({"U0", "RCAM1", "1"}), ({"U0", "RCAM2", "0"}), ({"U0", "RCAM3", "0"}), ({"U0", "RCAM4", CStr(2L ^ 49)})}
            Expressview.IniFile.WriteIni(usr, kv(0), kv(1), kv(2))
        Next
        Using cam1 As New FakeCamera(18101), cam2 As New FakeCamera(18102)
            Configure(Sub(f)
                          RemoveCameras(f)
                          AddCamera(f, cam1.Port, "Door")
                          AddCamera(f, cam2.Port, "Yard")
                          f.TabControl1.SelectedIndex = 5
                          ' Column 3 lists the user's cameras as two-digit numbers joined by "/".
                          Assert.Equal({"bob", "01/50"}, {f.UserList.Items(0).Text, f.UserList.Items(0).SubItems(3).Text})
                          While f.UserList.Items.Count > 0
                              Pick(f.UserList, 0)
                              f.cmdRemoveUser.PerformClick()
                          End While
                          f.cmdAddUser.PerformClick()
                          f.txtUserID.Text = "carol"
                          f.txtUserName.Text = "Carol"
                          f.txtPWD1.Text = "pw1"
                          f.txtPWD2.Text = "pw2"
                          f.chkUserRecord.Checked = True
                          f.chkUserPlayback.Checked = True
                          UserBox(f, 1).Checked = True
                          Shown.Clear()
                          f.cmdSaveUser.PerformClick()
                          Assert.Equal({"Confirm Password"}, Shown)
                          ' The mismatched passwords show "Confirm Password" and add no user.
                          Assert.Equal(0, f.UserList.Items.Count)
                          f.txtPWD2.Text = "pw1"
                          f.cmdSaveUser.PerformClick()
                          f.cmdAddUser.PerformClick()
                          f.txtUserID.Text = "dave"
                          ' A user saved with only an ID is then removed, leaving carol as row 0.
                          f.cmdSaveUser.PerformClick()
                          Pick(f.UserList, 1)
                          f.cmdRemoveUser.PerformClick()
                          Pick(f.UserList, 0)
                          ' Picking carol's row fills the boxes back: her rights and camera 2
                          ' only.
                          Assert.True(f.chkUserRecord.Checked And f.chkUserPlayback.Checked And UserBox(f, 1).Checked And Not UserBox(f, 0).Checked)
                          f.chkUserEMap.Checked = True
                          f.cmdSaveUser.PerformClick()
                          ' Besides the masked column, the last column holds the password as
                          ' typed. "02" is her one camera.
                          Assert.Equal({"carol", "********", "Carol", "02", "73", "pw1"}, Cells(f.UserList.Items(0)))
                          f.cmdOK.PerformClick()
                      End Sub)
            Assert.Equal("1", Expressview.IniFile.ReadIni(usr, "User", "Count"))
            ' RCAM1 is 2, bit 1, because camera 2 is the only one checked. The other words are 0.
            Assert.Equal({"carol", "Carol", "73", "2", "0", "0", "0"}, Ini(usr, "U0", "UID", "UName", "UAF", "RCAM1", "RCAM2", "RCAM3", "RCAM4"))
            Assert.Equal("pw1", Expressview.DeCrypt(Expressview.IniFile.ReadIni(usr, "U0", "UPWD")))

            LogIn("carol", "pw1")
            ' Logging in as carol loads her saved ID and rights value.
            Assert.Equal({"carol", "73"}, {Expressview.LoginID, Expressview.LoginUAF})
            Assert.Equal({False, True, False}, Expressview.UCam.Take(3))
            ' UCam marks only camera 2 (index 1), so frmMain's camera box lists just "2".
            Assert.Equal({"2"}, Main().cboCamera.Items.Cast(Of Object)().Select(Function(c) CStr(c)))
        End Using
    End Sub

End Class
