Namespace UtileriasBuzon
    ''' <summary>
    ''' The bitácora (table bitacora): one row per document event (serie, folio, date, state, message).
    ''' </summary>
    Partial Public Class bitacoraDAL
        ''' <summary>The highest folio logged for the serie, 0 when it has none.</summary>
        Public Function getTopBitacora(ByVal conexion As String, ByVal serie As String) As Integer
            Return Convert.ToInt32(csConexionBD.escalar(conexion, "SELECT COALESCE(MAX(CAST(Folio AS UNSIGNED)), 0) FROM bitacora WHERE Serie = @serie", "@serie", serie))
        End Function

        Public Function registraBitacora(ByVal b As bitacoraBE, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "INSERT INTO bitacora (Serie, Folio, Fecha, Estado, Mensaje) VALUES (@Serie, @Folio, @Fecha, @Estado, @Mensaje)", b) = 1
        End Function

        ''' <summary>Whether the bitácora holds any row at all.</summary>
        Public Function ExisteRegistroBit(ByVal conexion As String) As Boolean
            Return csConexionBD.escalar(conexion, "SELECT 1 FROM bitacora LIMIT 1") IsNot Nothing
        End Function
    End Class
End Namespace
