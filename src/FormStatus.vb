Public Class FormStatus

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ' Close disposes this form unless it was shown by ShowDialog.
        Me.Close()
    End Sub

End Class
