' Office's part for the add-in: starts the stand-in Outlook (on a store file) or Word, loads the
' add-in by its ProgId as Office does, hands it the host application and raises AddinInitialize;
' then opens items, clicks ribbon controls (raising their OnClick as Office does), sends and saves,
' and tells what a user would see.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Host
    Public ReadOnly HostName As String
    Public ReadOnly AddIn As ADXAddinModule
    Public ReadOnly OutlookApp As OutlookStandIn.Application
    Public ReadOnly WordApp As WordStandIn.Application

    Private ReadOnly _pressed As New HashSet(Of ADXRibbonClickable)

    ''' <summary>Starts Outlook ("outlook") or Word ("word") on the store file, Word with the document if given.</summary>
    Public Sub New(ByVal host As String, ByVal storeFile As String, Optional ByVal document As String = Nothing)
        OutlookStandIn.Store.Open(storeFile)
        Dim application As Object
        If host.ToLowerInvariant() = "word" Then
            HostName = "Word"
            WordApp = New WordStandIn.Application() With {.Visible = True}
            If document IsNot Nothing Then WordApp.Documents.Open(document)
            application = WordApp
        Else
            HostName = "Outlook"
            OutlookApp = New OutlookStandIn.Application()
            application = OutlookApp
        End If
        Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CalmeDor.dll"))
        AddIn = CType(CreateObject("CaldeNex.AddinModule"), ADXAddinModule)
        AddIn.Connect(application, HostName)
    End Sub

    ''' <summary>The ribbon the open window shows, or Nothing when no window is open.</summary>
    Public ReadOnly Property Ribbon As ADXRibbons?
        Get
            If WordApp IsNot Nothing Then
                If WordApp.Documents.Count = 0 Then Return Nothing
                Return ADXRibbons.msrWordDocument
            End If
            Dim insp = OutlookStandIn.Store.Current.ActiveInspector
            If insp Is Nothing Then Return Nothing
            Dim item = insp.CurrentItem
            If TypeOf item Is OutlookStandIn.AppointmentItem Then Return ADXRibbons.msrOutlookAppointment
            If TypeOf item Is OutlookStandIn.TaskItem Then Return ADXRibbons.msrOutlookTask
            Return If(CType(item, OutlookStandIn.MailItem).Sent, ADXRibbons.msrOutlookMailRead, ADXRibbons.msrOutlookMailCompose)
        End Get
    End Property

    ''' <summary>The add-in's visible tabs on the open window's ribbon.</summary>
    Public Function Tabs() As List(Of ADXRibbonTab)
        Dim r = Ribbon
        If r Is Nothing Then Return New List(Of ADXRibbonTab)
        Return AddIn.RibbonTabs().Where(Function(t) t.Visible AndAlso (t.Ribbons And r.Value) <> 0).ToList()
    End Function

    Private Shared Iterator Function Visible(ByVal c As ADXRibbonControl) As IEnumerable(Of ADXRibbonControl)
        Dim kids As IEnumerable(Of ADXRibbonControl) = c.Controls
        If TypeOf c Is ADXRibbonDropDown Then kids = kids.Concat(CType(c, ADXRibbonDropDown).Items)
        For Each child In kids
            If Not child.Visible Then Continue For
            Yield child
            For Each d In Visible(child)
                Yield d
            Next
        Next
    End Function

    ''' <summary>Clicks a control by caption; "Parent/Caption" looks under a parent, "#n" takes the n-th match.</summary>
    Public Sub Click(ByVal path As String)
        Dim scope As IEnumerable(Of ADXRibbonControl) = Tabs().SelectMany(Function(t) Visible(t))
        Dim target As ADXRibbonControl = Nothing
        For Each part In path.Split("/"c)
            Dim n = 1
            Dim hash = part.LastIndexOf("#"c)
            If hash > 0 AndAlso Integer.TryParse(part.Substring(hash + 1), n) Then part = part.Substring(0, hash) Else n = 1
            Dim matches = scope.Where(Function(c) Not TypeOf c Is ADXRibbonMenuSeparator AndAlso Not TypeOf c Is ADXRibbonLabel AndAlso
                                               String.Equals(c.Caption.Trim(), part.Trim(), StringComparison.OrdinalIgnoreCase)).ToList()
            If matches.Count < n Then Throw New ArgumentException("No visible control '" & path & "' on this ribbon.")
            target = matches(n - 1)
            scope = Visible(target)
        Next
        Dim button = TryCast(target, ADXRibbonClickable)
        If button Is Nothing Then Throw New ArgumentException("'" & path & "' can't be clicked.")
        Dim pressed = False
        If button.ToggleButton Then
            pressed = Not _pressed.Contains(button)
            If pressed Then _pressed.Add(button) Else _pressed.Remove(button)
        End If
        button.Click(pressed)
    End Sub

    ''' <summary>Outlook: opens the item with that entry ID. Word: opens that document.</summary>
    Public Sub Open(ByVal what As String)
        If WordApp IsNot Nothing Then
            WordApp.Documents.Open(what)
        Else
            Dim item = OutlookApp.GetNamespace("MAPI").GetItemFromID(what)
            CType(item, OutlookStandIn.ItemBase).Display()
        End If
    End Sub

    Private ReadOnly Property OpenItem As OutlookStandIn.ItemBase
        Get
            Dim insp = OutlookStandIn.Store.Current.ActiveInspector
            If insp Is Nothing Then Throw New InvalidOperationException("No Outlook item is open.")
            Return CType(insp.CurrentItem, OutlookStandIn.ItemBase)
        End Get
    End Property

    ''' <summary>Sends the open item, or the item with that entry ID as if sent from another window
    ''' (an inline reply); False when the add-in cancelled the send.</summary>
    Public Function Send(Optional ByVal id As String = "") As Boolean
        Dim item = If(id = "", OpenItem, OutlookStandIn.Store.Current.Find(id))
        item.Send()
        Return item.Sent
    End Function

    ''' <summary>Saves the open Outlook item, or in Word the active document.</summary>
    Public Sub Save()
        If WordApp IsNot Nothing Then
            WordApp.ActiveDocument.Save()
        Else
            OpenItem.Save()
        End If
    End Sub

    ''' <summary>Closes the open Outlook item without saving, or in Word the active document.</summary>
    Public Sub Close()
        If WordApp IsNot Nothing Then
            WordApp.ActiveDocument.Close(False)
        Else
            OpenItem.Close(Outlook.OlInspectorClose.olDiscard)
        End If
    End Sub

    ''' <summary>The Word documents open in this process, the host's first.</summary>
    Public Function WordDocuments() As List(Of WordStandIn.Document)
        Return WordStandIn.Application.Instances.SelectMany(Function(a) a.Documents.Cast(Of WordStandIn.Document)()).ToList()
    End Function

    Private ReadOnly Property ActiveDocument As WordStandIn.Document
        Get
            Dim app = If(WordApp, WordStandIn.Application.Instances.LastOrDefault(Function(a) a.Documents.Count > 0))
            If app Is Nothing Then Throw New InvalidOperationException("No Word document is open.")
            Return CType(app.ActiveDocument, WordStandIn.Document)
        End Get
    End Property

    ''' <summary>Word: selects the next occurrence of the text after the selection (from the top when none follows).</summary>
    Public Sub SelectText(ByVal text As String)
        Dim sel = ActiveDocument.Application.Selection
        Dim find = sel.Find
        find.Text = text
        If Not find.Execute() Then
            ActiveDocument.Range(0, 0).Select()
            If Not find.Execute() Then Throw New ArgumentException("'" & text & "' is not in the document.")
        End If
    End Sub

    ''' <summary>Word: types over the selection.</summary>
    Public Sub TypeText(ByVal text As String)
        ActiveDocument.Application.Selection.TypeText(text)
    End Sub

    ''' <summary>What the user sees: the add-in's tab, the open Outlook item, the open Word documents.</summary>
    Public Function View() As String
        Dim sb As New StringBuilder()
        For Each t In Tabs()
            sb.AppendLine("== Ribbon tab " & t.Caption)
            For Each g In t.Controls.Where(Function(c) c.Visible)
                sb.AppendLine("  " & g.Caption.Replace("&&", "&") & ": " & Render(g.Controls))
            Next
        Next
        Dim insp = OutlookStandIn.Store.Current.ActiveInspector
        If insp IsNot Nothing Then sb.Append(Describe(CType(insp.CurrentItem, OutlookStandIn.ItemBase)))
        For Each d In WordDocuments()
            sb.AppendLine("== Word document " & d.Name & If(d.Path = "", " (not saved)", " (" & d.FullName & ")"))
            sb.AppendLine(d.Text.TrimEnd())
            For Each l In d.Links()
                sb.AppendLine("   [link] " & l.Item1 & " -> " & l.Item2)
            Next
            For Each c In d.Controls().Where(Function(x) x.ListEntries.Count > 0)
                sb.AppendLine("   [pick list " & c.Title & "] " & String.Join(" | ", c.ListEntries))
            Next
            Dim status = CType(d.Application, WordStandIn.Application).StatusBar
            If status <> "" Then sb.AppendLine("   [status bar] " & status)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Captions of visible controls; a menu's items in brackets, a menu title before its items.</summary>
    Private Shared Function Render(ByVal controls As IEnumerable(Of ADXRibbonControl)) As String
        Dim parts As New List(Of String)
        For Each c In controls.Where(Function(x) x.Visible AndAlso Not TypeOf x Is ADXRibbonSeparator)
            If TypeOf c Is ADXRibbonMenu Then
                parts.Add(Render(c.Controls))
            ElseIf TypeOf c Is ADXRibbonMenuSeparator Then
                parts.Add(c.Caption & ":")
            ElseIf c.Controls.Any(Function(x) x.Visible) Then
                parts.Add(c.Caption & " [" & Render(c.Controls) & "]")
            Else
                parts.Add(c.Caption)
            End If
        Next
        Return String.Join(" | ", parts).Replace(": | ", ": ").Replace("&&", "&")
    End Function

    Public Shared Function Describe(ByVal item As OutlookStandIn.ItemBase) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("== Outlook " & TypeName(item) & " " & If(item.EntryID, "(new)") & If(item.Sent, " (sent)", ""))
        sb.AppendLine("Subject: " & item.Subject)
        Dim appt = TryCast(item, OutlookStandIn.AppointmentItem)
        If appt IsNot Nothing Then
            sb.AppendLine("When: " & appt.Start.ToString("g") & " - " & appt.End.ToString("g") & If(appt.IsRecurring, " (recurring)", ""))
            sb.AppendLine("Location: " & appt.Location)
        End If
        Dim mail = TryCast(item, OutlookStandIn.MailItem)
        If mail IsNot Nothing Then sb.AppendLine("From: " & mail.SenderName & " <" & mail.SenderEmailAddress & ">")
        Dim task = TryCast(item, OutlookStandIn.TaskItem)
        If task IsNot Nothing Then
            sb.AppendLine("Start: " & task.StartDate.ToString("d") & "  Due: " & task.DueDate.ToString("d") & If(task.ReminderSet, "  Reminder: " & task.ReminderTime.ToString("g"), ""))
            For Each p In task.UserProperties.List
                sb.AppendLine(p.Key & ": " & CStr(p.Value.Value))
            Next
        End If
        For Each r As Outlook.Recipient In CType(item.Recipients, Outlook.Recipients)
            sb.AppendLine("Recipient: " & r.Name & " <" & r.Address & "> type " & r.Type & " " & r.MeetingResponseStatus.ToString())
        Next
        For Each a As Outlook.Attachment In CType(item.Attachments, Outlook.Attachments)
            sb.AppendLine("Attachment: " & a.FileName & " (" & a.Size & " bytes)")
        Next
        sb.AppendLine(item.Body)
        Return sb.ToString()
    End Function
End Class
