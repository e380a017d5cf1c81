' Stand-in for Word's document store: a document kept as one story of characters, as Word keeps it.
' Paragraph marks are vbCr, manual line breaks Chr(11). Content controls, tables and hyperlinks
' sit in the story as pairs of private marker characters, one pair per object, so they move with
' the text; table cells and rows end with a cell and a row marker. Ranges (and the selection) are
' positions that follow edits. Files are this stand-in's own text form, read and written by
' Load and Save: "property: name = value" lines, a "---" line, then the story with {{...}} tags.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace WordStandIn

    ''' <summary>What a marker pair stands for.</summary>
    Public MustInherit Class Anchored
        Friend Id As Integer
        Friend Story As Story

        Friend ReadOnly Property StartMarker As Char
            Get
                Return ChrW(&HE000 + 2 * Id)
            End Get
        End Property

        Friend ReadOnly Property EndMarker As Char
            Get
                Return ChrW(&HE001 + 2 * Id)
            End Get
        End Property

        ''' <summary>Position of the start marker; -1 once the object left the story.</summary>
        Friend ReadOnly Property StartPos As Integer
            Get
                Return Story.Chars.IndexOf(StartMarker)
            End Get
        End Property

        Friend ReadOnly Property EndPos As Integer
            Get
                Return Story.Chars.IndexOf(EndMarker)
            End Get
        End Property

        Friend MustOverride Function Clone() As Anchored
        Friend MustOverride Function OpenTag() As String
    End Class

    Friend Class LinkData
        Inherits Anchored
        Friend Address As String

        Friend Overrides Function Clone() As Anchored
            Return New LinkData With {.Address = Address}
        End Function

        Friend Overrides Function OpenTag() As String
            Return "link address=" & Story.Quote(Address)
        End Function
    End Class

    Friend Class TableData
        Inherits Anchored
        Friend TableId As String = ""
        Friend Title As String = ""

        Friend Overrides Function Clone() As Anchored
            Return New TableData With {.TableId = TableId, .Title = Title}
        End Function

        Friend Overrides Function OpenTag() As String
            Return "table id=" & Story.Quote(TableId) & " title=" & Story.Quote(Title)
        End Function
    End Class

    ''' <summary>A copied piece of a story with the objects whose markers it holds.</summary>
    Friend Class Fragment
        Friend Text As String
        Friend Objects As New List(Of Anchored)
        Friend IsRows As Boolean
    End Class

    ''' <summary>The characters of a story.</summary>
    Friend Class CharBuffer
        Private _s As String

        Friend Sub New(ByVal s As String)
            _s = s
        End Sub

        Default Friend ReadOnly Property Item(ByVal i As Integer) As Char
            Get
                Return _s(i)
            End Get
        End Property

        Friend ReadOnly Property Length As Integer
            Get
                Return _s.Length
            End Get
        End Property

        Friend Function IndexOf(ByVal c As Char) As Integer
            Return _s.IndexOf(c)
        End Function

        Friend Sub Insert(ByVal i As Integer, ByVal t As String)
            _s = _s.Insert(i, t)
        End Sub

        Friend Sub Remove(ByVal i As Integer, ByVal n As Integer)
            _s = _s.Remove(i, n)
        End Sub

        Friend Sub Append(ByVal t As String)
            _s &= t
        End Sub

        Friend Sub Clear()
            _s = ""
        End Sub

        Public Overrides Function ToString() As String
            Return _s
        End Function

        Public Overloads Function ToString(ByVal i As Integer, ByVal n As Integer) As String
            Return _s.Substring(i, n)
        End Function
    End Class

    Public Class Story
        Friend Const CellEnd As Char = ChrW(&HF8F0)
        Friend Const RowEnd As Char = ChrW(&HF8F1)
        Friend Const CheckBox As String = ChrW(&H2610)

        Friend ReadOnly Chars As New CharBuffer(vbCr)
        Friend Owner As Document
        Friend ReadOnly Objects As New Dictionary(Of Integer, Anchored)
        Private ReadOnly _ranges As New List(Of WeakReference(Of Range))
        Private _nextId As Integer = 1

        ''' <summary>The one clipboard of this Word (and of Outlook's Word editors).</summary>
        Friend Shared Clipboard As Fragment

        Friend Function Add(ByVal o As Anchored) As Anchored
            o.Id = _nextId
            _nextId += 1
            o.Story = Me
            Objects(o.Id) = o
            Return o
        End Function

        Friend Sub Track(ByVal r As Range)
            _ranges.RemoveAll(Function(w) Not w.TryGetTarget(Nothing))
            _ranges.Add(New WeakReference(Of Range)(r))
        End Sub

        Private Iterator Function LiveRanges() As IEnumerable(Of Range)
            For Each w In _ranges.ToList()
                Dim r As Range = Nothing
                If w.TryGetTarget(r) Then Yield r
            Next
        End Function

        ''' <summary>Text as Word takes it: a line end (CR LF, LF) is a paragraph mark.</summary>
        Friend Shared Function Normalize(ByVal text As String) As String
            Return If(text, "").Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        End Function

        Friend Shared Function IsMarker(ByVal c As Char) As Boolean
            Return AscW(c) >= &HE000 AndAlso AscW(c) <= &HF8FF
        End Function

        Friend Function ObjectOf(ByVal c As Char) As Anchored
            Dim n = AscW(c) - &HE000
            If n < 0 OrElse AscW(c) >= &HF8F0 Then Return Nothing
            Dim o As Anchored = Nothing
            Objects.TryGetValue(n \ 2, o)
            Return o
        End Function

        Friend ReadOnly Property Length As Integer
            Get
                Return Chars.Length
            End Get
        End Property

        ''' <summary>The visible text of [s, e): markers dropped, table cells and rows shown as Word gives them.</summary>
        Friend Function Visible(ByVal s As Integer, ByVal e As Integer) As String
            Dim sb As New StringBuilder()
            For i = Math.Max(0, s) To Math.Min(e, Length) - 1
                Dim c = Chars(i)
                If c = CellEnd Then
                    sb.Append(vbCr & ChrW(7))
                ElseIf c = RowEnd Then
                    sb.Append(vbCr & ChrW(7))
                ElseIf Not IsMarker(c) Then
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Replaces [s, e) with text (Word's typing, Range.Text and deletion). Markers of
        ''' objects not wholly inside [s, e), and the cell and row marks of tables not wholly inside,
        ''' stay. An edit in a control showing its placeholder replaces the placeholder; a Temporary
        ''' control whose text is set gives way to its text; an emptied control shows its
        ''' placeholder again. The owner range, if given, then covers the new text.</summary>
        Friend Sub Replace(ByVal s As Integer, ByVal e As Integer, ByVal text As String, Optional ByVal owner As Range = Nothing)
            Dim temporary As New List(Of ContentControl)
            For Each cc In Objects.Values.OfType(Of ContentControl)().ToList()
                Dim cs = cc.StartPos + 1, ce = cc.EndPos
                If s >= cs AndAlso e <= ce Then
                    If cc.ShowingPlaceholder Then
                        s = cs : e = ce
                        cc.ShowingPlaceholder = False
                    End If
                    If cc.Temporary Then temporary.Add(cc)
                End If
            Next
            Dim whole = Objects.Values.Where(Function(o) o.StartPos >= s AndAlso o.EndPos < e).ToList()
            Dim wholeTables = whole.OfType(Of TableData)().ToList()
            Dim kept As New StringBuilder()
            For i = s To e - 1
                Dim c = Chars(i)
                If c = CellEnd OrElse c = RowEnd Then
                    Dim at = i
                    If Not wholeTables.Any(Function(t) t.StartPos < at AndAlso t.EndPos > at) Then kept.Append(c)
                ElseIf IsMarker(c) AndAlso Not whole.Contains(ObjectOf(c)) Then
                    kept.Append(c)
                End If
            Next
            Chars.Remove(s, e - s)
            Chars.Insert(s, text & kept.ToString())
            Dim delta = text.Length + kept.Length - (e - s)
            For Each r In LiveRanges()
                r.Shift(s, e, text.Length, delta)
            Next
            If owner IsNot Nothing Then owner.SetSpan(s, s + text.Length)
            For Each o In whole
                Objects.Remove(o.Id)
            Next
            For Each cc In temporary
                If cc.StartPos >= 0 Then cc.Unwrap()
            Next
            For Each cc In Objects.Values.OfType(Of ContentControl)().ToList()
                If Not cc.ShowingPlaceholder AndAlso cc.PlaceholderText <> "" AndAlso cc.EndPos = cc.StartPos + 1 Then
                    InsertRaw(cc.EndPos, cc.PlaceholderText)
                    cc.ShowingPlaceholder = True
                End If
            Next
        End Sub

        ''' <summary>Inserts text without any of Replace's control rules.</summary>
        Friend Sub InsertRaw(ByVal pos As Integer, ByVal text As String)
            Chars.Insert(pos, text)
            For Each r In LiveRanges()
                r.Shift(pos, pos, text.Length, text.Length)
            Next
        End Sub

        ''' <summary>Removes [s, e) without any of Replace's control rules.</summary>
        Friend Sub RemoveSpan(ByVal s As Integer, ByVal e As Integer)
            Chars.Remove(s, e - s)
            For Each r In LiveRanges()
                r.Shift(s, e, 0, s - e)
            Next
        End Sub

        ''' <summary>Removes a single marker character (unwrapping an object) and moves ranges.</summary>
        Friend Sub RemoveMarker(ByVal pos As Integer)
            Chars.Remove(pos, 1)
            For Each r In LiveRanges()
                r.Shift(pos, pos + 1, 0, -1)
            Next
        End Sub

        ''' <summary>Copies [s, e) with copies of the objects wholly inside it.</summary>
        Friend Function Copy(ByVal s As Integer, ByVal e As Integer) As Fragment
            Dim f As New Fragment()
            Dim sb As New StringBuilder()
            For i = s To e - 1
                Dim c = Chars(i)
                Dim o = ObjectOf(c)
                If o IsNot Nothing Then
                    If o.StartPos < s OrElse o.EndPos >= e Then Continue For
                    If c = o.StartMarker Then
                        Dim twin = o.Clone()
                        twin.Id = o.Id
                        f.Objects.Add(twin)
                    End If
                End If
                sb.Append(c)
            Next
            f.Text = sb.ToString()
            Return f
        End Function

        ''' <summary>Puts a copied fragment in place of [s, e), its objects made anew.</summary>
        Friend Sub Paste(ByVal s As Integer, ByVal e As Integer, ByVal f As Fragment, Optional ByVal owner As Range = Nothing)
            Dim map As New Dictionary(Of Char, Char)
            For Each o In f.Objects
                Dim n = Add(o.Clone())
                map(o.StartMarker) = n.StartMarker
                map(o.EndMarker) = n.EndMarker
            Next
            Dim text = New String(f.Text.Select(Function(c) If(map.ContainsKey(c), map(c), c)).ToArray())
            Replace(s, e, text, owner)
        End Sub

        ' ---- Lines, tables and cells ----

        Friend Shared Function IsLineEnd(ByVal c As Char) As Boolean
            Return c = vbCr OrElse c = ChrW(11) OrElse c = RowEnd
        End Function

        Friend Function LineStart(ByVal p As Integer) As Integer
            Dim i = Math.Min(p, Length) - 1
            While i >= 0 AndAlso Not IsLineEnd(Chars(i)) AndAlso Chars(i) <> CellEnd
                i -= 1
            End While
            Return i + 1
        End Function

        Friend Function LineEnd(ByVal p As Integer) As Integer
            Dim i = p
            While i < Length AndAlso Not IsLineEnd(Chars(i)) AndAlso Chars(i) <> CellEnd
                i += 1
            End While
            Return Math.Min(i, Length - 1)
        End Function

        ''' <summary>
        ''' Lines here end only at paragraph marks, manual line breaks and row ends, counted from
        ''' the start of the story, so text never wraps into extra lines; in Word, layout lines also
        ''' break where text wraps at the margin.
        ''' </summary>
        Friend Function LineNumber(ByVal p As Integer) As Integer
            Dim n = 1
            For i = 0 To Math.Min(p, Length) - 1
                If IsLineEnd(Chars(i)) Then n += 1
            Next
            Return n
        End Function

        ''' <summary>The innermost table holding position p, else Nothing.</summary>
        Friend Function TableAt(ByVal p As Integer) As TableData
            Return Objects.Values.OfType(Of TableData)().Where(Function(t) t.StartPos < p AndAlso t.EndPos >= p).
                OrderByDescending(Function(t) t.StartPos).FirstOrDefault()
        End Function

        ''' <summary>The cells of a table: for each row, the (start, end) of each cell's text.</summary>
        Friend Function Cells(ByVal t As TableData) As List(Of List(Of Tuple(Of Integer, Integer)))
            Dim rows As New List(Of List(Of Tuple(Of Integer, Integer)))
            Dim row As New List(Of Tuple(Of Integer, Integer))
            Dim cellStart = t.StartPos + 1
            Dim i = cellStart
            Dim stop_ = t.EndPos
            While i < stop_
                Dim nested = ObjectOf(Chars(i))
                If TypeOf nested Is TableData AndAlso nested.StartPos = i Then
                    i = nested.EndPos + 1
                    Continue While
                End If
                If Chars(i) = CellEnd Then
                    row.Add(Tuple.Create(cellStart, i))
                    cellStart = i + 1
                ElseIf Chars(i) = RowEnd Then
                    rows.Add(row)
                    row = New List(Of Tuple(Of Integer, Integer))
                    cellStart = i + 1
                End If
                i += 1
            End While
            Return rows
        End Function

        Friend Function RowRange(ByVal t As TableData, ByVal row As Integer) As Tuple(Of Integer, Integer)
            Dim c = Cells(t)(row - 1)
            Return Tuple.Create(c.First().Item1, c.Last().Item2 + 2)
        End Function

        ''' <summary>Row and column (from 1) of position p in table t.</summary>
        Friend Function CellOf(ByVal t As TableData, ByVal p As Integer, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim rows = Cells(t)
            For r = 0 To rows.Count - 1
                For c = 0 To rows(r).Count - 1
                    If p >= rows(r)(c).Item1 AndAlso p <= rows(r)(c).Item2 Then
                        row = r + 1
                        col = c + 1
                        Return True
                    End If
                Next
                ' The row mark itself belongs to the row's last cell.
                If rows(r).Count > 0 AndAlso p = rows(r).Last().Item2 + 1 Then
                    row = r + 1
                    col = rows(r).Count
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Sorts the rows of t (after the first, with excludeHeader) by the given keys.</summary>
        Friend Sub SortRows(ByVal t As TableData, ByVal excludeHeader As Boolean, ByVal keys As List(Of Tuple(Of Integer, Integer, Integer)))
            Dim rows = Cells(t)
            Dim first = If(excludeHeader, 1, 0)
            If rows.Count - first < 2 Then Return
            Dim s = RowRange(t, first + 1).Item1
            Dim e = RowRange(t, rows.Count).Item2
            Dim pieces As New List(Of Tuple(Of String, List(Of String)))
            For r = first To rows.Count - 1
                Dim rr = RowRange(t, r + 1)
                pieces.Add(Tuple.Create(Chars.ToString(rr.Item1, rr.Item2 - rr.Item1), rows(r).Select(Function(c) CellText(c.Item1, c.Item2)).ToList()))
            Next
            Dim ordered As IOrderedEnumerable(Of Tuple(Of String, List(Of String))) = Nothing
            For Each k In keys
                Dim col = k.Item1 - 1, kind = k.Item2, desc = k.Item3 = 1
                Dim keyOf As Func(Of Tuple(Of String, List(Of String)), IComparable) =
                    Function(p) SortKey(If(col < p.Item2.Count, p.Item2(col), ""), kind)
                If ordered Is Nothing Then
                    ordered = If(desc, pieces.OrderByDescending(keyOf), pieces.OrderBy(keyOf))
                Else
                    ordered = If(desc, ordered.ThenByDescending(keyOf), ordered.ThenBy(keyOf))
                End If
            Next
            Dim text = String.Concat(ordered.Select(Function(p) p.Item1))
            Chars.Remove(s, e - s)
            Chars.Insert(s, text)
        End Sub

        Private Function CellText(ByVal s As Integer, ByVal e As Integer) As String
            Dim t = Visible(s, e).Trim()
            ' A control still showing its placeholder holds no value.
            For Each cc In Objects.Values.OfType(Of ContentControl)()
                If cc.ShowingPlaceholder AndAlso cc.StartPos >= s AndAlso cc.EndPos <= e Then t = t.Replace(cc.PlaceholderText, "").Trim()
            Next
            Return t
        End Function

        ''' <summary>Dates sort by date and text by text; an empty or unreadable key sorts last.</summary>
        Private Shared Function SortKey(ByVal text As String, ByVal kind As Integer) As IComparable
            If kind = 2 OrElse kind = 1 Then
                Dim d As Date
                If Date.TryParse(text, d) Then Return Tuple.Create(0, d.Ticks, "")
                Return Tuple.Create(1, 0L, text.ToLowerInvariant())
            End If
            Return Tuple.Create(If(text = "", 1, 0), 0L, text.ToLowerInvariant())
        End Function

        ' ---- Files ----

        Friend Shared Function Quote(ByVal s As String) As String
            Return """" & If(s, "").Replace("&", "&amp;").Replace("""", "&quot;") & """"
        End Function

        Private Shared Function Unquote(ByVal s As String) As String
            Return s.Replace("&quot;", """").Replace("&amp;", "&")
        End Function

        ''' <summary>The story with its objects as {{...}} tags; line breaks as {{br}}.</summary>
        Friend Function Markup() As String
            Dim sb As New StringBuilder()
            For i = 0 To Length - 2
                Dim c = Chars(i)
                Dim o = ObjectOf(c)
                If c = CellEnd Then
                    sb.Append("{{cell}}")
                ElseIf c = RowEnd Then
                    sb.Append("{{row}}")
                ElseIf o IsNot Nothing AndAlso c = o.StartMarker Then
                    sb.Append("{{" & o.OpenTag() & "}}")
                ElseIf o IsNot Nothing Then
                    sb.Append("{{/" & o.OpenTag().Split(" "c)(0) & "}}")
                ElseIf c = ChrW(11) Then
                    sb.Append("{{br}}")
                ElseIf c = vbCr Then
                    sb.Append(vbLf)
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

        Friend Sub LoadMarkup(ByVal text As String)
            Chars.Clear()
            Objects.Clear()
            Dim open As New Stack(Of Anchored)
            Dim pos = 0
            For Each m As Match In Regex.Matches(text, "\{\{(/?)(\w+)((?:\s+\w+=""[^""]*"")*)\s*\}\}|\r?\n|[^{\r\n]+|\{")
                Dim v = m.Value
                If v.StartsWith("{{") Then
                    Dim closing = m.Groups(1).Value = "/"
                    Dim name = m.Groups(2).Value.ToLowerInvariant()
                    Dim attrs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each a As Match In Regex.Matches(m.Groups(3).Value, "(\w+)=""([^""]*)""")
                        attrs(a.Groups(1).Value) = Unquote(a.Groups(2).Value)
                    Next
                    If closing Then
                        Chars.Append(open.Pop().EndMarker)
                    ElseIf name = "cell" Then
                        Chars.Append(CellEnd)
                    ElseIf name = "row" Then
                        Chars.Append(RowEnd)
                    ElseIf name = "br" Then
                        Chars.Append(ChrW(11))
                    Else
                        Dim o As Anchored
                        Dim get_ As Func(Of String, String) = Function(k) If(attrs.ContainsKey(k), attrs(k), "")
                        Select Case name
                            Case "cc" : o = ContentControl.FromAttributes(attrs)
                            Case "table" : o = New TableData With {.TableId = get_("id"), .Title = get_("title")}
                            Case "link" : o = New LinkData With {.Address = get_("address")}
                            Case Else : Throw New FormatException("Unknown tag {{" & name & "}}")
                        End Select
                        Add(o)
                        Chars.Append(o.StartMarker)
                        open.Push(o)
                    End If
                ElseIf v = vbLf OrElse v = vbCrLf Then
                    Chars.Append(vbCr)
                Else
                    Chars.Append(v)
                End If
            Next
            Chars.Append(vbCr)
            For Each cc In Objects.Values.OfType(Of ContentControl)().ToList()
                If cc.PlaceholderText <> "" AndAlso Not cc.ShowingPlaceholder AndAlso cc.EndPos = cc.StartPos + 1 Then
                    InsertRaw(cc.EndPos, cc.PlaceholderText)
                    cc.ShowingPlaceholder = True
                End If
            Next
        End Sub
    End Class

End Namespace
