' Builds invitee checkbox lists in Word agenda documents and provides the Office helpers that this
' feature relies on: name cleanup for display strings, attaching to or starting Word and Outlook,
' creating a document from the saved agenda template, and a file-lock test. The name functions
' chain in order nameFromEmail → removeSubstring → convertToFirstLast. The document path is
' createWordDocument (through openWord and, when needed, fnOpenFile), then FillBookMarkCtrlBox →
' insertCheckbox2 → fixLineEnd2 → fixSpacePlaceholder. Each step in that path works on the shared
' Word Selection, so each one depends on where the previous step left the cursor. With Option
' Compare Text, every string comparison in this file ignores case.
Option Compare Text
Option Strict Off

Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO.File
Imports system.IO
Imports System.Security.Permissions
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel.ByteConverter
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word
Imports System.Threading.Thread
Imports Excel = Microsoft.Office.Interop.Excel
Imports AddinExpress
Imports MSProject = Microsoft.Office.Interop.MSProject


Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Turns a display string into a plain "First Last" name. For example, "'Doe, Jane (Sales)'"
    ''' loses its quotes, then "(Sales)", and is finally reversed to "Jane Doe".
    ''' </summary>
    Public Function nameFromEmail(ByVal a_name As String, Optional ByVal a_trim As Boolean = True) As String
        Dim s As String
        ' Strips the surrounding single quotes only when both are present.
        If Left(a_name, 1) = "'" And Right(a_name, 1) = "'" Then
            a_name = Left(Mid(a_name, 2), Len(a_name) - 2)
        End If
        s = removeSubstring(a_name, " (", ")")
        s = removeSubstring(s, " <", ">")
        s = Trim(s)
        ' The cut position comes from the original a_name, not from s. For "Doe, Jane (Sales)", "
        ' (" is at position 10, so s is cut to its first 9 characters.
        If InStr(a_name, " (", CompareMethod.Text) > 0 Then
            s = Left(s, InStr(a_name, " (", CompareMethod.Text) - 1)
        End If

        'remove additional stuff 
        If InStr(s, ",", CompareMethod.Text) Then
            s = convertToFirstLast(s)
        End If
        ' Swaps one specific full name for a shorter form, ignoring case.
        s = Strings.Replace(s, "Jonathan Miller", "Jon Miller", , , CompareMethod.Text)
        Return s
    End Function

    ''' <summary>
    ''' Reverses "Last, First" and expects a comma followed by one space. For "Smith, John", idx is
    ''' 6 and result is "Smith"; Mid then takes 11-5-2=4 characters from position 8, giving "John
    ''' Smith". A name with no comma comes back unchanged.
    ''' </summary>
    Public Function convertToFirstLast(ByVal name As String) As String
        Dim result As String = ""
        Dim idx As Integer

        idx = InStr(name, ",", CompareMethod.Text)
        If idx > 0 Then
            result = Left(name, idx - 1)
            result = Mid(name, idx + 2, Len(name) - Len(result) - 2) & " " & result
        Else
            result = name
        End If
        Return result


    End Function
    '    a_s         string to convert
    '   a_delimchar1    delimiting char preceeding stuff to remove
    '   a_delimchar2    delimiting char following stuff to remove

    '   return string minus bracketed stuff
    Public Function removeSubstring(ByVal a_s As String, ByVal a_delimchar1 As String, ByVal a_delimchar2 As String) As String
        ' Removes only the first delimited span. For "Ann Lee (HR) desk" with " (" and ")", c1idx
        ' is 8 and c2idx is 12, so the result is "Ann Lee" followed by " desk".
        Dim c1idx As Integer
        Dim c2idx As Integer
        Dim newS As String

        newS = a_s

        c1idx = InStr(a_s, a_delimchar1, CompareMethod.Text)
        If c1idx > 0 Then
            c2idx = InStr(a_s, a_delimchar2, CompareMethod.Text)
            ' c2idx is the first closing delimiter anywhere in the string, so if it appears before
            ' the opening one, nothing is removed and the input comes back as is.
            If c2idx > 0 And c2idx > c1idx Then
                ' found chars to remove
                ' keep leading stuff
                If c1idx > 1 Then
                    newS = Mid(a_s, 1, c1idx - 1)
                Else
                    newS = ""
                End If

                ' add trailing stuff if present                
                If c2idx < Len(a_s) Then
                    newS = newS & Mid(a_s, c2idx + Len(a_delimchar2))
                End If

            End If
        End If
        Return newS
    End Function
    ''' <summary>
    ''' Makes Word visible, sets its window state and alerts, activates the document, and then
    ''' focuses the window through its caption, built as the document name plus " - Word". Any error
    ''' is swallowed, so focusing is best effort.
    ''' </summary>
    Friend Sub setFocusWord(ByVal wApp As Word.Application, ByVal wDoc As Word.Document, Optional windowState As Word.WdWindowState = Word.WdWindowState.wdWindowStateMaximize)
        Try
            With wApp
                .Visible = True
                .WindowState = windowState
                .ScreenUpdating = True
                .DisplayAlerts = Word.WdAlertLevel.wdAlertsAll
            End With

            With wDoc
                .Activate()
            End With
            setFocusToDocument(wDoc.Name & " - Word")
        Catch ex As System.Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Attaches to Outlook if an OUTLOOK process already exists; otherwise it starts Outlook and
    ''' sets openedByMF to True. It returns Nothing when the attach or the start throws.
    ''' </summary>
    Public Function GetOutlookApplicationObject(ByRef openedByMF As Boolean) As Outlook.Application
        ' if this method returns nothing then outlook is not installed or an error occured
        Dim ns As Outlook.NameSpace = Nothing
        Dim appOL As Outlook.Application = Nothing
        Try
            If Process.GetProcessesByName("OUTLOOK").Count > 0 Then
                openedByMF = False
                appOL = CType(Marshal.GetActiveObject("Outlook.Application"), Outlook.Application)
            Else
                'Create new instance of Outlook
                openedByMF = True
                ' Gets the MAPI namespace without calling Logon and releases it in Finally.
                appOL = New Outlook.Application()

                'Create MAPI namespace in Application
                ns = appOL.GetNamespace("MAPI")
                'MAPI logon would display another profile tops
                ns = Nothing
            End If
        Catch COMException As System.Exception
        Finally
            release(ns)
        End Try

        GetOutlookApplicationObject = appOL
    End Function
    Private Function openOutlook(ByRef fOpenedByApp As Boolean) As Outlook.Application
        openOutlook = GetOutlookApplicationObject(fOpenedByApp)

    End Function


    ''' <summary>
    ''' Tries to open the file with exclusive read/write access, and any exception counts as in use.
    ''' A missing file returns False.
    ''' </summary>
    Public Function FileInUse(ByVal sFile As String) As Boolean
        Dim thisFileInUse As Boolean = False
        If IO.File.Exists(sFile) Then
            Try
                Using FileStream As New FileStream(sFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            Catch
                thisFileInUse = True
            End Try
        End If
        FileInUse = thisFileInUse
    End Function


    ''' <summary>
    ''' Succeeds if a running Word object can be fetched. If that fails, any WORD process still
    ''' counts as open.
    ''' </summary>
    Private Function isWordOpen() As Boolean
        Dim wapp As Word.Application = Nothing
        Dim found As Boolean = False
        Try
            wapp = Marshal.GetActiveObject("Word.Application")
            found = True
        Catch COMException As System.Exception
            found = (Process.GetProcessesByName("WORD").Count > 0)
        Finally
            release(wapp)
        End Try
        Return found
    End Function


    ''' <summary>
    ''' Decides only by looking for an OUTLOOK process.
    ''' </summary>
    Private Function isOutlookOpen() As Boolean
        Dim oapp As Outlook.Application = Nothing
        Dim found As Boolean = False
        Try

            found = (Process.GetProcessesByName("OUTLOOK").Count > 0)
        Catch COMException As System.Exception
        Finally
            release(oapp)
        End Try
        Return found
    End Function
    ''' <summary>
    ''' Reuses a running Word instance, or else starts one and sets a_openedByMe to True. If Word
    ''' cannot start, it shows a message and returns Nothing.
    ''' </summary>
    Private Function openWord(ByRef a_openedByMe As Object) As Word.Application
        Dim wapp As Word.Application = Nothing
        a_openedByMe = False
        Try

            wapp = Marshal.GetActiveObject("Word.Application")
        Catch COMException As System.Exception
        End Try
        If IsNothing(wapp) Then
            Try
                wapp = New Word.Application
                a_openedByMe = True
            Catch COMException As System.Exception
                MsgBox("CalmeDor ERROR: Unable to start Word. Verify Word is installed on this machine.")
            End Try
        End If
        Return wapp
    End Function


    ''' <summary>
    ''' Opens Word and adds a new document based on the AgendaTemplate setting. If that file does
    ''' not exist, no exception occurs and Nothing is returned.
    ''' </summary>
    Private Function createWordDocument(ByRef a_wapp As Word.Application, ByRef a_openedByMe As Boolean) As Word.Document
        Dim doc As Word.Document = Nothing
        Dim template As String

        a_wapp = openWord(a_openedByMe)
        createWordDocument = Nothing

        If Not (a_wapp Is Nothing) Then
            Try
                template = My.Settings.AgendaTemplate

                ' File exists?
                If System.IO.File.Exists(template) Then
                    ' False and 0 add the document as a normal document rather than as a new
                    ' template.
                    doc = a_wapp.Documents.Add(template, False, 0)
                End If

            Catch ex As System.Exception
                ' When adding the document throws, the user picks a template, and the choice is
                ' saved back to settings for later calls.
                MessageBox.Show("CalmeDor Error: Unable to find appointment template '" & ex.Message & "'")
                template = fnOpenFile()
                doc = a_wapp.Documents.Add(template, False, 0)
                My.Settings.AgendaTemplate = template
                My.Settings.Save()
            End Try

        End If

        Return doc

    End Function

    ''' <summary>
    ''' Shows a .dotx picker that starts in the folder of the saved template. It returns "" on
    ''' cancel or when the dialog fails.
    ''' </summary>
    Public Function fnOpenFile() As String
        Dim filePath As String
        Dim fileDialog As New System.Windows.Forms.OpenFileDialog
        fileDialog.Filter = "Word Template | *.dotx"
        Try
            ' GetDirectoryName throws on an empty or malformed setting, which falls back to the
            ' installed folder from the registry or Documents\CalmeDor\.
            fileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(My.Settings.AgendaTemplate)
        Catch ex As System.Exception
            Dim pathNew As String
            pathNew = License.GetRegistryValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\QuavoNix\CalmeDor", "Installed", System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\CalmeDor\", False)
            fileDialog.InitialDirectory = pathNew
        End Try

        Try
            If fileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                filePath = fileDialog.FileName()
            Else
                filePath = ""
            End If
        Catch ex As System.Exception
            filePath = ""
        End Try
        fnOpenFile = filePath
    End Function

    ''' <summary>
    ''' Finds the content control named by a_bookmark and fills it at its range, either by pasting
    ''' the clipboard (fPaste) or by writing invitee checkboxes.
    ''' </summary>
    Private Sub FillBookMarkCtrlBox(ByVal organizer As String, ByVal recipDetail As SortedList, ByRef a_wDoc As Word.Document, ByVal a_bookmark As String, Optional fPaste As Boolean = False)
        'a_wDoc - current document
        ' ByVal recipdetail
        ' ByVal organizer - name of organizer or use a filter 
        Dim bookmark As Word.Bookmark = Nothing
        Dim rng As Word.Range = Nothing
        Dim cc As Word.ContentControl = getControl(a_wDoc, a_bookmark)

        Try
            If Not cc Is Nothing Then
                ' Clearing Temporary keeps the control in place after its contents are replaced.
                cc.Temporary = False
                rng = cc.Range
                rng.Select()
                If fPaste Then
                    rng.Paste()
                Else
                    ' Copies the control's formatting from the selection before the checkboxes are
                    ' typed into it.
                    a_wDoc.Parent.Selection.CopyFormat()
                    insertCheckbox2(organizer, recipDetail, a_wDoc, rng)
                End If

            End If
        Catch ex As System.Exception
            ' Only this particular error message updates the status bar; any other error is
            ' ignored.
            If ex.Message = "The requested member of the collection does not exist." Then
                a_wDoc.Parent.statusbar = "Bookmark: " & a_bookmark & " not found"
            End If
        Finally
            release(cc)
            release(rng)
            release(bookmark)
        End Try
    End Sub

    ''' <summary>
    ''' Types one checkbox content control plus a name for each key of recipDetail, in the list's
    ''' sorted key order, starting at the current Selection. Each checkbox gets the font color
    ''' mapped from that invitee's response status.
    ''' </summary>
    Public Sub insertCheckbox2(ByVal organizer As String, ByVal recipDetail As SortedList, ByVal wDOC As Word.Document, ByVal r As Word.Range)
        Dim wAPP As Word.Application = CType(wDOC.Parent, Word.Application)
        Dim cc As Word.ContentControl
        Dim colors As New Hashtable
        ' Maps response statuses to Word color index values: none, not responded and tentative
        ' share one color, accepted and organizer share another, and declined has its own.
        colors(Outlook.OlResponseStatus.olResponseNone) = 1
        colors(Outlook.OlResponseStatus.olResponseNotResponded) = 1
        colors(Outlook.OlResponseStatus.olResponseTentative) = 1
        colors(Outlook.OlResponseStatus.olResponseAccepted) = 2
        colors(Outlook.OlResponseStatus.olResponseOrganized) = 2
        colors(Outlook.OlResponseStatus.olResponseDeclined) = 15
        ' Records the line number before and after typing so fixLineEnd2 knows which wrapped lines
        ' to adjust.
        Dim startLine As Integer = GetLineNum(wAPP.Selection.Range)
        Dim endLine As Integer
        Dim loops As Integer = 1


        ' The organizer is shown with the accepted color whatever status was passed in.
        If Not organizer Is Nothing AndAlso recipDetail.containskey(organizer) Then
            recipDetail(organizer) = Outlook.OlResponseStatus.olResponseAccepted
        End If
        With wAPP
            For Each item As Object In recipDetail.Keys

                cc = .Selection.Range.ContentControls.Add(Word.WdContentControlType.wdContentControlCheckBox)
                Try
                    ' A status missing from colors makes this lookup fail, and the invitee then
                    ' keeps the current color.
                    .Selection.Font.ColorIndex = colors(recipDetail(item))
                Catch ex As System.Exception
                End Try

                .Selection.MoveRight(Word.WdUnits.wdCharacter, 2)
                ' Tags run invitee1, invitee2 and so on. With three invitees, loops ends at 4, and
                ' fixLineEnd2 looks up invitee1.
                cc.Tag = "invitee" & loops
                loops = loops + 1
                ' Spaces inside a name become the Chr(173) placeholder while lines are laid out;
                ' fixSpacePlaceholder turns them back into spaces afterwards.
                .Selection.Text = Strings.Replace(item, " ", Chr(173), , , CompareMethod.Text) & ", "
                .Selection.EndKey(Word.WdUnits.wdLine)
            Next
            ' Steps back over the final ", " and deletes the trailing comma.
            .Selection.MoveLeft(Word.WdUnits.wdCharacter, 2)
            .Selection.MoveStartWhile(",", -1)
            .Selection.Delete(Word.WdUnits.wdCharacter, 1)
            endLine = GetLineNum(.Selection.Range)
        End With
        fixLineEnd2(wDOC, startLine, endLine)

    End Sub
    ''' <summary>
    ''' Runs once for each wrapped line from startLine up to endLine-1. For example, startLine 4 and
    ''' endLine 6 give two passes, and a list that fits on one line is left untouched.
    ''' </summary>
    Public Sub fixLineEnd2(ByVal wDOC As Word.Document, ByVal startLine As Integer, ByVal endLine As Integer)
        Dim i As Integer
        Dim firstInvitee As Word.ContentControl = findContentControl(wDOC, "invitee1", False)
        Dim wapp = wDOC.Parent

        wapp.Selection.HomeKey(unit:=Word.WdUnits.wdLine)
        If endLine > startLine Then
            For i = startLine To endLine - 1
                wapp.Selection.EndKey(unit:=Word.WdUnits.wdLine)
                wapp.Selection.MoveLeft(unit:=Word.WdUnits.wdCharacter, Count:=3)
                ' Checks the character three positions before the line end. A space there gets a
                ' paragraph break after it; otherwise, character &HB is typed near the line end
                ' and a following space is deleted.
                If wapp.Selection.Text = " " Then
                    wapp.Selection.MoveRight(unit:=Word.WdUnits.wdCharacter, Count:=1)
                    wapp.Selection.TypeParagraph()

                Else
                    wapp.Selection.EndKey(unit:=Word.WdUnits.wdLine)
                    wapp.Selection.MoveLeft(unit:=Word.WdUnits.wdCharacter, Count:=1)
                    Try
                        wapp.Selection.typeText(Text:=ChrW(&HB).ToString)
                        If wapp.Selection.Text = " " Then
                            wapp.Selection.Delete(Unit:=Word.WdUnits.wdCharacter, Count:=1)
                        End If
                    Catch ex As System.Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            Next
        End If
        firstInvitee = findContentControl(wDOC, "invitee1", True)
        wapp = Nothing
        fixSpacePlaceholder(wDOC.Parent, wDOC)
    End Sub
    ''' <summary>
    ''' Runs Replace All from the Selection's Find to turn every Chr(173) placeholder back into a
    ''' space. Missing arguments make Execute use the Text and Replacement.Text values set just
    ''' above.
    ''' </summary>
    Public Sub fixSpacePlaceholder(ByVal wapp As Word.Application, ByVal wDOC As Word.Document)
        Dim firstInvitee As Word.ContentControl = findContentControl(wDOC, "invitee1", True)

        With wapp.Selection.Find
            .Text = Chr(173)
            .Replacement.Text = " "
            .Forward = True
            .Execute(FindText:=Type.Missing, MatchCase:=Type.Missing, MatchWholeWord:=Type.Missing, MatchWildcards:=Type.Missing, MatchSoundsLike:=Type.Missing, MatchAllWordForms:= _
                Type.Missing, Forward:=Type.Missing, Wrap:=Type.Missing, format:=Type.Missing, ReplaceWith:=Type.Missing, Replace:=Word.WdReplace.wdReplaceAll)
        End With
    End Sub
End Class
