''' <summary>
''' Checks the DeleteFile program in two ways, each starting from the same three recordings. Run
''' with a count argument, it must remove that many of the oldest recordings and their files, then
''' exit. Through its window, text that is not a number must remove nothing, and a typed count must
''' remove that many and show the completion message. ThreeRecordings builds the files and the
''' database rows, with AddEnd supplying each end time. Indexed opens the database again to count
''' the rows that remain.
''' </summary>
Public Class DeleteFileTests

    Private ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/ExpressViewLite"

    ''' <summary>A fresh index with three recordings, one minute apart, oldest first; their files.</summary>
    Private Function ThreeRecordings() As String()
        Directory.CreateDirectory(DBPath)
        ' Overwriting the copy restores the template database before every test, so the row counts
        ' asserted later depend only on the three inserts below.
        File.Copy(OutDir & "/Expressview.mdb", DBPath & "/Expressview.mdb", True)
        Dim db As New Expressview.AccessDB(DBPath & "\Expressview.mdb", "")
        Dim files(2) As String
        For i As Integer = 0 To 2
            files(i) = DBPath & "/rec" & i & ".avi"
            File.WriteAllText(files(i), "video")
            Dim cmd As New OleDb.OleDbCommand
            cmd.Parameters.AddWithValue("FileName", files(i))
            ' Minutes 0, 1 and 2 of the same hour make rec0 the earliest recording, so rec0 is the
            ' first one removed by age.
            cmd.Parameters.AddWithValue("Begin", New Date(2026, 1, 1, 10, i, 0))
            db.ExecuteCmd("insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) values (?,1,?,?,20,0)", AddEnd(cmd))
        Next
        db.CloseDB()
        Return files
    End Function

    Private Function AddEnd(ByVal cmd As OleDb.OleDbCommand) As OleDb.OleDbParameterCollection
        ' OleDb placeholders are positional, so End must be the third parameter to fill the third
        ' "?"; for i = 1 the begin time 10:01:00 gives an end time of 10:01:59.
        cmd.Parameters.AddWithValue("End", CDate(cmd.Parameters(1).Value).AddSeconds(59))
        Return cmd.Parameters
    End Function

    Private Function Indexed() As Integer
        Dim db As New Expressview.AccessDB(DBPath & "\Expressview.mdb", "")
        Indexed = db.GetDataTable("select * from DiskInfo").Rows.Count
        db.CloseDB()
    End Function

    <Fact>
    Public Sub CountOnTheCommandLineDeletesTheOldestAndEnds()
        Dim files = ThreeRecordings()
        Dim p = Process.Start(New ProcessStartInfo("mono", "DeleteFile.exe 2") With {.WorkingDirectory = OutDir, .UseShellExecute = False})
        Assert.True(p.WaitForExit(30000))
        ' A count of 2 removes rec0 and rec1, leaving only rec2 and one row.
        Assert.False(File.Exists(files(0)) Or File.Exists(files(1)))
        Assert.True(File.Exists(files(2)))
        Assert.Equal(1, Indexed())
    End Sub

    <Fact>
    Public Sub WindowDeletesTheCountTypedAndNothingForText()
        Dim files = ThreeRecordings()
        Dim f As New DeleteFile.Form1
        f.Show()
        f.txtRows.Text = "abc"
        f.Button1.PerformClick()
        Assert.Equal(3, Indexed())
        f.txtRows.Text = "1"
        f.Button1.PerformClick()
        Assert.False(File.Exists(files(0)))
        Assert.True(File.Exists(files(1)))
        Assert.Equal(2, Indexed())
        Assert.Contains("錄影資料刪除完畢!", Shown)
        f.Close()
    End Sub

End Class
