Namespace UtileriasBuzon
    ''' <summary>El equipo registrado (la licencia de la estación; tabla equipo).</summary>
    Partial Public Class equipoBE
        Public Property Clave As String = ""
        Public Property Descripcion As String = ""
        ''' <summary>Clave temporal: si no está vacía el equipo está en periodo de prueba.</summary>
        Public Property Bralador As String = ""
        Public Property FechaRegistro As Date
    End Class
End Namespace
