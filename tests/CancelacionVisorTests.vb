Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>The viewer's pending 2018 cancellations (frmCancEnProceso), opened as frmVisor opens it.</summary>
Public Class CancelacionVisorTests

    ' The pending petition (two UUIDs) is listed; each check (ticked) moves the UUID the receiver
    ' answered to the completed grid, and the petition leaves the list once nothing is pending. The
    ' acuse PDF and the response TXT are written; their buttons say where they are when the shell
    ' cannot open them.
    <Fact>
    Public Sub PeticionPendienteSeVerificaYAbreAcuseYRespuesta()
        Dim e = EmisorConPfx()
        Try
            Dim u = CfdiTimbrado(e, "G", 1, 9280D), u2 = CfdiTimbrado(e, "G", 2, 9380D)
            ' the petition as the service leaves it after a CANC_FE layout: registered, sent, in process
            Dim msg = "", info As PeticionesCancBE = Nothing
            Assert.True(csUtilsLayoutCancelacion2018.obtenInformacionCancelacion(EscribeCanc(e, "PV_" & e.Rfc, "01|" & e.Rfc & "|CANC_FE", "02|G|1|" & u & "|||", "02|G|2|" & u2 & "|||"), msg, info, False, Conexion), msg)
            Assert.True(New PeticionesCancelacionDAL().registraPeticionCancelacion(info, Conexion))
            Assert.True(New csCancelacionNe("", csCancelacionNe.tipoProcesamientoCancelacion.CABECERA_PETICION, Conexion, "", New rfcDAL().getRFCByRFC(e.Rfc, Conexion), "", info).
                        procesaCancelacion(msg, New pfxDAL().getPFX(e.Rfc, "", Conexion)), msg)
            Dim cfg As New configBE With {.bznEntrada = e.Buzon("Entrada")}
            Dim msgs As List(Of String)
            Using f As New connBralador.frmCancEnProceso(e.Rfc, Conexion, connBralador.ConnString.getConnStringCatSAT(), cfg, False)
                msgs = SeriesAyudas.Mensajes(Sub() f.Show())
                Assert.Empty(msgs)
                Dim peticiones = Dialogos.Campo(Of DataGridView)(f, "dgvPeticiones"), completas = Dialogos.Campo(Of DataGridView)(f, "dgvCompletas")
                Dim detalle = Dialogos.Campo(Of DataGridView)(f, "dgvDetalle")
                Assert.Equal("PV_" & e.Rfc, CStr(peticiones.Rows(0).Cells("idPeticion").Value))
                For Each respuesta In {New With {.uuid = u, .acepta = True, .pendientes = 1}, New With {.uuid = u2, .acepta = False, .pendientes = 0}}
                    RespuestaReceptor(respuesta.uuid, respuesta.acepta)
                    peticiones.Rows(0).Cells("Seleccionar").Value = True
                    msgs = SeriesAyudas.Mensajes(Sub() Dialogos.Campo(Of Button)(f, "btnConsultaQr").PerformClick())
                    Assert.Contains("procesada", String.Join(" ", msgs))
                    Assert.Equal(respuesta.pendientes, detalle.Rows.Count)
                    Assert.DoesNotContain(detalle.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("UUID").Value) = respuesta.uuid)
                    Assert.Equal(respuesta.pendientes, peticiones.Rows.Count)
                    Assert.Equal(respuesta.uuid, CStr(completas.Rows(completas.Rows.Count - 1).Cells("DataGridViewTextBoxColumn5").Value))
                Next
                Assert.Equal(2, completas.Rows.Count)
                Assert.Equal("C", Valor("SELECT Status FROM cfdfacturas WHERE RfcCont=@r AND Folio=1", "@r", e.Rfc))
                ' Acuse and TxtResp look for the files where the form writes them: found, they go to
                ' Process.Start, which cannot open them here, and a message says where they are.
                For Each boton In {"AcuseC", "TxtRespC"}
                    msgs = SeriesAyudas.Mensajes(Sub() Dialogos.Llama(f, "dgvCompletas_CellClick", completas, New DataGridViewCellEventArgs(completas.Columns(boton).Index, 0)))
                    Assert.Contains("PV_" & e.Rfc & If(boton = "AcuseC", ".pdf", ".txt"), Assert.Single(msgs))
                Next
            End Using
            Dim carpeta = Path.Combine(e.Buzon("Entrada"), "CANCELACIONES")
            Assert.True(File.Exists(Path.Combine(carpeta, "PDF_AC_SOL", "PV_" & e.Rfc & ".pdf")))
            Assert.Contains(u2 & "|G|2|Vigente|Solicitud rechazada", File.ReadAllText(Path.Combine(carpeta, "TXT_RESP_IDPETCANC", "PV_" & e.Rfc & ".txt")))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

End Class
