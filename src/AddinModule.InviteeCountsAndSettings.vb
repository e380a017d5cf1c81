' Ribbon and Outlook event handlers for a meeting-agenda add-in: they open the agenda Word
' template, run the licence and about dialogs, count a meeting's recipient responses into ribbon
' labels, switch which ribbon groups are visible, and email an agenda document to a meeting's
' invitees. Most entry points check ThisLicense.isActive first and stop early when it is false.
' The ribbon view state lives in the shared field ribbongroupview, which displayLicenseForm resets
' before calling toggleRibbonGroupsViewed. Outlook and Word COM objects are passed to release in
' Finally blocks so they are freed on both success and error. Small string helpers for delimiters,
' regex groups, trimming and file copying sit alongside the handlers.
Option Compare Text
Option Strict Off

Imports System
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Imports System.Windows.Forms

Imports AddinExpress
Imports AddinExpress.OL
Imports AddinExpress.MSO

Imports office = Microsoft.Office.Core

Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports Word = Microsoft.Office.Interop.Word
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Template handling"

    ''' <summary>
    ''' Opens the Word template whose path is stored in My.Settings.AgendaTemplate. If that fails,
    ''' the user picks another file, and the setting is updated and saved only after that file
    ''' opens. The Finally block releases wapp as well as the document, so the caller must not use
    ''' wapp after this call returns.
    ''' </summary>
    Private Sub editTemplate(wapp As Word.Application)
        If Not ThisLicense.isActive Then
            displayExpirationMessage()
            Return
        End If

        Dim wdoc As Word.Document = Nothing
        Dim tofile As String = My.Settings.AgendaTemplate.ToString
        Try
            wdoc = wapp.Documents.Open(tofile)
            wdoc.Activate()
        Catch exc As System.Exception
            ' The first open failed, so the error is reported before the file picker appears.
            MessageBox.Show("CalmeDor Error: Unable to find appointment template '" & tofile & "'" & vbCrLf & vbCrLf & exc.Message)
            Dim userFilePath As String = fnOpenFile() 'User can select where the new appointment template reside.
            Try
                wdoc = wapp.Documents.Open(userFilePath)
                wdoc.Activate()
                My.Settings.AgendaTemplate = userFilePath
                My.Settings.Save()
            Catch exc2 As System.Exception
                ' Names the file the user picked, or the stored one when the pick was cancelled.
                MsgBox("CalmeDor Error: Unable to open appointment template '" & If(userFilePath = "", tofile, userFilePath) & "'")
            End Try
        Finally
            ' This runs even when both opens failed, in which case wdoc is still Nothing.
            setFocusWord(wapp, wdoc, Word.WdWindowState.wdWindowStateMaximize)

            release(wdoc)
            release(wapp)
        End Try
    End Sub

#End Region
#Region "Register button"


    Private Sub AdxRibbonButtonAbout_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As System.Boolean) Handles AdxRibbonButtonAbout.OnClick
        Dim myAboutWindow As New CalmeDor.AboutBox1
        myAboutWindow.ShowDialog()

    End Sub

    Private Sub AdxRibbonButtonRegister_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonRegister.OnClick
        Dim displayForm As Boolean = False
        ' And evaluates both licence flags. A licensed user is asked before the form replaces the
        ' licence; every other user goes straight to the form.
        If ThisLicense.isActive = True And ThisLicense.isPurchased = True Then
            If MsgBox("This application is already licensed. " & vbCrLf & "Do you want to use a new license?", MsgBoxStyle.YesNo, "License already entered") = MsgBoxResult.Yes Then
                displayForm = True
            End If
        Else
            displayForm = True
        End If

        If displayForm Then
            ' Turns prompting off before the form is shown. Afterwards ThisLicense is rebuilt so
            ' it reflects whatever the form activated.
            ThisLicense.promptForLicense = False
            displayLicenseForm()
            ThisLicense = New License()
        End If
    End Sub

    Public Sub displayLicenseForm()
        Dim actForm As New ActivationForm(ThisLicense)
        actForm.ShowDialog()
        ' Setting the view to 0 before toggling makes toggleRibbonGroupsViewed take its first
        ' case. That case shows the agenda group, hides settings and leaves ribbongroupview at 1.
        If ThisLicense.isActive Then
            ribbongroupview = 0
            toggleRibbonGroupsViewed()

        End If
    End Sub

#End Region

    '*********************************************

    Friend Function extractField(a_text As String, a_startdelim As String, a_enddelim As String, a_defaultvalue As String) As String
        ' Returns the text between the first a_startdelim and the next a_enddelim after it, or
        ' a_defaultvalue when either delimiter is missing. InStr is 1-based and compares without
        ' case. For example, "Name: Bob;" with "Name: " and ";" gives startind 1 and atlen 6, Mid
        ' takes "Bob;" from position 7, endind is 4, and the result is "Bob".
        Dim ret As String = a_defaultvalue
        Dim startind, endind, str1len, atlen As Integer

        startind = InStr(a_text, a_startdelim, CompareMethod.Text)
        If startind > 0 Then
            str1len = Len(a_text)
            atlen = Len(a_startdelim)
            ' The start delimiter must be followed by at least two characters. With "a=b" and "=",
            ' 2+1 is not less than 3, so the default is returned.
            If startind + atlen < str1len Then
                Dim str1 As String = Mid$(a_text, startind + atlen)
                endind = InStr(str1, a_enddelim, CompareMethod.Text)
                If endind > 0 Then
                    ret = Left(str1, endind - 1)
                End If
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Tries each pattern in array order and returns capture group 1 of the first pattern that
    ''' matches, ignoring case. If a_s is Nothing or no pattern matches, it returns a_default. Each
    ''' pattern needs at least one group, otherwise group 1 is empty.
    ''' </summary>
    Friend Function regexSearch(reges As Array, a_s As String, a_default As String) As String
        Dim retval As String = a_default
        If Not IsNothing(a_s) Then

            ' LBound and UBound make the loop work for arrays that do not start at 0.
            For i As Integer = LBound(reges, 1) To UBound(reges, 1)
                Dim myreg As New Regex(reges(i), RegexOptions.IgnoreCase)

                Dim thismatches As Match = myreg.Match(a_s, reges(i), RegexOptions.IgnoreCase)
                If thismatches.Success Then
                    retval = thismatches.Groups.Item(1).ToString
                    Exit For
                End If
            Next
        End If
        Return retval
    End Function

#Region "Invitee numbers"
    Private Sub AdxRibbonButtonNumInvitees_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonNumInvitees.OnClick
        enumInvitees()
    End Sub

    Private Sub enumInvitees()
        enumInvitees2(OutlookApp.ActiveInspector)
    End Sub

    ''' <summary>
    ''' Acquires the active explorer, its selection and the inspector's item, then releases them.
    ''' Any error is ignored.
    ''' </summary>
    Private Sub _outlookTemplate()
        Dim explorer As Explorer
        Dim selection As Selection
        Dim a_appt As AppointmentItem
        Try
            explorer = OutlookApp.ActiveExplorer()
            selection = explorer.Selection
            a_appt = OutlookApp.ActiveInspector.CurrentItem

        Catch ex As System.Exception

        Finally
            release(a_appt)
            release(selection)
            release(explorer)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the appointment open in the active inspector, or Nothing after showing the error
    ''' when there is no inspector. The caller owns the returned object and must release it.
    ''' </summary>
    Friend Function _getAppointment() As Microsoft.Office.Interop.Outlook.AppointmentItem
        Dim explorer As Explorer = Nothing
        Dim selection As Selection = Nothing
        Dim a_appt As AppointmentItem = Nothing
        Try
            explorer = OutlookApp.ActiveExplorer()
            selection = explorer.Selection
            a_appt = OutlookApp.ActiveInspector.CurrentItem

        Catch ex As System.Exception
            MsgBox(ex.ToString)
        Finally
            'Do not release a_appt or it will crash in populateInspectorForm()
            release(selection)
            release(explorer)
        End Try
        Return a_appt
    End Function

    'Counts invitees for appointments. Can be mulitple political resources.
    Private Sub enumInvitees2(inspector As Object)
        ' Counts responses to the appointment in the given inspector and writes them to the ribbon
        ' labels. It also updates the attachment-check, resource-location and agenda buttons. Any
        ' exception is swallowed, so the labels may be left partly updated.
        Dim appt As AppointmentItem = Nothing
        If Not ThisLicense.isActive Then
            displayExpirationMessage()
            Return
        End If

        Try

            ' Items that are not appointments leave the ribbon unchanged.
            If TypeName(inspector.currentItem) = "AppointmentItem" Then
                ' The attachment check on send runs only below MINVERSIONFORATTACHMENTWARNING (see
                ' ItemSend), so its button is shown there and hidden from that version on.
                If CInt(Left(OutlookApp.Version, 2)) < MINVERSIONFORATTACHMENTWARNING Then
                    AdxRibbonButtonAttachmentCheck.Visible = True
                    AdxRibbonButtonAttachmentCheck.Caption = "Attachment Check: " & IIf(My.Settings.attachmentwarning, "On", "Off")
                Else
                    AdxRibbonButtonAttachmentCheck.Visible = False

                End If
                appt = inspector.CurrentItem
                ' Assumes one recipient is the organizer. With 5 recipients Invited shows 4, and
                ' an empty list is clamped to 0 rather than shown as -1.
                Dim invitedCount As Integer = appt.Recipients.Count - 1
                If invitedCount < 0 Then invitedCount = 0
                Dim accepts As Integer = 0
                Dim declines As Integer = 0
                Dim tentatives As Integer = 0
                Dim notResponded As Integer = 0

                ' When there are several resources, each one overwrites this caption, so only the
                ' last resource in recipient order stays shown.
                AdxRibbonLabelResource.Caption = "Location: N/A"


                For Each rec As Microsoft.Office.Interop.Outlook.Recipient In appt.Recipients
                    If rec.Type = Outlook.OlMeetingRecipientType.olResource Then
                        Dim resp As String = "None"
                        Select Case rec.MeetingResponseStatus
                            Case OlResponseStatus.olResponseAccepted
                                resp = "Accepted"
                            Case OlResponseStatus.olResponseDeclined
                                resp = "Declined"

                                MsgBox("Resource " & rec.Name() & " has declined the meeting.")

                            Case OlResponseStatus.olResponseTentative
                                resp = "Tentative"
                            Case OlResponseStatus.olResponseNone
                                resp = "None"
                            Case Else
                                resp = "Not Responded"
                        End Select
                        AdxRibbonLabelResource.Caption = rec.Name & ": " & resp

                        ' AndAlso means the Yes/No prompt appears only when location checking is
                        ' on and the resource name is not already in Location. InStr returns 0
                        ' when the name is absent.
                        If Authenticate.CHECKLOCATION AndAlso InStr(appt.Location, rec.Name, CompareMethod.Text) = 0 _
                        AndAlso MsgBox("Resource " & rec.Name & " isn't listed as the meeting location. Update location?", MsgBoxStyle.YesNo, "CalmeDor - Meeting Location Alert") = MsgBoxResult.Yes Then
                            appt.Location = rec.Name
                            MsgBox("Location set to " & appt.Location)
                        End If
                    End If
                    ' Recipients whose name equals the organizer's are left out of the tallies.
                    ' Under Option Compare Text this comparison ignores case.
                    If rec.Name <> appt.Organizer Then
                        If rec.MeetingResponseStatus = OlResponseStatus.olResponseAccepted Then
                            accepts += 1
                        End If
                        If rec.MeetingResponseStatus = OlResponseStatus.olResponseDeclined Then
                            declines += 1
                        End If
                        If rec.MeetingResponseStatus = OlResponseStatus.olResponseTentative Then
                            tentatives += 1
                        End If
                        ' Both "none" and "not responded" statuses are added to the same Not
                        ' Responded total.
                        If rec.MeetingResponseStatus = OlResponseStatus.olResponseNone Then
                            notResponded += 1
                        End If
                        If rec.MeetingResponseStatus = OlResponseStatus.olResponseNotResponded Then
                            notResponded += 1
                        End If
                    End If
                Next
                ' Total counts every recipient, the organizer included, so it is Invited plus one
                ' whenever there is at least one recipient.
                AdxRibbonLabelTotal.Caption = " Total: " & appt.Recipients.Count
                AdxRibbonLabelInvited.Caption = " Invited: " & invitedCount
                AdxRibbonLabelAccepts.Caption = "Accepted: " & accepts
                AdxRibbonLabelTentative.Caption = "Tentative: " & tentatives
                AdxRibbonLabelRejected.Caption = "Declined: " & declines
                AdxRibbonLabelNotResponded.Caption = "Not Responded: " & notResponded

                AdxRibbonButtonNumInvitees.Caption = appt.Recipients.Count & IIf(appt.Recipients.Count = 1, " Invitee", " Invitees")

                If hasAgenda(appt) Then
                    AdxRibbonButtonAgenda.Caption = "Edit Agenda"
                    AdxRibbonButtonDeleteAgenda.Visible = True
                Else
                    AdxRibbonButtonDeleteAgenda.Visible = False
                    AdxRibbonButtonAgenda.Caption = "Create Agenda"

                End If

            End If
        Catch ex As System.Exception
        Finally

            release(appt)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Drops the first two and the last three characters, so "abXYZcde" becomes "XYZ". Input needs
    ''' at least five characters; shorter input gives Left a negative length, and Left raises an
    ''' error.
    ''' </summary>
    Friend Shared Function trimHtml(ByVal a_s As String) As String
        Dim str1 As String
        Dim len1 As Integer
        str1 = Mid(a_s, 3)
        len1 = Len(str1)
        Return Left(str1, len1 - 3)
    End Function

    Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorActivate
        ' Only appointment items are counted; mail and other items are skipped.
        If TypeOf inspector.CurrentItem Is Outlook._AppointmentItem Then
            enumInvitees2(inspector)
        End If
    End Sub

    Private Sub AdxRibbonButtonSettings_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonSettings.OnClick
        toggleRibbonGroupsViewed()
    End Sub

    ''' <summary>
    ''' Cycles the ribbon between two layouts. Case 0 hides the settings group and moves to 1. Case
    ''' 1 shows the settings and attendee groups and moves to 0. Any other value hides settings and
    ''' attendee info and moves to 1. Without an active licence, only the settings group stays
    ''' visible.
    ''' </summary>
    Friend Sub toggleRibbonGroupsViewed()
        If ThisLicense.isActive Then
            Select Case ribbongroupview
                Case 0 'Settings viewed
                    AdxRibbonGroupAgenda.Visible = True
                    AdxRibbonGroupSettings.Visible = False
                    AdxRibbonButtonSettings.Image = 9 'Set image to Min
                    ribbongroupview = 1
                Case 1 'Admin group viewed
                    AdxRibbonGroupAgenda.Visible = True
                    ' The debug button's caption names the opposite of the current DEBUG mode, so
                    ' pressing it switches to the other mode.
                    If (DEBUG) Then
                        AdxRibbonButtonToggleDebug.Caption = "Show Fewer Errors"
                    Else
                        AdxRibbonButtonToggleDebug.Caption = "Show All Errors"
                    End If
                    AdxRibbonGroupSettings.Visible = True
                    AdxRibbonButtonSettings.Image = 8 'Set image to Max
                    ribbongroupview = 0
                    AdxRibbonGroupAttendeeInfo.Visible = True
                Case Else 'Ribbon switched to Register
                    AdxRibbonGroupAgenda.Visible = True
                    AdxRibbonGroupSettings.Visible = False
                    AdxRibbonGroupAttendeeInfo.Visible = False
                    AdxRibbonButtonSettings.Image = 9 'Set image to Min
                    ribbongroupview = 1
            End Select
        Else
            AdxRibbonGroupAgenda.Visible = False
            AdxRibbonGroupAttendeeInfo.Visible = False
            AdxRibbonGroupSettings.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Joins each directory directly to the file name, so both directories must end with a path
    ''' separator. A missing source is first created as an empty file, so the destination is still
    ''' produced. Every error is swallowed.
    ''' </summary>
    Public Shared Sub FileCopy(ByVal a_sourcedir As String, ByVal a_destdir As String, ByVal a_filename As String, Optional a_overwrite As Boolean = False)
        Dim sourceFile As String
        Dim destFile As String

        sourceFile = a_sourcedir & a_filename
        destFile = a_destdir & a_filename
        Try

            If Not System.IO.File.Exists(sourceFile) Then
                System.IO.File.Create(sourceFile).Close()
            End If
            ' Copy below always overwrites. a_overwrite only adds a delete of the destination
            ' before it.
            If a_overwrite Then
                System.IO.File.Delete(destFile)
            End If
            System.IO.File.Copy(sourceFile, destFile, True)

        Catch
            'Do nothing. Can't copy file
        End Try

    End Sub

    ''' <summary>
    ''' Emails the agenda of the appointment open in the active inspector, with its start date
    ''' formatted as day, abbreviated month and two-digit year. Without an active inspector, the
    ''' Catch shows the error message.
    ''' </summary>
    Private Sub AdxRibbonButtonCreateAndEmail_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonCreateAndEmail.OnClick
        If Not ThisLicense.isActive Then
            MsgBox("CalmeDor does not appear to be licensed. Please try to register and contact support if you experience problems.")
            Exit Sub
        End If
        Dim explorer As Explorer = Nothing
        Dim selection As Selection = Nothing
        Dim a_appt As AppointmentItem = Nothing
        Try
            explorer = OutlookApp.ActiveExplorer()
            selection = explorer.Selection
            a_appt = OutlookApp.ActiveInspector.CurrentItem
            Dim apptStart As String = Format(a_appt.Start, "d MMM yy")
            Dim entryID As String = a_appt.EntryID
            emailAgenda(CType(OutlookApp, Outlook.Application), a_appt, True, "", apptStart, False)

        Catch ex As System.Exception
            MsgBox("BAM!!! Error emailing agenda." & vbCrLf & vbCrLf & ex.Message)
        Finally
            release(a_appt)
            release(selection)
            release(explorer)
        End Try
    End Sub

    ''' <summary>
    ''' Emails an agenda from the active Word document back to the meeting it was made for. The
    ''' document's "mfmsgid" custom property holds the appointment's entry ID. An entry ID that
    ''' cannot be resolved raises an error outside the inner Try, so the outer message is shown.
    ''' </summary>
    Private Sub AdxRibbonButtonEmailInvitees_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonEmailInvitees.OnClick
        Dim WordDoc As Word.Document = Nothing
        Dim customprops As Object = Nothing
        Dim propertyitem As Object = Nothing
        Dim olkns As Outlook.NameSpace = Nothing
        Dim retSyncObject As Outlook.SyncObject = Nothing
        Dim syncObjects As Outlook.SyncObjects = Nothing
        Dim olkappchk As Outlook.Application = Nothing
        Dim ApptID As String
        Dim wasacreated As Boolean = False
        Try
            ' An open Word document is required. Without one, the outer Catch reports it as not a
            ' CalmeDor document.
            WordDoc = WordApp.ActiveDocument
            Dim WordSelection As Word.Selection = WordApp.Selection
            ' Selects the whole document, copies it to the clipboard and returns the cursor to the
            ' start.
            WordSelection.WholeStory()
            WordSelection.Copy()
            WordSelection.HomeKey()
            customprops = WordDoc.CustomDocumentProperties
            ApptID = customprops.item("mfmsgid").value
            ' wasacreated is set when Outlook had to be started for this call.
            olkappchk = GetOutlookApplicationObject(wasacreated) 'Indicates whether Outlook was open or not, to be closed later.

            If Not IsNothing(olkappchk) Then
                Dim invite As Outlook.AppointmentItem = Nothing
                invite = olkappchk.GetNamespace("MAPI").GetItemFromID(ApptID)
                If Not IsNothing(invite) Then
                    Dim apptStart As String
                    Try
                        'save as if its not already saved
                        If WordDoc.Path = "" Then
                            WordDoc.SaveAs(createFilenameFromAppt(invite))
                        End If
                        Try
                            ' Prefers the start stored in the document's "mfapptstart" property.
                            ' If that property is missing or does not parse as a date, the
                            ' appointment's own Start is used instead.
                            apptStart = WordDoc.CustomDocumentProperties.item("mfapptstart").value
                            apptStart = Format(DateTime.Parse(apptStart), "d MMM yy")
                        Catch ex As System.Exception
                            apptStart = Format(invite.Start, "d MMM yy")
                        End Try
                        emailAgenda(olkappchk, invite, True, WordDoc.FullName, apptStart, True)

                    Catch ex As System.Exception
                        MsgBox("CalmeDor - Unable to locate meeting")
                    Finally
                        release(retSyncObject)
                        release(syncObjects)
                        release(olkns)
                        release(propertyitem)
                        release(invite)
                        release(olkappchk)
                    End Try
                End If

            End If
        Catch ex As System.Exception
            MsgBox("CalmeDor - This document does not appear to be created by CalmeDor.")
        Finally
            ' These objects are released whether the document check succeeded or failed.
            release(customprops)
            release(WordDoc)
            release(olkappchk)
        End Try

    End Sub


End Class
