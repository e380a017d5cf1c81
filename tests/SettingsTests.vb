Imports Microsoft.Win32

''' <summary>Jobs 9 and 16: the Settings toggle and the Settings group of the appointment tab.</summary>
Public Class SettingsTests

    ''' <summary>An appointment open in Outlook, with the Settings group shown.</summary>
    Private Shared Function OpenSettings(Optional ByVal version As String = "16.0.4266") As Host
        ' The version string sets the Outlook version the sample store reports. The attachment
        ' check test passes one below 15.
        Dim h = StartOutlook(SampleStore(version))
        h.Open("A1")
        ' The Settings group starts hidden, so one click shows it.
        h.Click("Settings")
        Return h
    End Function

    <Fact>
    Public Sub SettingsTogglesTheSettingsAndInviteeInfoGroups()
        Reset()
        Dim h = StartOutlook()
        h.Open("A1")
        Assert.DoesNotContain("Settings: Choose Template", h.View())
        h.Click("Settings")
        Assert.Contains("Settings: Choose Template | Edit Template | Register | Help | Restore Templates", h.View())
        Assert.Contains("Invitee Info:  Total: 4 |  Invited: 3", h.View())
        ' The second click hides the Settings group; the invitee counts stay.
        h.Click("Settings")
        Assert.DoesNotContain("Settings: Choose Template", h.View())
        Assert.Contains("Invitee Info:", h.View())
    End Sub

    <Fact>
    Public Sub ChooseTemplateStoresThePickedFile()
        Reset()
        Dim h = OpenSettings()
        Dim file = Path.Combine(TempDir(), "Mine.dotx")
        IO.File.WriteAllText(file, "---" & vbLf & "x")
        ' Each action or result given to Dialogs answers the next dialog in turn. Here the action
        ' fills the file picker with the new template's path.
        Using d As New Dialogs(New Action(Of Form)(Sub(f) Dialogs.PickFile(f, file)))
            h.Click("Choose Template")
        End Using
        Assert.Equal(file, Settings.AgendaTemplate)
    End Sub

    <Fact>
    Public Sub RegisterChecksTheKeyAndReportsTheActivationServer()
        Reset()
        Dim h = OpenSettings()
        ' tryKey makes a form handler that types a key, presses Next to submit it and then Cancel
        ' to close the form. The DialogResult.OK after it answers the message that follows.
        Dim tryKey = Function(key As String) New Action(Of Form)(Sub(f)
                                                                    Dialogs.All(f).OfType(Of TextBox)().First(Function(t) t.Name = "RegistrationKeyTextBox").Text = key
                                                                    Dialogs.Press(f, "Next")
                                                                    Dialogs.Press(f, "Cancel")
                                                                End Sub)
        Using d As New Dialogs(tryKey("ABCDE"), DialogResult.OK)
            h.Click("Register")
            ' Seen lists dialogs in the order shown, so index 1 is the message after the form.
            Assert.StartsWith("The key you entered is not valid.", d.Seen(1))
        End Using
        ' The group is shown again before each Register click.
        h.Click("Settings")
        ' A key of five five-letter groups gets past the check that rejected the short key, and
        ' fails only at activation.
        Using d As New Dialogs(tryKey("ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"), DialogResult.OK)
            h.Click("Register")
            Assert.StartsWith("Error encountered during activation.", d.Seen(1))
        End Using
        ' The trial is the form's default choice: Next closes the form with no message.
        h.Click("Settings")
        Using d As New Dialogs(New Action(Of Form)(Sub(f) Dialogs.Press(f, "Next")))
            h.Click("Register")
            ' Only the form itself is seen, with no message after it.
            Assert.Equal(1, d.Seen.Count)
        End Using
        ' An active licence hides the Settings group again after the form.
        Assert.DoesNotContain("Settings: Choose Template", h.View())
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpAddress()
        Reset()
        Assert.True(HelpOpened(OpenSettings()))
    End Sub

    <Fact>
    Public Sub RestoreTemplatesPointsAtTheInstalledTemplateAndCopiesTheFolder()
        Reset()
        ' Restore Templates reads the install folder from this value and appends the template's
        ' file name to it. It also puts the folder on the clipboard.
        Registry.SetValue("HKEY_CURRENT_USER\Software\QuavoNix\CalmeDor 5.2.6", "Installed", "/opt/calmedor/")
        Try
            Dim h = OpenSettings()
            Settings.AgendaTemplate = "/elsewhere/Other.dotx"
            h.Click("Restore Templates")
            Assert.Equal("/opt/calmedor/MEETING_AGENDA_RAID.dotx", Settings.AgendaTemplate)
            Assert.Equal("/opt/calmedor/", Clipboard.GetText())
        Finally
            ' The value is removed even if an assertion fails, so later tests see no install
            ' folder.
            Registry.CurrentUser.OpenSubKey("Software\QuavoNix\CalmeDor 5.2.6", True).DeleteValue("Installed")
        End Try
    End Sub

    <Fact>
    Public Sub DisplayAllErrorsTogglesTheCaption()
        Reset()
        Dim h = OpenSettings()
        ' Showing the group names what the button will do.
        Assert.Contains("| Show All Errors |", h.View())
        h.Click("Show All Errors")
        Assert.Contains("| Show Fewer Errors |", h.View())
        ' Two clicks bring the caption back to where it started.
        h.Click("Show Fewer Errors")
        Assert.Contains("| Show All Errors |", h.View())
    End Sub

    <Fact>
    Public Sub DaysBackTakesOnlyAWholeNumber()
        Reset()
        Dim h = OpenSettings()
        ' Four answers cover two clicks. Each click shows an input box and then a message, so the
        ' complaint about "three" is the fourth dialog.
        Using d As New Dialogs("-3", DialogResult.OK, "three", DialogResult.OK)
            h.Click("Mtg Summary Days Back")
            Assert.Equal(-3, Settings.meetingsummaryback)
            h.Click("Mtg Summary Days Back")
            Assert.StartsWith("BAM!!! You must enter an integer", d.Seen(3))
        End Using
        ' A rejected entry keeps the last accepted value, and a negative number counts as
        ' accepted.
        Assert.Equal(-3, Settings.meetingsummaryback)
    End Sub

    <Fact>
    Public Sub DaysForwardSavesTheNumber()
        Reset()
        Dim h = OpenSettings()
        Using d As New Dialogs("10", DialogResult.OK)
            h.Click("Mtg Summary Days Fwd")
            ' Index 1 is the confirmation shown after the number is entered.
            Assert.StartsWith("Meeting Summary will show meetings starting", d.Seen(1))
        End Using
        Assert.Equal(10, Settings.meetingsummaryforward)
    End Sub

    <Fact>
    Public Sub AttachmentCheckTogglesBeforeOutlook15()
        Reset()
        Dim h = OpenSettings("14.0.7015")
        ' The caption names the current state, so clicking "On" turns the warning off and relabels
        ' the button "Off".
        h.Click("Attachment Check: On")
        Assert.False(Settings.attachmentwarning)
        h.Click("Attachment Check: Off")
        Assert.True(Settings.attachmentwarning)
        Assert.Contains("| Attachment Check: On |", h.View())
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        Reset()
        Dim h = OpenSettings()
        Dim shown As String = Nothing
        Using d As New Dialogs(New Action(Of Form)(Sub(f)
                                                       ' All label texts of the About form are joined with
                                                       ' single spaces before OK closes it.
                                                       shown = String.Join(" ", Dialogs.All(f).OfType(Of Label)().Select(Function(l) l.Text))
                                                       Dialogs.Press(f, "OK")
                                                   End Sub))
            h.Click("About")
        End Using
        Assert.Equal("CalmeDor Version 5.2.6", shown)
    End Sub

End Class
