Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes each setting that was not set in this run as an empty
        ''' value, which the next start reads back in place of the default: each one is set to its
        ''' own value before the save.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each objProperty As System.Configuration.SettingsProperty In Me.Properties
                Me(objProperty.Name) = Me(objProperty.Name)
            Next
        End Sub

    End Class

End Namespace
