''' <summary>
''' Recording and its index: files under the storage location's CamNN\yyyyMMdd\, one DiskInfo row per
''' finished segment. Cameras at 127.0.0.1: ListenPort answers, DeadPort does not.
''' </summary>
Public Class RecordingTests
    Implements IDisposable

    Private Const ListenPort As Integer = 18621, DeadPort As Integer = 18622
    Private ReadOnly camera As Net.Sockets.TcpListener = MainView.Camera(ListenPort)
    Private ReadOnly Today As String = DBPath & "/rec/Cam01/" & Format(Now, "yyyyMMdd")
    Private f As Expressview.frmMain

    Public Sub New()
        If Directory.Exists(DBPath & "/rec") Then Directory.Delete(DBPath & "/rec", True)
        Directory.CreateDirectory(DBPath)
        File.Copy(OutDir & "/Expressview.mdb", DBPath & "/Expressview.mdb", True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MainView.Close(f)
        camera.Stop()
    End Sub

    Private ReadOnly Property DBPath As String
        Get
            Return MainView.DBPath
        End Get
    End Property

    ''' <summary>The index: FileName (as a path here), CamID and Type of each row, oldest first.</summary>
    Private Function Index() As String()
        Dim rows As New List(Of String)
        For Each row As DataRow In New Expressview.AccessDB(DBPath & "/Expressview.mdb", "").GetDataTable("select * from DiskInfo order by rid").Rows
            rows.Add(CStr(row("FileName")).Replace("\", "/") & " " & row("CamID") & " " & row("Type"))
        Next
        Return rows.ToArray()
    End Function

    Private Function Recorded() As String()
        If Not Directory.Exists(Today) Then Return New String() {}
        Dim files = Directory.GetFiles(Today)
        Array.Sort(files)
        Return files
    End Function

    ''' <summary>The segment timer of a channel runs out (its five minutes, at once).</summary>
    Private Sub EndSegment(ByVal ch As Integer)
        f.CamRecProc(MainView.Field(Of Timer())(f, "RecTimer")(ch), EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub RecordButtonRecordsEveryRecordModeCameraInSegments()
        MainView.Settings({ListenPort, DeadPort, ListenPort}, {"1", "1", "0"})
        f = MainView.Open()
        MainView.Click(f.cmdRec)
        Assert.Equal("Rec", f.labRec.Text)
        Assert.True(Pump(Function() Recorded().Length = 1, 5000))
        Dim first As String = Recorded()(0)
        ' Camera 2 does not answer and camera 3 only monitors: neither records.
        Assert.Equal(1, Directory.GetFiles(DBPath & "/rec", "*", SearchOption.AllDirectories).Length)
        Assert.False(f.cmdClose.Enabled)
        ' A finished segment is indexed and the next one begins (file names go by the second).
        Pump(Function() False, 1100)
        EndSegment(0)
        Assert.True(Pump(Function() Index().Length = 1 And Recorded().Length = 2, 5000))
        Assert.Equal(first & " 1 0", Index()(0))
        MainView.Click(f.cmdRec)
        Assert.True(Pump(Function() Index().Length = 2, 5000))
        Assert.Equal(Recorded()(1) & " 1 0", Index()(1))
        Assert.Equal("", f.labRec.Text)
        Assert.Equal("", Expressview.RecFlag)
        Assert.True(f.cmdClose.Enabled)
        Pump(Function() False, 500)
        Assert.Equal(2, Recorded().Length)
    End Sub

    <Fact>
    Public Sub RecordLabelOfACameraRecordsItAlone()
        MainView.Settings({ListenPort, ListenPort}, {"1", "1"})
        f = MainView.Open()
        MainView.Click(f.Split04)
        Dim label = MainView.Field(Of Label())(f, "labMRec")
        Assert.True(Pump(Function() MainView.Field(Of Label())(f, "labConnect")(0).Visible, 5000))
        MainView.MouseClick(label(0))
        Assert.Equal("Rec", label(0).Tag)
        Assert.True(Pump(Function() Recorded().Length = 1, 5000))
        Assert.Equal(1, Directory.GetFiles(DBPath & "/rec", "*", SearchOption.AllDirectories).Length)
        Assert.True(Expressview.RecFlag = "")
        MainView.MouseClick(label(0))
        Assert.Equal("", label(0).Tag)
        Assert.True(Pump(Function() Index().Length = 1, 5000))
        Assert.Equal(Recorded()(0) & " 1 0", Index()(0))
        Pump(Function() False, 500)
        Assert.Equal(1, Recorded().Length)
    End Sub

    <Fact>
    Public Sub MotionModeRecordsWhenTheFrameChanges()
        ' Motion record mode with the whole frame as motion area; the camera's picture moves in the
        ' first half of each minute.
        MainView.Settings({ListenPort}, {"2"})
        f = MainView.Open()
        MainView.Click(f.cmdRec)
        Assert.Equal(0, Recorded().Length)
        Assert.True(Pump(Function() Recorded().Length = 1, 40000))
        Assert.True(MainView.Field(Of Label())(f, "labMotion")(0).Visible)
        MainView.Click(f.cmdRec)
        Assert.True(Pump(Function() Index().Length = 1, 5000))
        ' Type 1: a motion recording.
        Assert.Equal(Recorded()(0) & " 1 1", Index()(0))
    End Sub

    <Fact>
    Public Sub RecyclingDeletesTheOldestWhenStorageIsBelowItsSafeSpace()
        MainView.Settings({ListenPort, DeadPort}, {"1", "1"})
        Dim ini As String = DBPath & "/" & Application.ProductName & ".ini"
        Expressview.IniFile.WriteIni(ini, "Location", "SafeSpace0", "100000000")
        Expressview.IniFile.WriteIni(ini, "Location", "Recycle", "1")
        Dim old(2) As String
        Dim db As New Expressview.AccessDB(DBPath & "/Expressview.mdb", "")
        For i As Integer = 0 To 2
            old(i) = DBPath & "/rec/old" & i & ".avi"
            Directory.CreateDirectory(DBPath & "/rec")
            File.WriteAllText(old(i), "video")
            Dim cmd As New OleDb.OleDbCommand
            cmd.Parameters.AddWithValue("FileName", old(i))
            cmd.Parameters.AddWithValue("Begin", New Date(2026, 1, 1, 10, i, 0))
            cmd.Parameters.AddWithValue("End", New Date(2026, 1, 1, 10, i, 59))
            db.ExecuteCmd("insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values (?,1,?,?,20,0)", cmd.Parameters)
        Next
        db.CloseDB()
        f = MainView.Open()
        ' Full, but recycling: the recording goes on in the first location.
        MainView.Click(f.cmdRec)
        Assert.True(Pump(Function() Recorded().Length = 1, 5000))
        ' The storage check runs each minute, and after the settings window (here left with Cancel;
        ' no user list, whose fourth camera group the settings window cannot read yet).
        File.Delete(DBPath & "/udat.usr")
        MainView.WhenShown(Of Expressview.frmConfig)(Sub(c) c.cmdCancel.PerformClick())
        MainView.Click(f.cmdConfig)
        ' As many of the oldest as there are cameras go, files and rows.
        Assert.False(File.Exists(old(0)) Or File.Exists(old(1)))
        Assert.True(File.Exists(old(2)))
        Assert.Equal(New String() {old(2) & " 1 0"}, Index())
        Assert.Equal(Drawing.Color.Yellow, f.labStorage.ForeColor)
        Assert.True(File.Exists(Recorded()(0)))
        MainView.Click(f.cmdRec)
        Assert.True(Pump(Function() Index().Length = 2, 5000))
    End Sub

    <Fact>
    Public Sub IndexQueriesInTheProgramsJetSqlRunOnTheStandIn()
        Dim db As New Expressview.AccessDB(DBPath & "\Expressview.mdb", "<db-password>")
        Dim recs = {({1, "2026/01/02 10:05:00", 0}), ({1, "2026/01/02 10:40:00", 0}), ({1, "2026/01/02 11:10:00", 1}), ({2, "2026/01/03 09:00:00", 0}), ({1, "2026/01/05 08:00:00", 0})}
        For Each r In recs
            Dim cmd As New OleDb.OleDbCommand
            cmd.Parameters.AddWithValue("FileName", "it's " & r(1))
            cmd.Parameters.AddWithValue("CamID", r(0))
            cmd.Parameters.AddWithValue("Begin", CDate(r(1)))
            cmd.Parameters.AddWithValue("End", CDate(r(1)).AddMinutes(5))
            cmd.Parameters.AddWithValue("Type", r(2))
            Assert.Equal(1, db.ExecuteCmd("insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values (?,?,?,?,20,?)", cmd.Parameters))
        Next
        db.CloseDB()
        db = New Expressview.AccessDB(DBPath & "\Expressview.mdb", "<db-password>")
        ' Playback's search: hours with recordings per camera and type, between two # dates.
        Dim sql As String = "select camid,Day(datetimebegin)&'/'&Hour(datetimebegin) AS BeginHr,type  from diskinfo where Camid>0 "
        sql = sql & " and (type=0 or type=1)" & " and Camid in (1,2)"
        sql = sql & " and datetimebegin >=#2026/01/02 00:00:00#" & " and datetimebegin <= #2026/01/03 23:59:59#"
        sql = sql & " group by camid,Day(datetimebegin)&'/'&Hour(datetimebegin),type" & " order by camid,Day(datetimebegin)&'/'&Hour(datetimebegin),type"
        Dim hours As New List(Of String)
        For Each row As DataRow In db.GetDataTable(sql).Rows
            hours.Add(row("camid") & " " & row("BeginHr") & " " & row("type"))
        Next
        Assert.Equal(New String() {"1 2/10 0", "1 2/11 1", "2 3/9 0"}, hours.ToArray())
        ' The storage check's and DeleteFile's oldest first; a row deleted by its rid as a ? parameter.
        Dim oldest As DataTable = db.GetDataTable("select top 2 * from diskinfo order by DatetimeBegin asc")
        Assert.Equal(2, oldest.Rows.Count)
        Assert.Equal(New Date(2026, 1, 2, 10, 40, 0), oldest.Rows(1)("DateTimeBegin"))
        Assert.Equal("it's 2026/01/02 10:05:00", oldest.Rows(0)("FileName"))
        Dim del As New OleDb.OleDbCommand
        del.Parameters.AddWithValue("rid", oldest.Rows(0)("rid"))
        Assert.Equal(1, db.ExecuteCmd("delete from diskinfo where rid=?", del.Parameters))
        db.CloseDB()
        Assert.True(New Expressview.AccessDB(DBPath & "\Expressview.mdb", "").Execute("delete from diskinfo where rid=" & CStr(oldest.Rows(1)("rid")) & ""))
        Assert.Equal(3, New Expressview.AccessDB(DBPath & "\Expressview.mdb", "").GetDataTable("select * from diskinfo").Rows.Count)
    End Sub

End Class
