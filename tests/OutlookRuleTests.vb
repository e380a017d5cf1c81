Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>The rules the Outlook jobs rest on: free/busy slots, list expansion, saved groups, names.</summary>
Public Class OutlookRuleTests

    ''' <summary>
    ''' The only busy entry runs from 09:00 to 09:15. A window that starts at its end or ends at its
    ''' start counts as free. One from 08:30 to 09:05 reaches into the slot and does not.
    ''' </summary>
    <Fact>
    Public Sub FreeBusyReadsWholeSlotsAndRoundsTheEndUp()
        Reset()
        ' The appended lines add one room to the sample store, with a single busy quarter hour.
        Dim h = StartOutlook(SampleStore() & "[room] Room Kappa <kappa@example.com>" & vbLf & "busy: 2036-12-20 09:00 to 2036-12-20 09:15" & vbLf)
        Dim appt = CType(h.OutlookApp.CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem)
        Dim kappa = appt.Recipients.Add("Room Kappa")
        kappa.Resolve()
        ' Every window falls on the busy day, so windows differ only in hour and minute.
        Dim at = Function(hh As Integer, mm As Integer) New Date(2036, 12, 20, hh, mm, 0)
        Dim unable As Boolean
        Assert.True(AddIn(h).isInviteeFree(kappa, at(9, 15), at(10, 0), unable))
        Assert.True(AddIn(h).isInviteeFree(kappa, at(8, 0), at(9, 0), unable))
        Assert.False(AddIn(h).isInviteeFree(kappa, at(8, 30), at(9, 5), unable))
        ' A recipient the store resolves leaves the ByRef unable flag False, even when the answer
        ' is busy.
        Assert.False(unable)
        Dim nobody = appt.Recipients.Add("Nobody Known")
        ' An unknown name cannot be looked up, so the check answers False and sets unable. A
        ' caller can then tell an unreadable calendar from a busy one.
        Assert.False(AddIn(h).isInviteeFree(nobody, at(8, 0), at(9, 0), unable))
        Assert.True(unable)
    End Sub

    <Fact>
    Public Sub DistributionListsAreExpandedAndCountedWithTheirResponses()
        Reset()
        Dim h = StartOutlook()
        Dim appt = CType(OutlookStandIn.Store.Current.Find("A1"), Outlook.AppointmentItem)
        Dim detail As New SortedList
        Dim count As Integer
        ' The SortedList is filled with each person's response status by name. The Boolean chooses
        ' whether groups stay in the result, and count comes back ByRef.
        Dim people = CType(AddIn(h).decomposeRecipients(appt.Recipients, detail, False, count, ""), Hashtable)
        ' With groups not kept, groups are replaced by their members, so only people are keys.
        Assert.Equal({"Ann Organizer", "Bob Jones", "Carol White", "Dan Brown", "Erin Green"}, people.Keys.Cast(Of String)().OrderBy(Function(k) k))
        Assert.Equal(5, count)
        Assert.Equal(Outlook.OlResponseStatus.olResponseAccepted, detail("Bob Jones"))
        ' A person with no recorded reply maps to olResponseNone.
        Assert.Equal(Outlook.OlResponseStatus.olResponseNone, detail("Erin Green"))
        ' Kept groups are listed too; the top group is marked 5 and not counted.
        Dim withGroups = CType(AddIn(h).decomposeRecipients(appt.Recipients, New SortedList, True, count, ""), Hashtable)
        Assert.Equal(5, withGroups("Design Team"))
        Assert.True(withGroups.ContainsKey("Writers"))
        ' Keeping groups adds two keys but raises count by one, so the nested group is counted.
        Assert.Equal(6, count)
    End Sub

    <Fact>
    Public Sub SavedGroupsKeepNameAndValueAndTheFirstBecomesDefault()
        Reset()
        ' Each saved group is one setting string, holding the name and the member list joined by
        ' "||".
        Settings.rooms1 = "Big rooms||Room Alpha; Room Beta; "
        ' Slot 6 reads rooms1 and reports the room type, while slot 3 below reads people3 as a
        ' team.
        Dim rooms As New Global.CalmeDor.DistributionGroup(6)
        Assert.Equal({"Big rooms", "Room Alpha; Room Beta; ", "Room Group"}, {rooms.groupName, rooms.groupValue, rooms.resourcetype})
        Dim team As New Global.CalmeDor.DistributionGroup(3)
        Assert.Equal({"[empty]", "Team"}, {team.groupName, team.resourcetype})
        team.saveGroup(3, "Core", "Bob Jones")
        Assert.Equal("Core||Bob Jones", Settings.people3)
        ' The first save makes its slot the default team. Saving slot 4 afterwards leaves the
        ' default at 3.
        Assert.Equal("3", Settings.defaultteam)
        Call New Global.CalmeDor.DistributionGroup(4).saveGroup(4, "Other", "Dan Brown")
        Assert.Equal("3", Settings.defaultteam)
        team.renameGroup(3, "Core team")
        Assert.Equal("Core team||Bob Jones", Settings.people3)
        team.clearGroup()
        ' Clearing writes "[empty]" with an empty member list to the same setting, and the default
        ' team does not move.
        Assert.Equal("[empty]||", Settings.people3)
        Assert.Equal("[empty]", New Global.CalmeDor.DistributionGroup(3).groupName)
        Assert.Equal("3", Settings.defaultteam)
    End Sub

    <Fact>
    Public Sub NamesAreCleanedOfQuotesAddressesNotesAndCommas()
        Reset()
        Dim a = AddIn(StartOutlook())
        ' Each input differs from the expected name by one wrapper: single quotes, a "Last, First"
        ' order, a note in parentheses or an address in angle brackets.
        Assert.Equal("Ann Smith", a.nameFromEmail("'Ann Smith'"))
        Assert.Equal("Ann Smith", a.nameFromEmail("Smith, Ann"))
        Assert.Equal("Ann Smith", a.nameFromEmail("Ann Smith (Sales)"))
        Assert.Equal("Ann Smith", a.nameFromEmail("Ann Smith <ann@example.com>"))
        Assert.Equal("Jon Miller", a.nameFromEmail("Jonathan Miller"))
        Assert.Equal("Ann Smith", a.nameFromEmail("Ann Smith"))
    End Sub

End Class
