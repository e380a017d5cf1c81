Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The appointment and mail tab jobs (2, 7, 8, 10 to 15, 17 to 19).</summary>
Public Class OutlookJobTests

    <Fact>
    Public Sub OpeningAnAppointmentCountsInviteesAndChecksTheResource()
        Reset()
        Dim h = StartOutlook()
        ' Answers the declined-resource notice, says Yes to updating the location, then confirms
        ' the new location.
        Using d As New Dialogs(DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            ' In A2, Room Alpha is a resource that declined, and the location "Board room" does
            ' not name it; opening the appointment raises both checks.
            h.Open("A2")
            Assert.Equal({"Resource Room Alpha has declined the meeting.",
                          "Resource Room Alpha isn't listed as the meeting location. Update location?",
                          "Location set to Room Alpha"}, d.Seen)
        End Using
        ' Answering Yes replaces the location with the resource's name.
        Assert.Equal("Room Alpha", CType(OpenItem(), OutlookStandIn.AppointmentItem).Location)
        h.Click("Settings")
        ' The total counts all three recipients, the resource included, and the resource's own
        ' response is shown by name beside the counts.
        Assert.Contains("Invitee Info:  Total: 3 |  Invited: 2 | Room Alpha: Declined | Accepted: 0 | Tentative: 0 | Declined: 2 | Not Responded: 0", h.View())
        Assert.Contains("CalmeDor: Create Agenda | Email Agenda | Attach Agenda | Duplicate Meeting", h.View())
        ' The recount button is labelled with the total count.
        Assert.Contains("| 3 Invitees", h.View())
        ' With the agenda file there, Recount Invitees offers Edit and Delete Agenda.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CalmeDor")
        Directory.CreateDirectory(folder)
        ' An empty file under the agenda's name is enough for the add-in to treat the agenda as
        ' existing.
        IO.File.WriteAllText(Path.Combine(folder, "Budget Review_18Dec36.docx"), "")
        Using d As New Dialogs(DialogResult.OK)
            h.Click("3 Invitees")
            ' The recount raises exactly one dialog here.
            Assert.Equal(1, d.Seen.Count)
        End Using
        Assert.Contains("CalmeDor: Edit Agenda | Email Agenda | Attach Agenda | Delete Agenda | Duplicate Meeting", h.View())
    End Sub

    <Fact>
    Public Sub DuplicateMeetingOpensACopyWithTheRecipients()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        h.Click("Duplicate Meeting")
        Dim copy = CType(OpenItem(), OutlookStandIn.AppointmentItem)
        ' The copy has not been saved, so it has no entry ID yet.
        Assert.Null(copy.EntryID)
        Assert.Equal("<COPY>Project Kickoff", copy.Subject)
        Assert.Equal(New Date(2036, 12, 17, 10, 0, 0), copy.Start)
        ' The copy keeps the original's 60-minute length.
        Assert.Equal(60, copy.Duration)
        Assert.Equal({"Room Beta", "Kickoff notes.", "Planning"}, {copy.Location, copy.Body, copy.Categories})
        Assert.Equal(Outlook.OlMeetingStatus.olMeeting, copy.MeetingStatus)
        ' In the copy the recipients are named by their addresses.
        Assert.Equal("ann@example.com, bob@example.com, carol@example.com, design@example.com", RecipientNames())
        ' Outlook recipient collections start at 1, so this is Carol White; type 2 is the
        ' optional-attendee type.
        Assert.Equal(2, copy.Recipients(3).Type)
        ' A recurring original gets a warning.
        h.Open("A3")
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Duplicate Meeting")
            Assert.Equal({"The original meeting was recurring. The duplicate meeting's recurrence must be set manually"}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub MeetingSummaryGroupsTheWindowByCategory()
        Reset()
        ' Builds a store time n days from today at time t, so the meetings sit relative to the
        ' current day.
        Dim day = Function(n As Integer, t As String) Date.Today.AddDays(n).ToString("yyyy-MM-dd") & " " & t
        ' S1 lies two days back and has two categories, S2 lies three days ahead with none, and S3
        ' lies thirty days ahead, which the assertions show falls outside the summary.
        Dim h = StartOutlook("user: Ann Organizer <ann@example.com>
[appointment] S1
subject: FW: Retro
start: " & day(-2, "15:00") & "
end: " & day(-2, "16:00") & "
categories: Blue, Team
[appointment] S2
subject: Launch
start: " & day(3, "09:00") & "
end: " & day(3, "10:30") & "
[appointment] S3
subject: Far away
start: " & day(30, "09:00") & "
end: " & day(30, "10:00") & "
")
        h.Open("S2")
        ' For Retro, the "FW: " prefix is dropped and no times appear; Launch's expected line does
        ' show its times.
        Dim retro = Date.Today.AddDays(-2).ToString("ddd d MMM") & " Retro"
        Dim launch = Date.Today.AddDays(3).ToString("ddd d MMM") & " 9:00AM to 10:30AM Launch"
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Meeting Summary")
            Dim text = d.Seen.Single()
            Assert.StartsWith("This meeting summary by category has been copied to the clipboard", text)
            ' "All" lists every meeting in the window in time order. Each category then gets its
            ' own section, so S1 appears under both Blue and Team.
            Assert.Contains("All" & vbCrLf & "**************************" & vbCrLf & retro & vbCrLf & launch & vbCrLf, text)
            Assert.Contains("Uncategorized" & vbCrLf & "**************************" & vbCrLf & launch & vbCrLf, text)
            Assert.Contains("Blue" & vbCrLf & "**************************" & vbCrLf & retro & vbCrLf, text)
            Assert.Contains("Team" & vbCrLf & "**************************" & vbCrLf & retro & vbCrLf, text)
            Assert.DoesNotContain("Far away", text)
            ' The dialog's text contains the clipboard text, so the copied summary matches what is
            ' shown.
            Assert.Contains(Clipboard.GetText(), text)
        End Using
        ' With these two window settings, no meeting falls within the window.
        Settings.meetingsummaryback = -400
        Settings.meetingsummaryforward = -300
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Meeting Summary")
            Assert.Equal({"There weren't any meetings in this window"}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub FindRoomKeepsTheFirstFreeRoomOfTheDefaultGroup()
        Reset()
        ' A group setting is the group name, "||", and the members, each followed by "; ". Default
        ' room group 6 is the first room group, since the room groups are 6 to 10.
        Settings.rooms1 = "Near rooms||Room Alpha; Room Beta; "
        Settings.defaultroomgroup = "6"
        Dim h = StartOutlook()
        h.Open("A1")
        Dim status As String = Nothing
        Dim window As Form = Nothing
        ' The action reads the status window's three labels, then closes it with its Close button.
        Using d As New Dialogs(New Action(Of Form)(Sub(f)
                                                       Dim st = CType(f, Global.CalmeDor.FormStatus)
                                                       status = st.LabelRoom.Text & " / " & st.LabelDateCheck.Text & " / " & st.LabelBusyStatus.Text
                                                       window = f
                                                       Dialogs.Press(f, "Close")
                                                   End Sub))
            h.Click("Find Room")
        End Using
        ' Closed by its Close button, not aborted.
        Assert.Equal(DialogResult.Cancel, window.DialogResult)
        ' Room Alpha's busy slot in the store overlaps A1, so the search moves on to Room Beta,
        ' finds it free and sets it as the location.
        Assert.Equal("Room Room Beta / Checking 12/17/2036 10:00:00 to 12/17/2036 11:00:00 / Free, And set as location.", status)
        ' The chosen room is also appended to the recipients.
        Assert.Equal("Ann Organizer, Bob Jones, Carol White, Design Team, Room Beta", RecipientNames())
    End Sub

    <Fact>
    Public Sub FindRoomForASeriesKeepsOneRoomFreeForEveryOccurrence()
        Reset()
        Settings.rooms2 = "Rooms||Room Alpha; Room Beta; "
        Dim h = StartOutlook()
        ' A3 has three weekly occurrences.
        h.Open("A3")
        Using d As New Dialogs()
            h.Click("Find Room/Rooms")
            ' Room Alpha is busy for the first occurrence but Room Beta has no busy slots, so one
            ' room suits the whole series and no dialog appears.
            Assert.Empty(d.Seen)
        End Using
        Assert.Equal("Ann Organizer, Room Beta", RecipientNames())
        ' The room is added as a resource, not as an attendee.
        Assert.Equal(Outlook.OlMeetingRecipientType.olResource, OpenItem().Recipients(2).Type)
        ' The status window stays open after the search, so the newest one is read.
        Dim status = Application.OpenForms.OfType(Of Global.CalmeDor.FormStatus)().Last()
        Assert.Equal("Done, room Room Beta was free and added to the invite", status.LabelBusyStatus.Text)
    End Sub

    <Fact>
    Public Sub FindRoomForASeriesBooksEachOccurrenceWhenNoRoomIsFreeForAll()
        Reset()
        ' Room Alpha's busy slot overlaps the first occurrence and Room Delta's the second, so
        ' neither is free for all three. Each occurrence then takes the first free room in group
        ' order: Delta for the first, Alpha for the other two.
        Settings.rooms3 = "Rooms||Room Alpha; Room Delta; "
        Dim h = StartOutlook()
        h.Open("A3")
        Using d As New Dialogs(DialogResult.OK, DialogResult.OK)
            h.Click("Find Room/Rooms")
            Assert.StartsWith("There isn't a single room free for each meeting in the series.", d.Seen(0))
            Assert.Equal("Conference room assignments:" & vbCrLf & vbCrLf &
                         "12/17/2036 10:00:00 : Room Delta" & vbCrLf &
                         "12/24/2036 10:00:00 : Room Alpha" & vbCrLf &
                         "12/31/2036 10:00:00 : Room Alpha" & vbCrLf, d.Seen(1))
        End Using
        ' The series is closed; each occurrence was sent with its room, as a later run sees.
        Assert.Null(OutlookStandIn.Store.Current.ActiveInspector)
        ' A new host reloads the same store file, which shows that the per-occurrence rooms were
        ' saved.
        Dim h2 = New Host("outlook", StoreFile)
        Dim series = CType(OutlookStandIn.Store.Current.Find("A3"), OutlookStandIn.AppointmentItem)
        Dim booked = series.GetRecurrencePattern().GetOccurrence(New Date(2036, 12, 24, 10, 0, 0))
        Assert.Equal("Room Alpha", booked.Location)
        ' The booked occurrence is now an exception to the series.
        Assert.Equal(Outlook.OlRecurrenceState.olApptException, booked.RecurrenceState)
    End Sub

    <Fact>
    Public Sub AnEmptyRoomGroupAsksToStoreTheRoomsInTheEditor()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        ' The answers are: OK to the save-your-room notice, then an action that selects the second
        ' group and stores the current recipients, then the name "Project rooms" for the group,
        ' and finally OK to the saved notice.
        Using d As New Dialogs(DialogResult.OK, New Action(Of Form)(Sub(f)
                                                                       CType(f, Global.CalmeDor.FormDistributionGroup).lbxOptions.SelectedIndex = 1
                                                                       Dialogs.Press(f, "Store")
                                                                       Dialogs.Press(f, "Close")
                                                                   End Sub), "Project rooms", DialogResult.OK)
            ' "[empty]#2" is the button of the empty second room group.
            h.Click("Find Room/[empty]#2")
            Assert.StartsWith("Save your room in the next window by", d.Seen(0))
            ' The stored members are the meeting's recipients without the organizer.
            Assert.Equal("Project rooms saved with: " & vbCrLf & vbCrLf & "Bob Jones; Carol White; Design Team", d.Seen(3))
        End Using
        Assert.Contains("Find Room [Rooms: [empty] | Project rooms | [empty]", h.View())
        ' A meeting with nobody on it is asked to get its rooms first.
        h.OutlookApp.CreateItem(Outlook.OlItemType.olAppointmentItem).Display()
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Find Room/[empty]#2")
            Assert.StartsWith("Save rooms to a Room Group BEFORE you use this feature.", d.Seen.Single())
        End Using
    End Sub

    <Fact>
    Public Sub InviteTeamAddsTheDefaultTeam()
        Reset()
        Settings.people1 = "Core team||Dan Brown; Erin Green; "
        Settings.people2 = "Pair||Bob Jones; "
        ' Team 1 is "Core team", which Invite Team adds without naming a group.
        Settings.defaultteam = "1"
        Dim h = StartOutlook()
        h.Open("A1")
        ' The team's members are appended after the existing recipients.
        h.Click("Invite Team")
        Assert.Equal("Ann Organizer, Bob Jones, Carol White, Design Team, Dan Brown, Erin Green", RecipientNames())
        ' A team button adds its team as well.
        Assert.Contains("Invite Team [Teams: Core team | Pair | [empty]", h.View())
        h.Click("Invite Team/Pair")
        ' After the Pair button, Bob Jones comes after the default team's members, even though he
        ' was already a recipient.
        Assert.EndsWith("Dan Brown, Erin Green, Bob Jones", RecipientNames())
        ' The fifth team is a team as well, added without a free/busy check.
        Settings.people5 = "Last||Carol White; Dan Brown; "
        Settings.defaultteam = "5"
        ' With no answers queued, any dialog would be cancelled and recorded; the empty Seen shows
        ' that none opened.
        Using d As New Dialogs()
            h.Click("Invite Team")
            Assert.Empty(d.Seen)
        End Using
        Assert.EndsWith("Bob Jones, Carol White, Dan Brown", RecipientNames())
    End Sub

    <Fact>
    Public Sub TheGroupEditorStoresRenamesEditsAndClearsGroups()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        ' Selects group i in the editor's list before a button press, because each button acts on
        ' the selected group.
        Dim sel = Sub(f As Form, i As Integer) CType(f, Global.CalmeDor.FormDistributionGroup).lbxOptions.SelectedIndex = i
        Dim edit = New Action(Of Form)(Sub(f)
                                           Assert.Equal("CalmeDor - Edit Teams", f.Text)
                                           sel(f, 0) : Dialogs.Press(f, "Store")
                                           sel(f, 1) : Dialogs.Press(f, "Store")
                                           sel(f, 1) : Dialogs.Press(f, "Rename")
                                           sel(f, 1) : Dialogs.Press(f, "Default")
                                           sel(f, 1) : Dialogs.Press(f, "Edit")
                                           CType(f, Global.CalmeDor.FormDistributionGroup).TextBoxCurrentInvitees.Text = "Dan Brown; Erin Green"
                                           Dialogs.Press(f, "Save")
                                           Dialogs.Press(f, "Edit")
                                           Dialogs.Press(f, "Cancel")
                                           sel(f, 0) : Dialogs.Press(f, "Clear")
                                           ' Cancel in the name prompt leaves the group as it is.
                                           sel(f, 1) : Dialogs.Press(f, "Rename")
                                           sel(f, 1) : Dialogs.Press(f, "Store")
                                           Dialogs.Press(f, "Close")
                                       End Sub)
        ' Each entry answers, in order, the next dialog the editor's button presses raise: the
        ' strings name the groups for Store and Rename, and the two final Cancels answer the
        ' dialogs of the last Rename and Store.
        Using d As New Dialogs(edit, "Alpha", DialogResult.OK, "Core", DialogResult.OK, "Core team", DialogResult.OK,
                               DialogResult.OK, DialogResult.Yes, DialogResult.Yes, DialogResult.OK, DialogResult.OK, DialogResult.OK,
                               DialogResult.Cancel, DialogResult.Cancel)
            h.Click("Invite Team/Edit")
            Assert.Equal({"Core renamed to 'Core team'", "Core team set as default Team", "Edits cancelled", "Alpha cleared"},
                         {d.Seen(6), d.Seen(7), d.Seen(10), d.Seen(12)})
            ' Fifteen dialogs in all: the editor window itself plus one for each remaining answer.
            Assert.Equal(15, d.Seen.Count)
        End Using
        ' The edited members are saved as typed, with no trailing separator.
        Assert.Equal("Core team||Dan Brown; Erin Green", Settings.people2)
        ' A cleared group is stored as "[empty]" with no members.
        Assert.Equal("[empty]||", Settings.people1)
        ' The Default press on the second group makes team 2 the default.
        Assert.Equal("2", Settings.defaultteam)
        Assert.Contains("Invite Team [Teams: [empty] | Core team | [empty]", h.View())
        ' The rooms' editor is the same window on groups 6 to 10.
        Using d As New Dialogs(New Action(Of Form)(Sub(f) Dialogs.Press(f, "Close")))
            h.Click("Find Room/Edit")
            Assert.Equal({"CalmeDor - Edit Rooms"}, d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub FindInviteeLooksInsideDistributionLists()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        ' The answers are a search text and an OK for each of the two searches.
        Using d As New Dialogs("Erin", DialogResult.OK, "zed", DialogResult.OK)
            h.Click("Find Invitee")
            ' The search text appears lowercased. Erin Green is not a direct recipient; she is
            ' found inside Design Team's nested Writers list.
            Assert.Equal("Found 'erin' in the following invitees:" & vbCr & "   Erin Green" & vbCr, d.Seen(1))
            h.Click("Find Invitee")
            Assert.Equal("NOT FOUND", d.Seen(3))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveInviteeDeletesAfterYes()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        ' Bob's removal is confirmed and Carol's is refused; each answer is followed by an OK to
        ' the result notice.
        Using d As New Dialogs("bob", DialogResult.Yes, DialogResult.OK, "carol", DialogResult.No, DialogResult.OK)
            h.Click("Remove Invitee")
            h.Click("Remove Invitee")
            Assert.Equal({"Delete Bob Jones?", "Bob Jones deleted", "Delete Carol White?", "Carol White NOT deleted"}, {d.Seen(1), d.Seen(2), d.Seen(4), d.Seen(5)})
        End Using
        ' The match right after a deleted recipient is asked about too.
        Using d As New Dialogs("r", DialogResult.Yes, DialogResult.OK, DialogResult.No, DialogResult.OK)
            h.Click("Remove Invitee")
            Assert.Equal({"Delete Ann Organizer?", "Ann Organizer deleted", "Delete Carol White?"}, d.Seen.Skip(1).Take(3))
        End Using
        ' Only Ann Organizer was removed in the "r" search, since Carol White was refused and
        ' Design Team holds no "r".
        Assert.Equal("Carol White, Design Team", RecipientNames())
    End Sub

    <Fact>
    Public Sub SortInviteesPutsOptionalAttendeesLast()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        ' Makes Bob Jones optional, in addition to Carol White.
        OpenItem().Recipients(2).Type = Outlook.OlMeetingRecipientType.olOptional
        h.Click("Sort Invitees")
        ' Required recipients keep their order at the front and optional ones follow in their
        ' original order.
        Assert.Equal("Ann Organizer, Design Team, Bob Jones, Carol White", RecipientNames())
        Assert.Equal(Outlook.OlMeetingRecipientType.olOptional, OpenItem().Recipients(3).Type)
        Assert.Equal(Outlook.OlMeetingRecipientType.olOptional, OpenItem().Recipients(4).Type)
    End Sub

    <Fact>
    Public Sub SendingAMailThatSaysAttachWithoutAnAttachmentAsksFirst()
        Reset()
        Dim h = StartOutlook(SampleStore("14.0.7015"))
        h.Open("M2")
        Using d As New Dialogs(DialogResult.No, DialogResult.No)
            ' Answering No stops the send; the prompt greets the user by first name.
            Assert.False(h.Send())
            Assert.Equal({"Ann, there's no attachment, send anyway (hit cancel to send and turn this feature off permanently)?"}, d.Seen)
            ' Sent while another window is active, the mail itself is checked.
            h.Open("A1")
            ' Sending M2 by name while A1 is active still checks M2.
            Assert.False(h.Send("M2"))
            ' The second check adds exactly one more dialog.
            Assert.Equal(2, d.Seen.Count)
        End Using
        h.Open("M2")
        Using d As New Dialogs(DialogResult.Cancel)
            ' Cancel sends the mail and also turns the warning off, as the setting then shows.
            Assert.True(h.Send())
        End Using
        Assert.False(Settings.attachmentwarning)
    End Sub

    <Fact>
    Public Sub OnlyAnAttachmentOver5200BytesAndTextBeforeFromCount()
        Reset()
        Dim h = StartOutlook(SampleStore("14.0.7015"))
        Dim small = Path.Combine(TempDir(), "small.txt")
        ' 3000 bytes is below the 5200-byte mark and 6000 bytes above it.
        IO.File.WriteAllText(small, New String("x"c, 3000))
        Dim big = Path.Combine(TempDir(), "big.txt")
        IO.File.WriteAllText(big, New String("x"c, 6000))
        Dim mail = Function(body As String)
                       Dim m = CType(h.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
                       m.Body = body
                       m.Recipients.Add("Bob Jones")
                       m.Display()
                       Return m
                   End Function
        Using d As New Dialogs(DialogResult.No)
            mail("Attached is the file.").Attachments.Add(small)
            ' The small attachment does not count as an attachment, so the warning appears and No
            ' stops the send.
            Assert.False(h.Send())
            mail("Attached is the file.").Attachments.Add(big)
            ' The large attachment counts, so the mail is sent with no dialog.
            Assert.True(h.Send())
            ' "attachment" appears only after a "From:" line, so it is not checked and the mail is
            ' sent.
            mail("Thanks." & vbCrLf & "From: Bob" & vbCrLf & "see the attachment")
            Assert.True(h.Send())
            ' Only the small-attachment mail raised a dialog.
            Assert.Equal(1, d.Seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MailFindAndRemoveRecipient()
        Reset()
        Dim h = StartOutlook()
        h.Open("M1")
        ' The answers cover a Find ("carol", OK) and a Remove ("carol", Yes to the delete, OK to
        ' the notice).
        Using d As New Dialogs("carol", DialogResult.OK, "carol", DialogResult.Yes, DialogResult.OK)
            h.Click("Find Recipient")
            Assert.Equal("Found 'carol' in the following invitees:" & vbCr & "   Carol White" & vbCr, d.Seen(1))
            h.Click("Remove Recipient")
            Assert.Equal("Carol White deleted", d.Seen(4))
        End Using
        Assert.Equal("Ann Organizer", RecipientNames())
    End Sub

    <Fact>
    Public Sub ForwardPlusKeepsTheRecipientsAndCopiesTheSender()
        Reset()
        Dim h = StartOutlook()
        h.Open("M1")
        h.Click("Forward+")
        Dim fwd = OpenItem()
        Assert.Equal("FW: Draft report", fwd.Subject)
        ' The original To and Cc recipients are kept, and the sender is added after them.
        Assert.Equal("Ann Organizer, Carol White, Bob Jones", RecipientNames())
        ' Types 1 and 2 are To and Cc, so the sender is added as a Cc.
        Assert.Equal({1, 2, 2}, fwd.Recipients.Cast(Of Outlook.Recipient)().Select(Function(r) r.Type))
    End Sub

End Class
