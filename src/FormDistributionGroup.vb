' Shows five stored distribution groups and lets the user view, edit, rename, clear or overwrite
' the one selected, or make it the default. The constructor picks teams or rooms, which sets
' startIndex: teams use IDs 1 to 5 and rooms use IDs 6 to 10. getDG turns the selected list
' position back into an ID. Each button handler builds a fresh DistributionGroup from that ID,
' calls its methods, then refreshes the list or text box. Option Compare Text makes string
' comparisons such as the "Team" check case-insensitive.
Option Compare Text
Public Class FormDistributionGroup
    ''' <summary>
    ''' Shared working group for the running handler, rebuilt from the selection each time;
    ''' setDefaultLabel reads it, so it must be set when that is called.
    ''' </summary>
    Dim dg As DistributionGroup
    Dim recipients As String
    Public listRooms As Boolean
    ''' <summary>
    ''' Offset added to list positions to get group IDs: 0 gives IDs 1-5, 5 gives IDs 6-10.
    ''' </summary>
    Public startIndex As Integer = 0

    ''' <summary>
    ''' ID of the default group; addDistributionGroup compares each listed ID against it to fill the
    ''' default label.
    ''' </summary>
    Dim defaultID As Integer
    Dim defaultName As String
    Sub New(ByVal apptrecipients As String, ByVal listRooms As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        recipients = apptrecipients
        ' The listRooms parameter shadows the public field, so only the parameter decides the mode
        ' here.
        If listRooms Then
            startIndex = 5
            LabelInviteGroups.Text = "Rooms"

            Me.Text = "CalmeDor - Edit Rooms"
            Try
                ' If reading the setting throws, the first ID of the room range is used.
                defaultID = My.Settings.defaultroomgroup
            Catch ex As Exception
                defaultID = 6
            End Try
        Else
            startIndex = 0
            LabelInviteGroups.Text = "Teams"
            Me.Text = "CalmeDor - Edit Teams"
            Try
                defaultID = My.Settings.defaultteam
            Catch ex As Exception
                defaultID = 1
            End Try
        End If
        LabelInviteGroups.Text = LabelInviteGroups.Text

        ' populateListbox selects the first entry, which raises SelectedIndexChanged and loads
        ' that group's invitees.
        populateListbox()
        ToolStripStatusLabelByline.Text = "CalmeDor by Jordan Pike"

    End Sub

    Private Sub populateListbox()
        lbxOptions.Items.Clear()
        Dim j As Integer
        ' With startIndex 5, j runs 5..9 and adds IDs 6..10 at positions 0..4; getDG relies on
        ' this order.
        For j = startIndex To (startIndex + 4)
            addDistributionGroup(j + 1)
        Next
        ' Every refresh, including after clear or rename, moves the selection back to the first
        ' entry.
        lbxOptions.SetSelected(0, True)
        LabelApptInvitees.Text = recipients
    End Sub

    Sub addDistributionGroup(i As Integer)
        Dim LoopDistributionGroup As DistributionGroup = New DistributionGroup(i)
        Me.lbxOptions.Items.Add(LoopDistributionGroup.groupName)
        ' The default label changes only if the default ID is among the five groups listed.
        If defaultID = i Then
            LabelDefaultValue.Text = LoopDistributionGroup.groupName
        End If
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.Close()

    End Sub


    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click
        ' The group is loaded before asking, so its old name can be reported after clearing; the
        ' list is rebuilt whether or not the user confirms.
        dg = New DistributionGroup(getDG)
        Dim oldGroupname As String = dg.groupName
        Dim cleared As Boolean = False
        If MsgBox("Are you sure you want to clear the group?", MsgBoxStyle.OkCancel, "Clear Group") = MsgBoxResult.Ok Then
            dg.clearGroup()
            cleared = True
        End If
        populateListbox()
        If cleared Then MsgBox(oldGroupname & " cleared", , "Group Cleared")
        dg = Nothing
    End Sub


    Private Sub ButtonRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRename.Click
        dg = New DistributionGroup(getDG)

        Dim oldGroupName As String = dg.groupName
        Dim newGroupName As String = InputBox("Save Group As: ", "Save Group Name", dg.groupName)
        ' InputBox returns an empty string on Cancel, which leaves the group as it is.
        If newGroupName = "" Then Exit Sub
        dg.renameGroup(dg.id, newGroupName)
        populateListbox()
        MsgBox(oldGroupName & " renamed to '" & newGroupName & "'", , "Group Renamed")
        dg = Nothing
    End Sub

    Private Sub Store_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Store.Click
        dg = New DistributionGroup(getDG)

        Dim newGroupName As String = InputBox("Save Group As: ", "Save Group Name", dg.groupName)
        If newGroupName = "" Then Exit Sub
        ' Stores the appointment recipients passed to the constructor, under the new name, into
        ' the selected group.
        dg.saveGroup(dg.id, newGroupName, recipients)
        ' Called while dg is still set; the populateListbox that follows overwrites the label
        ' again if defaultID is listed.
        setDefaultLabel()
        populateListbox()
        MsgBox(dg.groupName & " saved with: " & vbNewLine & vbNewLine & dg.groupValue, , "Group Saved")
        dg = Nothing
    End Sub

    ''' <summary>
    ''' Maps the first selected position to an ID, e.g. position 2 with startIndex 5 gives 2 + 1 + 5
    ''' = 8; returns 0 if nothing is selected.
    ''' </summary>
    Public Function getDG()

        Dim selectedDG As Integer = 0
        Dim j As Integer
        For j = 0 To 4
            If lbxOptions.GetSelected(j) = True Then
                selectedDG = j + 1 + startIndex
                Exit For
            End If
        Next
        getDG = selectedDG
        Return getDG
    End Function

    Private Sub lbxOptions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbxOptions.SelectedIndexChanged
        ' Each selection change reloads the box from the stored group, discarding any text typed
        ' there.
        TextBoxCurrentInvitees.Text = New DistributionGroup(getDG).groupValue

    End Sub

    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        dg = New DistributionGroup(getDG)
        Dim current As String = dg.groupValue

        ' Edit only switches button visibility and unlocks the text box; nothing is saved until
        ' Save.
        showEditGroupButtons(True)
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        dg = New DistributionGroup(getDG)
        Dim current As String = dg.groupValue
        Dim newInvitees As String = TextBoxCurrentInvitees.Text
        ' An empty box is treated as a cancel and the stored value is put back.
        If newInvitees = "" Then
            MsgBox("Change cancelled")
            TextBoxCurrentInvitees.Text = current
        ElseIf MsgBox("Change invitees from: " & vbNewLine & vbTab & current & vbNewLine & vbNewLine & "to" & vbNewLine & vbTab & newInvitees, MsgBoxStyle.YesNo, "CalmeDor - Confirm Change") = MsgBoxResult.Yes Then
            Try
                ' The new value is set on the object before updateSetting and saveGroup run; if
                ' either throws, the box keeps the typed text.
                dg.groupValue = newInvitees
                dg.updateSetting()
                dg.saveGroup()
                TextBoxCurrentInvitees.Text = newInvitees
            Catch ex As Exception
                MsgBox("error updating group: " & ex.Message)
            End Try
        Else
            MsgBox("Change cancelled")
            TextBoxCurrentInvitees.Text = current

        End If
        ' Edit mode ends on every path, including after an error.
        showEditGroupButtons(False)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        dg = New DistributionGroup(getDG)
        Dim current As String = dg.groupValue
        ' Answering No leaves edit mode on with the typed text intact.
        If MsgBox("Cancel edits?", MsgBoxStyle.YesNo, "CalmeDor - Confirm Cancel Edits") = MsgBoxResult.Yes Then

            Try
                TextBoxCurrentInvitees.Text = current
                MsgBox("Edits cancelled")
                showEditGroupButtons(False)
            Catch ex As Exception
                MsgBox("error updating group: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub showEditGroupButtons(ByVal editmode As Boolean)
        ' In edit mode OK is hidden, so the form cannot be closed with OK until Save or Cancel
        ' ends the edit.
        If editmode Then
            ButtonEdit.Visible = False
            OK_Button.Visible = False
            ButtonCancel.Visible = True
            ButtonSave.Visible = True
            TextBoxCurrentInvitees.Enabled = True
        Else
            ButtonEdit.Visible = True
            OK_Button.Visible = True
            ButtonCancel.Visible = False
            ButtonSave.Visible = False
            TextBoxCurrentInvitees.Enabled = False

        End If
    End Sub


    Private Sub LabelInviteeLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelInviteeLabel.Click

    End Sub


    Private Sub ButtonSetAsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetAsDefault.Click
        dg = New DistributionGroup(getDG)
        Dim newDefaultName As String = dg.groupName
        ' Any resourcetype other than "Team" (in any letter case) updates the room default.
        If dg.resourcetype = "Team" Then
            My.Settings.defaultteam = dg.id
        Else
            My.Settings.defaultroomgroup = dg.id
        End If
        ' Saving the settings lets the constructor read this default the next time the form opens.
        My.Settings.Save()
        ' Keeping defaultID in step means later refreshes label the right group as default.
        defaultID = dg.id
        LabelDefaultValue.Text = newDefaultName
        MsgBox(newDefaultName & " set as default " & dg.resourcetype)
        dg = Nothing
    End Sub

    Public Sub setDefaultLabel()
        ' Both branches write the group name, so the ID does not change the result.
        If dg.id <= 5 Then
            LabelDefaultValue.Text = dg.groupName
        Else
            LabelDefaultValue.Text = dg.groupName
        End If
    End Sub

End Class
