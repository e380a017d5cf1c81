''' <summary>
''' Outlook item events of the add-in. AddinInitialize creates it with the module and keeps it for
''' as long as the module lives.
''' </summary>
Public Class OutlookItemEventsClassMF
    Inherits AddinExpress.MSO.ADXOutlookItemEvents

    Public Sub New(ByVal ADXModule As AddinExpress.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
    End Sub

End Class
