Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Writes every setting, not only the changed ones: Mono's settings provider saves an unchanged
        ''' value as empty, so it would come back blank at the next start.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
