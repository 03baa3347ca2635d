Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider saves an empty value for each setting not assigned in this run;
        ''' assigning each its own value first keeps them all.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.SettingsSaving
            For Each Value As System.Configuration.SettingsPropertyValue In PropertyValues
                Value.PropertyValue = Value.PropertyValue
            Next
        End Sub

    End Class

End Namespace
