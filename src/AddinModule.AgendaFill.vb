' Builds a meeting agenda in Word from an Outlook appointment. A new document is created and
' tagged with the appointment's entry ID and start. Named bookmarks are then filled with the
' subject, times in several US zones, a trimmed location and body, and a password, meeting code,
' dial-in number and join link pulled from the text by regular expressions. populateRecipients
' fills the invitee count, list and dropdown content controls, and the document is saved under a
' name built from the subject and start. Option Compare Text makes = and InStr below ignore case.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Diagnostics
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO
Imports system.text
Imports system.text.regularexpressions
Imports office = Microsoft.Office.Core
Imports word = Microsoft.Office.Interop.Word
Imports excel = Microsoft.Office.Interop.Excel
Imports pptx = Microsoft.Office.Interop.PowerPoint
Imports msprj = Microsoft.Office.Interop.MSProject
Imports outlook = Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Word Agenda Handling"
    ''' <summary>
    ''' wDoc is replaced by the document createWordDocument returns, and that is what comes back.
    ''' Errors are shown in a message box rather than thrown, so the caller gets whatever wDoc held
    ''' when the failure happened.
    ''' </summary>
    Friend Function fillTemplate(ByRef wapp As word.Application, ByVal wDoc As word.Document, ByVal apptItem As outlook.AppointmentItem, ByVal a_showDoc As Boolean, ByRef a_openedByMe As Boolean, Optional ByVal a_copyRTFBody As Boolean = True) As word.Document
        Dim visible As Boolean
        ' Under DEBUG, startTimer here and endTimer just before the return bracket the whole fill,
        ' including the save.
        If DEBUG Then startTimer()
        Dim body As String
        Dim loc As Integer
        Dim theProgress As New Progress

        Try
            wDoc = createWordDocument(wapp, a_openedByMe)
            ' Word's visibility is read before the DEBUG branch can force it on. The Finally block
            ' therefore focuses the window only if the caller asked for it or Word was already
            ' showing.
            visible = wapp.Visible
            If Not wDoc Is Nothing Then
                With wDoc.CustomDocumentProperties
                    ' Both values are stored as string properties so the finished document carries
                    ' which appointment and start time it was made from.
                    .Add(Name:="mfmsgid", LinkToContent:=False, Value:=apptItem.EntryID, Type:=office.MsoDocProperties.msoPropertyTypeString)
                    .Add(Name:="mfapptstart", LinkToContent:=False, Value:=apptItem.Start.ToString, Type:=office.MsoDocProperties.msoPropertyTypeString)
                End With

                'show the word doc
                If DEBUG Then
                    wapp.Visible = True
                    wapp.ScreenUpdating = True
                Else
                    ' Outside DEBUG, alerts and screen updates are switched off so the many
                    ' bookmark writes below neither prompt nor redraw.
                    wapp.DisplayAlerts = False
                    wapp.ScreenUpdating = False
                End If

                'fill in the doc
                ' add a subject
                With apptItem
                    FillBookMark(wDoc, "MTG_CATEGORIES", .Categories, False, False)
                    FillBookMark(wDoc, "MTG_SUBJECT", .Subject, False, False)

                    Dim startend As String
                    ' "tt" yields the AM/PM designator. When both ends share it, it is stripped
                    ' from the start only: 9:00 AM to 10:30 AM gives "9:00-10:30 AM", while 11:00
                    ' AM to 1:00 PM keeps both, "11:00 AM-1:00 PM".
                    If Format(.Start, "tt") <> Format(.End, "tt") Then
                        startend = .Start.ToShortTimeString & "-" & .End.ToShortTimeString
                    Else
                        startend = Replace(Replace(.Start.ToShortTimeString, " AM", ""), " PM", "") & "-" & .End.ToShortTimeString
                    End If

                    FillBookMark(wDoc, "MTG_STARTEND", Format(.Start, "d MMM") & " " & startend, False, False)
                    FillBookMark(wDoc, "MTG_STARTINTIMEZONE", .StartInStartTimeZone.ToString, False, False)
                    FillBookMark(wDoc, "MTG_STARTDAYOFWEEK", Format(.Start, "ddd"), False, False)

                    FillBookMark(wDoc, "MTG_TIMEZONE", shortTimeZone(.StartTimeZone.StandardDesignation), False, False)
                    FillBookMark(wDoc, "MTG_START", .Start.ToShortDateString & " " & .Start.ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_END", .End.ToShortDateString & " " & .End.ToShortTimeString, False, False)
                    ' Each zone conversion looks up a Windows time zone ID. An ID missing from the
                    ' machine throws, and that lands in the outer Catch, so the rest of the fill
                    ' is skipped.
                    FillBookMark(wDoc, "MTG_START_EST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.Start, "Eastern Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_START_CST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.Start, "Central Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_START_MST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.Start, "Mountain Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_START_PST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.Start, "Pacific Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_END_EST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.End, "Eastern Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_END_CST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.End, "Central Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_END_MST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.End, "Mountain Standard Time").ToShortTimeString, False, False)
                    FillBookMark(wDoc, "MTG_END_PST", TimeZoneInfo.ConvertTimeBySystemTimeZoneId(.End, "Pacific Standard Time").ToShortTimeString, False, False)

                    ' IIf evaluates both arms, so Duration is always read. The bookmark gets "All
                    ' Day" for all-day events and the Duration number otherwise.
                    FillBookMark(wDoc, "MTG_DURATION", IIf(.AllDayEvent, "All Day", .Duration), False, False)

                    'remove points of presence from location
                    body = .Location
                    ' InStr is 1-based and returns 0 when the text is absent. The location is cut
                    ' only when the marker starts after position 1, so a location that is nothing
                    ' but the marker is kept whole.
                    loc = InStr(body, "(Online meeting at: https://ahconnect.uc.att.com", CompareMethod.Text)
                    If loc > 1 Then body = Microsoft.VisualBasic.Left(body, loc - 1)

                    FillBookMark(wDoc, "MTG_LOCATION", body, False, False)
                    FillBookMark(wDoc, "MTG_ORGANIZER", nameFromEmail(.Organizer, True), False, False)
                    body = .Body
                    ' remove quick entry information from the body
                    loc = InStr(body, "Quick Entry Information", CompareMethod.Text)
                    ' Cutting at loc - 2 also drops the character just before the marker. A marker
                    ' at position 50 keeps the first 48 characters. If it sits at position 1 or 2,
                    ' the dotted-line separator is tried instead.
                    If loc > 2 Then
                        body = Microsoft.VisualBasic.Left(body, loc - 2)
                    Else
                        loc = InStr(body, ".........................................................................................................................................", CompareMethod.Text)
                        ' Math.Max keeps the length at zero or more when the dotted line begins at
                        ' position 1 or 2.
                        If loc > 0 Then body = Microsoft.VisualBasic.Left(body, Math.Max(loc - 2, 0))
                    End If
                    If a_copyRTFBody Then
                        FillBookMark(wDoc, "MTG_BODY", body, copyRTFBody(apptItem), True)
                    Else
                        FillBookMark(wDoc, "MTG_BODY", body, True, True)
                    End If
                    theProgress.Show()
                    ' add password
                    Dim fullApptData As String = ""
                    If Not IsNothing(.Subject) Then
                        fullApptData = .Subject
                    End If
                    If Not IsNothing(.Body) Then
                        fullApptData = fullApptData & " " & .Body
                    End If
                    If Not .Location Is Nothing Then
                        fullApptData = fullApptData & " " & .Location
                    End If
                    ' Takes the first run of non-space characters after "Password:", or "n/a".
                    FillBookMark(wDoc, "MTG_PASSWORD", regexSearch({"Password:\s*(\S+)"}, fullApptData, "n/a"), False, False)

                    'fill in meeting type info
                    'check for standard online meeting information
                    Dim onlineLink, onlineLinkLabel, meetingCode, meetingNumber, meetingPassword As String
                    ' The branch is picked by keyword, checked in order. Later patterns in each
                    ' list are only alternatives passed to regexSearch with a fallback of "n/a" or
                    ' "".
                    If InStr(fullApptData, "webex", CompareMethod.Text) > 0 Then
                        meetingPassword = ""
                        ' The first pattern captures exactly eleven characters after the label,
                        ' spaces included.
                        meetingNumber = regexSearch({"Meeting Number: (.{11})", "Conference ID.*\n.+(\d{9})"}, fullApptData, "n/a")
                        ' A password is added only when the text does not say none is needed. A
                        ' number "123 456 789" with password "abc" becomes "123 456 789 (Password:
                        ' abc)".
                        If InStr(fullApptData, "This meeting does not require a password", CompareMethod.Text) = 0 Then
                            meetingPassword = regexSearch({"Meeting Password: (\S+)"}, fullApptData, "")
                            If meetingPassword <> "" Then
                                meetingPassword = " (Password: " & meetingPassword & ")"
                            End If
                        End If
                        FillBookMark(wDoc, "MTG_CODE", meetingNumber & meetingPassword, False, False)
                    ElseIf InStr(fullApptData, "Quick Entry", CompareMethod.Text) > 0 Then
                        FillBookMark(wDoc, "MTG_CODE", regexSearch({"PC (\d{6})"}, fullApptData, "n/a"), False, False)
                    Else
                        'try generic online meeting search strings
                        'the map/join meeting meta information
                        FillBookMark(wDoc, "MTG_CODE", regexSearch({"Participant Code\s*(\S+)", "Meeting ID:\s+(\S[\d-]+)", "Meeting ID: ([0123456789 -]+)", "Meeting Number:\D*(\d+ \d+ \d+)", "\bID\D+\b([\d- ]+)", "Code\D+\b([\d- ]+)"}, fullApptData, "n/a"), False, False)
                    End If
                    ' Patterns run from most to least specific. First come numbers after a
                    ' toll-free label, then any North American ten-digit form, then "+"-prefixed
                    ' international forms. Group 1 holds the whole number in each.
                    FillBookMark(wDoc, "MTG_CALLIN", regexSearch({"toll.free.+((?:\+?1[-\(. ]?)?\(([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))",
                                                                  "toll.free.+((?:\+?1[-\(. ]?)?\(?([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))",
                                                                  "((?:\+?1[-. ]?)?\(?([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))",
                                                                  "(\+(?:[0-9] ?){6,14}[0-9])",
                                                                  "(\+[0-9]{1,3}\.[0-9]{4,14}(?:x.+)?)"}, fullApptData, "n/a"), False, False)

                    'add people to the doc
                    populateRecipients(apptItem, wDoc, .Recipients, "MTG_ALLINVITEES", "MTG_NUMBERINVITEES", "INVITEELIST_EDITABLE", "INVITEELIST_NOTEDITABLE")


                    ' find a link
                    onlineLinkLabel = "Join Online Meeting"
                    ' Here and in two later branches the raw InStr position is used as the
                    ' condition; any nonzero position counts as true under Option Strict Off. The
                    ' label chosen below becomes the hyperlink text.
                    If InStr(fullApptData, "webex", CompareMethod.Text) Then
                        onlineLink = regexSearch({"(http(?:s?)\:[^\s>]+webex[^""\s]+)", "(http(?:s?)\:\/\/[^\s>]+)"}, fullApptData, "n/a")
                        onlineLinkLabel = "WebEx Meeting"
                    ElseIf InStr(fullApptData, "Join Skype Meeting", CompareMethod.Text) > 0 Then
                        onlineLink = regexSearch({"(http(?:s?).+?meet.lync[^\s>""]+)"}, fullApptData, "n/a")
                        onlineLinkLabel = "Skype Meeting"
                    ElseIf InStr(fullApptData, "livemeeting", CompareMethod.Text) Then
                        onlineLink = regexSearch({"<(http(?:s?)\://{1}[^>]+livemeeting[^>]+)"}, fullApptData, "n/a")
                        onlineLinkLabel = "Live Meeting"
                    ElseIf InStr(fullApptData, "teamviewer", CompareMethod.Text) Then
                        onlineLink = regexSearch({"(http(?:s?)\://{1}[^\s""']+teamviewer[^\s""']+)"}, fullApptData, "n/a")
                        onlineLinkLabel = "TeamViewer Meeting"
                    Else
                        onlineLink = regexSearch({"(http(?:s?)\:\/\/[^\s>]+)"}, fullApptData, "n/a")
                    End If
                    ' add the online meeting link as a hyperlink.  Try twice, the first time uses the default shading
                    If onlineLink = "n/a" Then
                        ' With no link found, "n/a" is written as plain text instead of a
                        ' hyperlink.
                        FillBookMark(wDoc, "MTG_ONLINELINK", onlineLink, False, False)
                    Else
                        Dim bookmark As word.Bookmark = Nothing
                        Dim br As word.Range = Nothing
                        Dim ctrl As word.ContentControl = Nothing
                        Try
                            ' The hyperlink takes the control's place. The control is made
                            ' temporary, its range is selected and its formatting copied, and the
                            ' selection is collapsed one character left. The control is then
                            ' deleted and the hyperlink added at the selection.
                            ctrl = getControl(wDoc, "MTG_ONLINELINK")
                            ' See if it's possible to add a hyperlink to the bookmark
                            If Not ctrl Is Nothing Then
                                ctrl.Temporary = True
                                br = ctrl.Range
                                br.Select()
                                wapp.Selection.CopyFormat()
                                wapp.Selection.MoveLeft(Unit:=word.WdUnits.wdCharacter, Count:=1, Extend:=Missing.Value)
                                ctrl.Delete(False)
                                wDoc.Hyperlinks.Add(Anchor:=wapp.Selection.Range, Address:=onlineLink, _
                                                    SubAddress:="", ScreenTip:="", TextToDisplay:=onlineLinkLabel)
                            End If
                        Catch ex As Exception
                            ' Only the missing-member message is reported, on Word's status bar.
                            ' Any other error here is swallowed so the rest of the agenda still
                            ' fills.
                            If ex.Message = "The requested member of the collection does not exist." Then
                                wDoc.Parent.statusbar = "Bookmark: MTG_ONLINELINK not found"
                            End If
                        Finally
                            ' The COM references taken in this block are released on every path.
                            release(ctrl)
                            release(br)
                            release(bookmark)
                        End Try
                    End If

                    ' now try with a different URL and default formatting
                    FillBookMark(wDoc, "MTG_ONLINELINK", regexSearch({"(http(?:s?)\://{1}[^""']+(?:livemeeting|webex|teamviewer)[^""']+)", "(http(?:s?)\://{1}\S+)"}, fullApptData, "n/a"), False, False)

                    'populate optional and required invitees
                    FillBookMark(wDoc, "MTG_OPTIONALINVITEES", .OptionalAttendees, False, False)
                    ' Outlook returns these attendee properties as single strings, which are
                    ' written as they are.
                    FillBookMark(wDoc, "MTG_REQUIREDINVITEES", .RequiredAttendees, False, False)
                    'save the file
                    wDoc.SaveAs(createFilenameFromAppt(apptItem))
                End With
            End If
        Catch ex As Exception
            ' If the document was not meant to be shown and Word is hidden, Word is made visible
            ' so the user can see the partly filled result.
            MsgBox("Error creating agenda: " & ex.ToString)
            If (Not a_showDoc) And (Not wapp.Visible) Then
                wapp.Visible = True
            End If
        Finally
            ' The progress form is hidden on both the success and the error path.
            theProgress.Hide()
            theProgress = Nothing
            If a_showDoc Or visible Then setFocusWord(wapp, wDoc, word.WdWindowState.wdWindowStateMaximize)
        End Try
        If DEBUG Then endTimer()
        Return wDoc
    End Function

    ''' <summary>
    ''' The return type is left undeclared, so the path comes back as Object. No extension is
    ''' appended here.
    ''' </summary>
    Private Function createFilenameFromAppt(ByVal a_appt As outlook.AppointmentItem)
        Dim folder As String
        ' The agenda is saved under Documents\CalmeDor, named from the subject plus the start
        ' in "dMMMyy" form, with no separators.
        folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\CalmeDor\"
        With a_appt
            ' A subject of "Plan: Review" becomes "Plan_ Review" before the underscore and date. A
            ' missing subject yields "", so the name begins with "_".
            Return folder & MakeValidFileName(a_appt.Subject) & "_" & Format(.Start, "dMMMyy")
        End With

    End Function
    ''' <summary>
    ''' Each character that Path.GetInvalidFileNameChars lists is swapped one-for-one for "_", so
    ''' the length is kept. Nothing gives an empty string.
    ''' </summary>
    Friend Shared Function MakeValidFileName(ByVal name As String) As String
        If name Is Nothing Then
            Return ""
        Else
            Dim invalidChars As String = New String(System.IO.Path.GetInvalidFileNameChars())
            Dim sb As New StringBuilder()
            For Each c As Char In name
                If invalidChars.Contains(c) Then
                    sb.Append("_")
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End If
    End Function

    ''' <summary>
    ''' ReleaseComObject drops one reference from the runtime wrapper. Any exception, such as one
    ''' raised for a non-COM object, is ignored, so callers can pass anything, including Nothing.
    ''' </summary>
    Friend Sub release(ByVal o As Object)
        Try
            If Not o Is Nothing Then
                Marshal.ReleaseComObject(o)
                o = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A leading "US " is stripped, ignoring case under Option Compare Text, and the rest is looked
    ''' up among the eight full US zone names. "US Eastern Standard Time" gives "EST". Unknown names
    ''' are returned exactly as passed, prefix included. A Nothing argument makes ContainsKey throw.
    ''' </summary>
    Public Function shortTimeZone(a_timezone As String) As String
        Dim shortStr As String = a_timezone
        Dim abbreviations As System.Collections.Hashtable
        abbreviations = Nothing
        abbreviations = New System.Collections.Hashtable
        If Microsoft.VisualBasic.Left(a_timezone, 3) = "US " Then
            a_timezone = Microsoft.VisualBasic.Mid(a_timezone, 4)
        End If
        abbreviations.Add("Eastern Standard Time", "EST")
        abbreviations.Add("Central Standard Time", "CST")
        abbreviations.Add("Mountain Standard Time", "MST")
        abbreviations.Add("Pacific Standard Time", "PST")
        abbreviations.Add("Eastern Daylight Time", "EDT")
        abbreviations.Add("Central Daylight Time", "CDT")
        abbreviations.Add("Mountain Daylight Time", "MDT")
        abbreviations.Add("Pacific Daylight Time", "PDT")
        If abbreviations.ContainsKey(a_timezone) Then
            shortStr = abbreviations(a_timezone)
        End If
        Return shortStr
    End Function
    ''' <summary>
    ''' Recipients from decomposeRecipients become display names, are counted, sorted and offered,
    ''' behind an "Everyone" entry, as choices in content controls. Editable controls become combo
    ''' boxes; fixed ones become dropdown lists.
    ''' </summary>
    Public Sub populateRecipients(apptItem As outlook.AppointmentItem, _
                                  a_wDoc As word.Document, _
                                  a_apptRecipients As outlook.Recipients, _
                                  a_listbookmark As String, _
                                  a_numberrecipientbookmark As String, _
                                  a_editablelistbookmark As String, _
                                  a_uneditablelistbookmark As String)
        Dim count As Integer = a_apptRecipients.Count
        Dim recipient As outlook.Recipient = Nothing
        Dim organizerName As String = nameFromEmail(apptItem.Organizer, True)

        Dim numAddressees As Integer
        Dim reclist As New SortedList
        Dim recipientTable As Hashtable
        recipientTable = decomposeRecipients(a_apptRecipients, reclist, False, numAddressees, "", False)
        'create a somewhat sorted list of recipients to fill the document
        Dim arrRecipients() As String
        Dim i As Integer = 0
        ' arrRecipients gets numAddressees slots, indexes 0 to numAddressees-1. It is later trimmed
        ' to the i entries actually filled, so Array.Sort never sees empty slots.
        count = numAddressees - 1
        ReDim arrRecipients(count)
        Try
            ' If the table holds more keys than the numAddressees slots, the out-of-range write
            ' lands in the Catch. The loop stops there, and i still counts the names stored so
            ' far.
            For Each key As Object In recipientTable.Keys
                arrRecipients(i) = nameFromEmail(key, True)
                i += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' fill in the total number of recipients
        FillBookMark(a_wDoc, a_numberrecipientbookmark, i.ToString, False, False)

        ' fill in the recipients
        If i > 0 Then
            'sort the recpients
            ReDim Preserve arrRecipients(i - 1)
            ' Array.Sort orders the names with the current culture's string comparison.
            Array.Sort(arrRecipients)

            'create the list for the dropdown content controls
            Dim invitees(-1) As String
            Dim j1 As Integer = 0
            ' invitees has i + 1 slots: "Everyone" at 0, then the sorted names. Three names fill
            ' indexes 0 to 3.
            ReDim invitees(i)
            invitees(0) = "Everyone"

            For j1 = LBound(arrRecipients) To UBound(arrRecipients)
                invitees(j1 + 1) = arrRecipients(j1)
            Next
            ' The organizer's name and the sorted list from decomposeRecipients go to the plain
            ' invitee-list bookmark.
            FillBookMarkCtrlBox(organizerName, reclist, a_wDoc, a_listbookmark, False)

            'add the editable invitee list
            Dim listCtrl As word.ContentControl
            Dim first As Boolean = True
            ' The loop ends only when getControl returns Nothing. Each pass must therefore leave
            ' the control it found no longer reachable under that name. The first control is
            ' filled as a combo box and copied. Every later one is selected, deleted and replaced
            ' by a paste of that copy, followed by a backspace.
            Do
                listCtrl = getControl(a_wDoc, a_editablelistbookmark)
                If Not listCtrl Is Nothing Then
                    'handle any custom cells - currently only invitee lists
                    If first Then
                        With listCtrl.range
                            .GoTo()
                        End With
                        Dim cc As word.ContentControl
                        cc = FillControl(listCtrl, a_wDoc, listCtrl.Tag, "Invitee", invitees, "", word.WdContentControlType.wdContentControlComboBox)
                        first = False
                        cc.Copy()
                    Else
                        listCtrl.Range.Select()
                        listCtrl.Delete()
                        a_wDoc.Parent.selection.paste()
                        a_wDoc.Parent.selection.TypeBackspace()
                    End If
                End If
            Loop While Not listCtrl Is Nothing

            'add the non-editable invitee list
            Do
                ' Same ending rule as the editable loop. Each fixed control becomes a dropdown
                ' list of the same entries, with "Choose Assignee" passed as the extra text
                ' argument.
                listCtrl = getControl(a_wDoc, a_uneditablelistbookmark)
                If Not listCtrl Is Nothing Then
                    'handle any custom cells - currently only invitee lists
                    FillControl(listCtrl, a_wDoc, listCtrl.Tag, "Invitee", invitees, "Choose Assignee", word.WdContentControlType.wdContentControlDropdownList)
                End If
            Loop While Not listCtrl Is Nothing
        End If

        ' count here is numAddressees-1, not the recipient count read at the start.
        If count > 0 Then
            release(recipient)
        End If


    End Sub
#End Region
End Class
