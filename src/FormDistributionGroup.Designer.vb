<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDistributionGroup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbxOptions = New System.Windows.Forms.ListBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.ButtonRename = New System.Windows.Forms.Button()
        Me.Store = New System.Windows.Forms.Button()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.LabelInviteGroups = New System.Windows.Forms.Label()
        Me.TextBoxInvitees = New System.Windows.Forms.TextBox()
        Me.LabelApptInvitees = New System.Windows.Forms.Label()
        Me.LabelInviteeLabel = New System.Windows.Forms.Label()
        Me.StatusStripByline = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelByline = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonEdit = New System.Windows.Forms.Button()
        Me.LabelGroupConfiguration = New System.Windows.Forms.Label()
        Me.TextBoxCurrentInvitees = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonSetAsDefault = New System.Windows.Forms.Button()
        Me.LabelDefault = New System.Windows.Forms.Label()
        Me.LabelDefaultValue = New System.Windows.Forms.Label()
        Me.StatusStripByline.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbxOptions
        '
        Me.lbxOptions.FormattingEnabled = True
        Me.lbxOptions.ItemHeight = 20
        Me.lbxOptions.Location = New System.Drawing.Point(25, 59)
        Me.lbxOptions.Name = "lbxOptions"
        Me.lbxOptions.Size = New System.Drawing.Size(478, 144)
        Me.lbxOptions.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(215, 569)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "Close"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'ButtonRename
        '
        Me.ButtonRename.Location = New System.Drawing.Point(25, 216)
        Me.ButtonRename.Name = "ButtonRename"
        Me.ButtonRename.Size = New System.Drawing.Size(100, 35)
        Me.ButtonRename.TabIndex = 2
        Me.ButtonRename.Text = "Rename"
        Me.ButtonRename.UseVisualStyleBackColor = True
        '
        'Store
        '
        Me.Store.Location = New System.Drawing.Point(277, 274)
        Me.Store.Name = "Store"
        Me.Store.Size = New System.Drawing.Size(100, 35)
        Me.Store.TabIndex = 3
        Me.Store.Text = "Store"
        Me.Store.UseVisualStyleBackColor = True
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(403, 216)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(100, 35)
        Me.ButtonClear.TabIndex = 4
        Me.ButtonClear.Text = "Clear"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'LabelInviteGroups
        '
        Me.LabelInviteGroups.AutoSize = True
        Me.LabelInviteGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInviteGroups.Location = New System.Drawing.Point(27, 22)
        Me.LabelInviteGroups.Name = "LabelInviteGroups"
        Me.LabelInviteGroups.Size = New System.Drawing.Size(59, 20)
        Me.LabelInviteGroups.TabIndex = 5
        Me.LabelInviteGroups.Text = "Group"
        '
        'TextBoxInvitees
        '
        Me.TextBoxInvitees.Location = New System.Drawing.Point(25, 281)
        Me.TextBoxInvitees.Name = "TextBoxInvitees"
        Me.TextBoxInvitees.Size = New System.Drawing.Size(0, 26)
        Me.TextBoxInvitees.TabIndex = 6
        '
        'LabelApptInvitees
        '
        Me.LabelApptInvitees.AutoSize = True
        Me.LabelApptInvitees.Location = New System.Drawing.Point(25, 324)
        Me.LabelApptInvitees.MaximumSize = New System.Drawing.Size(480, 78)
        Me.LabelApptInvitees.MinimumSize = New System.Drawing.Size(480, 78)
        Me.LabelApptInvitees.Name = "LabelApptInvitees"
        Me.LabelApptInvitees.Size = New System.Drawing.Size(480, 78)
        Me.LabelApptInvitees.TabIndex = 7
        Me.LabelApptInvitees.Text = "Label1"
        '
        'LabelInviteeLabel
        '
        Me.LabelInviteeLabel.AutoSize = True
        Me.LabelInviteeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInviteeLabel.Location = New System.Drawing.Point(25, 274)
        Me.LabelInviteeLabel.Name = "LabelInviteeLabel"
        Me.LabelInviteeLabel.Size = New System.Drawing.Size(200, 20)
        Me.LabelInviteeLabel.TabIndex = 8
        Me.LabelInviteeLabel.Text = "Invitees In Appointment"
        '
        'StatusStripByline
        '
        Me.StatusStripByline.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStripByline.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelByline})
        Me.StatusStripByline.Location = New System.Drawing.Point(0, 620)
        Me.StatusStripByline.MaximumSize = New System.Drawing.Size(0, 70)
        Me.StatusStripByline.Name = "StatusStripByline"
        Me.StatusStripByline.Size = New System.Drawing.Size(529, 30)
        Me.StatusStripByline.TabIndex = 9
        Me.StatusStripByline.Text = "StatusStrip1"
        '
        'ToolStripStatusLabelByline
        '
        Me.ToolStripStatusLabelByline.Name = "ToolStripStatusLabelByline"
        Me.ToolStripStatusLabelByline.Size = New System.Drawing.Size(238, 25)
        Me.ToolStripStatusLabelByline.Text = "CalmeDor by Jordan Pike"
        '
        'ButtonEdit
        '
        Me.ButtonEdit.Location = New System.Drawing.Point(277, 430)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(100, 35)
        Me.ButtonEdit.TabIndex = 10
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'LabelGroupConfiguration
        '
        Me.LabelGroupConfiguration.AutoSize = True
        Me.LabelGroupConfiguration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGroupConfiguration.Location = New System.Drawing.Point(24, 430)
        Me.LabelGroupConfiguration.Name = "LabelGroupConfiguration"
        Me.LabelGroupConfiguration.Size = New System.Drawing.Size(132, 20)
        Me.LabelGroupConfiguration.TabIndex = 12
        Me.LabelGroupConfiguration.Text = "Current Setting"
        '
        'TextBoxCurrentInvitees
        '
        Me.TextBoxCurrentInvitees.Enabled = False
        Me.TextBoxCurrentInvitees.Location = New System.Drawing.Point(24, 474)
        Me.TextBoxCurrentInvitees.MaximumSize = New System.Drawing.Size(480, 80)
        Me.TextBoxCurrentInvitees.MinimumSize = New System.Drawing.Size(480, 60)
        Me.TextBoxCurrentInvitees.Multiline = True
        Me.TextBoxCurrentInvitees.Name = "TextBoxCurrentInvitees"
        Me.TextBoxCurrentInvitees.Size = New System.Drawing.Size(480, 78)
        Me.TextBoxCurrentInvitees.TabIndex = 13
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(109, 569)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(100, 35)
        Me.ButtonSave.TabIndex = 14
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        Me.ButtonSave.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(321, 569)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 35)
        Me.ButtonCancel.TabIndex = 15
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        Me.ButtonCancel.Visible = False
        '
        'ButtonSetAsDefault
        '
        Me.ButtonSetAsDefault.Location = New System.Drawing.Point(214, 216)
        Me.ButtonSetAsDefault.Name = "ButtonSetAsDefault"
        Me.ButtonSetAsDefault.Size = New System.Drawing.Size(100, 35)
        Me.ButtonSetAsDefault.TabIndex = 16
        Me.ButtonSetAsDefault.Text = "Default"
        Me.ButtonSetAsDefault.UseVisualStyleBackColor = True
        '
        'LabelDefault
        '
        Me.LabelDefault.AutoSize = True
        Me.LabelDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDefault.Location = New System.Drawing.Point(230, 22)
        Me.LabelDefault.Name = "LabelDefault"
        Me.LabelDefault.Size = New System.Drawing.Size(68, 20)
        Me.LabelDefault.TabIndex = 17
        Me.LabelDefault.Text = "Default"
        '
        'LabelDefaultValue
        '
        Me.LabelDefaultValue.AutoSize = True
        Me.LabelDefaultValue.Location = New System.Drawing.Point(305, 22)
        Me.LabelDefaultValue.Name = "LabelDefaultValue"
        Me.LabelDefaultValue.Size = New System.Drawing.Size(57, 20)
        Me.LabelDefaultValue.TabIndex = 18
        Me.LabelDefaultValue.Text = "Label1"
        '
        'FormDistributionGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 650)
        Me.Controls.Add(Me.LabelDefaultValue)
        Me.Controls.Add(Me.LabelDefault)
        Me.Controls.Add(Me.ButtonSetAsDefault)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.TextBoxCurrentInvitees)
        Me.Controls.Add(Me.LabelGroupConfiguration)
        Me.Controls.Add(Me.ButtonEdit)
        Me.Controls.Add(Me.StatusStripByline)
        Me.Controls.Add(Me.LabelInviteeLabel)
        Me.Controls.Add(Me.LabelApptInvitees)
        Me.Controls.Add(Me.TextBoxInvitees)
        Me.Controls.Add(Me.LabelInviteGroups)
        Me.Controls.Add(Me.ButtonClear)
        Me.Controls.Add(Me.Store)
        Me.Controls.Add(Me.ButtonRename)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lbxOptions)
        Me.Name = "FormDistributionGroup"
        Me.Text = "CalmeDor - Edit Invite Groups"
        Me.StatusStripByline.ResumeLayout(False)
        Me.StatusStripByline.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbxOptions As System.Windows.Forms.ListBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents ButtonRename As System.Windows.Forms.Button
    Friend WithEvents Store As System.Windows.Forms.Button
    Friend WithEvents ButtonClear As System.Windows.Forms.Button
    Friend WithEvents LabelInviteGroups As System.Windows.Forms.Label
    Friend WithEvents TextBoxInvitees As System.Windows.Forms.TextBox
    Friend WithEvents LabelApptInvitees As System.Windows.Forms.Label
    Friend WithEvents LabelInviteeLabel As System.Windows.Forms.Label
    Friend WithEvents StatusStripByline As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelByline As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents LabelGroupConfiguration As System.Windows.Forms.Label
    Friend WithEvents TextBoxCurrentInvitees As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSetAsDefault As System.Windows.Forms.Button
    Friend WithEvents LabelDefault As System.Windows.Forms.Label
    Friend WithEvents LabelDefaultValue As System.Windows.Forms.Label
End Class
