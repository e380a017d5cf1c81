' Builds a text summary of the default calendar's items in a day window taken from the two
' meeting-summary settings, groups the lines by category in a sorted list, then copies the result
' to the clipboard and shows it in a message box. The Word ribbon button obtains an Outlook
' application, passes it to meetingSummary, and afterwards quits Outlook only if the add-in had to
' start it. meetingSummary reads the calendar through its own Redemption session, while
' meetingSummaryOrig uses the Outlook object model with a Restrict filter; both produce the same
' text layout. Two more buttons prompt for the back and forward day counts and save them, so each
' summary picks up the latest values.
Option Compare Text

#Region "Imports"
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word
Imports Redemption


#End Region

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Meeting Summary (Stopped working in Outlook 2013)"
    ''' <summary>
    ''' Lists every calendar item in the window set by the back and forward settings, grouped by
    ''' category. It copies the text to the clipboard and shows it. A failure of Redemption is shown
    ''' instead of a summary.
    ''' </summary>
    Public Sub meetingSummary(ByVal oOutlookApp As Outlook._Application)
        Dim sItemLine As String
        Dim mapiSession As Redemption.RDOSession = Nothing
        Dim mapiFolder As Redemption.RDOFolder = Nothing
        Dim oItems As Outlook.Items = Nothing
        Dim mapiItems As Redemption.RDOItems = Nothing
        Dim mapiObj As Object = Nothing
        ' These defaults never reach the output: the Try block overwrites both counts and both
        ' dates, and if it fails first, the Catch exits before they are used.
        Dim backwardNumber As Integer = -6
        Dim forwardNumber As Integer = 7
        Dim beginDate As Date = Today
        Dim endDate As Date = Today
        Dim iCategory As Integer
        ' Maps a category name to the lines gathered for it. Reading a missing key returns
        ' Nothing, which concatenates as an empty string, and assigning through the indexer adds
        ' the key, so the first line for a category needs no separate insert.
        Dim categoryText As System.Collections.SortedList = New System.Collections.SortedList
        Dim sSummary As String = ""

        Try

            mapiSession = New Redemption.RDOSession
            ' Should mapi.logon : before a lot of filters it determines whether it calls the log in dialog
            ' http://www.dimastr.com/redemption/datastores_logon_logoff.htm

            mapiSession.AuthKey = "YOUR_REDEMPTION_AUTH_KEY"
            mapiSession.Logon()

            mapiFolder = mapiSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)

            backwardNumber = My.Settings.meetingsummaryback
            forwardNumber = My.Settings.meetingsummaryforward

            ' The back count is added, so a negative value reaches into the past. With back -6 and
            ' forward 7, the window runs from midnight six days before today to 23:59:59 seven
            ' days after today.
            beginDate = Microsoft.VisualBasic.DateAdd("d", backwardNumber, Today.Date)
            endDate = Today.Date.AddDays(forwardNumber).AddHours(23).AddMinutes(59).AddSeconds(59)
            mapiItems = mapiFolder.GetActivitiesForTimeRange(beginDate, endDate, True)

            Dim iCount As Integer = 1
            ' RDOItems is indexed from 1. An empty range skips the loop and leaves categoryText
            ' with no keys.
            For iCount = 1 To mapiItems.Count

                ' The previous pass's item goes to release before the variable is reused; the last
                ' item is released in Finally.
                release(mapiObj)
                mapiObj = mapiItems.Item(iCount)

                'The following line removes " FW: "from being at the start of a 'mtg name' . Say your meeting was 
                'originally scheduled on Thursday but the organiser moved it to Monday and forwarded you the 
                ' new meeting notice then the meeting title Was 'Weekly Meeting', they send on Thursday it
                ' would arrive with the name 'FW: Weekly Meeting'. The pevious code ended up reporting 
                ' the meeting on both the next Thursday and Monday.
                sItemLine = Replace(mapiObj.Subject, "FW: ", "", , , CompareMethod.Text)
                Try

                    ' mapiObj is late bound, so Start, End, AllDayEvent and Categories are
                    ' resolved at run time. An item that ended before today's midnight shows only
                    ' its start date. Other items show [All Day], or a start and end time such as
                    ' 9:00AM to 10:30AM after the start's day, date and month.
                    If mapiObj.End < Today Then
                        sItemLine = CType(mapiObj.Start, Date).ToString("ddd d MMM") + " " + sItemLine
                    Else
                        If mapiObj.AllDayEvent Then
                            sItemLine = CType(mapiObj.Start, Date).ToString("ddd d MMM") + " [All Day] " + sItemLine
                        Else
                            sItemLine = CType(mapiObj.Start, Date).ToString("ddd d MMM h:mmtt") + " to " + CType(mapiObj.End, Date).ToString("h:mmtt") + " " + sItemLine
                        End If
                    End If
                    ' Categories is split on comma-space, so an item filed under two categories is
                    ' appended under both keys. Every item is also appended under the All key.
                    If Len(mapiObj.Categories) > 0 Then
                        Dim categoryNames = Split(mapiObj.Categories, ", ")
                        For iCategory = LBound(categoryNames) To UBound(categoryNames)
                            categoryText(categoryNames(iCategory)) = categoryText(categoryNames(iCategory)) & sItemLine & vbCrLf
                        Next
                    Else
                        ' The leading spaces on this key and on the All key make them sort ahead
                        ' of ordinary category names; Trim strips the spaces when the headings are
                        ' written.
                        categoryText("  Uncategorized") = categoryText("  Uncategorized") & sItemLine & vbCrLf
                    End If
                    categoryText(" All") = categoryText(" All") & sItemLine & vbCrLf
                    ' This catches appoint items with wierd dates.
                Catch exept As Exception
                    ' A failure while formatting or filing one item is swallowed and the loop
                    ' continues. The item is skipped, or only partly filed if the failure came
                    ' after some appends, and its dates are shown only when DEBUG is set.
                    If DEBUG Then MsgBox("Hmmm" & vbCrLf & "Start: " & mapiObj.Start & ", End: " & mapiObj.End)
                End Try

            Next

            ' Catch in case Redemption is borked
        Catch ex As Exception
            ' A failure outside the per-item handler discards everything gathered so far and shows
            ' no summary; Finally still runs as the sub exits.
            MsgBox("BAM!!!:" & ex.Message)
            Exit Sub
        Finally
            ' Release runs even when the session or folder fails. Items go first and the session
            ' last.
            release(mapiObj)
            release(mapiItems)
            release(oItems)
            release(mapiFolder)
            release(mapiSession)
        End Try

        Dim sKey As String = ""
        For Each sKey In categoryText.Keys
            ' Each section is the trimmed key, a row of asterisks, that key's lines and a blank
            ' line, in the list's sorted key order.
            sSummary &= Trim(sKey) & vbCrLf & "**************************" & vbCrLf & categoryText(sKey) & vbCrLf
        Next
        ' An empty summary means no key was ever added. The check also keeps empty text away from
        ' Clipboard.SetText, which rejects it.
        If Len(sSummary) > 0 Then
            Clipboard.SetText(sSummary)
            MsgBox("This meeting summary by category has been copied to the clipboard" & vbCrLf & vbCrLf & sSummary, , "CalmeDor - Meetings that start from " & beginDate.ToString("ddd d MMM") & " to " & endDate.ToString("ddd d MMM"))
        Else
            MsgBox("There weren't any meetings in this window", , "CalmeDor - Meetings that start from " & beginDate.ToString("ddd d MMM") & " to " & endDate.ToString("ddd d MMM"))
        End If

    End Sub

    ''' <summary>
    ''' Builds the same summary from the passed application's session. It narrows the calendar items
    ''' with a Restrict filter on Start, sorts them and checks each start against the window again
    ''' in code. It has no all-day branch, so an all-day item that has not ended shows a start and
    ''' end time.
    ''' </summary>
    Public Sub meetingSummaryOrig(ByVal oOutlookApp As Outlook._Application)
        Dim sItemLine As String
        Dim oSession As Object = Nothing
        Dim oDefaultFolder As Outlook.Folder = Nothing
        Dim oItems As Outlook.Items = Nothing
        Dim oFilteredItems As Outlook.Items = Nothing
        Dim oAppt As Outlook.AppointmentItem = Nothing
        Dim backwardNumber As Integer = -6
        Dim forwardNumber As Integer = 7
        Dim beginDate As Date = Today
        Dim endDate As Date = Today
        Dim iCategory As Integer
        Dim categoryText As System.Collections.SortedList = New System.Collections.SortedList
        Dim sSummary As String = ""

        Try

            oSession = oOutlookApp.Session
            oDefaultFolder = oSession.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            oItems = oDefaultFolder.Items
            ' IncludeRecurrences makes the collection yield individual occurrences of recurring
            ' series, and the Start filter below is what bounds that result.
            oItems.IncludeRecurrences = True

            backwardNumber = My.Settings.meetingsummaryback
            forwardNumber = My.Settings.meetingsummaryforward

            beginDate = Microsoft.VisualBasic.DateAdd("d", backwardNumber, Today.Date)
            endDate = Today.Date.AddDays(forwardNumber).AddHours(23).AddMinutes(59).AddSeconds(59)
            Dim dateBeginString As String
            Dim dateEndString As String
            Dim sDatefilter As String
            ' The "g" format writes the current culture's short date and short time, so seconds
            ' are dropped: the end becomes 11:59 PM of the last day in the filter string.
            dateBeginString = beginDate.ToString("g")
            dateEndString = endDate.ToString("g")
            sDatefilter = "[Start] >= '" & dateBeginString & "' AND [Start] <= '" & dateEndString & "'"
            If DEBUG Then MsgBox("Meeting Filter: " & sDatefilter)
            oFilteredItems = oItems.Restrict(sDatefilter)
            oFilteredItems.Sort("[Start]")
            Dim iCount As Integer = 1
            For Each oAppt In oFilteredItems
                ' Items the filter let through are checked again here; an item outside the window
                ' only raises a debug message.
                If (oAppt.Start >= beginDate) And (oAppt.Start <= endDate) Then
                    If DEBUG Then MsgBox(oAppt.Start & ", " & beginDate & ", " & endDate)
                    'The following line removes " FW: "from being at the start of a 'mtg name' . Say your meeting was 
                    'originally scheduled on Thursday but the organiser moved it to Monday and forwarded you the 
                    ' new meeting notice then the meeting title Was 'Weekly Meeting', they send on Thursday it
                    ' would arrive with the name 'FW: Weekly Meeting'. The pevious code ended up reporting 
                    ' the meeting on both the next Thursday and Monday.
                    sItemLine = Replace(oAppt.Subject, "FW: ", "", , , CompareMethod.Text)
                    Try

                        If oAppt.End < Today Then
                            sItemLine = oAppt.Start.ToString("ddd d MMM") + " " + sItemLine
                        Else
                            sItemLine = oAppt.Start.ToString("ddd d MMM h:mmtt") + " to " + oAppt.End.ToString("h:mmtt") + " " + sItemLine
                        End If
                        If Len(oAppt.Categories) > 0 Then
                            Dim categoryNames = Split(oAppt.Categories, ", ")
                            For iCategory = LBound(categoryNames) To UBound(categoryNames)
                                categoryText(categoryNames(iCategory)) = categoryText(categoryNames(iCategory)) & sItemLine & vbCrLf
                            Next

                        Else
                            categoryText("  Uncategorized") = categoryText("  Uncategorized") & sItemLine & vbCrLf
                        End If
                        categoryText(" All") = categoryText(" All") & sItemLine & vbCrLf
                        ' This catches appoint items with wierd dates.
                    Catch exept As Exception
                        If DEBUG Then MsgBox("Hmmm" & vbCrLf & "Start: " & oAppt.Start & ", End: " & oAppt.End)
                    End Try
                Else
                    ' iCount follows oAppt's 1-based position in oFilteredItems so this message
                    ' can fetch the item by index. It advances after every item, in or out of the
                    ' window.
                    If DEBUG Then MsgBox("Item did not meet start criteria: " & oFilteredItems.Item(iCount).subject & ", Start: " & oAppt.Start.ToString("ddd d MMM"))

                End If
                ' Each appointment is released as the loop moves on; the release in Finally covers
                ' the one held when an exception leaves the loop.
                release(oAppt)
                iCount += 1
            Next

        Catch ex As Exception
            MsgBox("BAM!!!:" & ex.Message)
            Exit Sub
        Finally
            release(oAppt)
            release(oFilteredItems)
            release(oItems)
            release(oDefaultFolder)
            release(oSession)
        End Try

        Dim sKey As String = ""
        For Each sKey In categoryText.Keys
            sSummary &= Trim(sKey) & vbCrLf & "**************************" & vbCrLf & categoryText(sKey) & vbCrLf
        Next
        If Len(sSummary) > 0 Then
            Clipboard.SetText(sSummary)
            MsgBox("This meeting summary by category has been copied to the clipboard" & vbCrLf & vbCrLf & sSummary, , "CalmeDor - Meetings that start from " & beginDate.ToString("ddd d MMM") & " to " & endDate.ToString("ddd d MMM"))
        Else
            MsgBox("There weren't any meetings in this window", , "CalmeDor - Meetings that start from " & beginDate.ToString("ddd d MMM") & " to " & endDate.ToString("ddd d MMM"))
        End If

    End Sub

#End Region

#Region "RIBBON BUTTON HANDLERS"

    Private Sub AdxRibbonButtonEditTemplate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonEditTemplate.OnClick
        ' Hands the add-in's Word application to editTemplate.
        Call editTemplate(WordApp)
    End Sub

    ' Word Meeting Summary
    Private Sub AdxRibbonButtonWordMeetingSummary_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonWordMeetingSummary.OnClick
        Dim oOutlookApp As Outlook.Application = Nothing
        Dim bOutlookWasNotRunning As Boolean = False
        Try
            oOutlookApp = GetOutlookApplicationObject(bOutlookWasNotRunning)
            If Not oOutlookApp Is Nothing Then
                Call meetingSummary(oOutlookApp)
            Else
                MsgBox("BAM!!! Problem accessing Outlook")
            End If
        Catch ex As System.Exception
            MsgBox("BAM!!! Problem accessing Outlook" & vbCrLf & vbCrLf & ex.Message)
        Finally
            ' The flag passed to GetOutlookApplicationObject decides this Quit: Outlook is closed
            ' only when an application was obtained and the flag is set, so an Outlook the user
            ' already had open keeps running.
            If Not oOutlookApp Is Nothing And bOutlookWasNotRunning Then CType(oOutlookApp, Outlook._Application).Quit()
            release(oOutlookApp)
        End Try

    End Sub
    ' Move Back Button
    Private Sub AdxRibbonButtonMeetingSummaryBack_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonMeetingSummaryBack.OnClick
        ' Both settings are read first, so the prompt can show the current start and the
        ' confirmation can show the unchanged forward end.
        Dim iBackNumber As Integer = My.Settings.meetingsummaryback
        Dim iForwardNumber As Integer = My.Settings.meetingsummaryforward

        Dim dateBackString As String
        dateBackString = Format(Microsoft.VisualBasic.DateAdd("d", iBackNumber, Today.Date), "MM/dd/yyyy hh:mm tt")
        dateBackString = "Meeting Summary - Days Back?" & vbCrLf & "For example, " & iBackNumber & " shows meetings starting from " & dateBackString & ")"
        Try
            iBackNumber = My.Settings.meetingsummaryback

            ' InputBox returns text, which is converted to Integer on assignment. Non-numeric
            ' text, or the empty string a cancelled box returns, throws before the setting is
            ' written, so the stored count is unchanged. A decimal entry is rounded, so 2.5
            ' becomes 2.
            iBackNumber = InputBox(dateBackString, "Days to go back?", iBackNumber)
            My.Settings.meetingsummaryback = iBackNumber
            ' Save persists the count so that later summaries, including those in later sessions,
            ' use it; meetingSummary reads the settings on every run.
            My.Settings.Save()

            iBackNumber = My.Settings.meetingsummaryback
            dateBackString = Format(Microsoft.VisualBasic.DateAdd("d", iBackNumber, Today.Date), "MM/dd/yyyy hh:mm tt")
            ' The end shown is midnight of the forward day, in the same MM/dd/yyyy hh:mm tt form
            ' as the prompt.
            MsgBox("Meeting Summary will show meetings from: " & vbCrLf & "   " & dateBackString & " to " & Format(Microsoft.VisualBasic.DateAdd("d", iForwardNumber, Today.Date), "MM/dd/yyyy hh:mm tt"))
        Catch ex As System.Exception
            MsgBox("BAM!!! You must enter an integer" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ' Move Forward Button
    Private Sub AdxRibbonButtonMeetingSummaryFwd_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonMeetingSummaryFwd.OnClick
        Dim iForwardNumber As Integer = My.Settings.meetingsummaryforward
        Dim iBackNumber As Integer = My.Settings.meetingsummaryback

        Dim dateForwardtring As String
        dateForwardtring = Format(Microsoft.VisualBasic.DateAdd("d", iForwardNumber, Today.Date), "MM/dd/yyyy hh:mm tt")
        dateForwardtring = "Meeting Summary - Days Forward?" & vbCrLf & "For example, " & iForwardNumber & " shows meetings through " & dateForwardtring & ")"
        Try
            iForwardNumber = My.Settings.meetingsummaryforward

            ' As with the back count, a failed conversion, including a cancelled box, reaches the
            ' Catch and leaves the saved forward count unchanged. The count is added to today, so
            ' a positive value reaches into the future.
            iForwardNumber = InputBox(dateForwardtring, "Days to go forward?", iForwardNumber)
            My.Settings.meetingsummaryforward = iForwardNumber
            My.Settings.Save()

            iForwardNumber = My.Settings.meetingsummaryforward
            dateForwardtring = Format(Microsoft.VisualBasic.DateAdd("d", iForwardNumber, Today.Date), "MM/dd/yyyy hh:mm tt")
            MsgBox("Meeting Summary will show meetings starting " & vbCrLf & "  " & Format(Microsoft.VisualBasic.DateAdd("d", iBackNumber, Today.Date), "MM/dd/yyyy hh:mm tt") & " to " & dateForwardtring)
        Catch ex As System.Exception
            MsgBox("BAM!!! You must enter an integer" & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub


#End Region


End Class
