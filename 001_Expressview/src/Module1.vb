' Holds the shared state and helpers of a multi-channel IP camera viewer. It declares the camera
' plugin, schedule engine and watchdog DLLs, the window-message and function-flag constants, and
' per-channel arrays indexed by camera number. The helpers read a localized string table, store
' passwords as a reversible hex shift, validate or resolve camera hosts, fetch web pages with
' credentials and resize images. Alarms flow from EventTrigger, which matches a camera against
' Alarm.ini rules, into SendSMTP_MessageOnly, which reads mail settings, decrypts the password
' with DeCrypt, grabs plugin snapshots and mails them. EventTrigger, SendSMTP_MessageOnly and
' LogMessage build file paths from DBPath, so it must be set before they run.
Imports System.runtime.InteropServices.Marshal
Imports System.Security.Cryptography.MD5CryptoServiceProvider
Imports System.Convert
Imports System.Text
Imports Microsoft.Win32
Imports System.Net
Imports System.IO
Imports System.Net.Mail
Module Module1

    '-------------------------------------------------------------
    'API from IPPlugin.dll
    '-------------------------------------------------------------
    Public Declare Function VInitial Lib "IPPlugin.dll" _
                                (ByVal hTopWnd As Integer, _
                                 ByVal dwMaxCH As Integer, _
                                 ByVal lpf As Integer, _
                                 ByVal dwType As Integer) As Integer
    Public Declare Sub VRelease Lib "IPPlugin.dll" ()
    ''' <summary>
    ''' dwID picks the channel slot that the other V calls address. hDisplay and hShowWnd are window
    ''' handles, and the on/off options are passed as 32-bit Integer values rather than Boolean.
    ''' </summary>
    Public Declare Function VConnect Lib "IPPlugin.dll" _
                                     (ByVal dwID As Integer, _
                                      ByVal hDisplay As Integer, _
                                      ByVal strServerType As String, _
                                      ByVal strIP As String, _
                                      ByVal dwPort As Integer, _
                                      ByVal dwRtspPort As Integer, _
                                      ByVal strUsername As String, _
                                      ByVal strPassword As String, _
                                      ByVal dwVideoInput As Integer, _
                                      ByVal dwVSize As Integer, _
                                      ByVal dwQuality As Integer, _
                                      ByVal dwProtocol As Integer, _
                                      ByVal bAudio As Integer, _
                                      ByVal bRecAudio As Integer, _
                                      ByVal dwDisplayPeriod As Integer, _
                                      ByVal dwDeblocking As Integer, _
                                      ByVal hShowWnd As Integer, _
                                      ByVal PreAlarm As Integer, _
                                      ByVal dwStream As Integer, _
                                      ByVal dwSubStream As Integer) As Integer
    Public Declare Sub VDisconnect Lib "IPPlugin.dll" (ByVal dwID As Integer)
    Public Declare Sub VDisconnectAll Lib "IPPlugin.dll" ()
    Public Declare Sub VRecOnly Lib "IPPlugin.dll" _
                               (ByVal dwID As Integer, _
                                ByVal decFlag As Integer)
    Public Declare Sub VIframeOnly Lib "IPPlugin.dll" _
                                  (ByVal dwID As Integer, _
                                   ByVal enbFlag As Integer)
    Public Declare Sub VShowFPS Lib "IPPlugin.dll" _
                                   (ByVal dwID As Integer, _
                                    ByVal decFlag As Integer)
    Public Declare Sub VShowBitrate Lib "IPPlugin.dll" _
                                       (ByVal dwID As Integer, _
                                        ByVal decFlag As Integer)
    Public Declare Function VBeginRecord Lib "IPPlugin.dll" _
                                        (ByVal dwID As Integer, _
                                         ByVal szFullFileName As String, _
                                         ByVal dwQuality As Integer, _
                                         ByVal dwMode As Integer, _
                                         ByVal dwMaxFPS As Integer, _
                                         ByVal dwCodec As Integer) As Integer
    Public Declare Sub VEndRecord Lib "IPPlugin.dll" (ByVal dwID As Integer)
    Public Declare Sub VGetResolution Lib "IPPlugin.dll" _
                                         (ByVal dwCamID As Integer, _
                                          ByRef dwWidth As Integer, _
                                          ByRef dwHeight As Integer)
    Public Declare Sub VSetAudioVolume Lib "IPPlugin.dll" _
                                          (ByVal dwCamID As Integer, _
                                           ByVal dwVol As Integer)
    ''' <summary>
    ''' SendSMTP_MessageOnly passes the address of a managed byte array and its size. It treats a
    ''' nonzero return as success and then decodes the buffer as an encoded image.
    ''' </summary>
    Public Declare Function VGetSnapShot Lib "IPPlugin.dll" _
                                        (ByVal dwCamID As Integer, _
                                         ByVal lpBuffer As Integer, _
                                         ByRef lpdwSize As Long) As Integer
    Public Declare Function VGetDeviceInfo Lib "IPPlugin.dll" _
                                          (ByVal dwCamID As Integer, _
                                           ByVal dwID As Integer, _
                                           ByVal iIndex As Integer, _
                                           ByVal lpszValue As String) As Long
    Public Declare Sub VSetDo Lib "IPPlugin.dll" _
                             (ByVal dwCamID As Integer, _
                              ByVal dwDoIndex As Integer, _
                              ByVal dwDoLevel As Integer)
    '-------------------------------------------------------------
    'API from ScheEng.dll
    '-------------------------------------------------------------
    Public Declare Function SScheduleStart Lib "ScheEng.dll" _
                                      (ByVal hWndNotify As Integer, _
                                       ByVal stMessageIDRecBegin As Integer, _
                                       ByVal stMessageIDRecEnd As Integer, _
                                       ByVal stMessageIDNetworkBegin As Integer, _
                                       ByVal stMessageIDNetworkEnd As Integer, _
                                       ByVal lpdwErrorCode As Integer, _
                                       ByVal SchName As String) As Boolean
    Public Declare Sub SScheduleStop Lib "ScheEng.dll" ()
    '-------------------------------------------------------------
    'API from MsvbVm60.dll
    '-------------------------------------------------------------
    Public Declare Function VarPtr Lib "msvbvm60.dll" (ByRef var As Byte) As Integer
    '-------------------------------------------------------------
    'Socket Message ID define
    '-------------------------------------------------------------
    Public Const FuncID_Control = 0
    ''' <summary>
    ''' FuncID_Record through FuncID_SnapShot are each a distinct power of two, so several can be
    ''' combined with Or and tested with And; FuncID_Control is 0 and adds no bit.
    ''' </summary>
    Public Const FuncID_Record = 1
    Public Const FuncID_Schedule = 2
    Public Const FuncID_Network = 4
    Public Const FuncID_PlayBack = 8
    Public Const FuncID_Config = 16
    Public Const FuncID_CamView = 32
    Public Const FuncID_EMap = 64
    Public Const FuncID_RemoteLogin = 128
    Public Const FuncID_SnapShot = 256

    Public Const WM_DESTROY As Integer = 2
    Public Const WM_CLOSE As Integer = 16
    Public Const WM_QUIT As Integer = &H12
    Public Const WM_USER As Integer = &H400&
    ''' <summary>
    ''' The WM_FETCH_ values are WM_USER plus 201 to 215, then 222 and 223. They are written with
    ''' the literal &amp;H400&amp; instead of WM_USER, which gives the same numbers.
    ''' </summary>
    Public Const WM_FETCH_CONNECTING As Integer = &H400& + 201
    Public Const WM_FETCH_CONNECTED As Integer = &H400& + 202
    Public Const WM_FETCH_AUTH_FAIL As Integer = &H400& + 203
    Public Const WM_FETCH_CONNECT_ERROR As Integer = &H400& + 204
    Public Const WM_FETCH_DISCONNECTED As Integer = &H400& + 205
    Public Const WM_FETCH_REC_BEGIN As Integer = &H400& + 206
    Public Const WM_FETCH_REC_END As Integer = &H400& + 207
    Public Const WM_FETCH_MOTION_BEGIN As Integer = &H400& + 208
    Public Const WM_FETCH_MOTION_END As Integer = &H400& + 209
    Public Const WM_FETCH_NEWIMAGE As Integer = &H400& + 210
    Public Const WM_FETCH_NOSIGNAL As Integer = &H400& + 211
    Public Const WM_FETCH_SIZECHANGE As Integer = &H400& + 212
    Public Const WM_FETCH_DIDOSTATUS As Integer = &H400& + 213
    Public Const WM_FETCH_DI_HIGH As Integer = &H400& + 214
    Public Const WM_FETCH_DI_LOW As Integer = &H400& + 215
    Public Const WM_FETCH_DO_HIGH As Integer = &H400& + 222
    Public Const WM_FETCH_DO_LOW As Integer = &H400& + 223

    ''' <summary>
    ''' These four IDs, WM_USER + 2304 to 2307, line up with the four message-ID parameters of
    ''' SScheduleStart: record begin and end, then network begin and end.
    ''' </summary>
    Public Const WM_EVENTS_REC_BEGIN As Integer = WM_USER + 2304
    Public Const WM_EVENTS_REC_END As Integer = WM_USER + 2305
    Public Const WM_EVENTS_NETWORK_BEGIN As Integer = WM_USER + 2306
    Public Const WM_EVENTS_NETWORK_END As Integer = WM_USER + 2307
    '-------------------------------------------------------------
    'user define variables
    '-------------------------------------------------------------
    Public MaxChannel As Integer = 64
    ''' <summary>
    ''' Every per-channel array below is sized once from MaxChannel when the module initializes,
    ''' giving indexes 0 to 63. Changing MaxChannel later does not resize them.
    ''' </summary>
    Public cond_vl(MaxChannel - 1) As Integer
    Public cond_md(MaxChannel - 1) As Integer

    ''' <summary>
    ''' Entries at the same index across the dev_ arrays describe one camera. SendSMTP_MessageOnly
    ''' reads dev_ip, dev_port, dev_width and dev_height with the same CamID it passes to the
    ''' plugin.
    ''' </summary>
    Public dev_name(MaxChannel - 1) As String
    Public dev_acc(MaxChannel - 1) As String
    Public dev_pwd(MaxChannel - 1) As String
    Public dev_ip(MaxChannel - 1) As String
    Public dev_port(MaxChannel - 1) As String
    Public dev_rtsp(MaxChannel - 1) As String
    Public dev_stype(MaxChannel - 1) As String
    Public dev_stream(MaxChannel - 1) As String
    Public dev_audio(MaxChannel - 1) As String
    Public dev_recaudio(MaxChannel - 1) As String
    Public dev_enable(MaxChannel - 1) As String
    Public dev_ptz(MaxChannel - 1) As String
    Public dev_modelid(MaxChannel - 1) As String
    ''' <summary>
    ''' The snapshot buffer is dev_width times dev_height times 4 bytes. With either value at zero
    ''' the buffer is empty, the snapshot step throws, and the alarm mail is abandoned with False.
    ''' </summary>
    Public dev_width(MaxChannel - 1) As Integer
    Public dev_height(MaxChannel - 1) As Integer
    Public dev_dinum(MaxChannel - 1) As Integer
    Public dev_donum(MaxChannel - 1) As Integer
    Public dev_distatus(MaxChannel - 1) As Integer
    Public dev_dostatus(MaxChannel - 1) As Integer

    Public dev_rm(MaxChannel - 1) As String
    Public dev_sense(MaxChannel - 1) As String
    Public dev_color(MaxChannel - 1) As String
    Public dev_mask(MaxChannel - 1) As String
    Public dev_recfile(MaxChannel - 1) As String
    Public dev_oldrecfile(MaxChannel - 1) As String
    Public dev_emap(MaxChannel - 1) As String
    Public dev_retry(MaxChannel - 1) As Integer
    Public dev_schrm(MaxChannel - 1) As Integer
    Public dev_onrec(MaxChannel - 1) As Boolean
    ''' <summary>
    ''' The second dimension runs 0 to 768, so each channel has 769 Boolean cells.
    ''' </summary>
    Public dev_MaskAreaData(MaxChannel - 1, 768) As Boolean

    ''' <summary>
    ''' The dev1_ arrays repeat the string configuration fields of the dev_ set, one for one,
    ''' without runtime fields such as dev_width or dev_onrec.
    ''' </summary>
    Public dev1_name(MaxChannel - 1) As String
    Public dev1_acc(MaxChannel - 1) As String
    Public dev1_pwd(MaxChannel - 1) As String
    Public dev1_ip(MaxChannel - 1) As String
    Public dev1_port(MaxChannel - 1) As String
    Public dev1_rtsp(MaxChannel - 1) As String
    Public dev1_stype(MaxChannel - 1) As String
    Public dev1_stream(MaxChannel - 1) As String
    Public dev1_audio(MaxChannel - 1) As String
    Public dev1_recaudio(MaxChannel - 1) As String
    Public dev1_ptz(MaxChannel - 1) As String
    Public dev1_modelid(MaxChannel - 1) As String
    Public dev1_enable(MaxChannel - 1) As String

    Public dev1_rm(MaxChannel - 1) As String
    Public dev1_sense(MaxChannel - 1) As String
    Public dev1_color(MaxChannel - 1) As String
    Public dev1_mask(MaxChannel - 1) As String
    ''' <summary>
    ''' GL uses this as the column name for the translation. If it names no column of a string
    ''' table, GL returns its default.
    ''' </summary>
    Public syslang As String
    Public LoginID As String
    Public LoginPWD As String
    Public LoginUser As String
    Public LoginUAF As String
    Public ConfigSave As Boolean

    Public EmailSec As Integer

    ''' <summary>
    ''' Folder holding Alarm.ini and the product's .ini, .smt and .log files; callers join it to
    ''' file names with a backslash.
    ''' </summary>
    Public DBPath As String
    Public EMAPIndex As Integer
    Public CamDirect As Integer
    Public SetMode As Integer
    Public CaptionMode As Integer
    Public RetryCount As Integer
    Public gWD As Boolean
    Public nowChan As Integer
    Public nowSplit As Integer
    Public nowIndex As Integer
    Public PBSnapshotFile As String
    Public SnapshotPath As String
    Public frmMainLogin As Boolean
    Public imgPath As String
    Public RecFlag As String
    Public UCam(MaxChannel - 1) As Boolean
    ''' <summary>
    ''' 192 characters (8 times 24), all "F".
    ''' </summary>
    Public FStr As String = Space(8 * 24).Replace(" ", "F")
    ''' <summary>
    ''' GL expects one table per string symbol here, with the translations in row 0 and one column
    ''' per language.
    ''' </summary>
    Public myDS As New DataSet()
    '-------------------------------------------------------------
    'API from WatchDog
    '-------------------------------------------------------------
    Public Declare Function StartWD Lib "WD.dll" () As Integer
    Public Declare Function SendMsg Lib "WD.dll" (ByVal PathName As String) As Integer
    Public Declare Function StopWD Lib "WD.dll" () As Integer
    Public Declare Function CloseWD Lib "WD.dll" () As Integer
    '-------------------------------------------------------------
    ' 檢查是否有特定程式已執行
    '-------------------------------------------------------------
    Public Function FindProc(ByVal Ename As String) As Boolean
        Dim found As Boolean = False
        Dim proc As Process
        ' Takes one snapshot of the process list. Ename is matched with Like against the
        ' lower-cased name, so * and ? act as wildcards, and under Option Compare Binary a pattern
        ' with capitals never matches. For example, FindProc("wd*") is True while a process named
        ' WD runs.
        Dim AllProcess As Process() = Process.GetProcesses()
        Dim i As Integer
        For i = 0 To AllProcess.Length - 1
            proc = AllProcess(i)
            ' Mono reads a name only when asked: a process that ended since the list was taken throws.
            Try
                If LCase(proc.ProcessName) Like Ename Then
                    found = True
                    Exit For
                End If
            Catch ex As InvalidOperationException
            End Try
        Next
        Return found
    End Function
    ''' <summary>
    ''' Returns the symbol's text in the current language, or df in three cases: no tables are
    ''' loaded, the symbol's table has no rows, or reading row 0 under syslang throws (an unknown
    ''' column or a DBNull cell). For example, GL("IDS_SMTP_TIME", "Time:") gives "Time:" before any
    ''' table is loaded.
    ''' </summary>
    Function GL(ByVal symble As String, ByVal df As String) As String
        If myDS.Tables.Count > 0 Then
            If myDS.Tables(symble).Rows.Count > 0 Then
                Try
                    GL = myDS.Tables(symble).Rows(0)(syslang)
                Catch ex As Exception
                    GL = df
                End Try
            Else
                GL = df
            End If
        Else
            GL = df
        End If
    End Function
    ''' <summary>
    ''' With True, launches WD.exe from the startup folder and waits 300 ms before calling StartWD.
    ''' It then sends WD.dll the full path of this application's executable, and gWD records that
    ''' StartWD returned without throwing. With False, CloseWD runs only while gWD is set, so a
    ''' repeated False call does nothing.
    ''' </summary>
    Public Sub CallWatchDog(ByVal wdflag As Boolean)
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "/WD.exe") Then
            Dim strPath As String
            Dim strPath1 As String
            If wdflag = True Then
                Process.Start(Application.StartupPath & "\WD.exe")
                Threading.Thread.Sleep(300)
                ' If a DLL call throws, gWD keeps its previous value and the error is dropped.
                Try
                    StartWD()
                    gWD = True
                    strPath = Application.StartupPath & "\" & Application.ProductName & ".exe"
                    strPath1 = strPath
                    SendMsg(strPath1)
                Catch ex As Exception
                End Try
            Else
                If gWD = True Then
                    CloseWD()
                    gWD = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reverses EnCrypt by reading the input as pairs of hex digits, one pair per character, and
    ''' shifting each code back by its 1-based position. The odd-length test uses the decoded
    ''' length, as EnCrypt does on the plain text, with opposite signs. Any error, such as a pair
    ''' that is not hex, returns the input unchanged through L0.
    ''' </summary>
    Public Function DeCrypt(ByVal strWord As String) As String
        On Error GoTo L0

        '以2個字元做一個加密單位，
        '偶數的第一個字元是負數，第二個是正數，
        '奇數的第一個字元是正數，第二個是負數

        Dim i, Step1, L As Integer
        Dim strCh As String, Result As String = ""
        Dim IsOddNumber As Boolean

        '求字串長度
        L = Len(strWord)

        If L > 0 Then
            '檢驗字串長度能否被4整除
            If (L / 2) Mod 2 = 1 Then
                IsOddNumber = True
            Else
                IsOddNumber = False
            End If

            For i = 1 To Len(strWord) / 2
                If IsOddNumber Then
                    If (i Mod 2) = 1 Then
                        Step1 = -1 * i
                    Else
                        Step1 = i
                    End If
                Else
                    If (i Mod 2) = 1 Then
                        Step1 = i
                    Else
                        Step1 = -1 * i
                    End If
                End If

                ' Example: "4044" decodes to a length of 2. Pair 1 is &H40 = 64, plus 1 gives 65
                ' ("A"); pair 2 is &H44 = 68, minus 2 gives 66 ("B"); the result is "AB".
                strCh = Mid(strWord, (i - 1) * 2 + 1, 2)
                Result = Result & Chr(CInt("&H" & strCh) + Step1)
            Next i
        End If

        DeCrypt = Result
        Exit Function
L0:
        DeCrypt = strWord
    End Function

    ''' <summary>
    ''' Writes each character as two hex digits of its code shifted by its 1-based position i. For
    ''' an even-length text, odd positions subtract i and even positions add i; for an odd-length
    ''' text the signs swap. The output is twice as long as the input, and DeCrypt undoes it.
    ''' </summary>
    Public Function EnCrypt(ByVal strWord As String) As String
        '偶數的第一個字元是負數，第二個是正數，
        '奇數的第一個字元是正數，第二個是負數

        Dim i, Step1, L As Integer
        Dim strCh As String, Result As String = ""
        Dim IsOddNumber As Boolean

        '求字串長度
        L = Len(strWord)

        If L > 0 Then
            If (L Mod 2) = 1 Then
                IsOddNumber = True
            Else
                IsOddNumber = False
            End If

            For i = 1 To Len(strWord)
                If IsOddNumber Then
                    If (i Mod 2) = 1 Then
                        Step1 = i
                    Else
                        Step1 = -1 * i
                    End If
                Else
                    If (i Mod 2) = 1 Then
                        Step1 = -1 * i
                    Else
                        Step1 = i
                    End If
                End If

                ' Asc reads only the first character of the remainder that Mid returns. Example:
                ' for "AB", "A" is 65 minus 1 = 64, written "40", and "B" is 66 plus 2 = 68,
                ' written "44", giving "4044".
                strCh = Hex(Asc(Mid(strWord, i)) + Step1)
                ' A shifted code below 16 gets a leading zero, so each character stays two digits
                ' wide and DeCrypt can split the pairs.
                If (Len(strCh) < 2) Then
                    strCh = "0" & strCh
                End If
                Result = Result & strCh
            Next i
        End If
        EnCrypt = Result
    End Function

    ''' <summary>
    ''' Accepts a dotted quad whose four parts are numeric, at most three characters long and at
    ''' most 255. Otherwise it accepts any host that DNS resolves to an IPv4 address. Exit Function
    ''' returns the function's own still-False result, not IsIP, so a part such as 300 gives False
    ''' with no DNS lookup.
    ''' </summary>
    Public Function IsIPAddress(ByVal HOST As String) As Boolean
        Dim IsIP As Boolean = False
        Dim temp1 As String()
        Dim i As Integer
        temp1 = Split(HOST, ".")
        If UBound(temp1) = 3 Then
            IsIP = True
            For i = 0 To UBound(temp1)
                If Not IsNumeric(temp1(i)) Then
                    IsIP = False
                    Exit For
                End If
            Next
            If IsIP = True Then
                For i = 0 To UBound(temp1)
                    If Len(temp1(i)) > 3 Then
                        Exit Function
                    ElseIf CInt(temp1(i)) > 255 Then
                        Exit Function
                    End If
                Next
                IsIP = True
            ElseIf TransFormDNS(HOST) Then
                IsIP = True
            End If
        ElseIf TransFormDNS(HOST) Then
            IsIP = True
        End If
        Return IsIP
    End Function
    ''' <summary>
    ''' True only when the host resolves and its first listed address is a dotted IPv4 string that
    ''' gIsIP accepts. An IPv6 first address, a failed lookup or an empty address list, whose
    ''' GetValue(0) throws, all give False.
    ''' </summary>
    Public Function TransFormDNS(ByVal HOST As String) As Boolean
        Dim IsDNS As Boolean = False
        Dim strResolvedIP As String
        Try
            strResolvedIP = System.Net.Dns.GetHostEntry(HOST).AddressList.GetValue(0).ToString

            If gIsIP(strResolvedIP) Then
                IsDNS = True
            Else
                IsDNS = False
            End If
        Catch ex As Exception
            IsDNS = False
        End Try
        Return IsDNS
    End Function
    ''' <summary>
    ''' Needs exactly four dot-separated parts, each numeric and not above 255. Unlike IsIPAddress,
    ''' it does no DNS lookup and no length check.
    ''' </summary>
    Public Function gIsIP(ByVal IPAddress As String) As Boolean
        Dim flag As Boolean = True
        Dim IP As String()
        Dim i As Integer
        IP = Split(IPAddress, ".")
        If UBound(IP) = 3 Then
            For i = 0 To UBound(IP)
                If Not IsNumeric(IP(i)) Then '是否是數字
                    flag = False
                    Exit For
                End If
                If CInt(IP(i)) > 255 Then
                    flag = False
                    Exit For
                End If
            Next
        Else
            flag = False
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Alarms with chID 2 or less skip the rule file and mail at once. Higher chIDs read Alarm.ini,
    ''' where Count gives the number of AlarmN sections. The first section whose CamIndex equals
    ''' CamID and whose Cond enables this chID decides the outcome. The result is the mail result,
    ''' or False when nothing matches or Send is not "1".
    ''' </summary>
    Public Function EventTrigger(ByVal CamID As Integer, ByVal chID As Integer, Optional ByVal strDescription As String = "") As Boolean
        Dim cid As Integer
        Dim mcond As String
        Dim damode As Boolean
        Dim collectIni As String
        Dim szT As String
        Dim i As Integer
        If chID <= 2 Then
            Return SendSMTP_MessageOnly(CamID, chID, strDescription)
            Exit Function
        End If
        collectIni = DBPath & "\Alarm.ini"
        Try
            ' A missing or non-numeric Count makes the conversion throw, which is treated as no
            ' rules.
            cid = IniFile.ReadIni(collectIni, "Alarm", "Count")
        Catch ex As Exception
            cid = 0
        End Try
        If cid > 0 Then
            damode = False
            '在Alarm.ini中依事先約定好的CamID及stop名稱做比對
            For i = 0 To cid - 1
                If CInt(IniFile.ReadIni(collectIni, "Alarm" & i, "CamIndex")) = CamID Then
                    mcond = IniFile.ReadIni(collectIni, "Alarm" & i, "Cond")
                    '依照Cam目前所停止的功能項目，比對Alarm.ini中的條件設定
                    If Mid(mcond, 1, 1) = "1" And chID = 5 Then damode = True
                    If Mid(mcond, 3, 1) = "1" And chID = 3 Then damode = True
                    If damode = True Then
                        ' Send "1" mails the alarm with this section's Remark appended to the
                        ' body.
                        If IniFile.ReadIni(collectIni, "Alarm" & i, "Send") = "1" Then
                            Dim rmk As String = IniFile.ReadIni(collectIni, "Alarm" & i, "Remark")
                            EventTrigger = SendSMTP_MessageOnly(CamID, chID, strDescription, rmk)
                        End If
                        szT = IniFile.ReadIni(collectIni, "Alarm" & i, "Notify")
                        ' Notify names a sound file in the media folder. Audio.Play starts it in
                        ' the background after the mail attempt has finished.
                        If szT <> "" Then My.Computer.Audio.Play(Application.StartupPath & "\media\" & szT)
                        ' A camera can have a rule per condition, so a rule for another condition does
                        ' not end the search.
                        Exit For
                    End If
                End If
            Next
        Else
            EventTrigger = False
        End If
    End Function

    ''' <summary>
    ''' Fetches URL and returns the body as text, or Nothing on any failure. PreAuthenticate sends
    ''' the credentials with the first request. A non-empty proxy routes the request through that
    ''' proxy, and the True argument bypasses it for local addresses.
    ''' </summary>
    Public Function GetWebPage(ByVal URL As String, ByVal UserName As String, ByVal Password As String, Optional ByVal proxy As String = "") As String
        Dim strResult As String = ""
        Dim request As WebRequest = WebRequest.Create(URL)
        request.PreAuthenticate = True
        Dim networkCredential As NetworkCredential = New NetworkCredential(UserName, Password)
        request.Credentials = networkCredential
        Select Case proxy
            Case Is <> ""
                Dim myProxy As WebProxy = New WebProxy(proxy, True)
                request.Proxy = myProxy
        End Select
        Try
            Dim myWebResponse As WebResponse
            Dim reader As StreamReader

            ' Waiting for the response is limited to 3 seconds, and the body is decoded with
            ' Encoding.Default.
            request.Timeout = 3000
            myWebResponse = request.GetResponse()
            Dim receiveStream As Stream = myWebResponse.GetResponseStream()
            Dim encode As Encoding = System.Text.Encoding.Default
            reader = New StreamReader(receiveStream, encode)

            strResult = reader.ReadToEnd
            ' Closing the response also closes the stream that the reader wraps.
            myWebResponse.Close()

        Catch webex As WebException
            strResult = Nothing
        Catch ex As Exception
            strResult = Nothing
        End Try

        If Err.Number <> 0 Then strResult = Nothing

        request = Nothing
        Return strResult
    End Function

    ''' <summary>
    ''' Scales by the smaller of the width and height ratios so the result fits inside size; with
    ''' preserveAspectRatio False it stretches to size exactly. Example: 1280x720 into 320x240 gives
    ''' ratios 0.25 and 0.333, so the scale is 0.25 and the result is 320x180. The caller owns the
    ''' new Bitmap; the source image is not disposed here.
    ''' </summary>
    Public Function ResizeImage(ByVal image As Image, ByVal size As Size, Optional ByVal preserveAspectRatio As Boolean = True) As Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim originalWidth As Integer = image.Width
        Dim originalHeight As Integer = image.Height
        Dim percentWidth As Single = CSng(size.Width) / CSng(originalWidth)
        Dim percentHeight As Single = CSng(size.Height) / CSng(originalHeight)
        Dim percent As Single = IIf(percentHeight < percentWidth, percentHeight, percentWidth)

        If preserveAspectRatio Then
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = size.Width
            newHeight = size.Height
        End If

        Dim newImage As Image = New Bitmap(newWidth, newHeight)
        Using graphicsHandle As Graphics = Graphics.FromImage(newImage)

            ''''------I add these code to change the resize quality---------
            graphicsHandle.InterpolationMode _
                  = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            ' Drawing at 0,0 with exactly newWidth by newHeight fills the whole bitmap, so no
            ' margin is added.
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)

        End Using
        Return newImage
    End Function

    ''' <summary>
    ''' Builds and sends one alarm mail and returns True only when SmtpClient.Send completes. It
    ''' returns False at once when no network is available or the .smt file lacks the server, port,
    ''' sender or recipient. The subject's host name comes from the product .ini, and the stored
    ''' password must have been written with EnCrypt.
    ''' </summary>
    Public Function SendSMTP_MessageOnly(ByVal CamID As Integer, ByVal chID As Integer, Optional ByVal strDescription As String = "", Optional ByVal szDesc2 As String = "") As Boolean
        Dim szT As String
        Dim collectIni As String
        Dim AttachN As Integer
        Dim bRet As Boolean = False
        Dim UserID As String
        Dim strPWD As String
        Dim subj As String
        Dim ServerName As String
        Dim strTO As String
        Dim strFROM As String
        Dim strCC As String
        Dim Port As String
        Dim SSL As Boolean
        Dim mms As System.Drawing.Image
        Dim resimage As System.Drawing.Image
        Dim mms2 As String

        If Not My.Computer.Network.IsAvailable Then Exit Function

        collectIni = DBPath & "\" & Application.ProductName & ".ini"
        szT = IniFile.ReadIni(collectIni, "Host", "Name")
        collectIni = DBPath & "\" & Application.ProductName & ".smt"
        Port = IniFile.ReadIni(collectIni, "URL", "Port")
        ServerName = IniFile.ReadIni(collectIni, "URL", "Server")
        strFROM = IniFile.ReadIni(collectIni, "URL", "Send")
        strTO = IniFile.ReadIni(collectIni, "URL", "Recv")
        strCC = IniFile.ReadIni(collectIni, "URL", "CC")
        If IniFile.ReadIni(collectIni, "URL", "SSL") = "1" Then
            SSL = True
        Else
            SSL = False
        End If

        If ServerName = "" Or Port = "" Or strFROM = "" Or strTO = "" Then Exit Function
        Try
            ' Attach is the number of snapshots for a chID 5 mail, capped at 3. An unreadable
            ' value means 1, and zero or less attaches none.
            AttachN = IniFile.ReadIni(collectIni, "DAT", "Attach")
        Catch ex As Exception
            AttachN = 1
        End Try
        If AttachN > 3 Then AttachN = 3
        UserID = IniFile.ReadIni(collectIni, "DAT", "UserID")
        strPWD = DeCrypt(IniFile.ReadIni(collectIni, "DAT", "Password"))
        subj = IniFile.ReadIni(collectIni, "TXT", "Subject")
        Dim strBody As String = ""
        If chID > 2 Then
            ' Camera alarms (chID above 2) add the 1-based camera number, IP and port, so CamID 0
            ' is shown as camera 1.
            strBody = GL("IDS_COM_UI_CAMERA", "Camera") & ":" & CamID + 1 & vbCrLf & "IP:" & dev_ip(CamID) & " " & GL("IDS_SMTP_PORT", "Port:") & dev_port(CamID) & vbCrLf
            strBody = strBody & GL("IDS_SMTP_TIME", "Time:") & Format(Now, "yyyy/MM/dd hh:mm:ss") & vbCrLf & GL("IDS_SMTP_EVENT", "Event:") & strDescription
        Else
            strBody = GL("IDS_SMTP_TIME", "Time:") & Format(Now, "yyyy/MM/dd hh:mm:ss") & vbCrLf & GL("IDS_SMTP_EVENT", "Event:") & strDescription
        End If
        If szDesc2 <> "" Then
            strBody = strBody & vbCrLf & GL("IDS_SMTP_REMARK", "Remark:") & szDesc2
        End If
        Try
            Dim msg As New System.Net.Mail.MailMessage()
            Dim i As Integer
            Dim mNum As Integer
            Dim MMSMemSize As Integer
            Dim MMSFile As String
            Dim MMSSwapData() As Byte
            If chID = 5 Then
                ' Each pass calls VGetSnapShot again and attaches its own file.
                For i = 1 To AttachN
                    ' At 4 bytes per pixel, a 640x480 channel gets 1,228,800 bytes.
                    ' Image.FromStream then decodes the filled buffer, which must hold an image
                    ' format it recognizes.
                    MMSMemSize = dev_width(CamID) * dev_height(CamID) * 4
                    ReDim MMSSwapData(MMSMemSize - 1)
                    mNum = VGetSnapShot(CamID, VarPtr(MMSSwapData(0)), MMSMemSize)
                    If mNum Then
                        MMSFile = My.Computer.FileSystem.GetTempFileName()
                        mms = System.Drawing.Image.FromStream(New System.IO.MemoryStream(MMSSwapData))
                        resimage = ResizeImage(mms, New System.Drawing.Size(320, 240), True)
                        ' The .jpg path is derived from a new temp file name; the empty .tmp file
                        ' itself stays on disk.
                        mms2 = MMSFile.Replace(".tmp", ".jpg")
                        resimage.Save(mms2)
                        msg.Attachments.Add(New System.Net.Mail.Attachment(mms2))
                    End If
                Next
            End If

            If strFROM <> "" Then msg.From = New System.Net.Mail.MailAddress(strFROM)
            If strTO <> "" Then msg.To.Add(strTO)
            If strCC <> "" Then msg.CC.Add(strCC)
            If subj <> "" Then
                ' The subject always starts with the bracketed host name, falling back to "Alarm
                ' Event Notify" when no subject is set.
                msg.Subject = "[" & szT & "] " & subj
            Else
                msg.Subject = "[" & szT & "] Alarm Event Notify"
            End If
            msg.BodyEncoding = System.Text.Encoding.UTF8
            msg.Body = strBody

            If ServerName <> "" Then
                Dim objMail As SmtpClient = New SmtpClient(ServerName)
                If Port = "" Then Port = "25"
                ' Port is a string converted on assignment. A non-numeric value throws into the
                ' outer Catch, leaving the result False.
                objMail.Port = Port
                objMail.EnableSsl = SSL
                ' Credentials are set only when both user and password are non-empty; otherwise
                ' the client sends without authentication.
                If UserID <> "" And strPWD <> "" Then
                    objMail.Credentials = New System.Net.NetworkCredential(UserID, strPWD)
                End If

                Try
                    ' The send is limited to 10 seconds; a timeout or a server rejection gives
                    ' False.
                    objMail.Timeout = 10 * 1000
                    objMail.Send(msg)
                    bRet = True
                Catch ex As Exception
                    bRet = False
                End Try
            End If
        Catch ex As Exception
        End Try
        ' A failure while building the message, such as snapshot decoding or address parsing, also
        ' returns False.
        Return bRet
    End Function
    ''' <summary>
    ''' Appends one line to the product .log in DBPath: a 24-hour timestamp, then Form.Proc, then
    ''' the exception message. The file is created if it is missing.
    ''' </summary>
    Public Sub LogMessage(ByVal FormName As String, ByVal ProcName As String, ByVal ex As Exception)
        My.Computer.FileSystem.WriteAllText(DBPath & "\" & Application.ProductName & ".log", Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & FormName & "." & ProcName & ": " & ex.Message & vbCrLf, True)
    End Sub
End Module
