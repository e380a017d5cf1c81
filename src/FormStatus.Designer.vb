<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormStatus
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
        Me.LabelRoom = New System.Windows.Forms.Label()
        Me.LabelDateCheck = New System.Windows.Forms.Label()
        Me.LabelBusyStatus = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelRoom
        '
        Me.LabelRoom.AutoSize = True
        Me.LabelRoom.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelRoom.ForeColor = System.Drawing.Color.Blue
        Me.LabelRoom.Location = New System.Drawing.Point(34, 38)
        Me.LabelRoom.MaximumSize = New System.Drawing.Size(600, 24)
        Me.LabelRoom.MinimumSize = New System.Drawing.Size(640, 40)
        Me.LabelRoom.Name = "LabelRoom"
        Me.LabelRoom.Size = New System.Drawing.Size(640, 40)
        Me.LabelRoom.TabIndex = 0
        Me.LabelRoom.Text = "Room:"
        '
        'LabelDateCheck
        '
        Me.LabelDateCheck.AutoSize = True
        Me.LabelDateCheck.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.LabelDateCheck.Location = New System.Drawing.Point(34, 94)
        Me.LabelDateCheck.MaximumSize = New System.Drawing.Size(600, 24)
        Me.LabelDateCheck.MinimumSize = New System.Drawing.Size(640, 30)
        Me.LabelDateCheck.Name = "LabelDateCheck"
        Me.LabelDateCheck.Size = New System.Drawing.Size(640, 30)
        Me.LabelDateCheck.TabIndex = 1
        Me.LabelDateCheck.Text = "Checking:"
        '
        'LabelBusyStatus
        '
        Me.LabelBusyStatus.AutoSize = True
        Me.LabelBusyStatus.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.LabelBusyStatus.Location = New System.Drawing.Point(34, 140)
        Me.LabelBusyStatus.MaximumSize = New System.Drawing.Size(600, 24)
        Me.LabelBusyStatus.MinimumSize = New System.Drawing.Size(640, 30)
        Me.LabelBusyStatus.Name = "LabelBusyStatus"
        Me.LabelBusyStatus.Size = New System.Drawing.Size(640, 30)
        Me.LabelBusyStatus.TabIndex = 2
        Me.LabelBusyStatus.Text = "Status: "
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(319, 190)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 40)
        Me.ButtonClose.TabIndex = 3
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(712, 245)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.LabelBusyStatus)
        Me.Controls.Add(Me.LabelDateCheck)
        Me.Controls.Add(Me.LabelRoom)
        Me.Name = "FormStatus"
        Me.Text = "CalmeDor Room Finder by Jordan Pike"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelRoom As System.Windows.Forms.Label
    Friend WithEvents LabelDateCheck As System.Windows.Forms.Label
    Friend WithEvents LabelBusyStatus As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
