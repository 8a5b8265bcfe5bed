''' <summary>An SMTP server on 127.0.0.1 that takes every mail and keeps its text, base64 parts decoded.</summary>
Friend Class Mailbox
    Implements IDisposable

    ''' <summary>
    ''' Holds each finished DATA body, decoded, in the order the mails came. Serve's thread adds to
    ''' the list and Mails reads it from the test's thread, so both lock on the list itself.
    ''' </summary>
    Private ReadOnly Taken As New List(Of String)
    Private ReadOnly Listener As TcpListener

    ''' <summary>
    ''' ReuseAddress lets a later Mailbox bind the same fixed port soon after an earlier one was
    ''' stopped. The serving thread is a background thread, so it never keeps the test process
    ''' alive.
    ''' </summary>
    Public Sub New(ByVal port As Integer)
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>
    ''' Returns a copy made under the lock, so a caller polling it while a mail arrives never walks
    ''' a list that is changing.
    ''' </summary>
    Public Function Mails() As String()
        SyncLock Taken
            Return Taken.ToArray()
        End SyncLock
    End Function

    ''' <summary>
    ''' Serves one client at a time and checks no command. Everything but DATA and QUIT is answered
    ''' "250 ok", so the client's greeting, sender and recipients all pass.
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
                Using s = client.GetStream(), r As New StreamReader(s, Encoding.ASCII), w As New StreamWriter(s, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                    w.WriteLine("220 localhost")
                    Dim line As String = r.ReadLine()
                    ' QUIT or a closed stream ends the session, and the goodbye is then sent on a
                    ' stream that may already be gone.
                    Do Until line Is Nothing OrElse line.ToUpperInvariant().StartsWith("QUIT")
                        If line.ToUpperInvariant().StartsWith("DATA") Then
                            w.WriteLine("354 go on")
                            Dim mail As New StringBuilder
                            line = r.ReadLine()
                            ' A line holding only "." ends the body. Dot-stuffed lines are kept
                            ' with their extra dot.
                            Do Until line Is Nothing OrElse line = "."
                                mail.AppendLine(line)
                                line = r.ReadLine()
                            Loop
                            SyncLock Taken
                                Taken.Add(Decoded(mail.ToString()))
                            End SyncLock
                        End If
                        ' The same 250 answers both the end of a DATA body and every other
                        ' command.
                        w.WriteLine("250 ok")
                        line = r.ReadLine()
                    Loop
                    w.WriteLine("221 bye")
                End Using
            Catch ex As Exception
            Finally
                ' A session that fails partway is dropped without a word, and the loop waits for
                ' the next client.
                client.Close()
            End Try
        Loop
    End Sub

    ''' <summary>The mail's lines, each run of base64 lines followed by its text as UTF-8.</summary>
    Private Shared Function Decoded(ByVal mail As String) As String
        ' Every line of the mail is kept as sent. A run of base64-looking lines is decoded when
        ' the first line that does not match arrives, and the decoded text goes just before that
        ' line. For example, "Subject: x", "SGk=", "" gives "Subject: x", "SGk=", "Hi", "". The
        ' vbLf appended to the mail makes sure a run at the very end is also ended.
        Dim text As New StringBuilder, block As New StringBuilder
        For Each line As String In (mail & vbLf).Replace(vbCr, "").Split(vbLf)
            ' A plain word such as "OK" matches as well. A run whose joined text is not valid
            ' base64 throws FormatException and adds nothing.
            If RegularExpressions.Regex.IsMatch(line, "^[A-Za-z0-9+/]+=*$") Then
                block.Append(line)
            ElseIf block.Length > 0 Then
                Try
                    text.AppendLine(Encoding.UTF8.GetString(Convert.FromBase64String(block.ToString())))
                Catch ex As FormatException
                End Try
                block.Clear()
            End If
            text.AppendLine(line)
        Next
        Return text.ToString()
    End Function

    ''' <summary>
    ''' Stopping the listener makes the waiting AcceptTcpClient throw, which ends Serve's loop and
    ''' its thread.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub

End Class

''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose wrap every test. Each
''' test opens its own Mailbox on MailPort and its own FakeCamera on a port of its own.
''' </summary>
Public Class AlarmTests
    Implements IDisposable

    ''' <summary>
    ''' OneCameraMailToTheTest points the program's mail settings here, so every alarm mail reaches
    ''' the Mailbox of the test that is running.
    ''' </summary>
    Private Const MailPort As Integer = 18250
    ''' <summary>Where ALSA writes what the program plays (the .asoundrc in HOME sends it there).</summary>
    Private ReadOnly Played As String = Environment.GetEnvironmentVariable("HOME") & "/played.raw"

    Public Sub New()
        ' This file must be in place before anything plays. It makes ALSA's default device a file
        ' device over a null sink, so every sound the program plays is written to Played instead
        ' of a sound card.
        File.WriteAllText(Environment.GetEnvironmentVariable("HOME") & "/.asoundrc", "pcm.!default { type file; slave.pcm ""null""; file """ & Played & """; format ""raw"" }" & vbLf)
        Admin()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' When RecFlag shows recording, cmdRec is clicked once more before Reset removes the
        ' cameras. The next test's constructor then logs in afresh.
        If Expressview.RecFlag = "Rec" Then Raise(Main().cmdRec, "OnClick", EventArgs.Empty)
        Reset()
        Main().Hide()
    End Sub

    ''' <summary>One camera, no other rules, and the alarm mail sent to the test's server.</summary>
    Private Sub OneCameraMailToTheTest(ByVal f As Expressview.frmConfig, ByVal cam As FakeCamera, ByVal name As String)
        ' Leaves exactly one camera, so its alarm mail reads "Camera:1".
        RemoveCameras(f)
        AddCamera(f, cam.Port, name)
        f.TabControl1.SelectedIndex = 4
        ' Rows are removed from the top until none is left, so the only rules are the ones this
        ' test then adds.
        While f.EventList.Items.Count > 0
            Pick(f.EventList, 0)
            f.cmdRemoveEvent.PerformClick()
        End While
        ' Tab index 2 holds the SMTP boxes. Emptying the user and password leaves the program no
        ' login to send.
        f.TabControl1.SelectedIndex = 2
        f.txtSMTPServer.Text = "127.0.0.1"
        f.txtSMTPPort.Text = CStr(MailPort)
        f.txtSender.Text = "camera@localhost"
        f.txtReceiver.Text = "guard@localhost"
        f.txtSMTPUser.Text = ""
        f.txtSMTPPwd.Text = ""
    End Sub

    <Fact>
    Public Sub LostConnectionMailsCameraTimeAndRemarkAndPlaysTheSound()
        ' Deleting Played first means File.Exists below can only turn true from a sound played
        ' during this test.
        File.Delete(Played)
        Using box As New Mailbox(MailPort), cam As New FakeCamera(18201)
            Configure(Sub(f)
                          OneCameraMailToTheTest(f, cam, "Gate")
                          ' Rule on camera index 0: RBAlarm2 is the condition whose mail reads
                          ' "Event:Connection Close!", as the checks below expect. Mail is on, and
                          ' ding.wav is the sound.
                          AddRule(f, 0, f.RBAlarm2, True, "ding.wav", "Gate lost")
                          ' The camera goes away before OK: the connect that follows finds nothing.
                          cam.Dispose()
                          f.cmdOK.PerformClick()
                      End Sub)
            ' Waits up to 15000 ms for the failed connect to be noticed and mailed.
            Assert.True(Pump(Function() box.Mails().Length > 0, 15000))
            Dim mail = box.Mails()(0)
            ' Only the date part of Time is checked, because the second the alarm fires is not
            ' known here. The port is the FakeCamera's.
            For Each part As String In {"Camera:1", "IP:127.0.0.1 Port:18201", "Time:" & Format(Now, "yyyy/MM/dd"), "Event:Connection Close!", "Remark:Gate lost"}
                Assert.Contains(part, mail)
            Next
            ' Pump's default wait is used, and ding.wav must reach ALSA's file.
            Assert.True(Pump(Function() File.Exists(Played)))
        End Using
    End Sub

    ''' <summary>The stand-in's picture moves in the first half of each minute only, so this test may wait for the next minute (40 s at most).</summary>
    <Fact>
    Public Sub MotionMailsTheEvent()
        ' Waits until the clock's second is below 20, so at least 10 s of the moving half-minute
        ' remain for the connect and the detection. Pump's result is not checked here.
        Pump(Function() Now.Second < 20, 45000)
        Using box As New Mailbox(MailPort), cam As New FakeCamera(18202)
            Configure(Sub(f)
                          OneCameraMailToTheTest(f, cam, "Hall")
                          ' Motion detection over the picture: a drag over the whole view clears the mask's first 19 rows.
                          f.TabControl1.SelectedIndex = 1
                          ' Row 0 is the only camera. RBRec2 sets its mode to Motion Detection,
                          ' mode 2, as RecordModeAndMotionMaskAreSetPerCameraAndForAll checks.
                          Pick(f.RecordList, 0)
                          f.RBRec2.PerformClick()
                          f.cmdRemoveMask.PerformClick()
                          Mouse(f.picMaskView, "OnMouseDown", 0, 0)
                          Mouse(f.picMaskView, "OnMouseMove", f.picMaskView.Width - 1, f.picMaskView.Height - 1)
                          Mouse(f.picMaskView, "OnMouseUp", f.picMaskView.Width - 1, f.picMaskView.Height - 1)
                          ' RecordList column 7 holds the mask text as 8 characters per mask row.
                          ' Only its start is checked.
                          Assert.StartsWith(New String("0"c, 19 * 8), f.RecordList.Items(0).SubItems(7).Text)
                          ' RBAlarm0 is the condition whose mail reads "Event:Motion Detection!".
                          ' No sound is played.
                          AddRule(f, 0, f.RBAlarm0, True, "", "Hall moved")
                          f.cmdOK.PerformClick()
                      End Sub)
            ' Up to 20 s for the camera's picture to be found moving and the mail to arrive.
            Assert.True(Pump(Function() box.Mails().Length > 0, 20000))
            Dim mail = box.Mails()(0)
            For Each part As String In {"Camera:1", "Event:Motion Detection!", "Remark:Hall moved"}
                Assert.Contains(part, mail)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StorageBelowItsAlarmSpaceMailsStorageFull()
        Using box As New Mailbox(MailPort), cam As New FakeCamera(18203)
            Configure(Sub(f)
                          OneCameraMailToTheTest(f, cam, "Yard")
                          ' The second location keeps far more than any disk has.
                          While f.PathList.Items.Count > 0
                              Pick(f.PathList, 0)
                              f.cmdRemoveLoc.PerformClick()
                          End While
                          ' The safe space is in MB, as the locations test reads "500 MB" back.
                          ' The first location asks for none, so only the second can fall short.
                          ' With recycling off, nothing is freed.
                          For Each loc As String() In {({"rec", "0"}), ({"rec2", "999999999"})}
                              Directory.CreateDirectory(Setup.DBPath & "\" & loc(0))
                              f.txtRecPath.Text = Setup.DBPath & "\" & loc(0)
                              f.txtSafeSpace.Text = loc(1)
                              f.cmdAddLoc.PerformClick()
                          Next
                          f.chkRecycle.Checked = False
                          f.cmdOK.PerformClick()
                      End Sub)
            ' One connect shows frmMain has applied the new settings before Record is clicked.
            Assert.True(Pump(Function() cam.Connects = 1))
            Raise(Main().cmdRec, "OnClick", EventArgs.Empty)
            Assert.Equal("Rec", Expressview.RecFlag)
            ' This is checked at once after the click, without waiting. The mail is only looked
            ' for after the settings window is closed below.
            Assert.Empty(box.Mails())
            ' Closing the settings reads the disks again.
            Configure(Sub(f) f.cmdCancel.PerformClick())
            ' Pump's default wait is enough: the mail follows the disk reading that closing the
            ' window starts.
            Assert.True(Pump(Function() box.Mails().Length > 0))
            Assert.Contains("Event:Storage full", box.Mails()(0))
        End Using
    End Sub

End Class
