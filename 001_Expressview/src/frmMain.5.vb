' Restores the main window's working state when it is activated after login, and leaves
' full-screen mode on Escape. Activation does its setup only while cmdLogout has an empty Tag and
' pnlVideo is hidden. It enables the layout and capture buttons and counts the listed cameras that
' are recording or have a dev_rm of "2" or "3". It then sets the Config, Close, record and
' schedule buttons from LoginID, RecFlag and the LoginUAF bits. The Escape handler reads shared
' fields (gbFullScreen, TriggerFullScreen, oldnowSplit, Oldleft, Oldtop), which must already hold
' the window state from before full screen.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "事件函式"
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim ithaveCams As Integer, Cam As Integer, idx As Integer, c As Boolean

        Dim btmp As Boolean = True
        ' Activated fires each time the form gains focus, so setting pnlVideo visible on the next
        ' line is what stops this setup from running again.
        If (Me.cmdLogout.Tag = "") And (pnlVideo.Visible = False) Then
            pnlVideo.Visible = True
            Me.labUser.Text = LoginUser
            Me.ToolTip1.SetToolTip(labUser, LoginUser)
            EnableControl("Split01", True)
            EnableControl("Split04", True)
            EnableControl("Split06", True)
            EnableControl("Split08", True)
            EnableControl("Split09", True)
            EnableControl("Split10", True)
            EnableControl("Split13", True)
            EnableControl("Split16", True)
            EnableControl("Split32", True)
            EnableControl("Split64", True)
            EnableControl("cmdFullScreen", True)
            EnableControl("cmdScan", True)
            EnableControl("cmdSnap", True)
            SwitchIcon()

            '是否顯示 Rec
            ithaveCams = 0
            For idx = 0 To cboCamera.Items.Count - 1
                ' Combo items are one-based camera numbers held as text, so subtracting 1 gives
                ' the zero-based index into dev_onrec and dev_rm; for example, item "3" checks
                ' index 2. A non-numeric item makes CInt throw.
                Cam = CInt(cboCamera.Items.Item(idx).ToString) - 1
                If dev_onrec(Cam) Then
                    ithaveCams = ithaveCams + 1
                Else
                    ' A camera that is not recording still counts when its dev_rm is "2" or "3".
                    ' The count is used below only to decide whether the Rec label and image are
                    ' shown.
                    If dev_onrec(Cam) = False And (dev_rm(Cam) = "3" Or dev_rm(Cam) = "2") Then ithaveCams = ithaveCams + 1
                End If
            Next

            ' Only while tmConnect is stopped is the entry for nowIndex + 1 selected and the
            ' layout redrawn with nowSplit. If no entry matches, the selection and layout stay
            ' unchanged.
            If tmConnect.Enabled = False Then
                c = False
                For Cam = 0 To cboCamera.Items.Count - 1
                    ' The item is compared with a number under late binding, so the text "3"
                    ' matches when nowIndex is 2.
                    If cboCamera.Items.Item(Cam) = nowIndex + 1 Then
                        cboCamera.SelectedIndex = Cam
                        c = True
                        Exit For
                    End If
                Next
                If c Then DisplayLayout(nowSplit)
            End If
            '--------------------------------------------
            If LoginID = "admin" Then
                EnableControl("cmdConfig", True)
                cmdClose.Enabled = True
                EnableControl("cmdEMap", True)
                EnableControl("cmdPlayBack", True)
                ' For admin, RecFlag decides which mode button stays usable, and the other one is
                ' disabled. Close is disabled only when at least one camera was counted.
                Select Case RecFlag
                    Case Is = ""
                        EnableControl("cmdRec", True)
                        EnableControl("cmdSCH", True)
                    Case Is = "Rec"
                        cmdRec.Enabled = True
                        If ithaveCams > 0 Then
                            labRec.Text = "Rec"
                            cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
                            cmdClose.Enabled = False
                        End If
                        EnableControl("cmdSCH", False)
                    Case Is = "Sch"
                        cmdSCH.Enabled = True
                        If ithaveCams > 0 Then
                            labRec.Text = "Rec"
                            cmdSCH.Image = Image.FromFile(imgPath & "o_r3_c15.bmp")
                            cmdClose.Enabled = False
                        End If
                        EnableControl("cmdRec", False)
                End Select
            Else
                Dim pm(4) As Boolean
                pm(0) = True
                pm(1) = True
                pm(2) = True
                pm(3) = True
                pm(4) = True
                ' Single bits of LoginUAF gate buttons: 64 gates cmdEMap, 8 gates cmdPlayBack, 1
                ' gates cmdRec and 2 gates cmdSCH. For example, LoginUAF 9 (8 + 1) with an empty
                ' RecFlag enables only playback and record. CLng throws on non-numeric text.
                pm(0) = IIf((CLng(LoginUAF) And 32L) = 32L, True, False)
                pm(1) = IIf((CLng(LoginUAF) And 64L) = 64L, True, False)
                pm(2) = IIf((CLng(LoginUAF) And 2L) = 2L, True, False)
                pm(3) = IIf((CLng(LoginUAF) And 1L) = 1L, True, False)
                pm(4) = IIf((CLng(LoginUAF) And 8L) = 8L, True, False)
                cmdConfig.Enabled = False
                EnableControl("cmdConfig", False)
                ' Close stays disabled for non-admin users in every RecFlag branch of this
                ' handler.
                cmdClose.Enabled = False
                EnableControl("cmdEMap", btmp And pm(1))
                EnableControl("cmdPlayBack", btmp And pm(4))
                Select Case RecFlag
                    Case Is = ""
                        EnableControl("cmdRec", btmp And pm(3))
                        EnableControl("cmdSCH", btmp And pm(2))
                    Case "Rec"
                        cmdRec.Enabled = btmp And pm(3)
                        If ithaveCams > 0 Then
                            labRec.Text = "Rec"
                            cmdRec.Image = Image.FromFile(imgPath & "o_r3_c14.bmp")
                            cmdClose.Enabled = False
                        Else
                            labRec.Text = ""
                            cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")
                            cmdClose.Enabled = False
                        End If
                        EnableControl("cmdSCH", False)
                    Case "Sch"
                        cmdSCH.Enabled = btmp And pm(2)
                        If ithaveCams > 0 Then
                            labRec.Text = "Rec"
                            cmdSCH.Image = Image.FromFile(imgPath & "o_r3_c15.bmp")
                            cmdClose.Enabled = False
                        Else
                            labRec.Text = ""
                            cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")
                        End If
                        EnableControl("cmdRec", False)
                End Select
            End If

            ' The camera list is only ever enabled here, never disabled. When ConnectFlag is
            ' false, its state is left as it was.
            If ConnectFlag = True Then
                Me.cboCamera.Enabled = True
            End If
        End If
    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts only in full screen with pnlVideo visible. It restores the saved
        ' Oldleft/Oldtop position, a fixed 1024x768 window and an 880x600 panel at (6, 43).
        If gbFullScreen Then
            If e.KeyData = Keys.Escape Then
                If pnlVideo.Visible Then
                    Me.Left = Oldleft
                    Me.Top = Oldtop
                    Me.Width = 1024
                    Me.Height = 768
                    pnlVideo.Left = 6
                    pnlVideo.Top = 43
                    pnlVideo.Width = 880
                    pnlVideo.Height = 600
                    pnlVideo.BackColor = Color.Transparent
                    ' When TriggerFullScreen is set, the split saved in oldnowSplit comes back and
                    ' nowIndex is re-read from the combo text; for example, "5" gives 4. Otherwise
                    ' the current nowSplit is redrawn.
                    If TriggerFullScreen Then
                        '回原來的window size
                        nowSplit = oldnowSplit
                        If Me.cboCamera.Items.Count > 0 Then nowIndex = CInt(Me.cboCamera.Text) - 1
                        DisplayLayout(oldnowSplit)
                        TriggerFullScreen = False
                    Else
                        '回原來的window size
                        DisplayLayout(nowSplit)
                    End If
                    ' Once this flag is cleared, further Escape presses do nothing until full
                    ' screen is entered again.
                    gbFullScreen = False
                End If
            End If
        End If
    End Sub
#End Region

End Class
