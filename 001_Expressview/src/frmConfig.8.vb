' Removes a camera from the configuration form and clears every reference to it in the form's
' other lists. A click either drops a blank last row without asking, or asks for confirmation and
' then deletes the selected row if it is the last one, or blanks it otherwise so later rows keep
' their positions. In both confirmed paths the camera number is taken from the row's first column.
' It is then used to drop matching record and event rows, clear the camera's bit from each job's
' mask column, and strip it from job and user camera lists. The path ends by removing the
' event-camera combo entry and hiding that row's checkboxes.
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the first selected row is acted on, even when several are selected.
    ''' </summary>
    Private Sub cmdRemoveCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveCam.Click
        If CameraList.SelectedItems.Count > 0 Then
            Dim c As String, i As Integer
            ' Empty second and third columns mark an unconfigured row. It is removed silently, and
            ' only when it is the last row, so a blank row in the middle stays as a placeholder.
            If CameraList.SelectedItems(0).SubItems(2).Text = "" And CameraList.SelectedItems(0).SubItems(3).Text = "" Then
                i = CameraList.SelectedItems(0).Index
                If CameraList.Items.Count - 1 = i Then CameraList.Items.RemoveAt(i)
            Else
                ' Builds the label shown in the prompt: column 1 when set, otherwise columns 2 and
                ' 3 joined by a colon.
                If CameraList.SelectedItems(0).SubItems(1).Text = "" Then
                    c = CameraList.SelectedItems(0).SubItems(2).Text & ":" & CameraList.SelectedItems(0).SubItems(3).Text
                Else
                    c = CameraList.SelectedItems(0).SubItems(1).Text
                End If
                ' %1 becomes the 1-based row position and %2 the label. Nothing changes unless the
                ' answer is Yes.
                If MsgBox(GL("IDS_OPTS_MSG_DODELCAMERA1", "Remove Camera%1 [%2] ?").Replace("%1", CameraList.SelectedItems(0).Index + 1).Replace("%2", c), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    i = CameraList.SelectedItems(0).Index
                    Dim cam As String
                    ' Only the last row is physically removed. An earlier row is blanked instead,
                    ' so cameras after it keep their row positions and their chkCam/chkCam2
                    ' indexes.
                    If i = CameraList.Items.Count - 1 Then
                        ' Mid from position 7 drops the first six characters, so column 0 must
                        ' carry the camera number from its seventh character on. The result is
                        ' compared as text, so it must match the other lists' format exactly.
                        cam = Mid(CameraList.Items(i).SubItems(0).Text, 7)
                        CameraList.Items.RemoveAt(i)
                        ' Exit For stops after the first match. It also prevents indexing past the
                        ' shortened list, because the loop bound was fixed before RemoveAt.
                        For x As Integer = 0 To RecordList.Items.Count - 1
                            If RecordList.Items(x).SubItems(0).Text = cam Then
                                RecordList.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        ' Implicit string-to-Integer conversion; it throws if the extracted text
                        ' is not numeric.
                        Dim iCam As Integer = cam
                        For x As Integer = 0 To JobList.Items.Count - 1
                            ' A mask cell that fails CInt is skipped here rather than aborting the
                            ' whole removal.
                            Try
                                ' Columns 5 to 8 each hold a 16-camera bitmask, chosen by which
                                ' block of 16 the camera falls in. For iCam 3, 2^2 is 4, and Not 4
                                ' And &HFFFF is &HFFFB, so a mask of 7 becomes 3.
                                Select Case iCam
                                    Case 1 To 16
                                        JobList.Items.Item(x).SubItems(5).Text = CInt(JobList.Items.Item(x).SubItems(5).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                    Case 17 To 32
                                        JobList.Items.Item(x).SubItems(6).Text = CInt(JobList.Items.Item(x).SubItems(6).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                    Case 33 To 48
                                        JobList.Items.Item(x).SubItems(7).Text = CInt(JobList.Items.Item(x).SubItems(7).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                    Case 49 To 64
                                        JobList.Items.Item(x).SubItems(8).Text = CInt(JobList.Items.Item(x).SubItems(8).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                End Select
                            Catch ex As Exception
                            End Try
                            ' Column 12 lists two-digit camera numbers separated by commas.
                            ' Removing 3 from "02,03,05" gives "02,,05", and the double comma then
                            ' collapses to "02,05".
                            If JobList.Items.Item(x).SubItems(12).Text <> "" Then
                                JobList.Items.Item(x).SubItems(12).Text = JobList.Items.Item(x).SubItems(12).Text.Replace(Format(iCam, "00"), "").Replace(",,", ",")
                                If JobList.Items.Item(x).SubItems(12).Text <> "" Then
                                    ' Removing the first entry leaves a leading comma: "02,03"
                                    ' minus 02 gives ",03", which is trimmed to "03".
                                    If Mid(JobList.Items(x).SubItems(12).Text, 1, 1) = "," Then JobList.Items.Item(x).SubItems(12).Text = Mid(JobList.Items.Item(x).SubItems(12).Text, 2)
                                    ' Mid at the string's length returns its last character, so a
                                    ' trailing comma is cut off.
                                    If Mid(JobList.Items(x).SubItems(12).Text, JobList.Items(x).SubItems(12).Text.Length) = "," Then JobList.Items.Item(x).SubItems(12).Text = Mid(JobList.Items.Item(x).SubItems(12).Text, 1, JobList.Items.Item(x).SubItems(12).Text.Length - 1)
                                End If
                            End If
                        Next
                        ' Event rows carry the camera number in column 1, and only the first match
                        ' is removed.
                        For x As Integer = 0 To EventList.Items.Count - 1
                            If EventList.Items(x).SubItems(1).Text = cam Then
                                EventList.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        ' User column 3 is a slash-separated list of two-digit camera numbers.
                        ' Removing 01 from "01/03/04" gives "/03/04", which is trimmed to "03/04".
                        For x As Integer = 0 To UserList.Items.Count - 1
                            If UserList.Items(x).SubItems(3).Text <> "" Then
                                UserList.Items.Item(x).SubItems(3).Text = UserList.Items.Item(x).SubItems(3).Text.Replace(Format(iCam, "00"), "").Replace("//", "/")
                                If UserList.Items(x).SubItems(3).Text <> "" Then
                                    If Mid(UserList.Items(x).SubItems(3).Text, 1, 1) = "/" Then UserList.Items(x).SubItems(3).Text = Mid(UserList.Items(x).SubItems(3).Text, 2)
                                End If
                                If UserList.Items(x).SubItems(3).Text <> "" Then
                                    If Mid(UserList.Items(x).SubItems(3).Text, UserList.Items(x).SubItems(3).Text.Length) = "/" Then UserList.Items(x).SubItems(3).Text = Mid(UserList.Items(x).SubItems(3).Text, 1, UserList.Items(x).SubItems(3).Text.Length - 1)
                                End If
                            End If
                        Next
                        ' Combo entries are trimmed and compared from their eighth character
                        ' onward against the camera number.
                        For x As Integer = 0 To cboEventCam.Items.Count - 1
                            If Mid(Trim(cboEventCam.Items(x)), 8) = cam Then
                                cboEventCam.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        ' The checkbox arrays are indexed by row position, so the removed row's
                        ' boxes are hidden and unchecked. grpConfigure is hidden because its
                        ' camera is gone.
                        chkCam(i).Visible = False
                        chkCam(i).Checked = False
                        chkCam2(i).Visible = False
                        chkCam2(i).Checked = False
                        grpConfigure.Visible = False
                    Else
                        ' Columns 1 to 10 are cleared, but column 0 (the camera label) is kept.
                        ' The row stays as a placeholder and now meets the blank test above, so it
                        ' can be removed silently once it becomes the last row.
                        CameraList.SelectedItems(0).SubItems(1).Text = ""
                        CameraList.SelectedItems(0).SubItems(2).Text = ""
                        CameraList.SelectedItems(0).SubItems(3).Text = ""
                        CameraList.SelectedItems(0).SubItems(4).Text = ""
                        CameraList.SelectedItems(0).SubItems(5).Text = ""
                        CameraList.SelectedItems(0).SubItems(6).Text = ""
                        CameraList.SelectedItems(0).SubItems(7).Text = ""
                        CameraList.SelectedItems(0).SubItems(8).Text = ""
                        CameraList.SelectedItems(0).SubItems(9).Text = ""
                        CameraList.SelectedItems(0).SubItems(10).Text = ""
                        CameraList.SelectedItems(0).Checked = False
                        ' i still holds the selected index, so this reads the same row's unchanged
                        ' first column.
                        cam = Mid(CameraList.Items(i).SubItems(0).Text, 7)
                        For x As Integer = 0 To RecordList.Items.Count - 1
                            If RecordList.Items(x).SubItems(0).Text = cam Then
                                RecordList.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        Dim iCam As Integer = cam
                        ' Same cleanup as the last-row path, but without the Try. A non-numeric
                        ' mask cell here raises an exception out of the handler.
                        For x As Integer = 0 To JobList.Items.Count - 1
                            Select Case iCam
                                Case 1 To 16
                                    JobList.Items.Item(x).SubItems(5).Text = CInt(JobList.Items.Item(x).SubItems(5).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                Case 17 To 32
                                    JobList.Items.Item(x).SubItems(6).Text = CInt(JobList.Items.Item(x).SubItems(6).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                Case 33 To 48
                                    JobList.Items.Item(x).SubItems(7).Text = CInt(JobList.Items.Item(x).SubItems(7).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                                Case 49 To 64
                                    JobList.Items.Item(x).SubItems(8).Text = CInt(JobList.Items.Item(x).SubItems(8).Text) And (Not 2 ^ (iCam - 1) And &HFFFF)
                            End Select
                            ' Runs even on an empty cell: Replace leaves "" unchanged, and the
                            ' check below keeps Mid from working on an empty string.
                            JobList.Items.Item(x).SubItems(12).Text = JobList.Items.Item(x).SubItems(12).Text.Replace(Format(iCam, "00"), "").Replace(",,", ",")
                            If JobList.Items.Item(x).SubItems(12).Text <> "" Then
                                If Mid(JobList.Items(x).SubItems(12).Text, 1, 1) = "," Then JobList.Items.Item(x).SubItems(12).Text = Mid(JobList.Items.Item(x).SubItems(12).Text, 2)
                                If Mid(JobList.Items(x).SubItems(12).Text, JobList.Items(x).SubItems(12).Text.Length) = "," Then JobList.Items.Item(x).SubItems(12).Text = Mid(JobList.Items.Item(x).SubItems(12).Text, 1, JobList.Items.Item(x).SubItems(12).Text.Length - 1)
                            End If
                        Next
                        For x As Integer = 0 To EventList.Items.Count - 1
                            If EventList.Items(x).SubItems(1).Text = cam Then
                                EventList.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        For x As Integer = 0 To UserList.Items.Count - 1
                            ' As with jobs, an empty user cell passes through Replace unchanged,
                            ' and trimming happens only when text remains.
                            UserList.Items.Item(x).SubItems(3).Text = UserList.Items.Item(x).SubItems(3).Text.Replace(Format(iCam, "00"), "").Replace("//", "/")
                            If UserList.Items(x).SubItems(3).Text <> "" Then
                                If Mid(UserList.Items(x).SubItems(3).Text, 1, 1) = "/" Then UserList.Items(x).SubItems(3).Text = Mid(UserList.Items(x).SubItems(3).Text, 2)
                                If Mid(UserList.Items(x).SubItems(3).Text, UserList.Items(x).SubItems(3).Text.Length) = "/" Then UserList.Items(x).SubItems(3).Text = Mid(UserList.Items(x).SubItems(3).Text, 1, UserList.Items(x).SubItems(3).Text.Length - 1)
                            End If
                        Next
                        For x As Integer = 0 To cboEventCam.Items.Count - 1
                            If Mid(Trim(cboEventCam.Items(x)), 8) = cam Then
                                cboEventCam.Items.RemoveAt(x)
                                Exit For
                            End If
                        Next
                        ' The blanked row keeps its position, but its checkboxes are hidden and
                        ' unchecked just as for a removed row.
                        chkCam(i).Visible = False
                        chkCam(i).Checked = False
                        chkCam2(i).Visible = False
                        chkCam2(i).Checked = False
                        grpConfigure.Visible = False
                    End If
                End If
            End If
        End If
    End Sub
End Class
