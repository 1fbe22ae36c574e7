Namespace UtileriasBuzon
    ''' <summary>
    ''' Layouts de la cancelación 2018, ver el README:
    ''' CANC_FE:    01|RFC emisor|CANC_FE   y   02|Serie|Folio|UUID|RFC receptor|Total|Tipo de comprobante
    ''' CANC_FE_VR: 01|RFC emisor|CANC_FE_VR   y   02|IdPeticion
    ''' </summary>
    Public Class csUtilsLayoutCancelacion2018

        ''' <summary>
        ''' Crea la petición (IdPeticion = nombre del layout) con un detalle por UUID. Los que están
        ''' timbrados en la base toman de ella serie, folio, fecha, receptor, total y tipo; los que no,
        ''' solo se aceptan con cancelaOtros.
        ''' </summary>
        Public Shared Function obtenInformacionCancelacion(ByVal ruta As String, ByRef msg As String, ByRef info As PeticionesCancBE,
                                                           ByVal cancelaOtros As Boolean, ByVal conexion As String) As Boolean
            Try
                Dim registros As List(Of String()) = csUtilsNotaCancelacion.leeRegistros(ruta)
                ' The header needs 01, at least three fields and a non-empty RFC, followed by at
                ' least one record. The third field is not compared.
                If registros.Count < 2 OrElse registros(0)(0) <> "01" OrElse registros(0).Length < 3 OrElse registros(0)(1) = "" Then
                    msg = "El layout de cancelación debe empezar con 01|RFC emisor|CANC_FE y traer registros 02"
                    Return False
                End If
                ' info is assigned before the RFC and record checks, so a False return can leave
                ' the caller with a partly filled petition. IdPeticion is the file name without
                ' its extension, so PET01.txt gives PET01.
                info = New PeticionesCancBE With {.IdPeticion = IO.Path.GetFileNameWithoutExtension(ruta), .RfcEmisor = registros(0)(1).ToUpper, .FechaProcesamInic = Date.Now}
                If New rfcDAL().getRFCByRFC(info.RfcEmisor, conexion) Is Nothing Then
                    msg = String.Format("El RFC emisor <{0}> no está registrado", info.RfcEmisor)
                    Return False
                End If
                For i As Integer = 1 To registros.Count - 1
                    Dim r() As String = registros(i)
                    ' Each 02 record needs exactly seven fields and a non-empty UUID. The first
                    ' bad record aborts the whole layout.
                    If r(0) <> "02" OrElse r.Length <> 7 OrElse r(3) = "" Then
                        msg = String.Format("Registro {0}: se espera 02|Serie|Folio|UUID|RFC receptor|Total|Tipo de comprobante", i + 1)
                        Return False
                    End If
                    ' UUID, receptor RFC and type are uppercased to match the stored values. A
                    ' non-numeric total becomes 0.
                    Dim det As New PeticionesCancDetalleBE With {.Serie = r(1), .Folio = r(2), .Uuid = r(3).ToUpper, .RfcReceptor = r(4).ToUpper,
                                                                  .Total = If(IsNumeric(r(5)), CDec(r(5)), 0D), .TipoComprobante = r(6).ToUpper}
                    ' The UUID and the emitting RFC must match together, so a UUID stamped under
                    ' another RFC counts as not found.
                    Dim dt As DataTable = csConexionBD.consulta(conexion,
                        "SELECT c.IdCFDFacturas, c.Serie, c.Folio, c.Fecha, c.RfcCli, c.Total, c.tipoDeComprobante, c.TipoDocto, c.NombreArchivo, t.SelloCFD " &
                        "FROM timbre t JOIN cfdfacturas c ON c.IdCFDFacturas=t.IdCFDFacturas WHERE t.UUID=@u AND c.RfcCont=@r", "@u", det.Uuid, "@r", info.RfcEmisor)
                    ' Only the first matching row is used. Its values replace the serie, folio,
                    ' receptor, total and type that the layout gave.
                    If dt.Rows.Count > 0 Then
                        Dim c As DataRow = dt.Rows(0)
                        det.ExisteEnBD = True
                        det.IdCfdi = CInt(c("IdCFDFacturas"))
                        det.Serie = CStr(c("Serie"))
                        det.Folio = CStr(c("Folio"))
                        If Not IsDBNull(c("Fecha")) Then det.FechaEmision = CDate(c("Fecha"))
                        det.RfcReceptor = CStr(c("RfcCli"))
                        det.Total = CDec(c("Total"))
                        det.TipoComprobante = CStr(c("tipoDeComprobante"))
                        ' A null SelloCFD is stored as an empty string.
                        det.SelloCfd = If(IsDBNull(c("SelloCFD")), "", CStr(c("SelloCFD")))
                        det.CfdiInfoAdic.TipoDocumento = csComprobanteInformacionAdicional.convertStringTipoDoctoToEnum(CStr(c("TipoDocto")))
                        det.CfdiInfoAdic.NombreLayout = CStr(c("NombreArchivo"))
                    ElseIf Not cancelaOtros Then
                        msg = String.Format("El UUID {0} no se encuentra timbrado para el RFC {1}", det.Uuid, info.RfcEmisor)
                        Return False
                    End If
                    ' Details are added in layout order, one per 02 record, and duplicates are not
                    ' merged.
                    info.LsDetalle.Add(det)
                Next
                Return True
            Catch ex As Exception
                msg = "Error al leer el layout de cancelación: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>El RFC emisor y las peticiones cuya respuesta se debe verificar.</summary>
        Public Shared Function obtenInformacionVerificarRespuestaCancelacion(ByVal ruta As String, ByRef msg As String, ByRef rfcEmisor As String,
                                                                             ByRef peticiones As List(Of String)) As Boolean
            Try
                Dim registros As List(Of String()) = csUtilsNotaCancelacion.leeRegistros(ruta)
                ' The same header rule applies here: 01, at least three fields, a non-empty RFC
                ' and at least one 02 record.
                If registros.Count < 2 OrElse registros(0)(0) <> "01" OrElse registros(0).Length < 3 OrElse registros(0)(1) = "" Then
                    msg = "El layout de verificación debe empezar con 01|RFC emisor|CANC_FE_VR y traer registros 02|IdPeticion"
                    Return False
                End If
                rfcEmisor = registros(0)(1).ToUpper
                ' A list passed in is appended to rather than replaced.
                If peticiones Is Nothing Then peticiones = New List(Of String)
                For i As Integer = 1 To registros.Count - 1
                    ' Each record needs 02 and a non-empty IdPeticion in field 1. Extra fields are
                    ' ignored, and a bad record stops the method with the ids read so far already
                    ' added.
                    If registros(i)(0) <> "02" OrElse registros(i).Length < 2 OrElse registros(i)(1) = "" Then
                        msg = String.Format("Registro {0}: se espera 02|IdPeticion", i + 1)
                        Return False
                    End If
                    peticiones.Add(registros(i)(1))
                Next
                Return True
            Catch ex As Exception
                msg = "Error al leer el layout de verificación: " & ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
