''' <summary>
''' Each button click or timer tick inserts 64 rows into the DiskInfo table of the database under
''' the user's Documents folder. There is one row for each camera ID from 1 to 64, and every row
''' names the same video file.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DBPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\ExpressViewLite"
        Dim strFile = "D:\Video2\Cam01\20140620\2014062018282701.avi"
        Dim infoDisk As New AccessDB(DBPath + "\Expressview.mdb", "<database-password>")
        For j As Integer = 0 To 63

            ' Errors are caught per row, so one failed insert does not stop the remaining cameras.
            Try
                Dim fInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strFile)


                Dim strCMD As String = "insert into DiskInfo (FileName,CamID,DateTimeBegin,DateTimeEnd,FPS,Type) " _
                                       & "values ('" & strFile & "'," _
                                       & j + 1 & "," _
                                       & "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "'," _
                                       & "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "',20," _
                                       & 0 & ")"

                ' Execute opens and closes the connection for every row, and its False return is
                ' ignored here.
                infoDisk.Execute(strCMD)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Next

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Every tick repeats the full 64-row insert.
        Button1_Click(sender, e)
    End Sub
End Class
