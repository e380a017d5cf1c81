Imports System.Configuration
Imports Microsoft.Win32

''' <summary>Job 1: the add-in starting in Outlook.</summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartShowsTheReleaseNotesOnceAndSetsTheDefaultTemplate()
        ' The release notes are the only dialog on the first start. The default template then
        ' points into the user's Documents folder.
        Reset(firstRun:=True)
        Using d As New Dialogs(DialogResult.OK)
            StartOutlook()
            Assert.Contains("Enhancements:", d.Seen.Single())
        End Using
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\CalmeDor\MEETING_AGENDA_RAID.dotx", Settings.AgendaTemplate)
        ' The FirstRun value records the running version, and with it in place the second start
        ' shows no dialog.
        Assert.Equal("5.2.6", Registry.GetValue(FirstRunKey, "FirstRun", Nothing))
        Using d As New Dialogs()
            StartOutlook()
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ANewUserKeepsTheDefaultSettingsAfterTheFirstStart()
        Reset()
        ' Deleting the per-user config file and reloading gives the settings of a user who never
        ' ran the add-in.
        IO.File.Delete(ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath)
        Settings.Reload()
        StartOutlook()
        ' The next start reads what the first one saved.
        Settings.Reload()
        Dim h = StartOutlook()
        h.Open("A1")
        ' Exactly one message is expected across both clicks, asking for a group to be saved
        ' first.
        Using d As New Dialogs(DialogResult.OK)
            h.Click("Invite Team")
            h.Click("Find Room")
            Assert.StartsWith("Before you can use this feature you must first save", d.Seen.Single())
        End Using
    End Sub

    <Fact>
    Public Sub RoomAndTeamButtonsShowTheSavedGroups()
        Reset()
        Settings.rooms1 = "Big rooms||Room Alpha; Room Beta; "
        Settings.people2 = "Core team||Bob Jones; Carol White; "
        Dim h = StartOutlook()
        h.Open("A1")
        Dim view = h.View()
        ' Each menu lists five slots in order, with unset ones shown as "[empty]", so people2
        ' fills the second team entry.
        Assert.Contains("Find Room [Rooms: Big rooms | [empty] | [empty] | [empty] | [empty] | Settings: Edit]", view)
        Assert.Contains("Invite Team [Teams: [empty] | Core team | [empty] | [empty] | [empty] | Settings: Edit]", view)
    End Sub

    <Fact>
    Public Sub AttachmentWarningIsSwitchedOffFromOutlook15()
        Reset()
        StartOutlook(SampleStore("14.0.7015"))
        Assert.True(Settings.attachmentwarning)
        ' Starting under version 15 turns attachmentwarning off, while an earlier version leaves
        ' it on.
        StartOutlook(SampleStore("15.0.4569"))
        Assert.False(Settings.attachmentwarning)
    End Sub

End Class
