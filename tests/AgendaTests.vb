Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>Jobs 3 to 6 and Edit Template: the agenda filled from an appointment, mailed, attached, deleted.</summary>
Public Class AgendaTests

    ''' <summary>
    ''' The location carries an online-meeting suffix that the agenda leaves out. The recipients
    ''' cover an organizer, an acceptance, a declined optional attendee, a distribution list and a
    ''' room resource. The body gives a toll-free number, a meeting ID, a password and a join link,
    ''' which become the call-in and online lines.
    ''' </summary>
    Private Const Kickoff As String = "[appointment] K1
subject: Kickoff
start: 2036-12-17 10:00
end: 2036-12-17 11:30
location: Room Beta (Online meeting at: https://ahconnect.uc.att.com/x)
categories: Planning
timezone: Eastern Standard Time
meetingstatus: Meeting
recipient: Ann Organizer | required | organized
recipient: Bob Jones | required | accepted
recipient: Carol White | optional | declined
recipient: Design Team | required | none
recipient: Room Beta | resource | accepted
body: Agenda for the kickoff.
body: Toll free: (800) 555-0199
body: Meeting ID: 123-456-789
body: Password: s3cret
body: Join online: https://meet.example.com/kickoff
"

    Private Shared Function AgendaFile() As String
        ' The agenda file name is the subject, an underscore and the meeting's day; it is saved in
        ' the agenda folder.
        Return Path.Combine(AgendaFolder, "Kickoff_17Dec36.docx")
    End Function

    ''' <summary>
    ''' h is ByRef so that the caller gets both the host and the opened appointment from one call.
    ''' </summary>
    Private Shared Function Open(ByRef h As Host) As OutlookStandIn.AppointmentItem
        Reset()
        h = StartOutlook(SampleStore() & Kickoff)
        h.Open("K1")
        Return CType(OpenItem(), OutlookStandIn.AppointmentItem)
    End Function

    <Fact>
    Public Sub CreateAgendaFillsTheTemplateFromTheAppointmentAndShowsIt()
        Dim h As Host = Nothing
        Dim appt = Open(h)
        h.Click("Create Agenda")
        ' Single asserts that exactly one Word document is open after the click.
        Dim doc = h.WordDocuments().Single()
        Assert.Equal(AgendaFile(), doc.FullName)
        Assert.True(CType(doc.Application, WordStandIn.Application).Visible)
        ' Converts a local time to the named US zone's "Standard Time" zone; the result builds the
        ' expected Eastern, Central and Pacific ranges.
        Dim zone = Function(z As String, d As Date) TimeZoneInfo.ConvertTimeBySystemTimeZoneId(d, z & " Standard Time").ToShortTimeString()
        Dim text = doc.Text
        ' A 10:00 to 11:30 meeting gives "(90 minutes)". The invitee line counts 5 because the
        ' room resource is left out and Design Team is expanded into Dan Brown and Erin Green, via
        ' its nested Writers list. The Required line, by contrast, keeps the list under its own
        ' name.
        For Each line In {"Meeting: Kickoff",
                          "When: " & Format(appt.Start, "ddd") & " " & Format(appt.Start, "d MMM") & " ",
                          " EST (90 minutes)",
                          ", starting " & TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.Start, "Eastern Standard Time").ToString() & " in its time zone",
                          "Eastern " & zone("Eastern", appt.Start) & "-" & zone("Eastern", appt.End) & ", Central " & zone("Central", appt.Start) & "-",
                          "Pacific " & zone("Pacific", appt.Start) & "-" & zone("Pacific", appt.End) & vbCrLf,
                          "Location: Room Beta " & vbCrLf, "Organizer: Ann Organizer", "Categories: Planning",
                          "Call in: (800) 555-0199, code 123-456-789, password s3cret",
                          "Online: Join Online Meeting",
                          "Required: Ann Organizer; Bob Jones; Design Team", "Optional: Carol White",
                          "Invitees (5): " & ChrW(&H2610) & "Ann Organizer, " & ChrW(&H2610) & "Bob Jones, " & ChrW(&H2610) & "Carol White, " & ChrW(&H2610) & "Dan Brown, " & ChrW(&H2610) & "Erin Green " & vbCrLf,
                          "Type the action | Choose Assignee | Select Date | " & vbCrLf,
                          "NOTES" & vbCrLf & "Agenda for the kickoff." & vbCrLf & "Toll free: (800) 555-0199"}
            Assert.Contains(line, text)
        Next
        ' The only link is the body's join address, shown as "Join Online Meeting".
        Assert.Equal({Tuple.Create("Join Online Meeting", "https://meet.example.com/kickoff")}, doc.Links())
        ' The first Invitee control has a "Choose Assignee" prompt before "Everyone"; the second
        ' starts at "Everyone". Both list the five expanded invitees.
        Dim lists = doc.Controls().Where(Function(c) c.Title = "Invitee").ToList()
        Dim names = {"Ann Organizer", "Bob Jones", "Carol White", "Dan Brown", "Erin Green"}
        Assert.Equal({"Choose Assignee", "Everyone"}.Concat(names), lists(0).ListEntries)
        Assert.Equal({"Everyone"}.Concat(names), lists(1).ListEntries)
        ' Saved with the links to its meeting, and the declined invitee's box greyed.
        Dim saved = IO.File.ReadAllText(AgendaFile())
        ' The saved file records the meeting's entry ID and start, which tie the agenda to its
        ' appointment.
        Assert.Contains("property: mfmsgid = K1" & vbLf & "property: mfapptstart = " & appt.Start.ToString() & vbLf, saved)
        ' Only the declined invitee's checkbox carries the grey colour attribute.
        Assert.Contains("color=""15""}}" & ChrW(&H2610) & "{{/cc}}Carol White", saved)
        ' The second click opens the saved agenda instead.
        doc.Close(False)
        h.Click("Create Agenda")
        Assert.Equal(text, h.WordDocuments().Single().Text)
    End Sub

    <Fact>
    Public Sub TheAgendaFileNameIsTheSubjectWithoutBadCharactersAndTheDay()
        Reset()
        ' Only A1's subject is replaced, with a slash in it, to show how the file name is built.
        Dim h = StartOutlook(SampleStore().Replace("subject: Project Kickoff", "subject: Q1/Q2 review"))
        h.Open("A1")
        h.Click("Create Agenda")
        ' The slash becomes an underscore; spaces are kept.
        Assert.True(IO.File.Exists(Path.Combine(AgendaFolder, "Q1_Q2 review_17Dec36.docx")))
        ' Nothing gives an empty name rather than an exception.
        Assert.Equal("", Global.CalmeDor.AddinModule.MakeValidFileName(Nothing))
    End Sub

    <Fact>
    Public Sub EmailAgendaMailsTheInviteesWithTheAgendaAndTheBody()
        Dim h As Host = Nothing
        Open(h)
        h.Click("Email Agenda")
        Dim mail = CType(OpenItem(), OutlookStandIn.MailItem)
        ' The subject is "Meeting Agenda: ", the meeting subject, " - " and the meeting's day.
        Assert.Equal("Meeting Agenda: Kickoff - 17 Dec 36", mail.Subject)
        ' The room resource is not mailed, and the distribution list is mailed under its own name
        ' rather than expanded.
        Assert.Equal("Ann Organizer, Bob Jones, Carol White, Design Team", RecipientNames())
        Assert.All(mail.Recipients.Cast(Of Outlook.Recipient)(), Sub(r) Assert.Equal(Outlook.OlMailRecipientType.olTo, CType(r.Type, Outlook.OlMailRecipientType)))
        Assert.Equal("Kickoff_17Dec36.docx", mail.Attachments.Cast(Of Outlook.Attachment)().Single().FileName)
        ' Emailing also saves the agenda file that it attaches.
        Assert.True(IO.File.Exists(AgendaFile()))
        ' The mail body starts with two blank lines before the meeting's own body.
        Assert.StartsWith(vbCrLf & vbCrLf & "Agenda for the kickoff." & vbCrLf & "Toll free: (800) 555-0199", mail.Body)
        Assert.Equal(Outlook.OlBodyFormat.olFormatHTML, mail.BodyFormat)
    End Sub

    <Fact>
    Public Sub AMeetingPastItsFirstQuarterHourGetsMinutes()
        Reset()
        ' The meeting started 20 minutes ago, which is past its first quarter hour.
        Dim started = Date.Now.AddMinutes(-20)
        Dim h = StartOutlook(SampleStore() & "[appointment] P1" & vbLf & "subject: Review" & vbLf &
                             "start: " & started.ToString("yyyy-MM-dd HH:mm") & vbLf & "end: " & started.AddHours(1).ToString("yyyy-MM-dd HH:mm") & vbLf)
        h.Open("P1")
        h.Click("Email Agenda")
        ' Past that point the mail is titled as minutes, not as an agenda.
        Assert.StartsWith("Meeting Minutes: Review - ", OpenItem().Subject)
    End Sub

    <Fact>
    Public Sub AttachAgendaAttachesTheAgendaToTheAppointment()
        Dim h As Host = Nothing
        Dim appt = Open(h)
        ' Email Agenda on another meeting first leaves that meeting's body on the clipboard.
        h.Open("A1")
        h.Click("Email Agenda")
        h.Open("K1")
        ' Attach Agenda fills K1's agenda even though the clipboard still holds A1's body.
        h.Click("Attach Agenda")
        Dim saved = IO.File.ReadAllText(AgendaFile())
        Assert.Contains("Agenda for the kickoff.", saved)
        ' "Kickoff notes." is A1's body, so its absence shows the agenda was filled from K1.
        Assert.DoesNotContain("Kickoff notes.", saved)
        Assert.Equal("Kickoff_17Dec36.docx", appt.Attachments.Cast(Of Outlook.Attachment)().Single().FileName)
        ' Attaching leaves the same appointment open, not a new item.
        Assert.Same(appt, OpenItem())
    End Sub

    <Fact>
    Public Sub DeleteAgendaAsksAndKeepsAFileInUse()
        Dim h As Host = Nothing
        Open(h)
        h.Click("Create Agenda")
        ' Recounting the invitees refreshes the ribbon now that the agenda file exists.
        h.Click("5 Invitees")
        Assert.Contains("Edit Agenda | Email Agenda | Attach Agenda | Delete Agenda |", h.View())
        ' Built with a backslash so that it matches the path text in the add-in's messages.
        Dim file = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\CalmeDor\Kickoff_17Dec36.docx"
        ' The answers, in order: OK to the in-use notice, No and then OK to the first delete, Yes
        ' to the second delete, and OK to the not-found notice.
        Using d As New Dialogs(DialogResult.OK, DialogResult.No, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            h.Click("Delete Agenda")
            Assert.StartsWith(file & " is in use. Close the document", d.Seen(0))
            h.WordDocuments().Single().Close(False)
            h.Click("Delete Agenda")
            ' Answering No gives a "not deleted" notice and keeps the file.
            Assert.Equal({"Delete " & file & "?", "Agenda Not deleted"}, {d.Seen(1), d.Seen(2)})
            Assert.True(IO.File.Exists(AgendaFile()))
            h.Click("Delete Agenda")
            ' The Yes delete removes the file with no further dialog, so the not-found notice is
            ' the fifth dialog seen.
            Assert.False(IO.File.Exists(AgendaFile()))
            ' Once the file is gone, the ribbon offers Create Agenda again.
            Assert.Contains("CalmeDor: Create Agenda | Email Agenda | Attach Agenda | Duplicate Meeting", h.View())
            ' A file deleted elsewhere meanwhile is reported.
            IO.File.WriteAllText(AgendaFile(), "")
            h.Click("5 Invitees")
            IO.File.Delete(AgendaFile())
            h.Click("Delete Agenda")
            Assert.Equal(file & " not found. It was not deleted.", d.Seen(4))
        End Using
    End Sub

    <Fact>
    Public Sub EditTemplateOpensTheTemplateOrAsksForOne()
        Dim h As Host = Nothing
        Open(h)
        h.Click("Settings")
        h.Click("Edit Template")
        Dim doc = h.WordDocuments().Single()
        ' Edit Template opens the default template from the agenda folder.
        Assert.Equal(Path.Combine(AgendaFolder, "MEETING_AGENDA_RAID.dotx"), doc.FullName)
        ' The template's placeholders are shown unfilled.
        Assert.Contains("Meeting: MTG_SUBJECT", doc.Text)
        ' A missing template is reported and another one is asked for.
        Dim other = Path.Combine(TempDir(), "Other.dotx")
        IO.File.WriteAllText(other, "---" & vbLf & "Other agenda")
        ' This path does not exist, which triggers the error and the file picker.
        Settings.AgendaTemplate = "/nowhere/Gone.dotx"
        ' OK answers the error, and the action then types the other template's path into the file
        ' dialog and opens it.
        Using d As New Dialogs(DialogResult.OK, New Action(Of Form)(Sub(f) Dialogs.PickFile(f, other)))
            h.Click("Edit Template")
            Assert.StartsWith("CalmeDor Error: Unable to find appointment template '/nowhere/Gone.dotx'", d.Seen(0))
        End Using
        ' The chosen file replaces the missing one in the settings.
        Assert.Equal(other, Settings.AgendaTemplate)
        Assert.Contains("Other agenda", h.WordDocuments().Last().Text)
    End Sub

End Class
