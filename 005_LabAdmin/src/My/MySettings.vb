Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes every setting still at its default as an empty value,
        ''' which the next start can't convert back (the form designer's splitters), and
        ''' FormDBManager saves long before the designer stores its own. So each value is set to
        ''' itself as soon as the settings are loaded.
        ''' </summary>
        Private Sub ReadAllValues(sender As Object, e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            For Each setting As System.Configuration.SettingsProperty In Properties
                Me(setting.Name) = Me(setting.Name)
            Next
        End Sub

    End Class
End Namespace
