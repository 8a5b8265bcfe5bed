' Edits the recording-schedule jobs in the JobList grid and limits several numeric text boxes to
' digits. A job is built from a 7-by-48 grid of half-hour blocks (shpWeekTime), a list of dated
' periods, a record type and camera check boxes. cmdSaveJob_Click packs these into hex strings,
' tests them against every listed job with ScheConflictCheck, and writes them with readable copies
' into fixed JobList columns. JobList_MouseClick reads the same columns back into the editor and
' sets SchMode to "Modify", which the save relies on, so both must agree on column positions and
' encodings.
Option Strict Off
Option Explicit On
Partial Public Class frmConfig
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Validates the editor, encodes it, rejects it if it conflicts with another job, then adds a
	''' row or overwrites the selected row depending on SchMode; every failed check shows a message
	''' and returns before JobList changes.
	''' </summary>
	Private Sub cmdSaveJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveJob.Click
		Const ROWS As Short = 7
		
		Dim CMP_PER_ROW As Integer
		Dim Cam_Scheduled() As Integer
		Dim Selected As Boolean
		Dim strClipTime As String
		Dim strPeriod As String
		Dim IsNew As Boolean
		Dim iLoop As Integer
		Dim lRow As Integer
		Dim lCol As Integer
		Dim strCriteria As String
		Dim iCriteriaIndex As Integer
		Dim strScheduleIndex As String
		Dim strWeekly As String
		Dim strPeriodStart As String
		Dim strExpEnd As String
		Dim strHourly As String
		Dim strCameras As String
		Dim strTemp As String
		Dim lItem As Integer
		Dim grNum As Integer
		Dim camNum As Integer
		Dim strSchDate1 As String
		Dim strSchDate2 As String
		Dim iSchIndex As Integer
		Dim iPeriodIndex As Integer
		Dim strPeriod_Hex As String
		Dim Period() As String
		Dim strExpStart As String
		Dim strPeriod_Hex2 As String
		Dim bTemp As Boolean
		Dim ilop1, ilop2 As Integer
		
		
		Selected = False
		lRow = 0
		' Exit Do leaves only the inner column loop; the outer loop keeps scanning, but Selected
		' can only stay True once set.
		Do While lRow < ROWS
			lCol = 0
			Do While lCol < 48
				bTemp = shpWeekTime(lRow, lCol)
				If bTemp Then
					Selected = True
					Exit Do
				End If
				lCol = lCol + 1
			Loop 
			lRow = lRow + 1
		Loop 
		' A job needs at least one weekly block or at least one dated period.
		If Not Selected And PeriodList.Items.Count = 0 Then
			MsgBox(GL("IDS_OPTS_MSG_DOADDMODSCHEDULE1", "Select the time period first!"), MsgBoxStyle.Critical)
			Exit Sub
		End If
		
		'Check if none camera is selected
		Selected = False
		For iLoop = 0 To MaxChannel - 1
			If chkCam(iLoop).Checked Then
				Selected = True
				Exit For
			End If
		Next 
		If Not Selected Then
			MsgBox(GL("IDS_OPTS_MSG_DOADDMODSCHEDULE2", "Select the camera(s) first!"), MsgBoxStyle.Critical)
			Exit Sub
		Else
			'Check if record mode setup record active zone?
			Selected = True
			' For record type index 1, every visible checked camera whose RecordList row (matched
			' by the 1-based number in column 0) shows "No" in column 4 blocks the save.
			If cboRecType.selectedIndex = 1 Then
				For iLoop = 0 To MaxChannel - 1
					If chkCam(iLoop).Visible And chkCam(iLoop).Checked Then
						lRow = 0
						Do While lRow < RecordList.Items.Count
							If RecordList.Items(lRow).SubItems(0).Text = iLoop + 1 Then
								If RecordList.Items(lRow).SubItems(4).Text = "No" Then
									Selected = False
									' Exit For leaves both the row scan and the camera loop, so
									' iLoop still holds the failing camera's index for the message
									' below.
									Exit For
								End If
							End If
							lRow = lRow + 1
						Loop 
						If Not Selected Then
							Exit For
						End If
					End If
				Next 
			End If
			If Not Selected Then
				MsgBox(GL("IDS_OPTS_MSG_DORECORDMODESET1", "Camera %1 haven't set up the motion area yet").Replace("%1", CStr(iLoop + 1)), MsgBoxStyle.Critical)
				Exit Sub
			End If
		End If
		
		
		' With more than 250 rows the save stops silently, in Modify mode as well; at exactly 250
		' a new job is still added, giving 251.
		If JobList.Items.Count > 250 Then
			Exit Sub
		End If
		
		'------------------------------
		'Create the weekly time string"
		'------------------------------
		strWeekly = ""
		' Packs the 336 blocks, row by row, into 42 bytes, eight blocks per byte with block iLoop
		' Mod 8 as the bit, each byte as two hex digits, giving 84 characters. Blocks 0 and 1 set
		' give 1 Or 2 = 3, written "03"; block 7 alone gives 128, written "80".
		CMP_PER_ROW = 0
		iLoop = 0
		Do While iLoop < ROWS * 48
			If shpWeekTime(iLoop \ 48, iLoop Mod 48) Then
				CMP_PER_ROW = CMP_PER_ROW Or 2 ^ (iLoop Mod 8)
			End If
			If iLoop Mod 8 = 7 Then
				strTemp = Hex(CMP_PER_ROW)
				strWeekly = strWeekly & Microsoft.VisualBasic.Right("0" & strTemp, 2)
				CMP_PER_ROW = 0
			End If
			iLoop = iLoop + 1
		Loop 
		'--------------------------
		'Creates the period string
		'--------------------------
		strPeriod = ""
		For iLoop = 0 To PeriodList.Items.Count - 1
			If strPeriod.Length > 0 Then
				strPeriod = strPeriod & ","
			End If
			' Text before " - " is the start; entries have the "yyyy/MM/dd HH:mm" layout, so year,
			' month, day, hour and minute sit at fixed positions 1, 6, 9, 12 and 15.
			strClipTime = Mid(PeriodList.Items(iLoop), 1, InStr(PeriodList.Items(iLoop), " - ") - 1)
			'---------------------------------
			'Adjustment for the cliptime
			'---------------------------------
			strTemp = Hex(Mid(strClipTime, 1, 4))
			' The year becomes four hex digits and each other field two, so one endpoint takes 12
			' characters and a period 24; year 2000 gives "07D0" and minute 30 gives "1E".
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0000" & strTemp, 4)
			strTemp = Hex(Mid(strClipTime, 6, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 9, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 12, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 15, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			' Adding 3 skips the " - " separator to reach the end time.
			strClipTime = Mid(PeriodList.Items(iLoop), InStr(PeriodList.Items(iLoop), " - ") + 3)
			'---------------------------------
			'Adjustment for the cliptime
			'---------------------------------
			strTemp = Hex(Mid(strClipTime, 1, 4))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0000" & strTemp, 4)
			strTemp = Hex(Mid(strClipTime, 6, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 9, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 12, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
			strTemp = Hex(Mid(strClipTime, 15, 2))
			strPeriod = strPeriod & Microsoft.VisualBasic.Right("0" & strTemp, 2)
		Next iLoop
		
		ReDim Cam_Scheduled(3)
		Cam_Scheduled(0) = 0
		Cam_Scheduled(1) = 0
		Cam_Scheduled(2) = 0
		Cam_Scheduled(3) = 0
		strCriteria = 1
		iCriteriaIndex = cboRecType.selectedIndex
		' Four 16-bit masks cover check boxes 0 to 63; box 18 is group 1, bit 2, adding 4 to
		' Cam_Scheduled(1). Hidden boxes never contribute.
		For grNum = 0 To 3
			For camNum = 0 To 15
				If chkCam(camNum + grNum * 16).Visible Then
					If chkCam(camNum + grNum * 16).Checked Then Cam_Scheduled(grNum) = Cam_Scheduled(grNum) Or (2 ^ camNum)
				End If
			Next 
		Next 
		' Each existing row supplies its weekly hex (column 1), period hex (column 2) and camera
		' masks (columns 5 to 8) for the overlap test.
		For lItem = 0 To JobList.Items.Count - 1
			strScheduleIndex = JobList.Items(lItem).SubItems(1).Text
			strPeriodStart = JobList.Items(lItem).SubItems(2).Text
			iSchIndex = CInt(JobList.Items(lItem).SubItems(3).Text)
			iPeriodIndex = CInt(JobList.Items(lItem).SubItems(5).Text)
			grNum = CInt(JobList.Items(lItem).SubItems(6).Text)
			camNum = CInt(JobList.Items(lItem).SubItems(7).Text)
			If ScheConflictCheck(strScheduleIndex, strPeriodStart, iSchIndex, iPeriodIndex, grNum, camNum, CInt(JobList.Items(lItem).SubItems(8).Text), strWeekly, strPeriod, CShort(strCriteria), CInt(Cam_Scheduled(0)), CInt(Cam_Scheduled(1)), CInt(Cam_Scheduled(2)), CInt(Cam_Scheduled(3))) Then
				' When modifying, a conflict with the row being edited is ignored; any other
				' conflicting row aborts with its 1-based number.
				If SchMode = "Modify" Then
					If lItem <> JobList.SelectedItems(0).Index Then
						MsgBox(GL("IDS_OPTS_MSG_DOMODSCHEDULE2", "The time period of this schedule is as same as Index %1,\nPlease check the time period again in Weekly Schedule and Dedicated Schedule.").Replace("%1", CStr(lItem + 1)).Replace("\n", vbCrLf), MsgBoxStyle.Information)
						Exit Sub
					End If
				Else
					MsgBox(GL("IDS_OPTS_MSG_DOMODSCHEDULE2", "The time period of this schedule is as same as Index %1,\nPlease check the time period again in Weekly Schedule and Dedicated Schedule.").Replace("%1", CStr(lItem + 1)).Replace("\n", vbCrLf), MsgBoxStyle.Information)
					Exit Sub
				End If
			End If
		Next 
		
		'------------------------------
		'Create the weekly time string"
		'------------------------------
		strSchDate1 = ""
		strSchDate2 = ""
		strHourly = ""
		strCameras = ""
		strCriteria = ""
		strExpStart = ""
		strExpEnd = ""
		IsNew = False
		iLoop = 0
		' Decodes strWeekly back into readable ranges: a run of consecutive set blocks opens at
		' its first block and is written when the first clear block follows.
		Do While iLoop < ROWS * 48
			If iLoop Mod 8 = 0 Then CMP_PER_ROW = Val("&H" & Mid(strWeekly, ((iLoop \ 8) * 2) + 1, 2))
			If (CMP_PER_ROW And (2 ^ (iLoop Mod 8))) <> 0 Then
				If Not IsNew Then 'block start
					IsNew = True
					strSchDate1 = lblWeek(iLoop \ BLOCKS_PER_DAY).Text
					' An odd block is the second half of its hour, so it starts at :30 and ends at
					' :59; an even block covers :00 to :29.
					If iLoop Mod 2 Then
						strSchDate1 = strSchDate1 & " " & lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":30"
						strSchDate2 = lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":59"
					Else
						strSchDate1 = strSchDate1 & " " & lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":00"
						strSchDate2 = lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":29"
					End If
				Else
					If iLoop Mod 2 Then
						strSchDate2 = lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":59"
					Else
						strSchDate2 = lblHours((iLoop * 24) \ BLOCKS_PER_DAY Mod 24).Text & ":29"
					End If
					' When a run spills into another day, the end gets that day's label, compared
					' against the first three characters of the start text.
					If lblWeek(iLoop \ BLOCKS_PER_DAY).Text <> Mid(strSchDate1, 1, 3) Then
						strSchDate2 = lblWeek(iLoop \ BLOCKS_PER_DAY).Text & " " & strSchDate2
					End If
				End If
				' A run still open at the last block (335) has no clear block after it, so it is
				' written here.
				If iLoop = 335 And IsNew Then 'Week end
					strHourly = strHourly & IIf(Len(strHourly) > 0, ",", "") & strSchDate1 & "-" & strSchDate2
				End If
			Else
				If IsNew Then 'End of block
					IsNew = False
					strHourly = strHourly & IIf(Len(strHourly) > 0, ",", "") & strSchDate1 & "-" & strSchDate2
				End If
			End If
			iLoop = iLoop + 1
		Loop 
		' Turns each 24-character period back into "y/M/d H:m" text for CDate, then formats both
		' ends as "yyyy/MM/dd HH:mm" joined by "-".
		If strPeriod <> "" Then
			Period = Split(strPeriod, ",")
			For iLoop = LBound(Period) To UBound(Period)
				Dim PeriodHex(8) As String
				
				PeriodHex(0) = Val("&H" & Mid(Period(iLoop), 1, 4))
				PeriodHex(1) = "/"
				PeriodHex(2) = Val("&H" & Mid(Period(iLoop), 5, 2))
				PeriodHex(3) = "/"
				PeriodHex(4) = Val("&H" & Mid(Period(iLoop), 7, 2))
				PeriodHex(5) = " "
				PeriodHex(6) = Val("&H" & Mid(Period(iLoop), 9, 2))
				PeriodHex(7) = ":"
				PeriodHex(8) = Val("&H" & Mid(Period(iLoop), 11, 2))
				strPeriod_Hex = String.Concat(PeriodHex)
				
				Dim PeriodHex2(8) As String
				
				PeriodHex2(0) = Val("&H" & Mid(Period(iLoop), 13, 4))
				PeriodHex2(1) = "/"
				PeriodHex2(2) = Val("&H" & Mid(Period(iLoop), 17, 2))
				PeriodHex2(3) = "/"
				PeriodHex2(4) = Val("&H" & Mid(Period(iLoop), 19, 2))
				PeriodHex2(5) = " "
				PeriodHex2(6) = Val("&H" & Mid(Period(iLoop), 21, 2))
				PeriodHex2(7) = ":"
				PeriodHex2(8) = Val("&H" & Mid(Period(iLoop), 23, 2))
				
				strPeriod_Hex2 = String.Concat(PeriodHex2)
				
				strExpStart = strExpStart & IIf(Len(strExpStart) > 0, ",", "") & Format(CDate(strPeriod_Hex), "yyyy/MM/dd HH:mm") & "-" & Format(CDate(strPeriod_Hex2), "yyyy/MM/dd HH:mm")
			Next 
		End If
		' iCriteriaIndex was saved before the conflict loop reused other variables, so it still
		' matches the combo selection.
		strCriteria = Label44.Text & " (" & cboRecType.Items(iCriteriaIndex) & ")"
		
		For ilop1 = 0 To 3
			For ilop2 = 0 To 15
				' Lists cameras as 1-based two-digit numbers; group 1, bit 2 gives 1*16+2+1 = 19,
				' written "19".
				If (Cam_Scheduled(ilop1) And (2 ^ ilop2)) <> 0 Then strCameras = strCameras & IIf(Len(strCameras) > 0, ",", "") & Format(ilop1 * 16 + ilop2 + 1, "00")
			Next ilop2
		Next ilop1
		' Column layout, shared with JobList_MouseClick: 1 weekly hex, 2 period hex, 3 a fixed
		' "1", 4 record type index, 5 to 8 camera masks, 9 to 12 readable weekly, periods, type
		' and cameras, 13 comment.
		Select Case SchMode
			Case "Modify"
				lItem = JobList.SelectedItems(0).Index
				JobList.SelectedItems(0).SubItems(1).Text = strWeekly
				JobList.SelectedItems(0).SubItems(2).Text = strPeriod
				JobList.SelectedItems(0).SubItems(4).Text = iCriteriaIndex
				JobList.SelectedItems(0).SubItems(5).Text = Cam_Scheduled(0)
				JobList.SelectedItems(0).SubItems(6).Text = Cam_Scheduled(1)
				JobList.SelectedItems(0).SubItems(7).Text = Cam_Scheduled(2)
				JobList.SelectedItems(0).SubItems(8).Text = Cam_Scheduled(3)
				JobList.SelectedItems(0).SubItems(9).Text = strHourly
				JobList.SelectedItems(0).SubItems(10).Text = strExpStart
				JobList.SelectedItems(0).SubItems(11).Text = strCriteria
				JobList.SelectedItems(0).SubItems(12).Text = strCameras
				JobList.SelectedItems(0).SubItems(13).Text = Trim(txtComment.Text)
				' Puts the trimmed comment back into the box so the editor matches the row.
				txtComment.Text = JobList.SelectedItems(0).SubItems(13).Text
			Case "New"
				lItem = JobList.Items.Count
				' Column 0 holds the 1-based row number used in conflict messages.
				JobList.Items.Add(CStr(lItem + 1))
				JobList.Items(lItem).SubItems.Add(strWeekly)
				JobList.Items(lItem).SubItems.Add(strPeriod)
				JobList.Items(lItem).SubItems.Add("1")
				JobList.Items(lItem).SubItems.Add(CStr(iCriteriaIndex))
				JobList.Items(lItem).SubItems.Add(CStr(Cam_Scheduled(0)))
				JobList.Items(lItem).SubItems.Add(CStr(Cam_Scheduled(1)))
				JobList.Items(lItem).SubItems.Add(CStr(Cam_Scheduled(2)))
				JobList.Items(lItem).SubItems.Add(CStr(Cam_Scheduled(3)))
				JobList.Items(lItem).SubItems.Add(strHourly)
				JobList.Items(lItem).SubItems.Add(strExpStart)
				JobList.Items(lItem).SubItems.Add(strCriteria)
				JobList.Items(lItem).SubItems.Add(strCameras)
				JobList.Items(lItem).SubItems.Add(Trim(txtComment.Text))
		End Select
		' Hiding the editor after saving leaves a new edit to start from a fresh selection or New
		' action.
		GrpSchedule.Visible = False
		cmdSaveJob.Visible = False
	End Sub
	
	''' <summary>
	''' True when the two jobs share a camera and either a weekly half-hour block or an overlapping
	''' dated period. Periods are 24 hex characters, start then end, each of fixed width, so text
	''' order is time order.
	''' </summary>
	Private Function ScheConflictCheck(ByVal strWeekly1 As String, ByVal strPeriod1 As String, ByVal iCriteria1 As Integer, ByVal iCam1_0 As Integer, ByVal iCam1_1 As Integer, ByVal iCam1_2 As Integer, ByVal iCam1_3 As Integer, ByVal strWeekly2 As String, ByVal strPeriod2 As String, ByVal iCriteria2 As Short, ByVal iCam2_0 As Integer, ByVal iCam2_1 As Integer, ByVal iCam2_2 As Integer, ByVal iCam2_3 As Integer) As Boolean
		' Every weekly or period overlap counts only once the jobs share at least one camera, so
		' the mask test comes first.
		Dim iLoop As Integer
		
		If ((iCam1_0 And iCam2_0) Or (iCam1_1 And iCam2_1) Or (iCam1_2 And iCam2_2) Or (iCam1_3 And iCam2_3)) = 0 Then Return False
		' Compares byte by byte over the shorter weekly string; 84-character strings give 42
		' two-digit steps, and any common bit means both jobs use the same half-hour.
		For iLoop = 1 To Math.Min(Len(strWeekly1), Len(strWeekly2)) - 1 Step 2
			If (Val("&H" & Mid(strWeekly1, iLoop, 2)) And Val("&H" & Mid(strWeekly2, iLoop, 2))) <> 0 Then Return True
		Next 
		' An empty period list on either side means no dated overlap is possible.
		If strPeriod1 = "" Or strPeriod2 = "" Then Return False
		For Each Period1 As String In Split(strPeriod1, ",")
			For Each Period2 As String In Split(strPeriod2, ",")
				' Two closed intervals overlap when each starts no later than the other ends; a
				' period ending exactly where another begins counts as a conflict.
				If Mid(Period1, 1, 12) <= Mid(Period2, 13, 12) And Mid(Period2, 1, 12) <= Mid(Period1, 13, 12) Then Return True
			Next 
		Next 
		Return False
	End Function
	
	Private Sub JobList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles JobList.ColumnWidthChanging
		' A zero-width column cannot be dragged wider, so columns sized to zero stay hidden.
		If JobList.Columns(e.ColumnIndex).Width = 0 Then
			e.Cancel = True
			e.NewWidth = JobList.Columns(e.ColumnIndex).Width
		End If
	End Sub
	
	''' <summary>
	''' Loads the selected job into the editor by reversing the encodings cmdSaveJob_Click writes,
	''' then switches the save button to Modify mode.
	''' </summary>
	Private Sub JobList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JobList.MouseClick
		Dim ilop1, ilop2 As Integer
		Dim intfirst_week As Integer
		
		If JobList.SelectedItems.Count > 0 Then
			Dim Cam_Scheduled(3) As String
			Dim Period As String
			Dim iSchIndex As Integer
			Dim strclipTime As String
			Dim strschedule As String
			Dim Schedule() As String
			Dim UBoundPeriod As Integer
			Dim LBoundPeriod As Integer
			
			strschedule = JobList.SelectedItems(0).SubItems(1).Text
			Period = JobList.SelectedItems(0).SubItems(2).Text
			iSchIndex = CInt(JobList.SelectedItems(0).SubItems(4).Text)
			Cam_Scheduled(0) = JobList.SelectedItems(0).SubItems(5).Text
			Cam_Scheduled(1) = JobList.SelectedItems(0).SubItems(6).Text
			Cam_Scheduled(2) = JobList.SelectedItems(0).SubItems(7).Text
			Cam_Scheduled(3) = JobList.SelectedItems(0).SubItems(8).Text
			txtComment.Text = JobList.SelectedItems(0).SubItems(13).Text
			
			
			strclipTime = ""
			' Unpacks the 84-character weekly hex with the same bit layout used when saving,
			' setting or clearing every one of the 336 grid cells.
			For ilop1 = 0 To 48 * 7 - 1
				If ilop1 Mod 8 = 0 Then intfirst_week = Val("&H" & Mid(strschedule, ((ilop1 \ 8) * 2) + 1, 2))
				If (intfirst_week And (2 ^ (ilop1 Mod 8))) <> 0 Then
					shpWeekTime(ilop1 \ 48, ilop1 Mod 48) = True
				Else
					shpWeekTime(ilop1 \ 48, ilop1 Mod 48) = False
				End If
			Next ilop1
			
			' The grid is drawn from shpWeekTime, so the frame is repainted after the cells
			' change.
			fraWeekTime.Refresh()
			
			PeriodList.Items.Clear()
			If Period <> "" Then
				' Both arrays are reused for each period; all nine elements are overwritten on
				' every pass.
				Dim strPeriod_Hex(8) As String
				Dim strPeriod_Hex2(8) As String
				
				Schedule = Split(Period, ",")
				LBoundPeriod = LBound(Schedule)
				UBoundPeriod = UBound(Schedule)
				For ilop1 = LBoundPeriod To UBoundPeriod
					strPeriod_Hex(0) = Val("&H" & Mid(Schedule(ilop1), 1, 4))
					strPeriod_Hex(1) = "/"
					strPeriod_Hex(2) = Val("&H" & Mid(Schedule(ilop1), 5, 2))
					strPeriod_Hex(3) = "/"
					strPeriod_Hex(4) = Val("&H" & Mid(Schedule(ilop1), 7, 2))
					strPeriod_Hex(5) = " "
					strPeriod_Hex(6) = Val("&H" & Mid(Schedule(ilop1), 9, 2))
					strPeriod_Hex(7) = ":"
					strPeriod_Hex(8) = Val("&H" & Mid(Schedule(ilop1), 11, 2))
					
					strPeriod_Hex2(0) = Val("&H" & Mid(Schedule(ilop1), 13, 4))
					strPeriod_Hex2(1) = "/"
					strPeriod_Hex2(2) = Val("&H" & Mid(Schedule(ilop1), 17, 2))
					strPeriod_Hex2(3) = "/"
					strPeriod_Hex2(4) = Val("&H" & Mid(Schedule(ilop1), 19, 2))
					strPeriod_Hex2(5) = " "
					strPeriod_Hex2(6) = Val("&H" & Mid(Schedule(ilop1), 21, 2))
					strPeriod_Hex2(7) = ":"
					strPeriod_Hex2(8) = Val("&H" & Mid(Schedule(ilop1), 23, 2))
					
					' Rebuilds the entry with " - " between the ends, the layout the save parses
					' at fixed positions.
					strclipTime = Format(CDate(String.Concat(strPeriod_Hex)), "yyyy/MM/dd HH:mm") & " - " & Format(CDate(String.Concat(strPeriod_Hex2)), "yyyy/MM/dd HH:mm")
					
					PeriodList.Items.Add(strclipTime)
				Next 
			End If
			' Column 4 holds the record type index written by the save.
			cboRecType.selectedIndex = iSchIndex
			For ilop1 = 0 To 3
				For ilop2 = 0 To 15
					' An empty mask is treated as no cameras so CInt does not fail on it.
					If Cam_Scheduled(ilop1) = "" Then Cam_Scheduled(ilop1) = "0"
					' Each of the 64 boxes is set from its group mask, including hidden ones.
					If (CInt(Cam_Scheduled(ilop1)) And (2 ^ ilop2)) <> 0 Then
						chkCam(ilop1 * 16 + ilop2).Checked = True
					Else
						chkCam(ilop1 * 16 + ilop2).Checked = False
					End If
				Next ilop2
			Next ilop1
			GrpSchedule.Visible = True
			cmdSaveJob.Text = GL("IDS_OPTS_UI_SCHEDLEMOD", "Modify Job")
			' SchMode makes the next save overwrite this row and skip it in the conflict check.
			SchMode = "Modify"
			cmdSaveJob.Visible = True
			cmdRemoveJob.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Adds the period set in the four pickers, in the layout cmdSaveJob_Click parses:
	''' "yyyy/MM/dd HH:mm - yyyy/MM/dd HH:mm".
	''' </summary>
	Private Sub cmdAddPeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddPeriod.Click
		PeriodList.Items.Add(Format(DTP_BD1.Value, "yyyy/MM/dd") & " " & Format(DTP_BT1.Value, "HH:mm") & " - " & Format(DTP_ED1.Value, "yyyy/MM/dd") & " " & Format(DTP_ET1.Value, "HH:mm"))
	End Sub
	
	Private Sub cmdRemovePeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemovePeriod.Click
		' Does nothing when no period is selected.
		If PeriodList.SelectedIndex >= 0 Then PeriodList.Items.RemoveAt(PeriodList.SelectedIndex)
	End Sub
	
	''' <summary>
	''' Removes the selected job, numbers the rest again from 1 in column 0 and closes the editor
	''' that was showing it.
	''' </summary>
	Private Sub cmdRemoveJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveJob.Click
		If JobList.SelectedItems.Count > 0 Then
			' Renumbering afterwards keeps column 0 equal to the 1-based position that conflict
			' messages report.
			JobList.Items.RemoveAt(JobList.SelectedItems(0).Index)
			For iLoop As Integer = 0 To JobList.Items.Count - 1
				JobList.Items(iLoop).Text = CStr(iLoop + 1)
			Next 
			GrpSchedule.Visible = False
			cmdSaveJob.Visible = False
			cmdRemoveJob.Enabled = False
		End If
	End Sub
	
	Private Sub txtSafeSpace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSafeSpace.KeyPress
		' Allows digits and control keys such as Backspace; any other typed character is discarded
		' by marking it handled.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtScanTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScanTime.KeyPress
		' Same digit-only rule for the scan time box.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtAttachNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAttachNumber.KeyPress
		' Same digit-only rule for the attachment number box.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtSMTPPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSMTPPort.KeyPress
		' Same digit-only rule for the SMTP port box.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtAlarmSpace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAlarmSpace.KeyPress
		' Same digit-only rule for the alarm space box.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtRetry_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRetry.KeyPress
		' Same digit-only rule for the retry box.
		If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
			e.Handled = False
		Else
			e.Handled = True
		End If
	End Sub
End Class
