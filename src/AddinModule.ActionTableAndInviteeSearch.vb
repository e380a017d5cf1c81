' Provides the Word ribbon commands for an action table and the invitee search on a meeting's
' recipients. Sorting finds its columns by selecting the content control tagged MTG_DUEDATE or
' Invitee and reading that control's column number. Other buttons duplicate the current row, add a
' blank row to the nested table with ID MF_RAID, or insert a rich text control named after the
' clicked button's SuperTip. The search prompts for a name, passes it to decomposeGroup, and lists
' the matching keys. decomposeRecipients fills a hashtable of name to kind and a sorted list of
' name to response status through addInvitee. Option Compare Text makes the plain string
' comparisons here, such as the tag checks, ignore case.
Option Compare Text

Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "CALMEDOR Utilities"

#Region "table utilities"

    ''' <summary>
    ''' Sorts the table holding the control that getControl returns for tag MTG_DUEDATE, ascending
    ''' by date on that control's column. Any exception is swallowed, and only a missing control
    ''' reports anything, on the status bar.
    ''' </summary>
    Private Sub sortByDueDateUtil()

        ' Screen updating is switched off for the whole operation and is turned back on in
        ' Finally, so an error cannot leave Word frozen.
        WordApp.ScreenUpdating = False
        Dim l_ccDueDate As Word.ContentControl = Nothing

        Try
            l_ccDueDate = getControl(WordApp.ActiveDocument, "MTG_DUEDATE")
            If l_ccDueDate IsNot Nothing Then
                ' Selecting the control and then moving left one character collapses the selection
                ' into the control's cell, so the column number read next is that cell's column.
                l_ccDueDate.Range.Select()
                WordApp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)
                ' If the due date control sits in the fourth cell of its row, otablecol is 4 and
                ' the sort below keys on field 4.
                Dim otablecol As Integer = WordApp.Selection.Information(Word.WdInformation.wdStartOfRangeColumnNumber)
                WordApp.Selection.HomeKey(Word.WdUnits.wdRow)
                ' The two HomeKey calls put the insertion point at the start of the row and then
                ' at the top of the column, so Sort acts on the whole table; the first Sort
                ' argument, True, keeps the header row out of the sort.
                WordApp.Selection.HomeKey(Word.WdUnits.wdColumn)
                '2 - wdSortFieldDate
                '0 - wSortFieldAlphanumeric
                '0 - wdSortOrderAscending
                WordApp.Selection.Sort(True, otablecol, Word.WdSortFieldType.wdSortFieldDate, Word.WdSortOrder.wdSortOrderAscending)
                WordApp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)

            Else
                WordApp.StatusBar = "CalmeDor - sort error - unable to find the due date column"
            End If

        Catch exception As Exception
        Finally
            WordApp.Application.ScreenUpdating = True
            release(l_ccDueDate)
        End Try

    End Sub
    ''' <summary>
    ''' Runs the same two-key sort twice in a row; each run looks up both columns afresh from the
    ''' content controls.
    ''' </summary>
    Private Sub AdxRibbonButtonSortAssginee_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonSortAssginee.OnClick
        utilSortByAssignee()
        utilSortByAssignee()
    End Sub

    ''' <summary>
    ''' Sorts by assignee name, alphanumerically, and then by due date, both ascending. Each column
    ''' is found the same way as in sortByDueDateUtil, one after the other, through a single
    ''' variable.
    ''' </summary>
    Private Sub utilSortByAssignee()
        WordApp.ScreenUpdating = False

        Dim l_ccAssignee As Word.ContentControl = Nothing

        Try
            Dim oassigneecol As Integer = 0
            Dim otablecol As Integer = 0

            'find the due date column
            l_ccAssignee = getControl(WordApp.ActiveDocument, "MTG_DUEDATE")
            ' Exit Try still runs Finally, so screen updating comes back on even when the due date
            ' control is missing.
            If l_ccAssignee Is Nothing Then WordApp.StatusBar = "CalmeDor - sort error - unable to find the due date column" : Exit Try
            l_ccAssignee.Range.Select()
            WordApp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)
            otablecol = WordApp.Selection.Information(Word.WdInformation.wdStartOfRangeColumnNumber)

            'now find the assignee column
            l_ccAssignee = getControl(WordApp.ActiveDocument, "Invitee")
            If l_ccAssignee IsNot Nothing Then
                l_ccAssignee.Range.Select()
                WordApp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)
                oassigneecol = WordApp.Selection.Information(Word.WdInformation.wdStartOfRangeColumnNumber)
                WordApp.Selection.HomeKey(Word.WdUnits.wdRow)
                WordApp.Selection.HomeKey(Word.WdUnits.wdColumn)
                ' With Invitee in column 2 and the due date in column 4, rows are grouped by
                ' assignee name, and rows with the same assignee run from the earliest date to the
                ' latest.
                WordApp.Selection.Sort(True, oassigneecol, Word.WdSortFieldType.wdSortFieldAlphanumeric, Word.WdSortOrder.wdSortOrderAscending, otablecol, Word.WdSortFieldType.wdSortFieldDate, Word.WdSortOrder.wdSortOrderAscending)
                WordApp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)

            Else
                WordApp.StatusBar = "CalmeDor - sort error - unable to find the assignee column"
            End If

        Catch exception As Exception
        Finally
            WordApp.Application.ScreenUpdating = True
            release(l_ccAssignee)

        End Try

    End Sub

    ''' <summary>
    ''' Duplicates one row of the table that holds the selection by copying it and pasting it back
    ''' as a new row. This goes through the clipboard, so the user's clipboard contents are
    ''' replaced.
    ''' </summary>
    Private Sub AdxRibbonButtonDuplicateRow_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtondDuplicateRow.OnClick

        With WordApp
            .Application.ScreenUpdating = False

            Dim l_otable As Word.Table = Nothing

            Try
                ' Outside a table nothing happens.
                If .Selection.Information(Word.WdInformation.wdWithInTable) Then
                    ' The row is taken from the end of the selection, so a selection that spans
                    ' rows 3 to 5 duplicates row 5.
                    Dim otablerow As Integer = .Selection.Information(Word.WdInformation.wdEndOfRangeRowNumber)
                    l_otable = .Selection.Tables.Item(1)
                    .Selection.Tables.Item(1).Rows.Item(otablerow).Select()
                    .Selection.Copy()
                    .Selection.PasteAndFormat(Word.WdRecoveryType.wdTableInsertAsRows)
                End If

            Catch exception As Exception
            Finally
                .Application.ScreenUpdating = True
                release(l_otable)
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Adds a row to the table that getRAIDTable returns by copying its last row and pasting it as
    ''' a row. It then blanks the new last row: every content control is emptied, except due date
    ''' controls, which get the text "Select Date". The text of the last cell in that row is cleared
    ''' as well.
    ''' </summary>
    Private Sub AdxRibbonButtonAddRaid_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonAddRaid.OnClick
        WordApp.ScreenUpdating = False
        Dim l_otable As Word.Table = Nothing

        Try
            l_otable = getRAIDTable()
            If l_otable IsNot Nothing Then
                l_otable.Rows.Item(l_otable.Rows.Count).Select()
                WordApp.Selection.Copy()
                WordApp.Selection.PasteAndFormat(Word.WdRecoveryType.wdTableInsertAsRows)
                ' This is the table's last row as it stands after the paste, so the clearing below
                ' works on that row.
                Dim l_rn As Word.Range = l_otable.Rows.Item(l_otable.Rows.Count).Range

                Dim l_cc As Word.ContentControl
                For Each l_cc In l_rn.ContentControls
                    ' Because of Option Compare Text, a tag of "mtg_duedate" also gets the "Select
                    ' Date" text.
                    If l_cc.Tag = "MTG_DUEDATE" Then
                        l_cc.Range.Text = "Select Date"
                    Else
                        l_cc.Range.Text = ""
                    End If

                Next

                ' Rows.Count and Columns.Count address the bottom-right cell, whose text is
                ' cleared whether or not it holds a content control.
                l_otable.Cell(l_otable.Rows.Count, l_otable.Columns.Count).Range.Text = ""

            End If
        Catch exception As Exception
        Finally
            WordApp.Application.ScreenUpdating = True
            release(l_otable)
        End Try

    End Sub

    ''' <summary>
    ''' Searches nested tables depth first and returns the first table with ID MF_RAID. Only a table
    ''' with no tables nested inside it is tested, so a table that holds nested tables is never
    ''' returned itself. For example, if an outer table holds two nested tables and only the second
    ''' has that ID, the first call returns Nothing, the loop goes on, and the second call returns
    ''' that table.
    ''' </summary>
    Public Function recurseTable(ByVal a_table As Word.Table) As Word.Table
        Dim l_found As Word.Table = Nothing
        If a_table.Tables.Count > 0 Then
            ' If no nested table matches, l_found ends holding the last Nothing returned by the
            ' recursion, so the function returns Nothing.
            For Each l_found In a_table.Tables
                l_found = recurseTable(l_found)
                If l_found IsNot Nothing Then
                    Exit For
                End If
            Next
        Else
            Dim l_title As String = CStr(CallByName(a_table, "Title", CallType.Get))
            If a_table.ID = "MF_RAID" Then
                l_found = a_table
            Else
                l_found = Nothing
            End If
        End If
        Return l_found
    End Function


#End Region

#Region "Content Control utilities"
    ''' <summary>
    ''' Each of these button handlers passes its SuperTip text to insertControl, so the SuperTip
    ''' supplies the new control's tag, title and placeholder.
    ''' </summary>
    Private Sub AdxRibbonButtonSubject_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonSubject.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    ''' <summary>
    ''' Adds a rich text content control at the selection and uses a_controlname as its placeholder
    ''' text, tag and title. The selection then moves two characters to the right. Errors are shown
    ''' in a message box rather than swallowed.
    ''' </summary>
    Private Sub insertControl(a_controlname As String)
        Dim cc As Word.ContentControl = Nothing
        WordApp.ScreenUpdating = False
        Try
            cc = WordApp.Selection.Range.ContentControls.Add(Word.WdContentControlType.wdContentControlRichText)
            cc.SetPlaceholderText(Nothing, Nothing, a_controlname)
            cc.Tag = a_controlname
            cc.Title = a_controlname
            WordApp.Selection.MoveRight(Unit:=Word.WdUnits.wdCharacter, Count:=2)

        Catch exception As Exception
            MsgBox(exception.Message)
        Finally
            release(cc)
            WordApp.ScreenUpdating = True
        End Try
    End Sub
    ''' <summary>
    ''' Adds a bookmark named a_bookmark over the current selection and reports it on the status
    ''' bar. Word rejects an invalid bookmark name with an exception, and that message is shown to
    ''' the user.
    ''' </summary>
    Private Sub insertBookmark(a_bookmark As String)
        Try
            With WordApp.ActiveDocument.Bookmarks
                .Add(a_bookmark, WordApp.Selection.Range)
                .ShowHidden = False
            End With
            WordApp.StatusBar = "CalmeDor bookmark added: " & a_bookmark
        Catch exception As Exception
            MsgBox(exception.Message)
        End Try
    End Sub

    Private Sub AdxRibbonButtonLocation_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonLocation.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonOrganizer_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonOrganizer.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonBody_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonBody.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonStart_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonStart.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonEnd_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonEnd.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub


    Private Sub AdxRibbonButtonStartEnd_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonStartEnd.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonALLINVITEES_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonALLINVITEES.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonPickListEditable_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPickListEditable.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonDuration_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonDuration.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonPickListNotEditable_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonPickListNotEditable.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonNumberInvitees_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonNumberInvitees.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonTimeZone_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonTimeZone.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonStartDayOfWeek_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonStartDayOfWeek.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonCallinNumber_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonCallinNumber.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonCallInCode_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonCallInCode.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

    Private Sub AdxRibbonButtonOnlineLink_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonOnlineLink.OnClick
        insertControl(CType(sender, ADXRibbonButton).SuperTip)
    End Sub

#End Region

#Region "Ribbon utilities"



    ''' <summary>
    ''' Prompts for a name and lists the invitees whose keys contain it.
    ''' </summary>
    Private Sub AdxRibbonFindAddressee_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonFindAddressee.OnClick
        findAddressUtil(getInviteeToFind())
    End Sub

    ''' <summary>
    ''' The answer is lowercased. Cancelling the prompt yields an empty string, which
    ''' findAddressUtil rejects.
    ''' </summary>
    Private Function getInviteeToFind() As String
        Return LCase(InputBox("Enter invitee to find", "Find Invitee"))
    End Function

#End Region


#End Region

#Region "utility functions"

    ''' <summary>
    ''' Gets the invitee names from decomposeGroup, with groups kept and deletePerson passed
    ''' through, and collects every key that contains searchString. For example, a search for "smi"
    ''' against the keys "jane smith", "bob smithers" and "ann lee" lists the first two. When
    ''' deletePerson is True, nothing is collected and no message box is shown here.
    ''' </summary>
    Private Sub findAddressUtil(searchString As String, Optional deletePerson As Boolean = False)
        Dim result As String = ""
        ' A cancelled InputBox gives an empty search string, which would match every invitee.
        If searchString = "" Then Exit Sub

        Dim sortedAddressees As New Collections.SortedList

        Dim foundNames As Collections.Hashtable
        foundNames = decomposeGroup(sortedAddressees, True, searchString, deletePerson)

        Dim matchingInvitees As New Collections.Hashtable
        Dim key As Object
        For Each key In foundNames.Keys
            ' Both sides are lowercase and the comparison ignores case anyway, so a match never
            ' depends on letter case.
            If InStr(1, LCase(key), searchString, CompareMethod.Text) <> 0 Then
                If Not deletePerson Then
                    ' matchingInvitees is used only to tell whether anything matched.
                    matchingInvitees(key) = 1
                    result = result & "   " & key & vbCr
                End If
            End If
        Next

        If matchingInvitees.Keys.Count = 0 And Not deletePerson Then
            result = "NOT FOUND"
        ElseIf Not deletePerson Then
            result = "Found '" & searchString & "' in the following invitees:" & vbCr & result
        End If
        If Not deletePerson Then
            MsgBox(result, , "Search for '" & searchString & "'")
        End If
    End Sub

    'recurses through the recipients value of the meeting.
    'checks if it is a group (dgislaymetype = Distribution list code 5 or Exchange Distribution list code 1)
    'if it is a group it decomposes it back to the individual members.
    Public Function decomposeRecipients(ByVal a_recipients As Outlook.Recipients, ByRef recipDetail As Collections.SortedList, keepGroups As Boolean, ByRef numaddressees As Integer, searchString As String, Optional deletePerson As Boolean = False) As Object
        ' Walks the recipients and records each non-resource person with value 1 and each
        ' distribution list with value 5, the list only when keepGroups is True. The members of
        ' each list are handed to recurseGroup with the same collections. When deletePerson is
        ' True, each recipient whose name contains searchString is offered for deletion. The
        ' result is the name-to-kind hashtable, and numaddressees is set to the number of entries
        ' with value 1.
        Dim recipient As Outlook.Recipient = Nothing
        Dim retval As New Collections.Hashtable()

        Try
            ' The recipients are walked from a copy, so a deletion does not shift the ones still to come.
            For Each recipient In a_recipients.Cast(Of Outlook.Recipient)().ToList()
                With recipient
                    Try
                        'check if this is a group.  5 is a distribution group.  1 is it is an exchange distribution group
                        If .DisplayType = Outlook.OlDisplayType.olPrivateDistList Or .DisplayType = Outlook.OlDisplayType.olDistList Then
                            'if it is a group then decompose it.
                            If keepGroups Then
                                ' Value 5 marks the group itself, which keeps it out of the
                                ' addressee count below.
                                addInvitee(retval, recipDetail, recipient, 5)
                            End If

                            For Each a_addressee In recipient.AddressEntry.Members
                                recurseGroup(a_addressee, retval, recipDetail, keepGroups)
                            Next
                        ElseIf Not recipient.Type = Outlook.OlMeetingRecipientType.olResource Then
                            addInvitee(retval, recipDetail, recipient, 1)
                        End If
                        'naive routine - just attempts the delete and errors out if a group.  
                        'we catch it gracefully later.
                        If InStr(recipient.Name, searchString, CompareMethod.Text) > 0 And deletePerson Then

                            If MsgBox("Delete " & recipient.Name & "?", vbYesNo, "Delete Recipient Confirmation") = vbYes Then
                                Dim l_name = recipient.Name
                                ' Delete removes the recipient from the live collection; the loop
                                ' keeps going because it walks a copy.
                                recipient.Delete()
                                MsgBox(l_name & " deleted")
                            Else
                                MsgBox(recipient.Name & " NOT deleted")
                            End If

                        End If

                    Catch exGroup As Exception
                        ' If any step above throws, for example while expanding a group, the
                        ' recipient is recorded as a person with value 1 under its name. A group
                        ' that was already stored with 5 is then overwritten and counted as one
                        ' addressee. If this fallback also throws, the recipient is left out.
                        Try
                            If Not recipient.Type = Outlook.OlMeetingRecipientType.olResource Then
                                addInvitee(retval, recipDetail, recipient, 1)
                            End If
                        Catch exPerson As Exception

                        End Try

                    End Try
                End With
            Next

        Finally
            release(recipient)
            release(a_recipients)
        End Try

        ' For example, retval holding "team list"=5, "jane smith"=1 and "bob lee"=1 gives
        ' numaddressees = 2.
        numaddressees = 0
        Dim key As Object
        For Each key In retval.Keys
            If retval(key) = 1 Then
                numaddressees = numaddressees + 1
            End If
        Next
        ' The hashtable is returned typed as Object.
        decomposeRecipients = retval

    End Function

    ''' <summary>
    ''' Stores a recipient under its name, or under keyOverride when that is not empty, after
    ''' normalising the key through nameFromEmail. Both tables are indexed by the same key, so a
    ''' later call with the same name overwrites the earlier value and response status.
    ''' </summary>
    Public Sub addInvitee(ByRef invitees As Collections.Hashtable, ByRef recipDetail As Collections.SortedList, recip As Outlook.Recipient, val As Integer, Optional keyOverride As String = "", Optional debug As Boolean = False)
        Dim l_key As String
        If keyOverride <> "" Then
            l_key = keyOverride
        Else
            l_key = recip.Name
        End If
        Dim original As String = l_key
        ' original is kept only for the debug message.
        l_key = nameFromEmail(l_key, True)
        If debug Then MsgBox("Before: " & original & " || After: " & l_key)
        invitees(l_key) = val
        recipDetail(l_key) = recip.MeetingResponseStatus
    End Sub
    ''' <summary>
    ''' The same as the Recipient overload, but for a member of an address list.
    ''' </summary>
    Public Sub addInvitee(ByRef invitees As Collections.Hashtable, ByRef recipDetail As Collections.SortedList, recip As Outlook.AddressEntry, val As Integer, Optional keyOverride As String = "")
        Dim l_key As String
        If keyOverride <> "" Then
            l_key = keyOverride
        Else
            l_key = recip.Name
        End If
        l_key = nameFromEmail(l_key, True)


        invitees(l_key) = val
        ' An address entry has no meeting response of its own.
        recipDetail(l_key) = Outlook.OlResponseStatus.olResponseNone
    End Sub


#End Region

End Class
