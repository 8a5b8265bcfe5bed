''' <summary>
''' Tests the configuration form's Schedule tab and the schedule recording mode by driving the
''' form's controls and checking the list rows, the saved .sch file, message box texts and recorded
''' files. Each test starts two FakeCamera listeners and then runs its form steps inside Configure,
''' using the helpers here to clear the cameras and jobs, tick a job's cameras, drag the weekly grid
''' and add dated periods. Support's Shown collects message box texts, so tests clear it before a
''' save and then assert on it. The recording test turns schedule mode on and off through Main's
''' cmdSCH; Dispose turns it off if a test leaves it on.
''' </summary>
Public Class ScheduleTests
    Implements IDisposable

    Public Sub New()
        Admin()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test that fails while schedule mode is on leaves RecFlag at "Sch", so a second click
        ' turns the mode off before Reset.
        If Expressview.RecFlag = "Sch" Then Raise(Main().cmdSCH, "OnClick", EventArgs.Empty)
        Reset()
        Main().Hide()
    End Sub

    ''' <summary>Two cameras and no jobs, on the Schedule tab.</summary>
    Private Sub TwoCamerasNoJobs(ByVal f As Expressview.frmConfig, ByVal cam1 As FakeCamera, ByVal cam2 As FakeCamera)
        RemoveCameras(f)
        AddCamera(f, cam1.Port, "Door")
        AddCamera(f, cam2.Port, "Yard")
        f.TabControl1.SelectedIndex = 3
        ' The loop ends only because each removal shortens JobList; it always removes row 0.
        While f.JobList.Items.Count > 0
            Pick(f.JobList, 0)
            f.cmdRemoveJob.PerformClick()
        End While
    End Sub

    ''' <summary>Add Job, with the boxes of the cameras at the given indexes ticked.</summary>
    Private Sub NewJob(ByVal f As Expressview.frmConfig, ParamArray cams As Integer())
        f.cmdAddJob.PerformClick()
        For Each c As Integer In cams
            ' The index counts cameras from 0, and the list shows them from 1, so index 0 appears
            ' as "01".
            JobBox(f, c).Checked = True
        Next
    End Sub

    ''' <summary>Drags over the weekly grid (day 0 = Sunday; 48 half hours, 9 x 17 px cells).</summary>
    Private Sub Week(ByVal f As Expressview.frmConfig, ByVal day As Integer, ByVal first As Integer, ByVal last As Integer)
        ' Each event lands in the middle of a cell: x = column * 9 + 4 and y = day * 17 + 8.
        ' Week(f, 1, 16, 19) presses at (148, 25), moves through 157 and 166, and releases at 175.
        ' That is Monday 08:00-09:59.
        Mouse(f.fraWeekTime, "OnMouseDown", first * 9 + 4, day * 17 + 8)
        For col As Integer = first + 1 To last
            Mouse(f.fraWeekTime, "OnMouseMove", col * 9 + 4, day * 17 + 8)
        Next
        Mouse(f.fraWeekTime, "OnMouseUp", last * 9 + 4, day * 17 + 8)
    End Sub

    Private Sub Period(ByVal f As Expressview.frmConfig, ByVal from As Date, ByVal till As Date)
        ' The date pickers take only the day and the time pickers the whole value, so each end is
        ' split across two controls.
        f.DTP_BD1.Value = from.Date
        f.DTP_BT1.Value = from
        f.DTP_ED1.Value = till.Date
        f.DTP_ET1.Value = till
        f.cmdAddPeriod.PerformClick()
    End Sub

    <Fact>
    Public Sub JobsAreAddedEditedRemovedAndSaved()
        Using cam1 As New FakeCamera(18301), cam2 As New FakeCamera(18302)
            Configure(Sub(f)
                          TwoCamerasNoJobs(f, cam1, cam2)
                          NewJob(f, 0)
                          Week(f, 1, 16, 19)
                          f.txtComment.Text = "Mornings"
                          f.cmdSaveJob.PerformClick()
                          NewJob(f, 0)
                          Week(f, 2, 0, 0)
                          f.cmdSaveJob.PerformClick()
                          NewJob(f, 1)
                          Period(f, #5/1/2024 10:00:00 AM#, #5/2/2024 11:30:00 AM#)
                          Period(f, #6/1/2024 10:00:00 AM#, #6/2/2024 11:30:00 AM#)
                          ' The periods are listed as "yyyy/MM/dd HH:mm - ...", in the order they
                          ' were added.
                          Assert.Equal({"2024/05/01 10:00 - 2024/05/02 11:30", "2024/06/01 10:00 - 2024/06/02 11:30"}, f.PeriodList.Items.Cast(Of String)())
                          f.PeriodList.SelectedIndex = 1
                          ' This removes the June period, so the job is saved with the May period
                          ' only, which gives period_count 1 below.
                          f.cmdRemovePeriod.PerformClick()
                          f.cmdSaveJob.PerformClick()
                          Dim rows = f.JobList.Items
                          ' Column 0 holds the job number, and the columns from 9 on hold the
                          ' weekly text, the dated text (empty here), the record type, the cameras
                          ' and the comment.
                          Assert.Equal({"1", "Mon 08:00-09:59", "", "Record (Round-The-Clock)", "01", "Mornings"}, Cells(rows(0)).Take(1).Concat(Cells(rows(0)).Skip(9)))
                          Assert.Equal("Tue 00:00-00:29", rows(1).SubItems(9).Text)
                          ' For the dated job, column 2 holds the packed period that is also
                          ' written to the file, column 10 holds its readable form, and column 12
                          ' holds its cameras.
                          Assert.Equal({"07E805010A0007E805020B1E", "2024/05/01 10:00-2024/05/02 11:30", "02"}, {rows(2).SubItems(2).Text, rows(2).SubItems(10).Text, rows(2).SubItems(12).Text})

                          ' The Tuesday job goes and the rest are numbered again; the morning job gets camera 2 too.
                          Pick(f.JobList, 1)
                          f.cmdRemoveJob.PerformClick()
                          ' rows is the live item collection, so it already shows the renumbering
                          ' after the removal.
                          Assert.Equal({"1", "2"}, rows.Cast(Of ListViewItem)().Select(Function(r) r.Text))
                          Assert.Equal("02", rows(1).SubItems(12).Text)
                          Pick(f.JobList, 0)
                          ' Picking a row loads its camera ticks back into the boxes.
                          Assert.True(JobBox(f, 0).Checked And Not JobBox(f, 1).Checked)
                          JobBox(f, 1).Checked = True
                          f.cmdSaveJob.PerformClick()
                          Assert.Equal({"3", "Mon 08:00-09:59", "01,02"}, {rows(0).SubItems(5).Text, rows(0).SubItems(9).Text, rows(0).SubItems(12).Text})
                          f.cmdOK.PerformClick()
                      End Sub)
            Dim sch = Saved(".sch")
            ' Only two jobs remain. Each weekly value is 84 hex digits: 7 days × 48 half hours =
            ' 336 slots = 42 bytes.
            Assert.Equal("2", Expressview.IniFile.ReadIni(sch, "schedules", "count"))
            ' Monday's half hours 16-19 are slots 64-67 of the week, the low bits of its ninth byte.
            Assert.Equal({New String("0"c, 16) & "0F" & New String("0"c, 66), "1", "0", "3", "0", "0", "0", "0", "Mornings"},
                         Ini(sch, "schedule_0", "weekly", "events", "rec_mode", "cameras1", "cameras2", "cameras3", "cameras4", "period_count", "comment"))
            Assert.Equal({New String("0"c, 84), "0", "2", "1", "07E805010A0007E805020B1E"}, Ini(sch, "schedule_1", "weekly", "rec_mode", "cameras1", "period_count", "period_0"))
        End Using
    End Sub

    <Fact>
    Public Sub ClashingJobsAreRefused()
        Using cam1 As New FakeCamera(18301), cam2 As New FakeCamera(18302)
            Configure(Sub(f)
                          TwoCamerasNoJobs(f, cam1, cam2)
                          NewJob(f, 0)
                          Week(f, 1, 16, 16)
                          Period(f, #5/1/2024 10:00:00 AM#, #5/2/2024 11:30:00 AM#)
                          f.cmdSaveJob.PerformClick()
                          ' A job edited is not held against its own old times.
                          Pick(f.JobList, 0)
                          Shown.Clear()
                          ' Saving the picked job unchanged must not clash with its own stored
                          ' times.
                          f.cmdSaveJob.PerformClick()
                          Assert.Empty(Shown)

                          Dim refused = "The time period of this schedule is as same as Index 1," & vbCrLf & "Please check the time period again in Weekly Schedule and Dedicated Schedule."
                          ' The same camera in the same weekly half hour, or in an overlapping period.
                          NewJob(f, 0)
                          Week(f, 1, 16, 16)
                          Shown.Clear()
                          f.cmdSaveJob.PerformClick()
                          Assert.Equal({refused}, Shown)
                          NewJob(f, 0)
                          ' This overlaps the first job's 5/1 10:00 to 5/2 11:30 period by the
                          ' half hour from 11:00.
                          Period(f, #5/2/2024 11:00:00 AM#, #5/3/2024 9:00:00 AM#)
                          Shown.Clear()
                          f.cmdSaveJob.PerformClick()
                          Assert.Equal({refused}, Shown)
                          ' Neither refused job was added.
                          Assert.Equal(1, f.JobList.Items.Count)

                          ' Another camera at the same times, and the same camera at other times, are taken.
                          NewJob(f, 1)
                          Week(f, 1, 16, 16)
                          Period(f, #5/1/2024 10:00:00 AM#, #5/2/2024 11:30:00 AM#)
                          Shown.Clear()
                          f.cmdSaveJob.PerformClick()
                          NewJob(f, 0)
                          Week(f, 1, 17, 17)
                          ' This starts one minute after the first job's period ends, and its
                          ' weekly slot is half hour 17, not 16, so nothing overlaps.
                          Period(f, #5/2/2024 11:31:00 AM#, #5/3/2024 9:00:00 AM#)
                          f.cmdSaveJob.PerformClick()
                          Assert.Empty(Shown)
                          Assert.Equal(3, f.JobList.Items.Count)

                          ' Recording on motion needs the camera's motion area.
                          NewJob(f, 1)
                          Week(f, 3, 0, 0)
                          ' Index 1 is the record type that needs a motion area, and camera 2 has
                          ' none.
                          f.cboRecType.SelectedIndex = 1
                          f.cmdSaveJob.PerformClick()
                          Assert.Equal({"Camera 2 haven't set up the motion area yet"}, Shown)
                          Assert.Equal(3, f.JobList.Items.Count)
                      End Sub)
        End Using
    End Sub

    ''' <summary>Recordings indexed in DiskInfo under the given folder: camera number and file name.</summary>
    Private Function Indexed(ByVal folder As String) As String()
        Dim db As New Expressview.AccessDB(Setup.DBPath & "\Expressview.mdb", "")
        Dim found As New List(Of String)
        For Each r As Data.DataRow In db.GetDataTable("select CamID, FileName from DiskInfo").Rows
            ' The name is formatted as "camera file" so it matches the test's file lister.
            ' Backslashes become slashes first, so the name is cut at either separator.
            If r("FileName").ToString().StartsWith(folder) Then found.Add(r("CamID") & " " & Path.GetFileName(r("FileName").ToString().Replace("\", "/")))
        Next
        ' The result is set before the database is closed.
        Indexed = found.ToArray()
        db.CloseDB()
    End Function

    ''' <summary>Pumps, looking at done only every half second: reading the index for a minute on end would load the machine.</summary>
    Private Function Slowly(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until done() OrElse Now > until
            ' Pump is given a condition that never holds, so it runs the loop for a full 500 ms
            ' between checks. The whole wait can therefore run up to half a second past ms.
            Pump(Function() False, 500)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Camera 1 has a weekly half hour that covers now, camera 2 a dated period from this minute to
    ''' the next. A period ends on a whole minute at the soonest, so this test waits for that minute
    ''' (under a minute).
    ''' </summary>
    <Fact>
    Public Sub ScheduleModeRecordsEachCameraFromItsBeginToItsEnd()
        ' Waits, for up to 15 s, until the current minute has at least ten seconds left, so the
        ' configuring below begins in the minute that from names.
        Pump(Function() Now.Second < 50, 15000)
        ' Drops the seconds: at 14:47:23, from is 14:47:00 and till is 14:48:00.
        Dim from As Date = Now.Date.AddHours(Now.Hour).AddMinutes(Now.Minute)
        Dim till As Date = from.AddMinutes(1)
        Dim rec = Setup.DBPath & "\sch"
        ' A camera's folder may not exist yet, so that case yields an empty list. Otherwise names
        ' come out as "camera file", the same form Indexed returns.
        Dim files = Function(cam As Integer) If(Directory.Exists(rec & "\Cam0" & cam), Directory.GetFiles(rec & "\Cam0" & cam, "*.avi", SearchOption.AllDirectories).Select(Function(p) cam & " " & Path.GetFileName(p.Replace("\", "/"))).ToArray(), New String() {})
        Using cam1 As New FakeCamera(18301), cam2 As New FakeCamera(18302)
            Configure(Sub(f)
                          TwoCamerasNoJobs(f, cam1, cam2)
                          NewJob(f, 0)
                          ' Half hour = hour * 2 + minute \ 30; at 14:47 that is 28 + 1 = 29, the
                          ' 14:30-14:59 cell.
                          Week(f, from.DayOfWeek, from.Hour * 2 + from.Minute \ 30, from.Hour * 2 + from.Minute \ 30)
                          f.cmdSaveJob.PerformClick()
                          NewJob(f, 1)
                          Period(f, from, till)
                          f.cmdSaveJob.PerformClick()
                          f.TabControl1.SelectedIndex = 2
                          While f.PathList.Items.Count > 0
                              Pick(f.PathList, 0)
                              f.cmdRemoveLoc.PerformClick()
                          End While
                          Directory.CreateDirectory(rec)
                          f.txtRecPath.Text = rec
                          f.txtSafeSpace.Text = "0"
                          f.cmdAddLoc.PerformClick()
                          f.cmdOK.PerformClick()
                      End Sub)
            ' Each fake camera must have been connected exactly once before schedule mode starts.
            Assert.True(Pump(Function() cam1.Connects = 1 And cam2.Connects = 1), "connected")

            Raise(Main().cmdSCH, "OnClick", EventArgs.Empty)
            Assert.Equal("Sch", Expressview.RecFlag)
            ' Both cameras are already inside their schedule: camera 1 by its weekly half hour,
            ' camera 2 by its period that began at from.
            Assert.True(Pump(Function() files(1).Length = 1 And files(2).Length = 1), "recording " & String.Join("|", files(1).Concat(files(2))))
            ' Camera 2's file is expected in DiskInfo once its period ends; the 70 s covers the
            ' rest of the minute plus indexing.
            Assert.True(Slowly(Function() Indexed(rec).Contains(files(2)(0)), 70000), "camera 2 indexed " & String.Join("|", Indexed(rec)))
            Assert.True(Now >= till, "at its end")
            ' When till is not on a half hour, camera 1's weekly slot is still running, so its
            ' file must not be indexed yet. At :00 or :30 both would end together, so the check is
            ' skipped.
            If till.Minute Mod 30 <> 0 Then Assert.DoesNotContain(files(1)(0), Indexed(rec))

            ' The second click leaves schedule mode, which ends camera 1's recording early and
            ' indexes its file.
            Raise(Main().cmdSCH, "OnClick", EventArgs.Empty)
            Assert.True(Slowly(Function() Indexed(rec).Contains(files(1)(0)), 5000), "camera 1 indexed " & String.Join("|", Indexed(rec)))
            Assert.Equal("", Expressview.RecFlag)
            ' After a further 1.5 s, neither camera may have started a second file.
            Pump(Function() False, 1500)
            Assert.Equal({1, 1}, {files(1).Length, files(2).Length})
        End Using
    End Sub

End Class
