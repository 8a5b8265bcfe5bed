' Runs the camera settings form's motion-mask editor, record-mode and motion options, camera
' preview and model detection. The mask is a 32 by 24 grid of cells held in MaskAreaData. Dragging
' on picMaskView sizes shpMaskOP, and on mouse-up maskMode is written into every cell the shape
' covers. The grid is then packed into 192 hex characters in column 7 of the selected RecordList
' row, and a click on a row unpacks it again. RecordList rows are the shared store: columns 2 to 7
' hold mode text, sensitivity, the mask flag, OLE colour, mode code and mask, and the apply
' buttons copy them to every row. cmdDetect_Click probes the device over HTTP to fill labModel,
' whose Tag picks the connect string that cmdPreView_Click passes to VConnect on channel 64, and
' WndProc turns that channel's failure messages back into the stopped-preview state.
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While the button is held and the pointer is inside the picture, the rectangle is normalised
    ''' so it spans from the press point to the pointer in any direction: a press at (50,40) with
    ''' the pointer at (20,60) gives width 30, height 20, left 20 and top 40.
    ''' </summary>
    Private Sub picMaskView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMaskView.MouseMove
        Dim theDrawWidth, theDrawHeight As Integer
        Dim theDrawLeft, theDrawTop As Integer
        Dim theGraphics As Graphics
        Dim theDrawPen As Pen

        If m_bMouseDown And e.Location.X >= 0 And e.Location.X <= picMaskView.Width And e.Location.Y >= 0 And e.Location.Y <= picMaskView.Height Then
            theDrawWidth = Math.Abs(e.Location.X - theMaskStartX)
            theDrawHeight = Math.Abs(e.Location.Y - theMaskStartY)

            If e.Location.X < theMaskStartX Then
                theDrawLeft = theMaskStartX - theDrawWidth
            Else
                theDrawLeft = theMaskStartX
            End If

            If e.Location.Y < theMaskStartY Then
                theDrawTop = theMaskStartY - theDrawHeight
            Else
                theDrawTop = theMaskStartY
            End If
            shpMaskOP.Left = theDrawLeft
            shpMaskOP.Top = theDrawTop

            shpMaskOP.Width = theDrawWidth
            shpMaskOP.Height = theDrawHeight
            shpMaskOP.Visible = True
            ' The dashed red outline is drawn straight onto shpMaskOP's surface at its new size;
            ' width and height minus one keep the right and bottom edges inside the control.
            theGraphics = shpMaskOP.CreateGraphics()
            theDrawPen = New Pen(Color.FromArgb(255, 0, 0))
            theDrawPen.DashStyle = Drawing2D.DashStyle.Dash
            theGraphics.DrawRectangle(theDrawPen, 0, 0, theDrawWidth - 1, theDrawHeight - 1)
        End If
    End Sub

    Private Sub picMaskView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMaskView.MouseUp
        m_bMouseDown = False
        shpMaskOP.Visible = False
        ' SetMaskData reads the rectangle from shpMaskOP's bounds, so hiding the shape first does
        ' not change which cells are set.
        SetMaskData(e.Location.X, e.Location.Y)
    End Sub

    Private Sub picMaskView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMaskView.Paint
        Dim theGrahpics As Graphics
        Dim theDrawPen As Pen
        Dim i As Integer

        theGrahpics = picMaskView.CreateGraphics()
        ' The pen takes only the swatch's red, green and blue, so the outline is opaque whatever
        ' the colour's alpha.
        theDrawPen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
        ' Cell i sits at column i Mod 32 and row i \ 32, each cell 11 by 12 pixels: cell 70 is
        ' column 6, row 2, and is outlined from (66,24). Unmasked cells get no outline.
        For i = 0 To 767
            If MaskAreaData(i) Then
                theGrahpics.DrawRectangle(theDrawPen, (i Mod 32) * 11, (i \ 32) * 12, 11, 12)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Repaints picMaskView, so cleared cells disappear, and outlines every masked cell with the
    ''' given pen, as the Paint handler does.
    ''' </summary>
    Private Sub DrawMask(ByVal theDrawPen As Pen)
        Dim theGrahpics As Graphics

        picMaskView.Refresh()
        theGrahpics = picMaskView.CreateGraphics()
        For i As Integer = 0 To 767
            If MaskAreaData(i) Then theGrahpics.DrawRectangle(theDrawPen, (i Mod 32) * 11, (i \ 32) * 12, 11, 12)
        Next
    End Sub

    ''' <summary>
    ''' Writes maskMode into each cell under shpMaskOP, then stores the packed grid in the selected
    ''' row and redraws.
    ''' </summary>
    Private Sub SetMaskData(ByVal x As Single, ByVal Y As Single)
        Dim i As Single
        Dim j As Single
        Dim theDrawPen As Pen

        ' The shape is sampled every 11 pixels across and every 12 down from its top-left corner,
        ' and each sample point picks the cell that contains it. Left 20 and width 30 give x of
        ' 20, 31 and 42, which are columns 1 to 3. Top 40 and height 20 give y of 40 and 52, which
        ' are rows 3 and 4. So cells 97 to 99 and 129 to 131 change, and a zero-size shape samples
        ' one point.
        For i = shpMaskOP.Left To shpMaskOP.Left + shpMaskOP.Width Step 11
            For j = shpMaskOP.Top To shpMaskOP.Top + shpMaskOP.Height Step 12
                MaskAreaData(CInt(Int(j / 12) * 32 + Int(i / 11))) = maskMode
            Next
        Next

        ' SelectedItems(0) requires a selected row. Column 4 turns to "Yes" only when the encoding
        ' differs from FStr, the value that cmdResetMask_Click writes together with "No".
        RecordList.SelectedItems(0).SubItems(7).Text = saveMaskArea()
        If RecordList.SelectedItems(0).SubItems(7).Text <> FStr Then
            RecordList.SelectedItems(0).SubItems(4).Text = "Yes"
        End If
        theDrawPen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
        DrawMask(theDrawPen)
    End Sub

    Private Sub cmdRemoveMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveMask.Click
        ' SetMaskData writes maskMode into every covered cell, so after this a drag clears cells.
        maskMode = False
    End Sub

    Private Sub cmdAddMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMask.Click
        ' After this a drag marks cells, and the editor outlines the marked ones.
        maskMode = True
    End Sub

    ''' <summary>
    ''' Packs the 768 cells into 192 hex digits, one digit per group of four consecutive cells, with
    ''' the lowest cell in bit 1 and the highest in bit 8. RecordList_MouseClick reverses this.
    ''' </summary>
    Function saveMaskArea() As String
        Dim inp_MaskArea As String = ""

        For i As Integer = 0 To 768 \ 4 - 1

            ' A True cell converts to -1, so the products are -8, -4, -2 or -1, and Math.Abs turns
            ' each into its bit. Cells True, False, True, True give 1 + 4 + 8 = 13, written "D".
            ' Each group is 0 to 15, so Hex yields one character and the string is 192 long.
            inp_MaskArea = inp_MaskArea & Hex(Math.Abs(MaskAreaData(i * 4 + 3) * 8) Or Math.Abs(MaskAreaData(i * 4 + 2) * 4) Or Math.Abs(MaskAreaData(i * 4 + 1) * 2) Or Math.Abs(MaskAreaData(i * 4 + 0) * 1))
        Next
        Return inp_MaskArea
    End Function

    Private Sub cmdResetMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetMask.Click
        Dim theDrawPen As Pen

        ' Sets every cell to True and writes FStr into column 7 and "No" into column 4. Nothing
        ' happens when no row is selected.
        If RecordList.SelectedItems.Count > 0 Then
            For i As Integer = 0 To 767
                MaskAreaData(i) = True
            Next
            theDrawPen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
            DrawMask(theDrawPen)

            RecordList.SelectedItems(0).SubItems(7).Text = FStr
            RecordList.SelectedItems(0).SubItems(4).Text = "No"
        End If
    End Sub

    ''' <summary>
    ''' Loads the clicked camera into the editor: name, record mode (column 6), sensitivity
    ''' (column 3), mask colour (column 5) and the mask (column 7), then redraws the mask.
    ''' </summary>
    Private Sub RecordList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RecordList.MouseClick
        Dim tmpStr, cula As String
        Dim ck As Integer

        If RecordList.SelectedItems.Count <= 0 Then Exit Sub
        txtCameraName.Text = RecordList.SelectedItems(0).SubItems(1).Text
        ' Mode codes other than "0", "1" and "2" leave the radio buttons as they were.
        Select Case RecordList.SelectedItems(0).SubItems(6).Text
            Case "0"
                RBRec0.Checked = True
            Case "1"
                RBRec1.Checked = True
            Case "2"
                RBRec2.Checked = True
        End Select
        ' The text in column 3 is converted implicitly to the slider value, and labSenval echoes
        ' it.
        TrackBar1.Value = RecordList.SelectedItems(0).SubItems(3).Text
        labSenval.Text = TrackBar1.Value
        ' The colour is kept as an OLE colour (&HBBGGRR), so "&H33CCFF" is the swatch's default.
        labColor.BackColor = ColorTranslator.FromOle(CInt(RecordList.SelectedItems(0).SubItems(5).Text))
        ' Each mask character holds four cells, lowest bit first, decoded as frmMain decodes dev_mask.
        tmpStr = RecordList.SelectedItems(0).SubItems(7).Text
        For c2 As Integer = 0 To Len(tmpStr) - 1
            cula = UCase(Mid(tmpStr, c2 + 1, 1))
            ' A letter gives its offset from "A" plus 10, so "D" is 3 + 10 = 13. Digits sit below
            ' "A" in ASCII, give a negative offset and are parsed with CInt instead.
            ck = Asc(cula) - 65
            If ck >= 0 Then
                ck = ck + 10
            Else
                ck = CInt(cula)
            End If
            ' Bit 1 goes to the first cell of the group and bit 8 to the fourth, so "D" (13) sets
            ' cells 0, 2 and 3 and clears cell 1. Cells past four times the string length keep
            ' their earlier values.
            MaskAreaData(c2 * 4 + 0) = (ck And 1) <> 0
            MaskAreaData(c2 * 4 + 1) = (ck And 2) <> 0
            MaskAreaData(c2 * 4 + 2) = (ck And 4) <> 0
            MaskAreaData(c2 * 4 + 3) = (ck And 8) <> 0
        Next
        DrawMask(New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B)))
    End Sub

    Private Sub RecordList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles RecordList.ColumnWidthChanging
        ' Zero-width columns hold the colour, mode code and mask, so they can't be dragged open.
        If RecordList.Columns(e.ColumnIndex).Width = 0 Then
            e.Cancel = True
            ' Holding NewWidth at the current width keeps the column at zero while the drag is
            ' cancelled.
            e.NewWidth = RecordList.Columns(e.ColumnIndex).Width
        End If
    End Sub

    Private Sub RBRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBRec0.Click, RBRec1.Click, RBRec2.Click
        ' Only the selected row takes the new mode; cmdApplyRec_Click copies it to all rows.
        If RecordList.SelectedItems.Count > 0 Then SetRecMode(RecordList.SelectedItems(0))
    End Sub

    Private Sub cmdApplyRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyRec.Click
        ' The selected row serves only as a guard here; every row gets the mode that is currently
        ' checked.
        If RecordList.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In RecordList.Items
                SetRecMode(item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the checked record mode into a row: the text in column 2 and the code "0", "1" or "2"
    ''' in column 6, as the form maps dev_rm when it loads.
    ''' </summary>
    Private Sub SetRecMode(ByVal item As ListViewItem)
        ' When no radio button is checked, the row is left as it was.
        If RBRec0.Checked Then
            item.SubItems(2).Text = GL("IDS_OPTS_UI_RECORDMODE1", "Monitor only, not record")
            item.SubItems(6).Text = "0"
        ElseIf RBRec1.Checked Then
            item.SubItems(2).Text = GL("IDS_OPTS_UI_RECORDMODE2", "Round-The-Clock")
            item.SubItems(6).Text = "1"
        ElseIf RBRec2.Checked Then
            item.SubItems(2).Text = GL("IDS_OPTS_UI_RECORDMODE3", "Motion Detection")
            item.SubItems(6).Text = "2"
        End If
    End Sub

    ''' <summary>
    ''' Copies the slider's sensitivity and the selected camera's colour and mask to every camera.
    ''' </summary>
    Private Sub cmdApplyMotion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyMotion.Click
        If RecordList.SelectedItems.Count > 0 Then
            Dim src As ListViewItem = RecordList.SelectedItems(0)
            For Each item As ListViewItem In RecordList.Items
                ' Sensitivity comes from the slider, not from the selected row's column 3.
                item.SubItems(3).Text = TrackBar1.Value
                ' Column 4's Yes/No flag is copied along with the mask in column 7, so the two
                ' stay in step in every row.
                item.SubItems(4).Text = src.SubItems(4).Text
                item.SubItems(5).Text = src.SubItems(5).Text
                item.SubItems(7).Text = src.SubItems(7).Text
            Next
        End If
    End Sub

    Private Sub labColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labColor.Click
        ColorDialog1.Color = labColor.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            labColor.BackColor = ColorDialog1.Color
            ' The colour is stored as "&H" plus the hex of its OLE value, which CInt parses back
            ' in RecordList_MouseClick; pure red is stored as "&HFF". Only the selected row
            ' changes, and with no row selected only the swatch and the outlines change.
            If RecordList.SelectedItems.Count > 0 Then RecordList.SelectedItems(0).SubItems(5).Text = "&H" & Hex(ColorTranslator.ToOle(labColor.BackColor))
            DrawMask(New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B)))
        End If
    End Sub

    Private Sub picMaskView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMaskView.MouseDown
        ' The shape starts empty at the pointer, so a click without a drag marks the one cell under it.
        m_bMouseDown = True
        theMaskStartX = e.Location.X
        theMaskStartY = e.Location.Y
        ' Without this reset, a click would reuse the previous drag's rectangle.
        shpMaskOP.SetBounds(theMaskStartX, theMaskStartY, 0, 0)
    End Sub

    Private Sub cmdPreView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreView.Click
        Dim iRet As Integer
        Dim theStreamtype As Integer

        ' Tag "Connect" marks a running preview. The button toggles between stopping it and
        ' starting one, swapping the search group for the preview picture.
        If cmdPreView.Tag = "Connect" Then 'Stop Preview
            cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image") & "..."
            cmdPreView.Tag = ""
            grpSearch.Visible = True
            PicPreview.Visible = False
            ' Channel 64 is the number given to VConnect and VSetAudioVolume and the WParam that
            ' WndProc matches.
            VDisconnect(64)
        Else
            cmdPreView.Text = GL("IDS_OPTS_UI_HIDEVIEWIMAGE", "Hide View")
            cmdPreView.Tag = "Connect"
            grpSearch.Visible = False
            PicPreview.Visible = True

            PicPreview.Image = Nothing

            ' With neither stream radio button checked, the stream type stays 0.
            If StreamType0.Checked Then theStreamtype = 0
            If StreamType1.Checked Then theStreamtype = 1

            ' labModel.Tag comes from cmdDetect_Click. Tag "0", a device found through the General
            ' group, gets the "-CS" suffix. Tag "1" trims the address and credentials, and every
            ' other model number uses "-IC1" untrimmed.
            Select Case labModel.Tag
                Case "0"
                    iRet = VConnect(64, PicPreview.Handle, labModel.Text & "-CS", txtIP.Text, txtWeb.Text, txtRtsp.Text, txtAcc.Text, txtPwd.Text, 0, 0, 0, 1, 1, 1, 0, 0, Me.Handle, 0, theStreamtype, 0)
                Case "1"
                    iRet = VConnect(64, PicPreview.Handle, labModel.Text & "-IC1", Trim(txtIP.Text), txtWeb.Text, txtRtsp.Text, Trim(txtAcc.Text), Trim(txtPwd.Text), 0, 0, 0, 1, 1, 1, 0, 0, Me.Handle, 0, theStreamtype, 0)
                Case Else
                    iRet = VConnect(64, PicPreview.Handle, labModel.Text & "-IC1", txtIP.Text, txtWeb.Text, txtRtsp.Text, txtAcc.Text, txtPwd.Text, 0, 0, 0, 1, 1, 1, 0, 0, Me.Handle, 0, theStreamtype, 0)
            End Select

            ' The preview's audio volume on channel 64 is set to 0 right after connecting.
            VSetAudioVolume(64, 0)
        End If
    End Sub

    ''' <summary>
    ''' Handles only messages whose WParam is 64, the preview channel, and reads message numbers as
    ''' offsets from WM_USER (1024).
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim windowsMessage As Long
        Dim lparam_high As Long


        windowsMessage = m.WParam.ToInt64
        lparam_high = m.LParam.ToInt64
        If windowsMessage = 64 Then
            ' Offsets 204 and 205 report a connection failure and 203 an authorisation failure.
            ' Each disconnects and restores the stopped-preview state just as cmdPreView_Click's
            ' stop branch does, while 210 is matched without action.
            Select Case m.Msg - 1024
                Case 204
                    VDisconnect(64)
                    MsgBox(GL("IDS_COM_UI_CONNECTERROR", "Cannot Connect"), MsgBoxStyle.Information)
                    cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image") & "..."
                    cmdPreView.Tag = ""
                    grpSearch.Visible = True
                    PicPreview.Visible = False
                Case 205
                    VDisconnect(64)
                    MsgBox(GL("IDS_COM_UI_CONNECTERROR", "Cannot Connect"), MsgBoxStyle.Information)
                    cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image") & "..."
                    cmdPreView.Tag = ""
                    grpSearch.Visible = True
                    PicPreview.Visible = False
                Case 203
                    VDisconnect(64)
                    MsgBox(GL("IDS_COM_UI_AUTHFAILED", "Authorize Failed"), MsgBoxStyle.Information)
                    cmdPreView.Text = GL("IDS_OPTS_UI_VIEWIMAGE", "View Image") & "..."
                    cmdPreView.Tag = ""
                    grpSearch.Visible = True
                    PicPreview.Visible = False
                Case 210

            End Select
        End If

        ' Every message, handled or not, still reaches the base form's handler.
        MyBase.WndProc(m)
    End Sub

    Private Sub FinderList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinderList.SelectedIndexChanged
    End Sub

    Private Sub CameraList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CameraList.SelectedIndexChanged
    End Sub

    Private Sub TabControl1_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        ' Tabs 1, 3, 4 and 5 need at least one CameraList entry; otherwise a message is shown and
        ' the control returns to tab 0, which passes this check. Tabs 0 and 2 always open.
        Select Case TabControl1.SelectedIndex
            Case 0
            Case 1
                If CameraList.Items.Count = 0 Then
                    MsgBox(GL("IDS_OPTS_MSG_DORECORDMODE1", "Add camera/device at first!"), MsgBoxStyle.Information)
                    TabControl1.SelectedIndex = 0
                    Exit Sub
                End If
            Case 2
            Case 3
                If CameraList.Items.Count = 0 Then
                    MsgBox(GL("IDS_OPTS_MSG_DORECORDMODE1", "Add camera/device at first!"), MsgBoxStyle.Information)
                    TabControl1.SelectedIndex = 0
                    Exit Sub
                End If
            Case 4
                If CameraList.Items.Count = 0 Then
                    MsgBox(GL("IDS_OPTS_MSG_DORECORDMODE1", "Add camera/device at first!"), MsgBoxStyle.Information)
                    TabControl1.SelectedIndex = 0
                    Exit Sub
                End If
            Case 5
                If CameraList.Items.Count = 0 Then
                    MsgBox(GL("IDS_OPTS_MSG_DORECORDMODE1", "Add camera/device at first!"), MsgBoxStyle.Information)
                    TabControl1.SelectedIndex = 0
                    Exit Sub
                End If
        End Select
    End Sub

    Private Sub cmdEnableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnableAll.Click
        Dim i As Integer
        If CameraList.Items.Count > 0 Then
            For i = 0 To CameraList.Items.Count - 1
                ' Rows with an empty column 2 are skipped. The others are checked, and their
                ' chkCam and chkCam2 entries at the same index are enabled.
                If CameraList.Items.Item(i).SubItems(2).Text = "" Then
                Else
                    CameraList.Items.Item(i).Checked = True
                    chkCam(i).Enabled = True
                    chkCam2(i).Enabled = True
                End If
            Next i
        End If
    End Sub

    Private Sub cmdDisableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisableAll.Click
        Dim i As Integer
        If CameraList.Items.Count > 0 Then
            ' Unlike cmdEnableAll_Click, this unchecks and disables every row whatever column 2
            ' holds.
            For i = 0 To CameraList.Items.Count - 1
                CameraList.Items.Item(i).Checked = False
                chkCam(i).Enabled = False
                chkCam2(i).Enabled = False
            Next i
        End If
    End Sub

    Private Sub cmdDetect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetect.Click
        Dim retstr As String
        Dim url As String
        Dim aryStr As Object
        Dim i As Integer
        Dim aryStr2 As Object
        Dim TempValue As Integer
        Dim inp_ModelNumber As String
        Dim inp_str As String

        ' The address, HTTP port and account must all be filled, or the click does nothing; the
        ' password may be empty.
        If txtIP.Text = "" Or txtWeb.Text = "" Or txtAcc.Text = "" Then Exit Sub

        If IsIPAddress(Trim(txtIP.Text)) = False Then
            MsgBox(GL("IDS_COM_MSG_BADIPADDRESS", "Bad ip address!"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If IsNumeric(txtWeb.Text) = False Then
            MsgBox(GL("IDS_COM_MSG_BADPORTNUMBER", "Please input the http port"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If MsgBox(GL("IDS_OPTS_MSG_DETECTMSG", "This option may take a few minutes.Continue?"), MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' labModel starts empty, and the outcome at the end depends on whether any probe filled
        ' it.
        labModel.Text = ""
        labModel.Tag = ""

        Me.Cursor = Cursors.WaitCursor

        ' First probe, the General group. Any non-empty reply settles detection here, even one
        ' with no ModelName line, and the later probes are skipped.
        url = "http://" & Trim(txtIP.Text) & ":" & txtWeb.Text & "/cgi/admin/param.cgi?action=list&group=General"
        retstr = GetWebPage(url, txtAcc.Text, txtPwd.Text, "")

        If retstr <> "" Then
            aryStr = Split(retstr, vbCrLf)
            ' Lines are split on CR LF, and the piece after the last separator is not examined.
            ' The model name starts at character 11, after "ModelName=", and Tag "0" marks this
            ' device family.
            For i = 0 To UBound(aryStr) - 1
                If Mid(aryStr(i), 1, 9) = "ModelName" Then
                    labModel.Text = Mid(aryStr(i), 11)
                    labModel.Tag = "0"
                    Exit For
                End If
            Next
        Else
            TempValue = 0
            ' Second probe, reached only when the first reply is empty; lines here are split on LF
            ' alone.
            url = "http://" & Trim(txtIP.Text) & ":" & txtWeb.Text & "/camera-cgi/admin/param.cgi?action=list&group=Properties.Firmwarel"
            retstr = GetWebPage(url, txtAcc.Text, txtPwd.Text, "")

            If retstr <> "" Then
                aryStr = Split(retstr, vbLf)

                For i = 0 To UBound(aryStr) - 1
                    If InStr(aryStr(i), "Properties.Firmware") > 0 Then
                        ' The value starts at character 29, after the 27-character key and "=";
                        ' text that CInt can't parse becomes 0.
                        If Mid(aryStr(i), 1, 27) = "Properties.Firmware.ModelID" Then
                            Try
                                TempValue = CInt(Mid(aryStr(i), 29))
                                Exit Try
                            Catch ex As Exception
                                TempValue = 0
                                Exit Try
                            End Try

                            If TempValue > 0 Then
                                ' A ModelID of 5 names the model IC_DeviceModels(4) and reads the
                                ' PTZ flag from IC_PTZModel(5). A value of 0 shows "Unknow", which
                                ' is non-empty and counts as a found model at the end unless the
                                ' third probe replaces it.
                                labModel.Text = IC_DeviceModels(TempValue - 1)
                                labModel.Tag = TempValue
                                If IC_PTZModel(TempValue) = 1 Then
                                    chkPTZ.Checked = True
                                Else
                                    chkPTZ.Checked = False
                                End If
                            Else
                                labModel.Text = "Unknow"
                                labModel.Tag = TempValue
                            End If

                        End If
                    End If
                Next i

                If TempValue > 0 Then
                    ' With a known model number, the Image group decides which stream choices are
                    ' offered.
                    url = "http://" & Trim(txtIP.Text) & ":" & txtWeb.Text & "/camera-cgi/admin/param.cgi?action=list&group=Properties.Image"
                    retstr = GetWebPage(url, txtAcc.Text, txtPwd.Text, "")
                    If retstr <> "" Then
                        aryStr = Split(retstr, vbLf)
                        For i = 0 To UBound(aryStr) - 1
                            If InStr(aryStr(i), "Image.Format") > 0 Then
                                If Mid(aryStr(i), 1, 28) = "root.Properties.Image.Format" Then
                                    '                                 1234567890123456789012345678901234567890
                                    Try
                                        ' The format list starts at character 30, after the
                                        ' 28-character key and "=". A list containing "h264" keeps
                                        ' StreamType0 available, and any other list disables it
                                        ' and checks StreamType1. An empty value enables
                                        ' StreamType0 but still checks StreamType1.
                                        inp_str = Mid(aryStr(i), 30)
                                        Exit Try
                                    Catch ex As Exception
                                        inp_str = ""
                                        Exit Try
                                    End Try
                                    If inp_str <> "" Then
                                        If InStr(inp_str, "h264") > 0 Then
                                            StreamType0.Enabled = True
                                        Else
                                            StreamType0.Enabled = False
                                            StreamType1.Checked = True
                                        End If
                                    Else
                                        StreamType0.Enabled = True
                                        StreamType1.Checked = True
                                    End If
                                End If
                            End If
                        Next i
                    End If
                End If
            End If

            If TempValue = 0 Then
                ' Third probe, run whenever no model number was found above, including when the
                ' second reply was empty.
                url = "http://" & Trim(txtIP.Text) & ":" & txtWeb.Text & "/camera-cgi/admin/param.cgi?action=list&group=SystemInfo_Firmware_modelID"
                retstr = GetWebPage(url, txtAcc.Text, txtPwd.Text, "")
                If retstr <> "" Then
                    aryStr2 = Split(retstr, vbLf)
                    For i = 0 To UBound(aryStr2)
                        If InStr(aryStr2(i), "modelID") > 0 Then
                            '                             1234567890
                            If Mid(aryStr2(i), 1, 9) = "<modelID>" Then
                                Try
                                    ' Only the two characters after "<modelID>" are read, so
                                    ' "<modelID>12</modelID>" gives 12. A one-digit value reads as
                                    ' "7<", which CInt rejects, leaving 0.
                                    TempValue = CInt(Mid(aryStr2(i), 10, 2))
                                    Exit Try
                                Catch ex As Exception
                                    TempValue = 0
                                    Exit Try
                                End Try

                                If TempValue > 0 Then
                                    labModel.Text = IC_DeviceModels(TempValue - 1)
                                    labModel.Tag = TempValue
                                    If IC_PTZModel(TempValue) = 1 Then
                                        chkPTZ.Checked = True
                                    Else
                                        chkPTZ.Checked = False
                                    End If
                                Else
                                    labModel.Text = "Unknow"
                                    labModel.Tag = TempValue
                                End If
                            End If
                        End If
                    Next i

                    ' This runs for any non-empty reply, even one without a modelID line. Models
                    ' 34 and 35 get only stream type 1, and every other value enables and selects
                    ' StreamType0.
                    Select Case TempValue
                        Case 34, 35
                            StreamType0.Enabled = False
                            StreamType1.Checked = True
                        Case Else
                            StreamType0.Enabled = True
                            StreamType0.Checked = True
                    End Select
                End If
            End If
        End If

        If labModel.Text <> "" Then
            ' Tag "0" devices hide the RTSP port field and others show it; both reset the port to
            ' 554.
            If labModel.Tag = "0" Then
                txtRtsp.Visible = False
                Label3.Visible = False
                txtRtsp.Text = "554"
            Else
                txtRtsp.Visible = True
                Label3.Visible = True
                txtRtsp.Text = "554"
            End If
            pnlDetect.Visible = True
            cmdPreView.Enabled = True
            cmdDetail.Enabled = True
            cmdSaveCam.Enabled = True
        Else
            inp_ModelNumber = GL("IDS_COM_MSG_CANNOTCONNECT", "Cannot connect to %1:%2.\nPlease check the network status or root's password!")
            ' %1 and %2 become the address and port, a literal \n becomes a line break, and double
            ' quotes are removed.
            inp_ModelNumber = inp_ModelNumber.Replace("%1", txtIP.Text).Replace("%2", txtWeb.Text).Replace("\n", vbCrLf).Replace(Chr(34), "")

            MsgBox(inp_ModelNumber, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)

            ' On failure the preview, detail and save buttons are disabled, so a camera can't be
            ' saved without a detected model.
            pnlDetect.Visible = False
            cmdPreView.Enabled = False
            cmdDetail.Enabled = False
            cmdSaveCam.Enabled = False
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim theDrawPen As Pen

        Select Case TabControl1.SelectedIndex
            ' Opening tab 1 redraws the selected camera's mask in the swatch colour; with no row
            ' selected, the mask picture's image is cleared instead.
            Case 1
                If RecordList.SelectedItems.Count > 0 Then
                    theDrawPen = New Pen(Color.FromArgb(labColor.BackColor.R, labColor.BackColor.G, labColor.BackColor.B))
                    DrawMask(theDrawPen)
                Else
                    picMaskView.Image = Nothing
                End If

        End Select
    End Sub

End Class
