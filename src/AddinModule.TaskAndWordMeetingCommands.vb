' Ribbon command handlers that link Outlook tasks, Word documents and meetings. They open a linked
' meeting from a task or document, duplicate a meeting, delete the active Word document, and save
' a document to SharePoint. Two of the handlers read a stored appointment entry ID and occurrence
' start, fetch the appointment through MAPI, and pass both to getMeetingOccurrence to reach the
' specific occurrence. Most handlers hand the COM objects they obtain to release in Finally
' blocks. Option Compare Text makes every = and <> on strings here case-insensitive, including
' item type names, recent-file names and window titles.
Option Compare Text

Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.PowerPoint


Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Word

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule



    ''' <summary>
    ''' Opens the appointment linked to the task in the active inspector, using the entry ID and
    ''' start stored in the task's user properties. Any failure before the appointment is shown,
    ''' such as a non-task current item or a missing entry ID property, ends in the silent outer
    ''' Catch.
    ''' </summary>
    Private Sub AdxRibbonButtonTaskOpenMeeting_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonTaskOpenMeeting.OnClick
        Dim aTask As Outlook.TaskItem = Nothing
        Dim aAppt As Outlook.AppointmentItem = Nothing
        ' Starts True, and only a failed read of the stored start clears it, so the series is
        ' opened instead of one occurrence.
        Dim hasRecurrence As Boolean = True
        Dim entryID As String = ""
        Dim start As String = ""

        Try
            aTask = OutlookApp.ActiveInspector.CurrentItem
            entryID = aTask.UserProperties.Item("MFAppointmentEntryID").Value
            If entryID <> "" Then
                Try
                    start = aTask.UserProperties.Item("MFAppointmentStart").Value
                Catch ex As System.Exception
                    hasRecurrence = False
                    MsgBox("Opening appointment series instead of this specific meeting occurrence")
                End Try
                ' For a recurring meeting this returns the series; getMeetingOccurrence maps it to
                ' the stored occurrence, and the series is released once replaced.
                aAppt = OutlookApp.GetNamespace("MAPI").GetItemFromID(entryID)
                If hasRecurrence Then
                    Dim series As Outlook.AppointmentItem = aAppt
                    aAppt = getMeetingOccurrence(series, start)
                    ' getMeetingOccurrence hands back the same reference when the item is not
                    ' recurring or the lookup fails, so releasing series then would free the item
                    ' about to be displayed; the series is released only when a distinct
                    ' occurrence came back.
                    If Not aAppt Is series Then release(series)
                End If
                If Not aAppt Is Nothing Then
                    Try
                        ' Display(False) opens the inspector non-modally, so the handler returns
                        ' while the meeting stays open.
                        aAppt.Display(False)
                    Catch ex As System.Exception
                        MsgBox("BAM!!!! CalmeDor - Unable to open meeting. Did you delete it? Is it already open?")
                        MsgBox(ex.Message)
                    End Try

                End If
            End If

        Catch ex As System.Exception
            'do nothing
        Finally
            release(aAppt)
            release(aTask)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a new, unsaved meeting from the one in the active inspector and shows it. For
    ''' example, the subject "Weekly sync" becomes "&lt;COPY&gt;Weekly sync". Start is set before
    ''' Duration, so the copy ends the same number of minutes after its start as the source.
    ''' Recipients are read through a Redemption SafeAppointmentItem wrapped around the source item.
    ''' </summary>
    Private Sub AdxRibbonButtonDuplicateMeeting_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonDuplicateMeeting.OnClick
        Dim sourceMeeting As Outlook.AppointmentItem = Nothing
        Dim copyMeeting As Outlook.AppointmentItem = Nothing
        Dim tmpRec As Redemption.SafeRecipient = Nothing
        Dim tmpOutlookRec As Outlook.Recipient = Nothing
        Dim SafeAppt As Redemption.SafeAppointmentItem = Nothing


        Try
            ' Any other item type in the inspector skips the whole copy without a message.
            If TypeName(OutlookApp.ActiveInspector.CurrentItem) = "AppointmentItem" Then
                sourceMeeting = OutlookApp.ActiveInspector.CurrentItem
                copyMeeting = OutlookApp.CreateItem(Outlook.OlItemType.olAppointmentItem)
                SafeAppt = New Redemption.SafeAppointmentItem
                SafeAppt.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"
                SafeAppt.Item = sourceMeeting
                With copyMeeting
                    .MeetingStatus = sourceMeeting.MeetingStatus
                    .Subject = "<COPY>" & sourceMeeting.Subject
                    .Location = sourceMeeting.Location
                    .Start = sourceMeeting.Start
                    .Duration = sourceMeeting.Duration
                    .Body = sourceMeeting.Body
                    .BusyStatus = sourceMeeting.BusyStatus
                    .ResponseRequested = sourceMeeting.ResponseRequested


                    ''FOR EACH RECIP.....
                    For Each tmpRec In SafeAppt.Recipients

                        ' Each recipient is re-added by the address from its Redemption address
                        ' entry, and its Type (for example required or optional) is copied. Both
                        ' per-recipient objects are released before the next iteration.
                        tmpOutlookRec = copyMeeting.Recipients.Add(tmpRec.AddressEntry.Address)
                        tmpOutlookRec.Type = tmpRec.Type
                        release(tmpOutlookRec)
                        release(tmpRec)

                    Next

                    .Categories = sourceMeeting.Categories
                    ' Set after the recipients are added, so the copy is always a meeting even if
                    ' the source's status said otherwise. Recurrence is never copied, hence the
                    ' warning below.
                    .MeetingStatus = Outlook.OlMeetingStatus.olMeeting
                    .Display()
                    If sourceMeeting.IsRecurring Then
                        MsgBox("The original meeting was recurring. The duplicate meeting's recurrence must be set manually")
                    End If
                End With
            End If

        Catch ex As System.Exception
            MsgBox("CalmeDor Error: " & ex.Message)
        Finally


            ' tmpRec and tmpOutlookRec still hold whatever the loop last assigned, so a failure
            ' partway through the recipients still reaches them here.
            release(tmpRec)
            release(tmpOutlookRec)
            release(SafeAppt)
            release(copyMeeting)
            release(sourceMeeting)

        End Try
    End Sub


    Private Sub AdxRibbonButtonDeleteActiveDocument_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonDeleteActiveDocument.OnClick
        Dim oDoc As Word.Document = Nothing

        Dim fullFileName As String
        Dim docName As String

        Try
            oDoc = WordApp.ActiveDocument
            ' Name and FullName are read before Close, because the document object cannot be
            ' queried once it is closed.
            docName = oDoc.Name
            fullFileName = oDoc.FullName


            If MsgBox("Delete " & fullFileName & " ?", MsgBoxStyle.OkCancel, "Delete Active Document?") = MsgBoxResult.Ok Then
                ' Closing without saving comes first, because Word keeps the file open and
                ' File.Delete would fail on it.
                oDoc.Close(False)
                System.IO.File.Delete(fullFileName)
                ' Matching is by file name only, so recent entries for a file of the same name in
                ' another folder are removed too.
                File_RemoveRecentDoc(docName)
            End If


        Catch ex As System.Exception
            MsgBox("CalmeDor Error: " & ex.Message)
        Finally
            release(oDoc)


        End Try
    End Sub




    ''' <summary>
    ''' Deletes every recent-file entry whose name equals a_fileName, case-insensitively, and returns
    ''' True if at least one matched.
    ''' </summary>
    Public Function File_RemoveRecentDoc(ByVal a_fileName As String) As Boolean
        Dim i As Integer
        Dim result As Boolean = False

        ' From the last entry back, so a deletion does not shift the entries still to be read.
        For i = WordApp.RecentFiles.Count To 1 Step -1
            If WordApp.RecentFiles(i).Name = a_fileName Then
                WordApp.RecentFiles(i).Delete()
                result = True
            End If
        Next
        ' With an empty recent-files list the loop runs zero times and False is returned.
        Return result
    End Function


    ''' <summary>
    ''' Word-side counterpart of the task handler: the entry ID and occurrence start come from the
    ''' custom document properties "mfmsgid" and "mfapptstart". Outlook is obtained through
    ''' GetOutlookApplicationObject, which sets outlookStarted.
    ''' </summary>
    Private Sub AdxRibbonButtonOpenMeetingFromWord_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonOpenMeetingFromWord.OnClick

        Dim ourAppt As Outlook.AppointmentItem = Nothing
        Dim ourApp As Outlook.Application = Nothing
        Dim CurrentDoc As Word.Document = Nothing

        Dim outlookStarted As Boolean = False
        Dim entryID As String = ""
        Dim start As String = ""
        Dim hasRecurrence As Boolean = True

        Try

            ourApp = GetOutlookApplicationObject(outlookStarted)


            If Not ourApp Is Nothing Then
                CurrentDoc = WordApp.ActiveDocument
                Try
                    ' A document without this property throws, and the outer message reports it as
                    ' not created by CalmeDor.
                    entryID = CurrentDoc.CustomDocumentProperties.item("mfmsgid").value
                    Try
                        start = CurrentDoc.CustomDocumentProperties.item("mfapptstart").value
                    Catch ex As System.Exception
                        hasRecurrence = False
                        MsgBox("Opening appointment series instead of this specific meeting occurrence")
                    End Try

                    ' As in the task handler, the series is kept only when getMeetingOccurrence
                    ' returned that same reference.
                    ourAppt = ourApp.GetNamespace("MAPI").GetItemFromID(entryID)
                    If hasRecurrence Then
                        Dim series As Outlook.AppointmentItem = ourAppt
                        ourAppt = getMeetingOccurrence(series, start)
                        If Not ourAppt Is series Then release(series)
                    End If
                    If Not ourAppt Is Nothing Then
                        '' this should open the derived appointment. 
                        ourAppt.Display()
                    End If
                Catch ex As System.Exception
                    MsgBox("BAM!!! Error, either this document was not created by CalmeDor or the appointment was deleted.")
                End Try
            End If
        Catch ex As System.Exception
            ' Only failures outside the inner Try reach here, such as getting Outlook or the
            ' active document.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        Finally
            release(ourAppt)
            release(CurrentDoc)
            ' When outlookStarted is True the reference is cleared first, so release receives Nothing.
            If outlookStarted Then ourApp = Nothing
            release(ourApp)

        End Try
    End Sub

    ''' <summary>
    ''' Returns recurringAppt itself unless it is recurring and the occurrence starting at
    ''' occurrenceStart can be fetched. DateTime.Parse uses the current culture, so the stored start
    ''' must be in a form that culture reads. GetOccurrence succeeds only for a time that is an
    ''' actual occurrence start. A parse or lookup failure shows a message and falls back to the
    ''' series. Callers compare the result with the argument to decide whether to release the
    ''' series.
    ''' </summary>
    Function getMeetingOccurrence(ByVal recurringAppt As Outlook.AppointmentItem, ByVal occurrenceStart As String) As Outlook.AppointmentItem
        Dim apptPattern As Outlook.RecurrencePattern = Nothing
        Dim apptOccurrence As Outlook.AppointmentItem = Nothing

        apptOccurrence = recurringAppt
        Try
            If recurringAppt.IsRecurring Then
                apptPattern = recurringAppt.GetRecurrencePattern
                apptOccurrence = apptPattern.GetOccurrence(DateTime.Parse(occurrenceStart))
            End If

        Catch ex As System.Exception
            MsgBox("BAM!!! getMeetingOccurence - Error trying to obtain recurring appointment")
        Finally
            release(apptPattern)
        End Try

        getMeetingOccurrence = apptOccurrence

    End Function


    Public Sub postToSharepoint(ByVal wapp As Word.Application, ByVal wDoc As Word.Document)
        Dim accepted As Boolean = False
        ' Captured before SaveAs2, which repoints the document's FullName to the server location,
        ' so the local file can be reopened afterwards.
        Dim localPath As String = wDoc.FullName
        wapp.StatusBar = "Saving to SharePoint. Standby ..."
        Dim docName As String = wDoc.Name

        ' Only spaces in the document name are encoded: "Team Notes.docx" becomes
        ' "Team%20Notes.docx".
        Dim sharePointUrl As String = "https://portal.example/msc/PMO/ProjectDocuments/PMO578.02/03%20Execute/,DanaInfo=communities.example,SSL+" & Replace(docName, " ", "%20")

        Try
            If wapp.Documents.CanCheckOut(sharePointUrl) Then
                wapp.Documents.CheckOut(sharePointUrl)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

        ' Saving locally first gives the reopened local file the same edits as the server copy.
        wDoc.Save()
        Try
            ' Failures of the check-out above and of this upload only show their message. The
            ' status bar then depends solely on whether a check-in is possible.
            wDoc.SaveAs2(FileName:=sharePointUrl, CompatibilityMode:=15)
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try


        If wapp.ActiveDocument.CanCheckin Then
            ' True keeps the saved changes when checking in. The local copy is then reopened, so
            ' the user keeps working on the local path.
            wapp.ActiveDocument.CheckInWithVersion(True)
            wapp.Documents.Open(FileName:=localPath)
            accepted = True
        End If

        If accepted Then
            wapp.StatusBar = "Successfully saved To SharePoint"
        Else
            wapp.StatusBar = "BAM!!! Error saving document To SharePoint"
        End If
    End Sub

    Private Sub AdxRibbonButtonWordTest_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonWordTest.OnClick
        ' Posts whichever document is active in Word.
        postToSharepoint(WordApp, WordApp.ActiveDocument)
    End Sub


    Private Sub AdxRibbonButtonFocusWordDoc_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonFocusWordDoc.OnClick

    End Sub

    ''' <summary>
    ''' Checks the licence before touching Outlook, so an unlicensed add-in exits with only a
    ''' message.
    ''' </summary>
    Private Sub AdxRibbonButtonAttachAgendaToAppt_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonAttachAgendaToAppt.OnClick


        If Not ThisLicense.isActive Then
            MsgBox("CalmeDor does not appear to be licensed. Please try to register and contact support if you experience problems.")
            Exit Sub
        End If


        Dim oExplorer As Outlook.Explorer = Nothing
        Dim oSelection As Outlook.Selection = Nothing
        Dim oAppointmentItem As Outlook.AppointmentItem = Nothing
        Try


            oExplorer = OutlookApp.ActiveExplorer

            oSelection = oExplorer.Selection

            oAppointmentItem = OutlookApp.ActiveInspector.CurrentItem
            ' The start is formatted as day without a leading zero, abbreviated month name and
            ' two-digit year before being passed on.
            Dim apptStart As String = Format(oAppointmentItem.Start, "d MMM yy")
            Dim entryID As String = oAppointmentItem.EntryID

            ' Any failure here or in the lookups above is swallowed, and the three objects are
            ' released in reverse order of acquisition.
            attachAgendatoAppt(OutlookApp, oAppointmentItem, True, "", apptStart, False)

        Catch ex As System.Exception
            'do nothing
        Finally
            release(oAppointmentItem)
            release(oSelection)
            release(oExplorer)

        End Try




    End Sub

    ''' <summary>
    ''' Scans the Word processes from last to first for a main window titled windowTitle,
    ''' case-insensitively. The first match is brought to the front and True is returned. Errors
    ''' show their message and return False.
    ''' </summary>
    Public Function isDocOpenInWord(ByVal windowTitle As String) As Boolean
        Dim result As Boolean = False

        Try
            Dim edProcess As Process() = Process.GetProcessesByName("WINWORD")

            For i As Integer = edProcess.Length To 1 Step -1
                If (Process.GetProcessById(edProcess((i - 1)).Id).MainWindowTitle = windowTitle) Then
                    AppActivate(edProcess((i - 1)).Id)
                    result = True
                    Exit For
                End If
            Next i
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        isDocOpenInWord = result
    End Function

    ''' <summary>
    ''' Same search as isDocOpenInWord without a result; errors are ignored.
    ''' </summary>
    Public Sub setFocusToDocument(ByVal windowTitle As String)
        Try
            Dim edProcess As Process() = Process.GetProcessesByName("WINWORD")

            For i As Integer = edProcess.Length To 1 Step -1
                If (Process.GetProcessById(edProcess((i - 1)).Id).MainWindowTitle = windowTitle) Then
                    AppActivate(edProcess((i - 1)).Id)
                    Exit For
                End If
            Next i
        Catch ex As System.Exception
            'do nothing
        End Try
    End Sub


    Private Sub AdxRibbonButtonToggleDebug_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonToggleDebug.OnClick

        ' The caption names the action the next click performs: with DEBUG on it offers fewer
        ' errors.
        DEBUG = Not (DEBUG)
        If DEBUG Then
            AdxRibbonButtonToggleDebug.Caption = "Show Fewer Errors"
        Else
            AdxRibbonButtonToggleDebug.Caption = "Show All Errors"
        End If
    End Sub

    Private Sub AdxRibbonButtonMeetingSummary_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButtonMeetingSummary.OnClick
        ' Passes the add-in's Outlook application to meetingSummary.
        meetingSummary(OutlookApp)
    End Sub
End Class
