' Drives the main window's camera views: a scan timer that steps the camera selector forward with
' wraparound, buttons that switch the split-screen layout, a menu item that shows a single camera,
' and a snapshot button. These handlers share form state: nowIndex (the zero-based first camera,
' taken from the 1-based number in cboCamera), focusindex (the highlighted panel), nowSplit (the
' current layout) and nowChan (the channel count). Each layout switch clears the old focus
' highlight, sets channel volumes, moves focus, then records nowSplit before calling DisplayLayout
' and SwitchIcon. The snapshot path runs SnapFile to write a temporary file, stores its path in
' PBSnapshotFile and opens frmSnapshot modally.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Advances the camera selector by one entry on each tick and wraps to the first entry after
    ''' the last. Items hold 1-based camera numbers, so nowIndex is the item value minus 1. For
    ''' example, with items 1, 5 and 9 and index 2 selected, the test 2 &lt; 2 fails, the selection
    ''' wraps to index 0 and nowIndex becomes 0.
    ''' </summary>
    Private Sub timScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timScan.Tick
        If cboCamera.SelectedIndex < cboCamera.Items.Count - 1 Then
            nowIndex = CInt(cboCamera.Items(cboCamera.SelectedIndex + 1)) - 1

            cboCamera.SelectedIndex = cboCamera.SelectedIndex + 1

        Else
            nowIndex = CInt(cboCamera.Items(0)) - 1

            cboCamera.SelectedIndex = 0

        End If
    End Sub

    Private Sub Split64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split64.Click
        ' Clicking the layout that is already shown does nothing.
        If nowSplit = 64 Then Exit Sub
        ' The calls with 0 here and 1 at the end bracket the whole layout switch.
        EnableSplitbtn(0)
        ' Restores the previous focus panel's normal colours before focus moves.
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            ' nowSplit still holds the previous layout here, so only that many channels get volume
            ' 99, starting at nowIndex and wrapping modulo nowChan. With nowChan 16, nowIndex 14
            ' and a previous layout of 4, this touches channels 14, 15, 0 and 1. Each call's
            ' exception is swallowed, so one failing channel does not stop the rest.
            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' In this handler focus moves only when the selector has entries; otherwise the
            ' earlier focus panel is highlighted again.
            focusindex = nowIndex
        End If

        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        ' Set only after the volume loop, which relies on the previous value.
        nowSplit = 64

        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split06.Click
        If nowSplit = 6 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        ' Unlike Split64, focus moves to nowIndex even when the selector is empty, and nowIndex
        ' then keeps whatever value it last had.
        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        nowSplit = 6

        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub
    Private Sub Split08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split08.Click
        If nowSplit = 8 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        nowSplit = 8
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split10.Click
        If nowSplit = 10 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        nowSplit = 10
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub

    Private Sub Split13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split13.Click
        If nowSplit = 13 Then Exit Sub
        EnableSplitbtn(0)

        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        nowSplit = 13
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub
    Private Sub Split32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Split32.Click
        If nowSplit = 32 Then Exit Sub
        EnableSplitbtn(0)
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        If cboCamera.Items.Count > 0 Then
            nowIndex = CInt(cboCamera.Text) - 1

            For i As Integer = 0 To nowChan - 1

                If i < nowSplit Then
                    Try
                        VSetAudioVolume((i + nowIndex) Mod nowChan, 99)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue


        nowSplit = 32
        DisplayLayout(nowSplit)
        SwitchIcon()
        EnableSplitbtn(1)
    End Sub


    ''' <summary>
    ''' Shows the camera at EMAPIndex alone in a single-panel layout and hides the map panel,
    ''' without calling EnableSplitbtn or SwitchIcon.
    ''' </summary>
    Private Sub ShowImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowImageToolStripMenuItem.Click
        pnlCam(focusindex).BackColor = Color.Black
        pnlTitle(focusindex).BackColor = Color.FromArgb(52, 52, 52)
        nowIndex = EMAPIndex

        focusindex = nowIndex
        pnlCam(focusindex).BackColor = Color.Blue
        pnlTitle(focusindex).BackColor = Color.Blue

        nowSplit = 1
        DisplayLayout(nowSplit)
        pnlEMAP.Visible = False
    End Sub
    ''' <summary>
    ''' Returns the path of a file holding the camera's current frame, or an empty string when the
    ''' capture returns 0 or anything throws.
    ''' </summary>
    Private Function SnapFile(ByVal CamID As Integer) As String
        SnapFile = ""
        Try
            Dim bmport() As Byte
            Dim bm_width, bm_height As Integer
            VGetResolution(CamID, bm_width, bm_height)
            ' Allows four bytes per pixel, so a 640x480 camera needs 1,228,800 bytes. A zero width
            ' or height leaves an empty array, so bmport(0) throws and the result is empty.
            Dim bmsize As Integer = bm_width * bm_height * 4

            ReDim bmport(0 To bmsize - 1)

            ' The native call fills the buffer through its address, and a nonzero return counts as
            ' success.
            If 0 <> VGetSnapShot(CamID, VarPtr(bmport(0)), bmsize) Then
                Dim sFile1 As String = My.Computer.FileSystem.GetTempFileName
                ' GetTempFileName creates a unique .tmp file, but only its name is reused here
                ' with the extension swapped, so the bytes go to a separate .jpg path.
                SnapFile = sFile1.Replace(".tmp", ".jpg")
                My.Computer.FileSystem.WriteAllBytes(SnapFile, bmport, True)
            End If
        Catch ex As Exception
            SnapFile = ""
        End Try
    End Function
    Private Sub cmdSnap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnap.Click
        ' Snapshots are taken only for a focused panel whose connection label is shown.
        If focusindex >= 0 And labConnect(focusindex).Visible = True Then

            Dim frmPreview As frmSnapshot

            ' The path is kept in a form-level field rather than passed to the preview form.
            PBSnapshotFile = SnapFile(focusindex)
            ' An empty path from a failed capture fails this check, so no preview opens.
            If My.Computer.FileSystem.FileExists(PBSnapshotFile) Then
                frmPreview = New frmSnapshot
                frmPreview.Owner = Me
                ' ShowDialog is modal, so Close and Dispose run only after the preview is
                ' dismissed.
                frmPreview.ShowDialog()
                frmPreview.Close()
                frmPreview.Dispose()
            End If
        End If
    End Sub

End Class
