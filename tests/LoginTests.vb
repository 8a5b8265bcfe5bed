' Tests the login window and the state it leaves in shared variables: LoginID, LoginUAF, the UCam
' camera flags and the Shown message list. Most tests go through LogIn, which shows a fresh
' window, lets the test write its password files, fills both fields and presses OK, and then the
' test reads the results. The admin password is stored under [U] A of ua.bin, and other users are
' kept in udat.usr. Two tests run the whole program under mono and drive it with xdotool. Dispose
' hides the default main window that a successful login opened.
Imports Expressview

Public Class LoginTests
    Implements IDisposable

    ''' <summary>The main window a login opened is hidden again, so the next test starts alone.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Global.Expressview.My.MyProject.Forms.frmMain.Hide()
    End Sub

    Private ReadOnly DBPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\ExpressViewLite"

    ''' <summary>Opens the login window as the program starts it, then types and presses OK.</summary>
    Private Function LogIn(ByVal id As String, ByVal pwd As String, Optional ByVal files As Action = Nothing) As frmLogin
        Dim f As New frmLogin
        f.Show()
        ' Waits up to 1000 ms for the window to take focus, and only then writes the files, so
        ' they are in place after whatever the window does when it is shown.
        Pump(Function() f.ContainsFocus, 1000)
        If files IsNot Nothing Then files()
        f.txtID.Text = id
        f.txtPWD.Text = pwd
        ' Both are cleared just before OK, so the asserts see only this attempt's messages and
        ' login; a refused login leaves LoginID empty.
        Shown.Clear()
        LoginID = ""
        f.cmdOK.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub PasswordsSurviveTheirEncoding()
        ' Includes the empty string and a non-letter character, and each must come back unchanged.
        For Each word As String In New String() {"", "a", "ab", "pass1", "Secret#99"}
            Assert.Equal(word, DeCrypt(EnCrypt(word)))
        Next
    End Sub

    <Fact>
    Public Sub AdminGetsInWithThePasswordInUaBinAndEveryCamera()
        Dim f = LogIn("Admin", "pw", Sub() IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", EnCrypt("pw")))
        ' The ID typed as Admin is expected back in lower case, and UCam indexes 0 and 63 are the
        ' two ends of the camera flags.
        Assert.Equal("admin", LoginID)
        Assert.Equal("511", LoginUAF)
        Assert.True(UCam(0) And UCam(63))
        Assert.False(f.Visible)
        Assert.True(Global.Expressview.My.MyProject.Forms.frmMain.Visible)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndTheWindowStays()
        Dim f = LogIn("admin", "wrong", Sub() IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", EnCrypt("pw")))
        Assert.Equal("", LoginID)
        Assert.Contains("Invalid User/Password, try again!", Shown)
        Assert.True(f.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub UserGetsOnlyTheCamerasOfItsBits()
        Dim f = LogIn("bob", "pw", Sub()
                                       Dim usr As String = DBPath & "\udat.usr"
                                       IniFile.WriteIni(usr, "User", "Count", "1")
                                       IniFile.WriteIni(usr, "U0", "UID", "bob")
                                       IniFile.WriteIni(usr, "U0", "UPWD", EnCrypt("pw"))
                                       IniFile.WriteIni(usr, "U0", "UAF", "3")
                                       ' RCAM1=5 is binary 101, which sets bits 0 and 2 and is
                                       ' expected as cameras 1 and 3; RCAM4 holds 2^49 and is
                                       ' expected as camera 50.
                                       IniFile.WriteIni(usr, "U0", "RCAM1", "5")
                                       IniFile.WriteIni(usr, "U0", "RCAM2", "0")
                                       IniFile.WriteIni(usr, "U0", "RCAM3", "0")
                                       IniFile.WriteIni(usr, "U0", "RCAM4", CStr(2L ^ 49))
                                   End Sub)
        Assert.Equal("bob", LoginID)
        Assert.Equal("3", LoginUAF)
        Dim allowed As New List(Of Integer)
        For i As Integer = 0 To 63
            ' UCam is zero-based, so index i is camera i+1.
            If UCam(i) Then allowed.Add(i + 1)
        Next
        Assert.Equal(New Integer() {1, 3, 50}, allowed.ToArray())
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub AutoLoginFromHostLogsInByItself()
        Directory.CreateDirectory(DBPath)
        Dim ini As String = DBPath & "\" & Application.ProductName & ".ini"
        IniFile.WriteIni(DBPath & "\ua.bin", "U", "A", EnCrypt("pw"))
        IniFile.WriteIni(ini, "Host", "AutoLoginName", "admin")
        IniFile.WriteIni(ini, "Host", "AutoLoginPasswd", EnCrypt("pw"))
        LoginID = ""
        Dim f As New frmLogin
        Try
            f.Show()
            ' There is no OK click, so the AutoLogin keys under [Host] must bring LoginID to admin
            ' by themselves.
            Assert.True(Pump(Function() LoginID = "admin"))
        Finally
            ' Clearing the auto-login name keeps later login windows from logging themselves in.
            IniFile.WriteIni(ini, "Host", "AutoLoginName", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CancelEndsTheProgram()
        Dim p = Process.Start(New ProcessStartInfo("mono", "Expressview.exe") With {.WorkingDirectory = OutDir, .UseShellExecute = False})
        Try
            ' xdotool waits for this process's visible frmLogin window, raises it and clicks at
            ' 251,188 inside it, the point this test treats as Cancel.
            Process.Start("xdotool", "search --sync --onlyvisible --pid " & p.Id & " --name ^frmLogin$ windowraise mousemove --window %1 251 188 click 1")
            Assert.True(Pump(Function() p.HasExited, 20000))
        Finally
            ' Kills the program if it never exits, so no process outlives the test.
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
