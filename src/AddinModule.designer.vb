Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

  Friend WithEvents AdxRibbonButtonRooms2 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonGroup4 As AddinExpress.MSO.ADXRibbonGroup
  Friend WithEvents AdxRibbonMenuSeparatorRoomsSettings As AddinExpress.MSO.ADXRibbonMenuSeparator
  Friend WithEvents AdxRibbonButtonEditGroups As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonCheckBox1 As AddinExpress.MSO.ADXRibbonCheckBox
  Friend WithEvents AdxRibbonCheckBox2 As AddinExpress.MSO.ADXRibbonCheckBox
  Friend WithEvents AdxRibbonButtonClose As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonRooms3 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonRooms4 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonRooms5 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonGroupInviteGroups As AddinExpress.MSO.ADXRibbonGroup
  Friend WithEvents AdxRibbonButtonTest As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonEdit As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonSplitButtonTeams As AddinExpress.MSO.ADXRibbonSplitButton
  Friend WithEvents AdxRibbonMenuTeams As AddinExpress.MSO.ADXRibbonMenu
  Friend WithEvents AdxRibbonMenuSeparatorTeams As AddinExpress.MSO.ADXRibbonMenuSeparator
  Friend WithEvents AdxRibbonButtonPeople1 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonPeople2 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonPeople3 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonPeople4 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonPeople5 As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonMenuSeparatorTeamsSettings As AddinExpress.MSO.ADXRibbonMenuSeparator
  Friend WithEvents AdxRibbonButtonPeopleEdit As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonRestoreTemplates As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonCategories As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonCreateReminder As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents AdxRibbonTabOutlookTask As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupaActions As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonOpenNotes As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonTaskOpenMeeting As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonDuplicateMeeting As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonGroupTools As AddinExpress.MSO.ADXRibbonGroup
  Friend WithEvents AdxRibbonButtonDeleteActiveDocument As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonOpenMeetingFromWord As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonWordTest As AddinExpress.MSO.ADXRibbonButton
  Private WithEvents AdxOlFormsManager1 As AddinExpress.OL.ADXOlFormsManager
  Friend WithEvents AdxRibbonButtonFocusWordDoc As AddinExpress.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonButtonAttachAgendaToAppt As AddinExpress.MSO.ADXRibbonButton
End Class
