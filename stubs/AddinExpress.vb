' Stand-in for Add-in Express (AddinExpress.MSO, AddinExpress.OL), which can't be had here.
' It keeps what the add-in module and its designer use: the module with its host, the ribbon
' controls with the properties the designer sets, their click event, and the Outlook application
' events. Office's part (connecting the module, raising clicks) is done by the example host.
Imports System.ComponentModel

Namespace AddinExpress.MSO

    <Flags>
    Public Enum ADXOfficeHostApp
        ohaWord = 1
        ohaOutlook = 8
    End Enum

    <Flags>
    Public Enum ADXRibbons
        msrWordDocument = 1
        msrOutlookMailRead = 2
        msrOutlookMailCompose = 4
        msrOutlookAppointment = 8
        msrOutlookTask = 16
        msrProjectProject = 32
    End Enum

    ''' <summary>The control Office hands to a click handler.</summary>
    Public Interface IRibbonControl
    End Interface

    Public Class ADXAddinModule
        Inherits Component

        Private Shared _current As ADXAddinModule

        Public Property AddinName As String
        Public Property SupportedApps As ADXOfficeHostApp
        Public ReadOnly Property HostApplication As Object
        Public ReadOnly Property HostName As String

        Public Event AddinInitialize As EventHandler

        Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
            Get
                Return _current
            End Get
        End Property

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>
        ''' Registration is a no-op in this stub, unlike Add-in Express, where ADXRegister registers
        ''' the add-in with Office; ADXUnregister below likewise does nothing here.
        ''' </summary>
        Public Shared Sub ADXRegister(ByVal t As Type)
        End Sub

        Public Shared Sub ADXUnregister(ByVal t As Type)
        End Sub

        ''' <summary>Office's connect: the host hands over its application, then the add-in starts.</summary>
        Public Sub Connect(ByVal application As Object, ByVal name As String)
            _HostApplication = application
            _HostName = name
            _current = Me
            For Each c As Object In GetContainer().Components
                If TypeOf c Is ADXOutlookAppEvents Then CType(c, ADXOutlookAppEvents).Attach(application)
            Next
            RaiseEvent AddinInitialize(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The ribbon tabs the designer made, for the host to show.</summary>
        Public Function RibbonTabs() As List(Of ADXRibbonTab)
            Return GetContainer().Components.OfType(Of ADXRibbonTab)().ToList()
        End Function
    End Class

    ''' <summary>Base of every ribbon control: it joins the designer's container.</summary>
    Public Class ADXRibbonControl
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Caption As String = ""
        Public Property Id As String
        Public Property Ribbons As ADXRibbons
        Public Property Visible As Boolean = True
        Public Property Tag As Object
        Public Property ImageTransparentColor As System.Drawing.Color
        Public ReadOnly Property Controls As New List(Of ADXRibbonControl)
    End Class

    ''' <summary>A control that can be clicked.</summary>
    Public Class ADXRibbonClickable
        Inherits ADXRibbonControl

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Image As Integer = -1
        Public Property ImageList As System.Windows.Forms.ImageList
        Public Property Description As String
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property KeyTip As String
        Public Property ToggleButton As Boolean

        Public Event OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)

        ''' <summary>Office's click on this control.</summary>
        Public Sub Click(ByVal pressed As Boolean)
            ' The control argument is always Nothing in this stub, whereas Add-in Express hands
            ' the handler the ribbon control Office reports as clicked.
            RaiseEvent OnClick(Me, Nothing, pressed)
        End Sub
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property IdMso As String
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonButton
        Inherits ADXRibbonClickable
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonSplitButton
        Inherits ADXRibbonClickable
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonCheckBox
        Inherits ADXRibbonClickable
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonMenu
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonMenuSeparator
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonSeparator
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonLabel
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ScreenTip As String
    End Class

    Public Class ADXRibbonItem
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonDropDown
        Inherits ADXRibbonControl
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property Items As New List(Of ADXRibbonItem)
        Public Property SelectedItemId As String
        Public Property ShowCaption As Boolean = True
    End Class

    Public Class ADXOlBarShortcutManager
        Inherits Component
        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ADXOlItemSendEventArgs
        Inherits EventArgs
        Public Sub New(ByVal item As Object)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As Object
        Public Property Cancel As Boolean
    End Class

    ''' <summary>Relays the host Outlook's inspector activations and sends to the add-in.</summary>
    Public Class ADXOutlookAppEvents
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Event InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String)
        Public Event ItemSend(ByVal sender As Object, ByVal e As ADXOlItemSendEventArgs)

        Friend Sub Attach(ByVal application As Object)
            Dim ol = TryCast(application, OutlookStandIn.Application)
            If ol Is Nothing Then Return
            ' folderName is always empty in this stub, unlike Add-in Express, which passes the
            ' name of the folder of the inspected item.
            AddHandler ol.InspectorActivated, Sub(i) RaiseEvent InspectorActivate(Me, i, "")
            AddHandler ol.ItemSending, Sub(item, cancelArgs)
                                           Dim e As New ADXOlItemSendEventArgs(item)
                                           RaiseEvent ItemSend(Me, e)
                                           cancelArgs.Cancel = e.Cancel
                                       End Sub
        End Sub
    End Class

    ''' <summary>Base of an add-in's Outlook item event classes, made with the module.</summary>
    Public Class ADXOutlookItemEvents
        Public Sub New(ByVal ADXModule As ADXAddinModule)
        End Sub
    End Class

End Namespace

Namespace AddinExpress.OL

    Public Class ADXOlFormsManager
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' SetOwner ignores its argument in this stub, while in Add-in Express it ties the forms
        ''' manager to the add-in module.
        ''' </summary>
        Public Sub SetOwner(ByVal owner As AddinExpress.MSO.ADXAddinModule)
        End Sub
    End Class

End Namespace
