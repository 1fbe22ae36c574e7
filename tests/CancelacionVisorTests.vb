Imports System.IO
Imports System.Windows.Forms
Imports UtileriasBuzon

''' <summary>The viewer's pending 2018 cancellations (frmCancEnProceso), opened as frmVisor opens it.</summary>
Public Class CancelacionVisorTests

    ' The pending petition is listed; checking it (ticked) brings the receiver's acceptance: the row
    ' moves to the completed grid, the acuse PDF and the response TXT are written and open from it.
    <Fact>
    Public Sub PeticionPendienteSeVerificaYAbreAcuseYRespuesta()
        Dim e = EmisorConPfx()
        Try
            Dim u = CfdiTimbrado(e, "G", 1, 9280D)
            ' the petition as the service leaves it after a CANC_FE layout: registered, sent, in process
            Dim msg = "", info As PeticionesCancBE = Nothing
            Assert.True(csUtilsLayoutCancelacion2018.obtenInformacionCancelacion(EscribeCanc(e, "PV_" & e.Rfc, "01|" & e.Rfc & "|CANC_FE", "02|G|1|" & u & "|||"), msg, info, False, Conexion), msg)
            Assert.True(New PeticionesCancelacionDAL().registraPeticionCancelacion(info, Conexion))
            Assert.True(New csCancelacionNe("", csCancelacionNe.tipoProcesamientoCancelacion.CABECERA_PETICION, Conexion, "", New rfcDAL().getRFCByRFC(e.Rfc, Conexion), "", info).
                        procesaCancelacion(msg, New pfxDAL().getPFX(e.Rfc, "", Conexion)), msg)
            RespuestaReceptor(u, True)
            Dim cfg As New configBE With {.bznEntrada = e.Buzon("Entrada")}
            Dim msgs As List(Of String)
            Using f As New connBralador.frmCancEnProceso(e.Rfc, Conexion, connBralador.ConnString.getConnStringCatSAT(), cfg, False)
                msgs = SeriesAyudas.Mensajes(Sub() f.Show())
                Assert.Empty(msgs)
                Dim peticiones = Dialogos.Campo(Of DataGridView)(f, "dgvPeticiones"), completas = Dialogos.Campo(Of DataGridView)(f, "dgvCompletas")
                Assert.Equal("PV_" & e.Rfc, CStr(peticiones.Rows(0).Cells("idPeticion").Value))
                peticiones.Rows(0).Cells("Seleccionar").Value = True
                msgs = SeriesAyudas.Mensajes(Sub() Dialogos.Campo(Of Button)(f, "btnConsultaQr").PerformClick())
                Assert.Contains("procesada", String.Join(" ", msgs))
                Assert.Equal(0, Dialogos.Campo(Of DataGridView)(f, "dgvDetalle").Rows.Count)
                Assert.Equal(1, completas.Rows.Count)
                Assert.Equal("C", Valor("SELECT Status FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
                ' Acuse and TxtResp open the files where the form looks for them: found, they go to
                ' Process.Start (which has no program to open them here); missing, a message says so.
                For Each boton In {"AcuseC", "TxtRespC"}
                    Dim abierto As Exception = Nothing
                    msgs = SeriesAyudas.Mensajes(Sub()
                                                     Try
                                                         Dialogos.Llama(f, "dgvCompletas_CellClick", completas, New DataGridViewCellEventArgs(completas.Columns(boton).Index, 0))
                                                     Catch ex As Reflection.TargetInvocationException
                                                         abierto = ex.InnerException
                                                     End Try
                                                 End Sub)
                    Assert.Empty(msgs)
                    Assert.IsType(Of System.ComponentModel.Win32Exception)(abierto)
                Next
            End Using
            Dim carpeta = Path.Combine(e.Buzon("Entrada"), "CANCELACIONES")
            Assert.True(File.Exists(Path.Combine(carpeta, "PDF_AC_SOL", "PV_" & e.Rfc & ".pdf")))
            Assert.Contains(u & "|G|1|Cancelado|Cancelado con aceptación", File.ReadAllText(Path.Combine(carpeta, "TXT_RESP_IDPETCANC", "PV_" & e.Rfc & ".txt")))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

End Class
