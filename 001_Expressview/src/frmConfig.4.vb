' Runs the camera list part of the configuration form and a LAN device search that fills
' FinderList. Add Camera resets the edit panel and sets CamMode to "New". Clicking a row that has
' an IP loads that row's columns into the edit fields and sets CamMode to "Modify". The check
' handler keeps rows without an IP unchecked and copies the checked state to the per-channel
' chkCam and chkCam2 boxes. Both search routines send the same UDP datagram to SearchAddr on port
' 63096. They then read replies on that client until a receive fails, turning fixed byte offsets
' of each reply into a FinderList row; the second routine also skips IPs that are already listed.
Imports System.Net
Imports System.Net.Sockets

Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form. The receive loops in both search routines run while
    ''' this is True. Inside these routines it is only ever set to True, so here the loops end
    ''' through their Catch blocks.
    ''' </summary>
    Private Shared findflag As Boolean

    ''' <summary>
    ''' ConfigSave is cleared before Close, so it is already False when the form's closing events
    ''' run.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ConfigSave = False
        Me.Close()
    End Sub

    Private Sub cmdAddCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCam.Click
        ' Adding is refused once the list already holds MaxChannel rows, so the list never grows
        ' past the channel count.
        If CameraList.Items.Count >= MaxChannel Then
            MsgBox(GL("IDS_OPTS_MSG_DOADDCAMERA1", ""), MsgBoxStyle.Information)
            Return
        End If
        PicPreview.Visible = False
        CameraList.SelectedItems.Clear()
        txtIP.Text = ""
        txtWeb.Text = "80"
        txtRtsp.Text = ""
        txtAcc.Text = "admin"
        txtPwd.Text = ""
        Me.labModel.Text = ""
        Me.txtCamname.Text = ""
        Me.Label3.Visible = False
        Me.txtRtsp.Visible = False
        Me.cmdSaveCam.Enabled = False
        Me.cmdDetail.Enabled = False
        Me.cmdPreView.Enabled = False
        Me.pnlDetect.Visible = False
        Me.grpSearch.Top = 17
        Me.grpSearch.Left = 17
        Me.grpSearch.Width = 358
        Me.grpSearch.Height = 264
        Me.cmdSearchCam.Enabled = True
        cmdSaveCam.Text = GL("IDS_OPTS_UI_ADDTOLIST", "Add to list")
        ' "New" tells CameraList_ItemChecked to skip its empty-IP check while a new entry is being
        ' prepared.
        CamMode = "New"
        Me.grpSearch.Visible = True
        Me.grpConfigure.Visible = True
    End Sub

    Private Sub CameraList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles CameraList.ColumnWidthChanging
        ' A column with width 0 is hidden, and cancelling the resize keeps the user from dragging
        ' it back into view. Visible columns can be resized as usual.
        If CameraList.Columns(e.ColumnIndex).Width = 0 Then
            e.Cancel = True
            e.NewWidth = CameraList.Columns(e.ColumnIndex).Width
        End If
    End Sub

    ''' <summary>
    ''' Checking a row means the camera is enabled. A row with an empty IP column (SubItem 2) is
    ''' forced back to unchecked, so only configured cameras can be enabled.
    ''' </summary>
    Private Sub CameraList_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles CameraList.ItemChecked
        Dim cidx As Integer
        Dim SourceId As Integer
        ' While frmLoad is set, check changes come from filling the list in code and are ignored.
        If Not frmLoad Then
            If CameraList.Items.Count > 0 And CamMode <> "New" Then
                cidx = e.Item.Index
                If CameraList.Items(cidx).SubItems(2).Text = "" Then
                    CameraList.Items(cidx).Checked = False
                    Return
                End If
            End If
            ' For the selected row, the checked state is copied to chkEnable and to the chkCam and
            ' chkCam2 boxes at the same list index.
            If CameraList.SelectedItems.Count > 0 Then
                If CameraList.SelectedItems(0).SubItems(2).Text <> "" Then
                    Me.chkEnable.Checked = CameraList.SelectedItems(0).Checked
                    SourceId = CameraList.SelectedItems(0).Index
                    If chkEnable.Checked = False Then
                        ' The boxes are looked up by the row index. An index with no matching box
                        ' is swallowed here instead of stopping the handler.
                        Try
                            Me.chkCam(SourceId).Enabled = False
                            Me.chkCam2(SourceId).Enabled = False
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            Me.chkCam(SourceId).Enabled = True
                            Me.chkCam2(SourceId).Enabled = True
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    CameraList.SelectedItems(0).Checked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click on a row chooses between two modes. A row with an IP loads into the edit fields for
    ''' updating. A row without one shows the blank search and entry layout.
    ''' </summary>
    Private Sub CameraList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CameraList.MouseClick
        If CameraList.SelectedItems.Count <= 0 Then Exit Sub
        ' modifyindex remembers which row a later update should write back to.
        Me.modifyindex = CameraList.SelectedItems(0).Index
        ' Column map used below: 1 is the name, 2 the IP, 3 the web port, 4 the model text, 5
        ' RTSP, 6 the account, 7 the password, 8 the stream type, 9 to 11 the check options, and
        ' 12 the model tag.
        If CameraList.SelectedItems(0).SubItems(2).Text <> "" Then
            Me.grpSearch.Visible = False
            VDisconnect(&H40)
            Me.PicPreview.Top = Me.grpSearch.Top
            Me.PicPreview.Left = Me.grpSearch.Left
            Me.PicPreview.Width = Me.grpSearch.Width
            Me.PicPreview.Height = Me.grpSearch.Height
            Me.grpConfigure.Visible = True
            PicPreview.Visible = True
            cmdSearchCam.Enabled = False
            txtIP.Text = CameraList.SelectedItems(0).SubItems(2).Text
            txtWeb.Text = CameraList.SelectedItems(0).SubItems(3).Text
            Me.txtRtsp.Text = CameraList.SelectedItems(0).SubItems(5).Text
            Me.txtAcc.Text = CameraList.SelectedItems(0).SubItems(6).Text
            Me.txtPwd.Text = CameraList.SelectedItems(0).SubItems(7).Text
            txtCamname.Text = CameraList.SelectedItems(0).SubItems(1).Text
            Me.labModel.Text = CameraList.SelectedItems(0).SubItems(4).Text
            ' Mid$ is 1-based, so starting at Length-2 gives the last three characters. For
            ' example, "ABC-CS" gives "-CS" and is trimmed to "ABC". "XYZ-IC1" gives "IC1", is
            ' trimmed by four characters to "XYZ", and shows the RTSP field.
            Dim vsub As String = Mid$(labModel.Text, labModel.Text.Length - 2)
            If vsub = "-CS" Then
                Me.labModel.Text = Mid$(labModel.Text, 1, labModel.Text.Length - 3)
                Me.labModel.Tag = "0"
                Me.Label3.Visible = False
                Me.txtRtsp.Visible = False
            ElseIf vsub = "IC1" Then
                Me.labModel.Text = Mid$(labModel.Text, 1, labModel.Text.Length - 4)
                Me.labModel.Tag = "1"
                Me.Label3.Visible = True
                Me.txtRtsp.Visible = True
            Else
                Me.labModel.Text = Mid$(labModel.Text, 1, labModel.Text.Length - 3)
                Me.labModel.Tag = "0"
                Me.Label3.Visible = False
                Me.txtRtsp.Visible = False
            End If

            ' The Tag that controls the stream choice below comes from column 12. It replaces the
            ' Tag set by the suffix check above.
            labModel.Tag = CameraList.SelectedItems(0).SubItems(12).Text
            Dim vst1 As String
            vst1 = CameraList.SelectedItems(0).SubItems(8).Text
            ' A value of "1" selects StreamType1. "0" or anything else falls back to StreamType0.
            If vst1 = "0" Then
                StreamType0.Checked = True
            ElseIf vst1 = "1" Then
                StreamType1.Checked = True
            Else
                StreamType0.Checked = True
            End If
            ' For the listed tag values, StreamType1 is forced and StreamType0 is disabled,
            ' whatever column 8 held.
            Select Case Me.labModel.Tag
                Case "8", "12", "15", "16", "17", "18", "34", "35"
                    StreamType0.Enabled = False
                    StreamType1.Checked = True
                Case Else
                    StreamType0.Enabled = True
            End Select
            chkEnable.Checked = CameraList.SelectedItems(0).Checked
            ' These columns hold text that Visual Basic converts to Boolean on assignment, such as
            ' "True" or "False". Text it cannot convert throws here.
            chkAudio.Checked = CameraList.SelectedItems(0).SubItems(9).Text
            Me.chkRecAudio.Checked = CameraList.SelectedItems(0).SubItems(10).Text
            Me.chkPTZ.Checked = CameraList.SelectedItems(0).SubItems(11).Text
            Me.pnlDetect.Visible = True
            Me.cmdPreView.Enabled = True
            Me.cmdDetail.Enabled = True
            Me.cmdSaveCam.Enabled = True
            Me.cmdSaveCam.Text = GL("IDS_OPTS_UI_MODTOLIST", "Update to list")
            CamMode = "Modify"
            cmdRemoveCam.Enabled = True
            cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image") & "..."
            grpSearch.Visible = True
            ' cmdPreView.Tag records whether a preview connection is open. It is closed and the
            ' tag cleared before the picture box is blanked.
            If cmdPreView.Tag = "Connect" Then
                Call VDisconnect(&H40)
                cmdPreView.Tag = ""
            End If
            PicPreview.Image = Nothing
            PicPreview.BackColor = Color.Black
            PicPreview.Refresh()
        Else
            PicPreview.Visible = False
            txtIP.Text = ""
            txtWeb.Text = "80"
            txtRtsp.Text = ""
            txtAcc.Text = "admin"
            txtPwd.Text = ""
            Me.labModel.Text = ""
            Me.txtCamname.Text = ""
            Me.Label3.Visible = False
            Me.txtRtsp.Visible = False
            Me.cmdSaveCam.Enabled = False
            Me.cmdSaveCam.Text = GL("IDS_OPTS_UI_MODTOLIST", "Update to list")
            CamMode = "Modify"
            Me.cmdDetail.Enabled = False
            Me.cmdPreView.Enabled = False
            Me.pnlDetect.Visible = False
            Me.grpSearch.Top = 17
            Me.grpSearch.Left = 17
            Me.grpSearch.Width = 358
            Me.grpSearch.Height = 264
            Me.cmdSearchCam.Enabled = True
            Me.grpSearch.Visible = True
            Me.grpConfigure.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Only visible chkCam2 boxes are changed. The loop expects chkCam2 to have at least MaxChannel
    ''' entries.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        For i As Integer = 0 To MaxChannel - 1
            If chkCam2(i).Visible Then chkCam2(i).Checked = True
        Next
    End Sub

    Private Sub cmdSelectNono_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectNono.Click
        For i As Integer = 0 To MaxChannel - 1
            If chkCam2(i).Visible Then chkCam2(i).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Opens the camera's web page in the default browser. Nothing happens if the IP or port box is
    ''' blank after trimming.
    ''' </summary>
    Private Sub cmdDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetail.Click
        Dim webURL As String = Trim(txtIP.Text)
        Dim webPort As String = Trim(txtWeb.Text)

        If webURL = "" Or webPort = "" Then
            Exit Sub
        End If

        Try
            If webPort <> "80" Then
                Call Process.Start("http://" & webURL & ":" & webPort)
            Else
                Call Process.Start("http://" & webURL)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub udpBroadcastMessage()
        ' The 30-byte request is sent exactly as written. Both search routines use the same bytes.
        Dim sendbuff As Byte() = New Byte(29) {&H53, &H4D, &H54, &H43, &H0, &H0, &H0, &H0, &H1, _
        &HA, &H1, &H0, &H12, &H34, &H0, &H0, &H0, &H0, &HFF, &HFF, &HFF, _
        &HFF, &HFF, &HFF, &H0, &H0, &H0, &H0, &H0, &H0}

        sclient = New UdpClient()
        sclient.EnableBroadcast = True
        ' SearchAddr must parse as an IP address. This call is outside the Try, so a bad value
        ' throws out of the routine.
        Dim addr As IPAddress = IPAddress.Parse(SearchAddr)

        Dim sender As New IPEndPoint(addr, 63096)
        sclient.EnableBroadcast = True
        sclient.Send(sendbuff, sendbuff.Length, sender)

        ' maxr starts at the current row count, so after each Items.Add the new row sits at index
        ' maxr. The SubItems calls that follow fill that row.
        Dim maxr As Integer = FinderList.Items.Count
        Dim masterMac As Byte()
        Dim ManufacturerName As Byte()
        Dim LocalNode As Byte()
        Dim cookie As Byte()
        Dim RecValue As Byte()
        Dim reip As String
        Dim subnet As String
        Dim yiaddr As String
        Dim myIPAddress As String
        Dim gateway As String

        ReDim masterMac(5)
        ReDim ManufacturerName(31)
        ReDim LocalNode(63)
        ReDim cookie(7)

        findflag = True
        Dim receiver As New IPEndPoint(IPAddress.Any, 63096)

        Do While findflag = True
            ' Receive waits up to 300 ms. When no datagram arrives in time it throws, the Catch
            ' leaves the loop, and the search ends about 300 ms after the last reply.
            sclient.Client.ReceiveTimeout = 300
            Try
                RecValue = sclient.Receive(receiver)
                ' Only datagrams with these values at bytes 9, 10 and 27 are treated as replies;
                ' others are ignored. Any exception while parsing also ends the search, including
                ' a reply too short for the offsets read below.
                If RecValue(9) = &HB And RecValue(10) = &H1 And RecValue(27) = &H2 Then
                    reip = RecValue(14) & "." & RecValue(15) & "." & RecValue(16) & "." & RecValue(17)
                    myIPAddress = RecValue(284) & "." & RecValue(285) & "." & RecValue(286) & "." & RecValue(287)
                    subnet = RecValue(288) & "." & RecValue(289) & "." & RecValue(290) & "." & RecValue(291)
                    yiaddr = RecValue(292) & "." & RecValue(293) & "." & RecValue(294) & "." & RecValue(295)
                    gateway = RecValue(296) & "." & RecValue(297) & "." & RecValue(298) & "." & RecValue(299)

                    ' Fixed fields are copied out of the reply: 6 bytes at 18, 32 bytes at 94, 64
                    ' bytes at 156, and 8 bytes at 142. They fill the arrays sized by the ReDim
                    ' lines above.
                    Array.Copy(RecValue, 18, masterMac, 0, 6)
                    Array.Copy(RecValue, 94, ManufacturerName, 0, 32)
                    Array.Copy(RecValue, 156, LocalNode, 0, 64)
                    Array.Copy(RecValue, 142, cookie, 0, 8)
                    FinderList.Items.Add(reip)
                    ' A 16-bit value stored low byte first. For example, byte 300 = 0x50 and byte
                    ' 301 = 0x1F give 31*256+80 = 8016. The value at 302 and 303 is read the same
                    ' way.
                    FinderList.Items(maxr).SubItems.Add(RecValue(301) * 16 * 16 + RecValue(300))
                    FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(ManufacturerName, 0, ManufacturerName.Length).Replace("-", "")))
                    FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(LocalNode, 0, LocalNode.Length).Replace("-", "")))
                    ' BitConverter gives "00-11-22-33-44-55", and the dashes become colons for
                    ' display.
                    FinderList.Items(maxr).SubItems.Add(BitConverter.ToString(masterMac, 0, masterMac.Length).Replace("-", ":"))
                    FinderList.Items(maxr).SubItems.Add(RecValue(303) * 16 * 16 + RecValue(302))
                    FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(cookie, 0, cookie.Length).Replace("-", "")))
                    FinderList.Items(maxr).SubItems.Add(myIPAddress)
                    FinderList.Items(maxr).SubItems.Add(subnet)
                    FinderList.Items(maxr).SubItems.Add(yiaddr)
                    FinderList.Items(maxr).SubItems.Add(gateway)
                    FinderList.Items(maxr).SubItems.Add("0")
                    FinderList.Items(maxr).SubItems.Add("1")

                    maxr = maxr + 1
                End If

                ' DoEvents lets the form repaint and handle input between receives, so the list
                ' visibly grows during the search.
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        sclient.Close()
    End Sub

    ''' <summary>
    ''' Works like udpBroadcastMessage, with three differences: a wait cursor is shown, the request
    ''' is sent twice, and replies whose IP is already in FinderList are not added again.
    ''' </summary>
    Public Sub udpBroadcastMessage2()
        Me.Cursor = Cursors.WaitCursor
        Dim sendbuff As Byte() = New Byte(29) {&H53, &H4D, &H54, &H43, &H0, &H0, &H0, &H0, &H1, _
        &HA, &H1, &H0, &H12, &H34, &H0, &H0, &H0, &H0, &HFF, &HFF, &HFF, _
        &HFF, &HFF, &HFF, &H0, &H0, &H0, &H0, &H0, &H0}

        sclient = New UdpClient()
        sclient.EnableBroadcast = True
        Dim addr As IPAddress = IPAddress.Parse(SearchAddr)

        Dim sender As New IPEndPoint(addr, 63096)
        sclient.EnableBroadcast = True
        sclient.Send(sendbuff, sendbuff.Length, sender)
        ' Sending the same request twice gives a device a second chance to see it. Any duplicate
        ' replies this causes are filtered by the IP check below.
        sclient.Send(sendbuff, sendbuff.Length, sender)

        Dim maxr As Integer = FinderList.Items.Count
        Dim masterMac As Byte()
        Dim ManufacturerName As Byte()
        Dim LocalNode As Byte()
        Dim cookie As Byte()
        Dim RecValue As Byte()
        Dim reip As String
        Dim subnet As String
        Dim yiaddr As String
        Dim myIPAddress As String
        Dim gateway As String
        Dim Sindex As Integer

        Dim dif As Boolean

        ReDim masterMac(5)
        ReDim ManufacturerName(31)
        ReDim LocalNode(63)
        ReDim cookie(7)

        findflag = True
        Dim receiver As New IPEndPoint(IPAddress.Any, 63096)

        Do While findflag = True
            sclient.Client.ReceiveTimeout = 300
            Try
                RecValue = sclient.Receive(receiver)
                If RecValue(9) = &HB And RecValue(10) = &H1 And RecValue(27) = &H2 Then
                    reip = RecValue(14) & "." & RecValue(15) & "." & RecValue(16) & "." & RecValue(17)
                    dif = False
                    ' Column 0 of each existing row is compared with the reply's IP. This also
                    ' covers rows left from an earlier search, because the routine adds to the
                    ' list instead of clearing it.
                    For Sindex = 0 To FinderList.Items.Count - 1
                        If FinderList.Items(Sindex).SubItems(0).Text = reip Then
                            dif = True
                            Exit For
                        End If
                    Next
                    ' maxr advances only when a row is added, so it stays equal to the index of
                    ' the next new row.
                    If dif = False Then
                        myIPAddress = RecValue(284) & "." & RecValue(285) & "." & RecValue(286) & "." & RecValue(287)
                        subnet = RecValue(288) & "." & RecValue(289) & "." & RecValue(290) & "." & RecValue(291)
                        yiaddr = RecValue(292) & "." & RecValue(293) & "." & RecValue(294) & "." & RecValue(295)
                        gateway = RecValue(296) & "." & RecValue(297) & "." & RecValue(298) & "." & RecValue(299)

                        Array.Copy(RecValue, 18, masterMac, 0, 6)
                        Array.Copy(RecValue, 94, ManufacturerName, 0, 32)
                        Array.Copy(RecValue, 156, LocalNode, 0, 64)
                        Array.Copy(RecValue, 142, cookie, 0, 8)
                        FinderList.Items.Add(reip)
                        FinderList.Items(maxr).SubItems.Add(RecValue(301) * 16 * 16 + RecValue(300))
                        FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(ManufacturerName, 0, ManufacturerName.Length).Replace("-", "")))
                        FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(LocalNode, 0, LocalNode.Length).Replace("-", "")))
                        FinderList.Items(maxr).SubItems.Add(BitConverter.ToString(masterMac, 0, masterMac.Length).Replace("-", ":"))
                        FinderList.Items(maxr).SubItems.Add(RecValue(303) * 16 * 16 + RecValue(302))
                        FinderList.Items(maxr).SubItems.Add(HexToString(BitConverter.ToString(cookie, 0, cookie.Length).Replace("-", "")))
                        FinderList.Items(maxr).SubItems.Add(myIPAddress)
                        FinderList.Items(maxr).SubItems.Add(subnet)
                        FinderList.Items(maxr).SubItems.Add(yiaddr)
                        FinderList.Items(maxr).SubItems.Add(gateway)
                        FinderList.Items(maxr).SubItems.Add("0")
                        FinderList.Items(maxr).SubItems.Add("1")

                        maxr = maxr + 1
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                Exit Do
            End Try
        Loop
        sclient.Close()
    End Sub

End Class
