Imports System.ComponentModel
Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Component Designer"

    Friend WithEvents AdxRibbonButtonToggleDebug As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonMeetingSummary As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonEditTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonWordMeetingSummary As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonMeetingSummaryBack As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonMeetingSummaryFwd As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonAttachmentCheck As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents AdxOlBarShortcutManager1 As AddinExpress.MSO.ADXOlBarShortcutManager

#End Region

End Class
