Public Class FormStatus

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ' Close disposes this form unless it was shown by ShowDialog.
        Me.Close()
    End Sub

    Private Sub FormStatus_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Mono brings a form shown, hidden and shown again with ShowDialog up disabled, deaf to the
        ' mouse; turning it off and on once it is modal gives it the clicks back.
        If Visible AndAlso Modal Then
            Enabled = False
            Enabled = True
        End If
    End Sub

End Class
