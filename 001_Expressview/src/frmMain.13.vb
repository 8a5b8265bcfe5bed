' Sends HTTP CGI requests to the networked camera behind a channel: reading and toggling its two
' trigger outputs, pan/tilt moves, presets, iris, zoom, patrol and pan/tilt speed. Each command
' picks a URL family from the last three characters of dev_stype ("-CS" or "IC1"), and for IC1
' also from whether dev_modelid exceeds 35. It then calls GetWebPage with the device's account and
' password and ignores any exception. The per-device arrays, indexed by focusindex or cid, are the
' shared state; dev_dostatus holds output 0 in bit value 1 and output 1 in bit value 2. Timers
' call SendMsg and Getdiskinfo on set seconds, and a background worker deletes the oldest files
' listed in the diskinfo table.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "PTZ control"
    ''' <summary>
    ''' Reads the GPIO parameter group of device cid and copies each output's high/low state into
    ''' dev_dostatus(cid). If the request throws or returns empty text, the stored bits are left
    ''' unchanged. Values other than "high" or "low" also leave the bit as it was.
    ''' </summary>
    Public Sub vGetDoStatus(ByVal cid As Integer)
        Dim s_URL As String
        Dim s_Html As String
        Try
            s_URL = "http://" & dev_ip(cid) & ":" & dev_port(cid) & "/cgi/admin/param.cgi?action=list&group=GPIO"
            s_Html = GetWebPage(s_URL, dev_acc(cid), dev_pwd(cid), "")
        Catch ex As Exception
            s_Html = ""
        End Try

        If s_Html <> "" Then
            Dim didx As Object
            Dim i As Integer
            Dim s_tmp As String
            Dim s_tmp1 As String


            ' Splits the response into lines so each "name=value" entry can be tested on its own.
            didx = Split(s_Html, ControlChars.CrLf, -1, CompareMethod.Binary)


            ' Visits segments 0 through UBound-1. For a response that ends in CrLf, the segment
            ' left out is the empty text after the final CrLf.
            For i = 0 To UBound(didx) - 1
                ' Compares the first 17 characters to the parameter name, and the value starts at
                ' character 19, past the one separator. For example, "TriggerOutStatus0=high"
                ' gives "high".
                If Mid(didx(i), 1, 17) = "TriggerOutStatus0" Then
                    s_tmp = Mid(didx(i), 19)
                    If s_tmp = "high" Then
                        ' Bit value 1 tracks output 0: Or 1 sets it, and And 254 clears it while
                        ' keeping bit value 2.
                        dev_dostatus(cid) = dev_dostatus(cid) Or 1
                    ElseIf s_tmp = "low" Then
                        dev_dostatus(cid) = dev_dostatus(cid) And 254
                    Else
                        '未知狀態
                    End If
                End If
                ' Output 1 is handled the same way with bit value 2: Or 2 sets it, and And 253
                ' clears it.
                If Mid(didx(i), 1, 17) = "TriggerOutStatus1" Then
                    s_tmp1 = Mid(didx(i), 19)
                    If s_tmp1 = "high" Then
                        dev_dostatus(cid) = dev_dostatus(cid) Or 2
                    ElseIf s_tmp1 = "low" Then
                        dev_dostatus(cid) = dev_dostatus(cid) And 253
                    Else
                        '未知狀態
                    End If
                End If

            Next


        End If


    End Sub
    ''' <summary>
    ''' Toggles trigger output 1 on the focused device, based on the cached bit rather than on a
    ''' fresh read from the device. The bit and the button icon change only when GetWebPage does not
    ''' throw, because they follow the call inside the same Try. Image 2 marks high and image 0
    ''' marks low.
    ''' </summary>
    Private Sub cmdDo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDo2.Click
        Dim s_URL As String
        Dim s_Html As String
        If nowChan <= 0 Then Exit Sub

        ' Masking with 2 can only give 0 or 2, so the two cases cover every stored status.
        Select Case dev_dostatus(focusindex) And 2
            Case 0
                Try
                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/admin/param.cgi?action=update&group=GPIO&TriggerOutStatus1=high"
                    s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    dev_dostatus(focusindex) = dev_dostatus(focusindex) Or 2
                    cmdDo2.Image = ImageList3.Images(2)
                Catch ex As Exception
                End Try

            Case 2
                Try
                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/admin/param.cgi?action=update&group=GPIO&TriggerOutStatus1=low"
                    s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    dev_dostatus(focusindex) = dev_dostatus(focusindex) And 253
                    cmdDo2.Image = ImageList3.Images(0)
                Catch ex As Exception
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Uses the selected list item as a preset number: presetmode "Go" recalls it and "Set" stores
    ''' the current position under it. The list is hidden afterwards in every case, even when no
    ''' enabled device is focused.
    ''' </summary>
    Private Sub lstPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPreset.Click
        Dim s_URL As String
        Dim s_Html As String
        Dim s_tmp As String


        If nowChan > 0 And dev_enable(focusindex) = "1" Then

            If dev_stype(focusindex).Length > 2 Then

                Select Case presetmode

                    Case "Go"
                        ' Because the length is greater than 2, the start is at least 1 and Mid
                        ' returns the last three characters. For example, a type of length 6
                        ' ending in "-CS" starts at 4 and gives "-CS".
                        s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                        If s_tmp = "-CS" Then
                            Try
                                s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?language=ie" & _
                                        "&ptzpreset=" & lstPreset.SelectedItem.ToString
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Catch ex As Exception
                            End Try

                        ElseIf s_tmp = "IC1" Then
                            Try
                                ' Models above 35 get the item number as it is. Older models get
                                ' it minus one, so item "3" sends gotoserverpresetIndex=2. CInt on
                                ' a non-numeric item throws and is swallowed by the Catch.
                                If CInt(dev_modelid(focusindex)) > 35 Then
                                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/com/ptz.cgi?gotopresetIndex=" & CInt(lstPreset.SelectedItem.ToString)
                                Else
                                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/com/ptz.cgi?gotoserverpresetIndex=" & CInt(lstPreset.SelectedItem.ToString) - 1
                                End If
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Catch ex As Exception
                            End Try
                        End If

                    Case "Set"
                        Dim s_tmp1 As String
                        s_tmp1 = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                        If s_tmp1 = "-CS" Then
                            Try
                                ' The item number is sent both as the preset index and as the name
                                ' after "P". For example, item "4" sends ptzpresetupdate=4|1|5|P4.
                                s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?language=ie" & _
                                            "&ptzpresetupdate=" & lstPreset.SelectedItem.ToString & "|1|5|P" & lstPreset.SelectedItem.ToString
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Catch ex As Exception
                            End Try
                        ElseIf s_tmp1 = "IC1" Then
                            Try
                                If CInt(dev_modelid(focusindex)) > 35 Then
                                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/com/ptzconfig.cgi?setpresetpoint=" & CInt(lstPreset.SelectedItem.ToString)
                                Else
                                    ' Older IC1 models name the preset "P" plus the item and
                                    ' number it one lower. Item 4 sends
                                    ' setserverpresetname=P4&presetNo=3.
                                    s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/com/ptzconfig.cgi?setserverpresetname=P" & CInt(lstPreset.SelectedItem.ToString) & "&presetNo=" & CInt(lstPreset.SelectedItem.ToString) - 1
                                End If
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Catch ex As Exception
                            End Try

                        End If
                End Select

            End If
        End If

        lstPreset.Visible = False
    End Sub
    ''' <summary>
    ''' The preset list also closes as soon as the pointer leaves it, so it only stays open while it
    ''' is in use.
    ''' </summary>
    Private Sub lstPreset_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPreset.MouseLeave
        lstPreset.Visible = False
    End Sub
    ''' <summary>
    ''' Turns a direction or command word into a device-specific CGI path and sends one request for
    ''' it. For -CS, ptzmove takes an x,y pair where -1/+1 on x means left/right and +1/-1 on y
    ''' means up/down. A -CS "stop" calls PatrolJob instead and leaves cgi empty. For IC1, act is
    ''' passed through as the move value, except "home", which maps to center, and "stop" on models
    ''' above 35, which deactivates the Patrol schedule.
    ''' </summary>
    Private Sub PTZAction(ByVal act As String)
        Dim s_URL As String
        Dim s_Html As String



        Dim cgi As String = ""
        Dim s_tmp As String
        If nowChan > 0 And dev_enable(focusindex) = "1" Then

            If dev_stype(focusindex).Length > 2 Then
                s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If s_tmp = "-CS" Then
                    Select Case act
                        Case "up"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=0,1"
                        Case "left"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=-1,0"
                        Case "right"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&&ptzmove=1,0"
                        Case "down"
                            cgi = "/setup.cgi?language=ie" & _
                                  "&ptzmove=0,-1"
                        Case "upleft"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=-1,1"
                        Case "upright"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=1,1"
                        Case "downleft"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=-1,-1"
                        Case "downright"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzmove=1,-1"
                        Case "home"
                            cgi = "/setup.cgi?language=ie" & _
                                   "&ptzgohome=1"
                        Case "stop"
                            PatrolJob("stop")
                    End Select
                ElseIf s_tmp = "IC1" Then
                    Select Case act
                        Case "home"
                            cgi = "/camera-cgi/com/ptz.cgi?move=center"

                        Case "stop"
                            If CInt(dev_modelid(focusindex)) > 35 Then
                                cgi = "/camera-cgi/admin/schedule.cgi?action=deactivate&type=Patrol"
                            Else
                                cgi = "/camera-cgi/com/ptz.cgi?move=" & act
                            End If

                        Case Else
                            cgi = "/camera-cgi/com/ptz.cgi?move=" & act
                    End Select
                End If

            End If
        End If


        ' This request sits outside the guards above. When no path was chosen, cgi is still empty
        ' and the URL is only the device host and port.
        Try
            s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & cgi
            s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
        Catch ex As Exception
        End Try



    End Sub
    ''' <summary>
    ''' Sends act unchanged as the ptziris value, and only for -CS devices. Other device types get
    ''' no request.
    ''' </summary>
    Public Sub CameraIris(ByVal act As String)
        Dim s_URL As String
        Dim s_Html As String

        Dim s_tmp As String
        If nowChan > 0 And dev_enable(focusindex) = "1" Then
            If dev_stype(focusindex).Length > 2 Then
                s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If s_tmp = "-CS" Then


                    Try
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?ptziris=" & act
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try

                Else


                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' For -CS devices, "in", "out" and "auto" first send a focus request, and then ptzzoom=act is
    ''' always sent as well, so those words produce two requests. Both calls share one Try, so if
    ''' the first throws, the second is skipped. Other device types get no request.
    ''' </summary>
    Public Sub CameraZoom(ByVal act As String)
        Dim s_URL As String
        Dim s_Html As String

        Dim s_tmp As String
        If nowChan > 0 And dev_enable(focusindex) = "1" Then
            If dev_stype(focusindex).Length > 2 Then
                s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If s_tmp = "-CS" Then


                    Try
                        Select Case act
                            Case "in"
                                s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/fz/focuszoomctl.cgi?focusplus"
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Case "out"
                                s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/fz/focuszoomctl.cgi?focusminus"
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                            Case "auto"
                                s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/cgi/fz/focuszoomctl.cgi?smartfocusscan"
                                s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                        End Select

                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?ptzzoom=" & act
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try

                Else


                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' For -CS devices, act goes straight to ptzpatrol. For IC1 devices, act is ignored and a
    ''' patrol is always started: the Patrol schedule on models above 35, or the guard tour named
    ''' GuardTourName on older ones.
    ''' </summary>
    Public Sub PatrolJob(ByVal act As String)
        Dim s_URL As String
        Dim s_Html As String


        If nowChan > 0 And dev_enable(focusindex) = "1" Then
            If dev_stype(focusindex).Length > 2 Then
                Dim s_tmp As String
                s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If s_tmp = "-CS" Then


                    Try
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?ptzpatrol=" & act
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try
                ElseIf s_tmp = "IC1" Then
                    ' The URL is built before the Try, so only the request itself is covered by
                    ' the Catch.
                    If CInt(dev_modelid(focusindex)) > 35 Then
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/admin/schedule.cgi?action=activate&type=Patrol"
                    Else
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/com/gtconfig.cgi?start_guard_tour=GuardTourName"
                    End If

                    Try
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try
                End If

            End If
        End If



    End Sub


    ''' <summary>
    ''' Sends the slider position as a pan/tilt speed in the format each device family expects. For
    ''' -CS, Value-1 maps 4→3, 3→2, 2→2, 1→1 and 0→1, and the result is repeated three times, so
    ''' Value 5 sends ptzspeed=3|3|3. IC1 models above 35 get the raw value as both PT_speed and
    ''' PT_stepSize. Older IC1 models use a reversed odd scale: Value 1 sends 9 and Value 5 sends 1.
    ''' </summary>
    Private Sub TrackSpeedBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackSpeedBar.ValueChanged
        Dim s_URL As String
        Dim s_Html As String

        Dim s_tmp As String
        Dim invalue As Integer


        If nowChan > 0 And dev_enable(focusindex) = "1" Then
            If dev_stype(focusindex).Length > 2 Then
                s_tmp = Mid(dev_stype(focusindex), dev_stype(focusindex).Length - 2)
                If s_tmp = "-CS" Then
                    ' A slider value outside 1 to 5 matches no case, so invalue keeps its default
                    ' of 0.
                    Select Case TrackSpeedBar.Value - 1
                        Case 4
                            invalue = 3
                        Case 3
                            invalue = 2
                        Case 2
                            invalue = 2
                        Case 1
                            invalue = 1
                        Case 0
                            invalue = 1
                    End Select


                    Try
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/setup.cgi?ptzspeed=" & CStr(invalue) & "|" & CStr(invalue) & "|" & CStr(invalue)
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try

                ElseIf s_tmp = "IC1" Then

                    If CInt(dev_modelid(focusindex)) > 35 Then
                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/camera-cgi/admin/param.cgi?action=update&PT_speed=" & CStr(TrackSpeedBar.Value) & _
                                                "&PT_stepSize=" & CStr(TrackSpeedBar.Value)
                    Else
                        Select Case TrackSpeedBar.Value - 1
                            Case 4
                                invalue = 1
                            Case 3
                                invalue = 3
                            Case 2
                                invalue = 5
                            Case 1
                                invalue = 7
                            Case 0
                                invalue = 9
                        End Select

                        s_URL = "http://" & dev_ip(focusindex) & ":" & dev_port(focusindex) & "/form/enet?enet_avs_pt_speed=" & CStr(invalue)

                    End If
                    Try
                        s_Html = GetWebPage(s_URL, dev_acc(focusindex), dev_pwd(focusindex), "")
                    Catch ex As Exception
                    End Try

                End If
            End If
        End If


    End Sub
#End Region

    ''' <summary>
    ''' Acts only when the clock second is a multiple of ten, and only if WD.exe exists in the
    ''' startup folder and gWD is set. It then passes the full path of this program's executable to
    ''' SendMsg.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim sec As Integer
        Dim programme As String

        sec = Now.Second
        If sec Mod 10 = 0 Then
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/WD.exe") And gWD Then
                programme = (Application.StartupPath & "\" & Application.ProductName & ".exe")
                SendMsg(programme)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes disk information only during the tick that falls on second zero of a minute.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim sec As Integer
        sec = Now.Second
        If sec = 0 Then Getdiskinfo()
    End Sub

    ''' <summary>
    ''' Deletes recordings, oldest first: it takes nowChan*2 diskinfo rows ordered by DatetimeBegin,
    ''' deletes each listed file that exists, and removes its row. For example, nowChan 4 selects
    ''' the top 8 rows. The row is deleted even when the file was missing or could not be deleted,
    ''' so the same entry is not picked again. Any database failure ends the whole pass silently
    ''' through the outer Catch.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim mDB As New AccessDB(DBPath & "\Expressview.mdb", "<db-password>")
        Dim dataser As DataTable
        Dim idx As Integer
        Dim filename As String
        Dim sqlstr As String
        Dim strexec As String

        Try


            sqlstr = "select top " & CStr(nowChan * 2) & " * from diskinfo order by DatetimeBegin asc"
            dataser = mDB.GetDataTable(sqlstr)
            For idx = 0 To dataser.Rows.Count - 1
                filename = CType(dataser.Rows(idx).Item("filename"), String)

                If My.Computer.FileSystem.FileExists(filename) Then
                    Try
                        System.IO.File.Delete(filename)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(1)
                    Catch ex As Exception

                    End Try
                End If

                ' Doubles each single quote so the filename stays inside the SQL string literal.
                ' For example, a'b becomes a''b.
                strexec = "delete from diskinfo where filename='" & Replace(filename, "'", "''") & "'"
                mDB.Execute(strexec)
            Next

        Catch ex As Exception
        End Try


    End Sub
End Class
