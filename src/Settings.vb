''' <summary>
''' Copies the five room strings, the default room group, the two integer meeting summary values and
''' the attachment warning flag from My.Settings into public fields once, at construction. Later
''' changes to My.Settings do not show up in an existing instance.
''' </summary>
Public Class Settings
    Public rooms1, rooms2, rooms3, rooms4, rooms5 As String
    Public defaultroom As String
    Public meetingsummaryforward As Integer
    Public meetingsummaryback As Integer
    Public attachmentwarning As Boolean

    Sub New()
        Dim s As My.MySettings = My.Settings
        rooms1 = My.Settings.rooms1
        rooms2 = My.Settings.rooms2
        rooms3 = My.Settings.rooms3
        rooms4 = My.Settings.rooms4
        rooms5 = My.Settings.rooms5
        defaultroom = My.Settings.defaultroomgroup
        meetingsummaryforward = s.meetingsummaryforward
        meetingsummaryback = s.meetingsummaryback
        attachmentwarning = s.attachmentwarning
        s = Nothing
    End Sub


End Class
