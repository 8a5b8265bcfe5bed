''' <summary>
''' Lets the user choose a time window, recording types and up to 64 cameras, then queries an Access
''' table of recorded files and lists the matching events so one can be handed to the owning
''' playback form. Load builds 64 camera check boxes in four pages of 16, which Prev and Next switch
''' between, and sets up the result list with a hidden file-name column. Search checks the inputs,
''' builds the SQL filter and fills at most 1000 rows. Selecting a row enables Play, which writes
''' the chosen file into the owner's player and sets the shared PlaybackChannel flag before closing;
''' Cancel clears that flag.
''' </summary>
Public Class frmEventlist
    ''' <summary>
    ''' One check box per camera, labelled 1 to 64; Search puts that label text into the Camid
    ''' filter.
    ''' </summary>
    Private chkCamera(63) As CheckBox
    ''' <summary>
    ''' Current page of 16 camera boxes, kept between 1 and 4 by Prev and Next.
    ''' </summary>
    Private nowpage As Integer

    ''' <summary>
    ''' Each caption comes from GL, with the second argument used as the fallback text.
    ''' </summary>
    Private Sub LoadXMLString()
        ''-----------------fromname------------------
        Me.Text = GL("DLG_BASIC_DLGNAME", "Event List")
        ''-----------static text-------
        Me.GroupBox1.Text = GL("DLG_BASIC_STATIC_1", "Time Period")
        Me.Label1.Text = GL("DLG_BASIC_STATIC_2", "Start Time:")
        Me.Label2.Text = GL("DLG_BASIC_STATIC_3", "Stop Time:")
        Me.GroupBox3.Text = GL("DLG_BASIC_STATIC_4", "Recording Mode")
        Me.chkRTC.Text = GL("DLG_BASIC_RDCLOCK", "Round Clock")
        Me.chkMotion.Text = GL("DLG_BASIC_MOTION", "Motion Detect")

        Me.GroupBox2.Text = GL("DLG_BASIC_STATIC_5", "Camera")
        Me.chkAll.Text = GL("DLG_BASIC_CHK_ALLBASIC", "Select All")
        '---button------
        Me.cmdSearch.Text = GL("DLG_BASIC_SUMMIT", "Search")
        Me.cmdPlay.Text = GL("DLG_BASIC_OK", "Play")
        Me.cmdCancel.Text = GL("DLG_BASIC_CANCEL", "Cancel")
    End Sub

    Private Sub frmEventlist_Load(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                                Handles MyBase.Load


        Call LoadXMLString()

        Dim c_icount As Integer
        For c_icount = 0 To 63
            chkCamera(c_icount) = New CheckBox
            With chkCamera(c_icount)
                ' Each page holds 16 boxes in two rows of eight; for index 10, 10 Mod 16 is 10, so
                ' the box goes to the second row at Left (10-8)*42+5 = 89, Top 35.
                If c_icount Mod 16 < 8 Then
                    .Left = (c_icount Mod 16) * 42 + 5
                    .Top = 8
                Else
                    .Left = (c_icount Mod 16 - 8) * 42 + 5
                    .Top = 35
                End If
                .Size = New System.Drawing.Size(41, 20)
                .Checked = False
                .Text = (c_icount + 1)
                ' Only page one (cameras 1 to 16) starts visible, which matches nowpage = 1 below.
                If c_icount < 16 Then
                    .Visible = True
                Else
                    .Visible = False
                End If
            End With

            pnlCamera.Controls.Add(chkCamera(c_icount))
        Next

        CameraList.Clear()
        CameraList.View = View.Details
        CameraList.Columns.Add(GL("TXT_CAMID", "Camera ID"), 80, HorizontalAlignment.Left)
        CameraList.Columns.Add(GL("TXT_DATETIMEBEGIN", "Time"), 160, HorizontalAlignment.Left)
        CameraList.Columns.Add(GL("TXT_EVENTTYPE", "Event Type"), 120, HorizontalAlignment.Left)
        ' A zero width hides the file path, which cmdPlay reads back as SubItems(3), so the column
        ' order must match the order in which Search adds subitems.
        CameraList.Columns.Add("FileName", 0, HorizontalAlignment.Left)

        CameraList.CheckBoxes = False

        nowpage = 1

        ' PlaybackChannel is shared outside this form; it is 0 here and on Cancel, and 1 only when
        ' Play hands a file to the owner.
        PlaybackChannel = 0
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                            Handles cmdCancel.Click
        PlaybackChannel = 0
        Me.Close()
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                            Handles cmdPlay.Click
        Dim playfileName As String
        Dim f_obj As frmPlayback

        ' Play acts only on the first selected row, and Me.Owner must be a frmPlayback because it
        ' is assigned to one.
        If CameraList.SelectedItems.Count > 0 Then
            playfileName = CameraList.SelectedItems(0).SubItems(3).Text
            If My.Computer.FileSystem.FileExists(playfileName) Then
                f_obj = Me.Owner
                f_obj.WMP1.URL = playfileName
                PlaybackChannel = 1
                Me.Close()
            Else
                ' When the listed file is missing, the player is still given a fixed fallback path
                ' and the flag is still set.
                f_obj = Me.Owner
                f_obj.WMP1.URL = "d:\quadetec.avi"
                PlaybackChannel = 1
                Me.Close()
            End If
        End If
    End Sub


    Private Sub cmdPrev_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                                    Handles cmdPrev.Click
        Dim c_icount As Integer

        ' Paging stops at page 1; the loop then shows indices (nowpage-1)*16 to nowpage*16-1, so
        ' page 2 shows boxes 16 to 31 (cameras 17 to 32).
        If nowpage > 1 Then
            nowpage = nowpage - 1
        End If

        For c_icount = 0 To 63
            If (c_icount >= (nowpage - 1) * 16 And c_icount < nowpage * 16) Then
                chkCamera(c_icount).Visible = True
            Else
                chkCamera(c_icount).Visible = False
            End If
        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                                Handles cmdNext.Click
        Dim c_icount As Integer

        ' Page 4 is the last, since four pages of 16 cover all 64 boxes.
        If nowpage < 4 Then
            nowpage = nowpage + 1
        End If

        For c_icount = 0 To 63
            If (c_icount >= (nowpage - 1) * 16 And c_icount < nowpage * 16) Then
                chkCamera(c_icount).Visible = True
            Else
                chkCamera(c_icount).Visible = False
            End If
        Next
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                                    Handles cmdSearch.Click
        Dim cntCam As Integer
        Dim c_icount As Integer, c_jcount As Integer
        Dim c_index As Integer
        Dim c_str As String
        Dim c_DB As AccessDB
        Dim c_dt As DataTable
        Dim c_sql As String
        Dim toc_str1 As String, toc_str2 As String
        Dim c_ReadCnt As Integer

        ' The fixed yyyy/MM/dd HH:mm:ss format makes string comparison follow time order, which
        ' the check below relies on.
        toc_str1 = Format(Me.DTP_BD.Value, "yyyy/MM/dd") & " " & Format(Me.DTP_BT.Value, "HH:mm:ss")
        toc_str2 = Format(Me.DTP_ED.Value, "yyyy/MM/dd") & " " & Format(Me.DTP_ET.Value, "HH:mm:ss")
        If toc_str1 > toc_str2 Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), _
                   MsgBoxStyle.Critical, _
                   GL("DLG_BASIC_DLGNAME", "Event List"))
            Exit Sub
        End If

        ' The window may span at most 24 hours; a start of 08:00:00 and a stop of 09:00:00 the
        ' next day gives 25 and is rejected.
        If DateDiff(DateInterval.Hour, CDate(toc_str1), CDate(toc_str2)) > 24 Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), _
                   MsgBoxStyle.Critical, _
                   GL("DLG_BASIC_DLGNAME", "Event List"))
            Exit Sub
        End If

        ' At least one recording type must be chosen, otherwise the query would have no type
        ' filter to match.
        If chkRTC.Checked = False And chkMotion.Checked = False Then
            MsgBox(GL("MESSAGE_SEARCH_ERROR", "Search rule error"), _
                   MsgBoxStyle.Critical, _
                   GL("DLG_BASIC_DLGNAME", "Event List"))
            Exit Sub
        End If

        c_str = ""
        cntCam = 0
        ' Only the first MaxChannel boxes are read; a checked camera enters the list only when
        ' UCam is true for it, but it is counted either way.
        For c_index = 0 To MaxChannel - 1
            If chkCamera(c_index).Checked = True Then
                If UCam(c_index) Then
                    c_str = c_str & chkCamera(c_index).Text & ","
                End If

                cntCam = cntCam + 1
            End If
        Next

        ' With no camera checked, every camera for which UCam is true is searched.
        If cntCam > 0 Then
        Else
            For c_icount = 0 To MaxChannel - 1
                If UCam(c_icount) Then c_str = c_str & CStr(c_icount + 1) & ","
            Next
        End If

        ' Search and Play stay disabled during the query; Search is re-enabled at the end, and
        ' Play only when a row is selected.
        cmdSearch.Enabled = False
        Cursor = Windows.Forms.Cursors.WaitCursor
        cmdPlay.Enabled = False

        Me.CameraList.Items.Clear()
        c_DB = New AccessDB(DBPath & "\" & APPName & ".mdb", "YOUR_DB_PASSWORD")
        c_sql = "select * from diskinfo where Camid>0 "
        ' The result loop below shows type 0 as Round-the-Clock and type 1 as Motion Detect.
        If chkRTC.Checked = True And chkMotion.Checked = True Then
            c_sql = c_sql & " and (type=0 or type=1)"
        Else
            If chkRTC.Checked = True Then
                c_sql = c_sql & " and type=0 "
            End If
            If chkMotion.Checked = True Then
                c_sql = c_sql & " and type=1 "
            End If
        End If

        If c_str <> "" Then
            ' Mid drops the trailing comma, so "1,3," becomes "1,3".
            c_sql = c_sql & " and Camid in (" & Mid(c_str, 1, c_str.Length - 1) & ")"
        Else
            ' An empty IN list would be invalid SQL, so a fixed camera id is used instead, which
            ' keeps the query valid.
            c_sql = c_sql & " and Camid = 9999"
        End If
        ' The # delimiters mark date literals in Access SQL, and both ends of the range are
        ' inclusive.
        c_sql = c_sql & " and datetimebegin >=#" & toc_str1 & "#"
        c_sql = c_sql & " and datetimebegin <= #" & toc_str2 & "#"
        c_sql = c_sql & " order by datetimebegin,camid"
        c_dt = c_DB.GetDataTable(c_sql)
        If c_dt.Rows.Count > 0 Then
            ' Only the first 1000 rows, in time order, are shown.
            If c_dt.Rows.Count > 1000 Then c_ReadCnt = 1000 Else c_ReadCnt = c_dt.Rows.Count
            For c_jcount = 0 To c_ReadCnt - 1
                ' The list was cleared before the loop and items are added in order, so
                ' Items(c_jcount) is the item just added.
                Me.CameraList.Items.Add(c_dt.Rows(c_jcount).Item("camid"))
                Me.CameraList.Items(c_jcount).SubItems.Add(Format(c_dt.Rows(c_jcount).Item("datetimebegin"), "yyyy/MM/dd HH:mm:ss"))
                Select Case c_dt.Rows(c_jcount).Item("type")
                    Case 0
                        Me.CameraList.Items(c_jcount).SubItems.Add(GL("TXT_ROUNDCLK", "Round-the-Clock"))
                    Case 1
                        Me.CameraList.Items(c_jcount).SubItems.Add(GL("TXT_MOTION", "Motion Detect"))
                End Select
                Me.CameraList.Items(c_jcount).SubItems.Add(c_dt.Rows(c_jcount).Item("FileName"))
            Next
        Else
            MsgBox(GL("MESSAGE_NOTANYRECORD", "No data mached."), _
                   MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, _
                   GL("DLG_BASIC_DLGNAME", "Event List"))
        End If


        Cursor = Windows.Forms.Cursors.Default
        cmdSearch.Enabled = True
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Dim c_icount As Integer

        For c_icount = 0 To 63
            ' Changing Select All sets all 64 boxes, including those on hidden pages.
            chkCamera(c_icount).Checked = chkAll.Checked
        Next

    End Sub

    Private Sub CameraList_SelectedIndexChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                                Handles CameraList.SelectedIndexChanged

        ' Play is enabled only while a row is selected, which matches the check in cmdPlay_Click.
        If CameraList.SelectedItems.Count > 0 Then
            cmdPlay.Enabled = True
        Else
            cmdPlay.Enabled = False
        End If

    End Sub

End Class
