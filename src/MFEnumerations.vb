Option Compare Text

Imports System.Security.Cryptography

Module MFEnumerations
    Private _TemplateLocation As String = ""

    ''' <summary>
    ''' An empty string means not yet loaded. The license store is tried first and the user setting
    ''' is used only if it throws. An empty result is looked up again on the next read.
    ''' </summary>
    Public Property TEMPLATELOCATION As String
        Get
            If _TemplateLocation = "" Then
                Try
                    Dim l As New License
                    _TemplateLocation = l.getTemplateLocation

                Catch ex As Exception
                    _TemplateLocation = My.Settings.AgendaTemplate
                End Try
            End If
            Return _TemplateLocation
        End Get
        Set(ByVal value As String)

            ' A failure writing to the license store goes to the caller and leaves the user setting
            ' and cache as they were, since the getter would read the old stored location first.
            Try
                Dim l As New License
                l.setTemplateLocation(value)
            Catch ex As Exception
                Throw
            End Try

            My.Settings.AgendaTemplate = value
            My.Settings.Save()
            _TemplateLocation = value

        End Set
    End Property

End Module
