Option Compare Text

Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Net

''' <summary>
''' Form that activates a registration key online and writes the result into the License it was
''' given; a key is sent only when it is exactly 29 characters long.
''' </summary>
Public Class ActivationForm
    ''' <summary>
    ''' Set only by the constructor that takes a License; OK_Click reads it and updates it.
    ''' </summary>
    Friend MyLicense As License

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Stays True unless a step fails, so the trial choice, a repeated key or a finished
        ' activation closes the form, while errors keep it open for another try.
        Dim success As Boolean = True
        If Not Me.RadioButtonTrial.Checked Then
            ' Because of Option Compare Text, this comparison ignores case.
            If (Me.MyLicense.licensekey = Me.RegistrationKeyTextBox.Text) Then
                MsgBox("This license is already in use on this machine." & vbCrLf & "Please enter another license to extend the expiration date.")
            ElseIf Len(Me.RegistrationKeyTextBox.Text) = 29 Then 'valid format registration key has been entered.
                ' The key is upper-cased before sending, and the version string is fixed here.
                Dim response As String = getActivationCode(UCase(Me.RegistrationKeyTextBox.Text), "5.2.6", Me.MyLicense.thisMachine)
                ' An empty reply means the request threw, because getActivationCode returns ""
                ' from its Catch.
                If response = "" Then
                    MsgBox("Error encountered during activation. Activation requires an internet connection.  If you have an internet connectin then check your registration key.")
                    success = False
                ElseIf InStr(1, response, "Error", vbTextCompare) > 0 Then
                    MsgBox(AddinModule.trimHtml(response))
                    success = False
                Else
                    My.Settings.expiredwarning = False
                    My.Settings.expirationwarning = False
                    My.Settings.Save()
                    Me.MyLicense.encodeRegistrationRegistryKey(Me.RegistrationKeyTextBox.Text)
                    ' The expiry is set to 366 days from today before the online purchase check
                    ' runs.
                    Me.MyLicense.setExpirationDate(Today.AddDays(366))
                    Me.MyLicense.isPurchased = True
                    ' setActive and the success message need this check to pass; if it fails,
                    ' success is still True and the form closes with no message.
                    If Me.MyLicense.validateOnline(Me.MyLicense.expirationDate, "purchasecheck", True) Then
                        Me.MyLicense.setActive()
                        MsgBox("Activation successful. Your license will expire on " & Format(Me.MyLicense.expirationDate, "dd MMM yyy") & ".")
                    End If
                End If
            Else
                MsgBox("The key you entered is not valid." & vbCrLf & "The key must be in the following format XXXXX-XXXXX-XXXXX-XXXXX-XXXXX." & vbCrLf & "Please contact support@melsarel if you continue to experience problems.")
                Me.RegistrationKeyTextBox.Focus()
                success = False
            End If
        End If

        If success Then Me.Close()
    End Sub

    Private Function UrlEncode(ByVal a_s As String) As String
        Return System.Uri.EscapeDataString(a_s)
    End Function

    Friend Function getActivationCode(ByVal key As String, ByVal version As String, ByVal a_machine As String) As String
        Using client As New WebClient()
            Dim data As New Collections.Specialized.NameValueCollection()
            data.Add("k", UrlEncode(key))
            data.Add("v", UrlEncode(version))
            ' The machine value passes through Encrypt.EncodeUserInfo before it is escaped.
            data.Add("m", UrlEncode(Encrypt.EncodeUserInfo(a_machine)))
            data.Add("a", UrlEncode("CalmeDor"))

            'get a response and store it.
            Try
                ' Posts the four fields and decodes the reply as UTF-8; any exception, such as a
                ' network failure, gives "".
                Dim response As Byte() = client.UploadValues("http://www.melsarel.com/licenses/activate.php", "POST", data)
                Return New System.Text.UTF8Encoding().GetString(response)
            Catch ex As Exception
                Return ""
            End Try
        End Using
    End Function

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' This uses a fresh License, not MyLicense, and shows its expiry only when it is a trial.
        Dim currentLicense As New License
        If currentLicense.isTrial Then
            MsgBox("Registration cancelled. CalmeDor will expire on " & currentLicense.expirationDate.ToShortDateString)
        End If
        Me.Close()
    End Sub

    Private Sub LinkLabelPurchase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPurchase.LinkClicked
        Me.LinkLabelPurchase.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.calmedor.example")
    End Sub

    Private Sub RegistrationKeyTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegistrationKeyTextBox.TextChanged
        ' Typing any character selects the registration option, so OK then takes the key path.
        If Me.RegistrationKeyTextBox.Text.Length > 0 Then Me.RadioButtonRegistration.Checked = True
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub New(ByVal a_license As License)
        ' Runs InitializeComponent first, so the controls exist before the license is stored.
        Me.New()
        MyLicense = a_license
    End Sub

End Class
