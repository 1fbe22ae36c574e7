Imports System.IO
Imports UtileriasBuzon

''' <summary>The service's cancellation layouts, dropped in Salida and taken from its start.</summary>
Public Class CancelacionServicioTests

    ' "1.0" by UUID: the PAC cancels both, the acuse is stored, the documents become C, the CANCELADO
    ' PDFs, the acuse PDF, the C_ response files and the backup upload are made, the layout goes to Entrada\TXT.
    <Fact>
    Public Sub Layout10CancelaDosUuids()
        EnServicio(AddressOf CasoLayout10CancelaDosUuids)
    End Sub

    Private Shared Sub CasoLayout10CancelaDosUuids()
        Dim e = EmisorConPfx(creaTxtResp:=True, resguardo:=True)
        Try
            ControlRuta("RESGUARDOS", "alta", e.Rfc)
            Dim u1 = CfdiTimbrado(e, "A", 1, 116D), u2 = CfdiTimbrado(e, "A", 2, 232D)
            EscribeCanc(e, "canc", "01|" & e.Rfc & "|1.0|U", "02|A|1|" & u1, "02|A|2|" & u2)
            Servicio(e)
            Assert.Equal("C", Valor("SELECT GROUP_CONCAT(DISTINCT Status) FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
            Assert.Equal("201,201", Valor("SELECT GROUP_CONCAT(d.Status ORDER BY d.UUID) FROM acuse a JOIN acusedetalle d ON d.IdAcusePadre=a.IdAcusePadre WHERE a.Rfc=@r", "@r", e.Rfc))
            Dim f = Archivos(e.Buzon("Entrada"))
            Assert.Equal(2, f.Count(Function(x) x.StartsWith("CANCELADO/") AndAlso x.EndsWith("_CA.pdf")))
            Assert.Single(f, Function(x) x.StartsWith("ACUSES/Acuse_" & e.Rfc & "-"))
            Assert.Contains("TXTRESPUESTA/C_A_1_R.txt", f)
            Assert.Contains("TXTRESPUESTA/C_A_2_R.txt", f)
            Assert.Contains("TXT/canc.txt", f)
            Assert.Equal("E", Valor("SELECT GROUP_CONCAT(DISTINCT Resguardo) FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' "1.0" by serie and folio: the UUID is looked up among the stamped documents and named in the
    ' response file; one not found (folio 9) sends the whole layout to Erroneos. A later layout of an
    ' unknown RFC is refused with no response file (the earlier one stays).
    <Fact>
    Public Sub Layout10PorSerieYFolio()
        EnServicio(AddressOf CasoLayout10PorSerieYFolio)
    End Sub

    Private Shared Sub CasoLayout10PorSerieYFolio()
        Dim e = EmisorConPfx(creaTxtResp:=True)
        Try
            Dim u = CfdiTimbrado(e, "B", 5, 116D)
            EscribeCanc(e, "sf", "01|" & e.Rfc & "|1.0|S", "02|B|5|")
            EscribeCanc(e, "sf9", "01|" & e.Rfc & "|1.0|S", "02|B|9|")
            Dim s = Servicio(e)
            Assert.Equal("C", Valor("SELECT Status FROM cfdfacturas WHERE RfcCont=@r AND Folio=5", "@r", e.Rfc))
            Assert.Contains("TXT/sf.txt", Archivos(e.Buzon("Entrada")))
            Assert.Equal({"sf9.txt"}, Archivos(e.Buzon("Erroneos")))
            Dim resp = Path.Combine(e.Buzon("Entrada"), "TXTRESPUESTA", "C_B_5_R.txt")
            Assert.Equal({u, "B", "5"}, File.ReadAllLines(resp))
            EscribeCanc(e, "xe", "01|XEXX010101000|1.0|S", "02|B|5|")
            Tick(s)
            Assert.Contains("xe.txt", Archivos(e.Buzon("Erroneos")))
            Assert.Equal({u, "B", "5"}, File.ReadAllLines(resp))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' With CancelaOtros a UUID stamped elsewhere (not stored here) is cancelled too: acuse PDF, and
    ' the layout, with the acuse's path appended, goes to Entrada\TXT.
    <Fact>
    Public Sub Layout10CancelaOtros()
        EnServicio(AddressOf CasoLayout10CancelaOtros)
    End Sub

    Private Shared Sub CasoLayout10CancelaOtros()
        Dim e = EmisorConPfx()
        Try
            Dim u = CfdiTimbrado(e, "C", 1, 116D, enBD:=False)
            EscribeCanc(e, "otro", "01|" & e.Rfc & "|1.0|U", "02|||" & u)
            Servicio(e, cancelaOtros:=True)
            Dim acuse = Archivos(e.Buzon("Entrada")).Single(Function(x) x.StartsWith("ACUSES/Acuse_" & e.Rfc & "-" & u))
            Assert.Contains(Path.GetFileName(acuse), File.ReadAllText(Path.Combine(e.Buzon("Entrada"), "TXT", "otro.txt")))
            Assert.Equal("201", Valor("SELECT d.Status FROM acuse a JOIN acusedetalle d ON d.IdAcusePadre=a.IdAcusePadre WHERE a.Rfc=@r", "@r", e.Rfc))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' "RC": a retention cancelled by the PAC (1201), status C, its CANCELADO PDF; another issuer's
    ' UUID before it is refused (1203), and the acuse PDF takes the cancelled UUID's name.
    <Fact>
    Public Sub LayoutRCCancelaRetencion()
        EnServicio(AddressOf CasoLayoutRCCancelaRetencion)
    End Sub

    Private Shared Sub CasoLayoutRCCancelaRetencion()
        Dim e = EmisorConPfx(), e2 = EmisorConPfx(conPfx:=False)
        Try
            Dim u = RetencionTimbrada(e, "R", 3), u2 = RetencionTimbrada(e2, "R", 4)
            EscribeCanc(e, "ret", "01|" & e.Rfc & "|RC|U", "02|R|4|" & u2, "02|R|3|" & u)
            Servicio(e)
            Assert.Equal("C", Valor("SELECT Status FROM retenciones WHERE RFCEmisor=@r", "@r", e.Rfc))
            Assert.Equal("1201,1203", Valor("SELECT GROUP_CONCAT(d.Status ORDER BY d.Status) FROM acuseret a JOIN acusedetalleret d ON d.IdAcusePadre=a.IdAcusePadre WHERE a.Rfc=@r", "@r", e.Rfc))
            Assert.Single(Archivos(e.Buzon("Entrada")), Function(x) x.StartsWith("CANCELADO/") AndAlso x.EndsWith("_CA.pdf"))
            Assert.Single(Archivos(e.Buzon("Entrada")), Function(x) x.StartsWith("ACUSES/Acuse_" & e.Rfc & "-" & u & "-"))
        Finally
            BorraEmisorCanc(e)
            BorraEmisorCanc(e2)
        End Try
    End Sub

    ' CANC_FE: the petition is registered and sent; the small invoice is cancelled at once, the big
    ' one waits for the receiver; the acuse PDF and the response TXT are written and the layout goes to TXT_CANC.
    ' When a later tick brings the receiver's answer, both files still list both UUIDs, each with its state.
    <Fact>
    Public Sub LayoutCancFeRegistraPeticion()
        EnServicio(AddressOf CasoLayoutCancFeRegistraPeticion)
    End Sub

    Private Shared Sub CasoLayoutCancFeRegistraPeticion()
        Dim e = EmisorConPfx()
        Try
            Dim u1 = CfdiTimbrado(e, "D", 1, 116D), u2 = CfdiTimbrado(e, "D", 2, 9280D)
            EscribeCanc(e, "PET_" & e.Rfc, "01|" & e.Rfc & "|CANC_FE", "02|D|1|" & u1 & "|||", "02|D|2|" & u2 & "|||")
            Dim s = Servicio(e)
            Assert.Equal("C,A", Valor("SELECT GROUP_CONCAT(Status ORDER BY Folio) FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
            Assert.Equal("2,1", Valor("SELECT GROUP_CONCAT(Estatus ORDER BY Folio) FROM peticionescancdetalle WHERE IdPeticion=@p", "@p", "PET_" & e.Rfc))
            Dim canc = Path.Combine(e.Buzon("Entrada"), "CANCELACIONES")
            Dim f = Archivos(canc)
            Assert.Contains("PDF_AC_SOL/PET_" & e.Rfc & ".pdf", f)
            Assert.Contains("TXT_CANC/PET_" & e.Rfc & ".txt", f)
            Dim resp = File.ReadAllLines(Path.Combine(canc, "TXT_RESP_IDPETCANC", "PET_" & e.Rfc & ".txt"))
            Assert.Equal({"PET_" & e.Rfc, u1 & "|D|1|Cancelado|Cancelado sin aceptación", u2 & "|D|2|Vigente|En proceso"}, resp.Select(Function(l) String.Join("|", l.Split("|"c).Take(5))))
            RespuestaReceptor(u2, True)
            Tick(s)
            resp = File.ReadAllLines(Path.Combine(canc, "TXT_RESP_IDPETCANC", "PET_" & e.Rfc & ".txt"))
            Assert.Equal({"PET_" & e.Rfc, u1 & "|D|1|Cancelado|Cancelado sin aceptación", u2 & "|D|2|Cancelado|Cancelado con aceptación"}, resp.Select(Function(l) String.Join("|", l.Split("|"c).Take(5))))
            Assert.Contains("UUID=" & u1, File.ReadAllText(Path.Combine(canc, "PDF_AC_SOL", "PET_" & e.Rfc & ".pdf")))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' The receiver's answers reach the petitions: a tick's periodic poll turns the accepted one into
    ' Cancelado (status C); one begun more than HorasConsultaQr ago is left to a CANC_FE_VR layout,
    ' which turns its rejection into NoCancelable and goes to TXT_CANC_VR.
    <Fact>
    Public Sub RespuestaDelReceptorPorConsultaYPorLayoutVR()
        EnServicio(AddressOf CasoRespuestaDelReceptorPorConsultaYPorLayoutVR)
    End Sub

    Private Shared Sub CasoRespuestaDelReceptorPorConsultaYPorLayoutVR()
        Dim e = EmisorConPfx()
        Try
            Dim u1 = CfdiTimbrado(e, "E", 1, 9280D), u2 = CfdiTimbrado(e, "E", 2, 9280D)
            EscribeCanc(e, "PA_" & e.Rfc, "01|" & e.Rfc & "|CANC_FE", "02|E|1|" & u1 & "|||")
            EscribeCanc(e, "PB_" & e.Rfc, "01|" & e.Rfc & "|CANC_FE", "02|E|2|" & u2 & "|||")
            Dim s = Servicio(e)
            Const estatus As String = "SELECT GROUP_CONCAT(d.Estatus ORDER BY d.Folio) FROM peticionescancdetalle d JOIN peticionescanc p ON p.IdPeticion=d.IdPeticion WHERE p.RfcEmisor=@r"
            Assert.Equal("1,1", Valor(estatus, "@r", e.Rfc))
            csConexionBD.ejecuta(Conexion, "UPDATE peticionescanc SET FechaProcesamInic=NOW() - INTERVAL 48 HOUR WHERE IdPeticion=@p", "@p", "PB_" & e.Rfc)
            RespuestaReceptor(u1, True)
            RespuestaReceptor(u2, False)
            Tick(s)
            Assert.Equal("2,1", Valor(estatus, "@r", e.Rfc))
            Assert.Equal("C,A", Valor("SELECT GROUP_CONCAT(Status ORDER BY Folio) FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
            EscribeCanc(e, "vr", "01|" & e.Rfc & "|CANC_FE_VR", "02|PB_" & e.Rfc)
            Tick(s)
            Assert.Equal("2,3", Valor(estatus, "@r", e.Rfc))
            Assert.Contains("CANCELACIONES/TXT_CANC_VR/vr.txt", Archivos(e.Buzon("Entrada")))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' VER_TIMB: an invalid CFDI (status I) with an error other than 401 goes back to the queue (P);
    ' one with 401 stays I; the layout goes to Entrada\OTROS.
    <Fact>
    Public Sub LayoutVerTimbReencola()
        EnServicio(AddressOf CasoLayoutVerTimbReencola)
    End Sub

    Private Shared Sub CasoLayoutVerTimbReencola()
        Dim e = EmisorConPfx(conPfx:=False)
        Try
            For Each f In {1, 2}
                csConexionBD.ejecuta(Conexion, "INSERT INTO cfdfacturas (RfcCont, Serie, Folio, Version, Status, CodError) VALUES (@r, 'V', @f, '3.3', 'I', @c)",
                                     "@r", e.Rfc, "@f", f, "@c", If(f = 1, "302", "401"))
            Next
            EscribeCanc(e, "vt", "01|" & e.Rfc & "|VER_TIMB", "02|CFDI|V|1", "02|CFDI|V|2")
            Servicio(e)
            Assert.Equal("P,I", Valor("SELECT GROUP_CONCAT(Status ORDER BY Folio) FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
            Assert.Contains("OTROS/vt.txt", Archivos(e.Buzon("Entrada")))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

    ' Each cancellation layout naming an unknown RFC, or an RFC without PFX, goes to Erroneos.
    <Fact>
    Public Sub LayoutsRechazadosSinRfcOSinPfx()
        EnServicio(AddressOf CasoLayoutsRechazadosSinRfcOSinPfx)
    End Sub

    Private Shared Sub CasoLayoutsRechazadosSinRfcOSinPfx()
        Dim e = EmisorConPfx(conPfx:=False)
        Try
            Dim u = CfdiTimbrado(e, "F", 1, 116D), r = RetencionTimbrada(e, "F", 2)
            For Each rfc In {e.Rfc, "XEXX010101000"}
                EscribeCanc(e, "c10" & rfc, "01|" & rfc & "|1.0|U", "02|F|1|" & u)
                EscribeCanc(e, "crc" & rfc, "01|" & rfc & "|RC|U", "02|F|2|" & r)
                EscribeCanc(e, "cfe" & rfc, "01|" & rfc & "|CANC_FE", "02|F|1|" & u & "|||")
            Next
            Servicio(e)
            Assert.Equal(6, Archivos(e.Buzon("Erroneos")).Length)
            Assert.Equal("A", Valor("SELECT Status FROM cfdfacturas WHERE RfcCont=@r", "@r", e.Rfc))
        Finally
            BorraEmisorCanc(e)
        End Try
    End Sub

End Class
