' Stand-in for Redemption (a MAPI library), which can't be had here: the session, the calendar
' folder with its activities in a time range, appointments with their recurrence pattern, and the
' "safe" appointment and recipients, all reading the stand-in Outlook store (Outlook.Store.vb).
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports OutlookStandIn

Namespace Redemption

    Public Enum rdoDefaultFolders
        olFolderCalendar = 9
    End Enum

    Public Class RDOSession
        Private _store As Store

        Public Property AuthKey As String

        ''' <summary>Logs on to the profile: the store Outlook has open.</summary>
        Public Sub Logon(Optional ByVal ProfileName As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal ShowDialog As Object = Nothing)
            ' The profile name, password and dialog flag are all ignored: logging on just takes
            ' the store Outlook has open, where Redemption logs on to the named MAPI profile.
            _store = Store.Current
        End Sub

        Private ReadOnly Property LoggedOn As Store
            Get
                If _store Is Nothing Then Throw New COMException("Not logged on: call Logon first.")
                Return _store
            End Get
        End Property

        Public ReadOnly Property CurrentUser As RDOAddressEntry
            Get
                Return New RDOAddressEntry(LoggedOn.UserName, LoggedOn.UserAddress)
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As rdoDefaultFolders) As RDOFolder
            ' FolderType is ignored, and every call gives a folder over the whole store.
            Return New RDOFolder(LoggedOn)
        End Function

        ''' <summary>The Redemption object for a saved Outlook item.</summary>
        Public Function GetRDOObjectFromOutlookObject(ByVal OutlookObject As Object, Optional ByVal ReturnFolderObjects As Boolean = False) As Object
            ' Only saved appointments of this store are accepted and ReturnFolderObjects is
            ' ignored, whereas Redemption converts other Outlook items and folders as well.
            Dim item = TryCast(OutlookObject, AppointmentItem)
            If item Is Nothing OrElse item.EntryID Is Nothing OrElse LoggedOn.Find(item.EntryID) Is Nothing Then
                Throw New COMException("The object is not a saved appointment of this store.")
            End If
            Return New RDOAppointmentItem(CType(LoggedOn.Find(item.EntryID), AppointmentItem))
        End Function
    End Class

    Public Class RDOAddressEntry
        Friend Sub New(ByVal name As String, ByVal address As String)
            Me.Name = name
            Me.Address = address
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String

        Public ReadOnly Property SMTPAddress As String
            Get
                Return Address
            End Get
        End Property

        ''' <summary>The first word of the name.</summary>
        Public ReadOnly Property FirstName As String
            Get
                Return Name.Split(" "c)(0)
            End Get
        End Property
    End Class

    Public Class RDOFolder
        Private ReadOnly _store As Store

        Friend Sub New(ByVal store As Store)
            _store = store
        End Sub

        ''' <summary>The appointments (occurrences of series expanded when asked) that overlap the range, by start.</summary>
        Public Function GetActivitiesForTimeRange(ByVal StartTime As Date, ByVal EndTime As Date, Optional ByVal IncludeRecurrences As Boolean = False) As RDOItems
            Dim l As New List(Of AppointmentItem)
            For Each a In _store.Items.OfType(Of AppointmentItem)()
                If IncludeRecurrences AndAlso a.IsRecurring Then l.AddRange(a.Occurrences()) Else l.Add(a)
            Next
            Return New RDOItems(l.Where(Function(a) a.Start <= EndTime AndAlso a.End >= StartTime).OrderBy(Function(a) a.Start).
                                Select(Function(a) New RDOAppointmentItem(a)).Cast(Of RDOMail)().ToList())
        End Function
    End Class

    Public Class RDOItems
        Private ReadOnly _list As List(Of RDOMail)

        Friend Sub New(ByVal list As List(Of RDOMail))
            _list = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        ''' <summary>Item n, from 1.</summary>
        Public Function Item(ByVal Index As Object) As RDOMail
            Return _list(CInt(Index) - 1)
        End Function
    End Class

    Public Class RDOMail
        Protected ReadOnly Appt As AppointmentItem

        Friend Sub New(ByVal appt As AppointmentItem)
            Me.Appt = appt
        End Sub

        Public ReadOnly Property Subject As String
            Get
                Return Appt.Subject
            End Get
        End Property
    End Class

    Public Class RDOAppointmentItem
        Inherits RDOMail

        Friend Sub New(ByVal appt As AppointmentItem)
            MyBase.New(appt)
        End Sub

        Public ReadOnly Property Start As Date
            Get
                Return Appt.Start
            End Get
        End Property

        Public ReadOnly Property [End] As Date
            Get
                Return Appt.End
            End Get
        End Property

        Public ReadOnly Property AllDayEvent As Boolean
            Get
                Return Appt.AllDayEvent
            End Get
        End Property

        Public ReadOnly Property Categories As String
            Get
                Return Appt.Categories
            End Get
        End Property

        Public Function GetRecurrencePattern() As RDORecurrencePattern
            If Not Appt.IsRecurring Then Throw New COMException("The appointment is not recurring.")
            Return New RDORecurrencePattern(If(Appt.Master, Appt))
        End Function
    End Class

    Public Class RDORecurrencePattern
        Private ReadOnly _master As AppointmentItem

        Friend Sub New(ByVal master As AppointmentItem)
            _master = master
        End Sub

        Public ReadOnly Property Occurrences As Integer
            Get
                Return _master.RecurrenceCount
            End Get
        End Property

        Public ReadOnly Property NoEndDate As Boolean
            Get
                ' This is always False, so no series reports itself open-ended, where Redemption
                ' reports whether the pattern has an end date.
                Return False
            End Get
        End Property

        ''' <summary>Occurrence n of the series, from 1.</summary>
        Public Function GetOccurence(ByVal Index As Integer) As RDOAppointmentItem
            Dim all = _master.Occurrences()
            If Index < 1 OrElse Index > all.Count Then Throw New COMException("The series has no occurrence " & Index & ".")
            Return New RDOAppointmentItem(all(Index - 1))
        End Function
    End Class

    ''' <summary>Reads an Outlook appointment's recipients with their addresses.</summary>
    Public Class SafeAppointmentItem
        Public Property AuthKey As String
        Public Property Item As Object

        Public ReadOnly Property Recipients As List(Of SafeRecipient)
            Get
                Return CType(Item, AppointmentItem).RecipientList.List.Select(Function(r) New SafeRecipient(r)).ToList()
            End Get
        End Property
    End Class

    Public Class SafeRecipient
        Private ReadOnly _r As Recipient

        Friend Sub New(ByVal r As Recipient)
            _r = r
        End Sub

        Public ReadOnly Property Type As Integer
            Get
                Return _r.Type
            End Get
        End Property

        Public ReadOnly Property AddressEntry As RDOAddressEntry
            Get
                Return New RDOAddressEntry(_r.Name, _r.Address)
            End Get
        End Property
    End Class

End Namespace
