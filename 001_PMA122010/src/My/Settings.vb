Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's Save writes a setting that was never read in this run as an empty value, which later reads
        ''' back as "" (a strip chart opened after such a save fails on CInt(STRIP_CHART_MARKER1_TYPE) and
        ''' gets empty colours). Reading every setting first saves its stored or default value instead.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Properties
                Dim value As Object = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
