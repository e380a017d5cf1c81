<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDebug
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
        Me.TextBoxOutput1 = New System.Windows.Forms.TextBox()
        Me.TextBoxOutput2 = New System.Windows.Forms.TextBox()
        Me.LabelOutput1 = New System.Windows.Forms.Label()
        Me.LabelOutput2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxOutput1
        '
        Me.TextBoxOutput1.Location = New System.Drawing.Point(180, 20)
        Me.TextBoxOutput1.Multiline = True
        Me.TextBoxOutput1.Name = "TextBoxOutput1"
        Me.TextBoxOutput1.Size = New System.Drawing.Size(641, 211)
        Me.TextBoxOutput1.TabIndex = 0
        Me.TextBoxOutput1.Text = "Output1"
        '
        'TextBoxOutput2
        '
        Me.TextBoxOutput2.Location = New System.Drawing.Point(180, 252)
        Me.TextBoxOutput2.Multiline = True
        Me.TextBoxOutput2.Name = "TextBoxOutput2"
        Me.TextBoxOutput2.Size = New System.Drawing.Size(641, 211)
        Me.TextBoxOutput2.TabIndex = 1
        Me.TextBoxOutput2.Text = "Output2"
        '
        'LabelOutput1
        '
        Me.LabelOutput1.AutoSize = True
        Me.LabelOutput1.Location = New System.Drawing.Point(15, 24)
        Me.LabelOutput1.MaximumSize = New System.Drawing.Size(100, 0)
        Me.LabelOutput1.Name = "LabelOutput1"
        Me.LabelOutput1.Size = New System.Drawing.Size(57, 20)
        Me.LabelOutput1.TabIndex = 2
        Me.LabelOutput1.Text = "Label1"
        '
        'LabelOutput2
        '
        Me.LabelOutput2.AutoSize = True
        Me.LabelOutput2.Location = New System.Drawing.Point(15, 252)
        Me.LabelOutput2.MaximumSize = New System.Drawing.Size(100, 0)
        Me.LabelOutput2.Name = "LabelOutput2"
        Me.LabelOutput2.Size = New System.Drawing.Size(57, 20)
        Me.LabelOutput2.TabIndex = 3
        Me.LabelOutput2.Text = "Label2"
        '
        'FormDebug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 531)
        Me.Controls.Add(Me.LabelOutput2)
        Me.Controls.Add(Me.LabelOutput1)
        Me.Controls.Add(Me.TextBoxOutput2)
        Me.Controls.Add(Me.TextBoxOutput1)
        Me.Name = "FormDebug"
        Me.Text = "CalmeDor Output Window"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxOutput1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOutput2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelOutput1 As System.Windows.Forms.Label
    Friend WithEvents LabelOutput2 As System.Windows.Forms.Label
End Class
