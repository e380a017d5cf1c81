' Stand-in for the Outlook interop assembly (Microsoft.Office.Interop.Outlook): the interfaces and
' enums the add-in names, as the real interop assembly declares them. Outlook itself can't be had
' here; the classes behind these interfaces are in Outlook.StandIn.vb.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>
    ''' Only three of the item types the interop assembly declares are here, so others such as a
    ''' contact item can't be named against this stub; the three values match the real ones.
    ''' </summary>
    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
        olTaskItem = 3
    End Enum

    Public Enum OlDefaultFolders
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderTasks = 13
    End Enum

    Public Enum OlInspectorClose
        olSave = 0
        olDiscard = 1
        olPromptForSave = 2
    End Enum

    Public Enum OlMailRecipientType
        olOriginator = 0
        olTo = 1
        olCC = 2
        olBCC = 3
    End Enum

    Public Enum OlMeetingRecipientType
        olOrganizer = 0
        olRequired = 1
        olOptional = 2
        olResource = 3
    End Enum

    Public Enum OlMeetingStatus
        olNonMeeting = 0
        olMeeting = 1
        olMeetingReceived = 3
        olMeetingCanceled = 5
    End Enum

    Public Enum OlObjectClass
        olNamespace = 1
        olAppointment = 26
        olMail = 43
        olTask = 48
    End Enum

    Public Enum OlRecurrenceState
        olApptNotRecurring = 0
        olApptMaster = 1
        olApptOccurrence = 2
        olApptException = 3
    End Enum

    Public Enum OlResponseStatus
        olResponseNone = 0
        olResponseOrganized = 1
        olResponseTentative = 2
        olResponseAccepted = 3
        olResponseDeclined = 4
        olResponseNotResponded = 5
    End Enum

    Public Enum OlUserPropertyType
        olText = 1
    End Enum

    Public Enum OlBodyFormat
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum

    Public Enum OlDisplayType
        olUser = 0
        olDistList = 1
        olForum = 2
        olAgent = 3
        olOrganization = 4
        olPrivateDistList = 5
        olRemoteUser = 6
    End Enum

    Public Enum OlAddressEntryUserType
        olExchangeUserAddressEntry = 0
        olExchangeDistributionListAddressEntry = 1
        olExchangeAgentAddressEntry = 3
        olSmtpAddressEntry = 30
    End Enum

    Public Enum OlBusyStatus
        olFree = 0
        olTentative = 1
        olBusy = 2
        olOutOfOffice = 3
    End Enum

    Public Enum OlEditorType
        olEditorText = 1
        olEditorHTML = 2
        olEditorRTF = 3
        olEditorWord = 4
    End Enum

    Public Interface _Application
        Function ActiveInspector() As Inspector
        Function ActiveExplorer() As Explorer
        Function GetNamespace(ByVal Type As String) As [NameSpace]
        Function CreateItem(ByVal ItemType As OlItemType) As Object
        ReadOnly Property Session As [NameSpace]
        ReadOnly Property Version As String
        Sub Quit()
    End Interface

    <ComImport, Guid("00063001-0000-0000-C000-000000000046"), CoClass(GetType(OutlookStandIn.Application))>
    Public Interface Application
        Inherits _Application
    End Interface

    Public Interface [NameSpace]
        Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object
        Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
    End Interface

    Public Interface MAPIFolder
        ReadOnly Property Items As Items
    End Interface

    Public Interface Folder
        Inherits MAPIFolder
    End Interface

    Public Interface Items
        Inherits IEnumerable
        Function Add(Optional ByVal Type As Object = Nothing) As Object
        Function Restrict(ByVal Filter As String) As Items
        Sub Sort(ByVal [Property] As String, Optional ByVal Descending As Object = Nothing)
        Property IncludeRecurrences As Boolean
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal Index As Object) As Object
    End Interface

    Public Interface _Inspector
        ReadOnly Property CurrentItem As Object
        ReadOnly Property EditorType As OlEditorType
        ReadOnly Property WordEditor As Object
        Sub Activate()
    End Interface

    Public Interface Inspector
        Inherits _Inspector
    End Interface

    Public Interface Explorer
        ReadOnly Property Selection As Selection
    End Interface

    ''' <summary>
    ''' The real Selection also has Count and Item; this one can only be enumerated.
    ''' </summary>
    Public Interface Selection
        Inherits IEnumerable
    End Interface

    ''' <summary>The members every item interface of the interop assembly declares again.</summary>
    Public Interface _ItemCommon
        Property Subject As String
        Property Body As String
        ReadOnly Property Recipients As Recipients
        ReadOnly Property Attachments As Attachments
        ReadOnly Property GetInspector As Inspector
        ReadOnly Property EntryID As String
        Sub Display(Optional ByVal Modal As Object = Nothing)
        Sub Close(ByVal SaveMode As OlInspectorClose)
        Sub Save()
        Sub Send()
    End Interface

    Public Interface _AppointmentItem
        Inherits _ItemCommon
        Property Start As Date
        Property [End] As Date
        Property Location As String
        ReadOnly Property Organizer As String
        Property Categories As String
        Property AllDayEvent As Boolean
        Property Duration As Integer
        Property StartInStartTimeZone As Date
        Property StartTimeZone As TimeZone
        ReadOnly Property OptionalAttendees As String
        ReadOnly Property RequiredAttendees As String
        ReadOnly Property SendUsingAccount As Account
        ReadOnly Property RecurrenceState As OlRecurrenceState
        Property MeetingStatus As OlMeetingStatus
        Property BusyStatus As OlBusyStatus
        Property ResponseRequested As Boolean
        ReadOnly Property IsRecurring As Boolean
        Function GetRecurrencePattern() As RecurrencePattern
    End Interface

    Public Interface AppointmentItem
        Inherits _AppointmentItem
    End Interface

    Public Interface _MailItem
        Inherits _ItemCommon
        Property HTMLBody As String
        Property BodyFormat As OlBodyFormat
        ReadOnly Property SenderEmailAddress As String
        ReadOnly Property [Class] As OlObjectClass
        Function Forward() As MailItem
    End Interface

    Public Interface MailItem
        Inherits _MailItem
    End Interface

    Public Interface _TaskItem
        Inherits _ItemCommon
        Property StartDate As Date
        Property DueDate As Date
        Property ReminderSet As Boolean
        Property ReminderTime As Date
        ReadOnly Property UserProperties As UserProperties
    End Interface

    Public Interface TaskItem
        Inherits _TaskItem
    End Interface

    Public Interface Recipients
        Inherits IEnumerable
        Function Add(ByVal Name As String) As Recipient
        Function ResolveAll() As Boolean
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal Index As Object) As Recipient
    End Interface

    Public Interface Recipient
        ReadOnly Property Name As String
        ReadOnly Property Address As String
        Property Type As Integer
        ReadOnly Property DisplayType As OlDisplayType
        ReadOnly Property AddressEntry As AddressEntry
        ReadOnly Property MeetingResponseStatus As OlResponseStatus
        Function Resolve() As Boolean
        Sub Delete()
        Function FreeBusy(ByVal Start As Date, ByVal MinPerChar As Integer, Optional ByVal CompleteFormat As Object = Nothing) As String
    End Interface

    Public Interface AddressEntry
        ReadOnly Property Name As String
        ReadOnly Property Address As String
        ReadOnly Property DisplayType As OlDisplayType
        ReadOnly Property Type As OlAddressEntryUserType
        ReadOnly Property Members As AddressEntries
    End Interface

    ''' <summary>
    ''' The real AddressEntries also has Count, Item and GetFirst; this one can only be enumerated.
    ''' </summary>
    Public Interface AddressEntries
        Inherits IEnumerable
    End Interface

    Public Interface Attachments
        Inherits IEnumerable
        Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Attachment
        ReadOnly Property Count As Integer
    End Interface

    Public Interface Attachment
        ReadOnly Property Size As Integer
        ReadOnly Property FileName As String
    End Interface

    Public Interface RecurrencePattern
        Function GetOccurrence(ByVal StartDate As Date) As AppointmentItem
        Property Occurrences As Integer
        ReadOnly Property NoEndDate As Boolean
    End Interface

    Public Interface UserProperties
        Function Add(ByVal Name As String, ByVal Type As OlUserPropertyType, Optional ByVal AddToFolderFields As Object = Nothing, Optional ByVal DisplayFormat As Object = Nothing) As UserProperty
        Default ReadOnly Property Item(ByVal Index As Object) As UserProperty
    End Interface

    Public Interface UserProperty
        Property Value As Object
    End Interface

    Public Interface TimeZone
        ReadOnly Property StandardDesignation As String
    End Interface

    Public Interface Account
        ReadOnly Property DisplayName As String
    End Interface

    ''' <summary>
    ''' SyncObject and SyncObjects are empty here, while the real interfaces carry members such as
    ''' Start and Stop on SyncObject and Count on SyncObjects.
    ''' </summary>
    Public Interface SyncObject
    End Interface

    Public Interface SyncObjects
    End Interface

End Namespace
