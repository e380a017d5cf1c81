Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's Save writes each setting still at its default as an empty value, which the next
        ''' start reads instead of the default; a setting assigned its own value is written as it is.
        ''' </summary>
        Public Overrides Sub Save()
            For Each p As Global.System.Configuration.SettingsProperty In Properties
                Me(p.Name) = Me(p.Name)
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
