Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the add-in as the example does, on a store file written for the test.</summary>
Friend Module Fixture
    Public Const FirstRunKey As String = "HKEY_CURRENT_USER\software\QuavoNix\CalmeDor"

    ''' <summary>A store: Outlook at the given version, people, rooms, nested lists, meetings A1 to A3
    ''' (A3 weekly), a received mail M1 and an unsent mail M2.</summary>
    Public Function SampleStore(Optional ByVal version As String = "16.0.4266") As String
        Return "version: " & version & "
user: Ann Organizer <ann@example.com>
[person] Ann Organizer <ann@example.com>
[person] Bob Jones <bob@example.com>
[person] Carol White <carol@example.com>
[person] Dan Brown <dan@example.com>
[person] Erin Green <erin@example.com>
[room] Room Alpha <alpha@example.com>
busy: 2036-12-17 10:00 to 2036-12-17 11:00
[room] Room Beta <beta@example.com>
[room] Room Delta <delta@example.com>
busy: 2036-12-24 09:30 to 2036-12-24 10:15
[list] Design Team <design@example.com>
member: Dan Brown
member: Writers
[list] Writers <writers@example.com>
member: Erin Green
[appointment] A1
subject: Project Kickoff
start: 2036-12-17 10:00
end: 2036-12-17 11:00
location: Room Beta
categories: Planning
timezone: Eastern Standard Time
meetingstatus: Meeting
recipient: Ann Organizer | required | organized
recipient: Bob Jones | required | accepted
recipient: Carol White | optional | tentative
recipient: Design Team | required | none
body: Kickoff notes.
[appointment] A2
subject: Budget Review
start: 2036-12-18 14:00
end: 2036-12-18 15:00
location: Board room
meetingstatus: Meeting
recipient: Ann Organizer | required | organized
recipient: Bob Jones | required | declined
recipient: Room Alpha | resource | declined
[appointment] A3
subject: Weekly Status
start: 2036-12-17 10:00
end: 2036-12-17 11:00
recurrence: weekly 3
meetingstatus: Meeting
recipient: Ann Organizer | required | organized
[mail] M1
subject: Draft report
sender: Bob Jones <bob@example.com>
recipient: Ann Organizer | to
recipient: Carol White | cc
sent: true
body: Please review the draft.
[mail] M2
subject: Figures
recipient: Bob Jones | to
body: The figures are attached.
"
    End Function

    Public Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "calmedor-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Clean add-in settings; the first run already done unless firstRun.</summary>
    Public Sub Reset(Optional ByVal firstRun As Boolean = False)
        Global.CalmeDor.My.MySettings.Default.Reset()
        If firstRun Then
            Using k = Registry.CurrentUser.OpenSubKey("software\QuavoNix\CalmeDor", True)
                If k IsNot Nothing Then k.DeleteValue("FirstRun", False)
            End Using
        Else
            Registry.SetValue(FirstRunKey, "FirstRun", "5.2.6")
        End If
        For Each app In WordStandIn.Application.Instances.ToList()
            app.Quit()
        Next
        ' The template where AddinInitialize's default points, as the installer puts it.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CalmeDor")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates", "MEETING_AGENDA_RAID.dotx"), Path.Combine(folder, "MEETING_AGENDA_RAID.dotx"))
    End Sub

    ''' <summary>The folder agendas are saved in.</summary>
    Public ReadOnly Property AgendaFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CalmeDor")
        End Get
    End Property

    ''' <summary>Starts Outlook on a new store file holding storeText, the way the example does.</summary>
    Public Function StartOutlook(Optional ByVal storeText As String = Nothing) As Host
        StoreFile = Path.Combine(TempDir(), "store.txt")
        IO.File.WriteAllText(StoreFile, If(storeText, SampleStore()))
        Return New Host("outlook", StoreFile)
    End Function

    ''' <summary>The store file of the last start.</summary>
    Public StoreFile As String

    ''' <summary>
    ''' Clicks a Help button and tells whether the help address was opened. Mono hands the address to
    ''' the shell, which runs the program found under that name; the one made here stands for the
    ''' desktop's handler of the address and notes that it ran.
    ''' </summary>
    Public Function HelpOpened(ByVal h As Host) As Boolean
        Dim dir = TempDir()
        Dim handler = Path.Combine(dir, "http:", "www.agenda-addin.example", "#!help", "cfvi")
        Dim marker = Path.Combine(dir, "opened")
        Directory.CreateDirectory(Path.GetDirectoryName(handler))
        IO.File.WriteAllText(handler, "#!/bin/sh" & vbLf & "touch '" & marker & "'" & vbLf)
        Process.Start("chmod", "+x """ & handler & """").WaitForExit()
        Dim old = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            h.Click("Help")
        Finally
            Environment.CurrentDirectory = old
        End Try
        Return Threading.SpinWait.SpinUntil(Function() IO.File.Exists(marker), 5000)
    End Function

    ''' <summary>The item open in Outlook.</summary>
    Public Function OpenItem() As OutlookStandIn.ItemBase
        Return CType(OutlookStandIn.Store.Current.ActiveInspector.CurrentItem, OutlookStandIn.ItemBase)
    End Function

    ''' <summary>The names of the open item's recipients, in order.</summary>
    Public Function RecipientNames() As String
        Return String.Join(", ", OpenItem().Recipients.Cast(Of Microsoft.Office.Interop.Outlook.Recipient)().Select(Function(r) r.Name))
    End Function

    ''' <summary>The add-in as its own class, for its rules.</summary>
    Public Function AddIn(ByVal h As Host) As Global.CalmeDor.AddinModule
        Return CType(h.AddIn, Global.CalmeDor.AddinModule)
    End Function

    Public ReadOnly Property Settings As Global.CalmeDor.My.MySettings
        Get
            Return Global.CalmeDor.My.MySettings.Default
        End Get
    End Property

End Module
