' Stand-in for Outlook's message store: one text file that the user writes, read when Outlook
' starts and written back when the add-in saves or sends an item. Format (one "key: value" a line,
' "#" starts a comment):
'   version: 14.0.0          user: Ann Organizer <ann@example.com>
'   [person] Name <address>   [room] Name <address>   [resource] Name <address>   [list] Name <address>
'     busy: 2026-12-16 09:00 to 2026-12-16 10:30      member: Name        (lists only)
'   [appointment] ID  |  [mail] ID  |  [task] ID  |  [occurrence] ID @ start   (item sections)
'     see AppointmentItem, MailItem and TaskItem for their keys; recipient: Name | type | response
Imports System.Globalization
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace OutlookStandIn

    Public Class Store
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm"

        Private Shared _current As Store
        Private ReadOnly _path As String
        Private _nextId As Integer = 1
        Private ReadOnly _apps As New List(Of Application)

        ''' <summary>
        ''' The version is whatever the store file's version line gives, or 16.0.0 without one, not
        ''' the version of an installed Outlook.
        ''' </summary>
        Public Property Version As String = "16.0.0"
        Public Property UserName As String = "Outlook User"
        Public Property UserAddress As String = "user@example.com"
        Public ReadOnly Property Entries As New List(Of AddressEntry)
        Public ReadOnly Property Items As New List(Of ItemBase)
        Friend ReadOnly Property Exceptions As New List(Of AppointmentItem)

        ''' <summary>The inspectors open in this Outlook, the last one active.</summary>
        Public ReadOnly Property Inspectors As New List(Of Inspector)

        ''' <summary>The store every Outlook object of this process works on.</summary>
        Public Shared ReadOnly Property Current As Store
            Get
                If _current Is Nothing Then _current = New Store(Nothing)
                Return _current
            End Get
        End Property

        ''' <summary>Opens the store file (Outlook starting on this profile).</summary>
        Public Shared Function Open(ByVal path As String) As Store
            _current = New Store(path)
            Return _current
        End Function

        Private Sub New(ByVal path As String)
            _path = path
            If path IsNot Nothing AndAlso File.Exists(path) Then Load(File.ReadAllLines(path))
        End Sub

        Public ReadOnly Property ActiveInspector As Inspector
            Get
                Return Inspectors.LastOrDefault()
            End Get
        End Property

        Friend Sub Register(ByVal app As Application)
            _apps.Add(app)
        End Sub

        Friend Sub Unregister(ByVal app As Application)
            _apps.Remove(app)
        End Sub

        Friend Sub Activate(ByVal insp As Inspector)
            If ActiveInspector Is insp Then Return
            Inspectors.Remove(insp)
            Inspectors.Add(insp)
            For Each a In _apps.ToList()
                a.OnInspectorActivated(insp)
            Next
        End Sub

        Friend Sub CloseInspector(ByVal insp As Inspector)
            Dim wasActive = ActiveInspector Is insp
            Inspectors.Remove(insp)
            If wasActive AndAlso ActiveInspector IsNot Nothing Then
                For Each a In _apps.ToList()
                    a.OnInspectorActivated(ActiveInspector)
                Next
            End If
        End Sub

        ''' <summary>Raises the send event; False when an add-in cancelled it.</summary>
        Friend Function Sending(ByVal item As Object) As Boolean
            Dim e As New System.ComponentModel.CancelEventArgs()
            For Each a In _apps.ToList()
                a.OnItemSending(item, e)
                If e.Cancel Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Entry IDs here are short counters such as ID0001 that step past any ID already loaded
        ''' from the file, unlike the long hex strings a real Outlook store assigns, and Find
        ''' matches them ignoring case.
        ''' </summary>
        Friend Function NewId() As String
            Dim id As String
            Do
                id = "ID" & _nextId.ToString("0000")
                _nextId += 1
            Loop While Find(id) IsNot Nothing
            Return id
        End Function

        Public Function Find(ByVal entryId As String) As ItemBase
            Return Items.FirstOrDefault(Function(i) String.Equals(i.EntryID, entryId, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The address book entry with this name or address, else Nothing.</summary>
        Public Function FindEntry(ByVal nameOrAddress As String) As AddressEntry
            If nameOrAddress Is Nothing Then Return Nothing
            Dim key = nameOrAddress.Trim()
            Return Entries.FirstOrDefault(Function(e) String.Equals(e.Name, key, StringComparison.OrdinalIgnoreCase) OrElse
                                                        String.Equals(e.Address, key, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Writes the whole store back to its file.</summary>
        Public Sub Save()
            ' The whole store, address book included, is rewritten as one file, and nothing is
            ' written for a store that Current created without a path.
            If _path Is Nothing Then Return
            Dim l As New List(Of String) From {"version: " & Version, "user: " & FormatEntry(UserName, UserAddress), ""}
            For Each e In Entries
                e.Write(l)
                l.Add("")
            Next
            For Each i In Items
                i.Write(l)
                l.Add("")
            Next
            For Each o In Exceptions
                o.Write(l)
                l.Add("")
            Next
            File.WriteAllLines(_path, l)
        End Sub

        Private Sub Load(ByVal lines As String())
            Dim current As Object = Nothing
            For Each raw In lines
                Dim line = raw.Trim()
                If line = "" OrElse line.StartsWith("#") Then Continue For
                If line.StartsWith("[") Then
                    Dim close = line.IndexOf("]"c)
                    Dim kind = line.Substring(1, close - 1).Trim().ToLowerInvariant()
                    Dim rest = line.Substring(close + 1).Trim()
                    current = StartSection(kind, rest)
                    Continue For
                End If
                Dim colon = line.IndexOf(":"c)
                If colon < 0 Then Throw New FormatException("Store line without a key: " & raw)
                Dim key = line.Substring(0, colon).Trim().ToLowerInvariant()
                Dim value = line.Substring(colon + 1).Trim()
                If current Is Nothing Then
                    Select Case key
                        Case "version" : Version = value
                        Case "user"
                            Dim n As String = Nothing, a As String = Nothing
                            ParseEntry(value, n, a)
                            UserName = n : UserAddress = a
                        Case Else : Throw New FormatException("Unknown store key: " & raw)
                    End Select
                ElseIf TypeOf current Is AddressEntry Then
                    CType(current, AddressEntry).Read(key, value)
                Else
                    CType(current, ItemBase).Read(key, value)
                End If
            Next
            For Each i In Items.Concat(Exceptions)
                i.MarkSaved()
            Next
        End Sub

        Private Function StartSection(ByVal kind As String, ByVal rest As String) As Object
            Select Case kind
                Case "person", "room", "resource", "list"
                    Dim n As String = Nothing, a As String = Nothing
                    ParseEntry(rest, n, a)
                    Dim e As New AddressEntry(Me, n, a, kind)
                    Entries.Add(e)
                    Return e
                Case "appointment", "mail", "task"
                    Dim item As ItemBase
                    If kind = "appointment" Then
                        item = New AppointmentItem(Me)
                    ElseIf kind = "mail" Then
                        item = New MailItem(Me)
                    Else
                        item = New TaskItem(Me)
                    End If
                    item.EntryIDValue = If(rest = "", NewId(), rest)
                    Items.Add(item)
                    Return item
                Case "occurrence"
                    Dim at = rest.IndexOf("@"c)
                    Dim o As New AppointmentItem(Me)
                    o.EntryIDValue = rest.Substring(0, at).Trim()
                    o.OccurrenceOf = rest.Substring(at + 1).Trim()
                    Exceptions.Add(o)
                    Return o
                Case Else
                    Throw New FormatException("Unknown store section: [" & kind & "]")
            End Select
        End Function

        Friend Shared Sub ParseEntry(ByVal s As String, ByRef name As String, ByRef address As String)
            Dim lt = s.IndexOf("<"c)
            If lt >= 0 Then
                name = s.Substring(0, lt).Trim()
                address = s.Substring(lt + 1).TrimEnd(">"c, " "c)
            Else
                name = s.Trim()
                address = s.Trim()
            End If
        End Sub

        Friend Shared Function FormatEntry(ByVal name As String, ByVal address As String) As String
            Return name & " <" & address & ">"
        End Function

        Friend Shared Function ParseDate(ByVal s As String) As Date
            Return Date.ParseExact(s.Trim(), {"yyyy-MM-dd HH:mm", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None)
        End Function

        Friend Shared Function FormatDate(ByVal d As Date) As String
            Return d.ToString(DateFormat, CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
