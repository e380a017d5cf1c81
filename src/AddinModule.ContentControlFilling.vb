' Fills Word content controls in a document built from Outlook data: it writes or pastes text into
' named controls, swaps controls for dropdown lists, and lays out a colour-coded checkbox per
' attendee. Most edits go through the Word Application's Selection, so each routine selects or
' moves first and later steps rely on where the earlier ones left it. Controls are looked up by
' name through getControl, and COM references are handed to release once used, mostly in Finally
' blocks. The two ribbon handlers check the license before choosing or editing the agenda
' template. Option Compare Text makes plain =, <> and Left comparisons in this file
' case-insensitive.
Option Compare Text
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits ADXAddinModule




    ''' <summary>
    ''' Writes one checkbox plus "name, " per key of recipDetail at the current Selection, not at r,
    ''' so the caller must place the cursor first. Each checkbox is coloured by that attendee's
    ''' response status. When an entry wraps onto a new line, a manual line break is put in front of
    ''' it so the checkbox and name stay together. The trailing comma is removed at the end.
    ''' </summary>
    Public Sub insertCheckboxOrig(ByVal organizer As String, ByVal recipDetail As SortedList, ByVal wDOC As Microsoft.Office.Interop.Word.Document, ByVal r As Microsoft.Office.Interop.Word.Range)
        Dim oWord As Microsoft.Office.Interop.Word.Application
        oWord = wDOC.Parent
        Dim myStatusHT As System.Collections.Hashtable = New System.Collections.Hashtable
        ' Status-to-colour table used as Word ColorIndex values (1 black, 2 blue, 15 gray-50 in
        ' WdColorIndex); None, NotResponded and Tentative share the same colour.
        myStatusHT(Outlook.OlResponseStatus.olResponseNone) = 1
        myStatusHT(Outlook.OlResponseStatus.olResponseNotResponded) = 1
        myStatusHT(Outlook.OlResponseStatus.olResponseTentative) = 1
        myStatusHT(Outlook.OlResponseStatus.olResponseAccepted) = 2
        myStatusHT(Outlook.OlResponseStatus.olResponseOrganized) = 2
        myStatusHT(Outlook.OlResponseStatus.olResponseDeclined) = 15

        ' The organizer is shown as accepted whatever status was passed in, but only if the
        ' organizer is already a key; no entry is added otherwise.
        If recipDetail.ContainsKey(organizer) Then
            recipDetail(organizer) = Outlook.OlResponseStatus.olResponseAccepted
        End If

        Dim r_len As Integer
        Dim r_line As Integer
        Dim r_line2 As Integer
        Dim r_right As Integer
        For Each r_key In recipDetail.Keys
            ' A key containing ". " holds an extra sentence boundary, so the sentence move after a
            ' line break needs 2 steps instead of 1 to reach the end of the entry.
            r_right = IIf(InStr(r_key, ". ", CompareMethod.Text) > 0, 2, 1)

            ' Length of the text typed for this entry, e.g. "Ann" becomes "Ann, " and gives 5; it
            ' is used to walk back to the entry's start if it wraps.
            r_len = Len(r_key & ", ")
            ' Line of r before this entry; on the first pass r is the caller's range, on later
            ' passes it is the Selection saved at the end of the previous pass.
            r_line = r.Information(Microsoft.Office.Interop.Word.WdInformation.wdFirstCharacterLineNumber)

            oWord.Selection.Range.ContentControls.Add(Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlCheckBox)

            Try
                ' A status missing from the table or a failed assignment is ignored, so the entry
                ' keeps whatever colour the Selection already had.
                oWord.Selection.Font.ColorIndex = myStatusHT(recipDetail(r_key))
            Catch ex As Exception

            End Try

            ' Steps past the new checkbox so the name is typed after it rather than inside it.
            oWord.Selection.MoveRight(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 2)
            oWord.Selection.TypeText(r_key & ", ")

            ' Backs up over ", " so the line test looks at the end of the name itself, not the
            ' separator.
            oWord.Selection.MoveLeft(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 2)
            r_line2 = oWord.Selection.Range.Information(Microsoft.Office.Interop.Word.WdInformation.wdFirstCharacterLineNumber)
            ' A different line number means the entry wrapped during typing.
            If r_line <> r_line2 Then

                ' Moves to just before the checkbox (typed length plus one) and inserts Chr(11),
                ' Word's manual line break, so the whole entry starts the next line.
                oWord.Selection.MoveLeft(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, r_len + 1)
                oWord.Selection.Text = Chr(11)
                ' Returns to the end of the entry, then backs up 2 so the shared MoveRight below
                ' lands after ", " just as in the unwrapped case.
                oWord.Selection.MoveRight(Microsoft.Office.Interop.Word.WdUnits.wdSentence, r_right)
                oWord.Selection.MoveLeft(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 2)
            End If

            oWord.Selection.MoveRight(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 2)


            ' r is ByVal, so this only updates the local start point used by the next pass; the
            ' caller's range is unchanged.
            r = oWord.Selection.Range

        Next
        ' After the loop the cursor sits after the last ", "; moving left 2 and deleting one
        ' character removes that comma, e.g. "Ann, Bob, " ends as "Ann, Bob ".
        oWord.Selection.MoveLeft(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 2)
        oWord.Selection.Delete(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, 1)
        oWord = Nothing
    End Sub


    ''' <summary>
    ''' Case-insensitive because of Option Compare Text; an empty findString always gives True, and
    ''' a findString longer than stringToSearch gives False unless the two are equal.
    ''' </summary>
    Public Function startsWith(ByVal stringToSearch As String, ByVal findString As String) As Boolean
        'http://vb.net-informations.com/communications/vb-next-of-string.htm
        Return Left(stringToSearch, Len(findString)) = findString
    End Function

    ''' <summary>
    ''' Returns the line number of the range's first character as Word reports it for
    ''' wdFirstCharacterLineNumber.
    ''' </summary>
    Public Function GetLineNum(ByVal r As Microsoft.Office.Interop.Word.Range) As Integer
        Return (r.Information(Microsoft.Office.Interop.Word.WdInformation.wdFirstCharacterLineNumber))
    End Function

    ''' <summary>
    ''' Fills an already-found control: Temporary makes Word remove the control wrapper once the
    ''' user edits it. Selecting the range first lets CopyFormat pick up its formatting before the
    ''' text is replaced. With bodyReplace, a control whose text holds the marker has everything
    ''' from the marker to the end of the story deleted.
    ''' </summary>
    Private Sub FillBookMark(ByVal ctrl As Microsoft.Office.Interop.Word.ContentControl, ByRef a_wDoc As Microsoft.Office.Interop.Word.Document, ByVal sText As String, Optional ByVal fPaste As Boolean = False, Optional bodyReplace As Boolean = False)
        Dim rngBookmark As Microsoft.Office.Interop.Word.Range = Nothing

        Try
            If Not ctrl Is Nothing Then

                ctrl.Temporary = True
                rngBookmark = ctrl.Range
                rngBookmark.Select()

                If fPaste = True Then
                    rngBookmark.Paste()
                Else
                    a_wDoc.Parent.Selection.CopyFormat()
                    rngBookmark.Text = sText
                End If
                If bodyReplace Then
                    If InStr(rngBookmark.Text, "Quick Entry Information", CompareMethod.Text) > 0 Then
                        With a_wDoc.Parent.Selection
                            With .Find
                                .Text = "Quick Entry Information"
                                .Replacement.Text = ""
                                .Forward = True
                                'https://msdn.microsoft.com/en-us/library/office/ff839533.aspx
                            End With
                            .Find.Execute()
                            ' After a successful Find the Selection is the marker itself;
                            ' extending to the story end and deleting removes the marker and all
                            ' text after it.
                            .EndKey(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdStory, Extend:=Microsoft.Office.Interop.Word.WdMovementType.wdExtend)
                            .Delete(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdCharacter, Count:=1)
                        End With
                    End If
                End If
            End If
        Catch ex As System.Exception
            ' Any failure is shown on Word's status bar instead of being raised to the caller.
            a_wDoc.Parent.statusbar = "Bookmark: " & ex.Message
        Finally
            release(rngBookmark)
        End Try
     
    End Sub


    ''' <summary>
    ''' Same as the control-based overload but finds the control by name with getControl. Under
    ''' bodyReplace the three markers are tested in order and only the first one found in the
    ''' control's text is acted on. The "Join Skype" branch searches for the dotted line rather than
    ''' the phrase, so the cut starts at that line.
    ''' </summary>
    Private Sub FillBookMark(ByRef a_wDoc As Microsoft.Office.Interop.Word.Document, ByVal a_bookmark As String, ByVal sText As String, Optional ByVal fPaste As Boolean = False, Optional bodyReplace As Boolean = False)

        Dim bookmark As Microsoft.Office.Interop.Word.Bookmark = Nothing
        Dim rngBookmark As Microsoft.Office.Interop.Word.Range = Nothing
        Dim c_ctrl As Microsoft.Office.Interop.Word.ContentControl = getControl(a_wDoc, a_bookmark)

        Try
            If Not c_ctrl Is Nothing Then

                c_ctrl.Temporary = True
                rngBookmark = c_ctrl.Range
                rngBookmark.Select()

                If fPaste = True Then
                    rngBookmark.Paste()
                Else
                    a_wDoc.Parent.Selection.CopyFormat()
                    rngBookmark.Text = sText
                End If
                If bodyReplace Then
                    'example coded - remember line in body starts with "Join Skype...Quick entry..."
                    If InStr(rngBookmark.Text, "Join Skype", CompareMethod.Text) > 0 Then

                        With a_wDoc.Parent.Selection
                            With .Find
                                .Text = "........................................................................................................................................."
                                .Replacement.Text = ""
                                .Forward = True
                                'https://msdn.microsoft.com/en-us/library/office/ff839533.aspx
                            End With
                            ' A body may name Skype without the dotted line; then Find fails and
                            ' leaves the control selected, so nothing is cut.
                            If .Find.Execute() Then
                                .EndKey(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdStory, Extend:=Microsoft.Office.Interop.Word.WdMovementType.wdExtend)
                                .Delete(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdCharacter, Count:=1)
                            End If
                        End With

                    ElseIf InStr(rngBookmark.Text, "Quick Entry Information", CompareMethod.Text) > 0 Then

                        With a_wDoc.Parent.Selection
                            With .Find
                                .Text = "Quick Entry Information"
                                .Replacement.Text = ""
                                .Forward = True
                                'https://msdn.microsoft.com/en-us/library/office/ff839533.aspx
                            End With
                            .Find.Execute()
                            .EndKey(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdStory, Extend:=Microsoft.Office.Interop.Word.WdMovementType.wdExtend)
                            .Delete(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdCharacter, Count:=1)
                        End With
                    ElseIf InStr(rngBookmark.Text, "***DO NOT DELETE OR CHANGE", CompareMethod.Text) > 0 Then
                        With a_wDoc.Parent.Selection
                            With .Find
                                .Text = "***DO NOT DELETE OR CHANGE"
                                .Replacement.Text = ""
                                .Forward = True
                                'https://msdn.microsoft.com/en-us/library/office/ff839533.aspx
                            End With
                            .Find.Execute()
                            .EndKey(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdStory, Extend:=Microsoft.Office.Interop.Word.WdMovementType.wdExtend)
                            .Delete(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdCharacter, Count:=1)
                        End With
                    End If
                End If
            End If
        Catch ex As System.Exception
            ' Only the "member does not exist" error is reported, with the control name; any other
            ' error is dropped silently.
            If ex.Message = "The requested member of the collection does not exist." Then
                a_wDoc.Parent.statusbar = "Bookmark: " & a_bookmark & " not found"
            End If
        Finally
            release(c_ctrl)
            release(rngBookmark)
            release(bookmark)
        End Try

    End Sub

    ''' <summary>
    ''' Default when none is given is the value stored under key 1, not the first key by position.
    ''' Entries come from the table's keys, and the new dropdown is added inside the named control's
    ''' range. All errors are swallowed.
    ''' </summary>
    Private Sub FillControl(ByRef a_wDoc As Microsoft.Office.Interop.Word.Document, ByVal a_bookmark As String, ByVal a_listname As String, ByVal ctrlList As System.Collections.Hashtable, Optional ByVal a_default As String = "", Optional ByVal contentControlType As Microsoft.Office.Interop.Word.WdContentControlType = Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlDropdownList)
        Try
            If a_default = "" Then
                a_default = ctrlList(1)
            End If

            Dim c_ctrl As Microsoft.Office.Interop.Word.ContentControl = getControl(a_wDoc, a_bookmark)

            If Not c_ctrl Is Nothing Then
                Dim ctrlRange As Microsoft.Office.Interop.Word.Range = c_ctrl.Range
                insertDropDownList(ctrlRange, a_listname, a_default, ctrlList, contentControlType)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Default falls back to the first element of the array; the named control is passed on so
    ''' insertDropDownList can delete it after building the new one.
    ''' </summary>
    Private Sub FillControl(ByRef a_wDoc As Microsoft.Office.Interop.Word.Document, ByVal a_bookmark As String, ByVal a_listname As String, ByVal ctrlList() As String, Optional ByVal a_default As String = "", Optional ByVal contentControlType As Microsoft.Office.Interop.Word.WdContentControlType = Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlDropdownList)
        Dim c_ctrl As Microsoft.Office.Interop.Word.ContentControl = Nothing
        Try
            If a_default = "" Then
                a_default = ctrlList(LBound(ctrlList))
            End If

            c_ctrl = getControl(a_wDoc, a_bookmark)

            If Not c_ctrl Is Nothing Then
                Dim ctrlRange As Microsoft.Office.Interop.Word.Range = c_ctrl.Range
                insertDropDownList(c_ctrl, ctrlRange, a_listname, a_default, ctrlList, contentControlType)
            End If
        Catch ex As Exception

        Finally
            release(c_ctrl)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces cc with a new dropdown and returns it, or returns Nothing if anything fails; cc is
    ''' released either way.
    ''' </summary>
    Public Function FillControl(ByRef cc As Microsoft.Office.Interop.Word.ContentControl, ByRef a_wDoc As Microsoft.Office.Interop.Word.Document, ByVal a_bookmark As String, ByVal a_listname As String, ByVal ctrlList() As String, Optional ByVal a_default As String = "", Optional ByVal contentControlType As Microsoft.Office.Interop.Word.WdContentControlType = Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlDropdownList) As Microsoft.Office.Interop.Word.ContentControl
        Try
            If a_default = "" Then
                a_default = ctrlList(LBound(ctrlList))
            End If

            Return insertDropDownList(cc, cc.Range, a_listname, a_default, ctrlList, contentControlType)
        Catch ex As Exception

            Return Nothing
        Finally
            release(cc)
        End Try
    End Function

    ''' <summary>
    ''' Adds a new control of the given type to a_range and lists a_default first, then every other
    ''' key. A key equal to the default, ignoring case, is skipped. An error while adding stops the
    ''' loop but keeps the entries already added.
    ''' </summary>
    Public Sub insertDropDownList(ByRef a_range As Microsoft.Office.Interop.Word.Range, ByVal a_title As String, ByVal a_default As String, ByVal a_itemhash As System.Collections.Hashtable, Optional ByVal contentControlType As Microsoft.Office.Interop.Word.WdContentControlType = Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlDropdownList)
        Dim objRange As Microsoft.Office.Interop.Word.Range = a_range
        Dim objCC As Microsoft.Office.Interop.Word.ContentControl = objRange.ContentControls.Add(contentControlType)

        With objCC
            'http://bytes.com/topic/visual-basic-net/answers/632483-control-smooth-scroll-contentcontrol
            .Title = a_title
            .DropdownListEntries.Clear()
            .DropdownListEntries.Add(a_default, a_default)
            Dim i As Integer = 1
            ' Keys of a Hashtable come in no set order, so the entries after the default may
            ' appear in any order.
            Dim itemKeys As Object = a_itemhash.Keys
            Try
                Dim v_item
                For Each v_item In itemKeys
                    If CStr(v_item) <> a_default Then
                        .DropdownListEntries.Add(v_item, v_item)
                    End If
                    i = i + 1
                Next
            Catch ex As System.Exception

            End Try

        End With
        release(objRange)
        release(objCC)
    End Sub

    ''' <summary>
    ''' Builds a new control inside objRange, lists a_default first and then each other array item
    ''' in index order, skipping any item that equals the default ignoring case: {"Bob","bob","Amy"}
    ''' with default "Bob" gives Bob, Amy. The new control is returned once the old one is gone.
    ''' </summary>
    Public Function insertDropDownList(ByRef cc As Microsoft.Office.Interop.Word.ContentControl, ByRef objRange As Microsoft.Office.Interop.Word.Range, ByVal a_title As String, ByVal a_default As String, ByVal a_itemarray() As String, Optional ByVal contentControlType As Microsoft.Office.Interop.Word.WdContentControlType = Microsoft.Office.Interop.Word.WdContentControlType.wdContentControlDropdownList) As Microsoft.Office.Interop.Word.ContentControl
        Dim objCC As Microsoft.Office.Interop.Word.ContentControl = objRange.ContentControls.Add(contentControlType)

        With objCC
            'http://bytes.com/topic/visual-basic-net/answers/632483-control-smooth-scroll-contentcontrol
            .Title = a_title
            .DropdownListEntries.Clear()
            .DropdownListEntries.Add(a_default, a_default)
            Try
                Dim i As Integer
                For i = LBound(a_itemarray, 1) To UBound(a_itemarray, 1) Step 1
                    If a_itemarray(i) <> a_default Then
                        .DropdownListEntries.Add(a_itemarray(i), a_itemarray(i))
                    End If
                Next
            Catch ex As System.Exception

            End Try
            .SetPlaceholderText(Text:="Choose Assignee")

        End With
        ' Delete with no argument removes only the old control and keeps its contents, so the new
        ' control nested inside its range survives.
        cc.Delete()
        Return objCC
    End Function


    ''' <summary>
    ''' Shows the expiry notice only once: the flag is saved to user settings before the box
    ''' appears, so later calls and later sessions stay silent.
    ''' </summary>
    Private Sub displayExpirationMessage()
        If Not My.Settings.expiredwarning Then
            My.Settings.expiredwarning = True
            My.Settings.Save()
            MsgBox("This product has expired. It was only valid through " & ThisLicense.expirationDate.ToString & "." & Chr(13) & Chr(10) & _
                      "Please get the latest version at " & ThisLicense.productwebsite)
        End If
    End Sub


    Private Sub AdxRibbonButtonSetDefaultTemplate_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonSetDefaultTemplate.OnClick
        If Not ThisLicense.isActive Then
            displayExpirationMessage()
            Exit Sub
        End If

        Dim a_File As String
        a_File = fnOpenFile()
        ' An empty path leaves the saved template setting unchanged.
        If a_File <> "" Then
            My.Settings.AgendaTemplate = a_File
            My.Settings.Save()
        End If
    End Sub


    Private Sub AdxRibbonButtonEditDefaultTemplate_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonEditDefaultTemplate.OnClick
        If Not ThisLicense.isActive Then
            displayExpirationMessage()
            Exit Sub
        End If

        Dim wordStarted As Boolean
        Dim oWord As Microsoft.Office.Interop.Word.Application
        oWord = openWord(wordStarted)
        ' Word is made visible and brought to the front before editTemplate so the user can work
        ' on the template directly.
        oWord.Visible = True
        oWord.Activate()
        editTemplate(oWord)

    End Sub
End Class
