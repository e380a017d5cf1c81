' Finds meeting rooms and invitees that are free in Outlook free/busy data, and lets stored
' distribution groups fill an appointment. isInviteeFree turns a recipient's free/busy string for
' one day into 15-minute slots and tests only the slots a meeting covers. findRecurringRoom and
' findRoomForEachOccurenceComplex both call it, using a Redemption recurrence pattern to step
' through occurrences. The first keeps one room for the whole series; the second picks a room per
' occurrence and reports the choices. Option Compare Text makes the "=" comparisons of group
' names, locations and room names below case-insensitive.
Option Compare Text

Imports CalmeDor.CalmeDorFunctions
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Drawing


Partial Public Class AddinModule
	Inherits ADXAddinModule

#Region "Organization Settings"
	''' <summary>
	''' Returns True only when no slot in the meeting window is marked "1"; any exception gives
	''' False with unableToGetFreeBusy set, so callers that ignore the flag treat a failed lookup as
	''' busy.
	''' </summary>
	Public Function isInviteeFree(ByVal myRecipient As Recipient, ByVal StartDate As Date, ByVal EndDate As Date, ByRef unableToGetFreeBusy As Boolean) As Boolean

		Dim returnvalue As Boolean = False
		unableToGetFreeBusy = False

		Try
			Dim freeBusySlots As String
			Dim isBusy As Boolean
			Dim unit As Integer = 15
			Dim units As Integer
			Dim StartUnit As Integer
			Dim EndUnit As Integer

			' Four slots per hour, so 1440 / 15 = 96 slots cover the day that starts at
			' StartDate.Date.
			units = 60 / unit
			freeBusySlots = myRecipient.FreeBusy(StartDate.Date, unit)
			freeBusySlots = Left(freeBusySlots, 1440 / unit)

			' Slots are 1-based for Mid, and the start rounds down. For example, 9:10 gives 9 * 4
			' + 1 + 10 \ 15 = 37, the 9:00 slot.
			StartUnit = StartDate.Hour * units + 1
			StartUnit = StartUnit + StartDate.Minute \ unit
			EndUnit = EndDate.Hour * units + 1
			' The end rounds up so that a partly used slot still counts. For example, 10:20 gives
			' 10 * 4 + 1 + Int(20 / 15 + 1) = 43, while 10:30 gives exactly 43.
			If Int(EndDate.Minute / unit) = EndDate.Minute / unit Then
				EndUnit = EndUnit + Int(EndDate.Minute / unit)
			Else
				EndUnit = EndUnit + Int(EndDate.Minute / unit + 1)
			End If

			' The length is EndUnit - StartUnit. In the 9:10 to 10:20 example, Mid(…, 37, 6) reads
			' slots 37 to 42, that is, 9:00 to 10:30. A zero length yields an empty string, which
			' counts as free; a negative length makes Mid throw, which ends in the Catch.
			freeBusySlots = Mid(freeBusySlots, StartUnit, EndUnit - StartUnit)

			isBusy = InStr(1, freeBusySlots, "1", CompareMethod.Text) > 0
			returnvalue = Not isBusy
		Catch ex As System.Exception
			unableToGetFreeBusy = True
		Finally
			' The result is set in Finally so that it is defined on every path. It stays False
			' unless the slot test finished.
			isInviteeFree = returnvalue
		End Try
	End Function

	Private Sub AdxRibbonButtonEdit_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) _
	Handles AdxRibbonButtonEdit.OnClick
		' True opens the group editor for rooms; the dropdown is rebuilt after the dialog closes
		' so that it shows any stored changes.
		Dim dlg As New FormDistributionGroup(getRecipients(), True)
		dlg.ShowDialog()
		dlg.Dispose()
		initInviteeDropdown()
	End Sub

	''' <summary>
	''' Loads the group stored under id. Returns False only when an exception is caught, after
	''' telling the user.
	''' </summary>
	Private Function setpeople(ByVal id As Integer) As Boolean
		setpeople = True
		Dim oAppointment As AppointmentItem = Nothing
		Dim group As DistributionGroup = Nothing
		Try
			group = New DistributionGroup(id)
			' "[empty]" marks an id with nothing stored, so the user is led to store the current
			' recipients instead of inviting.
			If group.groupName = "[empty]" Then
				oAppointment = _getAppointment()
				' Recipients are resolved before counting, so that the dialog gets recipients
				' Outlook has matched.
				oAppointment.Recipients.ResolveAll()

				If oAppointment.Recipients.Count = 0 Then
					MsgBox("Save " & group.resourcename & "s To a " & group.resourcetype & " BEFORE you use this feature. " &
						   "Add your invitees Or rooms To this invite first And Then Try again.")
					' Turning the item into a meeting lets the user add the invitees or rooms the
					' message asks for.
					oAppointment.MeetingStatus = OlMeetingStatus.olMeeting
				Else
					MsgBox("Save your " & group.resourcename & " In the Next window by" & vbCrLf & vbCrLf &
						   "   1) Then selecting the preset" & vbCrLf &
						   "   2) clicking the 'Store' button")
					Dim dialog As FormDistributionGroup
					' Ids above 5 are rooms, here and in groupInvite, as in the overload that takes a
					' control.
					dialog = New FormDistributionGroup(getRecipients(), id > 5)
					dialog.ShowDialog()
					dialog.Dispose()
					initInviteeDropdown()
				End If
			Else
				groupInvite(group, id > 5)
			End If
		Catch ex As System.Exception
			setpeople = False
			MsgBox("BAM! Wasn't able to save the group. Please try again")
		Finally
			' oAppointment is only set on the "[empty]" path; on the groupInvite path release gets
			' Nothing.
			release(oAppointment)
		End Try
	End Function


	''' <summary>
	''' Same flow as the id-only overload, except that the group is built from both the id and the
	''' clicked ribbon button.
	''' </summary>
	Private Function setpeople(ByVal control As ADXRibbonButton, ByVal id As Integer) As Boolean
		setpeople = True
		Dim oAppointment As AppointmentItem = Nothing
		Dim group As DistributionGroup = Nothing
		Try
			group = New DistributionGroup(id, control)
			If group.groupName = "[empty]" Then
				oAppointment = _getAppointment()
				oAppointment.Recipients.ResolveAll()

				If oAppointment.Recipients.Count = 0 Then
					MsgBox("Save " & group.resourcename & "s to a " & group.resourcetype & " BEFORE you use this feature. " &
						   "Add your invitees or rooms To this invite first And Then Try again.")
					oAppointment.MeetingStatus = OlMeetingStatus.olMeeting
				Else
					MsgBox("Save your " & group.resourcename & " in the next window by" & vbCrLf & vbCrLf &
						   "   1) selecting the preset" & vbCrLf &
						   "   2) clicking the 'Store' button")
					Dim dialog As FormDistributionGroup
					dialog = New FormDistributionGroup(getRecipients(), id > 5)
					dialog.ShowDialog()
					dialog.Dispose()
					initInviteeDropdown()
				End If
			Else
				groupInvite(group, id > 5)
			End If
		Catch ex As System.Exception
			setpeople = False
			MsgBox("BAM! Wasn't able to save the group. Please try again")
		Finally
			release(oAppointment)
		End Try
	End Function

	Public Sub findRecurringRoom(ByVal Appt As AppointmentItem, ByVal a_roomsToCheck() As String, ByVal isResource As Boolean)
		Dim oOccurrence As Redemption.RDOAppointmentItem = Nothing
		Dim oPattern As Redemption.RDORecurrencePattern = Nothing
		Dim oRecipient As Recipient = Nothing
		Dim hashRecipients As New Hashtable
		Dim unableToGetFreeBusy As Boolean = False
		' At most 25 occurrences are checked, and fewer when the series has an end date with fewer
		' occurrences.
		Dim numberofoccurences As Integer = 25
		Dim isOK As Boolean = False


		Dim dialog As FormStatus = New FormStatus

		Try
			dialog.Show()
			dialog.ButtonClose.Enabled = False
			oPattern = getMeetingPattern(Appt)

			'reset the number of occurences to the max number of occurences
			If Not oPattern.NoEndDate Then
				numberofoccurences = Math.Min(numberofoccurences, oPattern.Occurrences)
			End If

			Dim i As Integer
			Dim foundRoom As String = ""
			' Rooms are tried in array order. Each is added to the appointment and checked against
			' each occurrence, and the first busy one rejects it.
			For i = LBound(a_roomsToCheck) To UBound(a_roomsToCheck)
				isOK = True
				foundRoom = a_roomsToCheck(i)
				dialog.LabelRoom.Text = "Room: " & foundRoom
				' Drops the reference to the previous room; a kept room stays on the appointment
				' because the loop exits before reaching here again.
				release(oRecipient)
				oRecipient = Appt.Recipients.Add(foundRoom)
				If isResource Then
					oRecipient.Type = OlMeetingRecipientType.olResource
				End If

				oRecipient.Resolve()

				For occurences As Integer = 1 To numberofoccurences
					release(oOccurrence)
					oOccurrence = oPattern.GetOccurence(occurences)

					dialog.LabelDateCheck.Text = "Checking: " & FormatDateTime(oOccurrence.Start, vbShortDate) &
						" to " & FormatDateTime(oOccurrence.End, vbShortDate)


					' The fetch-failure flag is not read here, so a room whose free/busy cannot be
					' read is rejected like a busy one.
					If isInviteeFree(oRecipient, oOccurrence.Start, oOccurrence.End, unableToGetFreeBusy) Then
						dialog.LabelBusyStatus.Text = "Free"
						dialog.BackColor = Color.LightCyan
					Else
						isOK = False
						dialog.BackColor = Color.MistyRose
						dialog.LabelBusyStatus.Text = "NOT AVAILABLE"
						Exit For
					End If
					dialog.Refresh()
				Next
				If isOK Then
					isOK = True
					Exit For
				Else
					' Removes the rejected room from the invite before the next one is tried.
					oRecipient.Delete()
					dialog.Refresh()
				End If
			Next

			' isOK comes from the last room tried. With an empty room array the loop never runs,
			' isOK stays False and the second pass is offered.
			If isOK Then
				dialog.BackColor = Color.LightCyan
				dialog.LabelBusyStatus.Text = "Done, room " & foundRoom & " was free and added to the invite"
			Else
				dialog.BackColor = Color.MistyRose
				dialog.LabelBusyStatus.Text = "Second pass...Finding the first free room for each meeting"
				If MsgBoxResult.Ok = MsgBox("There isn't a single room free for each meeting in the series." & vbCrLf &
								  "Should I find the first free room for each meeting individually?" & vbCrLf & vbCrLf &
								  "This will send out individual invites. Only hit OK if you have finished entering all meeting information!",
								   MsgBoxStyle.OkCancel, "CalmeDor - Meeting Occurrence Room Finder") Then
					dialog.BackColor = System.Windows.Forms.Control.DefaultBackColor
					findRoomForEachOccurence(Appt, isResource, dialog, a_roomsToCheck)
					' The individual pass sends its own invites, so the series in this inspector
					' is discarded.
					Appt.Close(OlInspectorClose.olDiscard)
				Else
					MsgBox("Cancelled - rooms were not found and invites were NOT sent")
				End If
			End If


		Catch ex As System.Exception
			MsgBox("BAM!!! Error trying To find a room!" & vbCrLf & vbCrLf & ex.Message)
		Finally
			' Re-enables closing so the user can dismiss the status form, which stays open to show
			' the result.
			dialog.ButtonClose.Enabled = True
			release(oOccurrence)
			release(oPattern)
			release(oRecipient)
			dialog = Nothing

		End Try
	End Sub



	''' <summary>
	''' For each occurrence, adds the first free room to that occurrence and records it in
	''' availableRooms. When the free room changes, the series so far is cut to its count, saved and
	''' sent, and counting starts again. Ends with a summary message.
	''' </summary>
	Private Sub findRoomForEachOccurenceComplex(ByVal outlookAppointment As AppointmentItem, ByVal isResource As Boolean, ByVal formProgress As FormStatus, ByVal a_roomsToCheck() As String)
		Dim oSession As Redemption.RDOSession = Nothing
		Dim oNS As Outlook.NameSpace = Nothing
		Dim oRDO As Object = Nothing
		Dim oAppointment As Redemption.RDOAppointmentItem = Nothing
		Dim oOccurrence As Redemption.RDOAppointmentItem = Nothing
		Dim oPattern As Redemption.RDORecurrencePattern = Nothing
		Dim oRecipient As Outlook.Recipient = Nothing
		Dim oInstances As AppointmentItem = Nothing
		Dim lastAppt As AppointmentItem = Nothing
		Dim originalLocation As String = ""
		Try
			Dim unableToGetFreeBusy As Boolean = False
			Dim oldentryID As String = outlookAppointment.EntryID

			Try
				oSession = New Redemption.RDOSession()
				oSession.AuthKey = "REDEMPTION_AUTH_KEY"

				' The Redemption session is logged on before GetRDOObjectFromOutlookObject can
				' open the saved appointment.
				oSession.Logon()

				oNS = OutlookApp.GetNamespace("MAPI")
			Catch ex As System.Exception
				MsgBox(ex.Message, , "BAM!!! findRoomForEachOccurence - session error")
				Exit Sub
			End Try

			Try
				'Need to identify who the chair is for updating. Is until they attempt to save the meeting - methodology is to save
				'while editing, then reopen with your rdo object to update.

				With outlookAppointment
					originalLocation = .Location
					.Save()
					If .Location = "" Then
						' A blank location is swapped for a single space, which is put back to the
						' original per occurrence in the loop below.
						.Location = " "
					End If
					oRDO = oSession.GetRDOObjectFromOutlookObject(outlookAppointment, True)
				End With

				If TypeOf oRDO Is Redemption.RDOMail Then
					oAppointment = oRDO
				Else
					oAppointment = oRDO
				End If
			Catch ex As System.Exception
				MsgBox("BAM!!! obtaining oRDO" & vbCrLf & vbCrLf & ex.Message)
			End Try

			' Keys are start times turned into strings, so the summary lists them in text order
			' rather than date order.
			Dim availableRooms As New SortedList
			Try
				oPattern = oAppointment.GetRecurrencePattern
			Catch ex As System.Exception
				MsgBox("Error obtaining pattern " & vbCrLf & vbCrLf & ex.Message)
			End Try

			'reset the number of occurences to the max number of occurences
			Dim originalNumberMeetings As Integer = 0
			Dim originalRoomname As String = "REDEMPTION_AUTH_KEY"
			Dim roomFound As Boolean = False
			Dim totalOccurrences As Integer = oPattern.Occurrences
			' Occurrences that cannot be fetched are reported and skipped, and they get no summary
			' entry.
			For occurences As Integer = 1 To oPattern.Occurrences
				Try
					oOccurrence = oPattern.GetOccurence(occurences)

				Catch ex As System.Exception
					MsgBox("Error trying to obtain occurence " & occurences & " of " & oPattern.Occurrences)
					Continue For
				End Try

				' The placeholder stays in the summary unless a free room later overwrites it.
				availableRooms(CStr(oOccurrence.Start)) = "!!! room not available !!!"

				Try

					' Opens the Outlook instance for this occurrence's date, so that rooms are
					' added to that one meeting and not to the series.
					oInstances = getMeetingOccurrence(outlookAppointment, String.Format(oOccurrence.Start, "mm/dd/yy"))

					If oInstances Is Nothing Then
						MsgBox("oInstances is nothing!")
					Else
						With oInstances
							formProgress.LabelDateCheck.Text = "Checking: " & FormatDateTime(oOccurrence.Start, vbShortDate) &
						" to " & FormatDateTime(oOccurrence.End, vbShortDate)
							formProgress.Refresh()

							If .Location = " " Then
								.Location = originalLocation
							End If

							Dim i As Integer = 1
							For i = LBound(a_roomsToCheck) To UBound(a_roomsToCheck)
								formProgress.LabelRoom.Text = "Room: " & a_roomsToCheck(i)
								formProgress.Refresh()
								roomFound = False
								oRecipient = .Recipients.Add(a_roomsToCheck(i))
								oRecipient.Resolve()
								If isResource Then
									oRecipient.Type = OlMeetingRecipientType.olResource
								End If
								' Rooms that are not free are deleted from the instance; the first
								' free room stays and ends the room loop.
								If isInviteeFree(oRecipient, oOccurrence.Start, oOccurrence.End, unableToGetFreeBusy) Then
									availableRooms(CStr(oOccurrence.Start)) = oRecipient.Name
									roomFound = True
									If .Location = "" Then
										.Location = oRecipient.Name
									End If
									' The first occurrence starts a run, and later occurrences
									' whose free room matches the run's room only extend the
									' count.
									If originalRoomname = oRecipient.Name Or occurences = 1 Then
										If Not lastAppt Is Nothing Then
											originalNumberMeetings += 1
											Exit For
										Else
											'Save latest appointment date
											lastAppt = oInstances
											originalRoomname = oRecipient.Name
											originalNumberMeetings += 1
											Exit For
										End If

									Else
										' A different room ends the run: the original series is
										' cut to the meetings counted so far and the current
										' instance is sent. The new room then starts a run of one.
										outlookAppointment.GetRecurrencePattern.Occurrences = originalNumberMeetings
										.Save()
										.Send()

										'Get more free
										totalOccurrences -= originalNumberMeetings
										originalNumberMeetings = 1
										originalRoomname = oRecipient.Name
										Exit For
									End If
								Else
									oRecipient.Delete()

								End If
							Next
							' With no free room, the instance is closed without saving and its
							' summary entry keeps the placeholder.
							If Not roomFound Then
								oInstances.Close(OlInspectorClose.olDiscard)
								release(oInstances)
							End If
						End With
					End If

				Catch ex As System.Exception

					MsgBox("BAM!!! Error Looping through rooms" & vbCrLf & vbCrLf & ex.Message)
				End Try
			Next

			If availableRooms.Keys.Count > 0 Then
				Dim startKey As String
				Dim displayValues As String = ""
				For Each startKey In availableRooms.Keys
					displayValues = displayValues & startKey & " : " & availableRooms(startKey) & vbCrLf
				Next
				MsgBox("Conference room assignments:" & vbCrLf & vbCrLf & displayValues,
					   , "CalmeDor Room Assignments")
			End If

		Catch ex As System.Exception
			MsgBox(ex.Message, , "BAM!!! findRoomForEachOccurence")
		Finally

			' Every COM and Redemption reference is released here, on success or failure,
			' including the session.
			release(oInstances)
			release(oOccurrence)
			release(oRecipient)
			release(oPattern)
			release(oRDO)
			release(oAppointment)
			release(oNS)
			release(oSession)
		End Try

	End Sub

#End Region

End Class
