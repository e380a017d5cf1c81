<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivationForm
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
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RegistrationKeyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivationForm))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.RegistrationKeyTextBox = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.RadioButtonRegistration = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.LinkLabelPurchase = New System.Windows.Forms.LinkLabel()
        Me.RadioButtonTrial = New System.Windows.Forms.RadioButton()
        Me.lblActivationThankYou = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.InitialImage = CType(resources.GetObject("LogoPictureBox.InitialImage"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(165, 193)
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'RegistrationKeyTextBox
        '
        Me.RegistrationKeyTextBox.Location = New System.Drawing.Point(197, 76)
        Me.RegistrationKeyTextBox.Name = "RegistrationKeyTextBox"
        Me.RegistrationKeyTextBox.Size = New System.Drawing.Size(197, 20)
        Me.RegistrationKeyTextBox.TabIndex = 3
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(298, 157)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(94, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "&Next"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(197, 157)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(94, 23)
        Me.Cancel.TabIndex = 6
        Me.Cancel.Text = "&Cancel"
        '
        'RadioButtonRegistration
        '
        Me.RadioButtonRegistration.AutoSize = True
        Me.RadioButtonRegistration.Location = New System.Drawing.Point(175, 30)
        Me.RadioButtonRegistration.Name = "RadioButtonRegistration"
        Me.RadioButtonRegistration.Size = New System.Drawing.Size(14, 13)
        Me.RadioButtonRegistration.TabIndex = 1
        Me.RadioButtonRegistration.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(197, 30)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(197, 40)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "I have a registration key entered below. Activation will connect to the internet " & _
            "to validate the key."
        '
        'LinkLabelPurchase
        '
        Me.LinkLabelPurchase.AutoSize = True
        Me.LinkLabelPurchase.Location = New System.Drawing.Point(258, 109)
        Me.LinkLabelPurchase.Name = "LinkLabelPurchase"
        Me.LinkLabelPurchase.Size = New System.Drawing.Size(52, 13)
        Me.LinkLabelPurchase.TabIndex = 4
        Me.LinkLabelPurchase.TabStop = True
        Me.LinkLabelPurchase.Text = "Purchase"
        '
        'RadioButtonTrial
        '
        Me.RadioButtonTrial.AutoSize = True
        Me.RadioButtonTrial.Checked = True
        Me.RadioButtonTrial.Location = New System.Drawing.Point(175, 128)
        Me.RadioButtonTrial.Name = "RadioButtonTrial"
        Me.RadioButtonTrial.Size = New System.Drawing.Size(138, 17)
        Me.RadioButtonTrial.TabIndex = 5
        Me.RadioButtonTrial.TabStop = True
        Me.RadioButtonTrial.Text = "Use 30 day trial version."
        Me.RadioButtonTrial.UseVisualStyleBackColor = True
        '
        'lblActivationThankYou
        '
        Me.lblActivationThankYou.Location = New System.Drawing.Point(175, 5)
        Me.lblActivationThankYou.Name = "lblActivationThankYou"
        Me.lblActivationThankYou.Size = New System.Drawing.Size(219, 16)
        Me.lblActivationThankYou.TabIndex = 0
        Me.lblActivationThankYou.Text = "Choose an option below."
        '
        'ActivationForm
        '
        Me.AcceptButton = Me.OK
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(401, 192)
        Me.Controls.Add(Me.lblActivationThankYou)
        Me.Controls.Add(Me.LinkLabelPurchase)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.RadioButtonTrial)
        Me.Controls.Add(Me.RadioButtonRegistration)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.RegistrationKeyTextBox)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActivationForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CalmeDor License Activation"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButtonRegistration As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTrial As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabelPurchase As System.Windows.Forms.LinkLabel
    Private WithEvents lblActivationThankYou As System.Windows.Forms.Label

End Class
