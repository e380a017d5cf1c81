' The start: loads the add-in into the stand-in Outlook or Word and takes a user's commands.
'   CalmeDorStart.exe outlook STORE          CalmeDorStart.exe word STORE [DOCUMENT]
' Commands: open ID-or-DOCUMENT | click CAPTION (Parent/Caption, Caption#n) | send | save | close |
'           select TEXT | type TEXT | show | quit
Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: CalmeDorStart.exe outlook|word STORE [DOCUMENT]")
            Return 2
        End If
        Dim host As New Host(args(0), args(1), If(args.Length > 2, args(2), Nothing))
        Console.WriteLine("CalmeDor loaded in " & host.HostName & ". Commands: open, click, send, save, close, select, type, show, quit")
        Console.Write(host.View())
        Do
            Console.Write("> ")
            Dim line = Console.ReadLine()
            If line Is Nothing Then Exit Do
            line = line.Trim()
            If line = "" Then Continue Do
            Dim space = line.IndexOf(" "c)
            Dim cmd = If(space < 0, line, line.Substring(0, space)).ToLowerInvariant()
            Dim arg = If(space < 0, "", line.Substring(space + 1).Trim())
            Try
                Select Case cmd
                    Case "quit", "exit" : Exit Do
                    Case "open" : host.Open(arg)
                    Case "click" : host.Click(arg)
                    Case "send" : If Not host.Send() Then Console.WriteLine("The send was cancelled.")
                    Case "save" : host.Save()
                    Case "close" : host.Close()
                    Case "select" : host.SelectText(arg)
                    Case "type" : host.TypeText(arg)
                    Case "show"
                    Case Else : Console.WriteLine("Unknown command: " & cmd)
                End Select
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            Console.Write(host.View())
        Loop
        Return 0
    End Function

End Module
