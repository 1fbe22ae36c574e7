Namespace UtileriasBuzon
    ''' <summary>Peticiones de cancelación 2018 (peticionescanc) y su detalle por UUID (peticionescancdetalle).</summary>
    Partial Public Class PeticionesCancelacionDAL

        ''' <summary>
        ''' Joining the header supplies RfcEmisor and FechaProcesamInic, which agrupa reads for each
        ''' petition. The LEFT JOIN keeps details whose IdCfdi matches no cfdfacturas row, with
        ''' TipoDocto and NombreArchivo as null. The trailing space lets callers append their WHERE
        ''' clause directly.
        ''' </summary>
        Private Const selDetalle As String = "SELECT d.*, p.RfcEmisor, p.FechaProcesamInic, c.TipoDocto, c.NombreArchivo " &
            "FROM peticionescancdetalle d JOIN peticionescanc p ON p.IdPeticion=d.IdPeticion LEFT JOIN cfdfacturas c ON c.IdCFDFacturas=d.IdCfdi "

        ''' <summary>
        ''' Peticiones con UUIDs en ese estatus, con solo esos UUIDs. Con horas &gt; 0, solo las que
        ''' empezaron hace menos de esas horas (después se verifican con el layout CANC_FE_VR o desde el visor).
        ''' </summary>
        Public Function getPeticionesPendientesDeRespuesta(ByVal estatus As PeticionesCancDetalleBE.TipoEstatus, ByVal horas As Short, ByVal conexion As String) As List(Of PeticionesCancBE)
            ' @h = 0 turns the time filter off. With horas = 24, only petitions started within the
            ' last 24 hours of the database clock remain. Ordering by start date, then IdDetalle,
            ' makes agrupa build the petitions in start order and each detail list in insertion
            ' order.
            Return agrupa(csConexionBD.consulta(conexion, selDetalle & "WHERE d.Estatus=@e AND (@h=0 OR p.FechaProcesamInic >= NOW() - INTERVAL @h HOUR) ORDER BY p.FechaProcesamInic, d.IdDetalle",
                                                "@e", estatus, "@h", CInt(horas)))
        End Function

        ''' <summary>Las peticiones del RFC con esos ids que tienen UUIDs esperando la respuesta del receptor (solo esos UUIDs).</summary>
        Public Function getInfoPeticionPendienteDeRespuestaByIdPeticion(ByVal rfc As String, ByVal ids As List(Of String), ByVal conexion As String) As List(Of PeticionesCancBE)
            Dim resultado As New List(Of PeticionesCancBE)
            ' Distinct keeps a repeated id from being queried twice and adding the same petition
            ' twice. Each id gets its own query, so an id with no ENVIO_EXITOSO UUIDs for this RFC
            ' adds nothing. ids must not be Nothing.
            For Each id As String In ids.Distinct
                resultado.AddRange(agrupa(csConexionBD.consulta(conexion, selDetalle & "WHERE p.RfcEmisor=@r AND d.IdPeticion=@id AND d.Estatus=@e ORDER BY d.IdDetalle",
                                                                "@r", rfc, "@id", id, "@e", PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO)))
            Next
            Return resultado
        End Function

        ''' <summary>Todos los UUIDs de la petición, con su estado actual.</summary>
        Public Function getDetallePeticion(ByVal idPeticion As String, ByVal conexion As String) As List(Of PeticionesCancDetalleBE)
            Return csConexionBD.lista(Of PeticionesCancDetalleBE)(conexion, "SELECT * FROM peticionescancdetalle WHERE IdPeticion = @id ORDER BY IdDetalle", "@id", idPeticion)
        End Function

        ''' <summary>Registra la petición y sus UUIDs sin procesar.</summary>
        Public Function registraPeticionCancelacion(ByVal peticion As PeticionesCancBE, ByVal conexion As String) As Boolean
            Try
                ' The header insert must affect exactly one row; otherwise no detail is inserted
                ' and the method returns False.
                If csConexionBD.ejecuta(conexion, "INSERT INTO peticionescanc (IdPeticion, RfcEmisor, FechaProcesamInic, Notificacion) VALUES (@IdPeticion, @RfcEmisor, @FechaProcesamInic, 'P')", peticion) <> 1 Then Return False
                For Each d As PeticionesCancDetalleBE In peticion.LsDetalle
                    ' Overwrites the caller's own detail object, so after the call every entry in
                    ' peticion.LsDetalle reads NO_PROCESADO, whatever status it had before.
                    d.Estatus = PeticionesCancDetalleBE.TipoEstatus.NO_PROCESADO
                    ' Details are inserted one at a time with no transaction. An exception partway
                    ' through goes to the Catch and returns False, while the header and earlier
                    ' detail rows stay stored.
                    csConexionBD.ejecuta(conexion, "INSERT INTO peticionescancdetalle (IdPeticion, IdCfdi, Uuid, Serie, Folio, FechaEmision, RfcReceptor, Total, SelloCfd, TipoComprobante, ExisteEnBD, Estatus) " &
                                         "VALUES (@id, @IdCfdi, @Uuid, @Serie, @Folio, @FechaEmision, @RfcReceptor, @Total, @SelloCfd, @TipoComprobante, @ExisteEnBD, @Estatus)",
                                         "@id", peticion.IdPeticion, "@IdCfdi", d.IdCfdi, "@Uuid", d.Uuid, "@Serie", d.Serie, "@Folio", d.Folio, "@FechaEmision", d.FechaEmision,
                                         "@RfcReceptor", d.RfcReceptor, "@Total", d.Total, "@SelloCfd", d.SelloCfd, "@TipoComprobante", d.TipoComprobante,
                                         "@ExisteEnBD", d.ExisteEnBD, "@Estatus", d.Estatus)
                Next
                Return True
            Catch ex As Exception
                ' Any exception, from the header or a detail insert, ends as a plain False, and
                ' its message is not passed on.
                Return False
            End Try
        End Function

        ''' <summary>La respuesta del SAT a un UUID de la petición; un CFDI cancelado queda con status C, y una respuesta final se vuelve a notificar al emisor.</summary>
        Friend Function actualizaDetalle(ByVal idPeticion As String, ByVal d As PeticionesCancDetalleBE, ByVal conexion As String) As Boolean
            ' Only a Cancelado answer with a positive IdCfdi marks the invoice with status C;
            ' otherwise cfdfacturas is not touched.
            If d.Estatus = PeticionesCancDetalleBE.TipoEstatus.Cancelado AndAlso d.IdCfdi > 0 Then
                csConexionBD.ejecuta(conexion, "UPDATE cfdfacturas SET Status='C' WHERE IdCFDFacturas=@id", "@id", d.IdCfdi)
            End If
            ' Cancelado and NoCancelable both set the header's Notificacion back to 'P'; any other
            ' status leaves it as it is.
            If d.Estatus = PeticionesCancDetalleBE.TipoEstatus.Cancelado OrElse d.Estatus = PeticionesCancDetalleBE.TipoEstatus.NoCancelable Then
                csConexionBD.ejecuta(conexion, "UPDATE peticionescanc SET Notificacion='P' WHERE IdPeticion=@id", "@id", idPeticion)
            End If
            ' The detail row is matched by IdPeticion together with Uuid. The return value
            ' reflects only this update, so False can follow updates already made to cfdfacturas
            ' or peticionescanc.
            Return csConexionBD.ejecuta(conexion, "UPDATE peticionescancdetalle SET Estatus=@e, FechaRespuesta=@fr, FechaUltimaConsulta=NOW(), DescripcionEstatus=@de, CodigoEstatus=@ce, " &
                                        "EsCancelable=@ec, Estado=@es, EstatusCancelacion=@ecn, Observaciones=@o WHERE IdPeticion=@id AND Uuid=@u",
                                        "@e", d.Estatus, "@fr", d.FechaRespuesta, "@de", d.DescripcionEstatus, "@ce", d.CodigoEstatus, "@ec", d.EsCancelable, "@es", d.Estado,
                                        "@ecn", d.EstatusCancelacion, "@o", d.Observaciones, "@id", idPeticion, "@u", d.Uuid) > 0
        End Function

        ''' <summary>Un renglón por UUID del RFC que espera la respuesta del receptor, con las columnas que muestra el visor.</summary>
        Public Function getUuidsPendientesRespuestaDataTable(ByVal rfc As String, ByVal conexion As String) As DataTable
            ' The aliases are the column names that readers of this DataTable see. Only UUIDs in
            ' ENVIO_EXITOSO are returned.
            Return csConexionBD.consulta(conexion, "SELECT d.IdPeticion AS idPeticion, d.IdCfdi AS idcfdi, d.Serie AS serie, d.Folio AS folio, d.Uuid AS uuid, " &
                "d.RfcReceptor AS rfcReceptor, d.Total AS total, d.SelloCfd AS sellocfd, d.TipoComprobante AS tipoComprobante, p.FechaProcesamInic AS fechaProcIni, " &
                "d.FechaRespuesta AS fechaRespuesta, d.DescripcionEstatus AS estatus, d.CodigoEstatus AS codigoEstatus, d.EsCancelable AS esCancelable, d.Estado AS estado, " &
                "d.EstatusCancelacion AS estatusCancelacion, d.Observaciones AS Observaciones " &
                "FROM peticionescancdetalle d JOIN peticionescanc p ON p.IdPeticion=d.IdPeticion WHERE p.RfcEmisor=@r AND d.Estatus=@e ORDER BY p.FechaProcesamInic, d.IdDetalle",
                "@r", rfc, "@e", PeticionesCancDetalleBE.TipoEstatus.ENVIO_EXITOSO)
        End Function

        ''' <summary>Los renglones de selDetalle como peticiones con su detalle.</summary>
        Private Shared Function agrupa(ByVal dt As DataTable) As List(Of PeticionesCancBE)
            ' Groups rows by IdPeticion. Rows (A,u1), (A,u2), (B,u3) give petition A with two
            ' details and petition B with one. Because Find searches every petition built so far,
            ' rows of one petition need not be adjacent.
            Dim peticiones As New List(Of PeticionesCancBE)
            For Each row As DataRow In dt.Rows
                Dim id As String = CStr(row("IdPeticion"))
                Dim p As PeticionesCancBE = peticiones.Find(Function(x) x.IdPeticion = id)
                If p Is Nothing Then
                    p = New PeticionesCancBE With {.IdPeticion = id, .RfcEmisor = CStr(row("RfcEmisor"))}
                    ' A null start date leaves FechaProcesamInic at its default.
                    If Not IsDBNull(row("FechaProcesamInic")) Then p.FechaProcesamInic = CDate(row("FechaProcesamInic"))
                    peticiones.Add(p)
                End If
                Dim d As PeticionesCancDetalleBE = csConexionBD.llena(Of PeticionesCancDetalleBE)(row)
                ' TipoDocto is null when the LEFT JOIN found no invoice; CfdiInfoAdic is then left
                ' as llena built it.
                If Not IsDBNull(row("TipoDocto")) Then
                    d.CfdiInfoAdic.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(CStr(row("TipoDocto")))
                    d.CfdiInfoAdic.NombreLayout = CStr(row("NombreArchivo"))
                End If
                p.LsDetalle.Add(d)
            Next
            Return peticiones
        End Function
    End Class
End Namespace
