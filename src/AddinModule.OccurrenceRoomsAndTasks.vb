' Books a meeting room for each occurrence of a recurring Outlook appointment, and also handles
' ribbon buttons for people and room groups, agenda templates, reminder tasks and opening linked
' minutes. The room search reads the series' recurrence through a Redemption session and fetches
' each matching Outlook occurrence. It adds candidate rooms to that occurrence one at a time, asks
' isInviteeFree about the occurrence's time span, and sends the occurrence with the first free
' room. The per-occurrence results are collected in a sorted list and shown at the end. The
' reminder button stores the minutes document path in a task user property, and the open-notes
' button reads it back to open the document in Word; Option Compare Text makes the plain string
' comparisons here, such as the "empty" setting checks and document path matches,
' case-insensitive.
Option Compare Text

Imports System.Collections
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports MSProject = Microsoft.Office.Interop.MSProject
Imports Word = Microsoft.Office.Interop.Word
Imports Redemption

Imports System.Runtime.InteropServices.Marshal


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Walks the series occurrence by occurrence and tries the rooms in a_roomsToCheck in array
    ''' order for each one, so the earliest listed free room wins. isResource adds each room as a
    ''' resource rather than a normal attendee, and formProgress is refreshed with the current date
    ''' range and room as the search proceeds.
    ''' </summary>
    Private Sub findRoomForEachOccurence(ByVal outlookAppointment As Outlook.AppointmentItem, ByVal isResource As Boolean, ByVal formProgress As FormStatus, ByVal a_roomsToCheck As String())

        Dim oRDO As Object = Nothing
        Dim oInstances As Outlook.AppointmentItem = Nothing

        Dim oRDOSession As Redemption.RDOSession = Nothing
        Dim oRDOAppointment As Redemption.RDOAppointmentItem = Nothing
        Dim oRDOAppointmentInstance As Redemption.RDOAppointmentItem = Nothing
        Dim oRDOPattern As Redemption.RDORecurrencePattern = Nothing

        Dim outlookRecipient As Outlook.Recipient = Nothing
        Dim oNameSpace As Outlook.NameSpace = Nothing
        ' Keeps the series location as it was before the blank check below, so it can be restored
        ' on each occurrence.
        Dim strRooms As String = ""

        Try

            Dim EntryID As String = outlookAppointment.EntryID

            Try
                oRDOSession = New Redemption.RDOSession()
                oRDOSession.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"

                oRDOSession.Logon()
                oNameSpace = OutlookApp.GetNamespace("MAPI")

            Catch z As Exception

                MsgBox(z.Message, , "BAM!!! findRoomForEachOccurence - session error")
                ' Without a session nothing below can run, so the method shows the message and
                ' leaves before touching the appointment.
                Exit Sub
            End Try

            Try

                With outlookAppointment

                    strRooms = .Location
                    ' The appointment is saved before it is converted, so the Redemption object is
                    ' built from the stored item with any pending edits.
                    .Save()
                    ' An empty location becomes a single space; each occurrence that still shows
                    ' that space gets strRooms put back further down.
                    If .Location = "" Then .Location = " "
                    oRDO = oRDOSession.GetRDOObjectFromOutlookObject(outlookAppointment, True)
                End With

                If TypeOf oRDO Is Redemption.RDOMail Then
                    oRDOAppointment = oRDO
                Else
                    oRDOAppointment = oRDO
                End If
            Catch z As Exception
                MsgBox("BAM!!! obtaining oRDO" & vbCrLf & vbCrLf & z.Message)
            End Try

            'loop through, schedule in rooms

            Dim MeetingInstances As New SortedList()

            Dim occurrenceNumber As Integer

            Try
                ' The pattern supplies both the occurrence count and each occurrence's start and
                ' end used for the free/busy check.
                oRDOPattern = oRDOAppointment.GetRecurrencePattern()
            Catch z As Exception
                MsgBox("Error obtaining pattern " & vbCrLf & vbCrLf & z.Message)
            End Try

            ' Occurrence indexes run from 1 to the count, so a series of four meetings is visited
            ' as 1, 2, 3 and 4; an index whose occurrence cannot be read is reported and skipped.
            For occurrenceNumber = 1 To oRDOPattern.Occurrences

                Try
                    ' The previous loop pass's occurrence is released before the variable is
                    ' reused, which keeps only one occurrence object alive at a time.
                    release(oRDOAppointmentInstance)
                    oRDOAppointmentInstance = oRDOPattern.GetOccurence(occurrenceNumber)
                Catch z As Exception
                    MsgBox("Error trying to obtain occurence " & occurrenceNumber & " of " & oRDOPattern.Occurrences)
                    Continue For
                End Try

                ' Every occurrence is first marked as having no room, and the mark is only
                ' replaced when a free room is found. Keys are the start time as text; the
                ' SortedList orders them by that text rather than by time, and an equal start text
                ' overwrites the earlier entry.
                MeetingInstances.Item(CStr(oRDOAppointmentInstance.Start)) = "!!! room not available !!!"

                Try

                    release(oInstances)
                    ' Fetches the Outlook occurrence matching this date, which is the item whose
                    ' recipients and location are changed and sent.
                    oInstances = getMeetingOccurrence(outlookAppointment, String.Format(oRDOAppointmentInstance.Start, "mm/dd/yy"))

                    If oInstances Is Nothing Then
                        MsgBox("oInstances is nothing!")
                    Else

                        With oInstances

                            formProgress.LabelDateCheck.Text = "Checking: " & FormatDateTime(oRDOAppointmentInstance.Start, DateFormat.ShortDate) & " to " & FormatDateTime(oRDOAppointmentInstance.End, DateFormat.ShortDate)
                            formProgress.Refresh()

                            'if location = " " then location = strRooms -- in case none of the rooms are available during the entire series

                            If oInstances.Location = " " Then oInstances.Location = strRooms

                            Dim roomOK As Boolean

                            For i = LBound(a_roomsToCheck) To UBound(a_roomsToCheck)

                                'set current room as a candidate for an invitee
                                formProgress.LabelRoom.Text = "Room: " & a_roomsToCheck(i)
                                formProgress.Refresh()
                                ' roomOK starts False for each candidate and only becomes True on
                                ' the branch that books the room.
                                roomOK = False

                                release(outlookRecipient)
                                ' The room is added as a recipient and resolved so its free/busy
                                ' can be queried for this occurrence.
                                outlookRecipient = oInstances.Recipients.Add(a_roomsToCheck(i))

                                outlookRecipient.Resolve()

                                If isResource = True Then
                                    outlookRecipient.Type = Outlook.OlMeetingRecipientType.olResource
                                End If

                                Dim unableToGetFreeBusy As Boolean

                                ' Asks about the occurrence's own start and end, not the whole
                                ' series, so different occurrences can end up in different rooms.
                                If isInviteeFree(outlookRecipient, oRDOAppointmentInstance.Start, oRDOAppointmentInstance.End, unableToGetFreeBusy) = True Then
                                    ' The placeholder for this start time is replaced by the
                                    ' room's name, which is what the final summary shows.
                                    MeetingInstances.Item(CStr(oRDOAppointmentInstance.Start)) = outlookRecipient.Name
                                    roomOK = True

                                    .Save()
                                    ' A location left empty after the save is filled with the
                                    ' chosen room's name before the occurrence is sent.
                                    If .Location = "" Then .Location = outlookRecipient.Name
                                    .Send()

                                    ' Stops after the first free room so only one room is booked
                                    ' per occurrence.
                                    Exit For

                                Else

                                    ' A busy room is removed again so it is not invited alongside
                                    ' the next candidate.
                                    outlookRecipient.Delete()

                                End If

                            Next

                            If roomOK = False Then

                                ' When no room was free, the occurrence's changes, including any
                                ' added recipients, are discarded instead of being saved.
                                oInstances.Close(Outlook.OlInspectorClose.olDiscard)
                                release(oInstances)

                            End If

                        End With

                    End If


                Catch z As Exception
                    MsgBox("BAM!!! Error Looping through rooms" & vbCrLf & vbCrLf & z.Message)
                End Try

            Next

            ' The summary appears only if at least one occurrence was read. For example, two
            ' occurrences where only the first finds Room A give "start1 : Room A" and "start2 :
            ' !!! room not available !!!".
            If MeetingInstances.Keys.Count > 0 Then ' alert the user room availability results

                Dim strResults As String = ""
                Dim startKey As String
                For Each startKey In MeetingInstances.Keys
                    ' OK, now process the string 
                    strResults &= startKey & " : " & MeetingInstances.Item(startKey) & vbCrLf

                Next

                MsgBox("Conference room assignments:" & vbCrLf & vbCrLf & strResults, , "CalmeDor Room Assignments")
            End If

        Catch z As Exception

            MsgBox(z.Message, , "BAM!!! findRoomForEachOccurence")
        Finally


            ' The earlier occurrences, instances and recipients were released in the loop.
            release(oInstances)
            release(oRDOAppointmentInstance)
            release(outlookRecipient)
            release(oRDOPattern)
            release(oRDO)
            release(oRDOAppointment)
            release(oNameSpace)
            release(oRDOSession)

        End Try


    End Sub
    ''' <summary>
    ''' Returns the recurrence pattern of the appointment by opening its own Redemption session and
    ''' converting the saved Outlook item. Each failing stage shows its own message, and the result
    ''' is then Nothing.
    ''' </summary>
    Public Function getMeetingPattern(ByVal outlookAppointment As Outlook.AppointmentItem) As Redemption.RDORecurrencePattern

        Dim oRDOSession As Redemption.RDOSession = Nothing
        Dim oNameSpace As Outlook.NameSpace = Nothing
        Dim oRDO As Object = Nothing
        Dim oRDOAppt As Redemption.RDOAppointmentItem = Nothing

        Dim oPattern As Redemption.RDORecurrencePattern = Nothing

        Try


            oRDOSession = New Redemption.RDOSession()
            oRDOSession.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"

            oRDOSession.Logon()
            oNameSpace = OutlookApp.GetNamespace("MAPI")

            Try
                ' Pending edits are saved first so the converted item reflects them.
                outlookAppointment.Save()
                oRDO = oRDOSession.GetRDOObjectFromOutlookObject(outlookAppointment, True)

                If TypeOf oRDO Is Redemption.RDOMail Then
                    oRDOAppt = oRDO
                Else
                    oRDOAppt = oRDO
                End If

                Try
                    oPattern = oRDOAppt.GetRecurrencePattern()
                Catch z As Exception
                    MsgBox("BAM!!! getMeetingPattern - Error obtaining pattern " & vbCrLf & vbCrLf & z.Message)
                End Try

            Catch z As Exception
                MsgBox("BAM!!! getMeetingPattern - error obtaining oRDO version of appointment" & vbCrLf & vbCrLf & z.Message)
            End Try


        Catch z As Exception

            MsgBox(z.Message, , "BAM!!! getMeetingRDOSeries - session error")
        Finally
            ' The session and item wrappers are released in Finally whether or not the pattern was
            ' obtained; only the pattern is handed to the caller.
            release(oRDO)
            release(oRDOAppt)
            release(oNameSpace)
            release(oRDOSession)

        End Try


        Return oPattern

    End Function
    ''' <summary>
    ''' Opens the distribution group editor on the current recipients and then rebuilds the invitee
    ''' dropdown so the saved groups show up.
    ''' </summary>
    Private Sub AdxRibbonButtonPeopleEdit_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeopleEdit.OnClick

        'launch setpeople form

        Dim setPeopleForm As New FormDistributionGroup(getRecipients(), False)

        setPeopleForm.ShowDialog()
        setPeopleForm.Dispose()

        ' Runs after the dialog closes, so any groups stored in it are already saved when the
        ' dropdown is refilled.
        initInviteeDropdown()


    End Sub

    Private Sub AdxRibbonSplitButtonRooms_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonSplitButtonRooms.OnClick

        Try


            ' The text "empty" means no default room group is saved.
            If My.Settings.defaultroomgroup <> "empty" Then
                ' setpeople runs with the location check switched off. The Finally sets the flag
                ' back to True on every path, including the setup message and a failing CInt on a
                ' non-numeric setting.
                Authenticate.CHECKLOCATION = False 'do not check for location during this process
                setpeople(CInt(My.Settings.defaultroomgroup))
            Else

                ' Shown when no room group has been stored yet, and explains how to save one.
                Dim setupSteps As Object = New String() {"Before you can use this feature you must first save your favorite conference rooms.",
                                            "",
                                            "1) Click the OK button In this window, ",
                                            "2) Add your favorite conference rooms To this meeting invite",
                                            "3) Click the 'Find Rooms' button and click 'Edit' under Settings",
                                            "4) Click the 'Store' button to save your favorites",
                                            "5) Smile, your life just got a lot easier",
                                            "-- JD"}
                MsgBox(Join(setupSteps, vbCrLf), , "CalmeDor 5.2.6 Setup")


            End If
        Catch z As Exception
            MsgBox(z.Message)
        Finally
            Authenticate.CHECKLOCATION = True
        End Try

    End Sub

    Private Sub AdxRibbonSplitButtonTeams_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonSplitButtonTeams.OnClick

        ' With no default team saved the button does nothing and shows no message.
        If My.Settings.defaultteam <> "empty" Then

            setpeople(CInt(My.Settings.defaultteam))

        End If

    End Sub

    Private Sub AdxRibbonButtonRestoreTemplates_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRestoreTemplates.OnClick

        ' Reads the install folder from the registry and falls back to a CalmeDor folder under My
        ' Documents when the value is absent.
        Dim AgendaPath As String = License.GetRegistryValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\QuavoNix\CalmeDor 5.2.6\", "Installed", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CalmeDor\", False)

        ' Points the agenda template setting at the template in that folder and saves it, so later
        ' agendas use it.
        My.Settings.AgendaTemplate = AgendaPath & "MEETING_AGENDA_RAID.dotx"
        'copy path location to clipboard
        Clipboard.SetText(AgendaPath)

        My.Settings.Save()

    End Sub


    Private Sub AdxRibbonButtonCategories_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonCategories.OnClick

        ' The clicked button's SuperTip text is what gets passed to insertControl.
        insertControl(CType(sender, AddinExpress.MSO.ADXRibbonButton).SuperTip)
    End Sub

    ''' <summary>
    ''' Creates an Outlook task from the active Word minutes and links it back to the document and
    ''' to its meeting through user properties. The open-notes button later uses those properties.
    ''' </summary>
    Private Sub AdxRibbonButtonCreateReminder_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonCreateReminder.OnClick

        Dim oNameSpace As Outlook.NameSpace = Nothing
        Dim oFolder As Outlook.MAPIFolder = Nothing
        Dim oItems As Outlook.Items = Nothing
        Dim oTask As Outlook.TaskItem = Nothing
        Dim oAppt As Outlook.AppointmentItem = Nothing
        Dim wd As Microsoft.Office.Interop.Word.Document = Nothing

        Dim meetingOutlookApplication As Outlook.Application = Nothing

        Dim strEntryID As String = ""
        Dim strBody As String = ""

        Dim blnNewApp As Boolean = False

        Try

            ' blnNewApp reports whether a new Outlook instance was obtained. If no application
            ' comes back, the whole body is skipped.
            meetingOutlookApplication = GetOutlookApplicationObject(blnNewApp)

            If meetingOutlookApplication Is Nothing Then

            Else
                oNameSpace = meetingOutlookApplication.GetNamespace("MAPI")
                oFolder = oNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks)
                oItems = oFolder.Items
                oTask = oItems.Add(Outlook.OlItemType.olTaskItem)

                wd = WordApp.ActiveDocument


                With oTask
                    .StartDate = Date.Today
                    .DueDate = Date.Today.AddDays(1)
                    .ReminderSet = True
                    ' Reminds tomorrow on the hour; run at 09:40 today, the reminder is 10:00
                    ' tomorrow.
                    .ReminderTime = RoundedHour(Date.Now.AddDays(1))
                End With


                Try

                    'find oAppt using entry id stored in minutes.

                    strEntryID = wd.CustomDocumentProperties.item("mfmsgid").value

                    ' The meeting is found by the entry id stored in the document. If either step
                    ' fails, the subject falls back to the plain reminder text, and strEntryID
                    ' keeps whatever was read.
                    oAppt = meetingOutlookApplication.GetNamespace("MAPI").GetItemFromID(strEntryID)

                    oTask.Subject = "CalmeDor REMINDER: " & oAppt.Subject

                Catch z As Exception


                    oTask.Subject = "CalmeDor REMINDER"



                End Try

                oTask.Body = strBody

                'create user property and set to the value of the appttsart

                oTask.UserProperties.Add("MFMinutes", Outlook.OlUserPropertyType.olText)
                ' Stores the full path of the minutes document, which the open-notes button later
                ' reads back.
                oTask.UserProperties("MFMinutes").Value = wd.FullName

                oTask.UserProperties.Add("MFAppointmentEntryID", Outlook.OlUserPropertyType.olText)
                oTask.UserProperties("MFAppointmentEntryID").Value = strEntryID

                oTask.UserProperties.Add("MFAppointmentStart", Outlook.OlUserPropertyType.olText)

                Try
                    ' Documents without the mfapptstart property throw here. In that case the task
                    ' is neither saved nor displayed and the older-version message is shown.
                    oTask.UserProperties("MFAppointmentStart").Value = wd.CustomDocumentProperties.item("mfapptstart").value

                    oTask.Close(Outlook.OlInspectorClose.olSave)
                    oTask.Display(False)
                Catch z As Exception
                    MsgBox("BAM!!! - these notes were created using an older version of CalmeDor that does not support creating a task.")
                End Try
            End If

        Catch z As Exception

            MessageBox.Show(z.Message)

        Finally
            release(oTask)
            release(oItems)
            release(oFolder)
            release(oNameSpace)
            release(oAppt)
            release(wd)
            ' When blnNewApp is True, the reference is cleared before release is called.
            If blnNewApp = True Then meetingOutlookApplication = Nothing
            release(meetingOutlookApplication)

        End Try


    End Sub

    ''' <summary>
    ''' Fetches the current appointment through _getAppointment and releases it, showing any error
    ''' in a message box.
    ''' </summary>
    Private Sub AdxRibbonButtonTest_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonTest.OnClick

        Dim oObj As Object = Nothing
        Dim oAppt As Outlook.AppointmentItem = Nothing

        Dim meetingsHashTable As Hashtable = Nothing

        meetingsHashTable = New Hashtable
        meetingsHashTable(2) = "1@organizer.example"

        Try

            oAppt = _getAppointment()

        Catch z As Exception
            MsgBox(z.Message)
        Finally

            release(oObj)
            release(oAppt)

        End Try

    End Sub

    Public Shared Function RoundedHour(ByVal dt As Date) As Date
        ' Minutes above 30 round up and 30 or below round down, with seconds dropped. So 14:31
        ' becomes 15:00, 14:30 becomes 14:00, and 23:45 becomes 00:00 on the next day.
        Return Date.Parse(String.Format("{0:yyyy-MM-dd HH:00:00}", IIf(dt.Minute > 30, dt.AddHours(1), dt)))
    End Function

    ''' <summary>
    ''' Opens the minutes document linked to the task in the active inspector. Having no inspector,
    ''' or an item without MFMinutes, ends in the Catch with its message.
    ''' </summary>
    Private Sub AdxRibbonButtonOpenNotes_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonOpenNotes.OnClick

        Dim strReference As String = ""

        Dim oTask As Outlook.TaskItem = Nothing

        Dim wdDoc As Word.Document = Nothing
        Dim wd As Word.Application = Nothing

        Dim wordStarted As Boolean
        Dim alreadyOpen As Boolean = False


        Try

            'Try catch for accessing current inspector item.  I.E., no inspector.
            oTask = OutlookApp.ActiveInspector().CurrentItem

            ' Reading a missing MFMinutes property, or a current item that is not a task, throws
            ' into the Catch below.
            strReference = oTask.UserProperties("MFMinutes").Value

            'if exists then
            alreadyOpen = False

            ' Only an existing file is opened; otherwise the stored path is shown so the user can
            ' see where it was expected.
            If System.IO.File.Exists(strReference) = True Then

                ' wordStarted comes back from openWord and controls whether the open documents are
                ' searched.
                wd = openWord(wordStarted)

                ' lets try if we can get the word document
                If wordStarted = False Then

                    ' Open documents are searched only when wordStarted comes back False.
                    For Each wdDoc In wd.Documents

                        ' Because of Option Compare Text, paths that differ only in letter case
                        ' count as the same document.
                        If wdDoc.FullName = strReference Then

                            ' A document that is already open is brought forward instead of being
                            ' opened a second time.
                            wdDoc.Activate()
                            alreadyOpen = True

                            Exit For

                        End If

                    Next
                End If

                If alreadyOpen = False Then
                    'open the file

                    wdDoc = wd.Documents.Open(FileName:=strReference)
                    ' The opened file is added to Word's recent files list.
                    wd.RecentFiles.Add(FileName:=strReference)
                End If

                ' Both paths, opening and reusing, end with Word focused on the document in a
                ' maximised window.
                setFocusWord(wd, wdDoc, Word.WdWindowState.wdWindowStateMaximize)

            Else
                MsgBox("BAM!!! Agenda not found. What did you do with it? Agenda was here: " & strReference)
            End If

        Catch z As Exception
            MsgBox(z.Message)
        Finally
            ' The task and Word objects are released in Finally whether the open succeeded or
            ' failed.
            release(oTask)
            release(wdDoc)
            release(wd)
        End Try


    End Sub

End Class
