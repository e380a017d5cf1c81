' The start: loads the add-in into the stand-in Outlook or Word and takes a user's commands.
'   CalmeDorStart.exe outlook STORE          CalmeDorStart.exe word STORE [DOCUMENT]
' Commands: open ID-or-DOCUMENT | click CAPTION (Parent/Caption, Caption#n) | send [ID] | save | close |
'           select TEXT | type TEXT | show | quit
' As Office does while it waits for the user, the window thread runs a message loop, so the add-in's
' windows answer between commands: the terminal is read on another thread and each command runs
' on the window thread.
Module Program
    Private _host As Host
    Private ReadOnly _lines As New Collections.Concurrent.ConcurrentQueue(Of String)
    Private _busy As Boolean

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: CalmeDorStart.exe outlook|word STORE [DOCUMENT]")
            Return 2
        End If
        _host = New Host(args(0), args(1), If(args.Length > 2, args(2), Nothing))
        Console.WriteLine("CalmeDor loaded in " & _host.HostName & ". Commands: open, click, send, save, close, select, type, show, quit")
        Console.Write(_host.View())
        Console.Write("> ")
        Dim reader As New Threading.Thread(Sub()
                                               Do
                                                   Dim line = Console.ReadLine()
                                                   _lines.Enqueue(line)
                                                   If line Is Nothing Then Exit Do
                                               Loop
                                           End Sub) With {.IsBackground = True}
        reader.Start()
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf NextCommand
        timer.Start()
        Windows.Forms.Application.Run()
        Return 0
    End Function

    ''' <summary>Runs the next command read, unless one is still running (its dialogs run this loop too).</summary>
    Private Sub NextCommand(ByVal sender As Object, ByVal e As EventArgs)
        Dim line As String = Nothing
        If _busy OrElse Not _lines.TryDequeue(line) Then Return
        _busy = True
        If line Is Nothing OrElse Not Run(line.Trim()) Then Windows.Forms.Application.ExitThread()
        _busy = False
    End Sub

    ''' <summary>Runs one command and prints the view; False for quit.</summary>
    Private Function Run(ByVal line As String) As Boolean
        If line = "" Then
            Console.Write("> ")
            Return True
        End If
        Dim space = line.IndexOf(" "c)
        Dim cmd = If(space < 0, line, line.Substring(0, space)).ToLowerInvariant()
        Dim arg = If(space < 0, "", line.Substring(space + 1).Trim())
        Try
            Select Case cmd
                Case "quit", "exit" : Return False
                Case "open" : _host.Open(arg)
                Case "click" : _host.Click(arg)
                Case "send" : If Not _host.Send(arg) Then Console.WriteLine("The send was cancelled.")
                Case "save" : _host.Save()
                Case "close" : _host.Close()
                Case "select" : _host.SelectText(arg)
                Case "type" : _host.TypeText(arg)
                Case "show"
                Case Else : Console.WriteLine("Unknown command: " & cmd)
            End Select
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Console.Write(_host.View())
        Console.Write("> ")
        Return True
    End Function

End Module
