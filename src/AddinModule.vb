' Declares the state of an Add-in Express COM add-in module that works across Outlook, Word,
' e-mail and Microsoft Project ribbons. It holds a license object, a shared Project application
' reference, a Win32 ShowWindow import, an Outlook application reference and a set of ribbon tabs,
' groups, buttons, labels, menus, a drop-down and a split button. Every ribbon control field is
' declared WithEvents, so procedures on this class with Handles clauses receive that control's
' events. Assigning a new object to any such field moves those handlers to the new object. Option
' Strict Off allows late binding and implicit narrowing conversions for the whole file, which lets
' calls on loosely typed Office COM objects compile without explicit casts.
Option Strict Off

Imports AddinExpress.MSO
Imports msxl = Microsoft.Office.Interop.Excel
Imports posh = Microsoft.Office.Interop.PowerPoint
Imports msol = Microsoft.Office.Interop.Outlook
Imports msop = Microsoft.Office.Interop
Imports AddinExpress.OL
Imports System.Runtime.InteropServices

<Guid("D3DA206C-849D-4E93-A10C-51164FD99BCB"), ProgId("CaldeNex.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Friend scope makes the license reachable from any code in this assembly, not only from the
    ''' module itself.
    ''' </summary>
    Friend ThisLicense As License

    'General variables used in both the Outlook and Word worlds

    Dim startTime As Date

    ''' <summary>
    ''' Shared, so one Project application reference is held for the whole AppDomain rather than one
    ''' per module instance; members are reached through the _MSProject COM interface.
    ''' </summary>
    Public Shared myProjectApp As Microsoft.Office.Interop.MSProject._MSProject

    ''' <summary>
    ''' A DllImport declaration needs an empty body: calls are forwarded to the user32 ShowWindow
    ''' export, where hwnd is a native window handle and nCmdShow a Win32 show-state value. The
    ''' Boolean result reports whether the window was visible before the call, not whether the call
    ''' succeeded.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowWindow")>
    Public Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' This is a plain Private field, not WithEvents, so Handles clauses on this class cannot bind
    ''' to its events; any wiring must go through the object's own type or explicit AddHandler
    ''' calls.
    ''' </summary>
    Private outlookItemEvents As OutlookItemEventsClassMF
    ''' <summary>
    ''' The fields from here through AdxRibbonLabelTotal form the Outlook ribbon: a tab, its groups,
    ''' buttons, labels, a separator and a drop-down with three items.
    ''' </summary>
    Friend WithEvents AdxRibbonTabOutlook As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupAgenda As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonAgenda As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSetDefaultTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonEditDefaultTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonAbout As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonRegister As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupSettings As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonNumInvitees As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonSeparator1 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonLabelTentative As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabelRejected As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabelInvited As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabel1 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonGroupAttendeeInfo As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonLabelAccepts As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabelNotResponded As AddinExpress.MSO.ADXRibbonLabel
    ''' <summary>
    ''' The drop-down and the three ADXRibbonItem fields that follow are separate objects; being
    ''' WithEvents, each can be handled on its own.
    ''' </summary>
    Friend WithEvents AdxRibbonDropDownCreate As AddinExpress.MSO.ADXRibbonDropDown
    Friend WithEvents AdxRibbonItemSimple As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItemAction As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonItemRaid As AddinExpress.MSO.ADXRibbonItem
    ''' <summary>
    ''' This is an application-level Outlook events component rather than a ribbon control;
    ''' WithEvents lets Handles clauses on this class respond to the Outlook application events it
    ''' raises.
    ''' </summary>
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents AdxRibbonLabelTotal As AddinExpress.MSO.ADXRibbonLabel

    ''' <summary>
    ''' The Word ribbon starts here. Each of the many single-purpose buttons raises its own events,
    ''' so each needs its own handler or must be named in a shared Handles list.
    ''' </summary>
    Friend WithEvents AdxRibbonTabWord As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupDateTime As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroupInvitees As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonSplitButtonAgendas As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents AdxRibbonMenuBasic As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents AdxRibbonButtonBasicAgenda As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonActionItems As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonRida As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonCreateAndEmail As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonEmailInvitees As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonWordAbout As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonWordHelp As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonHelp As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupActionList As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtondDuplicateRow As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonAddRaid As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupBasics As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonSubject As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonLocation As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonStart As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonEnd As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonOrganizer As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonBody As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonALLINVITEES As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonPickListEditable As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonStartEnd As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDuration As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonNumberInvitees As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonPickListNotEditable As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonTimeZone As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonStartDayOfWeek As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonCallinNumber As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonCallInCode As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonOnlineLink As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSortByDate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSortAssginee As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonFindAddressee As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' This is a separate ribbon tab with its own recipients group, distinct from the Outlook and
    ''' Word tabs above.
    ''' </summary>
    Friend WithEvents AdxRibbonTabEmail As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupEmailRecipients As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonEmailFindRecipient As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSortInvitees As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' This field is not WithEvents, so this Outlook Application reference raises no Handles-bound
    ''' events here; the COM object stays referenced for as long as the field holds it.
    ''' </summary>
    Friend outlookCreatedbyWord As Microsoft.Office.Interop.Outlook.Application

    Friend WithEvents AdxRibbonGroupInformation As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonSeparator2 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonButtonRemoveRecipient As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonRemoveInvitee As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonForwardPlus As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDeleteAgenda As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonSeparator3 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonLabelResource As AddinExpress.MSO.ADXRibbonLabel
    ''' <summary>
    ''' The Microsoft Project ribbon tab starts here, with its edit and path groups and the rooms
    ''' split button and menu.
    ''' </summary>
    Friend WithEvents AdxRibbonTabProject As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupEdit As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonDuplicateTask As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton6 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupPath As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonSplitButtonRooms As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents AdxRibbonMenuRooms As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents AdxRibbonMenuSeparatorRooms As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents AdxRibbonButtonRooms1 As AddinExpress.MSO.ADXRibbonButton

    ''' <summary>
    ''' IContainer is the usual designer holder for components that belong to the module.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
End Class
