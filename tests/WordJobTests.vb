Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>Jobs 20 to 28: the Word tab on an agenda, and the task tab's minutes and meeting.</summary>
Public Class WordJobTests

    ''' <summary>Word started on an agenda that Create Agenda made from the store's meeting (K1 unless given).</summary>
    Private Shared Function WordOnAgenda(Optional ByVal id As String = "A1") As Host
        ' Create Agenda runs in Outlook and its document is closed without saving. A separate Word
        ' host then opens the saved file with the same store file.
        Reset()
        Dim outlook = StartOutlook()
        outlook.Open(id)
        outlook.Click("Create Agenda")
        Dim agenda = outlook.WordDocuments().Single()
        Dim file = agenda.FullName
        agenda.Close(False)
        Return New Host("word", StoreFile, file)
    End Function

    ''' <summary>Word started on a document the add-in did not make.</summary>
    Private Shared Function WordOnPlainDocument() As Host
        Reset()
        StartOutlook()
        Dim file = Path.Combine(TempDir(), "Plain.docx")
        ' The add-in did not create this file, and the tests expect the Word buttons to report
        ' that.
        IO.File.WriteAllText(file, "---" & vbLf & "Just some text.")
        Return New Host("word", StoreFile, file)
    End Function

    <Fact>
    Public Sub EmailInviteesMailsTheMeetingsInviteesWithThisDocument()
        Dim h = WordOnAgenda()
        h.Click("Email Invitees")
        Dim mail = CType(OpenItem(), OutlookStandIn.MailItem)
        ' The subject ends with the meeting's short start date. The attachment name joins the
        ' subject and a compact date with an underscore.
        Assert.Equal("Meeting Agenda: Project Kickoff - 17 Dec 36", mail.Subject)
        ' The group recipient stays one name here and is not replaced by its members.
        Assert.Equal("Ann Organizer, Bob Jones, Carol White, Design Team", RecipientNames())
        Assert.Equal("Project Kickoff_17Dec36.docx", mail.Attachments.Cast(Of Outlook.Attachment)().Single().FileName)
        ' The mail body begins with two blank lines, then the agenda's own text.
        Assert.StartsWith(vbCrLf & vbCrLf & "MEETING AGENDA" & vbCrLf & "Meeting: Project Kickoff", mail.Body)
        Using d As New Dialogs(DialogResult.OK)
            WordOnPlainDocument().Click("Email Invitees")
            Assert.Equal({"CalmeDor - This document does not appear to be created by CalmeDor."}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub CreateReminderSavesATaskThatOpensTheMinutesAndTheMeeting()
        Dim h = WordOnAgenda()
        Dim agenda = h.WordApp.ActiveDocument.FullName
        ' The task starts today and is due tomorrow. It reminds at the hour RoundedHour gives for
        ' this time tomorrow.
        h.Click("Create Reminder")
        Dim task = CType(OpenItem(), OutlookStandIn.TaskItem)
        Assert.NotNull(task.EntryID)
        Assert.Equal("CalmeDor REMINDER: Project Kickoff", task.Subject)
        Assert.Equal({Date.Today, Date.Today.AddDays(1)}, {task.StartDate, task.DueDate})
        Assert.True(task.ReminderSet)
        Assert.Equal(Global.CalmeDor.AddinModule.RoundedHour(Date.Now.AddDays(1)), task.ReminderTime)
        ' Three user properties tie the task back: the document path, the meeting's entry ID and
        ' the meeting start as text.
        Assert.Equal({agenda, "A1", New Date(2036, 12, 17, 10, 0, 0).ToString()},
                     {"MFMinutes", "MFAppointmentEntryID", "MFAppointmentStart"}.Select(Function(p) CStr(task.UserProperties(p).Value)))
        ' In Outlook the task's tab opens the minutes and the meeting.
        Dim ol = New Host("outlook", StoreFile)
        ol.Open(task.EntryID)
        ol.Click("Open Minutes")
        ' The minutes open in a Word instance other than the test's own.
        Assert.Equal(agenda, ol.WordDocuments().Single(Function(d) d.Application IsNot h.WordApp).FullName)
        ol.Open(task.EntryID)
        ol.Click("Open Meeting")
        Assert.Equal("A1", OpenItem().EntryID)
    End Sub

    <Fact>
    Public Sub OpenMeetingFromATaskOpensTheStoredOccurrence()
        Reset()
        Dim second = New Date(2036, 12, 24, 10, 0, 0)
        ' T1 stores the series entry ID together with one occurrence's start, while T2 stores only
        ' the entry ID.
        Dim h = StartOutlook(SampleStore() & "[task] T1" & vbLf & "subject: Follow up" & vbLf & "property: MFAppointmentEntryID = A3" & vbLf &
                             "property: MFAppointmentStart = " & second.ToString() & vbLf & "[task] T2" & vbLf & "subject: Older" & vbLf & "property: MFAppointmentEntryID = A3" & vbLf)
        h.Open("T1")
        h.Click("Open Meeting")
        Dim occurrence = CType(OpenItem(), OutlookStandIn.AppointmentItem)
        Assert.Equal(second, occurrence.Start)
        Assert.Equal(Outlook.OlRecurrenceState.olApptOccurrence, occurrence.RecurrenceState)
        h.Open("T2")
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Open Meeting")
            ' Without a stored start, the button says it falls back to the series and opens the
            ' master.
            Assert.Equal({"Opening appointment series instead of this specific meeting occurrence"}, d.Seen)
        End Using
        Assert.Equal(Outlook.OlRecurrenceState.olApptMaster, CType(OpenItem(), OutlookStandIn.AppointmentItem).RecurrenceState)
    End Sub

    <Fact>
    Public Sub TheActionTableGainsRowsAndSortsByDateOrAssignee()
        Dim h = WordOnAgenda()
        ' fill replaces the three placeholder texts of the empty row with an action, an assignee
        ' and a due date.
        Dim fill = Sub(action As String, who As String, due As String)
                       h.SelectText("Type the action") : h.TypeText(action)
                       h.SelectText("Choose Assignee") : h.TypeText(who)
                       h.SelectText("Select Date") : h.TypeText(due)
                   End Sub
        fill("Draft plan", "Bob Jones", "12/20/2026")
        h.Click("Add Action Row")
        ' Add Action Row puts a fresh placeholder row under the filled one, above the "Minutes
        ' taken by" line.
        Assert.Contains("Draft plan | Bob Jones | 12/20/2026 | " & vbCrLf & "Type the action | Choose Assignee | Select Date | " & vbCrLf & "Minutes taken by",
                        CType(h.WordApp.ActiveDocument, WordStandIn.Document).Text)
        h.WordApp.ActiveDocument.Range(0, 0).Select()
        h.SelectText("Draft plan")
        fill("Book venue", "Carol White", "12/18/2026")
        h.Click("Add Action Row")
        h.SelectText("Book venue")
        fill("Send invites", "Bob Jones", "12/19/2026")
        ' table keeps the text lines that hold cells, drops the header row and takes the first
        ' cell of each.
        Dim table = Function() String.Join(" / ", CType(h.WordApp.ActiveDocument, WordStandIn.Document).Text.Split({vbCrLf}, StringSplitOptions.None).
                                           Where(Function(l) l.Contains(" | ") AndAlso Not l.StartsWith("Action |")).Select(Function(l) l.Split("|"c)(0).Trim()))
        Assert.Equal("Draft plan / Book venue / Send invites", table())
        h.Click("Sort by Due Date")
        ' Book venue has the earliest due date and Draft plan the latest.
        Assert.Equal("Book venue / Send invites / Draft plan", table())
        h.Click("Sort by Assignee")
        ' The two rows sharing an assignee come first and keep the order the date sort left them
        ' in.
        Assert.Equal("Send invites / Draft plan / Book venue", table())
        h.SelectText("Draft plan")
        h.Click("Duplicate Row")
        ' The copy goes right below the selected row.
        Assert.Equal("Send invites / Draft plan / Draft plan / Book venue", table())
    End Sub

    <Fact>
    Public Sub OpenMeetingFromWordOpensTheMeetingOrSaysTheDocumentIsNotAnAgenda()
        ' A3 is an occurrence of a recurring meeting, and the agenda made from it reopens that
        ' occurrence rather than the series.
        Dim h = WordOnAgenda("A3")
        h.Click("Open Meeting")
        Dim appt = CType(OpenItem(), OutlookStandIn.AppointmentItem)
        Assert.Equal({"A3", "Weekly Status"}, {appt.EntryID, appt.Subject})
        Assert.Equal(Outlook.OlRecurrenceState.olApptOccurrence, appt.RecurrenceState)
        Using d As New Dialogs(DialogResult.OK)
            WordOnPlainDocument().Click("Open Meeting")
            Assert.Equal({"BAM!!! Error, either this document was not created by CalmeDor or the appointment was deleted."}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteDocumentClosesDeletesAndForgetsTheFile()
        Dim h = WordOnAgenda()
        Dim file = h.WordApp.ActiveDocument.FullName
        Dim recent = Function() h.WordApp.RecentFiles.Cast(Of Microsoft.Office.Interop.Word.RecentFile)().Select(Function(r) r.Name).ToList()
        Assert.Contains("Project Kickoff_17Dec36.docx", recent())
        ' The first confirmation is cancelled, so the file stays. The second is accepted.
        Using d As New Dialogs(DialogResult.Cancel, DialogResult.OK)
            h.Click("Delete Document")
            Assert.True(IO.File.Exists(file))
            h.Click("Delete Document")
            Assert.Equal("Delete " & file & " ?", d.Seen(1))
        End Using
        Assert.False(IO.File.Exists(file))
        Assert.DoesNotContain("Project Kickoff_17Dec36.docx", recent())
        ' Deleting also closes the document and drops it from Word's recent files.
        Assert.Empty(h.WordDocuments())
    End Sub

    <Fact>
    Public Sub TheWordTabOpensTheTemplateTheSummaryTheHelpAndAbout()
        Dim h = WordOnAgenda()
        h.Click("Edit Template")
        Assert.Equal(Path.Combine(AgendaFolder, "MEETING_AGENDA_RAID.dotx"), h.WordApp.ActiveDocument.FullName)
        ' These values leave no sample meeting inside the summary window, which brings up the
        ' message that none were found.
        Settings.meetingsummaryback = -400
        Settings.meetingsummaryforward = -300
        ' The result answers that message and the action closes the About form, which Seen records
        ' by its caption.
        Using d As New Dialogs(DialogResult.OK, New Action(Of Form)(Sub(f) Dialogs.Press(f, "OK")))
            h.Click("Meeting Summary")
            h.Click("About")
            Assert.Equal({"There weren't any meetings in this window", "About CalmeDor"}, d.Seen)
        End Using
        Assert.True(HelpOpened(h))
    End Sub

    <Fact>
    Public Sub TheTemplateFieldButtonsInsertTaggedControlsAtTheCursor()
        Dim h = WordOnPlainDocument()
        ' The buttons pair up by position with the tags listed below.
        Dim fields = {"Subject", "Location", "Organizer", "Body", "Call In Number", "Call In Code", "Online Link", "Categories",
                      "Start-End", "Start", "End", "Duration", "Timezone", "Start Day of Week",
                      "# Invitees", "Invitee List", "Pick List-Editable", "Pick List-Fixed"}
        ' Replacing the final "text." leaves the cursor after "text: ", where the controls go.
        h.SelectText("text.")
        h.TypeText("text: ")
        For Each f In fields
            h.Click(f)
        Next
        Dim tags = {"MTG_SUBJECT", "MTG_LOCATION", "MTG_ORGANIZER", "MTG_BODY", "MTG_CALLIN", "MTG_CODE", "MTG_ONLINELINK", "MTG_CATEGORIES",
                    "MTG_STARTEND", "MTG_START", "MTG_END", "MTG_DURATION", "MTG_TIMEZONE", "MTG_STARTDAYOFWEEK",
                    "MTG_NUMBERINVITEES", "MTG_ALLINVITEES", "INVITEELIST_EDITABLE", "INVITEELIST_NOTEDITABLE"}
        Dim doc = CType(h.WordApp.ActiveDocument, WordStandIn.Document)
        Assert.Equal(tags, doc.Controls().Select(Function(c) c.Tag))
        Assert.Equal(tags, doc.Controls().Select(Function(c) c.Title))
        ' Each control is inserted after the previous one and shows its tag as text, with Tag and
        ' Title both set to it.
        Assert.Equal("Just some text: " & String.Concat(tags), doc.Text.TrimEnd())
    End Sub

End Class
