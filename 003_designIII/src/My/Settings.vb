Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Every value is set to itself before it is written, so each is stored as what it holds.
        ''' Under Mono a setting still at its default, or never read, is otherwise written as an
        ''' empty value, which the next start reads back in place of the default ("" for a style
        ''' number, an empty colour).
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each value As System.Configuration.SettingsPropertyValue In Me.PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub

    End Class

End Namespace
