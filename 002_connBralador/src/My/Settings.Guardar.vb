Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono writes a user setting that still holds its default as an empty value, and on the
        ''' next start that empty value wins over the default (Servidor, ruta... come back blank).
        ''' Giving each value to itself marks it as set, so that the value itself is written.
        ''' </summary>
        Public Overrides Sub Save()
            For Each valor As Global.System.Configuration.SettingsPropertyValue In PropertyValues
                valor.PropertyValue = valor.PropertyValue
            Next
            MyBase.Save()
        End Sub
    End Class
End Namespace
