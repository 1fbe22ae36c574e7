Namespace UtileriasBuzon
    ''' <summary>Acuses de cancelación del PAC (tablas acuse/acusedetalle y acuseret/acusedetalleret).</summary>
    Partial Public Class AcuseDAL

        ''' <summary>Guarda el acuse de CFDI con su detalle y escribe la llave generada en a.IdAcusePadre.</summary>
        Public Function insertaAcuse(ByVal a As AcuseBE, ByVal conexion As String) As Boolean
            Return inserta(a, "acuse", "acusedetalle", conexion)
        End Function

        ''' <summary>Lo mismo para un acuse de retenciones.</summary>
        Public Function insertaAcuseRet(ByVal a As AcuseBE, ByVal conexion As String) As Boolean
            Return inserta(a, "acuseret", "acusedetalleret", conexion)
        End Function

        Private Shared Function inserta(ByVal a As AcuseBE, ByVal tabla As String, ByVal detalle As String, ByVal conexion As String) As Boolean
            If a Is Nothing Then Return False
            a.IdAcusePadre = csConexionBD.inserta(conexion, "INSERT INTO " & tabla & " (Rfc, Fecha, Acuse, Sello, Status) VALUES (@Rfc, @Fecha, @Acuse, @Sello, @Status)", a)
            For Each d As AcuseDetalleBE In a.AcuseDetalle
                csConexionBD.ejecuta(conexion, "INSERT INTO " & detalle & " (IdAcusePadre, UUID, Status, IdCFDI) VALUES (@padre, @uuid, @status, @id)",
                                     "@padre", a.IdAcusePadre, "@uuid", d.UUID, "@status", d.Status, "@id", d.IdCFDI)
            Next
            Return a.IdAcusePadre > 0
        End Function
    End Class
End Namespace
