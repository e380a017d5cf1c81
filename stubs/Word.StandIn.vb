' Stand-in for Word: the application, its documents, ranges, the selection, content controls,
' tables, find and replace, the clipboard, recent files and custom document properties, working on
' the story of Word.Story.vb. Word itself can't be had here; nothing is laid out or drawn, so a
' line ends only at a paragraph mark, a manual line break or a table row.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Word = Microsoft.Office.Interop.Word
Imports Core = Microsoft.Office.Core

Namespace WordStandIn

    Public Class Application
        Implements Word.Application

        ''' <summary>The Word windows of this process, for the host to show what is open.</summary>
        Public Shared ReadOnly Instances As New List(Of Application)
        Private Shared _newCount As Integer

        Friend ReadOnly Docs As New List(Of Document)
        Private _active As Document

        Public Sub New()
            Instances.Add(Me)
        End Sub

        Private Sub New(ByVal hidden As Boolean)
        End Sub

        ''' <summary>The Word editor Outlook opens on an item's body.</summary>
        Public Shared Function NewEditor(ByVal text As String) As Document
            Dim app As New Application(True)
            Dim d As New Document(app)
            d.PlainText = text
            app.Docs.Add(d)
            app._active = d
            Return d
        End Function

        Friend Shared Function NextName() As String
            _newCount += 1
            Return "Document" & _newCount
        End Function

        Public ReadOnly Property Application As Word.Application Implements Word._Application.Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Documents As Word.Documents Implements Word._Application.Documents
            Get
                Return New Documents(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Word.Document Implements Word._Application.ActiveDocument
            Get
                If _active Is Nothing Then Throw New COMException("This command is not available because no document is open.")
                Return _active
            End Get
        End Property

        Friend Sub Activate(ByVal d As Document)
            _active = d
        End Sub

        Friend Sub Closed(ByVal d As Document)
            Docs.Remove(d)
            If _active Is d Then _active = Docs.LastOrDefault()
        End Sub

        Public ReadOnly Property Selection As Word.Selection Implements Word._Application.Selection
            Get
                Return CType(ActiveDocument, Document).Selection
            End Get
        End Property

        Public ReadOnly Property RecentFiles As Word.RecentFiles Implements Word._Application.RecentFiles
            Get
                Return New RecentFiles()
            End Get
        End Property

        Public Property Visible As Boolean Implements Word._Application.Visible
        Public Property ScreenUpdating As Boolean = True Implements Word._Application.ScreenUpdating
        Public Property DisplayAlerts As Word.WdAlertLevel = Word.WdAlertLevel.wdAlertsAll Implements Word._Application.DisplayAlerts
        Public Property WindowState As Word.WdWindowState Implements Word._Application.WindowState
        Public Property StatusBar As String = "" Implements Word._Application.StatusBar

        Public Sub Activate() Implements Word._Application.Activate
            Visible = True
        End Sub

        ''' <summary>
        ''' SaveChanges and the other arguments are ignored, and each document closes without
        ''' saving. Word, with SaveChanges omitted, asks whether to save changed documents.
        ''' </summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing) Implements Word._Application.Quit
            For Each d In Docs.ToList()
                d.Close(False)
            Next
            Instances.Remove(Me)
        End Sub
    End Class

    Public Class Documents
        Implements Word.Documents

        Private ReadOnly _app As Application

        Friend Sub New(ByVal app As Application)
            _app = app
        End Sub

        ''' <summary>A new document made from a template file.</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing, Optional ByVal NewTemplate As Object = Nothing, Optional ByVal DocumentType As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Word.Document Implements Word.Documents.Add
            Dim d As New Document(_app)
            If Given(Template) Then d.Load(CStr(Template))
            d.SetName(Application.NextName())
            _app.Docs.Add(d)
            _app.Activate(d)
            Return d
        End Function

        ''' <summary>Opens a file, or activates it when this Word has it open already.</summary>
        Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing, Optional ByVal PasswordDocument As Object = Nothing, Optional ByVal PasswordTemplate As Object = Nothing, Optional ByVal Revert As Object = Nothing) As Word.Document Implements Word.Documents.Open
            Dim full = Document.Normalize(CStr(FileName))
            ' Revert, ConfirmConversions and the passwords are ignored, and a file already open
            ' here is returned as it stands. Word, with Revert True, would drop unsaved changes
            ' and read the file again.
            Dim d = _app.Docs.FirstOrDefault(Function(x) String.Equals(x.FullName, full, StringComparison.OrdinalIgnoreCase))
            If d Is Nothing Then
                d = New Document(_app)
                d.Load(full)
                ' A file another Word has open is opened read-only, as Word offers.
                Dim elsewhere = Application.Instances.Any(Function(a) a IsNot _app AndAlso a.Docs.Any(Function(x) String.Equals(x.FullName, full, StringComparison.OrdinalIgnoreCase)))
                d.OpenedReadOnly = (Given([ReadOnly]) AndAlso CBool([ReadOnly])) OrElse elsewhere
                d.SetPath(full, Not d.OpenedReadOnly)
                _app.Docs.Add(d)
            End If
            If Not Given(AddToRecentFiles) OrElse CBool(AddToRecentFiles) Then RecentFiles.Remember(full)
            _app.Activate(d)
            Return d
        End Function

        Public Function CanCheckOut(ByVal FileName As String) As Boolean Implements Word.Documents.CanCheckOut
            ' This is always False, so no file can be checked out in this stub; Word answers from
            ' the document server.
            Return False
        End Function

        Public Sub CheckOut(ByVal FileName As String) Implements Word.Documents.CheckOut
            Throw New COMException("This file cannot be checked out: it is not on a document server.")
        End Sub

        Public ReadOnly Property Count As Integer Implements Word.Documents.Count
            Get
                Return _app.Docs.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _app.Docs.ToList().GetEnumerator()
        End Function

        Friend Shared Function Given(ByVal o As Object) As Boolean
            Return o IsNot Nothing AndAlso Not TypeOf o Is Missing
        End Function
    End Class

    Public Class Document
        Implements Word.Document

        Friend ReadOnly Story As New Story()
        Friend ReadOnly Selection As Selection
        Private ReadOnly _app As Application
        Private ReadOnly _props As New DocumentProperties()
        Private _name As String = ""
        Private _full As String = ""
        Private _lock As FileStream
        Friend OpenedReadOnly As Boolean

        Friend Sub New(ByVal app As Application)
            _app = app
            Story.Owner = Me
            Selection = New Selection(Me)
        End Sub

        ''' <summary>Word's own form of a path: full, with "/" as separator here.</summary>
        Friend Shared Function Normalize(ByVal path As String) As String
            Return System.IO.Path.GetFullPath(path.Replace("\"c, "/"c))
        End Function

        Friend Sub SetName(ByVal name As String)
            _name = name
            _full = name
        End Sub

        Friend Sub SetPath(ByVal full As String, Optional ByVal lock As Boolean = True)
            _full = full
            _name = System.IO.Path.GetFileName(full)
            _onDisk = True
            ' Word keeps an open file locked against other writers.
            If _lock IsNot Nothing Then _lock.Dispose()
            _lock = If(lock, New FileStream(full, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read), Nothing)
        End Sub
        Private _onDisk As Boolean

        Public ReadOnly Property Name As String Implements Word._Document.Name
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property FullName As String Implements Word._Document.FullName
            Get
                Return _full
            End Get
        End Property

        Public ReadOnly Property Path As String Implements Word._Document.Path
            Get
                If Not _onDisk Then Return ""
                Return System.IO.Path.GetDirectoryName(_full)
            End Get
        End Property

        Public ReadOnly Property [ReadOnly] As Boolean Implements Word._Document.ReadOnly
            Get
                Return OpenedReadOnly
            End Get
        End Property

        Public ReadOnly Property Parent As Object Implements Word._Document.Parent
            Get
                Return _app
            End Get
        End Property

        Public ReadOnly Property Application As Word.Application Implements Word._Document.Application
            Get
                Return _app
            End Get
        End Property

        Public ReadOnly Property ContentControls As Word.ContentControls Implements Word._Document.ContentControls
            Get
                Return New ContentControls(Me, 0, Story.Length)
            End Get
        End Property

        Public ReadOnly Property Tables As Word.Tables Implements Word._Document.Tables
            Get
                Return New Tables(Me, Story.Objects.Values.OfType(Of TableData)().Where(Function(t) Story.TableAt(t.StartPos) Is Nothing).ToList())
            End Get
        End Property

        Public ReadOnly Property Bookmarks As Word.Bookmarks Implements Word._Document.Bookmarks
            Get
                Return New Bookmarks(Me)
            End Get
        End Property
        Friend ReadOnly BookmarkList As New Dictionary(Of String, Range)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Hyperlinks As Word.Hyperlinks Implements Word._Document.Hyperlinks
            Get
                Return New Hyperlinks(Me)
            End Get
        End Property

        Public ReadOnly Property CustomDocumentProperties As Object Implements Word._Document.CustomDocumentProperties
            Get
                Return _props
            End Get
        End Property

        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Word.Range Implements Word._Document.Range
            Return New Range(Me, If(Documents.Given(Start), CInt(Start), 0), If(Documents.Given([End]), CInt([End]), Story.Length))
        End Function

        ''' <summary>Saves under a new name; a name without an extension gets ".docx".</summary>
        Public Sub SaveAs(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal LockComments As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing) Implements Word._Document.SaveAs
            Dim full = Normalize(CStr(FileName))
            If System.IO.Path.GetExtension(full) = "" Then full &= ".docx"
            SetPath(full)
            Save()
            If Not Documents.Given(AddToRecentFiles) OrElse CBool(AddToRecentFiles) Then RecentFiles.Remember(full)
        End Sub

        Public Sub SaveAs2(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal CompatibilityMode As Object = Nothing) Implements Word._Document.SaveAs2
            ' FileFormat and CompatibilityMode are dropped, and AddToRecentFiles takes its
            ' default, so this is SaveAs with only a name.
            SaveAs(FileName)
        End Sub

        Public Sub Save() Implements Word._Document.Save
            ' Word shows its Save As dialog when a never-saved document is saved; this stub throws
            ' instead.
            If Not _onDisk Then Throw New COMException("This document has not been saved yet: use Save As.")
            If _lock Is Nothing Then Throw New COMException("This file is read-only.")
            Dim bytes = System.Text.Encoding.UTF8.GetBytes(FileText())
            _lock.SetLength(0)
            _lock.Write(bytes, 0, bytes.Length)
            _lock.Flush()
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing) Implements Word._Document.Close
            ' Without SaveChanges nothing is saved and the user is not asked, whereas Word by
            ' default prompts to save a changed document.
            If Documents.Given(SaveChanges) AndAlso CBool(SaveChanges) Then Save()
            If _lock IsNot Nothing Then _lock.Dispose()
            _lock = Nothing
            _app.Closed(Me)
        End Sub

        Public Sub Activate() Implements Word._Document.Activate
            _app.Activate(Me)
        End Sub

        Public Function CanCheckin() As Boolean Implements Word._Document.CanCheckin
            Return False
        End Function

        Public Sub CheckInWithVersion(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Comments As Object = Nothing, Optional ByVal MakePublic As Object = Nothing, Optional ByVal VersionType As Object = Nothing) Implements Word._Document.CheckInWithVersion
            Throw New COMException("This document is not checked out.")
        End Sub

        ''' <summary>The text as Word shows it: cells split by " | ", rows and paragraphs on lines.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim sb As New System.Text.StringBuilder()
                Dim shown = Story.Chars.ToString().Substring(0, Story.Length - 1).Where(Function(c) Not Story.IsMarker(c) OrElse c = Story.CellEnd OrElse c = Story.RowEnd).ToArray()
                For i = 0 To shown.Length - 1
                    Select Case shown(i)
                        Case Story.CellEnd : If i + 1 >= shown.Length OrElse shown(i + 1) <> Story.RowEnd Then sb.Append(" | ")
                        Case Story.RowEnd, vbCr, ChrW(11) : sb.Append(vbCrLf)
                        Case Else : sb.Append(shown(i))
                    End Select
                Next
                Return sb.ToString()
            End Get
        End Property

        ''' <summary>The body text of an Outlook item edited here.</summary>
        Friend Property PlainText As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Story.Replace(0, Story.Length - 1, Story.Normalize(value))
            End Set
        End Property

        ''' <summary>The content controls with tag, title and the text they show, in document order.</summary>
        Public Function Controls() As List(Of ContentControl)
            Return CType(ContentControls, ContentControls).List()
        End Function

        ''' <summary>The hyperlinks as (text, address).</summary>
        Public Function Links() As List(Of Tuple(Of String, String))
            Return Story.Objects.Values.OfType(Of LinkData)().OrderBy(Function(l) l.StartPos).
                Select(Function(l) Tuple.Create(Story.Visible(l.StartPos, l.EndPos), l.Address)).ToList()
        End Function

        Private Function FileText() As String
            Dim sb As New System.Text.StringBuilder("# CalmeDor stand-in Word document" & vbLf)
            For Each p In _props.List
                sb.Append("property: " & p.Name & " = " & CStr(p.Value) & vbLf)
            Next
            sb.Append("---" & vbLf)
            sb.Append(Story.Markup())
            Return sb.ToString()
        End Function

        Friend Sub Load(ByVal path As String)
            Dim full = Normalize(path)
            If Not File.Exists(full) Then Throw New COMException("Sorry, we couldn't find your file. Was it moved, renamed, or deleted? (" & path & ")")
            Dim text As String
            Using r As New StreamReader(New FileStream(full, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                text = r.ReadToEnd()
            End Using
            Dim lines = text.Replace(vbCrLf, vbLf).Split(vbLf)
            Dim i = 0
            While i < lines.Length AndAlso lines(i) <> "---"
                If lines(i).StartsWith("property:") Then
                    Dim kv = lines(i).Substring(9)
                    Dim eq = kv.IndexOf("="c)
                    _props.Add(kv.Substring(0, eq).Trim(), False, Core.MsoDocProperties.msoPropertyTypeString, kv.Substring(eq + 1).Trim())
                End If
                i += 1
            End While
            Story.LoadMarkup(String.Join(vbLf, lines.Skip(i + 1)))
        End Sub
    End Class

    Public Class Range
        Implements Word.Range

        Friend ReadOnly Doc As Document
        Friend S As Integer
        Friend E As Integer

        Friend Sub New(ByVal doc As Document, ByVal s As Integer, ByVal e As Integer)
            Me.Doc = doc
            Me.S = Math.Max(0, Math.Min(s, doc.Story.Length))
            Me.E = Math.Max(Me.S, Math.Min(e, doc.Story.Length))
            doc.Story.Track(Me)
        End Sub

        Friend Sub SetSpan(ByVal s As Integer, ByVal e As Integer)
            Me.S = s
            Me.E = e
        End Sub

        ''' <summary>Follows an edit that replaced [s, e) with ins characters.</summary>
        Friend Sub Shift(ByVal s As Integer, ByVal e As Integer, ByVal ins As Integer, ByVal delta As Integer)
            Me.S = Map(Me.S, s, e, ins, delta, True)
            Me.E = Map(Me.E, s, e, ins, delta, False)
            If Me.E < Me.S Then Me.E = Me.S
        End Sub

        Private Function Map(ByVal x As Integer, ByVal s As Integer, ByVal e As Integer, ByVal ins As Integer, ByVal delta As Integer, ByVal isStart As Boolean) As Integer
            If s = e Then
                ' An insertion: what starts at it, and a collapsed range at it, move past it.
                If x > s OrElse (x = s AndAlso (isStart OrElse Me.S = Me.E)) Then Return x + delta
                Return x
            End If
            If x <= s Then Return x
            If x >= e Then Return x + delta
            Return If(isStart, s, s + ins)
        End Function

        Public Property Text As String Implements Word.Range.Text
            Get
                Return Doc.Story.Visible(S, E)
            End Get
            Set(ByVal value As String)
                Doc.Story.Replace(S, E, Story.Normalize(value), Me)
            End Set
        End Property

        Public ReadOnly Property Start As Integer Implements Word.Range.Start
            Get
                Return S
            End Get
        End Property

        Public ReadOnly Property [End] As Integer Implements Word.Range.End
            Get
                Return E
            End Get
        End Property

        Public ReadOnly Property ContentControls As Word.ContentControls Implements Word.Range.ContentControls
            Get
                Return New ContentControls(Doc, S, E)
            End Get
        End Property

        Public ReadOnly Property Information(ByVal Type As Word.WdInformation) As Object Implements Word.Range.Information
            Get
                Return Info(Doc.Story, S, E, Type)
            End Get
        End Property

        Friend Shared Function Info(ByVal st As Story, ByVal s As Integer, ByVal e As Integer, ByVal type As Word.WdInformation) As Object
            ' Every type other than the two cases below also falls to Case Else and gets a row or
            ' column number or -1. Word instead returns the information each type asks for.
            Select Case type
                Case Word.WdInformation.wdWithInTable
                    Return st.TableAt(s) IsNot Nothing
                Case Word.WdInformation.wdFirstCharacterLineNumber
                    Return st.LineNumber(s)
                Case Else
                    Dim p = If(type = Word.WdInformation.wdEndOfRangeRowNumber AndAlso e > s, e - 1, s)
                    Dim t = st.TableAt(p)
                    Dim row, col As Integer
                    If t Is Nothing OrElse Not st.CellOf(t, p, row, col) Then Return -1
                    Return If(type = Word.WdInformation.wdEndOfRangeRowNumber, row, col)
            End Select
        End Function

        Public Sub [Select]() Implements Word.Range.Select
            Doc.Selection.SetSpan(S, E)
        End Sub

        Public Sub Paste() Implements Word.Range.Paste
            ' The clipboard is Story.Clipboard, which this process's documents share. Word uses
            ' the Windows clipboard, so text copied in another program is not seen here, and
            ' copies made here don't reach other programs.
            If Story.Clipboard Is Nothing Then Throw New COMException("This method or property is not available because the Clipboard is empty or not valid.")
            Doc.Story.Paste(S, E, Story.Clipboard, Me)
        End Sub

        Public Function [GoTo](Optional ByVal What As Object = Nothing, Optional ByVal Which As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Name As Object = Nothing) As Word.Range Implements Word.Range.GoTo
            ' All arguments are ignored, and the result is this range's start, collapsed. Word
            ' moves to the item that What, Which, Count and Name select, such as a bookmark, page
            ' or line.
            Return New Range(Doc, S, S)
        End Function
    End Class

    ''' <summary>The selection of a document: a range that the cursor keys move.</summary>
    Public Class Selection
        Implements Word.Selection

        Private ReadOnly _doc As Document
        Private _r As Range

        Friend Sub New(ByVal doc As Document)
            _doc = doc
        End Sub

        Private ReadOnly Property R As Range
            Get
                If _r Is Nothing Then _r = New Range(_doc, 0, 0)
                Return _r
            End Get
        End Property

        Private ReadOnly Property St As Story
            Get
                Return _doc.Story
            End Get
        End Property

        Friend ReadOnly Property S As Integer
            Get
                Return R.S
            End Get
        End Property

        Friend ReadOnly Property E As Integer
            Get
                Return R.E
            End Get
        End Property

        Friend Sub SetSpan(ByVal s As Integer, ByVal e As Integer)
            Dim last = St.Length - 1
            R.SetSpan(Math.Max(0, Math.Min(s, last)), Math.Max(0, Math.Min(e, St.Length)))
            If R.E < R.S Then R.E = R.S
        End Sub

        Private Sub Collapse(ByVal p As Integer)
            SetSpan(p, p)
        End Sub

        Private Shared Function Arg(ByVal o As Object, ByVal dflt As Integer) As Integer
            Return If(Documents.Given(o), CInt(o), dflt)
        End Function

        ''' <summary>Selected text; at an insertion point, the character after it, as in Word.</summary>
        Public Property Text As String Implements Word.Selection.Text
            Get
                Return St.Visible(S, If(S = E, S + 1, E))
            End Get
            Set(ByVal value As String)
                St.Replace(S, E, Story.Normalize(value), R)
            End Set
        End Property

        Public ReadOnly Property Range As Word.Range Implements Word.Selection.Range
            Get
                Return New Range(_doc, S, E)
            End Get
        End Property

        Public ReadOnly Property Font As Word.Font Implements Word.Selection.Font
            Get
                Return New Font(_doc, S, E)
            End Get
        End Property

        ''' <summary>One Find a selection, so its settings last from one use to the next.</summary>
        Public ReadOnly Property Find As Word.Find Implements Word.Selection.Find
            Get
                If _find Is Nothing Then _find = New Find(_doc, Me)
                Return _find
            End Get
        End Property
        Private _find As Find

        Public ReadOnly Property Tables As Word.Tables Implements Word.Selection.Tables
            Get
                Dim l = St.Objects.Values.OfType(Of TableData)().Where(Function(t) t.StartPos < S AndAlso t.EndPos >= S).OrderByDescending(Function(t) t.StartPos).ToList()
                Return New Tables(_doc, l)
            End Get
        End Property

        Public ReadOnly Property Information(ByVal Type As Word.WdInformation) As Object Implements Word.Selection.Information
            Get
                Return WordStandIn.Range.Info(St, S, E, Type)
            End Get
        End Property

        Public Function MoveLeft(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer Implements Word.Selection.MoveLeft
            ' Unit is ignored and the move is always by characters. The return is the count asked
            ' for even when the start of the story stops the move, whereas Word returns the units
            ' actually moved.
            Dim n = Arg(Count, 1)
            If Arg(Extend, 0) = Word.WdMovementType.wdExtend Then
                SetSpan(S, Math.Max(S, E - n))
                Return n
            End If
            Dim p = S
            If S < E Then n -= 1
            Collapse(Math.Max(0, p - n))
            Return n
        End Function

        Public Function MoveRight(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer Implements Word.Selection.MoveRight
            Dim n = Arg(Count, 1)
            ' Only wdSentence moves by anything other than one character. Words, paragraphs, lines
            ' and every other unit move one character per count here.
            Dim unitValue = Arg(Unit, Word.WdUnits.wdCharacter)
            If Arg(Extend, 0) = Word.WdMovementType.wdExtend Then
                SetSpan(S, E + n)
                Return n
            End If
            Dim p = E
            If S < E Then n -= 1
            For i = 1 To n
                If unitValue = Word.WdUnits.wdSentence Then
                    While p < St.Length - 1 AndAlso Not (St.Chars(p) = vbCr OrElse (St.Chars(p) = "."c AndAlso p + 1 < St.Length AndAlso St.Chars(p + 1) = " "c))
                        p += 1
                    End While
                    p = Math.Min(p + If(St.Chars(p) = "."c, 2, 1), St.Length - 1)
                Else
                    p = Math.Min(p + 1, St.Length - 1)
                End If
            Next
            Collapse(p)
            Return n
        End Function

        Public Function MoveDown(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer Implements Word.Selection.MoveDown
            ' Unit and Extend are ignored: it always moves by lines and collapses. It returns the
            ' count asked for even when the last line stops the move, whereas Word returns the
            ' lines actually moved.
            Dim p = E
            Dim col = p - St.LineStart(p)
            For i = 1 To Arg(Count, 1)
                Dim le = St.LineEnd(p)
                If le >= St.Length - 1 Then Exit For
                p = le + 1
            Next
            Collapse(Math.Min(St.LineStart(p) + col, St.LineEnd(p)))
            Return Arg(Count, 1)
        End Function

        Public Function MoveStart(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing) As Integer Implements Word.Selection.MoveStart
            ' Unit is ignored; Count is always taken in characters.
            Dim s2 = Math.Max(0, Math.Min(S + Arg(Count, 1), St.Length - 1))
            SetSpan(s2, Math.Max(s2, E))
            Return Arg(Count, 1)
        End Function

        Public Function MoveStartWhile(ByVal Cset As Object, Optional ByVal Count As Object = Nothing) As Integer Implements Word.Selection.MoveStartWhile
            Dim chars = CStr(Cset)
            Dim limit = Arg(Count, Integer.MaxValue)
            Dim p = S, moved = 0
            If limit < 0 Then
                While p > 0 AndAlso moved < -limit AndAlso chars.Contains(St.Chars(p - 1))
                    p -= 1 : moved += 1
                End While
            Else
                While p < E AndAlso moved < limit AndAlso chars.Contains(St.Chars(p))
                    p += 1 : moved += 1
                End While
            End If
            SetSpan(p, E)
            Return moved
        End Function

        ''' <summary>The content control whose text holds p, innermost first.</summary>
        Private Function ControlAt(ByVal p As Integer) As ContentControl
            Return St.Objects.Values.OfType(Of ContentControl)().Where(Function(c) c.StartPos < p AndAlso c.EndPos >= p).
                OrderByDescending(Function(c) c.StartPos).FirstOrDefault()
        End Function

        Private Function Target(ByVal unitValue As Integer, ByVal home As Boolean) As Integer
            Select Case unitValue
                Case Word.WdUnits.wdStory
                    Return If(home, 0, St.Length - 1)
                Case Word.WdUnits.wdRow, Word.WdUnits.wdColumn
                    Dim t = St.TableAt(S)
                    Dim row, col As Integer
                    If t Is Nothing OrElse Not St.CellOf(t, S, row, col) Then Return S
                    Dim cells = St.Cells(t)
                    If unitValue = Word.WdUnits.wdRow Then Return If(home, cells(row - 1)(0).Item1, cells(row - 1).Last().Item2)
                    Return If(home, cells(0)(Math.Min(col, cells(0).Count) - 1).Item1, cells.Last()(Math.Min(col, cells.Last().Count) - 1).Item1)
                Case Else
                    ' A line; the keys stay inside the content control the cursor is in.
                    Dim p = If(home, S, E)
                    Dim cc = ControlAt(p)
                    If home Then
                        Dim ls = St.LineStart(p)
                        Return If(cc IsNot Nothing AndAlso cc.StartPos + 1 > ls, cc.StartPos + 1, ls)
                    End If
                    Dim le = St.LineEnd(p)
                    Return If(cc IsNot Nothing AndAlso cc.EndPos < le, cc.EndPos, le)
            End Select
        End Function

        Public Function HomeKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer Implements Word.Selection.HomeKey
            Dim p = Target(Arg(Unit, Word.WdUnits.wdLine), True)
            If Arg(Extend, 0) = Word.WdMovementType.wdExtend Then SetSpan(p, E) Else Collapse(p)
            ' HomeKey, and EndKey below, always return 0 here; Word returns the number of
            ' characters the selection moved.
            Return 0
        End Function

        Public Function EndKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer Implements Word.Selection.EndKey
            Dim p = Target(Arg(Unit, Word.WdUnits.wdLine), False)
            If Arg(Extend, 0) = Word.WdMovementType.wdExtend Then SetSpan(S, p) Else Collapse(p)
            Return 0
        End Function

        ''' <summary>Deletes the selection, or characters after the insertion point; a control's
        ''' edge is not deleted.</summary>
        Public Function Delete(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing) As Integer Implements Word.Selection.Delete
            ' Unit is ignored, and deleting a selection returns 1; Word returns the number of
            ' units deleted.
            If S < E Then
                St.Replace(S, E, "", R)
                Return 1
            End If
            Dim n = 0
            For i = 1 To Arg(Count, 1)
                If S >= St.Length - 1 OrElse Story.IsMarker(St.Chars(S)) Then Exit For
                St.Replace(S, S + 1, "", R)
                n += 1
            Next
            Return n
        End Function

        Public Sub TypeText(ByVal Text As String) Implements Word.Selection.TypeText
            St.Replace(S, E, Story.Normalize(Text), R)
            Collapse(E)
        End Sub

        Public Sub TypeParagraph() Implements Word.Selection.TypeParagraph
            TypeText(vbCr)
        End Sub

        Public Sub TypeBackspace() Implements Word.Selection.TypeBackspace
            If S < E Then
                St.Replace(S, E, "", R)
            ElseIf S > 0 Then
                If Story.IsMarker(St.Chars(S - 1)) Then Collapse(S - 1) Else St.Replace(S - 1, S, "", R)
            End If
        End Sub

        Public Sub WholeStory() Implements Word.Selection.WholeStory
            SetSpan(0, St.Length)
        End Sub

        Public Sub Copy() Implements Word.Selection.Copy
            Dim f = St.Copy(S, E)
            Dim t = St.TableAt(S)
            If t IsNot Nothing Then
                Dim rows = St.Cells(t)
                For a = 1 To rows.Count
                    For b = a To rows.Count
                        If St.RowRange(t, a).Item1 = S AndAlso St.RowRange(t, b).Item2 = E Then f.IsRows = True
                    Next
                Next
            End If
            Story.Clipboard = f
        End Sub

        Public Sub Paste() Implements Word.Selection.Paste
            If Story.Clipboard Is Nothing Then Throw New COMException("This method or property is not available because the Clipboard is empty or not valid.")
            St.Paste(S, E, Story.Clipboard, R)
            Collapse(E)
        End Sub

        ''' <summary>Rows on the clipboard go in as new rows above the row of the selection.</summary>
        Public Sub PasteAndFormat(ByVal Type As Word.WdRecoveryType) Implements Word.Selection.PasteAndFormat
            ' Type is ignored. Only two things decide how the paste goes: whether the clipboard
            ' holds whole rows and whether the cursor is in a table cell.
            Dim t = St.TableAt(S)
            Dim row, col As Integer
            If Story.Clipboard IsNot Nothing AndAlso Story.Clipboard.IsRows AndAlso t IsNot Nothing AndAlso St.CellOf(t, S, row, col) Then
                Dim p = St.RowRange(t, row).Item1
                St.Paste(p, p, Story.Clipboard)
            Else
                Paste()
            End If
        End Sub

        ''' <summary>Formatting is not kept by this stand-in, so there is none to pick up.</summary>
        Public Sub CopyFormat() Implements Word.Selection.CopyFormat
        End Sub

        Public Sub Sort(Optional ByVal ExcludeHeader As Object = Nothing, Optional ByVal FieldNumber As Object = Nothing, Optional ByVal SortFieldType As Object = Nothing, Optional ByVal SortOrder As Object = Nothing, Optional ByVal FieldNumber2 As Object = Nothing, Optional ByVal SortFieldType2 As Object = Nothing, Optional ByVal SortOrder2 As Object = Nothing) Implements Word.Selection.Sort
            Dim t = St.TableAt(S)
            ' Word sorts the paragraphs of a selection that is outside a table; here that throws.
            If t Is Nothing Then Throw New COMException("The Sort command works only on tables here.")
            Dim cols = St.Cells(t)(0).Count
            Dim keys As New List(Of Tuple(Of Integer, Integer, Integer))
            For Each k In {Tuple.Create(FieldNumber, SortFieldType, SortOrder), Tuple.Create(FieldNumber2, SortFieldType2, SortOrder2)}
                If Not Documents.Given(k.Item1) Then Continue For
                Dim f = CInt(k.Item1)
                If f < 1 OrElse f > cols Then Throw New COMException("The requested member of the collection does not exist.")
                keys.Add(Tuple.Create(f, Arg(k.Item2, 0), Arg(k.Item3, 0)))
            Next
            St.SortRows(t, Documents.Given(ExcludeHeader) AndAlso CBool(ExcludeHeader), keys)
        End Sub
    End Class

    ''' <summary>The colour of a selection, kept on the content controls it covers.</summary>
    Public Class Font
        Implements Word.Font

        Private ReadOnly _doc As Document
        Private ReadOnly _s, _e As Integer

        Friend Sub New(ByVal doc As Document, ByVal s As Integer, ByVal e As Integer)
            _doc = doc
            _s = s
            _e = e
        End Sub

        Private Function Covered() As List(Of ContentControl)
            ' Text outside content controls keeps no colour here: setting ColorIndex there does
            ' nothing, and reading it gives 0. Over controls of mixed colours the first control's
            ' colour is read, whereas Word gives wdUndefined.
            Return _doc.Story.Objects.Values.OfType(Of ContentControl)().Where(Function(c) c.StartPos < _e AndAlso c.EndPos >= _s AndAlso c.StartPos >= _s - 1).ToList()
        End Function

        Public Property ColorIndex As Integer Implements Word.Font.ColorIndex
            Get
                Dim c = Covered().FirstOrDefault()
                Return If(c Is Nothing, 0, c.ColorIndex)
            End Get
            Set(ByVal value As Integer)
                For Each c In Covered()
                    c.ColorIndex = value
                Next
            End Set
        End Property
    End Class

    Public Class Replacement
        Implements Word.Replacement
        Public Property Text As String = "" Implements Word.Replacement.Text
    End Class

    ''' <summary>Find of a selection: within it, or from the insertion point to the end.</summary>
    Public Class Find
        Implements Word.Find

        Private ReadOnly _doc As Document
        Private ReadOnly _sel As Selection

        Friend Sub New(ByVal doc As Document, ByVal sel As Selection)
            _doc = doc
            _sel = sel
        End Sub

        Public Property Text As String = "" Implements Word.Find.Text
        Public ReadOnly Property Replacement As Word.Replacement = New Replacement() Implements Word.Find.Replacement
        Public Property Forward As Boolean = True Implements Word.Find.Forward

        Public Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal MatchCase As Object = Nothing, Optional ByVal MatchWholeWord As Object = Nothing, Optional ByVal MatchWildcards As Object = Nothing, Optional ByVal MatchSoundsLike As Object = Nothing, Optional ByVal MatchAllWordForms As Object = Nothing, Optional ByVal Forward As Object = Nothing, Optional ByVal Wrap As Object = Nothing, Optional ByVal Format As Object = Nothing, Optional ByVal ReplaceWith As Object = Nothing, Optional ByVal Replace As Object = Nothing) As Boolean Implements Word.Find.Execute
            ' MatchWholeWord, MatchWildcards, MatchSoundsLike, MatchAllWordForms, Forward, Wrap
            ' and Format are ignored, as is the Forward property. The search always runs forward
            ' over plain text, with no wrapping.
            Dim what = If(Documents.Given(FindText), CStr(FindText), Text)
            If what = "" Then Return False
            Dim withText = Story.Normalize(If(Documents.Given(ReplaceWith), CStr(ReplaceWith), Replacement.Text))
            Dim cmp = If(Documents.Given(MatchCase) AndAlso CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim st = _doc.Story
            Dim scopeEnd As New Range(_doc, If(_sel.S < _sel.E, _sel.E, st.Length), 0)
            Dim p = _sel.S
            Dim all = Documents.Given(Replace) AndAlso CInt(Replace) = Word.WdReplace.wdReplaceAll
            Dim found = False
            Do
                Dim i = st.Chars.ToString().IndexOf(what, p, cmp)
                If i < 0 OrElse i + what.Length > scopeEnd.S Then Exit Do
                found = True
                ' With wdReplaceOne, or with Replace omitted, this only selects the first match;
                ' Word with wdReplaceOne would also replace it.
                If Not all Then
                    _sel.SetSpan(i, i + what.Length)
                    Exit Do
                End If
                st.Replace(i, i + what.Length, withText)
                p = i + withText.Length
            Loop
            Return found
        End Function
    End Class

    Public Class ContentControls
        Implements Word.ContentControls

        Private ReadOnly _doc As Document
        Private ReadOnly _s, _e As Integer

        Friend Sub New(ByVal doc As Document, ByVal s As Integer, ByVal e As Integer)
            _doc = doc
            _s = s
            _e = e
        End Sub

        Friend Function List() As List(Of ContentControl)
            Return _doc.Story.Objects.Values.OfType(Of ContentControl)().Where(Function(c) c.StartPos >= _s - 1 AndAlso c.StartPos < _e).
                OrderBy(Function(c) c.StartPos).ToList()
        End Function

        ''' <summary>A new control around the range (a check box replaces its text); when the
        ''' selection was that range, it is the new control's text after.</summary>
        Public Function Add(Optional ByVal Type As Word.WdContentControlType = Word.WdContentControlType.wdContentControlRichText, Optional ByVal Range As Object = Nothing) As Word.ContentControl Implements Word.ContentControls.Add
            Dim st = _doc.Story
            ' With Range omitted, the control wraps this collection's own span, which for
            ' Document.ContentControls is the whole document. Word would place it at the current
            ' selection.
            Dim s = _s, e = _e
            If Range IsNot Nothing Then
                s = CType(Range, Range).S : e = CType(Range, Range).E
            End If
            Dim sel = _doc.Selection
            Dim selWasRange = sel.S = s AndAlso sel.E = e
            Dim cc = CType(st.Add(New ContentControl With {.Type = Type}), ContentControl)
            Dim inPlaceholder = st.Objects.Values.OfType(Of ContentControl)().Any(Function(c) c.ShowingPlaceholder AndAlso s >= c.StartPos + 1 AndAlso e <= c.EndPos)
            If Type = Word.WdContentControlType.wdContentControlCheckBox Then
                st.Replace(s, e, cc.StartMarker & Story.CheckBox & cc.EndMarker)
            ElseIf inPlaceholder Then
                ' The placeholder of a control around the range is not text of the new one.
                st.Replace(s, e, cc.StartMarker & cc.EndMarker)
            Else
                st.InsertRaw(e, cc.EndMarker)
                st.InsertRaw(s, cc.StartMarker)
            End If
            If selWasRange Then sel.SetSpan(cc.StartPos + 1, cc.EndPos)
            Return cc
        End Function

        Public ReadOnly Property Count As Integer Implements Word.ContentControls.Count
            Get
                Return List().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().GetEnumerator()
        End Function
    End Class

    Public Class ContentControl
        Inherits Anchored
        Implements Word.ContentControl

        Friend Type As Word.WdContentControlType
        Friend PlaceholderText As String = ""
        Friend ShowingPlaceholder As Boolean
        Friend ColorIndex As Integer
        Friend ReadOnly Entries As New List(Of String)

        Public Property Tag As String = "" Implements Word.ContentControl.Tag
        Public Property Title As String = "" Implements Word.ContentControl.Title
        Public Property Temporary As Boolean Implements Word.ContentControl.Temporary

        Private ReadOnly Property Doc As Document
            Get
                Return Story.Owner
            End Get
        End Property

        ''' <summary>The control's text, or its placeholder while it shows one.</summary>
        Public ReadOnly Property Range As Word.Range Implements Word.ContentControl.Range
            Get
                Return New Range(Doc, StartPos + 1, EndPos)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return Story.Visible(StartPos + 1, EndPos)
            End Get
        End Property

        Public ReadOnly Property DropdownListEntries As Word.ContentControlListEntries Implements Word.ContentControl.DropdownListEntries
            Get
                Return New ContentControlListEntries(Me)
            End Get
        End Property

        ''' <summary>The pick list of a drop-down or combo box.</summary>
        Public ReadOnly Property ListEntries As List(Of String)
            Get
                Return Entries.ToList()
            End Get
        End Property

        Public Sub Delete(Optional ByVal DeleteContents As Boolean = False) Implements Word.ContentControl.Delete
            If DeleteContents OrElse ShowingPlaceholder Then
                Story.Replace(StartPos, EndPos + 1, "")
            Else
                Unwrap()
            End If
        End Sub

        Friend Sub Unwrap()
            Story.RemoveMarker(EndPos)
            Story.RemoveMarker(StartPos)
            Story.Objects.Remove(Id)
        End Sub

        Public Sub Copy() Implements Word.ContentControl.Copy
            Story.Clipboard = Story.Copy(StartPos, EndPos + 1)
        End Sub

        Public Sub SetPlaceholderText(Optional ByVal BuildingBlock As Object = Nothing, Optional ByVal Range As Object = Nothing, Optional ByVal Text As Object = Nothing) Implements Word.ContentControl.SetPlaceholderText
            ' BuildingBlock and Range are ignored; only Text sets the placeholder.
            PlaceholderText = If(Documents.Given(Text), CStr(Text), "")
            If ShowingPlaceholder OrElse EndPos = StartPos + 1 Then
                If EndPos > StartPos + 1 Then Story.RemoveSpan(StartPos + 1, EndPos)
                Dim sel = Doc.Selection
                Dim cursorInside = sel.S > StartPos AndAlso sel.E <= EndPos
                Story.InsertRaw(EndPos, PlaceholderText)
                ShowingPlaceholder = PlaceholderText <> ""
                ' As in Word, a cursor in a control showing its placeholder has all of it selected.
                If cursorInside Then sel.SetSpan(StartPos + 1, EndPos)
            End If
        End Sub

        Friend Overrides Function Clone() As Anchored
            Dim c As New ContentControl With {.Type = Type, .Tag = Tag, .Title = Title, .Temporary = Temporary,
                .PlaceholderText = PlaceholderText, .ShowingPlaceholder = ShowingPlaceholder, .ColorIndex = ColorIndex}
            c.Entries.AddRange(Entries)
            Return c
        End Function

        Private Shared ReadOnly TypeNames As String() = {"richtext", "text", "", "combobox", "dropdown", "", "date", "", "checkbox"}

        Friend Overrides Function OpenTag() As String
            Dim s = "cc tag=" & Story.Quote(Tag) & " title=" & Story.Quote(Title) & " type=" & Story.Quote(TypeNames(Type))
            If Temporary Then s &= " temporary=""true"""
            If PlaceholderText <> "" Then s &= " placeholder=" & Story.Quote(PlaceholderText)
            If ShowingPlaceholder Then s &= " showing=""true"""
            If ColorIndex <> 0 Then s &= " color=""" & ColorIndex & """"
            If Entries.Count > 0 Then s &= " entries=" & Story.Quote(String.Join("|", Entries))
            Return s
        End Function

        Friend Shared Function FromAttributes(ByVal a As Dictionary(Of String, String)) As ContentControl
            Dim get_ As Func(Of String, String) = Function(k) If(a.ContainsKey(k), a(k), "")
            Dim c As New ContentControl With {.Tag = get_("tag"), .Title = get_("title"), .PlaceholderText = get_("placeholder"),
                .Temporary = get_("temporary") = "true", .ShowingPlaceholder = get_("showing") = "true"}
            Dim t = Array.IndexOf(TypeNames, get_("type").ToLowerInvariant())
            c.Type = CType(If(t < 0 OrElse get_("type") = "", 0, t), Word.WdContentControlType)
            If get_("color") <> "" Then c.ColorIndex = CInt(get_("color"))
            If get_("entries") <> "" Then c.Entries.AddRange(get_("entries").Split("|"c))
            Return c
        End Function
    End Class

    Public Class ContentControlListEntries
        Implements Word.ContentControlListEntries

        Private ReadOnly _cc As ContentControl

        Friend Sub New(ByVal cc As ContentControl)
            _cc = cc
        End Sub

        Public Sub Clear() Implements Word.ContentControlListEntries.Clear
            _cc.Entries.Clear()
        End Sub

        Public Function Add(ByVal Text As String, Optional ByVal Value As String = "", Optional ByVal Index As Integer = 0) As Object Implements Word.ContentControlListEntries.Add
            ' Value and Index are ignored, and the return is the text itself rather than a list
            ' entry object as in Word.
            If _cc.Entries.Contains(Text) Then Throw New COMException("The drop-down list already has an entry '" & Text & "'.")
            _cc.Entries.Add(Text)
            Return Text
        End Function
    End Class

    Public Class Tables
        Implements Word.Tables

        Private ReadOnly _doc As Document
        Private ReadOnly _list As List(Of TableData)

        Friend Sub New(ByVal doc As Document, ByVal list As List(Of TableData))
            _doc = doc
            _list = list.OrderBy(Function(t) t.StartPos).ToList()
        End Sub

        Public ReadOnly Property Count As Integer Implements Word.Tables.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Word.Table Implements Word.Tables.Item
            ' An index out of range raises ArgumentOutOfRangeException from the list, as it does
            ' in Table.Cell. Word raises a COMException saying the requested member does not
            ' exist.
            Return New Table(_doc, _list(Index - 1))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.Select(Function(t) New Table(_doc, t)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Table
        Implements Word.Table

        Private ReadOnly _doc As Document
        Friend ReadOnly Data As TableData

        Friend Sub New(ByVal doc As Document, ByVal data As TableData)
            _doc = doc
            Me.Data = data
        End Sub

        Public ReadOnly Property Rows As Word.Rows Implements Word.Table.Rows
            Get
                Return New Rows(_doc, Data)
            End Get
        End Property

        Public ReadOnly Property Columns As Word.Columns Implements Word.Table.Columns
            Get
                Return New Columns(_doc.Story.Cells(Data)(0).Count)
            End Get
        End Property

        ''' <summary>The tables nested directly in this one.</summary>
        Public ReadOnly Property Tables As Word.Tables Implements Word.Table.Tables
            Get
                Dim st = _doc.Story
                Return New Tables(_doc, st.Objects.Values.OfType(Of TableData)().Where(Function(t) t IsNot Data AndAlso st.TableAt(t.StartPos) Is Data).ToList())
            End Get
        End Property

        Public ReadOnly Property ID As String Implements Word.Table.ID
            Get
                Return Data.TableId
            End Get
        End Property

        Public ReadOnly Property Title As String Implements Word.Table.Title
            Get
                Return Data.Title
            End Get
        End Property

        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Word.Cell Implements Word.Table.Cell
            Dim c = _doc.Story.Cells(Data)(Row - 1)(Column - 1)
            Return New Cell(New Range(_doc, c.Item1, c.Item2))
        End Function
    End Class

    Public Class Rows
        Implements Word.Rows

        Private ReadOnly _doc As Document
        Private ReadOnly _t As TableData

        Friend Sub New(ByVal doc As Document, ByVal t As TableData)
            _doc = doc
            _t = t
        End Sub

        Public ReadOnly Property Count As Integer Implements Word.Rows.Count
            Get
                Return _doc.Story.Cells(_t).Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Word.Row Implements Word.Rows.Item
            Dim r = _doc.Story.RowRange(_t, Index)
            Return New Row(New Range(_doc, r.Item1, r.Item2))
        End Function
    End Class

    Public Class Row
        Implements Word.Row

        Private ReadOnly _r As Range

        Friend Sub New(ByVal r As Range)
            _r = r
        End Sub

        Public ReadOnly Property Range As Word.Range Implements Word.Row.Range
            Get
                Return _r
            End Get
        End Property

        Public Sub [Select]() Implements Word.Row.Select
            _r.Select()
        End Sub
    End Class

    Public Class Columns
        Implements Word.Columns

        Friend Sub New(ByVal count As Integer)
            Me.Count = count
        End Sub

        Public ReadOnly Property Count As Integer Implements Word.Columns.Count
    End Class

    ''' <summary>A table cell or a bookmark: a named piece of the document.</summary>
    Public Class Cell
        Implements Word.Cell, Word.Bookmark

        Friend Sub New(ByVal r As Range)
            Range = r
        End Sub

        Public ReadOnly Property Range As Word.Range Implements Word.Cell.Range, Word.Bookmark.Range
    End Class

    Public Class Bookmarks
        Implements Word.Bookmarks

        Private ReadOnly _doc As Document

        Friend Sub New(ByVal doc As Document)
            _doc = doc
        End Sub

        Public Function Add(ByVal Name As String, Optional ByVal Range As Object = Nothing) As Word.Bookmark Implements Word.Bookmarks.Add
            Dim r = CType(Range, Range)
            ' The name is not checked, and a bookmark of the same name is redefined, as in Word.
            ' Word, however, rejects names that don't start with a letter or that contain spaces.
            _doc.BookmarkList(Name) = New Range(_doc, r.S, r.E)
            Return New Cell(_doc.BookmarkList(Name))
        End Function

        Public Property ShowHidden As Boolean Implements Word.Bookmarks.ShowHidden
    End Class

    Public Class Hyperlinks
        Implements Word.Hyperlinks

        Private ReadOnly _doc As Document

        Friend Sub New(ByVal doc As Document)
            _doc = doc
        End Sub

        ''' <summary>Puts a link in place of the anchor, showing TextToDisplay (else the address).</summary>
        Public Function Add(ByVal Anchor As Object, Optional ByVal Address As Object = Nothing, Optional ByVal SubAddress As Object = Nothing, Optional ByVal ScreenTip As Object = Nothing, Optional ByVal TextToDisplay As Object = Nothing, Optional ByVal Target As Object = Nothing) As Object Implements Word.Hyperlinks.Add
            Dim st = _doc.Story
            Dim r = CType(Anchor, Range)
            Dim link = CType(st.Add(New LinkData With {.Address = CStr(Address)}), LinkData)
            Dim shown = If(Documents.Given(TextToDisplay) AndAlso CStr(TextToDisplay) <> "", CStr(TextToDisplay), CStr(Address))
            st.Replace(r.S, r.E, link.StartMarker & Story.Normalize(shown) & link.EndMarker)
            Return link
        End Function
    End Class

    ''' <summary>Word's recent files, kept in the registry as Word keeps them.</summary>
    Public Class RecentFiles
        Implements Word.RecentFiles

        Private Const Key As String = "HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Word\File MRU"

        Friend Shared Function Load() As List(Of String)
            Dim l As New List(Of String)
            Dim i = 1
            Do
                Dim v = CStr(Registry.GetValue(Key, "Item " & i, Nothing))
                If String.IsNullOrEmpty(v) Then Exit Do
                l.Add(v)
                i += 1
            Loop
            Return l
        End Function

        Friend Shared Sub Store(ByVal l As List(Of String))
            ' Nothing shortens the list; Word keeps only as many recent files as its setting
            ' allows.
            For i = 1 To l.Count + 1
                Registry.SetValue(Key, "Item " & i, If(i <= l.Count, l(i - 1), ""))
            Next
        End Sub

        Friend Shared Sub Remember(ByVal path As String)
            Dim l = Load()
            l.RemoveAll(Function(x) String.Equals(x, path, StringComparison.OrdinalIgnoreCase))
            l.Insert(0, path)
            Store(l)
        End Sub

        Public Function Add(ByVal FileName As Object, Optional ByVal [ReadOnly] As Object = Nothing) As Word.RecentFile Implements Word.RecentFiles.Add
            Dim path = If(TypeOf FileName Is Document, CType(FileName, Document).FullName, Document.Normalize(CStr(FileName)))
            Remember(path)
            Return New RecentFile(path)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Word.RecentFile Implements Word.RecentFiles.Item
            Get
                Return New RecentFile(Load()(Index - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements Word.RecentFiles.Count
            Get
                Return Load().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Load().Select(Function(p) New RecentFile(p)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class RecentFile
        Implements Word.RecentFile

        Private ReadOnly _path As String

        Friend Sub New(ByVal path As String)
            _path = path
        End Sub

        Public ReadOnly Property Name As String Implements Word.RecentFile.Name
            Get
                Return System.IO.Path.GetFileName(_path)
            End Get
        End Property

        ''' <summary>The entry's place in the list now, from 1.</summary>
        Public ReadOnly Property Index As Integer Implements Word.RecentFile.Index
            Get
                Return RecentFiles.Load().FindIndex(Function(x) String.Equals(x, _path, StringComparison.OrdinalIgnoreCase)) + 1
            End Get
        End Property

        Public Sub Delete() Implements Word.RecentFile.Delete
            Dim l = RecentFiles.Load()
            l.RemoveAll(Function(x) String.Equals(x, _path, StringComparison.OrdinalIgnoreCase))
            RecentFiles.Store(l)
        End Sub
    End Class

    ''' <summary>A document's custom properties, saved with it.</summary>
    Public Class DocumentProperties
        Implements Core.DocumentProperties

        Friend ReadOnly List As New List(Of DocumentProperty)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Core.DocumentProperty Implements Core.DocumentProperties.Item
            Get
                Dim p = If(TypeOf Index Is String, List.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase)),
                           If(CInt(Index) >= 1 AndAlso CInt(Index) <= List.Count, List(CInt(Index) - 1), Nothing))
                If p Is Nothing Then Throw New ArgumentException("Invalid procedure call or argument")
                Return p
            End Get
        End Property

        Public Function Add(ByVal Name As String, ByVal LinkToContent As Boolean, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal LinkSource As Object = Nothing) As Core.DocumentProperty Implements Core.DocumentProperties.Add
            ' LinkToContent, Type and LinkSource are ignored. Value is stored as passed, and after
            ' a save and Load every property comes back as a string.
            If List.Any(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase)) Then Throw New COMException("A property named '" & Name & "' already exists.")
            Dim p As New DocumentProperty(Me, Name, Value)
            List.Add(p)
            Return p
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class DocumentProperty
        Implements Core.DocumentProperty

        Private ReadOnly _owner As DocumentProperties

        Friend Sub New(ByVal owner As DocumentProperties, ByVal name As String, ByVal value As Object)
            _owner = owner
            Me.Name = name
            Me.Value = value
        End Sub

        Public ReadOnly Property Name As String Implements Core.DocumentProperty.Name
        Public Property Value As Object Implements Core.DocumentProperty.Value

        Public Sub Delete() Implements Core.DocumentProperty.Delete
            _owner.List.Remove(Me)
        End Sub
    End Class

End Namespace
