' Stand-in for Outlook: the application, its items, recipients and address book, working on the
' store file of Outlook.Store.vb. Outlook itself can't be had here. An item's body is edited in a
' stand-in Word document (the inspector's Word editor), as in Outlook.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace OutlookStandIn

    Public Class Application
        Implements Outlook.Application

        Private ReadOnly _store As Store
        Private Shared ReadOnly _explorer As New Explorer()

        Public Event InspectorActivated(ByVal inspector As Object)
        Public Event ItemSending(ByVal item As Object, ByVal e As CancelEventArgs)

        Public Sub New()
            _store = Store.Current
            _store.Register(Me)
        End Sub

        Friend Sub OnInspectorActivated(ByVal insp As Inspector)
            RaiseEvent InspectorActivated(insp)
        End Sub

        Friend Sub OnItemSending(ByVal item As Object, ByVal e As CancelEventArgs)
            RaiseEvent ItemSending(item, e)
        End Sub

        Public Function ActiveInspector() As Outlook.Inspector Implements Outlook._Application.ActiveInspector
            Return _store.ActiveInspector
        End Function

        Public Function ActiveExplorer() As Outlook.Explorer Implements Outlook._Application.ActiveExplorer
            Return _explorer
        End Function

        Public Function GetNamespace(ByVal Type As String) As Outlook.NameSpace Implements Outlook._Application.GetNamespace
            Return New [NameSpace](_store)
        End Function

        Public Function CreateItem(ByVal ItemType As Outlook.OlItemType) As Object Implements Outlook._Application.CreateItem
            Select Case ItemType
                Case Outlook.OlItemType.olMailItem : Return New MailItem(_store)
                Case Outlook.OlItemType.olAppointmentItem : Return New AppointmentItem(_store)
                ' Any item type other than mail or appointment gives a TaskItem here. Outlook
                ' instead returns an item of the type asked for, such as a ContactItem for
                ' olContactItem or a NoteItem for olNoteItem.
                Case Else : Return New TaskItem(_store)
            End Select
        End Function

        Public ReadOnly Property Session As Outlook.NameSpace Implements Outlook._Application.Session
            Get
                Return GetNamespace("MAPI")
            End Get
        End Property

        Public ReadOnly Property Version As String Implements Outlook._Application.Version
            Get
                Return _store.Version
            End Get
        End Property

        ''' <summary>
        ''' Quit only unregisters this object from the shared Store. Open inspectors, the store and
        ''' its items stay as they were, whereas Outlook closes the application and its windows.
        ''' </summary>
        Public Sub Quit() Implements Outlook._Application.Quit
            _store.Unregister(Me)
        End Sub
    End Class

    Public Class [NameSpace]
        Implements Outlook.NameSpace

        Private ReadOnly _store As Store

        Friend Sub New(ByVal store As Store)
            _store = store
        End Sub

        ''' <summary>
        ''' EntryIDStore is ignored, because the one Store holds every item. Outlook uses that
        ''' argument to choose the store in which the entry ID is looked up.
        ''' </summary>
        Public Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object Implements Outlook.NameSpace.GetItemFromID
            Dim item = _store.Find(EntryIDItem)
            If item Is Nothing Then Throw New COMException("The operation failed. An object could not be found.")
            Return item
        End Function

        ''' <summary>
        ''' Every folder type other than calendar and tasks gives the same set of mail items. Inbox,
        ''' Sent Items, Drafts, Contacts and the rest are not told apart here, unlike in Outlook,
        ''' where each default folder has its own contents.
        ''' </summary>
        Public Function GetDefaultFolder(ByVal FolderType As Outlook.OlDefaultFolders) As Outlook.MAPIFolder Implements Outlook.NameSpace.GetDefaultFolder
            Return New Folder(_store, FolderType)
        End Function
    End Class

    Public Class Folder
        Implements Outlook.Folder

        Private ReadOnly _store As Store
        Private ReadOnly _type As Outlook.OlDefaultFolders

        Friend Sub New(ByVal store As Store, ByVal type As Outlook.OlDefaultFolders)
            _store = store
            _type = type
        End Sub

        Public ReadOnly Property Items As Outlook.Items Implements Outlook.MAPIFolder.Items
            Get
                Return New Items(_store, _type, Nothing)
            End Get
        End Property
    End Class

    ''' <summary>The items of a folder, optionally restricted to a start window and sorted.</summary>
    Public Class Items
        Implements Outlook.Items

        Private ReadOnly _store As Store
        Private ReadOnly _type As Outlook.OlDefaultFolders
        Private ReadOnly _filter As Func(Of ItemBase, Boolean)
        Private _sorted As Boolean

        Friend Sub New(ByVal store As Store, ByVal type As Outlook.OlDefaultFolders, ByVal filter As Func(Of ItemBase, Boolean))
            _store = store
            _type = type
            _filter = filter
        End Sub

        Public Property IncludeRecurrences As Boolean Implements Outlook.Items.IncludeRecurrences

        Private Function List() As List(Of ItemBase)
            Dim l As New List(Of ItemBase)
            For Each i In _store.Items
                Select Case _type
                    Case Outlook.OlDefaultFolders.olFolderCalendar
                        Dim a = TryCast(i, AppointmentItem)
                        If a Is Nothing Then Continue For
                        If IncludeRecurrences AndAlso a.IsRecurring Then l.AddRange(a.Occurrences()) Else l.Add(a)
                    Case Outlook.OlDefaultFolders.olFolderTasks
                        If TypeOf i Is TaskItem Then l.Add(i)
                    Case Else
                        If TypeOf i Is MailItem Then l.Add(i)
                End Select
            Next
            If _filter IsNot Nothing Then l = l.Where(_filter).ToList()
            If _sorted Then l = l.OrderBy(Function(i) CType(i, AppointmentItem).Start).ToList()
            Return l
        End Function

        Public Function Add(Optional ByVal Type As Object = Nothing) As Object Implements Outlook.Items.Add
            Select Case _type
                Case Outlook.OlDefaultFolders.olFolderCalendar : Return New AppointmentItem(_store)
                Case Outlook.OlDefaultFolders.olFolderTasks : Return New TaskItem(_store)
                Case Else : Return New MailItem(_store)
            End Select
        End Function

        ''' <summary>Takes a filter of [Start] comparisons joined by AND.</summary>
        Public Function Restrict(ByVal Filter As String) As Outlook.Items Implements Outlook.Items.Restrict
            ' Outlook's Restrict also takes other properties, OR, and DASL filters. Here any
            ' condition that is not a [Start] comparison throws, and the date text is read with
            ' Date.Parse in the current culture.
            Dim tests As New List(Of Func(Of Date, Boolean))
            For Each part In System.Text.RegularExpressions.Regex.Split(Filter, "\s+AND\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim m = System.Text.RegularExpressions.Regex.Match(part, "\[Start\]\s*(>=|<=|>|<|=)\s*'([^']*)'", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If Not m.Success Then Throw New COMException("Cannot parse condition. Error at """ & part & """.")
                Dim op = m.Groups(1).Value
                Dim d = Date.Parse(m.Groups(2).Value)
                tests.Add(Function(s) (op = ">=" AndAlso s >= d) OrElse (op = "<=" AndAlso s <= d) OrElse (op = ">" AndAlso s > d) OrElse (op = "<" AndAlso s < d) OrElse (op = "=" AndAlso s = d))
            Next
            Dim r As New Items(_store, _type, Function(i) TypeOf i Is AppointmentItem AndAlso tests.All(Function(t) t(CType(i, AppointmentItem).Start)))
            r.IncludeRecurrences = IncludeRecurrences
            Return r
        End Function

        ''' <summary>
        ''' Both arguments are ignored. Items are always sorted ascending by Start, whereas Outlook
        ''' sorts by the named property and honours Descending. Sorting a collection that holds mail
        ''' or task items fails in List, where each item is cast to AppointmentItem.
        ''' </summary>
        Public Sub Sort(ByVal [Property] As String, Optional ByVal Descending As Object = Nothing) Implements Outlook.Items.Sort
            _sorted = True
        End Sub

        ''' <summary>
        ''' This gives the true number of items, occurrences included, even with IncludeRecurrences
        ''' on. In Outlook, Count of a collection that includes recurrences is not a reliable
        ''' number.
        ''' </summary>
        Public ReadOnly Property Count As Integer Implements Outlook.Items.Count
            Get
                Return List().Count
            End Get
        End Property

        ''' <summary>
        ''' Only a 1-based number is accepted as the index. Outlook's Items.Item also accepts a
        ''' string and matches it against the items' default property (the subject).
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object Implements Outlook.Items.Item
            Get
                Return List()(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List().GetEnumerator()
        End Function
    End Class

    Public Class Explorer
        Implements Outlook.Explorer

        Public ReadOnly Property Selection As Outlook.Selection Implements Outlook.Explorer.Selection
            Get
                Return New Selection()
            End Get
        End Property
    End Class

    ''' <summary>The explorer's selection; the stand-in's explorer selects nothing.</summary>
    Public Class Selection
        Implements Outlook.Selection

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of Object)().GetEnumerator()
        End Function
    End Class

    ''' <summary>The window of one item; its body is edited in a Word editor.</summary>
    Public Class Inspector
        Implements Outlook.Inspector

        Private ReadOnly _item As ItemBase

        Friend Sub New(ByVal item As ItemBase)
            _item = item
        End Sub

        Public ReadOnly Property CurrentItem As Object Implements Outlook._Inspector.CurrentItem
            Get
                Return _item
            End Get
        End Property

        Public ReadOnly Property EditorType As Outlook.OlEditorType Implements Outlook._Inspector.EditorType
            Get
                Return Outlook.OlEditorType.olEditorWord
            End Get
        End Property

        Public ReadOnly Property WordEditor As Object Implements Outlook._Inspector.WordEditor
            Get
                Return _item.Editor
            End Get
        End Property

        Public Sub Activate() Implements Outlook._Inspector.Activate
            _item.Store.Activate(Me)
        End Sub
    End Class

    ''' <summary>What the three kinds of item share: identity, body, recipients, saving.</summary>
    Public MustInherit Class ItemBase
        Implements Outlook._ItemCommon

        Friend ReadOnly Store As Store
        Friend EntryIDValue As String
        Private _saved As List(Of String)
        Private _inspector As Inspector
        Private _body As String = ""
        Private _editor As WordStandIn.Document
        Protected _sent As Boolean

        Protected Sub New(ByVal store As Store)
            Me.Store = store
        End Sub

        Public ReadOnly Property EntryID As String Implements Outlook._ItemCommon.EntryID
            Get
                Return EntryIDValue
            End Get
        End Property

        Public Property Subject As String = "" Implements Outlook._ItemCommon.Subject

        Public Property Body As String Implements Outlook._ItemCommon.Body
            Get
                If _editor IsNot Nothing Then Return _editor.PlainText
                Return _body
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                _body = value
                If _editor IsNot Nothing Then _editor.PlainText = value
            End Set
        End Property

        Friend ReadOnly RecipientList As New Recipients(Me)
        Friend ReadOnly AttachmentList As New Attachments()

        Public ReadOnly Property Recipients As Outlook.Recipients Implements Outlook._ItemCommon.Recipients
            Get
                Return RecipientList
            End Get
        End Property

        Public ReadOnly Property Attachments As Outlook.Attachments Implements Outlook._ItemCommon.Attachments
            Get
                Return AttachmentList
            End Get
        End Property

        ''' <summary>True once sent (mails and meetings).</summary>
        Public ReadOnly Property Sent As Boolean
            Get
                Return _sent
            End Get
        End Property

        Friend ReadOnly Property Editor As WordStandIn.Document
            Get
                If _editor Is Nothing Then _editor = WordStandIn.Application.NewEditor(_body)
                Return _editor
            End Get
        End Property

        Public ReadOnly Property GetInspector As Outlook.Inspector Implements Outlook._ItemCommon.GetInspector
            Get
                If _inspector Is Nothing Then _inspector = New Inspector(Me)
                Return _inspector
            End Get
        End Property

        Public Sub Display(Optional ByVal Modal As Object = Nothing) Implements Outlook._ItemCommon.Display
            Store.Activate(CType(GetInspector, Inspector))
        End Sub

        ''' <summary>
        ''' olPromptForSave neither saves nor discards here, and no prompt is shown, so the item
        ''' keeps its edits and only the window closes. In Outlook the user is asked whether to
        ''' save.
        ''' </summary>
        Public Sub Close(ByVal SaveMode As Outlook.OlInspectorClose) Implements Outlook._ItemCommon.Close
            If SaveMode = Outlook.OlInspectorClose.olSave Then Save()
            If SaveMode = Outlook.OlInspectorClose.olDiscard AndAlso _saved IsNot Nothing Then Revert()
            If _inspector IsNot Nothing Then Store.CloseInspector(_inspector)
        End Sub

        Public Overridable Sub Save() Implements Outlook._ItemCommon.Save
            If EntryIDValue Is Nothing Then
                EntryIDValue = Store.NewId()
                Store.Items.Add(Me)
            End If
            MarkSaved()
            Store.Save()
        End Sub

        ''' <summary>Sends the item unless an add-in cancels the send; the window closes.</summary>
        Public Sub Send() Implements Outlook._ItemCommon.Send
            ' The result of ResolveAll is ignored, so an item with unresolved names or with no
            ' recipients is still sent. Outlook refuses to send in those cases and raises an
            ' error.
            RecipientList.ResolveAll()
            If Not Store.Sending(Me) Then Return
            _sent = True
            Save()
            If _inspector IsNot Nothing Then Store.CloseInspector(_inspector)
        End Sub

        Friend Sub MarkSaved()
            _saved = New List(Of String)
            Write(_saved)
        End Sub

        Private Sub Revert()
            Reset()
            Replay(_saved, Me)
        End Sub

        ''' <summary>Copies this item's fields into another item.</summary>
        Friend Sub CopyTo(ByVal other As ItemBase)
            Dim l As New List(Of String)
            Write(l)
            Replay(l, other)
        End Sub

        ''' <summary>Reads an item's written lines, after its section line, into target.</summary>
        Private Shared Sub Replay(ByVal lines As List(Of String), ByVal target As ItemBase)
            For Each line In lines.Skip(1)
                Dim colon = line.IndexOf(":"c)
                target.Read(line.Substring(0, colon), line.Substring(colon + 1).Trim())
            Next
        End Sub

        Protected Overridable Sub Reset()
            Subject = ""
            Body = ""
            RecipientList.Clear()
            AttachmentList.Clear()
            _sent = False
        End Sub

        ''' <summary>Reads one "key: value" line of the item's section.</summary>
        Friend Overridable Sub Read(ByVal key As String, ByVal value As String)
            Select Case key
                Case "subject" : Subject = value
                Case "body" : Body = If(Body = "", value, Body & vbCrLf & value)
                Case "recipient" : RecipientList.Read(value)
                Case "attachment" : AttachmentList.Read(value)
                Case "sent" : _sent = Boolean.Parse(value)
                Case Else : Throw New FormatException("Unknown key '" & key & "' in " & TypeName(Me))
            End Select
        End Sub

        Friend Overridable Sub Write(ByVal l As List(Of String))
            l.Add("subject: " & Subject)
            For Each r In RecipientList.List
                l.Add("recipient: " & r.Format())
            Next
            For Each a In AttachmentList.List
                l.Add("attachment: " & a.Format())
            Next
            If _sent Then l.Add("sent: true")
            For Each line In Body.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
                l.Add("body: " & line)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Keys: subject, start, end, alldayevent, location, organizer, categories, timezone,
    ''' recurrence ("daily N" or "weekly N"), meetingstatus, busystatus, responserequested,
    ''' recipient (Name | organizer/required/optional/resource | none/organized/tentative/accepted/
    ''' declined/notresponded), attachment (path | size), sent, body.
    ''' </summary>
    Public Class AppointmentItem
        Inherits ItemBase
        Implements Outlook.AppointmentItem

        Private _start As Date = Date.Today.AddHours(Date.Now.Hour + 1)
        Private _end As Date = _start.AddMinutes(30)
        Private _recurDays As Integer
        Private _recurCount As Integer
        Private _timeZone As String = TimeZoneInfo.Local.StandardName
        Friend OccurrenceOf As String
        Friend Master As AppointmentItem

        Friend Sub New(ByVal store As Store)
            MyBase.New(store)
            Organizer = store.UserName
        End Sub

        Public Property Location As String = "" Implements Outlook._AppointmentItem.Location
        Public Property Organizer As String
        Public Property Categories As String = "" Implements Outlook._AppointmentItem.Categories
        Public Property AllDayEvent As Boolean Implements Outlook._AppointmentItem.AllDayEvent
        Public Property MeetingStatus As Outlook.OlMeetingStatus Implements Outlook._AppointmentItem.MeetingStatus
        Public Property BusyStatus As Outlook.OlBusyStatus = Outlook.OlBusyStatus.olBusy Implements Outlook._AppointmentItem.BusyStatus
        Public Property ResponseRequested As Boolean = True Implements Outlook._AppointmentItem.ResponseRequested

        Private ReadOnly Property OrganizerName As String Implements Outlook._AppointmentItem.Organizer
            Get
                Return Organizer
            End Get
        End Property

        Public Property Start As Date Implements Outlook._AppointmentItem.Start
            Get
                Return _start
            End Get
            Set(ByVal value As Date)
                ' As in Outlook, moving the start keeps the duration.
                _end = value + (_end - _start)
                _start = value
            End Set
        End Property

        Public Property [End] As Date Implements Outlook._AppointmentItem.End
            Get
                Return _end
            End Get
            Set(ByVal value As Date)
                _end = value
            End Set
        End Property

        Public Property Duration As Integer Implements Outlook._AppointmentItem.Duration
            Get
                Return CInt((_end - _start).TotalMinutes)
            End Get
            Set(ByVal value As Integer)
                _end = _start.AddMinutes(value)
            End Set
        End Property

        ''' <summary>The start in the item's own time zone (its Windows zone id), as in Outlook.</summary>
        Public Property StartInStartTimeZone As Date Implements Outlook._AppointmentItem.StartInStartTimeZone
            Get
                Return TimeZoneInfo.ConvertTime(_start, TimeZoneInfo.Local, Zone)
            End Get
            Set(ByVal value As Date)
                Start = TimeZoneInfo.ConvertTime(value, Zone, TimeZoneInfo.Local)
            End Set
        End Property

        Private ReadOnly Property Zone As TimeZoneInfo
            Get
                Return If(_timeZone = TimeZoneInfo.Local.StandardName, TimeZoneInfo.Local, TimeZoneInfo.FindSystemTimeZoneById(_timeZone))
            End Get
        End Property

        Public Property StartTimeZone As Outlook.TimeZone Implements Outlook._AppointmentItem.StartTimeZone
            Get
                Return New TimeZone(_timeZone)
            End Get
            Set(ByVal value As Outlook.TimeZone)
                _timeZone = value.StandardDesignation
            End Set
        End Property

        Private ReadOnly Property AttendeeNames(ByVal type As Outlook.OlMeetingRecipientType) As String
            Get
                Return String.Join("; ", RecipientList.List.Where(Function(r) r.Type = type).Select(Function(r) r.Name))
            End Get
        End Property

        Public ReadOnly Property OptionalAttendees As String Implements Outlook._AppointmentItem.OptionalAttendees
            Get
                Return AttendeeNames(Outlook.OlMeetingRecipientType.olOptional)
            End Get
        End Property

        Public ReadOnly Property RequiredAttendees As String Implements Outlook._AppointmentItem.RequiredAttendees
            Get
                Return AttendeeNames(Outlook.OlMeetingRecipientType.olRequired)
            End Get
        End Property

        Public ReadOnly Property SendUsingAccount As Outlook.Account Implements Outlook._AppointmentItem.SendUsingAccount
            Get
                Return New Account(Store.UserName)
            End Get
        End Property

        Public ReadOnly Property RecurrenceState As Outlook.OlRecurrenceState Implements Outlook._AppointmentItem.RecurrenceState
            Get
                If OccurrenceOf IsNot Nothing Then
                    Return If(Store.Exceptions.Contains(Me), Outlook.OlRecurrenceState.olApptException, Outlook.OlRecurrenceState.olApptOccurrence)
                End If
                Return If(_recurCount > 0, Outlook.OlRecurrenceState.olApptMaster, Outlook.OlRecurrenceState.olApptNotRecurring)
            End Get
        End Property

        Public ReadOnly Property IsRecurring As Boolean Implements Outlook._AppointmentItem.IsRecurring
            Get
                Return _recurCount > 0 OrElse OccurrenceOf IsNot Nothing
            End Get
        End Property

        Friend ReadOnly Property RecurrenceCount As Integer
            Get
                Return _recurCount
            End Get
        End Property

        ''' <summary>The occurrences of this series, each with its stored exception if any.</summary>
        Friend Function Occurrences() As List(Of AppointmentItem)
            Dim l As New List(Of AppointmentItem)
            For n = 0 To _recurCount - 1
                l.Add(Occurrence(_start.AddDays(n * _recurDays)))
            Next
            Return l
        End Function

        Friend Function Occurrence(ByVal start As Date) As AppointmentItem
            Dim key = Store.FormatDate(start)
            Dim saved = Store.Exceptions.FirstOrDefault(Function(o) o.EntryID = EntryID AndAlso o.OccurrenceOf = key)
            If saved IsNot Nothing Then
                saved.Master = Me
                Return saved
            End If
            Dim occ As New AppointmentItem(Store)
            CopyTo(occ)
            occ._recurCount = 0
            occ.EntryIDValue = EntryIDValue
            occ.OccurrenceOf = key
            occ.Master = Me
            occ.Start = start
            Return occ
        End Function

        Public Function GetRecurrencePattern() As Outlook.RecurrencePattern Implements Outlook._AppointmentItem.GetRecurrencePattern
            Return New RecurrencePattern(Me)
        End Function

        Friend Sub SetRecurrenceCount(ByVal n As Integer)
            _recurCount = n
        End Sub

        Public Overrides Sub Save()
            If OccurrenceOf Is Nothing Then
                MyBase.Save()
                Return
            End If
            ' An occurrence is saved as an exception of its series.
            If Not Store.Exceptions.Contains(Me) Then Store.Exceptions.Add(Me)
            MarkSaved()
            Store.Save()
        End Sub

        Protected Overrides Sub Reset()
            MyBase.Reset()
            Location = "" : Categories = "" : AllDayEvent = False
            MeetingStatus = Outlook.OlMeetingStatus.olNonMeeting
        End Sub

        Friend Overrides Sub Read(ByVal key As String, ByVal value As String)
            Select Case key
                Case "start" : _start = Store.ParseDate(value)
                Case "end" : _end = Store.ParseDate(value)
                Case "alldayevent" : AllDayEvent = Boolean.Parse(value)
                Case "location" : Location = value
                Case "organizer" : Organizer = value
                Case "categories" : Categories = value
                Case "timezone" : _timeZone = value
                Case "recurrence"
                    Dim p = value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    _recurDays = If(p(0).ToLowerInvariant() = "daily", 1, 7)
                    _recurCount = Integer.Parse(p(1))
                Case "meetingstatus" : MeetingStatus = CType([Enum].Parse(GetType(Outlook.OlMeetingStatus), "ol" & value, True), Outlook.OlMeetingStatus)
                Case "busystatus" : BusyStatus = CType([Enum].Parse(GetType(Outlook.OlBusyStatus), "ol" & value, True), Outlook.OlBusyStatus)
                Case "responserequested" : ResponseRequested = Boolean.Parse(value)
                Case Else : MyBase.Read(key, value)
            End Select
        End Sub

        Friend Overrides Sub Write(ByVal l As List(Of String))
            If OccurrenceOf IsNot Nothing Then
                l.Add("[occurrence] " & EntryID & " @ " & OccurrenceOf)
            Else
                l.Add("[appointment] " & EntryID)
            End If
            MyBase.Write(l)
            l.Add("start: " & Store.FormatDate(_start))
            l.Add("end: " & Store.FormatDate(_end))
            If AllDayEvent Then l.Add("alldayevent: true")
            l.Add("location: " & Location)
            l.Add("organizer: " & Organizer)
            If Categories <> "" Then l.Add("categories: " & Categories)
            l.Add("timezone: " & _timeZone)
            If _recurCount > 0 Then l.Add("recurrence: " & If(_recurDays = 1, "daily ", "weekly ") & _recurCount)
            l.Add("meetingstatus: " & MeetingStatus.ToString().Substring(2))
            l.Add("busystatus: " & BusyStatus.ToString().Substring(2))
            If Not ResponseRequested Then l.Add("responserequested: false")
        End Sub

    End Class

    ''' <summary>
    ''' Keys: subject, sender (Name &lt;address&gt;), recipient (Name | to/cc/bcc), attachment
    ''' (path | size), bodyformat (plain/html), htmlbody, sent, body.
    ''' </summary>
    Public Class MailItem
        Inherits ItemBase
        Implements Outlook.MailItem

        Private _html As String = ""

        Friend Sub New(ByVal store As Store)
            MyBase.New(store)
            SenderName = store.UserName
            SenderEmailAddress = store.UserAddress
        End Sub

        Public Property SenderName As String
        Public Property SenderEmailAddress As String
        Public Property BodyFormat As Outlook.OlBodyFormat = Outlook.OlBodyFormat.olFormatPlain Implements Outlook._MailItem.BodyFormat

        Private ReadOnly Property ISenderEmailAddress As String Implements Outlook._MailItem.SenderEmailAddress
            Get
                Return SenderEmailAddress
            End Get
        End Property

        ''' <summary>The HTML body as stored, else the plain body as HTML.</summary>
        Public Property HTMLBody As String Implements Outlook._MailItem.HTMLBody
            Get
                If _html <> "" Then Return _html
                ' Body and the HTML body are kept apart here. Setting HTMLBody leaves Body
                ' unchanged, and setting Body leaves a stored HTML body in place, whereas Outlook
                ' keeps Body and HTMLBody in step.
                Return "<html><body>" & System.Net.WebUtility.HtmlEncode(Body).Replace(vbCrLf, "<br>" & vbCrLf) & "</body></html>"
            End Get
            Set(ByVal value As String)
                _html = If(value, "")
                BodyFormat = Outlook.OlBodyFormat.olFormatHTML
            End Set
        End Property

        Public ReadOnly Property [Class] As Outlook.OlObjectClass Implements Outlook._MailItem.Class
            Get
                Return Outlook.OlObjectClass.olMail
            End Get
        End Property

        Public Function Forward() As Outlook.MailItem Implements Outlook._MailItem.Forward
            Dim f As New MailItem(Store)
            f.Subject = "FW: " & Subject
            f.Body = Body
            f._html = _html
            f.BodyFormat = BodyFormat
            For Each a In AttachmentList.List
                f.AttachmentList.List.Add(a)
            Next
            Return f
        End Function

        Protected Overrides Sub Reset()
            MyBase.Reset()
            _html = ""
        End Sub

        Friend Overrides Sub Read(ByVal key As String, ByVal value As String)
            Select Case key
                Case "sender"
                    Dim n As String = Nothing, a As String = Nothing
                    Store.ParseEntry(value, n, a)
                    SenderName = n : SenderEmailAddress = a
                Case "bodyformat" : BodyFormat = If(value.ToLowerInvariant() = "html", Outlook.OlBodyFormat.olFormatHTML, Outlook.OlBodyFormat.olFormatPlain)
                Case "htmlbody" : _html = If(_html = "", value, _html & vbCrLf & value)
                Case Else : MyBase.Read(key, value)
            End Select
        End Sub

        Friend Overrides Sub Write(ByVal l As List(Of String))
            l.Add("[mail] " & EntryID)
            l.Add("sender: " & Store.FormatEntry(SenderName, SenderEmailAddress))
            If BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then l.Add("bodyformat: html")
            MyBase.Write(l)
            If _html <> "" Then
                For Each line In _html.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                    l.Add("htmlbody: " & line)
                Next
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Keys: subject, startdate, duedate, reminder (date and time; absent when none), property
    ''' (Name = value), body.
    ''' </summary>
    Public Class TaskItem
        Inherits ItemBase
        Implements Outlook.TaskItem

        Friend Sub New(ByVal store As Store)
            MyBase.New(store)
        End Sub

        ''' <summary>
        ''' StartDate and DueDate start as Date.MinValue here, and that value is written out.
        ''' Outlook reports a task with no date as 1 January 4501.
        ''' </summary>
        Public Property StartDate As Date Implements Outlook._TaskItem.StartDate
        Public Property DueDate As Date Implements Outlook._TaskItem.DueDate
        Public Property ReminderSet As Boolean Implements Outlook._TaskItem.ReminderSet
        Public Property ReminderTime As Date Implements Outlook._TaskItem.ReminderTime
        Public ReadOnly Property UserProperties As New UserProperties()

        Private ReadOnly Property IUserProperties As Outlook.UserProperties Implements Outlook._TaskItem.UserProperties
            Get
                Return UserProperties
            End Get
        End Property

        Protected Overrides Sub Reset()
            MyBase.Reset()
            ReminderSet = False
            UserProperties.List.Clear()
        End Sub

        Friend Overrides Sub Read(ByVal key As String, ByVal value As String)
            Select Case key
                Case "startdate" : StartDate = Store.ParseDate(value)
                Case "duedate" : DueDate = Store.ParseDate(value)
                Case "reminder"
                    ReminderSet = True
                    ReminderTime = Store.ParseDate(value)
                Case "property"
                    Dim eq = value.IndexOf("="c)
                    UserProperties.Add(value.Substring(0, eq).Trim(), Outlook.OlUserPropertyType.olText).Value = value.Substring(eq + 1).Trim()
                Case Else : MyBase.Read(key, value)
            End Select
        End Sub

        Friend Overrides Sub Write(ByVal l As List(Of String))
            l.Add("[task] " & EntryID)
            MyBase.Write(l)
            l.Add("startdate: " & Store.FormatDate(StartDate))
            l.Add("duedate: " & Store.FormatDate(DueDate))
            If ReminderSet Then l.Add("reminder: " & Store.FormatDate(ReminderTime))
            For Each p In UserProperties.List
                l.Add("property: " & p.Key & " = " & CStr(p.Value.Value))
            Next
        End Sub

    End Class

    Public Class Recipients
        Implements Outlook.Recipients

        Friend ReadOnly Owner As ItemBase
        Friend ReadOnly List As New List(Of Recipient)

        Friend Sub New(ByVal owner As ItemBase)
            Me.Owner = owner
        End Sub

        Public Function Add(ByVal Name As String) As Outlook.Recipient Implements Outlook.Recipients.Add
            Dim r As New Recipient(Owner.Store, Me, Name, 1)
            List.Add(r)
            Return r
        End Function

        Public Function ResolveAll() As Boolean Implements Outlook.Recipients.ResolveAll
            Dim all = True
            For Each r In List
                all = r.Resolve() And all
            Next
            Return all
        End Function

        Public ReadOnly Property Count As Integer Implements Outlook.Recipients.Count
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Outlook.Recipient Implements Outlook.Recipients.Item
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Walks the list by position, as Outlook does: a recipient deleted or added on the way shifts the rest.</summary>
        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim i = 0
            While i < List.Count
                Yield List(i)
                i += 1
            End While
        End Function

        Friend Sub Clear()
            List.Clear()
        End Sub

        Friend Sub Read(ByVal value As String)
            Dim p = value.Split("|"c).Select(Function(x) x.Trim()).ToArray()
            Dim r As New Recipient(Owner.Store, Me, p(0), 1)
            If p.Length > 1 Then r.Type = Recipient.ParseType(p(1))
            If p.Length > 2 Then r.MeetingResponseStatus = CType([Enum].Parse(GetType(Outlook.OlResponseStatus), "olResponse" & p(2), True), Outlook.OlResponseStatus)
            r.Resolve()
            List.Add(r)
        End Sub
    End Class

    Public Class Recipient
        Implements Outlook.Recipient

        Private Shared ReadOnly TypeNames As String() = {"organizer", "required", "optional", "resource"}
        Private Shared ReadOnly MailTypeNames As String() = {"originator", "to", "cc", "bcc"}

        Private ReadOnly _store As Store
        Private ReadOnly _owner As Recipients
        Private _name As String
        Private _address As String
        Private _entry As AddressEntry

        Friend Sub New(ByVal store As Store, ByVal owner As Recipients, ByVal name As String, ByVal type As Integer)
            _store = store
            _owner = owner
            _name = name
            _address = name
            Me.Type = type
        End Sub

        Public ReadOnly Property Name As String Implements Outlook.Recipient.Name
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Address As String Implements Outlook.Recipient.Address
            Get
                Return _address
            End Get
        End Property

        Public Property Type As Integer Implements Outlook.Recipient.Type
        Public Property MeetingResponseStatus As Outlook.OlResponseStatus Implements Outlook.Recipient.MeetingResponseStatus

        Public ReadOnly Property Resolved As Boolean
            Get
                Return _entry IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property DisplayType As Outlook.OlDisplayType Implements Outlook.Recipient.DisplayType
            Get
                Return If(_entry Is Nothing, Outlook.OlDisplayType.olUser, _entry.DisplayType)
            End Get
        End Property

        ''' <summary>The address book entry; an unresolved recipient gets a one-off entry.</summary>
        Public ReadOnly Property AddressEntry As Outlook.AddressEntry Implements Outlook.Recipient.AddressEntry
            Get
                Return If(_entry, New AddressEntry(_store, _name, _address, "person"))
            End Get
        End Property

        ''' <summary>Looks the name up in the address book by name or address.</summary>
        Public Function Resolve() As Boolean Implements Outlook.Recipient.Resolve
            Dim e = _store.FindEntry(_name)
            If e Is Nothing Then e = _store.FindEntry(_address)
            If e IsNot Nothing Then
                _entry = e
                _name = e.Name
                _address = e.Address
            End If
            Return Resolved
        End Function

        Public Sub Delete() Implements Outlook.Recipient.Delete
            _owner.List.Remove(Me)
        End Sub

        ''' <summary>
        ''' CompleteFormat is ignored, so only "0" (free) and "1" (busy) appear. When CompleteFormat
        ''' is True, Outlook gives one digit per status, separating tentative, busy and
        ''' out-of-office time.
        ''' </summary>
        Public Function FreeBusy(ByVal Start As Date, ByVal MinPerChar As Integer, Optional ByVal CompleteFormat As Object = Nothing) As String Implements Outlook.Recipient.FreeBusy
            If _entry Is Nothing Then Throw New COMException("The free/busy information for " & _name & " could not be retrieved.")
            Return _entry.FreeBusy(Start, MinPerChar)
        End Function

        Friend Shared Function ParseType(ByVal s As String) As Integer
            Dim i = Array.IndexOf(TypeNames, s.ToLowerInvariant())
            If i < 0 Then i = Array.IndexOf(MailTypeNames, s.ToLowerInvariant())
            If i < 0 Then Throw New FormatException("Unknown recipient type: " & s)
            Return i
        End Function

        Friend Function Format() As String
            Dim names = If(TypeOf _owner.Owner Is MailItem, MailTypeNames, TypeNames)
            Dim resp = MeetingResponseStatus.ToString().Substring("olResponse".Length).ToLowerInvariant()
            Return _name & " | " & names(Type) & " | " & resp
        End Function
    End Class

    ''' <summary>An address book entry: a person, a room or other resource, or a distribution list.</summary>
    Public Class AddressEntry
        Implements Outlook.AddressEntry

        Private ReadOnly _store As Store
        Private ReadOnly _kind As String
        Private ReadOnly _members As New List(Of String)
        Private ReadOnly _busy As New List(Of Tuple(Of Date, Date))

        Friend Sub New(ByVal store As Store, ByVal name As String, ByVal address As String, ByVal kind As String)
            _store = store
            Me.Name = name
            Me.Address = address
            _kind = kind
        End Sub

        Public ReadOnly Property Name As String Implements Outlook.AddressEntry.Name
        Public ReadOnly Property Address As String Implements Outlook.AddressEntry.Address

        Public ReadOnly Property DisplayType As Outlook.OlDisplayType Implements Outlook.AddressEntry.DisplayType
            Get
                Return If(_kind = "list", Outlook.OlDisplayType.olDistList, Outlook.OlDisplayType.olUser)
            End Get
        End Property

        Public ReadOnly Property Type As Outlook.OlAddressEntryUserType Implements Outlook.AddressEntry.Type
            Get
                Return If(_kind = "list", Outlook.OlAddressEntryUserType.olExchangeDistributionListAddressEntry, Outlook.OlAddressEntryUserType.olExchangeUserAddressEntry)
            End Get
        End Property

        Public ReadOnly Property Members As Outlook.AddressEntries Implements Outlook.AddressEntry.Members
            Get
                If _kind <> "list" Then Return Nothing
                Return New AddressEntries(_members.Select(Function(m) If(_store.FindEntry(m), New AddressEntry(_store, m, m, "person"))).ToList())
            End Get
        End Property

        ''' <summary>One character a slot of MinPerChar minutes for 30 days from midnight of Start: "1" busy, "0" free.</summary>
        Friend Function FreeBusy(ByVal start As Date, ByVal minPerChar As Integer) As String
            Dim from = start.Date
            Dim sb As New System.Text.StringBuilder()
            For slot = 0 To CInt(30 * 24 * 60 / minPerChar) - 1
                Dim s = from.AddMinutes(slot * minPerChar)
                Dim e = s.AddMinutes(minPerChar)
                sb.Append(If(_busy.Any(Function(b) b.Item1 < e AndAlso b.Item2 > s), "1", "0"))
            Next
            Return sb.ToString()
        End Function

        Friend Sub Read(ByVal key As String, ByVal value As String)
            Select Case key
                Case "member" : _members.Add(value)
                Case "busy"
                    Dim p = value.Split({" to "}, StringSplitOptions.None)
                    Dim s = Store.ParseDate(p(0))
                    Dim e = If(p(1).Trim().Length <= 5, s.Date + TimeSpan.Parse(p(1).Trim()), Store.ParseDate(p(1)))
                    _busy.Add(Tuple.Create(s, e))
                Case Else : Throw New FormatException("Unknown key '" & key & "' in [" & _kind & "] " & Name)
            End Select
        End Sub

        Friend Sub Write(ByVal l As List(Of String))
            l.Add("[" & _kind & "] " & Store.FormatEntry(Name, Address))
            For Each m In _members
                l.Add("member: " & m)
            Next
            For Each b In _busy
                l.Add("busy: " & Store.FormatDate(b.Item1) & " to " & Store.FormatDate(b.Item2))
            Next
        End Sub
    End Class

    Public Class AddressEntries
        Implements Outlook.AddressEntries

        Private ReadOnly _list As List(Of AddressEntry)

        Friend Sub New(ByVal list As List(Of AddressEntry))
            _list = list
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class Attachments
        Implements Outlook.Attachments

        Friend ReadOnly List As New List(Of Attachment)

        ''' <summary>Attaches a file by its path; the attachment keeps the file's size.</summary>
        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Outlook.Attachment Implements Outlook.Attachments.Add
            ' Type, Position and DisplayName are ignored. The attachment is always a copy of the
            ' file, and its FileName comes from the path.
            Dim path = CStr(Source)
            If Not File.Exists(path) Then Throw New COMException("Cannot find this file. Verify the path and file name are correct.")
            Dim a As New Attachment(path, CInt(New FileInfo(path).Length))
            List.Add(a)
            Return a
        End Function

        Public ReadOnly Property Count As Integer Implements Outlook.Attachments.Count
            Get
                Return List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function

        Friend Sub Clear()
            List.Clear()
        End Sub

        Friend Sub Read(ByVal value As String)
            Dim p = value.Split("|"c)
            List.Add(New Attachment(p(0).Trim(), If(p.Length > 1, Integer.Parse(p(1).Trim()), 0)))
        End Sub
    End Class

    Public Class Attachment
        Implements Outlook.Attachment

        Private ReadOnly _path As String

        Friend Sub New(ByVal path As String, ByVal size As Integer)
            _path = path
            Me.Size = size
        End Sub

        Public ReadOnly Property Size As Integer Implements Outlook.Attachment.Size

        Public ReadOnly Property FileName As String Implements Outlook.Attachment.FileName
            Get
                Return System.IO.Path.GetFileName(_path.Replace("\"c, "/"c))
            End Get
        End Property

        Friend Function Format() As String
            Return _path & " | " & Size
        End Function
    End Class

    Public Class RecurrencePattern
        Implements Outlook.RecurrencePattern

        Private ReadOnly _master As AppointmentItem

        Friend Sub New(ByVal master As AppointmentItem)
            _master = If(master.Master, master)
        End Sub

        ''' <summary>The occurrence that starts at StartDate; an error when none does.</summary>
        Public Function GetOccurrence(ByVal StartDate As Date) As Outlook.AppointmentItem Implements Outlook.RecurrencePattern.GetOccurrence
            Dim o = _master.Occurrences().FirstOrDefault(Function(x) x.Start = StartDate)
            If o Is Nothing Then Throw New COMException("You changed one of the recurrences of this item, and this instance no longer exists.")
            Return o
        End Function

        Public Property Occurrences As Integer Implements Outlook.RecurrencePattern.Occurrences
            Get
                Return _master.RecurrenceCount
            End Get
            Set(ByVal value As Integer)
                _master.SetRecurrenceCount(value)
            End Set
        End Property

        ''' <summary>
        ''' Always False here, since a series is stored with a fixed occurrence count. Outlook
        ''' returns True for a series that has no end date.
        ''' </summary>
        Public ReadOnly Property NoEndDate As Boolean Implements Outlook.RecurrencePattern.NoEndDate
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class UserProperties
        Implements Outlook.UserProperties

        Public ReadOnly Property List As New Dictionary(Of String, UserProperty)(StringComparer.OrdinalIgnoreCase)

        Public Function Add(ByVal Name As String, ByVal Type As Outlook.OlUserPropertyType, Optional ByVal AddToFolderFields As Object = Nothing, Optional ByVal DisplayFormat As Object = Nothing) As Outlook.UserProperty Implements Outlook.UserProperties.Add
            If Not List.ContainsKey(Name) Then List(Name) = New UserProperty()
            Return List(Name)
        End Function

        ''' <summary>The property of that name, or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Outlook.UserProperty Implements Outlook.UserProperties.Item
            Get
                Dim p As UserProperty = Nothing
                List.TryGetValue(CStr(Index), p)
                Return p
            End Get
        End Property
    End Class

    Public Class UserProperty
        Implements Outlook.UserProperty
        Public Property Value As Object = "" Implements Outlook.UserProperty.Value
    End Class

    Public Class TimeZone
        Implements Outlook.TimeZone

        Friend Sub New(ByVal standardName As String)
            StandardDesignation = standardName
        End Sub

        Public ReadOnly Property StandardDesignation As String Implements Outlook.TimeZone.StandardDesignation
    End Class

    Public Class Account
        Implements Outlook.Account

        Friend Sub New(ByVal name As String)
            DisplayName = name
        End Sub

        Public ReadOnly Property DisplayName As String Implements Outlook.Account.DisplayName
    End Class

End Namespace
