Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.AdxRibbonTabOutlook = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroupAgenda = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonAgenda = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ImageListOutlook = New System.Windows.Forms.ImageList(Me.components)
        Me.AdxRibbonSplitButtonAgendas = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenuBasic = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.AdxRibbonButtonBasicAgenda = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonActionItems = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRida = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonCreateAndEmail = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonAttachAgendaToAppt = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDeleteAgenda = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDuplicateMeeting = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonFocusWordDoc = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonMeetingSummary = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSettings = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupInviteGroups = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonSplitButtonRooms = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenuRooms = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.AdxRibbonMenuSeparatorRooms = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.AdxRibbonButtonRooms1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRooms2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRooms3 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRooms4 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRooms5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparatorRoomsSettings = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.AdxRibbonButtonEdit = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTest = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonFindAddressee = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSortInvitees = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonSplitButtonTeams = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenuTeams = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.AdxRibbonMenuSeparatorTeams = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.AdxRibbonButtonPeople1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonPeople2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonPeople3 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonPeople4 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonPeople5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparatorTeamsSettings = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.AdxRibbonButtonPeopleEdit = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRemoveInvitee = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonNumInvitees = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupAttendeeInfo = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonLabelTotal = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabelInvited = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabelResource = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonSeparator1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.AdxRibbonLabelAccepts = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabelTentative = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonLabelRejected = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonSeparator3 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.AdxRibbonLabelNotResponded = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.AdxRibbonGroupSettings = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSetDefaultTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonEditDefaultTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRegister = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonHelp = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonDropDownCreate = New AddinExpress.MSO.ADXRibbonDropDown(Me.components)
        Me.AdxRibbonItemSimple = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItemAction = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonItemRaid = New AddinExpress.MSO.ADXRibbonItem(Me.components)
        Me.AdxRibbonButtonRestoreTemplates = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonToggleDebug = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonMeetingSummaryBack = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonMeetingSummaryFwd = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonAttachmentCheck = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonAbout = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonEditGroups = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonLabel1 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.AdxRibbonTabWord = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroupActionList = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonEmailInvitees = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonCreateReminder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonAddRaid = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtondDuplicateRow = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSortByDate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonSortAssginee = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupTools = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonOpenMeetingFromWord = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDeleteActiveDocument = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonWordTest = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonEditTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonWordMeetingSummary = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupBasics = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonSubject = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonLocation = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonOrganizer = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonBody = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonCallinNumber = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonCallInCode = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonOnlineLink = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonCategories = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupDateTime = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonStartEnd = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonStart = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonEnd = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonDuration = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTimeZone = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonStartDayOfWeek = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupInvitees = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonNumberInvitees = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonALLINVITEES = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonSeparator2 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.AdxRibbonButtonPickListEditable = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonPickListNotEditable = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupInformation = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonWordHelp = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonWordAbout = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabEmail = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroupEmailRecipients = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonEmailFindRecipient = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonRemoveRecipient = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonForwardPlus = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabGroupEdits = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup4 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonCheckBox1 = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.AdxRibbonCheckBox2 = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
        Me.AdxRibbonButtonClose = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonTabProject = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroupEdit = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonDuplicateTask = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButton6 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroupPath = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonTabOutlookTask = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroupaActions = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButtonOpenNotes = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButtonTaskOpenMeeting = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxOlFormsManager1 = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.AdxOlBarShortcutManager1 = New AddinExpress.MSO.ADXOlBarShortcutManager(Me.components)
        '
        'AdxRibbonTabOutlook
        '
        Me.AdxRibbonTabOutlook.Caption = "CalmeDor"
        Me.AdxRibbonTabOutlook.Controls.Add(Me.AdxRibbonGroupAgenda)
        Me.AdxRibbonTabOutlook.Controls.Add(Me.AdxRibbonGroupInviteGroups)
        Me.AdxRibbonTabOutlook.Controls.Add(Me.AdxRibbonGroupAttendeeInfo)
        Me.AdxRibbonTabOutlook.Controls.Add(Me.AdxRibbonGroupSettings)
        Me.AdxRibbonTabOutlook.Id = "adxRibbonTab_226287b5bbf5401a9afee48eb66e71d6"
        Me.AdxRibbonTabOutlook.IdMso = "TabAppointment"
        Me.AdxRibbonTabOutlook.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupAgenda
        '
        Me.AdxRibbonGroupAgenda.Caption = "CalmeDor"
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonAgenda)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonSplitButtonAgendas)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonCreateAndEmail)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonAttachAgendaToAppt)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonDeleteAgenda)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonDuplicateMeeting)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonFocusWordDoc)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonMeetingSummary)
        Me.AdxRibbonGroupAgenda.Controls.Add(Me.AdxRibbonButtonSettings)
        Me.AdxRibbonGroupAgenda.Id = "adxRibbonGroup_a6ea221885be40eebbd37e31dcc26ced"
        Me.AdxRibbonGroupAgenda.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupAgenda.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonAgenda
        '
        Me.AdxRibbonButtonAgenda.Caption = "Create Agenda"
        Me.AdxRibbonButtonAgenda.Id = "adxRibbonButton_900a9649a69f4c3f98c91f56cd62eb71"
        Me.AdxRibbonButtonAgenda.Image = 4
        Me.AdxRibbonButtonAgenda.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonAgenda.ImageTransparentColor = System.Drawing.Color.Violet
        Me.AdxRibbonButtonAgenda.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'ImageListOutlook
        '
        Me.ImageListOutlook.ImageStream = CType(resources.GetObject("ImageListOutlook.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListOutlook.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListOutlook.Images.SetKeyName(0, "Settings_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(1, "Edit_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(2, "Information_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(3, "Refresh_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(4, "Text Document_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(5, "Key_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(6, "Favorites_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(7, "Upload_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(8, "Previous_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(9, "Next_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(10, "Send_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(11, "Help_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(12, "mf3232.jpg")
        Me.ImageListOutlook.Images.SetKeyName(13, "Add_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(14, "Copy v2_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(15, "User_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(16, "Calendar_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(17, "Search_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(18, "Stock Index Down_32x32.png")
        Me.ImageListOutlook.Images.SetKeyName(19, "Remove User Male-64.png")
        Me.ImageListOutlook.Images.SetKeyName(20, "Forward Message-64.png")
        Me.ImageListOutlook.Images.SetKeyName(21, "Delete-50.png")
        Me.ImageListOutlook.Images.SetKeyName(22, "Room-48.png")
        Me.ImageListOutlook.Images.SetKeyName(23, "Conference Foreground Selected-64.png")
        Me.ImageListOutlook.Images.SetKeyName(24, "Synchronize-52.png")
        Me.ImageListOutlook.Images.SetKeyName(25, "Appointment Reminders-40.png")
        Me.ImageListOutlook.Images.SetKeyName(26, "Todo List-48.png")
        Me.ImageListOutlook.Images.SetKeyName(27, "Todo List Filled-50.png")
        Me.ImageListOutlook.Images.SetKeyName(28, "Attach-32.png")
        Me.ImageListOutlook.Images.SetKeyName(29, "Error-32.png")
        Me.ImageListOutlook.Images.SetKeyName(30, "Brief-32.png")
        Me.ImageListOutlook.Images.SetKeyName(31, "Calendar 1-32.png")
        Me.ImageListOutlook.Images.SetKeyName(32, "Delete-32.png")
        Me.ImageListOutlook.Images.SetKeyName(33, "Attach Filled.png")
        '
        'AdxRibbonSplitButtonAgendas
        '
        Me.AdxRibbonSplitButtonAgendas.Caption = "Agendas"
        Me.AdxRibbonSplitButtonAgendas.Controls.Add(Me.AdxRibbonMenuBasic)
        Me.AdxRibbonSplitButtonAgendas.Id = "adxRibbonSplitButton_730c3fb13b064e3887eb0ce643a9509a"
        Me.AdxRibbonSplitButtonAgendas.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonSplitButtonAgendas.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonSplitButtonAgendas.Visible = False
        '
        'AdxRibbonMenuBasic
        '
        Me.AdxRibbonMenuBasic.Caption = "Basic Agenda"
        Me.AdxRibbonMenuBasic.Controls.Add(Me.AdxRibbonButtonBasicAgenda)
        Me.AdxRibbonMenuBasic.Controls.Add(Me.AdxRibbonButtonActionItems)
        Me.AdxRibbonMenuBasic.Controls.Add(Me.AdxRibbonButtonRida)
        Me.AdxRibbonMenuBasic.Id = "adxRibbonMenu_f93874d898e946ef987abc12a9a50644"
        Me.AdxRibbonMenuBasic.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenuBasic.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonBasicAgenda
        '
        Me.AdxRibbonButtonBasicAgenda.Caption = "Basic Agenda"
        Me.AdxRibbonButtonBasicAgenda.Id = "adxRibbonButton_5f4d28f1bc6e4d6e85aa7b2ee045f7d9"
        Me.AdxRibbonButtonBasicAgenda.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonBasicAgenda.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonActionItems
        '
        Me.AdxRibbonButtonActionItems.Caption = "Action Items"
        Me.AdxRibbonButtonActionItems.Id = "adxRibbonButton_a457f25e175e49b584f16eebd18b0681"
        Me.AdxRibbonButtonActionItems.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonActionItems.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonRida
        '
        Me.AdxRibbonButtonRida.Caption = "RIDA"
        Me.AdxRibbonButtonRida.Id = "adxRibbonButton_9fcabf22d8d44690be64b198c0ed8c13"
        Me.AdxRibbonButtonRida.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRida.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonCreateAndEmail
        '
        Me.AdxRibbonButtonCreateAndEmail.Caption = "Email Agenda"
        Me.AdxRibbonButtonCreateAndEmail.Id = "adxRibbonButton_b3da560ca7a44a8a9ef14e44f777380d"
        Me.AdxRibbonButtonCreateAndEmail.Image = 10
        Me.AdxRibbonButtonCreateAndEmail.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonCreateAndEmail.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCreateAndEmail.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonAttachAgendaToAppt
        '
        Me.AdxRibbonButtonAttachAgendaToAppt.Caption = "Attach Agenda"
        Me.AdxRibbonButtonAttachAgendaToAppt.Description = "Add agenda as an attachment to the meeting"
        Me.AdxRibbonButtonAttachAgendaToAppt.Id = "adxRibbonButton_9ff34caf08de46d1ab24a85e7396e91d"
        Me.AdxRibbonButtonAttachAgendaToAppt.Image = 28
        Me.AdxRibbonButtonAttachAgendaToAppt.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonAttachAgendaToAppt.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAttachAgendaToAppt.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonDeleteAgenda
        '
        Me.AdxRibbonButtonDeleteAgenda.Caption = "Delete Agenda"
        Me.AdxRibbonButtonDeleteAgenda.Id = "adxRibbonButton_9d7e106f121649aebaf66f07c02246b3"
        Me.AdxRibbonButtonDeleteAgenda.Image = 21
        Me.AdxRibbonButtonDeleteAgenda.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonDeleteAgenda.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDeleteAgenda.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonDuplicateMeeting
        '
        Me.AdxRibbonButtonDuplicateMeeting.Caption = "Duplicate Meeting"
        Me.AdxRibbonButtonDuplicateMeeting.Description = "Makes a copy of the meeting"
        Me.AdxRibbonButtonDuplicateMeeting.Id = "adxRibbonButton_1947da46253a42bab9ca6c81b391cdc4"
        Me.AdxRibbonButtonDuplicateMeeting.Image = 14
        Me.AdxRibbonButtonDuplicateMeeting.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonDuplicateMeeting.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDuplicateMeeting.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonFocusWordDoc
        '
        Me.AdxRibbonButtonFocusWordDoc.Caption = "Focus Word Doc"
        Me.AdxRibbonButtonFocusWordDoc.Id = "adxRibbonButton_01514ecd660a4c82bcb621193a236033"
        Me.AdxRibbonButtonFocusWordDoc.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonFocusWordDoc.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonFocusWordDoc.Visible = False
        '
        'AdxRibbonButtonMeetingSummary
        '
        Me.AdxRibbonButtonMeetingSummary.Caption = "Meeting Summary"
        Me.AdxRibbonButtonMeetingSummary.Id = "adxRibbonButton_39e53d6443d9440391d9a65225a54877"
        Me.AdxRibbonButtonMeetingSummary.Image = 30
        Me.AdxRibbonButtonMeetingSummary.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonMeetingSummary.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMeetingSummary.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonSettings
        '
        Me.AdxRibbonButtonSettings.Caption = "Settings"
        Me.AdxRibbonButtonSettings.Id = "adxRibbonButton_e4a6fff922904f889cae0deee24ebe3a"
        Me.AdxRibbonButtonSettings.Image = 9
        Me.AdxRibbonButtonSettings.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSettings.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupInviteGroups
        '
        Me.AdxRibbonGroupInviteGroups.Caption = "Invitees"
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonSplitButtonRooms)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonButtonTest)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonFindAddressee)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonButtonSortInvitees)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonSplitButtonTeams)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonButtonRemoveInvitee)
        Me.AdxRibbonGroupInviteGroups.Controls.Add(Me.AdxRibbonButtonNumInvitees)
        Me.AdxRibbonGroupInviteGroups.Id = "adxRibbonGroup_ce2725ce2bc2498cbb45c5d7d1c890bc"
        Me.AdxRibbonGroupInviteGroups.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupInviteGroups.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonSplitButtonRooms
        '
        Me.AdxRibbonSplitButtonRooms.Caption = "Find Room"
        Me.AdxRibbonSplitButtonRooms.Controls.Add(Me.AdxRibbonMenuRooms)
        Me.AdxRibbonSplitButtonRooms.Id = "adxRibbonSplitButton_f6fd96e530864a1495d97863899d54d4"
        Me.AdxRibbonSplitButtonRooms.Image = 22
        Me.AdxRibbonSplitButtonRooms.ImageList = Me.ImageListOutlook
        Me.AdxRibbonSplitButtonRooms.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonSplitButtonRooms.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonSplitButtonRooms.ToggleButton = True
        '
        'AdxRibbonMenuRooms
        '
        Me.AdxRibbonMenuRooms.Caption = "AdxRibbonMenu1"
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonMenuSeparatorRooms)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonRooms1)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonRooms2)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonRooms3)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonRooms4)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonRooms5)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonMenuSeparatorRoomsSettings)
        Me.AdxRibbonMenuRooms.Controls.Add(Me.AdxRibbonButtonEdit)
        Me.AdxRibbonMenuRooms.Id = "adxRibbonMenu_4853438c2a514fdcb450b80ffcec424e"
        Me.AdxRibbonMenuRooms.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenuRooms.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonMenuSeparatorRooms
        '
        Me.AdxRibbonMenuSeparatorRooms.Caption = "Rooms"
        Me.AdxRibbonMenuSeparatorRooms.Id = "adxRibbonMenuSeparator_7fe86001d7cc45cea9ff05461ad2d1ab"
        Me.AdxRibbonMenuSeparatorRooms.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonRooms1
        '
        Me.AdxRibbonButtonRooms1.Caption = "[click to store rooms]"
        Me.AdxRibbonButtonRooms1.Id = "adxRibbonButton_5e839e47f57647b3932584e525d32a09"
        Me.AdxRibbonButtonRooms1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRooms1.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonRooms1.Tag = 6
        '
        'AdxRibbonButtonRooms2
        '
        Me.AdxRibbonButtonRooms2.Caption = "[click to store rooms]"
        Me.AdxRibbonButtonRooms2.Id = "adxRibbonButton_d89b6d9f6f034ac3be8ec3f1ca6528b4"
        Me.AdxRibbonButtonRooms2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRooms2.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonRooms2.Tag = 7
        '
        'AdxRibbonButtonRooms3
        '
        Me.AdxRibbonButtonRooms3.Caption = "[click to store rooms]"
        Me.AdxRibbonButtonRooms3.Id = "adxRibbonButton_843abedad1684b74964021b2db523def"
        Me.AdxRibbonButtonRooms3.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRooms3.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonRooms3.Tag = 8
        '
        'AdxRibbonButtonRooms4
        '
        Me.AdxRibbonButtonRooms4.Caption = "[click to store rooms]"
        Me.AdxRibbonButtonRooms4.Id = "adxRibbonButton_2644e7910e0045c691e3d96bcbe56936"
        Me.AdxRibbonButtonRooms4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRooms4.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonRooms4.Tag = 9
        '
        'AdxRibbonButtonRooms5
        '
        Me.AdxRibbonButtonRooms5.Caption = "[click to store rooms]"
        Me.AdxRibbonButtonRooms5.Id = "adxRibbonButton_d823192a063345c5bd9c05c65d85c154"
        Me.AdxRibbonButtonRooms5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRooms5.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonRooms5.Tag = 10
        '
        'AdxRibbonMenuSeparatorRoomsSettings
        '
        Me.AdxRibbonMenuSeparatorRoomsSettings.Caption = "Settings"
        Me.AdxRibbonMenuSeparatorRoomsSettings.Id = "adxRibbonMenuSeparator_49c3528f995c4c5d94675851563a421b"
        Me.AdxRibbonMenuSeparatorRoomsSettings.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonEdit
        '
        Me.AdxRibbonButtonEdit.Caption = "Edit"
        Me.AdxRibbonButtonEdit.Id = "adxRibbonButton_4923f329e57a456ba3940da9feb0f890"
        Me.AdxRibbonButtonEdit.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEdit.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonTest
        '
        Me.AdxRibbonButtonTest.Caption = "Test Button"
        Me.AdxRibbonButtonTest.Id = "adxRibbonButton_7430a752df4e4947b520ada8a2168199"
        Me.AdxRibbonButtonTest.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTest.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonTest.Visible = False
        '
        'AdxRibbonFindAddressee
        '
        Me.AdxRibbonFindAddressee.Caption = "Find Invitee"
        Me.AdxRibbonFindAddressee.Description = "Determine if a person or resource is an invitee."
        Me.AdxRibbonFindAddressee.Id = "adxRibbonButton_45fdb1043e874dc99acf2c037171021f"
        Me.AdxRibbonFindAddressee.Image = 17
        Me.AdxRibbonFindAddressee.ImageList = Me.ImageListOutlook
        Me.AdxRibbonFindAddressee.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonFindAddressee.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonSortInvitees
        '
        Me.AdxRibbonButtonSortInvitees.Caption = "Sort Invitees"
        Me.AdxRibbonButtonSortInvitees.Description = "Sort invitees - place required invitees first"
        Me.AdxRibbonButtonSortInvitees.Id = "adxRibbonButton_87e510e5969e42da8928e574796ef9f0"
        Me.AdxRibbonButtonSortInvitees.Image = 18
        Me.AdxRibbonButtonSortInvitees.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonSortInvitees.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSortInvitees.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonSplitButtonTeams
        '
        Me.AdxRibbonSplitButtonTeams.Caption = "Invite Team"
        Me.AdxRibbonSplitButtonTeams.Controls.Add(Me.AdxRibbonMenuTeams)
        Me.AdxRibbonSplitButtonTeams.Id = "adxRibbonSplitButton_46d9abc202214d74a2bfe4b00df98d69"
        Me.AdxRibbonSplitButtonTeams.Image = 23
        Me.AdxRibbonSplitButtonTeams.ImageList = Me.ImageListOutlook
        Me.AdxRibbonSplitButtonTeams.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonSplitButtonTeams.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonMenuTeams
        '
        Me.AdxRibbonMenuTeams.Caption = "Team Menu"
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonMenuSeparatorTeams)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeople1)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeople2)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeople3)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeople4)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeople5)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonMenuSeparatorTeamsSettings)
        Me.AdxRibbonMenuTeams.Controls.Add(Me.AdxRibbonButtonPeopleEdit)
        Me.AdxRibbonMenuTeams.Id = "adxRibbonMenu_d66e116d403e4c1a975cc2545a2c03d4"
        Me.AdxRibbonMenuTeams.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenuTeams.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonMenuSeparatorTeams
        '
        Me.AdxRibbonMenuSeparatorTeams.Caption = "Teams"
        Me.AdxRibbonMenuSeparatorTeams.Id = "adxRibbonMenuSeparator_c7ffd087ff3a42e48a26b21771c6bb8b"
        Me.AdxRibbonMenuSeparatorTeams.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeople1
        '
        Me.AdxRibbonButtonPeople1.Caption = "[click to store]"
        Me.AdxRibbonButtonPeople1.Id = "adxRibbonButton_5c4393f1ba4b4cef896908e967e27693"
        Me.AdxRibbonButtonPeople1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeople1.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeople2
        '
        Me.AdxRibbonButtonPeople2.Caption = "[click to store]"
        Me.AdxRibbonButtonPeople2.Id = "adxRibbonButton_aaaab89f69c54427af913d140b9d999a"
        Me.AdxRibbonButtonPeople2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeople2.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeople3
        '
        Me.AdxRibbonButtonPeople3.Caption = "[click to store]"
        Me.AdxRibbonButtonPeople3.Id = "adxRibbonButton_868eac1e311041d08ce2cd240b730276"
        Me.AdxRibbonButtonPeople3.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeople3.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeople4
        '
        Me.AdxRibbonButtonPeople4.Caption = "[click to store]"
        Me.AdxRibbonButtonPeople4.Id = "adxRibbonButton_8024a7cbf04f4478b4887f8837e26f2e"
        Me.AdxRibbonButtonPeople4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeople4.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeople5
        '
        Me.AdxRibbonButtonPeople5.Caption = "[click to store]"
        Me.AdxRibbonButtonPeople5.Id = "adxRibbonButton_18e0ea4994af4ef3a6e548eeffde62e1"
        Me.AdxRibbonButtonPeople5.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeople5.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonMenuSeparatorTeamsSettings
        '
        Me.AdxRibbonMenuSeparatorTeamsSettings.Caption = "Settings"
        Me.AdxRibbonMenuSeparatorTeamsSettings.Id = "adxRibbonMenuSeparator_36557e866d6e4b93b0ffe70687975b3f"
        Me.AdxRibbonMenuSeparatorTeamsSettings.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPeopleEdit
        '
        Me.AdxRibbonButtonPeopleEdit.Caption = "Edit"
        Me.AdxRibbonButtonPeopleEdit.Id = "adxRibbonButton_9c51bce324af4db1a9ac7f4f385d72fb"
        Me.AdxRibbonButtonPeopleEdit.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPeopleEdit.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonRemoveInvitee
        '
        Me.AdxRibbonButtonRemoveInvitee.Caption = "Remove Invitee"
        Me.AdxRibbonButtonRemoveInvitee.Id = "adxRibbonButton_4eb69aeabdbb438e99e02ecd14621ab5"
        Me.AdxRibbonButtonRemoveInvitee.Image = 19
        Me.AdxRibbonButtonRemoveInvitee.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonRemoveInvitee.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRemoveInvitee.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonNumInvitees
        '
        Me.AdxRibbonButtonNumInvitees.Caption = "Recount Invitees"
        Me.AdxRibbonButtonNumInvitees.Description = "Refresh Invitee Count"
        Me.AdxRibbonButtonNumInvitees.Id = "adxRibbonButton_c99bcacc793342a2b6a5140593b136ef"
        Me.AdxRibbonButtonNumInvitees.Image = 3
        Me.AdxRibbonButtonNumInvitees.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonNumInvitees.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonNumInvitees.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupAttendeeInfo
        '
        Me.AdxRibbonGroupAttendeeInfo.Caption = "Invitee Info"
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelTotal)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelInvited)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelResource)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonSeparator1)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelAccepts)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelTentative)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelRejected)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonSeparator3)
        Me.AdxRibbonGroupAttendeeInfo.Controls.Add(Me.AdxRibbonLabelNotResponded)
        Me.AdxRibbonGroupAttendeeInfo.Id = "adxRibbonGroup_c3b760a832c14903af2d2dd146b38af9"
        Me.AdxRibbonGroupAttendeeInfo.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupAttendeeInfo.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonGroupAttendeeInfo.Visible = False
        '
        'AdxRibbonLabelTotal
        '
        Me.AdxRibbonLabelTotal.Caption = "Total:"
        Me.AdxRibbonLabelTotal.Id = "adxRibbonLabel_74160216d52f45c8af4058892ce371aa"
        Me.AdxRibbonLabelTotal.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonLabelTotal.ScreenTip = "Total number of people invitees plus the organizer"
        '
        'AdxRibbonLabelInvited
        '
        Me.AdxRibbonLabelInvited.Caption = "Invited:"
        Me.AdxRibbonLabelInvited.Id = "adxRibbonLabel_0a705ac7999c4f46afb4c2d34b426468"
        Me.AdxRibbonLabelInvited.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonLabelResource
        '
        Me.AdxRibbonLabelResource.Caption = "Resource: N/A"
        Me.AdxRibbonLabelResource.Id = "adxRibbonLabel_a28e92bca01b4741a9a9d83a211e786b"
        Me.AdxRibbonLabelResource.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonSeparator1
        '
        Me.AdxRibbonSeparator1.Id = "adxRibbonSeparator_9508c1fcdd364a86a1766a87dea52be1"
        Me.AdxRibbonSeparator1.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonLabelAccepts
        '
        Me.AdxRibbonLabelAccepts.Caption = "Accepted:"
        Me.AdxRibbonLabelAccepts.Id = "adxRibbonLabel_b2648bc038174874881a850122c9d259"
        Me.AdxRibbonLabelAccepts.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonLabelTentative
        '
        Me.AdxRibbonLabelTentative.Caption = "Tentative:"
        Me.AdxRibbonLabelTentative.Id = "adxRibbonLabel_4883648d6a844c9591c4d94609e02963"
        Me.AdxRibbonLabelTentative.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonLabelRejected
        '
        Me.AdxRibbonLabelRejected.Caption = "Declined:"
        Me.AdxRibbonLabelRejected.Id = "adxRibbonLabel_cac0dd0f120e424091869a510003bf56"
        Me.AdxRibbonLabelRejected.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonSeparator3
        '
        Me.AdxRibbonSeparator3.Id = "adxRibbonSeparator_27ed78ef84564fbf96f888c509275924"
        Me.AdxRibbonSeparator3.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonLabelNotResponded
        '
        Me.AdxRibbonLabelNotResponded.Caption = "Not Responded:"
        Me.AdxRibbonLabelNotResponded.Id = "adxRibbonLabel_c87329f7af38489ab7fb4b7e094ef8dc"
        Me.AdxRibbonLabelNotResponded.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupSettings
        '
        Me.AdxRibbonGroupSettings.Caption = "Settings"
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonSetDefaultTemplate)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonEditDefaultTemplate)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonRegister)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonHelp)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonDropDownCreate)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonRestoreTemplates)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonToggleDebug)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonMeetingSummaryBack)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonMeetingSummaryFwd)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonAttachmentCheck)
        Me.AdxRibbonGroupSettings.Controls.Add(Me.AdxRibbonButtonAbout)
        Me.AdxRibbonGroupSettings.Id = "adxRibbonGroup_34d49c8ba1c04a1da6b78ee6dc1306f4"
        Me.AdxRibbonGroupSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupSettings.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonGroupSettings.Visible = False
        '
        'AdxRibbonButtonSetDefaultTemplate
        '
        Me.AdxRibbonButtonSetDefaultTemplate.Caption = "Choose Template"
        Me.AdxRibbonButtonSetDefaultTemplate.Id = "adxRibbonButton_c2ca1e61c6df458d9df4c3a2db61f20a"
        Me.AdxRibbonButtonSetDefaultTemplate.Image = 7
        Me.AdxRibbonButtonSetDefaultTemplate.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonSetDefaultTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSetDefaultTemplate.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonEditDefaultTemplate
        '
        Me.AdxRibbonButtonEditDefaultTemplate.Caption = "Edit Template"
        Me.AdxRibbonButtonEditDefaultTemplate.Id = "adxRibbonButton_cc32ced2d66947889203fc6cfeb6e3fe"
        Me.AdxRibbonButtonEditDefaultTemplate.Image = 1
        Me.AdxRibbonButtonEditDefaultTemplate.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonEditDefaultTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEditDefaultTemplate.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonRegister
        '
        Me.AdxRibbonButtonRegister.Caption = "Register"
        Me.AdxRibbonButtonRegister.Id = "adxRibbonButton_44d4e1ab68ee4b68a2ae77d52b94b8dc"
        Me.AdxRibbonButtonRegister.Image = 5
        Me.AdxRibbonButtonRegister.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonRegister.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRegister.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonHelp
        '
        Me.AdxRibbonButtonHelp.Caption = "Help"
        Me.AdxRibbonButtonHelp.Id = "adxRibbonButton_bd345ecb18df4413bbddd3d5190f1fbd"
        Me.AdxRibbonButtonHelp.Image = 11
        Me.AdxRibbonButtonHelp.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonHelp.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonHelp.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonDropDownCreate
        '
        Me.AdxRibbonDropDownCreate.Caption = "Create"
        Me.AdxRibbonDropDownCreate.Id = "adxRibbonDropDown_b8de453b620f4ffaa6940dfe98840634"
        Me.AdxRibbonDropDownCreate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonDropDownCreate.Items.Add(Me.AdxRibbonItemSimple)
        Me.AdxRibbonDropDownCreate.Items.Add(Me.AdxRibbonItemAction)
        Me.AdxRibbonDropDownCreate.Items.Add(Me.AdxRibbonItemRaid)
        Me.AdxRibbonDropDownCreate.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonDropDownCreate.SelectedItemId = "adxRibbonItem_ea87bd101e2a440cb1198115de978dfb"
        Me.AdxRibbonDropDownCreate.ShowCaption = False
        Me.AdxRibbonDropDownCreate.Visible = False
        '
        'AdxRibbonItemSimple
        '
        Me.AdxRibbonItemSimple.Caption = "Simple"
        Me.AdxRibbonItemSimple.Id = "adxRibbonItem_c829832c96ae4362b69483b4f6bb1a62"
        Me.AdxRibbonItemSimple.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItemAction
        '
        Me.AdxRibbonItemAction.Caption = "Action"
        Me.AdxRibbonItemAction.Id = "adxRibbonItem_da6f46c644464a96bf3af46b7f3c5166"
        Me.AdxRibbonItemAction.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonItemRaid
        '
        Me.AdxRibbonItemRaid.Caption = "RAID"
        Me.AdxRibbonItemRaid.Id = "adxRibbonItem_ea87bd101e2a440cb1198115de978dfb"
        Me.AdxRibbonItemRaid.ImageTransparentColor = System.Drawing.Color.Transparent
        '
        'AdxRibbonButtonRestoreTemplates
        '
        Me.AdxRibbonButtonRestoreTemplates.Caption = "Restore Templates"
        Me.AdxRibbonButtonRestoreTemplates.Id = "adxRibbonButton_750efaa032494992a33c9be0576ecc4e"
        Me.AdxRibbonButtonRestoreTemplates.Image = 24
        Me.AdxRibbonButtonRestoreTemplates.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonRestoreTemplates.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRestoreTemplates.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonToggleDebug
        '
        Me.AdxRibbonButtonToggleDebug.Caption = "Display All Errors"
        Me.AdxRibbonButtonToggleDebug.Id = "adxRibbonButton_717412726823493bb4bbaa0408a9a2de"
        Me.AdxRibbonButtonToggleDebug.Image = 29
        Me.AdxRibbonButtonToggleDebug.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonToggleDebug.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonToggleDebug.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonMeetingSummaryBack
        '
        Me.AdxRibbonButtonMeetingSummaryBack.Caption = "Mtg Summary Days Back"
        Me.AdxRibbonButtonMeetingSummaryBack.Id = "adxRibbonButton_638fcd054570446b840e4fc270476f36"
        Me.AdxRibbonButtonMeetingSummaryBack.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMeetingSummaryBack.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonMeetingSummaryFwd
        '
        Me.AdxRibbonButtonMeetingSummaryFwd.Caption = "Mtg Summary Days Fwd"
        Me.AdxRibbonButtonMeetingSummaryFwd.Id = "adxRibbonButton_4be068c099654784bd111a1926bd79e7"
        Me.AdxRibbonButtonMeetingSummaryFwd.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonMeetingSummaryFwd.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonAttachmentCheck
        '
        Me.AdxRibbonButtonAttachmentCheck.Caption = "Attachment Check: On"
        Me.AdxRibbonButtonAttachmentCheck.Description = "Click to toggle check for attachments"
        Me.AdxRibbonButtonAttachmentCheck.Id = "adxRibbonButton_e453510f32344d73bdfcf8a771633727"
        Me.AdxRibbonButtonAttachmentCheck.Image = 33
        Me.AdxRibbonButtonAttachmentCheck.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonAttachmentCheck.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAttachmentCheck.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonAbout
        '
        Me.AdxRibbonButtonAbout.Caption = "About"
        Me.AdxRibbonButtonAbout.Id = "adxRibbonButton_6dd5ad226a7b408d8187cc4c7573ccb3"
        Me.AdxRibbonButtonAbout.Image = 12
        Me.AdxRibbonButtonAbout.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonAbout.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAbout.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonEditGroups
        '
        Me.AdxRibbonButtonEditGroups.Caption = "Edit"
        Me.AdxRibbonButtonEditGroups.Id = "adxRibbonButton_a9e914d5c0b14e40bfe1bb1b85d91fc3"
        Me.AdxRibbonButtonEditGroups.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEditGroups.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonEditGroups.ToggleButton = True
        '
        'AdxRibbonLabel1
        '
        Me.AdxRibbonLabel1.Caption = "Accepted:"
        Me.AdxRibbonLabel1.Id = "adxRibbonLabel_ed25f08f7b064aa2bdcb4dc6193377ce"
        Me.AdxRibbonLabel1.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonTabWord
        '
        Me.AdxRibbonTabWord.Caption = "CALMEDOR"
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupActionList)
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupTools)
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupBasics)
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupDateTime)
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupInvitees)
        Me.AdxRibbonTabWord.Controls.Add(Me.AdxRibbonGroupInformation)
        Me.AdxRibbonTabWord.Id = "adxRibbonTab_8d1d7fa40a714abc9a2798f2510678b3"
        Me.AdxRibbonTabWord.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupActionList
        '
        Me.AdxRibbonGroupActionList.Caption = "Action List"
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtonEmailInvitees)
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtonCreateReminder)
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtonAddRaid)
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtondDuplicateRow)
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtonSortByDate)
        Me.AdxRibbonGroupActionList.Controls.Add(Me.AdxRibbonButtonSortAssginee)
        Me.AdxRibbonGroupActionList.Id = "adxRibbonGroup_016de437f09a4dfa806d8f526e1d97d9"
        Me.AdxRibbonGroupActionList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupActionList.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonEmailInvitees
        '
        Me.AdxRibbonButtonEmailInvitees.Caption = "Email Invitees"
        Me.AdxRibbonButtonEmailInvitees.Id = "adxRibbonButton_8e20f0772325423481c284bd61b1773b"
        Me.AdxRibbonButtonEmailInvitees.Image = 10
        Me.AdxRibbonButtonEmailInvitees.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonEmailInvitees.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEmailInvitees.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonCreateReminder
        '
        Me.AdxRibbonButtonCreateReminder.Caption = "Create Reminder"
        Me.AdxRibbonButtonCreateReminder.Id = "adxRibbonButton_4e89c35b15374243a96cc58d0ad9fc38"
        Me.AdxRibbonButtonCreateReminder.Image = 26
        Me.AdxRibbonButtonCreateReminder.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonCreateReminder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCreateReminder.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonAddRaid
        '
        Me.AdxRibbonButtonAddRaid.Caption = "Add Action Row"
        Me.AdxRibbonButtonAddRaid.Description = "Adds a row to the action table and clears its fields"
        Me.AdxRibbonButtonAddRaid.Id = "adxRibbonButton_893e0d8d7a6946fb9ac17b3d748b3ab2"
        Me.AdxRibbonButtonAddRaid.Image = 13
        Me.AdxRibbonButtonAddRaid.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonAddRaid.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonAddRaid.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtondDuplicateRow
        '
        Me.AdxRibbonButtondDuplicateRow.Caption = "Duplicate Row"
        Me.AdxRibbonButtondDuplicateRow.Description = "Duplicates the current row in the table and clears form fields."
        Me.AdxRibbonButtondDuplicateRow.Id = "adxRibbonButton_f38b7ab6d21a49c4a07f36a6f13273d7"
        Me.AdxRibbonButtondDuplicateRow.Image = 14
        Me.AdxRibbonButtondDuplicateRow.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtondDuplicateRow.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtondDuplicateRow.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonSortByDate
        '
        Me.AdxRibbonButtonSortByDate.Caption = "Sort by Due Date"
        Me.AdxRibbonButtonSortByDate.Description = "Sorts action table by the due date in ascending order"
        Me.AdxRibbonButtonSortByDate.Id = "adxRibbonButton_57b453db166b4356b028a495058d895d"
        Me.AdxRibbonButtonSortByDate.Image = 16
        Me.AdxRibbonButtonSortByDate.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonSortByDate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSortByDate.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonSortAssginee
        '
        Me.AdxRibbonButtonSortAssginee.Caption = "Sort by Assignee"
        Me.AdxRibbonButtonSortAssginee.Description = "Sorts action table by the assignee and then due date in ascending order"
        Me.AdxRibbonButtonSortAssginee.Id = "adxRibbonButton_a368b2f6f37d446880e35bfe413baf6a"
        Me.AdxRibbonButtonSortAssginee.Image = 15
        Me.AdxRibbonButtonSortAssginee.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonSortAssginee.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSortAssginee.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupTools
        '
        Me.AdxRibbonGroupTools.Caption = "Tools"
        Me.AdxRibbonGroupTools.Controls.Add(Me.AdxRibbonButtonOpenMeetingFromWord)
        Me.AdxRibbonGroupTools.Controls.Add(Me.AdxRibbonButtonDeleteActiveDocument)
        Me.AdxRibbonGroupTools.Controls.Add(Me.AdxRibbonButtonWordTest)
        Me.AdxRibbonGroupTools.Controls.Add(Me.AdxRibbonButtonEditTemplate)
        Me.AdxRibbonGroupTools.Controls.Add(Me.AdxRibbonButtonWordMeetingSummary)
        Me.AdxRibbonGroupTools.Id = "adxRibbonGroup_d31849c914b54620aa87c893a12d4abf"
        Me.AdxRibbonGroupTools.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupTools.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonOpenMeetingFromWord
        '
        Me.AdxRibbonButtonOpenMeetingFromWord.Caption = "Open Meeting"
        Me.AdxRibbonButtonOpenMeetingFromWord.Id = "adxRibbonButton_e0f336f40ded44dc9667ec12cb990bb1"
        Me.AdxRibbonButtonOpenMeetingFromWord.Image = 31
        Me.AdxRibbonButtonOpenMeetingFromWord.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonOpenMeetingFromWord.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOpenMeetingFromWord.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonDeleteActiveDocument
        '
        Me.AdxRibbonButtonDeleteActiveDocument.Caption = "Delete Document"
        Me.AdxRibbonButtonDeleteActiveDocument.Id = "adxRibbonButton_87f30299e96c47679bf47a49625dde5f"
        Me.AdxRibbonButtonDeleteActiveDocument.Image = 32
        Me.AdxRibbonButtonDeleteActiveDocument.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonDeleteActiveDocument.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDeleteActiveDocument.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonWordTest
        '
        Me.AdxRibbonButtonWordTest.Caption = "Word Test"
        Me.AdxRibbonButtonWordTest.Id = "adxRibbonButton_305fd23f66674189bec7158e1695569f"
        Me.AdxRibbonButtonWordTest.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWordTest.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonWordTest.Visible = False
        '
        'AdxRibbonButtonEditTemplate
        '
        Me.AdxRibbonButtonEditTemplate.Caption = "Edit Template"
        Me.AdxRibbonButtonEditTemplate.Id = "adxRibbonButton_102a927e601b43c7808d062a92a825d4"
        Me.AdxRibbonButtonEditTemplate.Image = 1
        Me.AdxRibbonButtonEditTemplate.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonEditTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEditTemplate.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonWordMeetingSummary
        '
        Me.AdxRibbonButtonWordMeetingSummary.Caption = "Meeting Summary"
        Me.AdxRibbonButtonWordMeetingSummary.Id = "adxRibbonButton_4b2ae6887b374800b1f7b5ff7649d731"
        Me.AdxRibbonButtonWordMeetingSummary.Image = 30
        Me.AdxRibbonButtonWordMeetingSummary.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonWordMeetingSummary.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWordMeetingSummary.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupBasics
        '
        Me.AdxRibbonGroupBasics.Caption = "Edit Template-Basics"
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonSubject)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonLocation)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonOrganizer)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonBody)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonCallinNumber)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonCallInCode)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonOnlineLink)
        Me.AdxRibbonGroupBasics.Controls.Add(Me.AdxRibbonButtonCategories)
        Me.AdxRibbonGroupBasics.Id = "adxRibbonGroup_7635ed9b96bb414294b4b623fa52d085"
        Me.AdxRibbonGroupBasics.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupBasics.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonSubject
        '
        Me.AdxRibbonButtonSubject.Caption = "Subject"
        Me.AdxRibbonButtonSubject.Id = "adxRibbonButton_9f1adcb92d384728a2486e539ba1ac4f"
        Me.AdxRibbonButtonSubject.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonSubject.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonSubject.SuperTip = "MTG_SUBJECT"
        Me.AdxRibbonButtonSubject.Tag = 25
        '
        'AdxRibbonButtonLocation
        '
        Me.AdxRibbonButtonLocation.Caption = "Location"
        Me.AdxRibbonButtonLocation.Id = "adxRibbonButton_a8d3178ec11e4dbea44d57dd90036cbf"
        Me.AdxRibbonButtonLocation.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonLocation.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonLocation.SuperTip = "MTG_LOCATION"
        '
        'AdxRibbonButtonOrganizer
        '
        Me.AdxRibbonButtonOrganizer.Caption = "Organizer"
        Me.AdxRibbonButtonOrganizer.Id = "adxRibbonButton_24fffffa7c024ff9abed133c843b078a"
        Me.AdxRibbonButtonOrganizer.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOrganizer.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonOrganizer.SuperTip = "MTG_ORGANIZER"
        '
        'AdxRibbonButtonBody
        '
        Me.AdxRibbonButtonBody.Caption = "Body"
        Me.AdxRibbonButtonBody.Id = "adxRibbonButton_501cc1e1c4cf4e848314d901a0c6500e"
        Me.AdxRibbonButtonBody.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonBody.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonBody.SuperTip = "MTG_BODY"
        '
        'AdxRibbonButtonCallinNumber
        '
        Me.AdxRibbonButtonCallinNumber.Caption = "Call In Number"
        Me.AdxRibbonButtonCallinNumber.Description = "Conference Call Phone Number"
        Me.AdxRibbonButtonCallinNumber.Id = "adxRibbonButton_cc054096f9b741b1902d1e5bef64bf66"
        Me.AdxRibbonButtonCallinNumber.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCallinNumber.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonCallinNumber.ScreenTip = "Conference Call Phone Number"
        Me.AdxRibbonButtonCallinNumber.SuperTip = "MTG_CALLIN"
        '
        'AdxRibbonButtonCallInCode
        '
        Me.AdxRibbonButtonCallInCode.Caption = "Call In Code"
        Me.AdxRibbonButtonCallInCode.Description = "Conference Call Code"
        Me.AdxRibbonButtonCallInCode.Id = "adxRibbonButton_935d5bad67a545ac884a349e5507c875"
        Me.AdxRibbonButtonCallInCode.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCallInCode.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonCallInCode.SuperTip = "MTG_CODE"
        '
        'AdxRibbonButtonOnlineLink
        '
        Me.AdxRibbonButtonOnlineLink.Caption = "Online Link"
        Me.AdxRibbonButtonOnlineLink.Description = "Link to connect to desktop sharing."
        Me.AdxRibbonButtonOnlineLink.Id = "adxRibbonButton_f04855a3ad504abea14cbde7c3af99b9"
        Me.AdxRibbonButtonOnlineLink.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOnlineLink.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonOnlineLink.SuperTip = "MTG_ONLINELINK"
        '
        'AdxRibbonButtonCategories
        '
        Me.AdxRibbonButtonCategories.Caption = "Categories"
        Me.AdxRibbonButtonCategories.Id = "adxRibbonButton_2db8944529464df3a5d9dae442c903ad"
        Me.AdxRibbonButtonCategories.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonCategories.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonCategories.SuperTip = "MTG_CATEGORIES"
        '
        'AdxRibbonGroupDateTime
        '
        Me.AdxRibbonGroupDateTime.Caption = "Edit Template-Dates && Time"
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonStartEnd)
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonStart)
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonEnd)
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonDuration)
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonTimeZone)
        Me.AdxRibbonGroupDateTime.Controls.Add(Me.AdxRibbonButtonStartDayOfWeek)
        Me.AdxRibbonGroupDateTime.Id = "adxRibbonGroup_656adb3f9bec4fda80428c4739f17486"
        Me.AdxRibbonGroupDateTime.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupDateTime.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonStartEnd
        '
        Me.AdxRibbonButtonStartEnd.Caption = "Start-End"
        Me.AdxRibbonButtonStartEnd.Id = "adxRibbonButton_250e8c76221746adb8d67ded1ed01881"
        Me.AdxRibbonButtonStartEnd.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonStartEnd.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonStartEnd.ScreenTip = "21 Apr 10:30-11:30 AM"
        Me.AdxRibbonButtonStartEnd.SuperTip = "MTG_STARTEND"
        '
        'AdxRibbonButtonStart
        '
        Me.AdxRibbonButtonStart.Caption = "Start"
        Me.AdxRibbonButtonStart.Description = "Start Time"
        Me.AdxRibbonButtonStart.Id = "adxRibbonButton_87393bfb634a4c42bb5dd10dfa5466ac"
        Me.AdxRibbonButtonStart.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonStart.KeyTip = "4/2"
        Me.AdxRibbonButtonStart.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonStart.ScreenTip = "4/21/2013 10:30 AM"
        Me.AdxRibbonButtonStart.SuperTip = "MTG_START"
        '
        'AdxRibbonButtonEnd
        '
        Me.AdxRibbonButtonEnd.Caption = "End"
        Me.AdxRibbonButtonEnd.Id = "adxRibbonButton_5a19c07fd6f1438ab10a92b0f4f9c2e7"
        Me.AdxRibbonButtonEnd.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEnd.KeyTip = "4/2"
        Me.AdxRibbonButtonEnd.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonEnd.ScreenTip = "4/21/2013 11:30 AM"
        Me.AdxRibbonButtonEnd.SuperTip = "MTG_END"
        '
        'AdxRibbonButtonDuration
        '
        Me.AdxRibbonButtonDuration.Caption = "Duration"
        Me.AdxRibbonButtonDuration.Id = "adxRibbonButton_1253b931a3ec48659c8b201a21a2f962"
        Me.AdxRibbonButtonDuration.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDuration.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonDuration.ScreenTip = "Duratiion in minutes: 60 "
        Me.AdxRibbonButtonDuration.SuperTip = "MTG_DURATION"
        '
        'AdxRibbonButtonTimeZone
        '
        Me.AdxRibbonButtonTimeZone.Caption = "Timezone"
        Me.AdxRibbonButtonTimeZone.Id = "adxRibbonButton_7cfacb2d29cc493da2eb033875f775de"
        Me.AdxRibbonButtonTimeZone.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTimeZone.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonTimeZone.ScreenTip = "Your Timezone"
        Me.AdxRibbonButtonTimeZone.SuperTip = "MTG_TIMEZONE"
        '
        'AdxRibbonButtonStartDayOfWeek
        '
        Me.AdxRibbonButtonStartDayOfWeek.Caption = "Start Day of Week"
        Me.AdxRibbonButtonStartDayOfWeek.Id = "adxRibbonButton_a4beee28e64142589992a2087a4e767f"
        Me.AdxRibbonButtonStartDayOfWeek.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonStartDayOfWeek.KeyTip = "Sta"
        Me.AdxRibbonButtonStartDayOfWeek.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonStartDayOfWeek.SuperTip = "MTG_STARTDAYOFWEEK"
        '
        'AdxRibbonGroupInvitees
        '
        Me.AdxRibbonGroupInvitees.Caption = "Edit Template-Invitees"
        Me.AdxRibbonGroupInvitees.Controls.Add(Me.AdxRibbonButtonNumberInvitees)
        Me.AdxRibbonGroupInvitees.Controls.Add(Me.AdxRibbonButtonALLINVITEES)
        Me.AdxRibbonGroupInvitees.Controls.Add(Me.AdxRibbonSeparator2)
        Me.AdxRibbonGroupInvitees.Controls.Add(Me.AdxRibbonButtonPickListEditable)
        Me.AdxRibbonGroupInvitees.Controls.Add(Me.AdxRibbonButtonPickListNotEditable)
        Me.AdxRibbonGroupInvitees.Id = "adxRibbonGroup_4aca2829325549c4a2dd5d8ad1da7531"
        Me.AdxRibbonGroupInvitees.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupInvitees.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonNumberInvitees
        '
        Me.AdxRibbonButtonNumberInvitees.Caption = "# Invitees"
        Me.AdxRibbonButtonNumberInvitees.Id = "adxRibbonButton_308dca878e55437abc4a4e78ec02891e"
        Me.AdxRibbonButtonNumberInvitees.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonNumberInvitees.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonNumberInvitees.ScreenTip = "Number of Invitees: 10"
        Me.AdxRibbonButtonNumberInvitees.SuperTip = "MTG_NUMBERINVITEES"
        '
        'AdxRibbonButtonALLINVITEES
        '
        Me.AdxRibbonButtonALLINVITEES.Caption = "Invitee List"
        Me.AdxRibbonButtonALLINVITEES.Id = "adxRibbonButton_0ae0c68a6946463688a0afe3db23b438"
        Me.AdxRibbonButtonALLINVITEES.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonALLINVITEES.KeyTip = "sor"
        Me.AdxRibbonButtonALLINVITEES.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonALLINVITEES.ScreenTip = "Sorted list of invitees: Alex, Ela, Heidi, ..."
        Me.AdxRibbonButtonALLINVITEES.SuperTip = "MTG_ALLINVITEES"
        '
        'AdxRibbonSeparator2
        '
        Me.AdxRibbonSeparator2.Id = "adxRibbonSeparator_d9b56f6fe25c43ab87809d9efecb9629"
        Me.AdxRibbonSeparator2.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonPickListEditable
        '
        Me.AdxRibbonButtonPickListEditable.Caption = "Pick List-Editable"
        Me.AdxRibbonButtonPickListEditable.Id = "adxRibbonButton_1705ff344d5d4f2dab27d9f892044416"
        Me.AdxRibbonButtonPickListEditable.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPickListEditable.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonPickListEditable.ScreenTip = "Sorted pick list of invitees: Alex, Ela, Heidi, ..."
        Me.AdxRibbonButtonPickListEditable.SuperTip = "INVITEELIST_EDITABLE"
        '
        'AdxRibbonButtonPickListNotEditable
        '
        Me.AdxRibbonButtonPickListNotEditable.Caption = "Pick List-Fixed"
        Me.AdxRibbonButtonPickListNotEditable.Id = "adxRibbonButton_cd4d82bdfe944a24918770d363c9290b"
        Me.AdxRibbonButtonPickListNotEditable.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonPickListNotEditable.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonButtonPickListNotEditable.ScreenTip = "Sorted pick evitees: Eleni, Gopi, Jess, Lina ..."
        Me.AdxRibbonButtonPickListNotEditable.SuperTip = "INVITEELIST_NOTEDITABLE"
        '
        'AdxRibbonGroupInformation
        '
        Me.AdxRibbonGroupInformation.Caption = "Automation from addinvendor.example"
        Me.AdxRibbonGroupInformation.Controls.Add(Me.AdxRibbonButtonWordHelp)
        Me.AdxRibbonGroupInformation.Controls.Add(Me.AdxRibbonButtonWordAbout)
        Me.AdxRibbonGroupInformation.Id = "adxRibbonGroup_ad4f577d47964f82a3f5359896620ddd"
        Me.AdxRibbonGroupInformation.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupInformation.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonWordHelp
        '
        Me.AdxRibbonButtonWordHelp.Caption = "Help"
        Me.AdxRibbonButtonWordHelp.Id = "adxRibbonButton_7245a8fab0a549da8db875abd579fde9"
        Me.AdxRibbonButtonWordHelp.Image = 11
        Me.AdxRibbonButtonWordHelp.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonWordHelp.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWordHelp.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonWordAbout
        '
        Me.AdxRibbonButtonWordAbout.Caption = "About"
        Me.AdxRibbonButtonWordAbout.Id = "adxRibbonButton_15ca1c2df49148fbb43b4579dc0ac873"
        Me.AdxRibbonButtonWordAbout.Image = 12
        Me.AdxRibbonButtonWordAbout.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonWordAbout.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonWordAbout.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrWordDocument, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonTabEmail
        '
        Me.AdxRibbonTabEmail.Caption = "CALMEDOR"
        Me.AdxRibbonTabEmail.Controls.Add(Me.AdxRibbonGroupEmailRecipients)
        Me.AdxRibbonTabEmail.Id = "adxRibbonTab_60d7848398054ea9b06eced94a5ceae7"
        Me.AdxRibbonTabEmail.Ribbons = CType((AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupEmailRecipients
        '
        Me.AdxRibbonGroupEmailRecipients.Caption = "Recipients"
        Me.AdxRibbonGroupEmailRecipients.Controls.Add(Me.AdxRibbonButtonEmailFindRecipient)
        Me.AdxRibbonGroupEmailRecipients.Controls.Add(Me.AdxRibbonButtonRemoveRecipient)
        Me.AdxRibbonGroupEmailRecipients.Controls.Add(Me.AdxRibbonButtonForwardPlus)
        Me.AdxRibbonGroupEmailRecipients.Id = "adxRibbonGroup_020ec4b7a25f480bb7963437025d3d2c"
        Me.AdxRibbonGroupEmailRecipients.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupEmailRecipients.Ribbons = CType((AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonEmailFindRecipient
        '
        Me.AdxRibbonButtonEmailFindRecipient.Caption = "Find Recipient"
        Me.AdxRibbonButtonEmailFindRecipient.Description = "Displays recipients whose name or remail address matches the search string. Will " & _
    "find them even when nested within groups."
        Me.AdxRibbonButtonEmailFindRecipient.Id = "adxRibbonButton_91e9491a07a843a9ac9386bba23e65cd"
        Me.AdxRibbonButtonEmailFindRecipient.Image = 17
        Me.AdxRibbonButtonEmailFindRecipient.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonEmailFindRecipient.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonEmailFindRecipient.Ribbons = CType((AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonRemoveRecipient
        '
        Me.AdxRibbonButtonRemoveRecipient.Caption = "Remove Recipient"
        Me.AdxRibbonButtonRemoveRecipient.Description = "Removes Recipient (Individuals, Groups, Distribution Lists) that match search crit" & _
    "eria"
        Me.AdxRibbonButtonRemoveRecipient.Id = "adxRibbonButton_09cb909cb55e4899a12e09296f866ce4"
        Me.AdxRibbonButtonRemoveRecipient.Image = 19
        Me.AdxRibbonButtonRemoveRecipient.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonRemoveRecipient.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonRemoveRecipient.Ribbons = CType((AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonForwardPlus
        '
        Me.AdxRibbonButtonForwardPlus.Caption = "Forward+"
        Me.AdxRibbonButtonForwardPlus.Id = "adxRibbonButton_972b69284ea04aa1ade6d51f17186301"
        Me.AdxRibbonButtonForwardPlus.Image = 20
        Me.AdxRibbonButtonForwardPlus.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonForwardPlus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonForwardPlus.Ribbons = CType((AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonTabGroupEdits
        '
        Me.AdxRibbonTabGroupEdits.Caption = "GROUPS"
        Me.AdxRibbonTabGroupEdits.Controls.Add(Me.AdxRibbonGroup4)
        Me.AdxRibbonTabGroupEdits.Id = "adxRibbonTab_8e8862bede964e88906780c399696ddd"
        Me.AdxRibbonTabGroupEdits.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonTabGroupEdits.Visible = False
        '
        'AdxRibbonGroup4
        '
        Me.AdxRibbonGroup4.Caption = "AdxRibbonGroup4"
        Me.AdxRibbonGroup4.Controls.Add(Me.AdxRibbonCheckBox1)
        Me.AdxRibbonGroup4.Controls.Add(Me.AdxRibbonCheckBox2)
        Me.AdxRibbonGroup4.Controls.Add(Me.AdxRibbonButtonClose)
        Me.AdxRibbonGroup4.Id = "adxRibbonGroup_8ec6fe9b926d4f78956646e866d20ba6"
        Me.AdxRibbonGroup4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup4.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonCheckBox1
        '
        Me.AdxRibbonCheckBox1.Caption = "AdxRibbonCheckBox1"
        Me.AdxRibbonCheckBox1.Id = "adxRibbonCheckBox_286f558512754f1fb2a130c58f599976"
        Me.AdxRibbonCheckBox1.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonCheckBox2
        '
        Me.AdxRibbonCheckBox2.Caption = "AdxRibbonCheckBox2"
        Me.AdxRibbonCheckBox2.Id = "adxRibbonCheckBox_6c054cdbbe2744669129ad036f5d8d25"
        Me.AdxRibbonCheckBox2.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonClose
        '
        Me.AdxRibbonButtonClose.Caption = "Close"
        Me.AdxRibbonButtonClose.Id = "adxRibbonButton_06c5b611489c4df3bcfbf1d21afe9ecf"
        Me.AdxRibbonButtonClose.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonClose.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookAppointment, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonTabProject
        '
        Me.AdxRibbonTabProject.Caption = "Project Fuel"
        Me.AdxRibbonTabProject.Controls.Add(Me.AdxRibbonGroupEdit)
        Me.AdxRibbonTabProject.Controls.Add(Me.AdxRibbonGroupPath)
        Me.AdxRibbonTabProject.Id = "adxRibbonTab_ebed75c9af4f4a718545435d16399798"
        Me.AdxRibbonTabProject.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrProjectProject, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupEdit
        '
        Me.AdxRibbonGroupEdit.Caption = "Edit"
        Me.AdxRibbonGroupEdit.Controls.Add(Me.AdxRibbonButtonDuplicateTask)
        Me.AdxRibbonGroupEdit.Controls.Add(Me.AdxRibbonButton6)
        Me.AdxRibbonGroupEdit.Id = "adxRibbonGroup_c5e0978344f547fe9438192fe8f90217"
        Me.AdxRibbonGroupEdit.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupEdit.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrProjectProject, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonDuplicateTask
        '
        Me.AdxRibbonButtonDuplicateTask.Caption = "Duplicate Task"
        Me.AdxRibbonButtonDuplicateTask.Id = "adxRibbonButton_b552b352acc941c88a0ad4dc1922986b"
        Me.AdxRibbonButtonDuplicateTask.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonDuplicateTask.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrProjectProject, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButton6
        '
        Me.AdxRibbonButton6.Caption = "AdxRibbonButton6"
        Me.AdxRibbonButton6.Id = "adxRibbonButton_42002c478ca740cb987cd7bd5455734d"
        Me.AdxRibbonButton6.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButton6.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrProjectProject, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupPath
        '
        Me.AdxRibbonGroupPath.Caption = "Path"
        Me.AdxRibbonGroupPath.Id = "adxRibbonGroup_bc262439cb394462ad1912c432797b83"
        Me.AdxRibbonGroupPath.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupPath.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrProjectProject, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonTabOutlookTask
        '
        Me.AdxRibbonTabOutlookTask.Caption = "CALMEDOR"
        Me.AdxRibbonTabOutlookTask.Controls.Add(Me.AdxRibbonGroupaActions)
        Me.AdxRibbonTabOutlookTask.Id = "adxRibbonTab_5f0066f653ca48909fcf02f56627a877"
        Me.AdxRibbonTabOutlookTask.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookTask, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroupaActions
        '
        Me.AdxRibbonGroupaActions.Caption = "Meeting"
        Me.AdxRibbonGroupaActions.Controls.Add(Me.AdxRibbonButtonOpenNotes)
        Me.AdxRibbonGroupaActions.Controls.Add(Me.AdxRibbonButtonTaskOpenMeeting)
        Me.AdxRibbonGroupaActions.Id = "adxRibbonGroup_b34f8874fb294b5a88a0874242455e78"
        Me.AdxRibbonGroupaActions.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroupaActions.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookTask, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonOpenNotes
        '
        Me.AdxRibbonButtonOpenNotes.Caption = "Open Minutes"
        Me.AdxRibbonButtonOpenNotes.Id = "adxRibbonButton_1ae907aff2504024becaf10317097a3a"
        Me.AdxRibbonButtonOpenNotes.Image = 4
        Me.AdxRibbonButtonOpenNotes.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonOpenNotes.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonOpenNotes.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookTask, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonButtonTaskOpenMeeting
        '
        Me.AdxRibbonButtonTaskOpenMeeting.Caption = "Open Meeting"
        Me.AdxRibbonButtonTaskOpenMeeting.Id = "adxRibbonButton_256aa5eb11064552b230f99d9051c014"
        Me.AdxRibbonButtonTaskOpenMeeting.Image = 0
        Me.AdxRibbonButtonTaskOpenMeeting.ImageList = Me.ImageListOutlook
        Me.AdxRibbonButtonTaskOpenMeeting.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButtonTaskOpenMeeting.Ribbons = CType(AddinExpress.MSO.ADXRibbons.msrOutlookTask, AddinExpress.MSO.ADXRibbons)
        '
        'AdxOlFormsManager1
        '
        Me.AdxOlFormsManager1.SetOwner(Me)
        '
        'AddinModule
        '
        Me.AddinName = "CaldeNex"
        Me.SupportedApps = CType((AddinExpress.MSO.ADXOfficeHostApp.ohaWord Or AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook), AddinExpress.MSO.ADXOfficeHostApp)

    End Sub

End Class
