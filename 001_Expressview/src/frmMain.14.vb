' Handles the form's camera map panel and its live-view grid. On the map, a camera icon picked
' through EMAPIndex and MoveFlag follows the pointer, and a click drops it and writes its position
' to the product's .map INI file. EMAPIndex is then reset to -1, so later moves and clicks do
' nothing until another icon is picked. DisplayLayout places the camera tiles for a chosen split
' count, and EnableSplitbtn switches all layout buttons together. tmConnect_Tick runs once to
' connect each enabled camera through VConnect, then restores the camera selection, window state
' and recording controls, and starts Timer2.
Imports System.Threading
Imports System.Net.NetworkInformation

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    #Region "Variable"

#End Region

    ''' <summary>
    ''' Same steps as pnlEMAP_MouseClick1 but without the 44-pixel edge check. A right click opens
    ''' the map menu and cancels any pending move. A left click during a move drops the icon and
    ''' saves it.
    ''' </summary>
    Private Sub pnlEMAP_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Me.Cursor = (Cursors.Default)
            ContextMenuStrip2.Show(Me.pnlEMAP, e.Location.X, e.Location.Y)
            ' Kept so a later menu action can use the point where the menu was opened.
            TemporaryMousePointerLocation = e.Location
            ' Clearing the index cancels a drag, so moves and clicks after the menu opens leave
            ' the icons alone.
            EMAPIndex = -1
        End If


        If e.Button = MouseButtons.Left Then
            If EMAPIndex >= 0 And MoveFlag Then
                Me.Cursor = Cursors.Default
                EMAPCam(EMAPIndex).Location = e.Location
                Dim EMAPFile As String
                EMAPFile = DBPath & "\" & Application.ProductName & ".map"
                ' The section name is the one-based index padded to two digits, so index 4 writes
                ' "CAM_05" and index 11 writes "CAM_12".
                IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posx", e.Location.X)
                IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posy", e.Location.Y)
                ' Ends the move, so later mouse moves no longer drag this icon.
                EMAPIndex = -1
            End If
        End If
    End Sub

    Private Sub pnlEMAP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If EMAPIndex >= 0 And MoveFlag Then
            ' While a move is pending, the cursor shows that an icon is being carried.
            Me.Cursor = (Cursors.NoMove2D)
            If EMAPCam(EMAPIndex).Visible = True Then
                ' The icon's top-left corner trails the pointer by one pixel on each axis.
                EMAPCam(EMAPIndex).Left = e.Location.X + 1
                EMAPCam(EMAPIndex).Top = e.Location.Y + 1
                EMAPCam(EMAPIndex).BringToFront()
            End If
        End If
    End Sub

    Private Sub pnlEMAP_MouseClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlEMAP.MouseClick
        If e.Button = MouseButtons.Right Then
            If EMAPIndex >= 0 And MoveFlag Then
                ' Clicks within 44 pixels of the right or bottom edge are ignored. On an 800 by
                ' 600 panel, X must be below 756 and Y below 556.
                If e.Location.X < pnlEMAP.Width - 44 And e.Location.Y < pnlEMAP.Height - 44 Then
                    Me.Cursor = (Cursors.Default)
                    EMAPCam(EMAPIndex).Location = e.Location
                    Dim EMAPFile As String
                    EMAPFile = DBPath & "\" & Application.ProductName & ".map"
                    IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posx", e.Location.X)
                    IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posy", e.Location.Y)
                    EMAPIndex = -1
                End If
            End If
            ' This runs after the drop above, which reset EMAPIndex. So one right click during a
            ' move both saves the icon and opens the menu at the same point.
            If e.Location.X < pnlEMAP.Width - 44 And e.Location.Y < pnlEMAP.Height - 44 Then
                Me.Cursor = (Cursors.Default)
                ContextMenuStrip2.Show(Me.pnlEMAP, e.Location.X, e.Location.Y)
                TemporaryMousePointerLocation = e.Location
                EMAPIndex = -1
            End If
        End If
        If e.Button = MouseButtons.Left Then
            If EMAPIndex >= 0 And MoveFlag Then
                If e.Location.X < pnlEMAP.Width - 44 And e.Location.Y < pnlEMAP.Height - 44 Then
                    Me.Cursor = (Cursors.Default)
                    EMAPCam(EMAPIndex).Location = e.Location
                    Dim EMAPFile As String
                    EMAPFile = DBPath & "\" & Application.ProductName & ".map"
                    IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posx", e.Location.X)
                    IniFile.WriteIni(EMAPFile, "CAM_" & Format(EMAPIndex + 1, "0#"), "posy", e.Location.Y)
                    EMAPIndex = -1
                End If
            End If
        End If
    End Sub

    Private Sub pnlEMAP_MouseMove1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlEMAP.MouseMove
        If EMAPIndex >= 0 And MoveFlag Then
            Me.Cursor = (Cursors.NoMove2D)
            If EMAPCam(EMAPIndex).Visible = True Then
                ' The same 44-pixel margin as the click handler keeps a dragged icon from
                ' following the pointer into the right and bottom edge strips.
                If e.Location.X < pnlEMAP.Width - 44 And e.Location.Y < pnlEMAP.Height - 44 Then
                    EMAPCam(EMAPIndex).Left = e.Location.X + 1
                    EMAPCam(EMAPIndex).Top = e.Location.Y + 1
                    EMAPCam(EMAPIndex).BringToFront()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only the value 1 enables the ten layout buttons; any other value disables them all.
    ''' </summary>
    Public Sub EnableSplitbtn(ByVal flag As Integer)
        If flag = 1 Then
            Split01.Enabled = True
            Split04.Enabled = True
            Split06.Enabled = True
            Split08.Enabled = True
            Split09.Enabled = True
            Split10.Enabled = True
            Split13.Enabled = True
            Split16.Enabled = True
            Split32.Enabled = True
            Split64.Enabled = True
        Else
            Split01.Enabled = False
            Split04.Enabled = False
            Split06.Enabled = False
            Split08.Enabled = False
            Split09.Enabled = False
            Split10.Enabled = False
            Split13.Enabled = False
            Split16.Enabled = False
            Split32.Enabled = False
            Split64.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Lays out split tiles inside pnlVideo at its current size, from camera nowIndex on and
    ''' wrapping past the last channel; the first tiles of the 6, 8, 10 and 13 layouts are larger
    ''' (column, row, span in big). Every other tile is hidden.
    ''' </summary>
    Private Sub DisplayLayout(ByVal split As Integer)
        ' The 4 by 4 default serves every split not listed below, including 8, 10, 13 and 16.
        ' Split 32 keeps 4 rows with 8 columns.
        Dim cols As Integer = 4, rows As Integer = 4
        Dim big() As Integer = {}
        Dim x, y, span, ch, cell As Integer
        Select Case split
            Case 1 : cols = 1 : rows = 1
            Case 4 : cols = 2 : rows = 2
            ' Each triple is column, row and span. Split 6 puts a 2 by 2 tile at the top left of a
            ' 3 by 3 grid, which leaves 5 single cells, so 6 tiles in all.
            Case 6 : cols = 3 : rows = 3 : big = New Integer() {0, 0, 2}
            Case 8 : big = New Integer() {0, 0, 3}
            Case 9 : cols = 3 : rows = 3
            ' Two 2 by 2 tiles sit at columns 0 and 2 of the top half. That leaves 8 single cells
            ' below, so 10 tiles.
            Case 10 : big = New Integer() {0, 0, 2, 2, 0, 2}
            ' One 2 by 2 tile sits in the centre of the 4 by 4 grid at cells 5, 6, 9 and 10. The
            ' other 12 cells hold single tiles, so 13 in all.
            Case 13 : big = New Integer() {1, 1, 2}
            Case 32 : cols = 8
            Case 64 : cols = 8 : rows = 8
        End Select
        Dim used(cols * rows - 1) As Boolean
        ' Integer division drops the remainder. A panel 1000 pixels wide with 3 columns gives
        ' 333-pixel tiles and leaves 1 pixel unused.
        Dim w As Integer = pnlVideo.Width \ cols, h As Integer = pnlVideo.Height \ rows

        ' Every panel up to MaxChannel is hidden first, so tiles left over from a larger previous
        ' layout disappear.
        For ch = 0 To MaxChannel - 1
            pnlCam(ch).Visible = False
        Next
        ' At most split tiles are shown, and fewer if fewer cameras exist. With nowChan at 0 the
        ' loop does not run, so the Mod below never divides by zero.
        For k As Integer = 0 To Math.Min(split, nowChan) - 1
            ' The count starts at nowIndex and wraps. With nowIndex 14 and 16 channels, tile 3
            ' shows channel 1.
            ch = (k + nowIndex) Mod nowChan
            If k * 3 < big.Length Then
                x = big(k * 3) : y = big(k * 3 + 1) : span = big(k * 3 + 2)
                ' Marks each grid cell the large tile covers. i \ span is the row offset and i Mod
                ' span the column offset.
                For i As Integer = 0 To span * span - 1
                    used((y + i \ span) * cols + x + i Mod span) = True
                Next
            Else
                ' cell starts at 0 and is never reset, so each single tile continues the row-major
                ' scan from the last free cell.
                Do While used(cell)
                    cell = cell + 1
                Loop
                x = cell Mod cols : y = cell \ cols : span = 1
                used(cell) = True
            End If
            pnlCam(ch).SetBounds(x * w, y * h, w * span, h * span)
            pnlTitle(ch).Width = w * span - 1
            ' The status panel sits 74 pixels from the right end of the title bar.
            pnlStatus(ch).Left = pnlTitle(ch).Width - 74
            ' The video area is 1 pixel narrower and 17 pixels shorter than the tile.
            picVideo(ch).Size = New System.Drawing.Size(w * span - 1, h * span - 17)
            pnlCam(ch).Visible = True
        Next
    End Sub
    Private Sub tmConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmConnect.Tick
        ' The timer is disabled at once, so the connection pass runs a single time per enable.
        tmConnect.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Dim Efr As Integer
        Dim Ch As Integer
        Dim VCSTR As String
        Try
            If nowChan > 0 Then

                For Ch = 0 To nowChan - 1
                    If dev_enable(Ch) = "1" Then 'Camera Enable,connect it

                        If dev_stype(Ch).Length > 2 Then
                            ' The panel is hidden before connecting. The grid layout later decides
                            ' which panels are shown.
                            pnlCam(Ch).Visible = False
                            If dev_rtsp(Ch) = "" Then
                                ' Blank settings fall back to RTSP port 554, HTTP port 80 and
                                ' stream 0.
                                dev_rtsp(Ch) = "554"
                            End If
                            If dev_port(Ch) = "" Then
                                dev_port(Ch) = "80"
                            End If
                            If dev_stream(Ch) = "" Then
                                dev_stream(Ch) = "0"
                            End If

                            Try
                                ' Mid is one-based, so starting at length minus 2 takes the last
                                ' three characters. For "ABC-CS" (length 6) it reads from position
                                ' 4 and gets "-CS".
                                If Mid(dev_stype(Ch), dev_stype(Ch).Length - 2) = "-CS" Then
                                    Select Case dev_stream(Ch)
                                        Case "0"
                                            VCSTR = ""
                                            Efr = VConnect(Ch, picVideo(Ch).Handle, (dev_stype(Ch)), dev_ip(Ch), dev_port(Ch), dev_rtsp(Ch), dev_acc(Ch), dev_pwd(Ch), 0, 0, 0, 0, 1, dev_recaudio(Ch), 0, 0, Me.Handle, 0, dev_stream(Ch), 0)

                                        Case "1"
                                            VCSTR = ""
                                            Efr = VConnect(Ch, picVideo(Ch).Handle, (dev_stype(Ch)), dev_ip(Ch), dev_port(Ch), dev_rtsp(Ch), dev_acc(Ch), dev_pwd(Ch), 0, 0, 0, 0, 1, dev_recaudio(Ch), 0, 0, Me.Handle, 0, dev_stream(Ch), 0)
                                        Case "2"
                                            ' Stream "2" adds this path to the address and passes
                                            ' 0 as the stream value. Every other stream value is
                                            ' passed through as given.
                                            VCSTR = "/cgi/mpeg/stream4.cgi"
                                            Efr = VConnect(Ch, picVideo(Ch).Handle, (dev_stype(Ch)), dev_ip(Ch) & VCSTR, dev_port(Ch), dev_rtsp(Ch), dev_acc(Ch), dev_pwd(Ch), 0, 0, 0, 0, 1, dev_recaudio(Ch), 0, 0, Me.Handle, 0, 0, 0)
                                        Case Else

                                            VCSTR = ""
                                            Efr = VConnect(Ch, picVideo(Ch).Handle, (dev_stype(Ch)), dev_ip(Ch), dev_port(Ch), dev_rtsp(Ch), dev_acc(Ch), dev_pwd(Ch), 0, 0, 0, 0, 1, dev_recaudio(Ch), 0, 0, Me.Handle, 0, dev_stream(Ch), 0)
                                    End Select
                                    ' A blank model id becomes "0" for "-CS" types and "1" for the
                                    ' other types.
                                    If dev_modelid(Ch) = "" Then
                                        dev_modelid(Ch) = "0"
                                    End If
                                Else
                                    If dev_modelid(Ch) = "6" Then 'for  hikvision ip camera

                                    Else
                                        ' Every other type connects under a fixed type string and
                                        ' then waits one second.
                                        Efr = VConnect(Ch, picVideo(Ch).Handle, "OBBERIX_series-IC", dev_ip(Ch), dev_port(Ch), dev_rtsp(Ch), dev_acc(Ch), dev_pwd(Ch), 0, 0, 0, 0, 1, dev_recaudio(Ch), 0, 0, Me.Handle, 0, dev_stream(Ch), 0)
                                        Thread.Sleep(1000)
                                    End If

                                    If dev_modelid(Ch) = "" Then
                                        dev_modelid(Ch) = "1"
                                    End If
                                End If

                                Thread.Sleep(100)

                                ' After connecting, each channel is set up through VRecOnly. Its
                                ' volume is 0 when audio recording is "0" and 99 otherwise.
                                VRecOnly(Ch, 1)
                                Thread.Sleep(100)
                                If dev_recaudio(Ch) = "0" Then
                                    VSetAudioVolume(Ch, 0)
                                Else
                                    VSetAudioVolume(Ch, 99)
                                End If
                            Catch ex As Exception
                                pnlCam(Ch).Visible = False
                            End Try
                        Else
                            pnlCam(Ch).Visible = False
                        End If
                    Else
                        pnlCam(Ch).Visible = False
                    End If
                    ' The pause and DoEvents between channels let the form handle pending messages
                    ' during this blocking loop.
                    Thread.Sleep(200)
                    Application.DoEvents()
                Next
            End If
            If cboCamera.Items.Count > 0 Then
                Dim cbflag As Boolean = False
                For Ch = 0 To cboCamera.Items.Count - 1
                    ' Combo items hold one-based camera numbers, so the item equal to nowIndex + 1
                    ' is selected. The first item is used if none matches.
                    If cboCamera.Items(Ch) = nowIndex + 1 Then
                        cboCamera.SelectedIndex = Ch
                        cbflag = True
                        Exit For
                    End If
                Next
                If cbflag = False Then
                    cboCamera.SelectedIndex = 0
                End If
            End If

            Me.Cursor = Cursors.Default
            ConnectFlag = True
            cboCamera.Enabled = True
            If AutoLoginFullScreen = "1" Then
                ' Settings stored as "1" go full screen and start minimized after connecting.
                cmdFullScreen_Click(sender, e)
            End If
            If StartMin = "1" Then
                Me.WindowState = FormWindowState.Minimized
            Else
                Me.WindowState = FormWindowState.Normal
            End If

            If RecFlag = "Rec" Then
                Dim flag As New Integer
                flag = 0
                For Ch = 0 To nowChan - 1
                    If dev_enable(Ch) = "1" Then
                        ' A channel counts as recording if it is enabled and either records with
                        ' an empty labMRec tag or does not record but has mode "2" or "3". Other
                        ' channels hide their labRecS label.
                        If dev_onrec(Ch) And labMRec(Ch).Tag = "" Then
                            flag = flag + 1
                        ElseIf Not dev_onrec(Ch) And (dev_rm(Ch) = "3" Or dev_rm(Ch) = "2") Then
                            flag = flag + 1
                        Else 'if offline donot show ----- under cam
                            labRecS(Ch).Visible = False
                        End If
                    Else 'if offline donot show ----- under cam 
                        labRecS(Ch).Visible = False
                    End If
                Next

                ' With no channel recording, the recording state is cleared and the record and
                ' schedule buttons get their idle images back. Close is enabled only for the login
                ' "admin".
                If flag = 0 Then
                    RecFlag = ""
                    labRec.Text = ""
                    cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
                    cmdSCH.Enabled = True
                    cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
                    If LoginID = "admin" Then
                        cmdClose.Enabled = True
                    Else
                        cmdClose.Enabled = False
                    End If
                End If
            End If

            ' Once the connections are done, CallWatchDog(True) is called and Timer2 starts. Any
            ' exception instead leaves Timer2 off and logs the error.
            CallWatchDog(True)
            Timer2.Enabled = True
        Catch ex As Exception
            Timer2.Enabled = False
            LogMessage(Me.Name, "tmConnect_Tick", ex)
        End Try

    End Sub
End Class
