''' <summary>
''' A dialog where the user picks a time window and recording types, sees which cameras have
''' recordings in each hour of that window, and hands the ticked cameras' file names to the owning
''' playback form. Load resets the controls and sets a default window. Search checks the window,
''' builds one image column per hour, then runs a database query grouped by camera, hour and type to
''' colour each cell. Ticking cameras in CamList, which only Search fills, enables Play. Play reruns
''' a file-level query and fills the owner's PBList lists. PlaybackChannel stays 0 on load or cancel
''' and becomes the ticked count on Play.
''' </summary>
Public Class frmSearch

    ''' <summary>
    ''' Zero tells the caller that no channel was chosen for playback.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        PlaybackChannel = 0
        Me.Close()
    End Sub

    Private Sub LoadXMLString()
        Me.Text = GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog")
        GroupBox1.Text = GL("DLG_SEARCH_STATIC_1", "Time Period")
        Label1.Text = GL("DLG_SEARCH_STATIC_2", "Start Time:")
        Label2.Text = GL("DLG_SEARCH_STATIC_3", "Stop Time:")
        chkRTC.Text = GL("DLG_SEARCH_STATIC_4", "Round Clock")
        chkMotion.Text = GL("DLG_SEARCH_STATIC_5", "Motion Detect")
        Label6.Text = GL("DLG_SEARCH_STATIC_7", "Checked Count:")
        cmdSearch.Text = GL("DLG_SEARCH_BTN_SEARCH", "SEARCH")
        cmdPlay.Text = GL("DLG_SEARCH_OK", "Play")
        cmdCancel.Text = GL("DLG_SEARCH_CANCEL", "Cancel")
        cmdUncheck.Text = GL("DLG_SEARCH_UNCHK_ALL", "Uncheck All")
        Label5.Text = GL("TXT_CAMID", "Camera ID")
        Exit Sub
    End Sub

    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadXMLString()

        ' Entries from an earlier search are cleared, and Play stays disabled until a camera is
        ' ticked again.
        CamList.Items.Clear()
        cmdPlay.Enabled = False
        chkRTC.Checked = True
        chkMotion.Checked = True

        ' Date and time come from separate pickers and are joined later. Opened at 14:20, the
        ' window runs from 13:20 today to 14:20 today.
        DTP_BD.Value = DateAdd(DateInterval.Hour, -1, Now)
        DTP_BT.Value = DateAdd(DateInterval.Hour, -1, Now)
        DTP_ET.Value = Now
        DTP_ED.Value = Now
        PlaybackChannel = 0
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        ' Fields are zero-padded with the largest unit first, so the plain string comparison below
        ' orders the two values the same way as the times they stand for.
        Dim BeginTime As String = Format(DTP_BD.Value, "yyyy/MM/dd") & " " & Format(DTP_BT.Value, "HH:mm:ss")
        Dim EndTime As String = Format(DTP_ED.Value, "yyyy/MM/dd") & " " & Format(DTP_ET.Value, "HH:mm:ss")

        If BeginTime > EndTime Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), MsgBoxStyle.Critical, GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog"))
            Exit Sub
        End If

        ' A window of exactly 86400 seconds (24 hours) passes. One second more is rejected.
        If DateDiff(DateInterval.Second, CDate(BeginTime), CDate(EndTime)) >= 86401 Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), MsgBoxStyle.Critical, GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog"))
            Exit Sub
        End If

        ' If neither type were ticked, the type filter below would add nothing, so the guard
        ' demands at least one.
        If chkRTC.Checked = False And chkMotion.Checked = False Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), MsgBoxStyle.Critical, GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog"))
            Exit Sub
        End If

        'Search start here
        cmdSearch.Enabled = False
        ' Search stays disabled and the wait cursor stays on until the end of this handler, on
        ' both the result path and the no-record path.
        Me.Cursor = Cursors.WaitCursor
        cmdPlay.Enabled = False
        CamList.Items.Clear()
        ' The grid is rebuilt on every search. Column 0 holds the camera ID, and the later columns
        ' are hours.
        ListView.Rows.Clear()
        ListView.Columns.Clear()

        ListView.Columns.Add("ID", "ID")
        ListView.Columns.Item(0).Width = 30
        ListView.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable

        'Add column header
        Dim dHR As Integer
        Dim appendHR As DataGridViewImageColumn
        Dim iLoopTime As Date = CDate(BeginTime)

        ' Adds one column per hour, stepping an hour while more than 3600 s remain. For 13:20 to
        ' 15:50 the columns are 13, 14 and 15, and 15 matches the end hour, so the loop stops. For
        ' 13:20 to 14:10 it adds 13, then adds 14 for the end hour.
        While DateDiff(DateInterval.Second, iLoopTime, CDate(EndTime)) >= 0
            dHR = iLoopTime.Hour

            appendHR = New DataGridViewImageColumn
            If dHR > 9 Then
                appendHR.HeaderText = dHR.ToString
            Else
                appendHR.HeaderText = "0" & dHR.ToString
            End If

            ' The name "day/hour" is unpadded so it equals the BeginHr key the query builds with
            ' Day(...)&'/'&Hour(...). That match is how result rows find their column; the header
            ' only shows the padded hour.
            appendHR.Name = CStr(iLoopTime.Day) & "/" & CStr(iLoopTime.Hour)
            appendHR.Width = 28

            ListView.Columns.Add(appendHR)

            If DateDiff(DateInterval.Second, iLoopTime, CDate(EndTime)) > 3600 Then
                iLoopTime = DateAdd(DateInterval.Hour, 1, iLoopTime)
            Else
                Dim buHR As String
                dHR = CDate(EndTime).Hour
                If dHR > 9 Then
                    buHR = dHR.ToString
                Else
                    buHR = "0" & dHR.ToString
                End If
                ' Checking only the last header stops the end hour from getting a second column
                ' when the stepping already reached it.
                If ListView.Columns.Item(ListView.ColumnCount - 1).HeaderText = buHR Then
                    Exit While
                Else
                    appendHR = New DataGridViewImageColumn
                    appendHR.HeaderText = buHR

                    appendHR.Name = CStr(CDate(EndTime).Day) & "/" & CStr(CDate(EndTime).Hour)
                    appendHR.Width = 28

                    ListView.Columns.Add(appendHR)
                    Exit While
                End If


            End If
        End While

        'Run sql command
        Dim AccessChk As New AccessDB(DBPath & "\" & Playback.APPName & ".mdb", "<db-password>")
        Dim rChk As DataTable
        Dim sqlCmd As String
        ' Because of the group by clause, the query gives one row per camera, day/hour key and
        ' type, not one per file.
        sqlCmd = "select camid,Day(datetimebegin)&'/'&Hour(datetimebegin) AS BeginHr,type  from diskinfo where Camid>0 "

        ' Type 0 matches the Round Clock box and type 1 the Motion Detect box.
        If chkRTC.Checked = True And chkMotion.Checked = True Then
            sqlCmd = sqlCmd & " and (type=0 or type=1)"
        ElseIf chkRTC.Checked = True Then
            sqlCmd = sqlCmd & " and type=0 "
        ElseIf chkMotion.Checked = True Then
            sqlCmd = sqlCmd & " and type=1 "
        End If

        Dim i As Integer
        Dim cSQL As String = ""
        ' UCam index i stands for camid i+1. With UCam(0) and UCam(2) set, the list is "1,3," and
        ' Mid drops the last comma. With none set, no camera filter is added.
        For i = 0 To MaxChannel - 1
            If UCam(i) = True Then
                cSQL = cSQL & (i + 1) & ","
            End If
        Next
        If cSQL <> "" Then
            sqlCmd = sqlCmd & " and Camid in (" & Mid(cSQL, 1, cSQL.Length - 1) & ")"
        End If

        ' The strings are embedded as #...# date literals. Only a record's start time is tested,
        ' so a recording that began before the window is not matched.
        sqlCmd = sqlCmd & " and datetimebegin >=#" & BeginTime & "#"
        sqlCmd = sqlCmd & " and datetimebegin <= #" & EndTime & "#"
        sqlCmd = sqlCmd & " group by camid,Day(datetimebegin)&'/'&Hour(datetimebegin),type"
        ' Ordering by camid keeps each camera's rows together, which the loop relies on to add a
        ' grid row only when camid changes. Ordering by type puts type 0 before type 1 within an
        ' hour.
        sqlCmd = sqlCmd & " order by camid,Day(datetimebegin)&'/'&Hour(datetimebegin),type"

        rChk = AccessChk.GetDataTable(sqlCmd)
        If rChk.Rows.Count > 0 Then
            Dim oldCamID As Integer = 0
            Dim i2, i3 As Integer
            For i2 = 0 To rChk.Rows.Count - 1
                ' Each new camera gets a CamList entry and a grid row whose hour cells start at
                ' image 0 with Tag "0". Tag and image index track together: 1 is RTC, 2 is Motion,
                ' 3 is both.
                If oldCamID <> rChk.Rows(i2).Item("camid") Then
                    'no camera has been listed
                    oldCamID = rChk.Rows(i2).Item("camid")
                    CamList.Items.Add("Camera " & oldCamID)

                    ListView.Rows.Add(oldCamID.ToString)

                    For i3 = 1 To ListView.ColumnCount - 1
                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(0)
                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "0"
                    Next

                    For i3 = 1 To ListView.ColumnCount - 1
                        ' Rows whose BeginHr matches no column leave the row unchanged.
                        If ListView.Columns.Item(i3).Name = rChk.Rows(i2).Item("BeginHr") Then
                            Select Case rChk.Rows(i2).Item("type")
                                Case 0 'RTC
                                    ' The first type seen sets 1 or 2, and the other type raises
                                    ' the cell to 3. For an hour with rows of type 0 and then type
                                    ' 1, the tag goes 0, then 1, then 3. Any other type goes
                                    ' straight to 3.
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "0" Then
                                        'set RTC color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(1)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "1"
                                    End If
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "2" Then
                                        'set both color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                                    End If
                                Case 1 'Motion  
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "0" Then
                                        'set Motion color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(2)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "2"
                                    End If
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "1" Then
                                        'set both color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                                    End If
                                Case Else
                                    'set both color
                                    ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                    ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                            End Select
                            Exit For
                        End If
                    Next

                Else
                    ' Same camera as the previous row, so the cell update goes to the last grid
                    ' row, which was added for this camera.
                    For i3 = 1 To ListView.ColumnCount - 1
                        If ListView.Columns.Item(i3).Name = rChk.Rows(i2).Item("BeginHr") Then
                            Select Case rChk.Rows(i2).Item("type")
                                Case 0 'RTC
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "0" Then
                                        'set RTC color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(1)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "1"
                                    End If
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "2" Then
                                        'set both color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                                    End If
                                Case 1 'Motion  
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "0" Then
                                        'set Motion color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(2)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "2"
                                    End If
                                    If ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "1" Then
                                        'set both color
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                        ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                                    End If
                                Case Else
                                    'set both color
                                    ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Value = ImageList1.Images(3)
                                    ListView.Rows.Item(ListView.RowCount - 1).Cells(i3).Tag = "3"
                            End Select
                            Exit For
                        End If
                    Next

                End If

            Next
        Else
            'no any record

            MsgBox(GL("MESSAGE_NOTANYRECORD", "No data mached."), MsgBoxStyle.Information, GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog"))
        End If

        Me.Cursor = Cursors.Default
        cmdSearch.Enabled = True
    End Sub

    Private Sub CamList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CamList.MouseUp

        ' Over the limit, the selected item is unticked on the basis that it is the one just
        ' clicked, which brings the count back to the limit. labCount is left as it was.
        If CamList.CheckedItems.Count > MaxPlaybackChannel Then
            MsgBox(GL("MESSAGE_MAXCHANNEL", "The maximum of playback channels are ") & MaxPlaybackChannel & ".", MsgBoxStyle.Information, GL("DLG_SEARCH_DLGNAME", "Advance Search Dialog"))
            CamList.SetItemChecked(CamList.SelectedIndex, False)
        Else
            ' Play is usable only while at least one camera is ticked.
            labCount.Text = CamList.CheckedItems.Count
            If CamList.CheckedItems.Count > 0 Then

                cmdPlay.Enabled = True
            Else
                cmdPlay.Enabled = False
            End If
        End If

    End Sub

    Private Sub cmdUncheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUncheck.Click
        If CamList.Items.Count > 0 Then
            Dim i2 As Integer
            For i2 = 0 To CamList.Items.Count - 1
                CamList.SetItemChecked(i2, False)
            Next
            ' Unticking through SetItemChecked does not pass through the MouseUp handler, so the
            ' count and Play are reset here.
            labCount.Text = "0"
            cmdPlay.Enabled = False
        End If
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        Dim i As Integer
        Dim camid As String
        Dim BeginTime As String
        Dim EndTime As String
        Dim AccessChk As AccessDB
        Dim rChk As DataTable
        Dim SQL As String

        Dim mParent As frmPlayback

        camid = ""
        ' The owner is used as a frmPlayback, and its PBList lists receive the file names.
        mParent = Me.Owner

        ' The times are read from the pickers again, so edits made after Search apply here, while
        ' the camera list still comes from the earlier search.
        BeginTime = Format(DTP_BD.Value, "yyyy/MM/dd") & " " & Format(DTP_BT.Value, "HH:mm:ss")
        EndTime = Format(DTP_ED.Value, "yyyy/MM/dd") & " " & Format(DTP_ET.Value, "HH:mm:ss")

        If CamList.CheckedItems.Count > 0 Then

            'get selected camlist 
            For i = 0 To CamList.CheckedItems.Count - 1
                ' The ID is the text after the first space, so "Camera 3" gives "3". The list is
                ' built with a trailing comma, which is trimmed when the SQL is built.
                camid = camid & Mid(CamList.CheckedItems(i).ToString, InStr(CamList.CheckedItems(i).ToString, " ") + 1) & ","
            Next


            AccessChk = New AccessDB(DBPath & "\" & Playback.APPName & ".mdb", "<db-password>")
            ' There is no grouping here: every file starting in the window is returned, ordered by
            ' camera and then start time, so each list is in time order.
            SQL = "select camid,datetimebegin,filename  from diskinfo where Camid>0 "

            If chkRTC.Checked = True And chkMotion.Checked = True Then
                SQL = SQL & " and (type=0 or type=1)"
            ElseIf chkRTC.Checked = True Then
                SQL = SQL & " and type=0 "
            ElseIf chkMotion.Checked = True Then
                SQL = SQL & " and type=1 "
            End If
            SQL = SQL & " and camid in (" & Mid(camid, 1, camid.Length - 1) & ")"

            SQL = SQL & " and datetimebegin >=#" & BeginTime & "#"
            SQL = SQL & " and datetimebegin <= #" & EndTime & "#"
            SQL = SQL & " order by camid,datetimebegin"

            rChk = AccessChk.GetDataTable(SQL)

            If rChk.Rows.Count > 0 Then
                Dim j, I2 As Integer
                Dim oldcam As Integer
                oldcam = 0
                j = -1
                ' j counts distinct cameras in camid order, so the lowest camid fills PBList(0). A
                ' ticked camera with no files takes no slot.
                For I2 = 0 To rChk.Rows.Count - 1
                    If oldcam <> rChk.Rows(I2).Item("camid") Then
                        j = j + 1
                        mParent.PBList(j).Items.Add(rChk.Rows(I2).Item("filename"))

                        oldcam = rChk.Rows(I2).Item("camid")
                    Else
                        mParent.PBList(j).Items.Add(rChk.Rows(I2).Item("filename"))

                    End If

                Next
            End If

            ' The count is the number of ticked cameras, even if some of them received no files.
            PlaybackChannel = CamList.CheckedItems.Count
            Me.Close()
        End If
    End Sub

End Class
