' Handles ribbon commands and startup for an Outlook/Word add-in: expanding and sorting the
' recipients of the open appointment or mail, forwarding a mail with its sender copied in, adding
' people or rooms from stored groups, and managing agenda documents on disk. Most handlers first
' check the item in the active inspector, work on its Recipients collection, and pass every COM
' object they obtained to release in a Finally block. Startup prepares settings, licence state and
' the invitee group buttons; those buttons later pass numeric group ids to setpeople. Option
' Compare Text makes every "=" and "<>" on strings here case-insensitive, including the TypeName
' checks, document names and recipient names.
Option Compare Text
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.Win32


Partial Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

#Region "Decompose Recipients"
  ''' <summary>
  ''' Chooses the recipient collection from the item in the active inspector and hands it to
  ''' decomposeRecipients with a starting count of zero. An item that is neither an appointment nor
  ''' a mail returns the empty Hashtable created below. A lookup of ActiveInspector with no
  ''' inspector open throws out of this function, because there is no Catch here.
  ''' </summary>
  Public Function decomposeGroup(ByRef recipDetail As System.Collections.SortedList, _
                                                     ByVal keepGroups As Boolean, _
                                                     ByVal searchString As String, _
                                                     Optional deletePerson As Boolean = False) As Hashtable

    Dim oAppt As Outlook.AppointmentItem = Nothing
    Dim apptRcpt As Outlook.Recipient = Nothing
    Dim oAddressEntry As Outlook.AddressEntry = Nothing
    Dim invitees As Hashtable = New Hashtable
    Dim inviteeCount As Integer = 0

    Try
      If TypeName(Me.OutlookApp.ActiveInspector.CurrentItem) = "AppointmentItem" Then
        oAppt = Me.OutlookApp.ActiveInspector.CurrentItem
        invitees = decomposeRecipients(oAppt.Recipients, recipDetail, keepGroups, inviteeCount, searchString, deletePerson)
      ElseIf TypeName(Me.OutlookApp.ActiveInspector.CurrentItem) = "MailItem" Then
        invitees = decomposeRecipients(Me.OutlookApp.ActiveInspector.CurrentItem.Recipients, recipDetail, keepGroups, inviteeCount, searchString, deletePerson)
      End If
    Finally
      release(oAddressEntry)
      release(apptRcpt)
      release(oAppt)
    End Try
    Return invitees
  End Function

  ''' <summary>
  ''' Adds an address entry to invitees, expanding one level of distribution list. With keepGroups
  ''' set, the top list is added as olDistList and each nested list is added as olPrivateDistList
  ''' without expanding it. With keepGroups clear, nested lists are expanded recursively and only
  ''' individuals are added. For example, a list holding Ann and a sublist of Bob gives {list, Ann,
  ''' sublist} when keepGroups is set, and {Ann, Bob} when it is clear. Exchange agent entries are
  ''' never added.
  ''' </summary>
  Public Sub recurseGroup(ByVal oRcpt As Outlook.AddressEntry, _
                          ByRef invitees As Hashtable, _
                          ByRef recipDetail As System.Collections.SortedList, _
                          ByVal keepGroups As Boolean)

    With oRcpt
      If (.DisplayType = Outlook.OlDisplayType.olDistList) Or (.DisplayType = Outlook.OlDisplayType.olPrivateDistList) Then
        If keepGroups Then
          addInvitee(invitees, recipDetail, oRcpt, Outlook.OlDisplayType.olDistList, "")
        End If
        ' Members of a list are tested one by one, so each member's own DisplayType decides
        ' whether it becomes a group entry, a recursion, or a person.
        For Each oRecip As Outlook.AddressEntry In oRcpt.Members

          With oRecip
            If (.DisplayType = Outlook.OlDisplayType.olPrivateDistList) Or (.DisplayType = Outlook.OlDisplayType.olDistList) Then
              If keepGroups Then
                addInvitee(invitees, recipDetail, oRecip, Outlook.OlDisplayType.olPrivateDistList, "")
              Else
                recurseGroup(oRecip, invitees, recipDetail, keepGroups)
              End If
            ElseIf Not (.Type = Outlook.OlAddressEntryUserType.olExchangeAgentAddressEntry) Then
              addInvitee(invitees, recipDetail, oRecip, Outlook.OlDisplayType.olDistList, "")
            End If
          End With

        Next
      ElseIf Not (.Type = Outlook.OlAddressEntryUserType.olExchangeAgentAddressEntry) Then
        addInvitee(invitees, recipDetail, oRcpt, Outlook.OlDisplayType.olDistList, "")
      End If

    End With

  End Sub

  Private Sub AdxRibbonButtonEmailFindRecipient_OnClick(sender As System.Object, _
                                                        control As AddinExpress.MSO.IRibbonControl, _
                                                        ByVal pressed As Boolean) Handles AdxRibbonButtonEmailFindRecipient.OnClick
    ' A false second argument to findAddressUtil is used for finding only; both remove buttons
    ' below pass true with the same invitee.
    findAddressUtil(getInviteeToFind, False)
  End Sub

  ''' <summary>
  ''' Deleting an optional individual and adding it again by name appends it to the collection. The
  ''' result is that optional people follow everyone else, while groups and required attendees keep
  ''' their relative order. The re-added recipient is resolved again by name, so a name that matches
  ''' more than one address may resolve differently than before.
  ''' </summary>
  Private Sub sortInvitees()
    Dim appt As Outlook.AppointmentItem = Nothing
    Dim rcpt As Outlook.Recipient = Nothing
    Dim newRecip As Outlook.Recipient = Nothing

    Try
      appt = _getAppointment()
      If Not IsNothing(appt) Then
        Dim orgName = appt.Organizer.ToString()

        ' The recipients are walked from a copy, so the moved ones are neither skipped nor met again.
        For Each rcpt In appt.Recipients.Cast(Of Outlook.Recipient)().ToList()
          If Not (rcpt.DisplayType = Outlook.OlDisplayType.olPrivateDistList) And Not (rcpt.DisplayType = Outlook.OlDisplayType.olDistList) Then
            If rcpt.Type = Outlook.OlMeetingRecipientType.olOptional Then
              Dim recipName = rcpt.Name
              rcpt.Delete()
              newRecip = appt.Recipients.Add(recipName)
              newRecip.Type = Outlook.OlMeetingRecipientType.olOptional
              newRecip.Resolve()

            End If
          End If
        Next
      End If

    Catch ex As Exception

    Finally
      release(newRecip)
      release(rcpt)
      release(appt)
    End Try
  End Sub

  Private Sub AdxRibbonButtonSortInvitees_OnClick(sender As System.Object, _
                                                  control As AddinExpress.MSO.IRibbonControl, _
                                                  ByVal pressed As Boolean) Handles AdxRibbonButtonSortInvitees.OnClick
    sortInvitees()
  End Sub

  Private Sub AdxRibbonButtonRemoveRecipient_OnClick(sender As System.Object, _
                                                     control As AddinExpress.MSO.IRibbonControl, _
                                                     ByVal pressed As Boolean) Handles AdxRibbonButtonRemoveRecipient.OnClick
    findAddressUtil(getInviteeToFind(), True)
  End Sub

  Private Sub AdxRibbonButtonRemoveInvitee_OnClick(sender As System.Object, _
                                                   control As AddinExpress.MSO.IRibbonControl, _
                                                   ByVal pressed As Boolean) Handles AdxRibbonButtonRemoveInvitee.OnClick
    findAddressUtil(getInviteeToFind(), True)
  End Sub

#End Region

#Region "Forward"
  ''' <summary>
  ''' Creates a forward, displays it, then copies every original recipient with the same type (To or
  ''' CC). It finally adds the original sender as CC, so the forward reaches everyone on the first
  ''' mail. Recipients are added by address, not by name, so each one resolves to the exact address
  ''' used originally.
  ''' </summary>
  Private Sub AdxRibbonButtonForwardPlus_OnClick(ByVal sender As Object, _
                                                 ByVal control As AddinExpress.MSO.IRibbonControl, _
                                                 ByVal pressed As Boolean) Handles AdxRibbonButtonForwardPlus.OnClick


    Dim email As Outlook.MailItem = Nothing
    Dim emailFwd As Outlook.MailItem = Nothing
    Dim Recip As Outlook.Recipient = Nothing
    Dim newRecip As Outlook.Recipient = Nothing
    Dim AddrEntry As Outlook.AddressEntry = Nothing

    Try
      If TypeName(Me.OutlookApp.ActiveInspector.CurrentItem) = "MailItem" Then
        email = Me.OutlookApp.ActiveInspector.CurrentItem
        emailFwd = email.Forward()
        emailFwd.Display()
        For Each Recip In email.Recipients
          newRecip = emailFwd.Recipients.Add(Recip.Address)
          newRecip.Type = Recip.Type
          newRecip.Resolve()
        Next
        newRecip = emailFwd.Recipients.Add(email.SenderEmailAddress)
        newRecip.Type = Outlook.OlMailRecipientType.olCC
        newRecip.Resolve()
      End If
    Finally
      release(AddrEntry)
      release(Recip)
      release(emailFwd)
      release(email)
    End Try

  End Sub
#End Region

#Region "Agenda"

  ''' <summary>
  ''' Startup sequence: item event hookup, licence load, settings repair, an optional Redemption
  ''' lookup of the user's first name, then Outlook-only licence and first-run handling. Any
  ''' exception is shown to the user instead of stopping the add-in load.
  ''' </summary>
  Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.AddinInitialize

    outlookItemEvents = New OutlookItemEventsClassMF(Me)
    Try
      ThisLicense = New CalmeDor.License
      ' If the stored agenda template path no longer exists, it is rebuilt from the registry's
      ' Installed folder. When that value is missing, the folder falls back to a subfolder of My
      ' Documents.
      If Not My.Computer.FileSystem.FileExists(My.Settings.AgendaTemplate) Then
        Dim directory As String = License.GetRegistryValue(RegistryHive.CurrentUser, "Software\QuavoNix\CalmeDor 5.2.6\", "Installed", _
                                                           Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CalmeDor\", False)
        My.Settings.AgendaTemplate = directory & "MEETING_AGENDA_RAID.dotx"
        My.Settings.Save()
      End If

      ' The "new" value marks settings that have never been initialised. Here the next online
      ' check is stored encoded, seven days ahead, and yin is set 120 days ahead, both counted
      ' from today. The template path is reset as well.
      If (My.Settings.nextonlinecheck = "new") Then
        My.Settings.nextonlinecheck = Encrypt.EncodeUserInfo(License.formatDate(Today.AddDays(7)))
        My.Settings.yin = License.formatDate(Today.AddDays(120))
        Dim directory As String = License.GetRegistryValue(RegistryHive.CurrentUser, "Software\QuavoNix\CalmeDor 5.2.6\", "Installed", _
                                                           Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CalmeDor\", False)
        My.Settings.AgendaTemplate = directory & "MEETING_AGENDA_RAID.dotx"
        My.Settings.Save()
      End If

      If HostName = "Outlook" Then
        ' Creating the session throws when the library is absent. The empty Catch then leaves
        ' firstName unchanged and startup continues.
        Try  ' find out if they have redemption installed
          Dim newSession As Redemption.RDOSession = Nothing
          newSession = New Redemption.RDOSession
          newSession.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"
          newSession.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"
          newSession.Logon()
          firstName = newSession.CurrentUser.FirstName
          release(newSession)
        Catch ex As Exception
        End Try


        ' Outlook's Version starts with its major number; "16.0.x" gives Left(...,2) = "16", so
        ' from that major version on the setting is switched off once and saved.
        If My.Settings.attachmentwarning AndAlso _
          CInt(Left(Me.OutlookApp.Version, 2)) >= MINVERSIONFORATTACHMENTWARNING Then
          My.Settings.attachmentwarning = False
          My.Settings.Save()

        End If

        ' An expired licence hides the whole Outlook tab and skips the first-run notes, the group
        ' buttons and the licence prompt.
        If ThisLicense.isExpired() Then
          AdxRibbonTabOutlook.Visible = False
        Else
          Dim newInstall As Boolean = False
          ' A missing value counts as a first run: the current version is written and the release
          ' notes are shown once. Any other stored value leaves newInstall False, so the notes
          ' stay hidden.
          Dim instVer As String = Registry.GetValue("HKEY_CURRENT_USER\software\QuavoNix\CalmeDor", License.REGKEY_FIRSTRUN, "Not Found")
          If instVer = "5.2.6" Then ' was this installed before
            newInstall = False
          ElseIf instVer = "Not Found" Then
            newInstall = True
          End If
          If newInstall Then
            Registry.SetValue("HKEY_CURRENT_USER\software\QuavoNix\CalmeDor", License.REGKEY_FIRSTRUN, "5.2.6")
            'First Run, returning versions
            Dim notes As Object = {"Enhancements:", _
                         "  Outlook Recurring Appointments - now finds a conference room for each meeting in a series when a single conference room isn't available for the entire series", _
                         "  Outlook Appointments - new meeting summary by category feature", _
                         "  No attachment warning", _
                         "Fixes:", _
                         "  Outlook Recurring Appointments - room finder fixes", _
                         "  Outlook - Agenda bullets have been fixed so they have uniform indent spacing", _
                         "", _
                         "CalmeDor features can be found in Word and Outlook Appointments, Email and Tasks"}
            MsgBox(Join(notes, vbCrLf), MsgBoxStyle.OkOnly, "CalmeDor 5.2.6 by Wellenor Ralvitix")
          End If

          Me.initInviteeDropdown()
          ' The flag is cleared before the form opens so it is not shown again. ThisLicense is
          ' replaced with a new instance once the form returns.
          If ThisLicense.promptForLicense Then
            ThisLicense.promptForLicense = False
            Me.displayLicenseForm()
            ThisLicense = New CalmeDor.License
          End If
        End If
      End If

    Catch ex As Exception
      MsgBox(ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Looks only in a Word instance that is already running; Word is never started just to search.
  ''' The return value is the open document whose FullName matches agendafilename
  ''' (case-insensitive), or Nothing.
  ''' </summary>
  Private Function openWordDoc(ByVal apptItem As Outlook.AppointmentItem, _
                               ByVal agendafilename As String) As Word.Document
    Dim wordStarted As Boolean = False
    Dim appWord As Word.Application = Nothing
    Dim doc As Word.Document = Nothing

    Try
      If isWordOpen() Then
        appWord = openWord(wordStarted)

        For Each doc In appWord.Documents
          If doc.FullName = agendafilename Then
            doc.Activate()
            Exit For
          End If
        Next
        ' A loop that ends without a match leaves the last document in doc.
        If doc IsNot Nothing AndAlso doc.FullName <> agendafilename Then doc = Nothing

      End If
    Catch ex As Exception
      ' On failure both references are released and the function returns whatever doc held when
      ' the exception was raised.
      release(doc)
      release(appWord)
      'unable to open Word
    End Try
    Return doc
  End Function

  Private Sub AdxRibbonButtonDeleteAgenda_OnClick(ByVal sender As Object, _
                                                  ByVal control As AddinExpress.MSO.IRibbonControl, _
                                                  ByVal pressed As Boolean) Handles AdxRibbonButtonDeleteAgenda.OnClick
    Dim Appt As Outlook.AppointmentItem = Nothing
    Dim appWord As Word.Application = Nothing
    Dim doc As Word.Document = Nothing

    Try
      Appt = Me.OutlookApp.ActiveInspector.CurrentItem
      ' The agenda path is the appointment-derived name plus ".docx"; hasAgenda builds the same
      ' path, so the two stay in step.
      Dim filename As String = createFilenameFromAppt(Appt) & ".docx"
      If File.Exists(filename) Then
        ' A locked file is never deleted; the user is told to close it or delete it from Word
        ' instead.
        If FileInUse(filename) Then
          MsgBox(filename & " is in use. Close the document and then delete it OR use the 'Delete Document' CalmeDor feature in Word")
        Else
          If MsgBox("Delete " & filename & "?", MsgBoxStyle.YesNo, "Delete Agenda?") = MsgBoxResult.Yes Then
            File.Delete(filename)
            ' After deletion the ribbon returns to its no-agenda state: the delete button is
            ' hidden and the agenda button offers creation again.
            Me.AdxRibbonButtonDeleteAgenda.Visible = False
            Me.AdxRibbonButtonAgenda.Caption = "Create Agenda"
          Else
            MsgBox("Agenda Not deleted")
          End If
        End If
      Else
        MsgBox(filename & " not found. It was not deleted.")
      End If
    Catch ex As Exception
      MsgBox(ex.ToString)
    Finally
      release(Appt)
      release(doc)
      release(appWord)
    End Try
  End Sub

  ''' <summary>
  ''' True only when the agenda .docx for the appointment exists; any error is shown and gives
  ''' False. The appointment passed in is released here, so the caller must not use that reference
  ''' afterwards.
  ''' </summary>
  Private Function hasAgenda(ByVal apptItem As Outlook.AppointmentItem) As Boolean
    hasAgenda = False
    Try
      hasAgenda = File.Exists(createFilenameFromAppt(apptItem) & ".docx")
    Catch ex As System.Exception
      MsgBox(ex.ToString)
    Finally
      release(apptItem)
    End Try

  End Function

#Region "Ribbon"

  Private Sub AdxRibbonDropDownInviteeGroups_OnAction(ByVal sender As Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer)
   ' Shows the sender, selected id and selected index of the dropdown in a message box.
   MsgBox(Join({"Sender:    " & sender.ToString, _
                "Selected ID:" & selectedId, _
                "Selected Index:" & CStr(selectedIndex)}, vbCrLf))
  End Sub

  ''' <summary>
  ''' Binds group ids to ribbon buttons: 1–5 to the people buttons and 6–10 to the room buttons.
  ''' These are the same numbers the click handlers below pass to setpeople.
  ''' </summary>
  Private Sub initInviteeDropdown()
    Dim dgp1 As DistributionGroup = New DistributionGroup(1, AdxRibbonButtonPeople1)
    Dim dgp2 As DistributionGroup = New DistributionGroup(2, AdxRibbonButtonPeople2)
    Dim dgp3 As DistributionGroup = New DistributionGroup(3, AdxRibbonButtonPeople3)
    Dim dgp4 As DistributionGroup = New DistributionGroup(4, AdxRibbonButtonPeople4)
    Dim dgp5 As DistributionGroup = New DistributionGroup(5, AdxRibbonButtonPeople5)
    Dim dgr1 As DistributionGroup = New DistributionGroup(6, AdxRibbonButtonRooms1)
    Dim dgr2 As DistributionGroup = New DistributionGroup(7, AdxRibbonButtonRooms2)
    Dim dgr3 As DistributionGroup = New DistributionGroup(8, AdxRibbonButtonRooms3)
    Dim dgr4 As DistributionGroup = New DistributionGroup(9, AdxRibbonButtonRooms4)
    Dim dgr5 As DistributionGroup = New DistributionGroup(10, AdxRibbonButtonRooms5)
  End Sub

  Private Sub AdxRibbonButtonClose_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonClose.OnClick
    Me.AdxRibbonTabGroupEdits.Visible = False
  End Sub

  ''' <summary>
  ''' Returns the attendee names joined with "; ", leaving out the first recipient and the first
  ''' later recipient whose name equals the organizer. For recipients [Org, Ann, Org, Bob], the
  ''' array gets cnt = 4 slots; Org is skipped as first, Ann is kept (i = 1), the second Org is
  ''' skipped as organizer, and Bob is kept (i = 2). ReDim trims the array to two slots and the
  ''' result is "Ann; Bob".
  ''' </summary>
  Private Function getRecipients() As String
    getRecipients = ""
    Dim oAppt As Outlook.AppointmentItem
    Dim recip As Outlook.Recipient

    Try
      oAppt = _getAppointment()
      recip = Nothing
      ' Resolving first makes Name and the RequiredAttendees fallback reflect resolved entries.
      ' Any error returns whichever value was last assigned.
      oAppt.Recipients.ResolveAll()
      getRecipients = oAppt.RequiredAttendees
      Dim cnt As Integer = oAppt.Recipients.Count
      If cnt > 0 Then
        Dim i As Integer = 0
        Dim validattendees(cnt - 1) As String
        Dim organizerSkipped As Boolean = False
        Dim appOrganizer As String
        ' A new, unsent meeting can have an empty Organizer, so the sending account's display name
        ' stands in for the comparison.
        If oAppt.Organizer = "" Then
          appOrganizer = oAppt.SendUsingAccount.DisplayName
        Else
          appOrganizer = oAppt.Organizer
        End If
        Dim first As Boolean = True
        For Each recip In oAppt.Recipients
          If first Then
            first = False
          ElseIf recip.Name = appOrganizer And Not organizerSkipped Then
            organizerSkipped = True
          Else
            validattendees(i) = recip.Name
            i += 1
          End If
        Next
        If i >= 1 Then
          ReDim Preserve validattendees(i - 1)
        End If
        getRecipients = Join(validattendees, "; ")
      End If
    Catch ex As System.Exception

    End Try
  End Function

  ''' <summary>
  ''' People buttons pass ids 1–5 and room buttons ids 6–10, matching initInviteeDropdown.
  ''' </summary>
  Private Sub AdxRibbonButtonPeople1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeople1.OnClick
    setpeople(sender, 1)
  End Sub

  Private Sub AdxRibbonButtonPeople2_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeople2.OnClick
    setpeople(sender, 2)
  End Sub

  Private Sub AdxRibbonButtonPeople3_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeople3.OnClick
    setpeople(sender, 3)
  End Sub

  Private Sub AdxRibbonButtonPeople4_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeople4.OnClick
    setpeople(sender, 4)
  End Sub

  Private Sub AdxRibbonButtonPeople5_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPeople5.OnClick
    setpeople(sender, 5)
  End Sub

  Private Sub AdxRibbonButtonRooms1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRooms1.OnClick
    setpeople(sender, 6)
  End Sub

  Private Sub AdxRibbonButtonRooms2_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRooms2.OnClick
    setpeople(sender, 7)
  End Sub

  Private Sub AdxRibbonButtonRooms3_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRooms3.OnClick
    setpeople(sender, 8)
  End Sub

  Private Sub AdxRibbonButtonRooms4_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRooms4.OnClick
    setpeople(sender, 9)
  End Sub

  Private Sub AdxRibbonButtonRooms5_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRooms5.OnClick
    setpeople(sender, 10)
  End Sub

#End Region

  ''' <summary>
  ''' Adds the members of a stored group to the current appointment. A recurring master is handed to
  ''' findRecurringRoom with the whole list. Otherwise entries are added in order; with checkBusy,
  ''' the loop stops at the first free room and reports progress in a status form. Without
  ''' checkBusy, every non-blank entry is added.
  ''' </summary>
  Public Sub groupInvite(ByVal dg As DistributionGroup, ByVal checkBusy As Boolean)
    Dim Appt As Outlook.AppointmentItem = Nothing

    Appt = _getAppointment()
    Try
      ' Only the exact separator "; " splits entries. "Room A; ; Room B" gives three entries, and
      ' the empty middle one is skipped below.
      Dim listOfAttendees() As String = Split(dg.groupValue, "; ", -1, CompareMethod.Text)
      If Appt.RecurrenceState = Outlook.OlRecurrenceState.olApptMaster Then
        findRecurringRoom(Appt, listOfAttendees, checkBusy)
      Else
        Dim i As Integer
        Dim status As FormStatus = New FormStatus
        ' The form is first shown modeless with Close disabled, so it can update while free/busy
        ' checks run.
        If checkBusy Then
          status.Show()
          status.ButtonClose.Enabled = False
        End If
        For i = LBound(listOfAttendees) To UBound(listOfAttendees)
          If Trim(listOfAttendees(i)) <> "" Then
            If checkBusy Then
              status.LabelRoom.Text = "Room " & Trim(listOfAttendees(i))
              status.LabelDateCheck.Text = "Checking " & Appt.Start & " to " & Appt.End
              status.Refresh()
            End If
            ' The raw entry is passed to addRoom; Trim is used only for the blank check and the
            ' label.
            If addRoom(Appt, listOfAttendees(i), checkBusy) Then
              If checkBusy Then
                status.LabelBusyStatus.Text = "Free, " & _
                 "And set as location."
                Exit For
              End If
            Else
              If checkBusy Then
                status.LabelBusyStatus.Text = _
                  "Not free " & _
                  "Or unable to obtain Free/Busy information."
              End If
            End If
          End If
        Next

        ' After the loop the form is reshown modally with Close enabled, so the user sees the
        ' final status before the appointment is changed.
        If checkBusy Then
          status.Hide()
          status.ButtonClose.Enabled = True
          status.ShowDialog()
        End If
        status.Dispose()
        ' Setting olMeeting turns the appointment into a meeting request so the added recipients
        ' are invited.
        Appt.MeetingStatus = Outlook.OlMeetingStatus.olMeeting
      End If

    Catch ex As Exception
      MsgBox("BAM!!! Error trying save group" & vbCrLf & vbCrLf & ex.Message)
    Finally
      release(Appt)
    End Try
  End Sub

  ''' <summary>
  ''' Adds and resolves a recipient by name. When checkBusy is set and the recipient is not free for
  ''' the appointment's Start to End, the recipient is removed again and the function returns False.
  ''' Without checkBusy, the result is always True.
  ''' </summary>
  Public Function addRoom(ByVal Appt As Outlook.AppointmentItem, ByVal a_room As String, ByVal checkBusy As Boolean) As Boolean
    Dim recip As Outlook.Recipient
    recip = Appt.Recipients.Add(a_room)
    recip.Resolve()
    Dim rtnValue As Boolean = True
    If checkBusy Then
      If Not isInviteeFree(recip, Appt.Start, Appt.End, False) Then
        recip.Delete()
        rtnValue = False
      End If
    End If
    Return rtnValue
  End Function

#End Region

End Class
