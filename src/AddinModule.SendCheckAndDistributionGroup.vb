Option Compare Text
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Security Trial and Licensing Code"
    Private Sub adxOutlookEvents_ItemSend(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXOlItemSendEventArgs) Handles adxOutlookEvents.ItemSend
        ' The check runs only when Outlook's major version is below
        ' MINVERSIONFORATTACHMENTWARNING. For example, a Version of "16.0.4266" reads as 16, so a
        ' threshold of 16 skips the check.
        If Not (CInt(Left(OutlookApp.Version, 2)) < MINVERSIONFORATTACHMENTWARNING) Then
            Exit Sub
        End If

        ' With the setting off, the send goes ahead untouched.
        If Not My.Settings.attachmentwarning Then
            Exit Sub
        End If

        Dim msg As Object = Nothing
        Dim msgtext As String
        Dim missingAttachment As Boolean
        Try
            ' The message is the item being sent, which need not be the active inspector's item
            ' (an inline reply, or a send while another window has the focus).
            msg = e.Item
            msgtext = replytext(msg)

            If DEBUG Then
                Dim debugForm As New FormDebug("Full Body", msg.htmlbody, "Search Text", msgtext)
                debugForm.Show()
            End If

            ' The match is case-insensitive and on a substring, so "attached" and "Attachment"
            ' match too. When HTMLBody is used, markup inside the body is searched as well.
            If InStr(1, msgtext, "attach", CompareMethod.Text) > 0 Then
                'hey it's like the word attach, is there an attachment
                missingAttachment = True
                If msg.Attachments.Count = 0 Then
                    missingAttachment = True

                Else
                    For Each att As Object In msg.Attachments
                        ' Only an attachment over 5200 bytes clears the warning. Smaller ones are
                        ' treated as if there were no attachment.
                        If att.Size > 5200 Then 'greater than 5k, real attachment
                            missingAttachment = False
                            Exit For
                        End If
                    Next
                End If


                If missingAttachment = True Then
                    'word is in the message but no attachment

                    Dim response As MsgBoxResult 'response from cancel
                    ' Only the named prompt offers Cancel, so the feature can be turned off
                    ' permanently from here only when firstName is set.
                    If firstName <> "" Then
                        response = MsgBox(firstName & ", there's no attachment, send anyway (hit cancel to send and turn this feature off permanently)?", MsgBoxStyle.YesNoCancel)
                    Else
                        response = MsgBox("There's no attachment, send anyway?", MsgBoxStyle.YesNo)
                    End If

                    ' Cancel does not stop the send, because e.Cancel is set only for No. Cancel
                    ' both sends the mail and turns the check off.
                    If response = MsgBoxResult.Cancel Then
                        'they don't want us to remind them any more
                        My.Settings.attachmentwarning = False
                        My.Settings.Save()
                    End If

                    ' No keeps the mail from sending. Yes sends it.
                    If response = MsgBoxResult.No Then
                        e.Cancel = True
                    End If


                End If ' end missingAttachment


            End If

        Catch ex As Exception
            ' Any failure lets the send proceed with no prompt.
            Exit Sub
        End Try
        ' msg is the event's own item, not one fetched here, so it is not released.

    End Sub

    ''' <summary>
    ''' The body is cut before the first "From:" so text quoted from earlier mails in a reply or
    ''' forward is not searched. If "From:" is absent, the whole body, head included, is returned.
    ''' </summary>
    Private Function replytext(ByVal msg As Object) As String
        'returns the text of the reply or forward email
        Dim text As String = ""
        Try

            Try
                ' HTMLBody is tried first. Body is used only if reading it throws.
                text = msg.HTMLBody
            Catch ex As Exception
                text = msg.Body
            End Try



            'cut at From
            Dim pos As Long
            pos = InStr(1, text, "From:", CompareMethod.Text)
            If DEBUG Then
                MsgBox(pos, , "Search for 'From:'")
            End If

            If pos > 0 Then
                ' This keeps the text before "From:". For example, a match at 200 keeps characters
                ' 1 to 199.
                text = Left(text, pos - 1)
                pos = InStr(1, text, "<body", CompareMethod.Text)
                If DEBUG Then
                    MsgBox(pos, , "Search for '<body'")
                End If
                If pos > 0 Then
                    ' The text is kept from "<body" onward, so head and style content is dropped.
                    ' This cut only happens when "From:" was found.
                    text = Mid(text, pos)
                End If
            End If
        Catch ex As Exception
            ' On failure, whatever text was read so far is returned, possibly "".
            MsgBox("BAM!!! Problem obtaining item body" & vbCrLf & ex.Message)

        End Try
        Return text
    End Function

    ''' <summary>
    ''' The new state is saved at once, so it survives a restart. The caption is set from the same
    ''' value so it matches the setting.
    ''' </summary>
    Private Sub AdxRibbonButtonAttachmentCheck_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonAttachmentCheck.OnClick
        Dim onoff As Boolean = My.Settings.attachmentwarning
        'reverse this
        onoff = Not onoff
        If onoff Then
            AdxRibbonButtonAttachmentCheck.Caption = "Attachment Check: On"
        Else
            AdxRibbonButtonAttachmentCheck.Caption = "Attachment Check: Off"
        End If

        My.Settings.attachmentwarning = onoff
        My.Settings.Save()
    End Sub

#End Region
End Class

''' <summary>
''' One saved team (ids 1 to 5) or room group (ids 6 to 10), stored in its numbered setting as
''' "name||value".
''' </summary>
Public Class DistributionGroup
    Private _id As Integer
    Private _settingValue As String
    Private Const delimiter As String = "||"
    Private thisControl As AddinExpress.MSO.ADXRibbonButton
    Friend resourcename As String
    Friend resourcetype As String
    Private _groupName As String
    Private _groupValue As String

    Public Sub New(ByVal groupnumber As Integer)
        'set up the shared items
        _id = groupnumber
        ' Any id of 5 or below, including 0 or negatives, is labelled a Team.
        If groupnumber <= 5 Then
            resourcename = "invitee"
            resourcetype = "Team"
        Else
            resourcename = "room"
            resourcetype = "Room Group"
        End If

        ' Ids outside 1 to 10 leave _settingValue as Nothing, which parseSetting reads as
        ' "[empty]".
        Select Case groupnumber
            Case 1
                _settingValue = My.Settings.people1
            Case 2
                _settingValue = My.Settings.people2
            Case 3
                _settingValue = My.Settings.people3
            Case 4
                _settingValue = My.Settings.people4
            Case 5
                _settingValue = My.Settings.people5
            Case 6
                _settingValue = My.Settings.rooms1
            Case 7
                _settingValue = My.Settings.rooms2
            Case 8
                _settingValue = My.Settings.rooms3
            Case 9
                _settingValue = My.Settings.rooms4
            Case 10
                _settingValue = My.Settings.rooms5
        End Select
        parseSetting()
    End Sub

    Public Sub New(ByVal groupnumber As Integer, ByVal control As AddinExpress.MSO.ADXRibbonButton)
        'call start sub
        Me.New(groupnumber)
        control.Caption = groupName
    End Sub
#Region "Properties"
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            Me._id = value
        End Set
    End Property

    Public Property groupName() As String
        Get
            Return Me._groupName
        End Get
        Set(ByVal value As String)
            Me._groupName = value
        End Set
    End Property

    Public Property groupValue() As String
        Get
            Return Me._groupValue
        End Get
        Set(ByVal value As String)
            Me._groupValue = value
        End Set
    End Property

#End Region 'end properties

#Region "Setting and Updating"
    ''' <summary>
    ''' The name is the text before the first "||" and the value is the text up to the next one. For
    ''' example, "Sales||a;b" gives "Sales" and "a;b". Names and values must not contain "||". This
    ''' returns True on both paths.
    ''' </summary>
    Private Function parseSetting() As Boolean
        'splits the settingValue
        'return value is used to know whether this was successful
        Dim parsed As Boolean = False
        Try
            If InStr(_settingValue, delimiter) = 0 Then
                'not present
                groupName = "[empty]"
                groupValue = ""
                parsed = True
            Else
                Dim pieces() As String
                pieces = Split(_settingValue, delimiter)
                groupName = pieces(0)
                groupValue = pieces(1)

                parsed = True
            End If
        Catch ex As Exception
            'something went wrong
        Finally
            parseSetting = parsed
        End Try
    End Function

    ''' <summary>
    ''' Only the stored text changes here. The groupName property keeps the old name.
    ''' </summary>
    Friend Sub renameGroup(ByVal id As Integer, ByVal name As String)
        _id = id
        _settingValue = Join(New String() {name, groupValue}, delimiter)
        saveGroup()

    End Sub
    ''' <summary>
    ''' The setting is chosen by id. An id outside 1 to 10 changes nothing before Save.
    ''' </summary>
    Friend Sub saveGroup()

        'this saves groups that have come in through the form
        If id >= 1 And id <= 5 Then
            Select Case id
                Case 1
                    My.Settings.people1 = _settingValue
                Case 2
                    My.Settings.people2 = _settingValue
                Case 3
                    My.Settings.people3 = _settingValue
                Case 4
                    My.Settings.people4 = _settingValue
                Case 5
                    My.Settings.people5 = _settingValue
            End Select
            ' Only the first team saved while the default is "empty" becomes the default. The id
            ' is stored as text, for example "3".
            If My.Settings.defaultteam = "empty" Then
                'set the first one as default if nothing is there
                My.Settings.defaultteam = id
            End If

        ElseIf id >= 6 And id <= 10 Then
            Select Case id
                Case 6
                    My.Settings.rooms1 = _settingValue
                Case 7
                    My.Settings.rooms2 = _settingValue
                Case 8
                    My.Settings.rooms3 = _settingValue
                Case 9
                    My.Settings.rooms4 = _settingValue
                Case 10
                    My.Settings.rooms5 = _settingValue
            End Select
            If My.Settings.defaultroomgroup = "empty" Then
                'set the first one as default if nothing is there
                My.Settings.defaultroomgroup = id
            End If
        End If
        My.Settings.Save()

    End Sub

    Friend Sub saveGroup(ByVal id As Integer, ByVal name As String, ByVal value As String)
        'this also uses the overloaded saveGroup to save stuff

        _id = id
        groupName = name
        groupValue = value
        _settingValue = Join(New String() {name, value}, delimiter)

        saveGroup()

    End Sub
    ''' <summary>
    ''' This writes "[empty]||", which parseSetting reads back as name "[empty]" with an empty
    ''' value. defaultteam and defaultroomgroup are left unchanged.
    ''' </summary>
    Friend Sub clearGroup()
        'this clears the group
        groupName = "[empty]"
        groupValue = ""
        _settingValue = Join(New String() {groupName, groupValue}, delimiter)
        If id >= 1 And id <= 10 Then
            Select Case id
                Case 1
                    My.Settings.people1 = _settingValue
                Case 2
                    My.Settings.people2 = _settingValue
                Case 3
                    My.Settings.people3 = _settingValue
                Case 4
                    My.Settings.people4 = _settingValue
                Case 5
                    My.Settings.people5 = _settingValue
                Case 6
                    My.Settings.rooms1 = _settingValue
                Case 7
                    My.Settings.rooms2 = _settingValue
                Case 8
                    My.Settings.rooms3 = _settingValue
                Case 9
                    My.Settings.rooms4 = _settingValue
                Case 10
                    My.Settings.rooms5 = _settingValue
            End Select
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' This rebuilds the stored text in memory only. saveGroup must be called to persist it.
    ''' </summary>
    Friend Sub updateSetting()
        'super simple because mostly it makes sure that the two are in synch
        _settingValue = Join(New String() {groupName, groupValue}, delimiter)
    End Sub
    Friend Sub setButtonCaption(ByVal control As AddinExpress.MSO.ADXRibbonButton, ByVal value As String)
        'this is probably never used
        control.Caption = value
    End Sub

#End Region 'end setting and updating



End Class 'end class DistributionGroup

Module Authenticate
#Region "Constants "

    ' Constant identifying the application - Used in URLs,
    ' registry settings, and file names
    ' APP_WEBSITE is the URL from which to download program

    Friend Const APPNAME As String = "CalmeDor"
    Friend Const APPHELP_URL As String = "http://www.product-site.example/#!help/cfvi"
    Friend Const APP_WEBSITE As String = "http://www.product-site.example"
    Friend Const LICENSE_URL As String = "http://www.vendor-site.example/licenses/activate.php"
    Friend Const VERSION_URL As String = "http://www.vendor-site.example/version/meetingnotes.ver"
    Friend Const LICENSESTATUS_URL As String = "http://www.vendor-site.example/licenses/isactive.php"

    ' Constant defining the Windows registry hive used for holding
    ' all license, setting, and version information
    Friend Const REGISTRY_PATH As String = "hkey_current_user\software\SampleVendor\CalmeDor"

    ' Constant defining the apps property delimiter used when
    ' encrypting the property values
    Friend Const PROP_DELIMITER As String = "||"

    ' Current version - Must also be set in Version txt file on server
    Friend Const APP_VERSION As String = "5.2.6"

    ' Determines the number of days a license is valid before requiring
    ' a renewal
    Friend Const LICENSE_LENGTH As Integer = 365

    ' Determines how long the trial is for
    Friend Const TRIAL_LENGTH As Integer = 120

    ' Determines how often a date check is done with the server

    Friend Const ONLINE_CHECK_FREQUENCY As Integer = 7


    ' Release Date of this Version
    Friend Const RELEASE_DATE As Date = #6/29/2017#


#End Region

    Friend CHECKLOCATION As Boolean = True

    Public g_FRMLICENSE_EXIT As Boolean


End Module 'end Authenticate
