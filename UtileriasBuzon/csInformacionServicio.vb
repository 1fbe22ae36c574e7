Namespace UtileriasBuzon
    ''' <summary>Datos del servicio (la clase la completa el timbrado 3.3); la verificación de timbrado solo la recibe.</summary>
    Partial Public Class csInformacionServicio
    End Class
End Namespace
