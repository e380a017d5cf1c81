''' <summary>
''' The About box of the About buttons: the add-in's name and version, and OK.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & Authenticate.APPNAME
        Me.LabelProductName.Text = Authenticate.APPNAME
        Me.LabelVersion.Text = "Version " & Authenticate.APP_VERSION
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
