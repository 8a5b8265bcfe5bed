''' <summary>
''' Shows the image whose path is in Module1.PBSnapshotFile in a window centred over its owner, then
''' lets the user save a copy into a snapshot folder under DBPath. On load the form reads the shared
''' path, titles itself with that path minus its four-character extension, and displays the file if
''' it exists. Saving picks the image encoder from the dialog's filter index and closes the form
''' whether or not a file was written. The form needs an Owner, because the load handler positions
''' itself against it.
''' </summary>
Public Class frmSnapshot

    Private fullname As String
    Private Sub LoadLanguageString()
        ' Mid drops the last four characters, so "C:\a\shot.bmp" becomes "C:\a\shot"; a path
        ' shorter than four characters would fail here.
        Me.Text = GL("IDS_MAIN_UI_SNAPSHOT", "Snapshot") & " - " & Mid(Module1.PBSnapshotFile, 1, Module1.PBSnapshotFile.Length - 4)
        cmdSave.Text = GL("IDS_COM_UI_SAVE", "Save")
        cmdExit.Text = GL("IDS_COM_UI_EXIT", "Exit")
    End Sub

    Private Sub frmPBSnapshot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Centring example: with an owner at Left 100 and Width 800 and this form 400 wide, Left
        ' becomes 100 + (800 - 400) / 2 = 300.
        Me.Left = Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2
        Me.Top = Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2
        LoadLanguageString()
        fullname = Module1.PBSnapshotFile
        If My.Computer.FileSystem.FileExists(fullname) Then
            ' Image.FromFile keeps the source file open while the image is held by the picture
            ' box.
            picSnapshot.Image = Image.FromFile(fullname)
        Else
            picSnapshot.Image = Nothing
        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim s As String

        If SnapshotPath = "" Then
            ' The snapshot folder defaults to a Snapshot subfolder of DBPath and is created on
            ' first save.
            SnapshotPath = DBPath & "/Snapshot"
        End If
        If Not My.Computer.FileSystem.DirectoryExists(SnapshotPath) Then
            My.Computer.FileSystem.CreateDirectory(SnapshotPath)
        End If

        SaveFileDialog.InitialDirectory = SnapshotPath
        ' The suggested name is IMG followed by year, month, day, hour, minute and second digits.
        SaveFileDialog.FileName = "IMG" + Format(Now, "yyyyMMddhhmmss")
        SaveFileDialog.Filter = "Bitmap(*.bmp)|*.bmp|JPEG(*.jpg)|*.jpg|Gif(*.gif)|*.gif|PNG(*.png)|*.png|TIF(*.tif)|*.tif"
        If SaveFileDialog.ShowDialog = DialogResult.OK Then
            s = SaveFileDialog.FileName

            ' FilterIndex is 1-based and follows the order of the filter string, so the format
            ' comes from the chosen filter, not from any extension the user typed.
            Select Case SaveFileDialog.FilterIndex
                Case 1
                    picSnapshot.Image.Save(s, System.Drawing.Imaging.ImageFormat.Bmp)
                Case 2
                    picSnapshot.Image.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case 3
                    picSnapshot.Image.Save(s, System.Drawing.Imaging.ImageFormat.Gif)
                Case 4
                    picSnapshot.Image.Save(s, System.Drawing.Imaging.ImageFormat.Png)
                Case 5
                    picSnapshot.Image.Save(s, System.Drawing.Imaging.ImageFormat.Tiff)
            End Select
        End If


        Me.Close()

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' The picture box is cleared before the form closes.
        picSnapshot.Image = Nothing
        Me.Close()
    End Sub

End Class
