''' <summary>The rules the agenda fill rests on: the invite's codes, numbers and links, time zone names.</summary>
Public Class AgendaRuleTests

    ''' <summary>Fills the template from a meeting with this body, as Create Agenda does.</summary>
    Private Shared Function Fill(ByVal ParamArray body As String()) As WordStandIn.Document
        ' Reset clears the add-in settings, quits every open Word application and recreates the
        ' agenda folder with only the installed template, so each fill starts from the same
        ' template.
        Reset()
        ' Each body argument becomes its own "body:" line of appointment B1, so the meeting body
        ' holds one line per argument, in the order given.
        Dim h = StartOutlook(SampleStore() & "[appointment] B1" & vbLf & "subject: Call" & vbLf & "start: 2036-12-17 10:00" & vbLf &
                             "end: 2036-12-17 11:00" & vbLf & String.Concat(body.Select(Function(b) "body: " & b & vbLf)))
        ' Opening B1 makes it the active inspector's item, which OpenItem returns on the next
        ' line.
        h.Open("B1")
        Dim wapp As Microsoft.Office.Interop.Word.Application = Nothing
        ' fillTemplate is called on the add-in object itself rather than through a ribbon click;
        ' the result is cast so the test can read the document's Text and Links.
        Return CType(AddIn(h).fillTemplate(wapp, Nothing, CType(OpenItem(), Microsoft.Office.Interop.Outlook.AppointmentItem), False, False, True), WordStandIn.Document)
    End Function

    <Fact>
    Public Sub AWebExInviteGivesTheMeetingNumberWithItsPasswordAndTheWebExLink()
        ' The body holds a join sentence with the service's link, a meeting number and a meeting
        ' password, but no phone number.
        Dim doc = Fill("Join the WebEx meeting https://acme.webex.com/join/123 now", "Meeting Number: 123 456 789", "Meeting Password: abc12")
        ' With no phone number in the body the dial-in shows "n/a"; the code carries the password
        ' in parentheses and the password is also given on its own.
        Assert.Contains("Call in: n/a, code 123 456 789 (Password: abc12), password abc12", doc.Text)
        ' The link is shown under a fixed label for the service, not under its address.
        Assert.Equal({Tuple.Create("WebEx Meeting", "https://acme.webex.com/join/123")}, doc.Links())
        ' Of two addresses on the same host, only the join address becomes a link and the help
        ' address is dropped.
        Assert.Equal("https://acme.webex.com/j/1", Fill("Join: https://acme.webex.com/j/1", "Help: https://acme.webex.com/help").Links().Single().Item2)
    End Sub

    <Fact>
    Public Sub AQuickEntryInviteGivesThePassCodeAndLeavesTheDialInBlockOut()
        ' The pass code is on the "PC" line after the "Quick Entry Information" header, while the
        ' number to dial comes from the "Dial" line before it.
        Dim doc = Fill("Weekly numbers.", "Dial 1-888-555-0100", "Quick Entry Information", "PC 654321")
        Assert.Contains("Call in: 1-888-555-0100, code 654321, password n/a", doc.Text)
        ' The notes copy the body only up to the Quick Entry block.
        Assert.Contains("NOTES" & vbCrLf & "Weekly numbers." & vbCrLf & "Dial 1-888-555-0100" & vbCrLf, doc.Text)
        ' The pass-code line belongs to the left-out block, so it never reaches the notes.
        Assert.DoesNotContain("PC 654321", doc.Text)
    End Sub

    <Fact>
    Public Sub OtherInvitesGiveAnInternationalNumberTheConferenceIdAndTheirLink()
        ' A number starting with "+" is taken as the dial-in, and the "Conference ID" value is
        ' taken as the code.
        Dim doc = Fill("Join Skype Meeting https://meet.lync.com/acme/xyz here", "Call +44 20 7946 0958", "Conference ID: 7788")
        Assert.Contains("Call in: +44 20 7946 0958, code 7788", doc.Text)
        Assert.Equal("Skype Meeting", doc.Links().Single().Item1)
        ' The notes keep the join sentence with its raw address, even though the address is also
        ' turned into a link.
        Assert.Contains("NOTES" & vbCrLf & "Join Skype Meeting https://meet.lync.com/acme/xyz here", doc.Text)
        ' An address on an unrecognised host still gives exactly one link, whose target is that
        ' address.
        Assert.Equal("https://meet.example.com/x", Fill("Join online: https://meet.example.com/x", "Bring the figures.").Links().Single().Item2)
        ' With no answers queued, any modal dialog these two fills open is cancelled, so the test
        ' does not block.
        Using d As New Dialogs()
            ' An address inside angle brackets is linked without the brackets.
            Assert.Equal({Tuple.Create("Live Meeting", "https://www.livemeeting.com/cc/acme/join?id=1")}, Fill("Join the Live Meeting <https://www.livemeeting.com/cc/acme/join?id=1>").Links())
            Assert.Equal({Tuple.Create("TeamViewer Meeting", "https://start.teamviewer.com/m123")}, Fill("Connect: https://start.teamviewer.com/m123", "Bring the logs.").Links())
        End Using
        ' A body with no address gives "n/a"; Single also checks that the document has exactly one
        ' "Online:" line.
        Assert.Equal("Online: n/a", Fill("No dial-in today.").Text.Split({vbCrLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith("Online:")))
    End Sub

    <Fact>
    Public Sub TimeZoneNamesAreShortenedWithOrWithoutUS()
        Dim a = AddIn(StartOutlook())
        ' A leading "US " is dropped and the remaining words are cut to their initials.
        Assert.Equal("EST", a.shortTimeZone("US Eastern Standard Time"))
        Assert.Equal("MST", a.shortTimeZone("Mountain Standard Time"))
        ' "Daylight" becomes the middle letter D, just as "Standard" becomes S.
        Assert.Equal("PDT", a.shortTimeZone("Pacific Daylight Time"))
        ' A name outside the shortened set comes back unchanged.
        Assert.Equal("GMT Standard Time", a.shortTimeZone("GMT Standard Time"))
    End Sub

End Class
