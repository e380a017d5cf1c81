Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the add-in as the example does, on a store file written for the test.</summary>
Friend Module Fixture
    Public Const FirstRunKey As String = "HKEY_CURRENT_USER\software\QuavoNix\CalmeDor"

    ''' <summary>A store: Outlook at the given version, people, rooms, lists, one meeting (A1), a mail (M1).</summary>
    Public Function SampleStore(Optional ByVal version As String = "16.0.4266") As String
        Return "version: " & version & "
user: Ann Organizer <ann@example.com>
[person] Ann Organizer <ann@example.com>
[person] Bob Jones <bob@example.com>
[person] Carol White <carol@example.com>
[person] Dan Brown <dan@example.com>
[room] Room Alpha <alpha@example.com>
busy: 2026-12-17 10:00 to 2026-12-17 11:00
[room] Room Beta <beta@example.com>
[list] Design Team <design@example.com>
member: Dan Brown
member: Writers
[list] Writers <writers@example.com>
member: Erin Green
[person] Erin Green <erin@example.com>
[appointment] A1
subject: Project Kickoff
start: 2026-12-17 10:00
end: 2026-12-17 11:00
location: Room Beta
organizer: Ann Organizer
timezone: Eastern Standard Time
meetingstatus: Meeting
recipient: Ann Organizer | required | organized
recipient: Bob Jones | required | accepted
recipient: Carol White | optional | tentative
recipient: Design Team | required | none
body: Kickoff notes.
[mail] M1
subject: Draft report
sender: Bob Jones <bob@example.com>
recipient: Ann Organizer | to
recipient: Carol White | cc
sent: true
body: Please review the draft.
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
        WordStandIn.Application.Instances.Clear()
    End Sub

    ''' <summary>Starts Outlook on a new store file holding storeText, the way the example does.</summary>
    Public Function StartOutlook(Optional ByVal storeText As String = Nothing) As Host
        Dim file = Path.Combine(TempDir(), "store.txt")
        IO.File.WriteAllText(file, If(storeText, SampleStore()))
        Return New Host("outlook", file)
    End Function

    Public ReadOnly Property Settings As Global.CalmeDor.My.MySettings
        Get
            Return Global.CalmeDor.My.MySettings.Default
        End Get
    End Property

End Module
