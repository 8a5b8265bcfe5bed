' Picks a recording folder that still has free disk space, builds recording file names for each
' camera and day inside it, and loads the main form's translated tooltips and captions.
' GetRecFilename calls GetOnePath, which checks the configured locations in order. For each one it
' compares the free megabytes from vbGetAvailableMBytes with that location's own reserve. When no
' location has room, it either sets RecycleNow and falls back to the first location, or shows one
' warning per full period and, if recording is on, ends recording on every configured channel.
' State is shared through form-level fields such as gLocPath, gSafeDiskSpace, RecycleNow,
' gbStorageFullMsgShow, RecFlag and RecordPath.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns free space in megabytes for the volume holding sPath. An empty path, or any
    ''' exception from the drive lookup, gives 0, so callers treat an unreadable location as full.
    ''' </summary>
    Public Function vbGetAvailableMBytes(ByVal sPath As String) As Long
        Dim mDriveLetter As String
        Dim mVolumeAvailableSpace As Long

        If sPath = "" Then
            vbGetAvailableMBytes = 0
            Exit Function
        End If
        Try
            ' Keeps everything up to and including the first colon, e.g. "D:\Rec" gives "D:"; a
            ' path without one (Mono) names its own volume.
            mDriveLetter = Mid$(sPath, 1, InStr(sPath, ":"))
            If mDriveLetter = "" Then mDriveLetter = sPath

            Dim DI As IO.DriveInfo = My.Computer.FileSystem.GetDriveInfo(mDriveLetter)
            Dim drivespace As Long = DI.TotalFreeSpace
            ' The division gives a Double, which is rounded when stored in the Long. For example,
            ' 1,572,864 free bytes is 1.5 MB and is stored as 2.
            mVolumeAvailableSpace = DI.TotalFreeSpace / 1024 / 1024
            vbGetAvailableMBytes = mVolumeAvailableSpace
        Catch ex As Exception
            vbGetAvailableMBytes = 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the first configured location whose free space is above its reserve, or the first
    ''' location when recycling is enabled, or an empty string. It also updates RecycleNow and the
    ''' storage-full warning state.
    ''' </summary>
    Public Function GetOnePath() As String
        If gLocCount > 0 Then
            Dim avaiableSpace As Boolean = False
            Dim lngL As Integer
            ' The order of locations sets their priority. A location counts only when its free
            ' megabytes are strictly greater than its own gSafeDiskSpace entry, so free space
            ' equal to the reserve counts as full.
            For lngL = 0 To gLocCount - 1
                If vbGetAvailableMBytes((gLocPath(lngL))) > gSafeDiskSpace(lngL) Then
                    avaiableSpace = True
                    Exit For
                End If
            Next
            If avaiableSpace Then
                ' Exit For leaves lngL on the matching index. If the loop ran to the end, lngL
                ' would equal gLocCount.
                GetOnePath = gLocPath(lngL)
                ' Clearing the flag here lets the full-storage warning appear again the next time
                ' every location runs out of space.
                gbStorageFullMsgShow = False
            Else
                If gRecycle = True Then
                    ' In recycle mode the first location is returned even though it is full.
                    ' RecycleNow is set so other code can see that space must be reclaimed.
                    RecycleNow = True
                    GetOnePath = gLocPath(0)
                Else
                    RecycleNow = False
                    ' The message box appears only once until some location has room again, but
                    ' the stop logic below runs on every call while RecFlag is "Rec".
                    If gbStorageFullMsgShow = False Then
                        gbStorageFullMsgShow = True
                        MsgBox(GL("IDS_MAIN_UI_RECYCLEFULL", "Storage Full!"), MsgBoxStyle.Critical)
                    End If
                    GetOnePath = ""
                    If RecFlag = "Rec" Then
                        RecFlag = ""
                        labRec.Text = ""
                        For i As Integer = 0 To MaxChannel - 1
                            ' Only channels marked enabled and given an IP address are stopped,
                            ' which matches the channels that can be recording.
                            If dev_enable(i) = "1" And dev_ip(i) <> "" Then
                                VEndRecord(i)
                            End If
                        Next
                        ' Bit 1 of LoginUAF grants recording and bit 2 grants scheduling. For
                        ' example, LoginUAF = 2 re-enables only the schedule button.
                        cmdRec.Enabled = True And IIf((LoginUAF And 1) = 1, True, False)
                        cmdRec.Image = Image.FromFile(imgPath & "n_r3_c14.bmp")

                        cmdSCH.Enabled = True And IIf((LoginUAF And 2) = 2, True, False)
                        cmdSCH.Image = Image.FromFile(imgPath & "n_r3_c15.bmp")

                        ' Only the "admin" login gets the close button back.
                        If LoginID = "admin" Then
                            cmdClose.Enabled = True
                        Else
                            cmdClose.Enabled = False
                        End If
                    End If
                End If
            End If

        Else
            GetOnePath = ""
        End If
    End Function
    ''' <summary>
    ''' Builds RecordPath\CamNN\yyyyMMdd\yyyyMMddHHmmssNN.avi, where NN is the zero-based camid plus
    ''' one, padded to two digits. For example, camid 4 gives Cam05 and a name ending in 05.avi.
    ''' </summary>
    Public Function GetRecFilename(ByVal camid As Integer) As String
        Dim fname As String = ""
        ' RecordPath is a shared field, so each call also updates the folder the rest of the form
        ' sees.
        RecordPath = GetOnePath()
        If RecordPath <> "" Then
            Try
                ' Each folder level is created only when it does not already exist. If creation
                ' fails, the exception is swallowed and fname stays empty.
                If Not My.Computer.FileSystem.DirectoryExists(RecordPath) Then
                    My.Computer.FileSystem.CreateDirectory(RecordPath)
                End If
                If Not My.Computer.FileSystem.DirectoryExists(RecordPath & "\Cam" & Format(camid + 1, "00")) Then
                    My.Computer.FileSystem.CreateDirectory(RecordPath & "\Cam" & Format(camid + 1, "00"))
                End If
                If Not My.Computer.FileSystem.DirectoryExists(RecordPath & "\Cam" & Format(camid + 1, "00") & "\" & Format(Now(), "yyyyMMdd")) Then
                    My.Computer.FileSystem.CreateDirectory(RecordPath & "\Cam" & Format(camid + 1, "00") & "\" & Format(Now(), "yyyyMMdd"))
                End If
                fname = RecordPath & "\Cam" & Format(camid + 1, "00") & "\" & Format(Now(), "yyyyMMdd") & "\" & Format(Now(), "yyyyMMddHHmmss") & Format(camid + 1, "00") & ".avi"

            Catch ex As Exception

            End Try
        End If
        ' An empty string means no usable location was found or the folders could not be created.
        Return fname
    End Function
    ''' <summary>
    ''' Sets tooltips and captions from GL lookups. Each lookup takes a string key and the English
    ''' text as its second argument.
    ''' </summary>
    Public Sub LoadLanguageString()
        ToolTip1.SetToolTip(cmdExit, GL("IDS_MAIN_UI_EXIT", "Exit"))
        ToolTip1.SetToolTip(Split01, GL("IDS_MAIN_UI_SPLIT1", "1 Camera View"))
        ToolTip1.SetToolTip(Split04, GL("IDS_MAIN_UI_SPLIT4", "4 Camera View"))
        ToolTip1.SetToolTip(Split06, GL("IDS_MAIN_UI_SPLIT6", "6 Camera View"))
        ToolTip1.SetToolTip(Split08, GL("IDS_MAIN_UI_SPLIT8", "8 Camera View"))
        ToolTip1.SetToolTip(Split09, GL("IDS_MAIN_UI_SPLIT9", "9 Camera View"))
        ToolTip1.SetToolTip(Split10, GL("IDS_MAIN_UI_SPLIT10", "10 Camera View"))
        ToolTip1.SetToolTip(Split13, GL("IDS_MAIN_UI_SPLIT13", "13 Camera View"))
        ToolTip1.SetToolTip(Split16, GL("IDS_MAIN_UI_SPLIT16", "16 Camera Viewit"))
        ToolTip1.SetToolTip(Split32, GL("IDS_MAIN_UI_SPLIT32", "32 Camera View"))
        ToolTip1.SetToolTip(Split64, GL("IDS_MAIN_UI_SPLIT64", "64 Camera View"))
        ToolTip1.SetToolTip(cmdFullScreen, GL("IDS_MAIN_UI_FULLSCREEN", "Full Screen"))
        ToolTip1.SetToolTip(cmdScan, GL("IDS_MAIN_UI_CAMERASCAN", "Camera Scan"))
        ToolTip1.SetToolTip(cmdSnap, GL("IDS_MAIN_UI_SNAPSHOT", "Snapshot"))
        ToolTip1.SetToolTip(cmdEMap, GL("IDS_MAIN_UI_EMAP", "EMAP"))
        ToolTip1.SetToolTip(cmdConfig, GL("IDS_MAIN_UI_CONFIG", "Configuration"))
        ToolTip1.SetToolTip(cmdPlayBack, GL("IDS_MAIN_UI_PLAYBACK", "Playback"))
        ToolTip1.SetToolTip(cmdRec, GL("IDS_MAIN_UI_RECORD", "Recording"))
        ToolTip1.SetToolTip(cmdSCH, GL("IDS_MAIN_UI_SCHEDULE", "Schedule"))

        ToolTip1.SetToolTip(PTZLeft, GL("IDS_COM_UI_PTZLEFT", "Left"))
        ToolTip1.SetToolTip(PTZRight, GL("IDS_COM_UI_PTZRIGHT", "Right"))
        ToolTip1.SetToolTip(PTZHome, GL("IDS_COM_UI_PTZHOME", "Home"))
        ToolTip1.SetToolTip(PTZUP, GL("IDS_COM_UI_PTZUP", "Up"))
        ToolTip1.SetToolTip(PTZDown, GL("IDS_COM_UI_PTZDOWN", "Down"))
        ToolTip1.SetToolTip(PTZLeftUp, GL("IDS_COM_UI_PTZLeftUp", "Upper left"))
        ToolTip1.SetToolTip(PTZRightUp, GL("IDS_COM_UI_PTZRightUp", "Upper right"))
        ToolTip1.SetToolTip(PTZLeftDown, GL("IDS_COM_UI_PTZLeftDown", "Lower left"))
        ToolTip1.SetToolTip(PTZRightDown, GL("IDS_COM_UI_PTZRightDown", "Lower right"))
        ToolTip1.SetToolTip(PTZSpeed, GL("IDS_COM_UI_PTZSpeed", "Speed"))
        ToolTip1.SetToolTip(TrackSpeedBar, GL("IDS_COM_UI_PTZPANSPEED", "Pan Speed"))

        ToolTip1.SetToolTip(PTZPresetGo, GL("IDS_COM_UI_PTZPresetGo", "Move to"))
        ToolTip1.SetToolTip(PTZPresetSet, GL("IDS_COM_UI_PTZPresetSet", "Set preset"))
        ToolTip1.SetToolTip(PTZZoomOut, GL("IDS_COM_UI_PTZWIDE", "Zoom Out"))
        ToolTip1.SetToolTip(PTZZoom, GL("IDS_COM_UI_PTZZoom", "Zoom"))
        ToolTip1.SetToolTip(PTZZoomIn, GL("IDS_COM_UI_PTZTELE", "Zoom In"))
        ToolTip1.SetToolTip(PTZIrisCLOSE, GL("IDS_COM_UI_PTZIRISCLOSE", "Iris Close"))
        ToolTip1.SetToolTip(PTZIrisAUTO, GL("IDS_COM_UI_PTZIRISAUTO", "Iris Auto"))
        ToolTip1.SetToolTip(PTZIrisOPEN, GL("IDS_COM_UI_PTZIRISOPEN", "Iris Open"))
        ToolTip1.SetToolTip(PTZPatrolGo, GL("IDS_COM_UI_PTZPatrolGo", "Go"))
        ToolTip1.SetToolTip(PTZPatrol, GL("IDS_COM_UI_PTZPatrol", "Patrol"))
        ToolTip1.SetToolTip(PTZPatrolStop, GL("IDS_COM_UI_PTZPatrolStop", "Stop"))

        ' These buttons get their Text set directly instead of a tooltip. cmdClose uses the same
        ' key as the exit tooltip.
        cmdLogout.Text = GL("IDS_MAIN_UI_LOGOUT", "Logout")
        cmdMinimized.Text = GL("IDS_MAIN_UI_MINMIZED", "Minimized")
        cmdClose.Text = GL("IDS_MAIN_UI_EXIT", "Exit")

        ' These menu items belong to the EMAP camera context menu. "Add Camera" gets "..."
        ' appended after the lookup.
        BackgroudToolStripMenuItem.Text = GL("EMAP_BACKGROUND", "Background")
        AddCameraToolStripMenuItem.Text = GL("EMAP_ADD_CAMERA", "Add Camera") & "..."
        SettingCameraToolStripMenuItem.Text = GL("EMAP_CAMERA_SETTING", "Camera Setting")
        RemoveCameraToolStripMenuItem.Text = GL("EMAP_REMOVE_CAMERA", "Remove Camera")
        MoveCameraToolStripMenuItem.Text = GL("EMAP_MOVE_TO", "Move to ...")
        ShowImageToolStripMenuItem.Text = GL("EMAP_LIVE_VIEW", "Live View")
    End Sub
End Class
