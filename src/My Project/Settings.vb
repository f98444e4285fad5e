Namespace My

    Partial Friend NotInheritable Class MySettings

        'Mono saves a setting still at its default as an empty value, so the next start would load ""
        'in place of the default: set each value before saving, and it is written as it is.
        Private Sub WriteDefaults(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each Value As System.Configuration.SettingsPropertyValue In PropertyValues
                Value.PropertyValue = Value.PropertyValue
            Next
        End Sub
    End Class
End Namespace
