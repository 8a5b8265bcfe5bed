' Samples camera frames for motion, toggles between logged-in and logged-out states, launches a
' playback executable, swaps toolbar bitmaps on mouse events, and starts or stops manual recording
' for every camera in cboCamera. MotionCheck throttles itself per camera through LastTime and
' GetTickCount and keeps the previous frame in tempbmp2 to compare against. It reports the result
' through dev_onmotion, labMotion and the EMAP icons. Button images follow one naming pattern: the
' d file on MouseDown, the o file on MouseMove and for an active state, the n file otherwise.
' SwitchIcon and the split MouseLeave handlers read nowSplit so the active layout stays
' highlighted, and cmdRec_Click decides between start and stop from labRec.Text and the shared
' RecFlag.
Imports System.IO
Imports System.Drawing.Bitmap
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '偵測移動
    Private Sub MotionCheck(ByVal Camid As Integer)
        ' Sampling step in pixels, applied to both x and y, so only one pixel in every 10×10 block
        ' is compared.
        Dim PtSize As Long
        Dim intSt, intNd As Integer
        ' Number of sampled points whose colour differs between the current and previous frame.
        Dim MTPoint As Long  '分N格計算
        Dim PerPoint As Integer
        Dim PerMotion As Integer
        Dim lMem As Long
        Dim w, h As Integer
        Dim bTmp() As Byte
        Dim memStream As IO.MemoryStream
        Dim bmp As Bitmap
        Dim i, j As Integer
        Dim k1, k2, k3, k4 As Integer


        '在device中,onsnap則不做此時in單獨開啟的singlecam，因為執行緒問題，會常中斷
        dev_mdcheck(Camid) = True
        ' Throttle: a check runs only when more than 300 ticks have passed since the last one.
        ' dev_mdcheck is raised for the whole call, including a throttled call, and is lowered at
        ' the end even after a swallowed exception.
        If GetTickCount - LastTime(Camid) > 300 Then
            Try
                VGetResolution(Camid, w, h)
                ' Four bytes per pixel, so a 640×480 camera gives a 1,228,800-byte buffer.
                lMem = w * h * 4

                ' The upper bound is lMem - 1, so the array holds exactly lMem bytes, which is the
                ' length handed to VGetSnapShot.
                ReDim bTmp(lMem - 1)
                bmp = Nothing

                'get the latest frame
                If VGetSnapShot(Camid, VarPtr(bTmp(0)), lMem) Then
                    ' The snapshot bytes must be in an image format Bitmap can parse. If they are
                    ' not, the constructor throws, the Catch swallows it, and LastTime is left
                    ' unchanged, so the next call retries at once. GDI+ needs the source stream to
                    ' stay open for the Bitmap's lifetime, and this stream is never closed here.
                    memStream = New IO.MemoryStream(bTmp)
                    bmp = New Bitmap(memStream)
                    ' The first frame for a camera only becomes the reference: nothing is
                    ' compared, and the motion state and icons are left as they were.
                    If tempbmp2(Camid) Is Nothing Then
                        tempbmp2(Camid) = bmp
                    Else
                        '比對動態偵測，分n格比顏色
                        PtSize = 10
                        MTPoint = 0
                        ' The mask is a grid of 32 columns by 20 rows. intSt is the cell width and
                        ' intNd the cell height; a 640×480 camera gives cells of 20×24 pixels.
                        intSt = dev_width(Camid) \ 32
                        intNd = dev_height(Camid) \ 20

                        ' The loops run over dev_width and dev_height rather than the w and h just
                        ' read, so the snapshot must be at least that large or GetPixel throws.
                        ' DoEvents once per column keeps the UI responsive but lets other handlers
                        ' run during the scan.
                        For i = 0 To dev_width(Camid) - 1 Step PtSize
                            Application.DoEvents()
                            For j = 0 To dev_height(Camid) - 1 Step PtSize
                                ' Mask cell index = row × 32 + column. For 640×480 at i=130,
                                ' j=250: Int(250/24)=10 and Int(130/20)=6, so the index is 10×32+6
                                ' = 326.
                                PerPoint = Int(j / intNd) * 32 + Int(i / intSt)
                                ' Sample points in a masked cell (flag True) are skipped and never
                                ' count as motion.
                                If dev_MaskAreaData(Camid, PerPoint) = False Then
                                    'k1, k2, k3, k4 表對照
                                    k1 = bmp.GetPixel(i, j).R
                                    k2 = tempbmp2(Camid).GetPixel(i, j).R
                                    k3 = bmp.GetPixel(i, j).G
                                    k4 = tempbmp2(Camid).GetPixel(i, j).G
                                    ' Different receives the three channel pairs and a threshold
                                    ' of dev_sense × 5, so a sensitivity of 4 passes 20.
                                    If Different(k1, k2, k3, k4, bmp.GetPixel(i, j).B, tempbmp2(Camid).GetPixel(i, j).B, dev_sense(Camid) * 5) Then
                                        MTPoint += 1
                                    End If
                                End If
                            Next
                        Next

                        ' This scales the count of changed samples back up to an approximate
                        ' percentage of the frame area. At 640×480 there are 64×48 = 3072 samples:
                        ' 31 hits give 310000 \ 307200 = 1, while 30 hits give 300000 \ 307200 =
                        ' 0. Integer division therefore needs roughly 1% of the samples to change.
                        PerMotion = MTPoint * 100 * PtSize * PtSize \ (dev_width(Camid) * dev_height(Camid))

                        ' Any non-zero percentage counts as motion.
                        If PerMotion > 0 Then
                            dev_onmotion(Camid) = True
                            labMotion(Camid).Visible = True
                            ' The EMAP icon changes only when the camera's emap flag is "1" and
                            ' cond_md is 1. The _o.gif file is shown during motion and the plain
                            ' .gif otherwise; both names are built from imgPath, "0" and the
                            ' icon's Tag.
                            If dev_emap(Camid) = "1" Then
                                If cond_md(Camid) = 1 Then
                                    EMAPCam(Camid).Image = Image.FromFile(imgPath & "0" & EMAPCam(Camid).Tag & "_o.gif")
                                End If
                            End If
                        Else
                            labMotion(Camid).Visible = False
                            dev_onmotion(Camid) = False
                            If dev_emap(Camid) = "1" Then
                                If cond_md(Camid) = 1 Then
                                    EMAPCam(Camid).Image = Image.FromFile(imgPath & "0" & EMAPCam(Camid).Tag & ".gif")
                                End If
                            End If
                        End If
                        ' The current frame becomes the reference for the next comparison, whether
                        ' or not motion was found.
                        tempbmp2(Camid) = bmp
                        memStream = Nothing
                        bmp = Nothing
                    End If
                End If
                ' Updated even when VGetSnapShot returns False; it is skipped only when an
                ' exception is thrown.
                LastTime(Camid) = GetTickCount
            Catch ex As Exception
            End Try
        End If
        ' Lowered on every path out of the method, including throttled calls and swallowed errors.
        dev_mdcheck(Camid) = False
    End Sub


   
  
    ''' <summary>
    ''' Toggles on cmdLogout.Tag. An empty Tag logs out: the panels are hidden, the toolbar is
    ''' greyed, and Tag is set to "Login". Any other Tag shows frmLogin. This handler never sets Tag
    ''' back to "".
    ''' </summary>
    Private Sub cmdLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogout.Click
        If cmdLogout.Tag = "" Then '如果是Logout不是Login，不會關閉frmVideo，只隱藏視圖，控件變灰
            pnlEMAP.Visible = False
            cmdLogout.Text = GL("IDS_MAIN_UI_LOGIN", "Login")
            ' From now on a click takes the Else branch and opens the login form.
            cmdLogout.Tag = "Login"
            pnlVideo.Visible = False
            labUser.Text = ""
            ' EnableControl is called with control names as strings; it covers every split button
            ' and every toolbar command.
            EnableControl("Split01", False)
            EnableControl("Split04", False)
            EnableControl("Split06", False)
            EnableControl("Split08", False)
            EnableControl("Split09", False)
            EnableControl("Split10", False)
            EnableControl("Split13", False)
            EnableControl("Split16", False)
            EnableControl("Split32", False)
            EnableControl("Split64", False)
            EnableControl("cmdFullScreen", False)
            EnableControl("cmdScan", False)
            EnableControl("cmdSnap", False)
            EnableControl("cmdEMap", False)
            EnableControl("cmdConfig", False)
            EnableControl("cmdPlayBack", False)
            EnableControl("cmdRec", False)
            EnableControl("cmdSCH", False)
            ' With cboCamera disabled, cmdRec_Click returns at once, so recording cannot be
            ' toggled while logged out.
            cboCamera.Enabled = False
            cmdClose.Enabled = False
            ' The PTZ panel gets a fixed position and size of 891,485 and 130×280, and stays
            ' visible after logout.
            pnlPTZControl.Left = 891
            pnlPTZControl.Top = 485
            pnlPTZControl.Width = 130
            pnlPTZControl.Height = 280
            pnlPTZControl.Visible = True
            Exit Sub
        Else
            pnlEMAP.Visible = False
            pnlVideo.Visible = False
            ' Only the login form is shown; the video and EMAP panels stay hidden until other code
            ' restores them.
            frmLogin.Show()
            frmLogin.BringToFront()
            Exit Sub
        End If
    End Sub
 
    Private Sub cmdPlayBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayBack.Click
        Dim sPBFileName As String
        ' No playback program is configured, so the click does nothing.
        If PBName = "" Then Exit Sub
        If Not FindProc(LCase(PBName)) Then '判斷exe文件是否運行
            ' The executable is looked up beside the application as PBName plus ".exe". It is
            ' started only when the file exists, with LoginID as its command-line argument.
            sPBFileName = Application.StartupPath & "/" & PBName & ".exe"
            If My.Computer.FileSystem.FileExists(sPBFileName) Then
                Process.Start(sPBFileName, LoginID)
            End If
        End If
    End Sub

    '以下是按鈕切換圖檔===================
    Private Sub Split01_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split01.MouseDown
        ' Each split button has three handlers using the same row-5 bitmap: the d file on press,
        ' the o file on hover, and the MouseLeave rule below. Split01 through Split64 use columns
        ' c1 to c10.
        Split01.Image = Image.FromFile(imgPath & "d_r5_c1.bmp")
    End Sub

    ''' <summary>
    ''' On leaving, the o image stays if this button's layout is the active nowSplit value, so the
    ''' current layout stays highlighted; otherwise the n image is restored.
    ''' </summary>
    Private Sub Split01_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split01.MouseLeave
        If nowSplit = 1 Then
            Split01.Image = Image.FromFile(imgPath & "o_r5_c1.bmp")
        Else
            Split01.Image = Image.FromFile(imgPath & "n_r5_c1.bmp")
        End If
    End Sub

    Private Sub Split01_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split01.MouseMove
        Split01.Image = Image.FromFile(imgPath & "o_r5_c1.bmp")
    End Sub

    Private Sub Split04_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split04.MouseDown
        Split04.Image = Image.FromFile(imgPath & "d_r5_c2.bmp")
    End Sub

    Private Sub Split04_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split04.MouseLeave
        If nowSplit = 4 Then
            Split04.Image = Image.FromFile(imgPath & "o_r5_c2.bmp")
        Else
            Split04.Image = Image.FromFile(imgPath & "n_r5_c2.bmp")
        End If
    End Sub

    Private Sub Split04_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split04.MouseMove
        Split04.Image = Image.FromFile(imgPath & "o_r5_c2.bmp")
    End Sub

    Private Sub Split06_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split06.MouseDown
        Split06.Image = Image.FromFile(imgPath & "d_r5_c3.bmp")
    End Sub

    Private Sub Split06_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split06.MouseLeave
        If nowSplit = 6 Then
            Split06.Image = Image.FromFile(imgPath & "o_r5_c3.bmp")
        Else
            Split06.Image = Image.FromFile(imgPath & "n_r5_c3.bmp")
        End If
    End Sub

    Private Sub Split06_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split06.MouseMove
        Split06.Image = Image.FromFile(imgPath & "o_r5_c3.bmp")
    End Sub

    Private Sub Split08_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split08.MouseDown
        Split08.Image = Image.FromFile(imgPath & "d_r5_c4.bmp")
    End Sub

    Private Sub Split08_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split08.MouseLeave
        If nowSplit = 8 Then
            Split08.Image = Image.FromFile(imgPath & "o_r5_c4.bmp")
        Else
            Split08.Image = Image.FromFile(imgPath & "n_r5_c4.bmp")
        End If
    End Sub

    Private Sub Split08_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split08.MouseMove
        Split08.Image = Image.FromFile(imgPath & "o_r5_c4.bmp")
    End Sub

    Private Sub Split09_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split09.MouseDown
        Split09.Image = Image.FromFile(imgPath & "d_r5_c5.bmp")
    End Sub

    Private Sub Split09_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split09.MouseLeave
        If nowSplit = 9 Then
            Split09.Image = Image.FromFile(imgPath & "o_r5_c5.bmp")
        Else
            Split09.Image = Image.FromFile(imgPath & "n_r5_c5.bmp")
        End If
    End Sub

    Private Sub Split09_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split09.MouseMove
        Split09.Image = Image.FromFile(imgPath & "o_r5_c5.bmp")
    End Sub

    Private Sub Split10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split10.MouseDown
        Split10.Image = Image.FromFile(imgPath & "d_r5_c6.bmp")
    End Sub

    Private Sub Split10_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split10.MouseLeave
        If nowSplit = 10 Then
            Split10.Image = Image.FromFile(imgPath & "o_r5_c6.bmp")
        Else
            Split10.Image = Image.FromFile(imgPath & "n_r5_c6.bmp")
        End If
    End Sub

    Private Sub Split10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split10.MouseMove
        Split10.Image = Image.FromFile(imgPath & "o_r5_c6.bmp")
    End Sub

    Private Sub Split13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split13.MouseDown
        Split13.Image = Image.FromFile(imgPath & "d_r5_c7.bmp")
    End Sub

    Private Sub Split13_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split13.MouseLeave
        If nowSplit = 13 Then
            Split13.Image = Image.FromFile(imgPath & "o_r5_c7.bmp")
        Else
            Split13.Image = Image.FromFile(imgPath & "n_r5_c7.bmp")
        End If
    End Sub

    Private Sub Split13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split13.MouseMove
        Split13.Image = Image.FromFile(imgPath & "o_r5_c7.bmp")
    End Sub

    Private Sub Split16_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split16.MouseDown
        Split16.Image = Image.FromFile(imgPath & "d_r5_c8.bmp")
    End Sub

    Private Sub Split16_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split16.MouseLeave
        If nowSplit = 16 Then
            Split16.Image = Image.FromFile(imgPath & "o_r5_c8.bmp")
        Else
            Split16.Image = Image.FromFile(imgPath & "n_r5_c8.bmp")
        End If
    End Sub

    Private Sub Split16_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split16.MouseMove
        Split16.Image = Image.FromFile(imgPath & "o_r5_c8.bmp")
    End Sub

    Private Sub Split32_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split32.MouseDown
        Split32.Image = Image.FromFile(imgPath & "d_r5_c9.bmp")
    End Sub

    Private Sub Split32_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split32.MouseLeave
        If nowSplit = 32 Then
            Split32.Image = Image.FromFile(imgPath & "o_r5_c9.bmp")
        Else
            Split32.Image = Image.FromFile(imgPath & "n_r5_c9.bmp")
        End If
    End Sub

    Private Sub Split32_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split32.MouseMove
        Split32.Image = Image.FromFile(imgPath & "o_r5_c9.bmp")
    End Sub

    Private Sub Split64_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split64.MouseDown
        Split64.Image = Image.FromFile(imgPath & "d_r5_c10.bmp")
    End Sub

    Private Sub Split64_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Split64.MouseLeave
        If nowSplit = 64 Then
            Split64.Image = Image.FromFile(imgPath & "o_r5_c10.bmp")
        Else
            Split64.Image = Image.FromFile(imgPath & "n_r5_c10.bmp")
        End If
    End Sub

    Private Sub Split64_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Split64.MouseMove
        Split64.Image = Image.FromFile(imgPath & "o_r5_c10.bmp")
    End Sub

    ''' <summary>
    ''' Full screen has no active state, so MouseLeave always returns it to the n image.
    ''' </summary>
    Private Sub cmdFullScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFullScreen.MouseDown
        cmdFullScreen.Image = Image.FromFile(imgPath & "d_r5_c11.bmp")
    End Sub

    Private Sub cmdFullScreen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFullScreen.MouseLeave
        cmdFullScreen.Image = Image.FromFile(imgPath & "n_r5_c11.bmp")
    End Sub

    Private Sub cmdFullScreen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFullScreen.MouseMove
        cmdFullScreen.Image = Image.FromFile(imgPath & "o_r5_c11.bmp")
    End Sub

    Private Sub cmdScan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdScan.MouseDown
        cmdScan.Image = Image.FromFile(imgPath & "d_r5_c12.bmp")
    End Sub

    ''' <summary>
    ''' Scan uses timScan.Enabled as its active state: while the scan timer runs, the o image is
    ''' kept after the mouse leaves.
    ''' </summary>
    Private Sub cmdScan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdScan.MouseLeave
        If timScan.Enabled Then
            cmdScan.Image = Image.FromFile(imgPath & "o_r5_c12.bmp")
        Else
            cmdScan.Image = Image.FromFile(imgPath & "n_r5_c12.bmp")
        End If
    End Sub

    Private Sub cmdScan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdScan.MouseMove
        cmdScan.Image = Image.FromFile(imgPath & "o_r5_c12.bmp")
    End Sub


    'Manual分割，控件狀態切換
    Private Sub SwitchIcon()
        ' Refreshes all ten split buttons after nowSplit changes, highlighting only the button
        ' whose number matches. A single Try covers every load, so one failed image load silently
        ' skips the buttons after it.
        Try
            If nowSplit = 1 Then
                Split01.Image = Image.FromFile(imgPath & "o_r5_c1.bmp")
            Else
                Split01.Image = Image.FromFile(imgPath & "n_r5_c1.bmp")
            End If

            If nowSplit = 4 Then
                Split04.Image = Image.FromFile(imgPath & "o_r5_c2.bmp")
            Else
                Split04.Image = Image.FromFile(imgPath & "n_r5_c2.bmp")
            End If

            If nowSplit = 6 Then
                Split06.Image = Image.FromFile(imgPath & "o_r5_c3.bmp")
            Else
                Split06.Image = Image.FromFile(imgPath & "n_r5_c3.bmp")
            End If

            If nowSplit = 8 Then
                Split08.Image = Image.FromFile(imgPath & "o_r5_c4.bmp")
            Else
                Split08.Image = Image.FromFile(imgPath & "n_r5_c4.bmp")
            End If

            If nowSplit = 9 Then
                Split09.Image = Image.FromFile(imgPath & "o_r5_c5.bmp")
            Else
                Split09.Image = Image.FromFile(imgPath & "n_r5_c5.bmp")
            End If

            If nowSplit = 10 Then
                Split10.Image = Image.FromFile(imgPath & "o_r5_c6.bmp")
            Else
                Split10.Image = Image.FromFile(imgPath & "n_r5_c6.bmp")
            End If

            If nowSplit = 13 Then
                Split13.Image = Image.FromFile(imgPath & "o_r5_c7.bmp")
            Else
                Split13.Image = Image.FromFile(imgPath & "n_r5_c7.bmp")
            End If

            If nowSplit = 16 Then
                Split16.Image = Image.FromFile(imgPath & "o_r5_c8.bmp")
            Else
                Split16.Image = Image.FromFile(imgPath & "n_r5_c8.bmp")
            End If

            If nowSplit = 32 Then
                Split32.Image = Image.FromFile(imgPath & "o_r5_c9.bmp")
            Else
                Split32.Image = Image.FromFile(imgPath & "n_r5_c9.bmp")
            End If

            If nowSplit = 64 Then
                Split64.Image = Image.FromFile(imgPath & "o_r5_c10.bmp")
            Else
                Split64.Image = Image.FromFile(imgPath & "n_r5_c10.bmp")
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The exit button uses row 16, column 15 images with upper-case D, N and O prefixes.
    ''' </summary>
    Private Sub cmdExit_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExit.MouseDown
        cmdExit.Image = Image.FromFile(imgPath & "D_r16_c15.bmp")
    End Sub

    Private Sub cmdExit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.MouseLeave
        cmdExit.Image = Image.FromFile(imgPath & "N_r16_c15.bmp")
    End Sub

    Private Sub cmdExit_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdExit.MouseMove
        cmdExit.Image = Image.FromFile(imgPath & "O_r16_c15.bmp")
    End Sub

    Private Sub cmdSnap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSnap.MouseDown
        cmdSnap.Image = Image.FromFile(imgPath & "d_r1_c14.bmp")
    End Sub

    Private Sub cmdSnap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnap.MouseLeave
        ' Snap, EMap, Config and PlayBack have no active state, so their MouseLeave handlers
        ' always return to the n image.
        cmdSnap.Image = Image.FromFile(imgPath & "n_r1_c14.bmp")
    End Sub

    Private Sub cmdSnap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSnap.MouseMove
        cmdSnap.Image = Image.FromFile(imgPath & "o_r1_c14.bmp")
    End Sub

    Private Sub cmdEMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdEMap.MouseDown
        cmdEMap.Image = Image.FromFile(imgPath & "d_r1_c15.bmp")
    End Sub

    Private Sub cmdEMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEMap.MouseLeave
        cmdEMap.Image = Image.FromFile(imgPath & "n_r1_c15.bmp")
    End Sub

    Private Sub cmdEMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdEMap.MouseMove
        cmdEMap.Image = Image.FromFile(imgPath & "o_r1_c15.bmp")
    End Sub

    Private Sub cmdConfig_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdConfig.MouseDown
        cmdConfig.Image = Image.FromFile(imgPath & "d_r2_c14.bmp")
    End Sub

    Private Sub cmdConfig_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConfig.MouseLeave
        cmdConfig.Image = Image.FromFile(imgPath & "n_r2_c14.bmp")
    End Sub

    Private Sub cmdConfig_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdConfig.MouseMove
        cmdConfig.Image = Image.FromFile(imgPath & "o_r2_c14.bmp")
    End Sub

    Private Sub cmdPlayBack_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlayBack.MouseDown
        cmdPlayBack.Image = Image.FromFile(imgPath & "d_r2_c15.bmp")
    End Sub

    Private Sub cmdPlayBack_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlayBack.MouseLeave
        cmdPlayBack.Image = Image.FromFile(imgPath & "n_r2_c15.bmp")
    End Sub

    Private Sub cmdPlayBack_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlayBack.MouseMove
        cmdPlayBack.Image = Image.FromFile(imgPath & "o_r2_c15.bmp")
    End Sub

    ''' <summary>
    ''' Toggles manual recording for every camera in cboCamera. An empty labRec.Text means not
    ''' recording and starts recording; otherwise recording is stopped, but only when RecFlag is
    ''' "Rec".
    ''' </summary>
    Private Sub cmdRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRec.Click
        '========================on_rec屬性判斷，有老設定或新增，須判斷========================
        '在按下camera前如果對著另一台camera按了手動錄影，如果後頭開啟手動錄影，應該不接受，否則行為有衝突

        If Not cboCamera.Enabled Or Not ConnectFlag Then
            ' Ignored while the camera list is disabled, as it is after logout, or while there is
            ' no connection.
            Exit Sub
        End If

        ' With no channels, the click does nothing.
        If nowChan > 0 Then
            '============================================
            '判斷path是否存在
            '============================================
            If gLocCount = 0 Or labStorage.Text = "0.0 MB" Then
                ' Refuses to record when there is no storage location or the storage label reads
                ' "0.0 MB".
                MsgBox(GL("IDS_MAIN_MSG_DORECORD1", "There is no storage path!"), MsgBoxStyle.Critical)
                Exit Sub
            End If

            '============================================
            '是sch模式，應該不按
            '============================================
            If RecFlag = "Sch" Then
                ' While schedule recording is active, the manual button is ignored.
                Exit Sub
            End If

            '============================================
            '判斷是否含rec模式，否則不執行
            '============================================
            Dim bRecMode As Boolean = False
            Dim i As Integer
            Dim id1 As Integer
            For i = 0 To cboCamera.Items.Count - 1
                Try
                    ' Items hold 1-based camera numbers, so subtracting 1 gives the array index.
                    ' An item that does not parse is skipped by the Catch.
                    id1 = CInt(cboCamera.Items(i).ToString) - 1
                    ' Record modes "1", "2" and "3" all pass this check, but the start loop below
                    ' records only cameras in mode "1". A list containing only modes "2" or "3"
                    ' therefore passes here yet starts no recording.
                    If dev_rm(id1) = "1" Or dev_rm(id1) = "2" Or dev_rm(id1) = "3" Then
                        bRecMode = True
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next i
            If Not bRecMode Then
                MsgBox(GL("IDS_MAIN_MSG_DORECORD2", "Record mode of all cameras are [Monitor Only]"), MsgBoxStyle.Critical)
                Exit Sub

            End If

            ' No Exit Sub follows this line, so the cursor is always restored at the end.
            Me.Cursor = Cursors.WaitCursor

            If labRec.Text = "" Then
                ' Clearing this flag lets a storage-full message be shown again during the new
                ' recording session.
                gbStorageFullMsgShow = False
                RecFlag = "Rec"
                labRec.Text = "Rec"
                EnableControl("cmdSCH", False)
                cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
                cmdClose.Enabled = False
                Dim j As Integer
                Dim id As Integer
                For j = 0 To cboCamera.Items.Count - 1
                    id = CInt(cboCamera.Items(j).ToString) - 1
                    ' Only cameras that are enabled, have an IP, have UCam set and have an empty
                    ' labMRec Tag are touched. Cameras whose labMRec Tag is set are left alone,
                    ' both on start and on stop.
                    If dev_enable(id) = "1" And dev_ip(id) <> "" And UCam(id) And labMRec(id).Tag = "" Then
                        If dev_rm(id) = "1" Then  '在record mode開啟手錄才執行on_rec，其他不執行以免記錄上原來是monitor的將被改變
                            ' dev_onrec is set before the file name is obtained, so it stays True
                            ' even when GetRecFilename returns "" and no recording starts.
                            dev_onrec(id) = True
                            ' Audio volume is 99 when recaudio is "1" and 0 for any other value.
                            If dev_recaudio(id) = "1" Then
                                VSetAudioVolume(id, 99)
                            Else
                                VSetAudioVolume(id, 0)
                            End If

                            Dim iRecType As Integer
                            Dim lMinute As Integer
                            Dim FileName As String
                            Dim lRet As Integer
                            iRecType = 0
                            lMinute = 1
                            FileName = GetRecFilename(id)
                            If FileName <> "" Then
                                ' Recording starts with type 0 and a duration value of 1, along
                                ' with the fixed arguments 100 and 30; the return value is not
                                ' checked. The file name is kept in dev_recfile only when it is
                                ' not empty.
                                lRet = VBeginRecord(id, FileName, 100, iRecType, 30, lMinute)
                                dev_recfile(id) = (FileName)
                            End If
                        End If
                    End If
                    Application.DoEvents()
                    ' The pause grows with the list size: with 8 cameras each step sleeps 80 ms,
                    ' about 640 ms in total. DoEvents runs between steps so the UI keeps
                    ' repainting.
                    System.Threading.Thread.Sleep(cboCamera.Items.Count * 10)
                Next j
            ElseIf RecFlag = "Rec" Then
                Dim k As Integer
                Dim id As Integer
                For k = 0 To cboCamera.Items.Count - 1
                    id = CInt(cboCamera.Items(k).ToString) - 1
                    If dev_enable(id) = "1" And dev_ip(id) <> "" And UCam(id) And labMRec(id).Tag = "" Then
                        dev_onrec(id) = False
                        ' Recording stops and the per-camera recording label is hidden for every
                        ' camera that passes the same filter used on start.
                        VEndRecord(id)
                        labRecS(id).Visible = False
                        ' On stop the volume becomes 0 only when recaudio is "0", and 99
                        ' otherwise. A value other than "0" or "1" therefore gets 0 on start but
                        ' 99 on stop.
                        If dev_recaudio(id) = "0" Then
                            VSetAudioVolume(id, 0)
                        Else
                            VSetAudioVolume(id, 99)
                        End If
                    End If
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(50)
                Next k

                ' Counts channels among the first nowChan that are still recording with an empty
                ' labMRec Tag. These are cameras the stop loop skipped, such as disabled or
                ' unlisted ones. RecFlag is cleared only when none remain.
                Dim t1 As Integer = 0
                Dim i1 As Integer
                For i1 = 0 To nowChan - 1
                    If dev_onrec(i1) And labMRec(i1).Tag = "" Then t1 = t1 + 1
                Next i1
                If t1 = 0 Then RecFlag = ""
                ' labRec is cleared regardless, so the next click takes the start branch.
                labRec.Text = ""
                ' Only the admin login gets the close button back.
                If LoginID = "admin" Then cmdClose.Enabled = True Else cmdClose.Enabled = False
                ' LoginUAF is a permission bit set: bit &H2 re-enables SCH and bit &H1 re-enables
                ' Rec. A value of 3 enables both, and 1 enables only Rec.
                EnableControl("cmdSCH", True And IIf((CLng(LoginUAF) And &H2) = &H2, True, False))
                EnableControl("cmdRec", True And IIf((CLng(LoginUAF) And &H1) = &H1, True, False))
            End If
            Me.Cursor = Cursors.Default
        End If

    End Sub
End Class
