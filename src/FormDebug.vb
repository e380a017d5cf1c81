Public Class FormDebug

    ''' <summary>
    ''' Each label wraps within 100 pixels, so keep label text short.
    ''' </summary>
    Public Sub New(ByVal label1 As String, ByVal output1 As String, ByVal label2 As String, ByVal output2 As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' Show output in 2 textboxes with appropriate labels
        LabelOutput1.Text = label1
        TextBoxOutput1.Text = output1
        LabelOutput2.Text = label2
        TextBoxOutput2.Text = output2
    End Sub
End Class
