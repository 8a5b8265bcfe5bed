' Login dialog that prepares the per-user data folder, picks the interface language, keeps a
' logon-start scheduled task in line with an ini setting, and checks credentials before showing
' frmMain. Load runs first and may fill the boxes and arm Timer1, whose Tick calls cmdOK_Click,
' the same handler the OK button uses. Activated sets the captions again each time the form comes
' forward. cmdOK_Click checks "admin" against ua.bin and any other name against the numbered
' sections of udat.usr, then fills the shared Login* globals and the UCam rights from which
' frmMain's camera list is rebuilt. DeleteSubKey, getSubKey and Genxmlfile are called from Load
' for the start-up setup.
Imports Microsoft.Win32

Public Class frmLogin
    ''' <summary>
    ''' Windows locale ids compared with GetSystemDefaultLCID in Load; each one maps to its own
    ''' language code there, and any other locale falls back to EN.
    ''' </summary>
    Private Const LI_Chinese_Taiwan As Integer = 1028
    Private Const LI_Chinese_PRC As Integer = 2052
    Private Const LI_English_United_States As Integer = 1033
    Private Const LI_French_Standard As Integer = 1036
    Private Const LI_German_Standard As Integer = 1031
    Private Const LI_Japanese As Integer = 1041
    Private Const LI_Polish As Integer = 1045
    Private Const LI_Russian As Integer = 1049
    Private Const LI_Spanish_Traditional_So As Integer = 1034
    ''' <summary>
    ''' Win32 call that returns the system default locale id, used only when the ini names no
    ''' language.
    ''' </summary>
    Private Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer

    ''' <summary>
    ''' Runs every time the form gains focus, not just once, so the captions follow the current
    ''' syslang and a form shown again after Hide starts with empty boxes.
    ''' </summary>
    Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        labUser.Text = GL("IDS_COM_UI_UID", "User ID")
        labPwd.Text = GL("IDS_COM_UI_PWD", "Password")
        cmdOK.Text = GL("IDS_COM_UI_OK", "OK")
        cmdCancel.Text = GL("IDS_COM_UI_CANCEL", "Cancel")
        ' An auto login waiting on Timer1 keeps the name and password Load filled in.
        If Timer1.Enabled = False Then
            txtID.Text = ""
            txtPWD.Text = ""
        End If
        txtID.Focus()
    End Sub

    ''' <summary>
    ''' Order matters: the theme folder must exist before login.bmp is loaded, the data folder and
    ''' database copy must exist before the ini in that folder is read, and syslang must be set
    ''' before any GL caption lookup.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim imgFile As String
        Dim xmlFile As String
        Dim tmpC As String = ""
        Dim StartMode As String = ""
        Dim sysdefaultlcid As Long
        imgPath = Application.StartupPath & "/theme/"
        ' Without the theme folder there is no login.bmp, so End stops the whole process at once
        ' instead of letting Image.FromFile throw.
        If My.Computer.FileSystem.DirectoryExists(imgPath) = False Then
            MsgBox("The UI load failed, application will close now.", MsgBoxStyle.Critical)
            End
        End If
        ' Per-user data lives under the Documents folder, apart from the install folder.
        DBPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/ExpressViewLite"
        If My.Computer.FileSystem.DirectoryExists(DBPath) = False Then
            My.Computer.FileSystem.CreateDirectory(DBPath)
        End If
        ' The shipped database in the install folder is copied only when the user has none, so an
        ' existing copy is never replaced; the True overwrite flag changes nothing after this
        ' check.
        If My.Computer.FileSystem.FileExists(DBPath & "\Expressview.mdb") = False Then
            Dim AppPath As String = Application.StartupPath & "\Expressview.mdb"
            Dim DBFile As String = DBPath & "\Expressview.mdb"
            Try
                My.Computer.FileSystem.CopyFile(AppPath, DBFile, True)
            Catch ex As Exception
                MsgBox("The database load failed, application will close now.", MsgBoxStyle.Critical)
                End
            End Try
        End If

        Me.BackgroundImage = Image.FromFile(imgPath & "login.bmp")

        ' imgFile here holds the path of the ini named after the product inside DBPath; the same
        ' file supplies the language, AutoRun and auto-login settings.
        imgFile = DBPath & "\" & Application.ProductName & ".ini"
        syslang = Trim(ReadIni(imgFile, "Host", "Syslang"))
        ' An empty or missing Syslang entry falls back to the Windows locale, e.g. a system locale
        ' of 2052 gives SC, and any id not listed gives EN.
        If (syslang = "") Then
            ' Get the system default language id of the system.
            sysdefaultlcid = GetSystemDefaultLCID()
            Select Case sysdefaultlcid
                Case LI_English_United_States
                    syslang = "EN" ' English
                Case LI_Chinese_Taiwan
                    syslang = "TC" ' Chinese -Taiwan
                Case LI_Chinese_PRC
                    syslang = "SC" ' Chinese -PRC
                Case LI_French_Standard
                    syslang = "FRA" ' French
                Case LI_German_Standard
                    syslang = "GEM" ' German
                Case LI_Polish
                    syslang = "POL" ' Polish
                Case LI_Spanish_Traditional_So
                    syslang = "SPN" ' Spanish
                Case LI_Russian
                    syslang = "RUS" ' Russian
                Case LI_Japanese
                    syslang = "JPN" ' Japanese
                Case Else
                    syslang = "EN"
            End Select
        End If
        xmlFile = Application.StartupPath & "\ExpressviewLite.xml"
        ' Read errors are ignored, so a missing or malformed ExpressviewLite.xml leaves myDS as it
        ' was and the dialog still opens.
        Try
            myDS.ReadXml(xmlFile, XmlReadMode.Auto)
        Catch ex As Exception

        End Try
        labUser.Text = GL("IDS_COM_UI_UID", "User ID")
        labPwd.Text = GL("IDS_COM_UI_PWD", "Password")
        cmdOK.Text = GL("IDS_COM_UI_OK", "OK")
        cmdCancel.Text = GL("IDS_COM_UI_CANCEL", "Cancel")

        tmpC = ""
        StartMode = ""

        ' Both branches remove the product's value from the HKLM Run key, so start at logon is
        ' left to the scheduled task alone: AutoRun 1 writes task.xml and creates the task, and
        ' any other value deletes it.
        If ReadIni(imgFile, "Host", "AutoRun") = "1" Then
            'startup Register Check
            Try
                Dim tmp_ProgramFilesPath As String = "Wow6432Node\"  '32bit    
                ' If ProgramFilesPath cannot be read under Wow6432Node, getSubKey returns Nothing,
                ' which VB compares as equal to an empty string, so the plain SOFTWARE path is
                ' used instead.
                If getSubKey("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion", "ProgramFilesPath") = "" Then     '64bit
                    tmp_ProgramFilesPath = ""
                End If

                ' Failure here is silent: DeleteSubKey already returns False on a missing key or
                ' value, and the Catch covers anything else.
                DeleteSubKey("SOFTWARE\" & tmp_ProgramFilesPath & "Microsoft\Windows\CurrentVersion\Run", Application.ProductName)

            Catch ex As Exception
            End Try

            ' task.xml must be written before the schtasks command below runs, since /XML reads
            ' it.
            Genxmlfile()
            StartMode = "schtasks /create /tn ""SMAXVMS"" /XML task.xml"
        Else
            StartMode = "schtasks /Delete /tn SMAXVMS /F"
            Try

                Dim tmp_ProgramFilesPath As String = "Wow6432Node\"  '32bit    
                If getSubKey("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion", "ProgramFilesPath") = "" Then     '64bit
                    tmp_ProgramFilesPath = ""
                End If
                DeleteSubKey("SOFTWARE\" & tmp_ProgramFilesPath & "Microsoft\Windows\CurrentVersion\Run", Application.ProductName)
            Catch ex As Exception
            End Try
        End If


        ' StartMode is set in both branches above, so a command is always launched here.
        If StartMode <> "" Then
            Dim tmpP As Process = Nothing

            Dim vProc As ProcessStartInfo = New ProcessStartInfo()
            vProc.FileName = "cmd.exe"
            ' The runas verb asks Windows to elevate cmd.exe, and it only takes effect with
            ' UseShellExecute set to True.
            vProc.Verb = "runas"
            vProc.Arguments = ""
            vProc.Arguments = "/c " & StartMode


            vProc.WindowStyle = ProcessWindowStyle.Hidden
            vProc.UseShellExecute = True 'need this for runas verb to work
            Try
                ' The process is started and not waited on, so Load carries on while schtasks
                ' runs; if the start fails, for instance when elevation is refused, the exception
                ' text is shown and the form still loads.
                tmpP = Process.Start(vProc)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If


        Try
            ' Any error while reading or decrypting the stored login skips auto login without a
            ' message.
            Dim imgLoginID As String = ReadIni(imgFile, "Host", "AutoLoginName")
            Dim imgLoginPWD As String = DeCrypt(ReadIni(imgFile, "Host", "AutoLoginPasswd"))
            If imgLoginID <> "" Then
                txtID.Text = imgLoginID
                txtPWD.Text = imgLoginPWD
                ' Timer1 puts off the login until Load has finished and the form is up; its Tick
                ' then submits these values through cmdOK_Click.
                Timer1.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' When frmMainLogin is set, Cancel only hides the dialog; otherwise End ends the whole
        ' process.
        If frmMainLogin Then
            Me.Hide()
        Else
            End
        End If
    End Sub
    'Login Check
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A blank ID only moves focus back; nothing is checked or reported.
        If Trim(txtID.Text) = "" Then
            txtID.Focus()
        Else
            ' The admin name is matched regardless of case and surrounding spaces, and its
            ' password comes from section U, key A of ua.bin rather than from udat.usr.
            If Trim(txtID.Text).ToLower = "admin" Then
                Dim imgFile As String = DBPath & "\ua.bin"
                Dim imgPWD As String
                ' Any exception here, such as a missing ua.bin or a failing DeCrypt, is swallowed
                ' and the dialog stays open with no message.
                Try
                    imgPWD = DeCrypt(ReadIni(imgFile, "U", "A"))
                    If imgPWD = Trim(txtPWD.Text) Then
                        ' Admin gets every channel from 0 to MaxChannel - 1 switched on in UCam
                        ' before frmMain's camera list is rebuilt.
                        For imgCount As Integer = 0 To MaxChannel - 1
                            UCam(imgCount) = True
                        Next
                        LoginID = "admin"
                        LoginPWD = imgPWD
                        LoginUser = "Administrator"
                        LoginUAF = "511"
                        ' The boxes are cleared here so the password does not stay in the hidden
                        ' form.
                        txtID.Text = ""
                        txtPWD.Text = ""
                        If frmMainLogin Then
                            frmMain.cmdLogout.Text = GL("IDS_MAIN_UI_LOGOUT", "Logout")
                            frmMain.cmdLogout.Tag = ""
                            ' The list holds 1-based channel numbers of channels that are both
                            ' enabled and allowed, e.g. nowChan 3 with dev_enable "1","0","1"
                            ' gives items 1 and 3; SelectedIndex -1 leaves none chosen.
                            If nowChan > 0 Then
                                Dim i As Integer

                                frmMain.cboCamera.Items.Clear()
                                For i = 0 To nowChan - 1
                                    If dev_enable(i) = "1" And UCam(i) = True Then
                                        frmMain.cboCamera.Items.Add(i + 1)
                                    End If
                                Next i

                                frmMain.cboCamera.SelectedIndex = -1
                            End If
                            ' Close on frmMain is enabled for admin, while the path for other
                            ' users below disables it.
                            frmMain.cmdClose.Enabled = True
                        End If
                        Me.Hide()
                        frmMain.Show()
                    Else
                        MsgBox(GL("IDS_COM_MSG_AUTHFAILED", "Invalid User/Password, try again!"), MsgBoxStyle.Critical)
                        txtPWD.Focus()
                    End If
                Catch ex As Exception

                End Try

            Else
                Dim tmpLogin As Boolean = False
                Dim imgFile As String = DBPath & "\udat.usr"
                Dim imgUCount As Integer
                'Reading User Data
                Try
                    ' ReadIni's result is converted to Integer; a non-numeric or unreadable Count
                    ' throws and is treated as zero users.
                    imgUCount = ReadIni(imgFile, "User", "Count")
                Catch ex As Exception
                    imgUCount = 0
                End Try


                If imgUCount > 0 Then
                    Dim imgAuthID, imgAuthPWD, imgUCam As String
                    ' Users are stored in sections U0 to U(Count-1); the first section whose UID
                    ' and decrypted UPWD both equal the trimmed input wins, and the loop stops
                    ' there.
                    For ucnt As Integer = 0 To imgUCount - 1
                        imgAuthID = ReadIni(imgFile, "U" & ucnt, "UID")
                        imgAuthPWD = DeCrypt(ReadIni(imgFile, "U" & ucnt, "UPWD"))
                        If imgAuthID = Trim(txtID.Text) And imgAuthPWD = Trim(txtPWD.Text) Then
                            Dim imgCount As Integer
                            ' Rights come from RCAM1 to RCAM4, each filling 16 UCam entries,
                            ' Rcount*16 to Rcount*16+15; the bit is read at its absolute position,
                            ' so for Rcount 1 and imgCount 2 the RCAM2 value is shifted right by
                            ' 18, and a value of 262144 sets UCam(18) True.
                            For Rcount = 0 To 3
                                imgUCam = ReadIni(imgFile, "U" & ucnt, "RCAM" & Rcount + 1)

                                ' A value of "0" clears the whole block of 16 without parsing.
                                If imgUCam <> "0" Then
                                    For imgCount = 0 To 15
                                        If ((CLng(imgUCam) >> (imgCount + Rcount * 16)) And 1) = 1 Then
                                            UCam(imgCount + Rcount * 16) = True
                                        Else
                                            UCam(imgCount + Rcount * 16) = False
                                        End If
                                    Next
                                Else
                                    For imgCount = 0 To 15
                                        UCam(imgCount + Rcount * 16) = False
                                    Next
                                End If

                            Next
                            LoginID = Trim(txtID.Text)
                            LoginPWD = Trim(txtPWD.Text)
                            LoginUser = ReadIni(imgFile, "U" & ucnt, "UName")
                            ' UName and UAF are copied as stored, with no check here.
                            LoginUAF = ReadIni(imgFile, "U" & ucnt, "UAF")
                            tmpLogin = True
                            Exit For
                        End If
                    Next
                Else
                    tmpLogin = False
                End If

                ' Only when frmMainLogin is set is frmMain's camera list rebuilt; otherwise
                ' frmMain is just shown.
                If tmpLogin Then
                    If frmMainLogin Then
                        If nowChan > 0 Then
                            Dim i As Integer

                            frmMain.cboCamera.Items.Clear()
                            For i = 0 To nowChan - 1
                                If dev_enable(i) = "1" And UCam(i) = True Then
                                    frmMain.cboCamera.Items.Add(i + 1)
                                End If
                            Next i

                            ' Checks whether the channel frmMain currently shows, nowIndex + 1, is
                            ' still among the allowed items, comparing as text since the items are
                            ' Integers.
                            Dim tmpContairnDeviceIndex As Boolean = False
                            Try
                                For lpX As Integer = 0 To frmMain.cboCamera.Items.Count - 1
                                    Try
                                        If frmMain.cboCamera.Items(lpX).ToString = CStr(nowIndex + 1) Then
                                            tmpContairnDeviceIndex = True
                                            Exit For
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            Catch ex As Exception

                            End Try
                            ' If that channel is not allowed, the first allowed one is selected;
                            ' if no enabled channel is allowed, the method returns before frmMain
                            ' is shown, leaving the dialog open while the Login globals and UCam
                            ' already hold the new user.
                            If tmpContairnDeviceIndex = False Then
                                If frmMain.cboCamera.Items.Count > 0 Then
                                    frmMain.cboCamera.SelectedIndex = 0
                                    frmMain.cmdLogout.Text = GL("IDS_MAIN_UI_LOGOUT", "Logout")
                                    frmMain.cmdLogout.Tag = ""
                                Else
                                    Return
                                End If
                            Else
                                frmMain.cmdLogout.Text = GL("IDS_MAIN_UI_LOGOUT", "Logout")
                                frmMain.cmdLogout.Tag = ""
                            End If
                        Else
                            frmMain.cmdLogout.Text = GL("IDS_MAIN_UI_LOGOUT", "Logout")
                            frmMain.cmdLogout.Tag = ""
                        End If
                        frmMain.cmdClose.Enabled = False

                    End If
                    frmMain.Show()

                    frmMain.WindowState = FormWindowState.Minimized
                    Me.Hide()

                    frmMain.WindowState = FormWindowState.Normal

                Else
                    MsgBox(GL("IDS_COM_MSG_AUTHFAILED", "Invalid User/Password, try again!"), MsgBoxStyle.Critical)
                    txtPWD.Focus()
                End If


            End If
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the auto login is tried once; a failed attempt is not repeated.
        Timer1.Enabled = False
        Call cmdOK_Click(sender, e)
    End Sub

    Private Sub txtID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtID.KeyDown
        If e.KeyValue = System.Windows.Forms.Keys.Enter Then
            txtPWD.Focus()
        End If
    End Sub

    Private Sub txtPWD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPWD.KeyDown
        ' Ctrl+V is swallowed in the password box, so that shortcut cannot paste a password; Enter
        ' submits like OK.
        If (e.Control And (e.KeyValue = Keys.V)) Then
            e.Handled = True
            e.SuppressKeyPress = True
        ElseIf e.KeyValue = System.Windows.Forms.Keys.Enter Then
            cmdOK_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Opens the key under HKEY_LOCAL_MACHINE for writing; False comes back when the key is absent
    ''' and also when DeleteValue throws, as it does for a value name that is not there.
    ''' </summary>
    Private Function DeleteSubKey(ByVal sKey As String, ByVal sKeyName As String) As Boolean

        'Purpose: Deletes the specified sub key value in the registry
        'Inputs: Full Path of Key (omitting hkey portion), Name of value to be deleted
        'Returns: True/False T/F based on success or failure
        Dim reg As RegistryKey
        Dim regHKLM = Registry.LocalMachine
        Try
            reg = regHKLM.OpenSubKey(sKey, True)
            If reg Is Nothing Then
                Return False
            End If
            reg.DeleteValue(sKeyName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function 'DeleteSubKey

    ''' <summary>
    ''' Opens or creates the key under HKEY_LOCAL_MACHINE and writes REG_SZ for "sz", REG_DWORD for
    ''' "dword" and REG_EXPAND_SZ for any other regtype; errors are shown in a message box and give
    ''' False.
    ''' </summary>
    Private Function WriteSubKey(ByVal sKey As String, ByVal sKeyName As String _
                                 , ByVal sKeyValue As String, ByVal regtype As String) As Boolean
        'Purpose: Saves the associated key value in the registry
        'Inputs: Full Path of Key (omitting hkey portion), Name to assign to the value, Value to be assigned
        'Returns: True/False T/F based on success or failure
        Dim reg As RegistryKey
        Dim regHKLM = Registry.LocalMachine
        Try
            reg = regHKLM.OpenSubKey(sKey, True)
            If reg Is Nothing Then
                reg = regHKLM.CreateSubKey(sKey)
            End If

            Select Case regtype
                Case "sz"
                    reg.SetValue(sKeyName, sKeyValue, RegistryValueKind.String)
                Case "dword"
                    reg.SetValue(sKeyName, sKeyValue, RegistryValueKind.DWord)
                Case Else
                    reg.SetValue(sKeyName, sKeyValue, RegistryValueKind.ExpandString)
            End Select
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Writing Registry Value", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End Try
    End Function 'WriteSubKey

    ''' <summary>
    ''' Unlike the two helpers above, sKey is a full path including the hive name; a missing key or
    ''' value gives Nothing.
    ''' </summary>
    Private Function getSubKey(ByVal sKey As String, ByVal sKeyName As String) As String
        Try

            Return My.Computer.Registry.GetValue(sKey, sKeyName, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error: Writing Registry Value", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the Task Scheduler definition that schtasks /create reads: a logon trigger delayed 10
    ''' seconds, the interactive user's token at the highest available run level, no time limit
    ''' (PT0S), no stop on battery or idle, and the product exe in the install folder, quoted so a
    ''' path with spaces stays whole.
    ''' </summary>
    Public Sub Genxmlfile()
        Dim strfilepath As String = Application.StartupPath & "\task.xml"
        Dim taskxml As String = ""
        taskxml += "<?xml version='1.0' ?>" & vbNewLine
        taskxml += "<Task version='1.2' xmlns='http://schemas.microsoft.com/windows/2004/02/mit/task'>" & vbNewLine
        taskxml += "<Triggers>" & vbNewLine
        taskxml += "<LogonTrigger>" & vbNewLine
        taskxml += "    <Enabled>true</Enabled>" & vbNewLine
        taskxml += "    <Delay>PT10S</Delay>" & vbNewLine
        taskxml += "</LogonTrigger>" & vbNewLine
        taskxml += "</Triggers>" & vbNewLine
        taskxml += "<Principals>" & vbNewLine
        taskxml += "<Principal id='Author'>" & vbNewLine
        taskxml += "    <LogonType>InteractiveToken</LogonType>" & vbNewLine
        taskxml += "    <RunLevel>HighestAvailable</RunLevel>" & vbNewLine
        taskxml += "</Principal>" & vbNewLine
        taskxml += "</Principals>" & vbNewLine
        taskxml += "<Settings>" & vbNewLine
        taskxml += "    <IdleSettings>" & vbNewLine
        taskxml += "        <StopOnIdleEnd>false</StopOnIdleEnd>" & vbNewLine
        taskxml += "        <RestartOnIdle>false</RestartOnIdle>" & vbNewLine
        taskxml += "    </IdleSettings>" & vbNewLine
        taskxml += "    <DisallowStartIfOnBatteries>false</DisallowStartIfOnBatteries>" & vbNewLine
        taskxml += "    <ExecutionTimeLimit>PT0S</ExecutionTimeLimit>" & vbNewLine
        taskxml += "    <StopIfGoingOnBatteries>false</StopIfGoingOnBatteries>" & vbNewLine
        taskxml += "</Settings>" & vbNewLine
        taskxml += "<Actions Context='Author'>" & vbNewLine
        taskxml += "    <Exec>" & vbNewLine
        taskxml += "        <Command>""" & Application.StartupPath & "\" & Application.ProductName & ".exe""</Command>" & vbNewLine
        taskxml += "    </Exec>" & vbNewLine
        taskxml += "</Actions>" & vbNewLine
        taskxml += "</Task>" & vbNewLine
        ' Each call replaces any earlier task.xml, since append is False.
        My.Computer.FileSystem.WriteAllText(strfilepath, taskxml, False, System.Text.Encoding.ASCII)
    End Sub
End Class
