' Declares the add-in module's Ribbon button and image list fields, both event-bindable through
' WithEvents.
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Add-in Express automatic code"
    Private WithEvents AdxRibbonButtonSettings As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents ImageListOutlook As System.Windows.Forms.ImageList
#End Region

End Class
