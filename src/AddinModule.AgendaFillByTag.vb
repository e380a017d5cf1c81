' Builds a Word agenda from an Outlook appointment: it creates a document, stamps it with the
' appointment's EntryID as the custom property "mfmsgid", then walks the document's content
' controls and fills each one whose tag starts with MTG_. Values come either straight from
' appointment fields or from regular-expression searches over the subject plus body. After the
' loop the recipients are written into the invitee controls, the document is saved under a name
' built from the appointment, and Word is brought forward maximized. Option Compare Text makes the
' tag prefix test and the Select Case matching case-insensitive.
Option Compare Text

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports System.Runtime.InteropServices.Marshal
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Word
Imports Microsoft.VisualBasic.FileIO


Partial Public Class AddinModule
    Inherits ADXAddinModule

    'モジュールの先頭で定義しておく


    '#############################################################################
    'WIPからの作成------------------------------------------------------------------------
    '#############################################################################
    Friend Function fillTemplateNewWIP(ByRef wapp As Word.Application, ByVal wDoc As Word.Document, ByVal apptItem As Outlook.AppointmentItem, ByVal a_showDoc As Boolean, ByRef a_openedByMe As Boolean, Optional ByVal a_copyRTFBody As Boolean = True) As Word.Document

        ' Pairs with endTimer just before the return; endTimer sits outside the Try, so it runs
        ' after both success and a caught error.
        startTimer()

        ' The progress form is only shown from the MTG_CODE case, but it is hidden and dropped in
        ' the Finally block on every path.
        Dim theProgress As New Progress 'プログレスバー
        Try
            ' The incoming wDoc argument is ignored and replaced here; if createWordDocument
            ' yields Nothing, all filling and saving is skipped and Nothing is returned.
            wDoc = createWordDocument(wapp, a_openedByMe)

            If Not wDoc Is Nothing Then
                wDoc.CustomDocumentProperties.Add(Name:="mfmsgid", LinkToContent:=False, Value:=apptItem.EntryID, type:=MsoDocProperties.msoPropertyTypeString)
                ' In DEBUG builds Word stays visible and redraws so the fill can be watched;
                ' otherwise alerts and screen updating are turned off while controls are changed.
                If DEBUG Then
                    wapp.Visible = True
                    wapp.ScreenUpdating = True
                Else
                    wapp.DisplayAlerts = False
                    wapp.ScreenUpdating = False
                End If
                Dim visible As Boolean = wapp.Visible
                Dim appt As Outlook.AppointmentItem = apptItem
                Dim cc As Word.ContentControl = Nothing
                Dim bm As String = ""

                Dim startEnd As String
                ' The "tt" format gives the AM/PM designator. When start and end share it, it is
                ' stripped from the start only, so 9:00 AM to 10:00 AM becomes "9:00-10:00 AM",
                ' while 11:00 AM to 1:00 PM stays "11:00 AM-1:00 PM".
                If Format(appt.Start, "tt") <> Format(appt.End, "tt") Then
                    startEnd = appt.Start.ToShortTimeString & "-" & appt.End.ToShortTimeString
                Else
                    startEnd = Replace(Replace(appt.Start.ToShortTimeString, " AM", ""), " PM", "") & "-" & appt.End.ToShortTimeString
                End If

                'create a string that holds all the needed body text to be used in code checking
                Dim bodyText As String = ""
                ' Subject and body are joined with a space into one text that all the regex-based
                ' cases search, so a code or link in the subject is found too.
                If Not IsNothing(appt.Subject) Then bodyText = appt.Subject
                If Not IsNothing(appt.Body) Then bodyText = bodyText & " " & appt.Body

                For Each cc In wDoc.Range().ContentControls
                    bm = cc.Tag
                    ' Tags without the MTG_ prefix are skipped, and MTG_ tags with no matching
                    ' Case are left untouched.
                    If Left(bm, 4) = "MTG_" Then
                        Select Case bm
                            Case "MTG_CATEGORIES"
                                FillBookMark(cc, wDoc, appt.Categories)
                            Case "MTG_SUBJECT"
                                FillBookMark(cc, wDoc, appt.Subject)
                            Case "MTG_LOCATION"
                                Dim locStr As String = appt.Location
                                ' Everything from the online-meeting note onward is cut off, so
                                ' "Room 4 (Online meeting at: ...)" becomes "Room 4 " with its
                                ' trailing space kept.
                                Dim i As Integer = InStr(locStr, "(Online meeting at: https://meetings.example", vbTextCompare)
                                If i > 0 Then locStr = Left(locStr, i - 1)
                                FillBookMark(cc, wDoc, locStr)
                            Case "MTG_DURATION"
                                ' IIf evaluates both branches and returns an Object, so an all-day
                                ' event shows "All Day" and any other event shows the Duration
                                ' number, which Outlook gives in minutes.
                                FillBookMark(cc, wDoc, IIf(appt.AllDayEvent = True, "All Day", appt.Duration))
                            Case "MTG_ORGANIZER"
                                FillBookMark(cc, wDoc, nameFromEmail(appt.Organizer, True))
                            Case "MTG_STARTEND"
                                ' Produces a short day and month followed by the compact range
                                ' from above, for example "5 Mar 9:00-10:00 AM".
                                FillBookMark(cc, wDoc, Format(appt.Start, "d MMM") & " " & startEnd)
                            Case "MTG_STARTINTIMEZONE"
                                FillBookMark(cc, wDoc, appt.StartInStartTimeZone.ToString)
                            Case "MTG_STARTDAYOFWEEK"
                                FillBookMark(cc, wDoc, Format(appt.Start, "ddd"))
                            Case "MTG_TIMEZONE"
                                FillBookMark(cc, wDoc, shortTimeZone(appt.StartTimeZone.StandardDesignation))
                            Case "MTG_START"
                                FillBookMark(cc, wDoc, appt.Start.ToShortDateString & " " & appt.Start.ToShortTimeString)
                            Case "MTG_END"
                                FillBookMark(cc, wDoc, appt.End.ToShortDateString & " " & appt.End.ToShortTimeString)
                            Case "MTG_START_EST"
                                ' A Windows time zone id that is missing on the machine throws
                                ' here, and the outer Catch then aborts the whole fill and skips
                                ' the save.
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.Start, "Eastern Standard Time").ToShortTimeString)
                            Case "MTG_START_CST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.Start, "Central Standard Time").ToShortTimeString)
                            Case "MTG_START_MST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.Start, "Mountain Standard Time").ToShortTimeString)
                            Case "MTG_START_PST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.Start, "Pacific Standard Time").ToShortTimeString)
                            Case "MTG_END_EST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.End, "Eastern Standard Time").ToShortTimeString)
                            Case "MTG_END_CST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.End, "Central Standard Time").ToShortTimeString)
                            Case "MTG_END_MST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.End, "Mountain Standard Time").ToShortTimeString)
                            Case "MTG_END_PST"
                                FillBookMark(cc, wDoc, TimeZoneInfo.ConvertTimeBySystemTimeZoneId(appt.End, "Pacific Standard Time").ToShortTimeString)
                            Case "MTG_BODY"
                                Dim s As String = appt.Body
                                ' The body is cut before the "Quick Entry Information" heading, so
                                ' the dial-in block stays out of the notes. Length i - 2 also
                                ' drops the one character just before the heading; a heading at the
                                ' very start leaves nothing.
                                Dim i As Integer = InStr(s, "Quick Entry Information", vbTextCompare)
                                If i > 0 Then s = Left(s, Math.Max(i - 2, 0))
                                If a_copyRTFBody Then
                                    ' The control receives the cut plain-text body, with
                                    ' copyRTFBody's result as the fourth argument; the other
                                    ' branch passes True in that position instead.
                                    FillBookMark(cc, wDoc, s, copyRTFBody(apptItem), True) ' added format true so we can do the toll-free calls and have formatting
                                Else
                                    FillBookMark(cc, wDoc, s, True, True)
                                End If
                            Case "MTG_CODE"
                                Dim extra As String

                                ' Webex is tested first, then the "Quick Entry" marker, so a body
                                ' containing both is read with the Webex patterns.
                                If InStr(bodyText, "webex", vbTextCompare) > 0 Then
                                    extra = ""
                                    ' The first pattern takes exactly the 11 characters after
                                    ' "Meeting Number: ", which fits a spaced number such as "123
                                    ' 456 789"; the second takes the last nine digits on the line
                                    ' following "Conference ID".
                                    Dim code As String = regexSearch(New String() {"Meeting Number: (.{11})", "Conference ID.*\n.+(\d{9})"}, bodyText, "n/a")
                                    ' Unlike the other cases, the code is written through the
                                    ' overload that takes the tag name instead of the current
                                    ' control.
                                    FillBookMark(wDoc, "MTG_CODE", code & extra)
                                ElseIf InStr(bodyText, "Quick Entry", vbTextCompare) > 0 Then
                                    Dim s As String = regexSearch(New String() {"PC (\d{6})"}, bodyText, "n/a")
                                    FillBookMark(wDoc, "MTG_CODE", s)
                                Else
                                    'Checks for all other meeting code permutations
                                    Dim s As String = regexSearch(New String() {"Participant Code\s*(\S+)", "Meeting ID:\s+(\S[\d-]+)", "Meeting ID: ([0123456789 -]+)", "Meeting Number:\D*(\d+ \d+ \d+)", "\bID\D+\b([\d- ]+)", "Code\D+\b([\d- ]+)"}, bodyText, "n/a")
                                    FillBookMark(wDoc, "MTG_CODE", s)
                                End If
                                theProgress.Show()

                            Case "MTG_PASSWORD"
                                FillBookMark(cc, wDoc, regexSearch(New String() {"Password:\s*(\S+)"}, bodyText, "n/a"))
                            Case "MTG_CALLIN"
                                ' The patterns are listed from toll-free numbers, through any
                                ' North American style number with optional +1 and brackets, to
                                ' international "+" numbers, with "n/a" as the fallback.
                                FillBookMark(cc, wDoc, regexSearch(New String() {"toll.free.+((?:\+?1[-\(. ]?)?\(([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))", "toll.free.+((?:\+?1[-\(. ]?)?\(?([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))", "((?:\+?1[-. ]?)?\(?([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4}))", "(\+(?:[0-9] ?){6,14}[0-9])", "(\+[0-9]{1,3}\.[0-9]{4,14}(?:x.+)?)"}, bodyText, "n/a"))
                            Case "MTG_ONLINELINK"
                                Dim onlineLink As String
                                Dim sLinkText As String = "Join Online Meeting"
                                'get online meeting location
                                If (InStr(bodyText, "webex", vbTextCompare)) Then
                                    onlineLink = regexSearch(New String() {"(http(?:s?)\:[^\s>]+webex[^""\s]+)", "(http(?:s?)\:\/\/[^\s>]+)"}, bodyText, "n/a")
                                    sLinkText = "WebEx Meeting"
                                ElseIf (InStr(bodyText, "livemeeting", vbTextCompare)) Then
                                    onlineLink = regexSearch(New String() {"<(http(?:s?)\://{1}[^>]+livemeeting[^>]+)"}, bodyText, "n/a")
                                    sLinkText = "Live Meeting"
                                ElseIf (InStr(bodyText, "teamviewer", vbTextCompare)) Then
                                    onlineLink = regexSearch(New String() {"(http(?:s?)\://{1}[^\s""']+teamviewer[^\s""']+)"}, bodyText, "n/a")
                                    sLinkText = "TeamViewer Meeting"
                                Else
                                    onlineLink = regexSearch(New String() {"(http(?:s?)\:\/\/[^\s>]+)"}, bodyText, "n/a")
                                End If
                                ' When no link is found the control simply receives the text
                                ' "n/a"; otherwise it is replaced by a hyperlink.
                                If onlineLink = "n/a" Then
                                    FillBookMark(cc, wDoc, onlineLink)
                                Else
                                    'delete contentcontrol, paste "JOIN ONLINE MEETING" in its place, and link.
                                    Dim bookmark As Word.Bookmark = Nothing
                                    Dim linkRange As Word.Range = Nothing
                                    Try
                                        ' The control's range is selected, then MoveLeft collapses
                                        ' the selection to its start, so after Delete(False)
                                        ' removes the control but keeps its text, the hyperlink
                                        ' with sLinkText as display text is inserted right before
                                        ' that text.
                                        cc.Temporary = True
                                        If Not cc Is Nothing Then
                                            linkRange = cc.Range
                                            linkRange.Select()
                                            wapp.Selection.CopyFormat()
                                            wapp.Selection.MoveLeft(Word.WdUnits.wdCharacter, 1)
                                            cc.Delete(False)
                                            wDoc.Hyperlinks.Add(wapp.Selection.Range, onlineLink, "", "", sLinkText)
                                        End If
                                    Catch ex As Exception
                                        ' Only this one collection error is reported, on the
                                        ' status bar of Word; any other error in the link block is
                                        ' swallowed and the loop goes on.
                                        If ex.Message = "The requested member of the collection does not exist." Then wDoc.Parent.statusbar = "Bookmark: MTG_ONLINELINK not found"
                                    Finally
                                        release(cc)
                                        release(linkRange)
                                        release(bookmark)
                                    End Try

                                End If

                            Case "MTG_OPTIONALINVITEES"
                                FillBookMark(cc, wDoc, appt.OptionalAttendees)
                            Case "MTG_REQUIREDINVITEES"
                                FillBookMark(cc, wDoc, appt.RequiredAttendees)
                        End Select
                    End If
                Next

                'AllInvitees in two formats as content controls
                populateRecipients(apptItem, wDoc, appt.Recipients, "MTG_ALLINVITEES", "MTG_NUMBERINVITEES", "INVITEELIST_EDITABLE", "INVITEELIST_NOTEDITABLE")

                ' Saving happens only after every control is filled, so an error in any case
                ' leaves the document unsaved.
                wDoc.SaveAs(createFilenameFromAppt(apptItem), AddToRecentFiles:=True)

                appt = Nothing
            End If


        Catch ex As Exception
            ' After an error Word is made visible when the caller did not ask to show the document
            ' and Word is still hidden, so the partly filled document is not left out of sight.
            MsgBox("Error creating agenda: " & ex.ToString)
            If (Not a_showDoc) And (Not wapp.Visible) Then wapp.Visible = True
        Finally
            theProgress.Hide() : theProgress = Nothing
            ' Runs even when wDoc is Nothing, since the Finally block covers every path.
            setFocusWord(wapp, wDoc, Word.WdWindowState.wdWindowStateMaximize)
        End Try

        endTimer()
        ' Returns the filled document, or Nothing if creation failed.
        Return wDoc
    End Function


End Class
