' Finds devices by broadcasting UDP probes and listing their replies in FinderList, loads a chosen
' row into the camera fields, and runs the weekly schedule grid. cmdSearchCam clears the list and
' runs the probe routines in a fixed order. The probes share the form-level sclient socket, the
' SearchAddr target address and the findflag loop flag. udpBroadcastMessage3 and
' udpBroadcastMessage4 append rows keyed by IP, while udpBroadcastMessage5 only fills in rows
' already present, matched by MAC. Rows use the 13-column layout that FinderList_MouseClick reads
' back, and the schedule grid is a 7 by 48 cell drawing backed by shpWeekTime and edited through
' SetWeekTime.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Expressview.Module1
Imports System.Net.Dns
Imports System.Security.Cryptography
Imports System.Windows.Forms

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends one 8-byte probe to SearchAddr on port 4416, then collects replies until a receive
    ''' times out. Each reply of exactly 399 bytes whose IP is not yet listed becomes a new
    ''' 13-column row.
    ''' </summary>
    Sub udpBroadcastMessage3()
        Me.Cursor = Cursors.WaitCursor
        Dim data(7) As Byte
        data(0) = &H41 'Command UDP_discovery
        data(1) = &H76
        data(2) = &H43
        data(3) = &H6D
        data(4) = &H31
        data(5) = &H30
        data(6) = &H14
        data(7) = &H0
        ' The socket is stored in the shared sclient field, so each probe routine replaces it and
        ' closes it before the next one runs.
        sclient = New UdpClient
        sclient.EnableBroadcast = True
        Dim broadcast As IPAddress = IPAddress.Parse(SearchAddr)
        Dim ipep As New IPEndPoint(broadcast, 4416)
        sclient.EnableBroadcast = True
        sclient.Send(data, data.Length, ipep)
        findflag = True

        'listening
        Dim flag As Boolean

        Dim remote_ipep As New IPEndPoint(IPAddress.Any, 4416)
        Dim mac(5) As Byte
        Dim DevName(15) As Byte
        Dim SoftVersion(15) As Byte
        Dim DevUid(16) As Byte
        Dim m As String
        Dim d As Integer
        ' d tracks the index of the next appended row. It stays valid because cmdSearchCam turns
        ' sorting off before probing, so new items land at the end.
        d = FinderList.Items.Count
        While findflag
            ' With a timeout set, Receive throws once no datagram arrives in 300 ms, and the Catch
            ' below ends the loop, so the search stops after a quiet gap.
            sclient.Client.ReceiveTimeout = 300
            Try
                Dim data2 As Byte() = sclient.Receive(remote_ipep)
                If data2.Length = 399 Then
                    m = data2(80) & "." & data2(79) & "." & data2(78) & "." & data2(77)
                    flag = False
                    ' Devices that answer more than once are skipped by comparing against column 0
                    ' of every listed row.
                    For i = 0 To FinderList.Items.Count - 1
                        If FinderList.Items.Item(i).SubItems(0).Text = m Then
                            flag = True
                            Exit For
                        End If
                    Next
                    If flag = False Then
                        Dim gateway = data2(86) & "." & data2(85) & "." & data2(84) & "." & data2(83)
                        Dim netmask = data2(90) & "." & data2(89) & "." & data2(88) & "." & data2(87)
                        Dim dns1 = data2(296) & "." & data2(295) & "." & data2(294) & "." & data2(293)
                        Dim dns2 = data2(300) & "." & data2(299) & "." & data2(298) & "." & data2(297)
                        Array.Copy(data2, 22, mac, 0, 6)
                        Array.Copy(data2, 28, DevName, 0, 16)
                        Array.Copy(data2, 44, SoftVersion, 0, 16)
                        Array.Copy(data2, 60, DevUid, 0, 16)

                        FinderList.Items.Add(m)
                        ' Column 1 is a 16-bit little-endian value from bytes 81-82. For example,
                        ' byte 81 = 80 and byte 82 = 0 give 80.
                        FinderList.Items.Item(d).SubItems.Add(data2(82) * 16 * 16 + data2(81))
                        ' The fixed-width byte fields are turned into hex and back into characters
                        ' by HexToString, one character per byte.
                        FinderList.Items.Item(d).SubItems.Add(HexToString(BitConverter.ToString(DevName, 0, DevName.Length).Replace("-", "")))
                        FinderList.Items.Item(d).SubItems.Add(HexToString(BitConverter.ToString(SoftVersion, 0, SoftVersion.Length).Replace("-", "")))
                        FinderList.Items.Item(d).SubItems.Add(BitConverter.ToString(mac, 0, mac.Length).Replace("-", ":"))
                        FinderList.Items.Item(d).SubItems.Add(data2(17) * 16 * 16 + data2(16))
                        FinderList.Items.Item(d).SubItems.Add(HexToString(BitConverter.ToString(DevUid, 0, DevUid.Length).Replace("-", "")))
                        FinderList.Items.Item(d).SubItems.Add(gateway)
                        FinderList.Items.Item(d).SubItems.Add(netmask)
                        FinderList.Items.Item(d).SubItems.Add(dns1)
                        FinderList.Items.Item(d).SubItems.Add(dns2)
                        ' Columns 11 and 12 are constant for this reply type, and
                        ' FinderList_MouseClick uses them to pick the credentials, RTSP visibility
                        ' and PTZ setting.
                        FinderList.Items.Item(d).SubItems.Add("2")
                        FinderList.Items.Item(d).SubItems.Add("1")
                        d = d + 1
                    End If
                End If
                ' The loop runs on the UI thread, so DoEvents lets the form repaint between
                ' replies.
                Application.DoEvents()

            Catch ex As Exception
                Exit While
            End Try
        End While
        sclient.Close()

    End Sub

    ''' <summary>
    ''' Sends a 10-byte probe three times to port 13364 and accepts 76-byte replies whose bytes 6, 7
    ''' and 68 hold 1, 4 and 5. The repeated replies this can cause are dropped by the IP check.
    ''' </summary>
    Sub udpBroadcastMessage4()
        Me.Cursor = Cursors.WaitCursor
        Dim data(9) As Byte
        data(0) = &HFF 'Command UDP_discovery
        data(1) = &HFF
        data(2) = &HFF
        data(3) = &HFF
        data(4) = &HFF
        data(5) = &HFF
        data(6) = &H0
        data(7) = &H4
        data(8) = &HFF
        data(9) = &HFB
        sclient = New UdpClient
        sclient.EnableBroadcast = True
        Dim broadcast As IPAddress = IPAddress.Parse(SearchAddr)
        Dim ipep As New IPEndPoint(broadcast, 13364)
        sclient.EnableBroadcast = True
        sclient.Send(data, data.Length, ipep)
        sclient.Send(data, data.Length, ipep)
        sclient.Send(data, data.Length, ipep)
        findflag = True

        'listening
        Dim flag As Boolean
        Dim id As String
        Dim remote_ipep As New IPEndPoint(IPAddress.Any, 13364)
        id = ""
        Dim mac(5) As Byte
        Dim DevName(31) As Byte
        Dim SoftVersion(31) As Byte
        Dim DevUid(5) As Byte
        Dim m As String
        Dim d As Integer
        d = FinderList.Items.Count
        While findflag
            sclient.Client.ReceiveTimeout = 500
            Try
                Dim data2 As Byte() = sclient.Receive(remote_ipep)
                If data2.Length = 76 Then
                    If (data2(6) = 1 And data2(7) = 4 And data2(68) = 5) Then

                        ' Unlike udpBroadcastMessage3, this reply carries the address high byte
                        ' first, so bytes 42..45 are read in order.
                        m = data2(42) & "." & data2(43) & "." & data2(44) & "." & data2(45)
                        flag = False
                        For i = 0 To FinderList.Items.Count - 1
                            If FinderList.Items.Item(i).SubItems(0).Text = m Then
                                flag = True
                                Exit For
                            End If
                        Next


                        If flag = False Then
                            Array.Copy(data2, 0, mac, 0, 6)
                            Array.Copy(data2, 10, DevName, 0, 32)
                            Array.Copy(data2, 10, SoftVersion, 0, 32)

                            Dim Model As String, PTZModel As Integer
                            Try
                                ' Byte 69 is a one-based index into IC_DeviceModels and
                                ' IC_PTZModel. An index outside those arrays throws, and the
                                ' fallback then uses the text from the reply with no PTZ.
                                Model = IC_DeviceModels(data2(69) - 1)
                                PTZModel = IC_PTZModel(data2(69) - 1)
                            Catch ex As Exception
                                Model = HexToString(BitConverter.ToString(SoftVersion, 0, SoftVersion.Length).Replace("-", ""))
                                PTZModel = 0
                            End Try
                            Dim Soft As String
                            Try
                                Soft = HexToString(BitConverter.ToString(SoftVersion, 0, SoftVersion.Length).Replace("-", ""))
                            Catch ex As Exception
                                Soft = Model
                            End Try

                            ' Only rows with a byte 69 value from 1 to 54 are listed. Ports
                            ' default to 80 and 554, and the address columns stay empty until
                            ' udpBroadcastMessage5 fills them.
                            If data2(69) > 0 And data2(69) < 55 Then
                                FinderList.Items.Add(m)
                                FinderList.Items.Item(d).SubItems.Add("80")
                                FinderList.Items.Item(d).SubItems.Add(Model)
                                FinderList.Items.Item(d).SubItems.Add(Soft)
                                FinderList.Items.Item(d).SubItems.Add(BitConverter.ToString(mac, 0, mac.Length).Replace("-", ":"))
                                FinderList.Items.Item(d).SubItems.Add("554")
                                FinderList.Items.Item(d).SubItems.Add("")
                                FinderList.Items.Item(d).SubItems.Add("")
                                FinderList.Items.Item(d).SubItems.Add("")
                                FinderList.Items.Item(d).SubItems.Add("")
                                FinderList.Items.Item(d).SubItems.Add("")
                                ' Column 11 keeps the raw byte 69 value, which
                                ' FinderList_MouseClick copies into labModel.Tag.
                                FinderList.Items.Item(d).SubItems.Add(data2(69))
                                FinderList.Items.Item(d).SubItems.Add(PTZModel)
                                d = d + 1
                            End If
                        End If
                    End If
                End If
                Application.DoEvents()

            Catch ex As Exception
                Exit While
            End Try
        End While
        sclient.Close()

    End Sub

    ''' <summary>
    ''' Sends a second probe type three times to port 13364 and uses 429-byte replies with bytes 6-7
    ''' = 1,2 to complete rows already added by udpBroadcastMessage4. It therefore has to run after
    ''' that routine.
    ''' </summary>
    Sub udpBroadcastMessage5()
        Me.Cursor = Cursors.WaitCursor
        sclient = New UdpClient
        sclient.EnableBroadcast = True
        Dim broadcast As IPAddress = IPAddress.Parse(SearchAddr)
        Dim ipep As New IPEndPoint(broadcast, 13364)
        sclient.EnableBroadcast = True
        Dim data(9) As Byte
        data(0) = &HFF 'Command UDP_discovery
        data(1) = &HFF
        data(2) = &HFF
        data(3) = &HFF
        data(4) = &HFF
        data(5) = &HFF
        data(6) = &H0
        data(7) = &H2
        data(8) = &HFF
        data(9) = &HFD

        sclient.Send(data, data.Length, ipep)
        sclient.Send(data, data.Length, ipep)
        sclient.Send(data, data.Length, ipep)
        findflag = True

        'listening
        Dim flag As Boolean
        Dim id As String
        Dim remote_ipep As New IPEndPoint(IPAddress.Any, 13364)
        id = ""
        Dim mac(5) As Byte
        Dim DevName(31) As Byte
        Dim SoftVersion(31) As Byte
        Dim DevUid(5) As Byte
        Dim m As String
        Dim d As Integer
        d = FinderList.Items.Count
        While findflag
            sclient.Client.ReceiveTimeout = 300
            Try
                Dim data2 As Byte() = sclient.Receive(remote_ipep)
                If data2.Length = 429 Then
                    If (data2(6) = 1 And data2(7) = 2) Then
                        Array.Copy(data2, 0, mac, 0, 6)
                        ' The match key is the MAC formatted exactly as column 4 stores it, with
                        ' colon separators and uppercase hex.
                        m = BitConverter.ToString(mac, 0, mac.Length).Replace("-", ":")
                        flag = False
                        ' i is declared outside the For loop, so after Exit For it still holds the
                        ' index of the matched row used below.
                        Dim i As Integer
                        For i = 0 To FinderList.Items.Count - 1
                            If FinderList.Items.Item(i).SubItems(4).Text = m Then
                                flag = True
                                Exit For
                            End If
                        Next


                        ' Replies from devices not already in the list are ignored, because this
                        ' routine only updates rows and never adds them.
                        If flag = True Then
                            Dim net As String, gateway As String, mask As String
                            gateway = data2(74) & "." & data2(75) & "." & data2(76) & "." & data2(77)
                            net = data2(78) & "." & data2(79) & "." & data2(80) & "." & data2(81)
                            mask = data2(82) & "." & data2(83) & "." & data2(84) & "." & data2(85)
                            Dim dns1 = mask
                            Array.Copy(data2, 91, DevUid, 0, 5)
                            ' This port is big-endian, unlike udpBroadcastMessage3. For example,
                            ' bytes 88-89 = 0x1F,0x90 give 31*256+144 = 8080.
                            FinderList.Items(i).SubItems(1).Text = data2(88) * 16 * 16 + data2(89)
                            FinderList.Items(i).SubItems(5).Text = "554"
                            FinderList.Items(i).SubItems(6).Text = HexToString(BitConverter.ToString(DevUid, 0, DevUid.Length).Replace("-", ""))
                            FinderList.Items(i).SubItems(7).Text = gateway
                            FinderList.Items(i).SubItems(8).Text = net
                            FinderList.Items(i).SubItems(9).Text = mask
                            FinderList.Items(i).SubItems(10).Text = dns1
                            d = d + 1
                        End If
                    End If
                End If

                Application.DoEvents()

            Catch ex As Exception
                Exit While
            End Try
        End While
        sclient.Close()
    End Sub

    ''' <summary>
    ''' Reads the string two hex digits at a time and appends the character with that code. For
    ''' example, "4142" becomes "AB". A trailing odd digit is ignored, and an empty input returns an
    ''' empty string.
    ''' </summary>
    Private Function HexToString(ByVal hex As String) As String
        Dim text As New StringBuilder(hex.Length \ 2)
        For i As Integer = 0 To hex.Length - 2 Step 2
            text.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
        Next
        Return text.ToString()
    End Function

    ''' <summary>
    ''' Runs the probes one after another on the UI thread and keeps the button disabled meanwhile
    ''' so a second search cannot start on the shared socket.
    ''' </summary>
    Private Sub cmdSearchCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchCam.Click
        cmdSearchCam.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        FinderList.Items.Clear()
        ' Sorting stays off while probing so appended items keep their positions for the
        ' index-based SubItems calls. The list is sorted once at the end, and only if something
        ' was found.
        FinderList.Sorting = SortOrder.None
        udpBroadcastMessage()
        udpBroadcastMessage2()
        udpBroadcastMessage4()
        udpBroadcastMessage5()

        If FinderList.Items.Count > 0 Then FinderList.Sorting = SortOrder.Ascending
        Me.Cursor = Cursors.Default
        cmdSearchCam.Enabled = True
    End Sub

    Private Sub FinderList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles FinderList.ColumnWidthChanging
        ' A column already at zero width is locked, so the user cannot drag a hidden column back
        ' into view.
        If FinderList.Columns(e.ColumnIndex).Width = 0 Then
            e.Cancel = True
            e.NewWidth = FinderList.Columns(e.ColumnIndex).Width
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected row into the camera fields. Column 11 chooses between two credential and
    ''' RTSP setups, and column 12 equal to 1 checks PTZ.
    ''' </summary>
    Private Sub FinderList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FinderList.MouseClick
        If FinderList.SelectedItems.Count > 0 Then
            txtIP.Text = FinderList.SelectedItems(0).SubItems(0).Text
            txtWeb.Text = FinderList.SelectedItems(0).SubItems(1).Text
            txtRtsp.Text = FinderList.SelectedItems(0).SubItems(5).Text
            If txtRtsp.Text = "" Then
                txtRtsp.Text = "554"
            End If
            If FinderList.SelectedItems(0).SubItems(11).Text = "0" Then
                txtAcc.Text = "admin"
                txtPwd.Text = "admin"
                txtRtsp.Visible = False
                Label3.Visible = False
                labModel.Tag = "0"
                If FinderList.SelectedItems(0).SubItems(12).Text = 1 Then
                    chkPTZ.Checked = True
                Else
                    chkPTZ.Checked = False
                End If
            Else
                txtAcc.Text = "admin"
                txtPwd.Text = "1234"
                txtRtsp.Visible = True
                Label3.Visible = True
                labModel.Tag = FinderList.SelectedItems(0).SubItems(11).Text
                If FinderList.SelectedItems(0).SubItems(12).Text = 1 Then
                    chkPTZ.Checked = True
                Else
                    chkPTZ.Checked = False
                End If
            End If

            ' For the model codes in the first Case, the first stream type is disabled and the
            ' second is forced. Every other code, including "0", re-enables and selects the first.
            Select Case labModel.Tag
                Case "8", "12", "15", "16", "17", "18", "34", "35"
                    StreamType0.Enabled = False
                    StreamType1.Checked = True
                Case Else
                    StreamType0.Enabled = True
                    StreamType0.Checked = True
            End Select
            labModel.Text = FinderList.SelectedItems(0).SubItems(2).Text
            ' Selecting a device also resets the audio, recording and enable options and unlocks
            ' the preview, detail and save buttons.
            chkAudio.Checked = True
            chkRecAudio.Checked = True
            chkEnable.Checked = True
            pnlDetect.Visible = True
            cmdPreView.Enabled = True
            cmdDetail.Enabled = True
            cmdSaveCam.Enabled = True
        End If
    End Sub

    Private Sub fraWeekTime_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fraWeekTime.Paint
        ' Draws 7 rows of 48 cells, each 9 px wide and 17 px tall. Each cell gets an outline and
        ' an inner fill whose colour shows whether its shpWeekTime entry is set.
        Dim gs As Graphics = fraWeekTime.CreateGraphics
        For i As Integer = 0 To 6
            For j As Integer = 0 To 47
                gs.DrawRectangle(Pens.Aqua, j * 9, i * 17, 9, 17)
                If shpWeekTime(i, j) = True Then
                    gs.FillRectangle(Brushes.Blue, j * 9 + 1, i * 17 + 1, 7, 15)
                Else
                    gs.FillRectangle(Brushes.White, j * 9 + 1, i * 17 + 1, 7, 15)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' A press paints the cell under the cursor right away, and m_bMouseDown lets later moves keep
    ''' painting until the button is released.
    ''' </summary>
    Private Sub fraWeekTime_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fraWeekTime.MouseDown
        m_bMouseDown = True
        SetWeekTime(e.Location.X, e.Location.Y)
    End Sub

    Private Sub fraWeekTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fraWeekTime.MouseMove
        ' Points outside the grid are ignored while dragging, so a drag that leaves the control
        ' does not mark edge cells.
        If m_bMouseDown = True And e.Location.X >= 0 And e.Location.X <= fraWeekTime.Width _
                And e.Location.Y >= 0 And e.Location.Y <= fraWeekTime.Height Then
            SetWeekTime(e.Location.X, e.Location.Y)
        End If
    End Sub

    Private Sub fraWeekTime_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fraWeekTime.MouseUp
        m_bMouseDown = False
    End Sub

    ''' <summary>
    ''' Maps a pixel to a cell by integer division and clamps the result to the last column and row.
    ''' For example, (100, 40) gives column 11 and row 2. ChickType1 marks the cell and ChickType2
    ''' clears it, both on screen and in shpWeekTime.
    ''' </summary>
    Private Sub SetWeekTime(ByVal x As Single, ByVal Y As Single)
        Dim gs As Graphics = fraWeekTime.CreateGraphics

        posx = x \ 9
        posy = Y \ 17
        ' The clamp is needed because a point exactly on the right or bottom edge would divide
        ' past the last index.
        If posx >= 47 Then posx = 47
        If posy >= 6 Then posy = 6

        If ChickType1.Checked = True Then
            gs.FillRectangle(Brushes.Blue, posx * 9 + 1, posy * 17 + 1, 7, 15)
            shpWeekTime(posy, posx) = True
        End If

        If ChickType2.Checked = True Then
            gs.FillRectangle(Brushes.White, posx * 9 + 1, posy * 17 + 1, 7, 15)
            shpWeekTime(posy, posx) = False
        End If
    End Sub

    ''' <summary>
    ''' Prepares an empty schedule entry: all grid cells cleared, no channels checked, the time
    ''' range set to the whole current day, and SchMode set to "New" so the save button adds rather
    ''' than edits.
    ''' </summary>
    Private Sub cmdAddJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddJob.Click

        For i As Integer = 0 To 6
            For j As Integer = 0 To 47
                shpWeekTime(i, j) = False
            Next
        Next
        ' Refresh forces the Paint handler to redraw every cell from the now-cleared array.
        fraWeekTime.Refresh()

        For i As Integer = 0 To MaxChannel - 1
            chkCam(i).Checked = False
        Next


        cboRecType.SelectedIndex = 0
        ChickType1.Checked = True
        DTP_BD1.Value = Now
        DTP_ED1.Value = Now
        ' Concatenating the date with a time string produces a value that is converted to a Date
        ' on assignment, giving midnight and the last second of today.
        DTP_BT1.Value = Now.Date & " 00:00:00"
        DTP_ET1.Value = Now.Date & " 23:59:59"
        PeriodList.Items.Clear()
        txtComment.Text = ""
        GrpSchedule.Visible = True
        cmdSaveJob.Text = GL("IDS_OPTS_UI_ADDTOLIST", "Add to list")
        SchMode = "New"
        cmdSaveJob.Visible = True
    End Sub

End Class
