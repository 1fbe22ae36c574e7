Namespace UtileriasBuzon
    ''' <summary>
    ''' Addendas activadas por RFC (tabla addenda). Descripcion es la clave de la addenda; Estatus "N"
    ''' = inactiva. Soriana Reverse, HEB AMC71 y Diconsa se reconocen por su clave.
    ''' </summary>
    Public Class AddendaDAL
        Private Function getAddendaActivaComo(ByVal patron As String, ByVal conexion As String) As AddendaBE
            Return csConexionBD.uno(Of AddendaBE)(conexion, "SELECT * FROM addenda WHERE Descripcion LIKE @p AND Estatus<>'N' LIMIT 1", "@p", patron)
        End Function

        ''' <summary>Alguna addenda Soriana Reverse activa, o Nothing.</summary>
        Public Function getAddendaSR(ByVal conexion As String) As AddendaBE
            Return getAddendaActivaComo("%SORIANA%", conexion)
        End Function

        ''' <summary>Alguna addenda HEB AMC71 activa, o Nothing.</summary>
        Public Function getAddendaHebAMC71(ByVal conexion As String) As AddendaBE
            Return getAddendaActivaComo("%AMC71%", conexion)
        End Function

        ''' <summary>Alguna addenda Diconsa activa, o Nothing.</summary>
        Public Function getAddendaDiconsa(ByVal conexion As String) As AddendaBE
            Return getAddendaActivaComo("%DICONSA%", conexion)
        End Function

        ''' <summary>Las addendas activas del RFC.</summary>
        Public Function getAddendasByRFC(ByVal rfc As String, ByVal conexion As String) As List(Of AddendaBE)
            Return csConexionBD.lista(Of AddendaBE)(conexion, "SELECT * FROM addenda WHERE RfcCont=@r AND Estatus<>'N' ORDER BY Descripcion", "@r", rfc)
        End Function

        Public Function getAddendaByDescripcionSS(ByVal descripcion As String, ByVal rfc As String, ByVal conexion As String) As AddendaBE
            Return csConexionBD.uno(Of AddendaBE)(conexion, "SELECT * FROM addenda WHERE Descripcion=@d AND RfcCont=@r", "@d", descripcion, "@r", rfc)
        End Function

        Public Function registraAddenda(ByVal rfc As String, ByVal descripcion As String, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "INSERT INTO addenda (RfcCont, Descripcion, Estatus) VALUES (@r, @d, 'A')", "@r", rfc, "@d", descripcion) > 0
        End Function

        ''' <summary>Vuelve a activar la addenda.</summary>
        Public Function actualizaStatusAddenda(ByVal rfc As String, ByVal descripcion As String, ByVal conexion As String) As Boolean
            Return csConexionBD.ejecuta(conexion, "UPDATE addenda SET Estatus='A' WHERE RfcCont=@r AND Descripcion=@d", "@r", rfc, "@d", descripcion) > 0
        End Function
    End Class
End Namespace
