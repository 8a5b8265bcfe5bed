''' <summary>
''' What the settings, schedule and alarm tests share: frmMain after an admin login, the settings
''' window opened as frmMain opens it, events raised on controls as a click raises them, and
''' cameras on 127.0.0.1.
''' </summary>
Friend Module Setup

    Public ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\ExpressViewLite"

    Public Function Main() As Expressview.frmMain
        Return Global.Expressview.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>A file the program keeps in DBPath, named after the product as the program names it.</summary>
    Public Function Saved(ByVal ext As String) As String
        Return DBPath & "\" & Application.ProductName & ext
    End Function

    ''' <summary>
    ''' Logs in as admin as LoginTests does. frmMain's Activated is then raised as a window manager
    ''' would raise it (Xvfb has none): it enables the record and schedule buttons.
    ''' </summary>
    Public Sub Admin()
        Directory.CreateDirectory(DBPath)
        Expressview.IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", Expressview.EnCrypt("pw"))
        LogIn("admin", "pw")
        Raise(Main(), "OnActivated", EventArgs.Empty)
    End Sub

    Public Sub LogIn(ByVal id As String, ByVal pwd As String)
        Dim f As New Expressview.frmLogin
        f.Show()
        Pump(Function() f.ContainsFocus, 1000)
        f.txtID.Text = id
        f.txtPWD.Text = pwd
        f.cmdOK.PerformClick()
        f.Close()
    End Sub

    ''' <summary>Raises an event through the control's On... method, as the mouse or the window system raises it.</summary>
    Public Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Public Sub Mouse(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        Raise(c, name, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Selects row i of a list and clicks it.</summary>
    Public Sub Pick(ByVal list As ListView, ByVal i As Integer)
        list.SelectedItems.Clear()
        list.Items(i).Selected = True
        Mouse(list, "OnMouseClick", 1, 1)
    End Sub

    Public Function Cells(ByVal row As ListViewItem) As String()
        Return row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    ''' <summary>
    ''' Opens the settings with frmMain's button, modal as the program opens them. script runs in
    ''' the shown window and ends it with OK or Cancel (Cancel when it does not); frmMain has then
    ''' applied what was saved. A failure inside script is thrown here.
    ''' </summary>
    Public Sub Configure(ByVal script As Action(Of Expressview.frmConfig))
        Dim failed As Exception = Nothing
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of Expressview.frmConfig)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   t.Stop()
                                   Try
                                       script(f)
                                   Catch ex As Exception
                                       failed = ex
                                   End Try
                                   If f.Visible Then f.cmdCancel.PerformClick()
                               End Sub
            t.Start()
            Raise(Main().cmdConfig, "OnClick", EventArgs.Empty)
        End Using
        If failed IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failed).Throw()
    End Sub

    ''' <summary>Adds a camera on the Device tab: address and port typed, Detect, name, Add to list.</summary>
    Public Sub AddCamera(ByVal f As Expressview.frmConfig, ByVal port As Integer, ByVal name As String)
        f.TabControl1.SelectedIndex = 0
        f.cmdAddCam.PerformClick()
        f.txtIP.Text = "127.0.0.1"
        f.txtWeb.Text = CStr(port)
        f.cmdDetect.PerformClick()
        f.txtCamname.Text = name
        f.cmdSaveCam.PerformClick()
    End Sub

    ''' <summary>Removes every camera on the Device tab, the last first.</summary>
    Public Sub RemoveCameras(ByVal f As Expressview.frmConfig)
        f.TabControl1.SelectedIndex = 0
        For i As Integer = f.CameraList.Items.Count - 1 To 0 Step -1
            Pick(f.CameraList, i)
            f.cmdRemoveCam.PerformClick()
        Next
    End Sub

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

    Public Sub New(ByVal port As Integer)
        Me.Port = port
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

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
                        Threading.Interlocked.Increment(Connects)
                    Else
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
        Main().Hide()
    End Sub

    <Fact>
    Public Sub SearchFindsTheResponderAndItsRowIsAdded()
        Expressview.IniFile.WriteIni(Saved(".ini"), "Host", "SearchAddr", "127.0.0.1")
        Dim responder = Process.Start(New ProcessStartInfo("mono", "CamResponder.exe 8081 TESTCAM") With {.WorkingDirectory = OutDir, .UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            responder.StandardOutput.ReadLine()
            Configure(Sub(f)
                          RemoveCameras(f)
                          f.cmdAddCam.PerformClick()
                          f.cmdSearchCam.PerformClick()
                          Assert.Equal(1, f.FinderList.Items.Count)
                          Dim found = Cells(f.FinderList.Items(0))
                          Assert.Equal({"127.0.0.1", "8081", "TESTCAM", "00:11:22:33:44:55", "554"}, {found(0), found(1), found(2).TrimEnd(Chr(0)), found(4), found(5)})
                          Pick(f.FinderList, 0)
                          ' An address typed over the found one is not saved: Add to list waits for Detect again.
                          f.txtIP.Text = ""
                          Assert.False(f.cmdSaveCam.Enabled)
                          Pick(f.FinderList, 0)
                          f.txtCamname.Text = "FrontDoor"
                          f.cmdSaveCam.PerformClick()
                          Dim row = Cells(f.CameraList.Items(0))
                          Assert.Equal({"Camera1", "FrontDoor", "127.0.0.1", "8081"}, row.Take(4))
                          Assert.StartsWith("TESTCAM", row(4))
                          Assert.Equal({"-CS", "554", "admin", "admin", "0", "1", "1", "1", "0"}, {Right(row(4), 3)}.Concat(row.Skip(5)))
                          Assert.True(f.CameraList.Items(0).Checked)
                          Assert.Equal({"1", "FrontDoor", "Round-The-Clock", "5", "No", "&H33CCFF", "1", Expressview.FStr}, Cells(f.RecordList.Items(0)))
                      End Sub)
        Finally
            responder.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub DetectAndPreviewReachTheCameraAtItsAddress()
        Using cam As New FakeCamera(18101)
            Configure(Sub(f)
                          f.cmdAddCam.PerformClick()
                          f.txtIP.Text = "999.1.1.1"
                          f.txtWeb.Text = CStr(cam.Port)
                          Shown.Clear()
                          f.cmdDetect.PerformClick()
                          Assert.Equal({"Bad ip address!"}, Shown)
                          f.txtIP.Text = "127.0.0.1"
                          f.cmdDetect.PerformClick()
                          Assert.Equal("TESTCAM", f.labModel.Text)
                          Assert.True(f.cmdSaveCam.Enabled)
                          f.cmdPreView.PerformClick()
                          Assert.Equal({"Connect", "Hide View"}, {CStr(f.cmdPreView.Tag), f.cmdPreView.Text})
                          Assert.True(Pump(Function() cam.Connects = 1))
                          f.cmdPreView.PerformClick()
                          cam.Dispose()
                          Shown.Clear()
                          f.cmdPreView.PerformClick()
                          Assert.True(Pump(Function() Shown.Contains("Cannot Connect")))
                          Assert.Equal("", CStr(f.cmdPreView.Tag))
                      End Sub)
        End Using
    End Sub

End Class
