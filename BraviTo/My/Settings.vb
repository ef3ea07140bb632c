Namespace My

    'This class allows you to handle specific events on the settings class:
    ' The SettingsLoaded event is raised after the setting values are loaded.
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Under Mono a setting that was never assigned serializes as an empty value, which Save writes
        ''' and which then reads back instead of the default (the export writes it too): each setting
        ''' is assigned its own value once loaded, so every one is saved and exported with its value.
        ''' </summary>
        Private Sub MySettings_SettingsLoaded(sender As Object, e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            For Each p As System.Configuration.SettingsProperty In Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
