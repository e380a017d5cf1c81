<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Progress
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
    Friend WithEvents LabelProgress As System.Windows.Forms.Label
    Friend WithEvents ProgressBarAgenda As System.Windows.Forms.ProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelProgress = New System.Windows.Forms.Label()
        Me.ProgressBarAgenda = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LabelProgress
        '
        Me.LabelProgress.Location = New System.Drawing.Point(12, 12)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(300, 20)
        Me.LabelProgress.TabIndex = 0
        Me.LabelProgress.Text = "Creating the agenda..."
        '
        'ProgressBarAgenda
        '
        Me.ProgressBarAgenda.Location = New System.Drawing.Point(12, 40)
        Me.ProgressBarAgenda.Name = "ProgressBarAgenda"
        Me.ProgressBarAgenda.Size = New System.Drawing.Size(300, 20)
        Me.ProgressBarAgenda.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBarAgenda.TabIndex = 1
        '
        'Progress
        '
        Me.ClientSize = New System.Drawing.Size(324, 72)
        Me.Controls.Add(Me.LabelProgress)
        Me.Controls.Add(Me.ProgressBarAgenda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Progress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CalmeDor"
        Me.ResumeLayout(False)

    End Sub

End Class
