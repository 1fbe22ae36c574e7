''' <summary>CFDI 3.2 jobs of the service (see CasoCfdi32): each back end, the pending pass, the payroll XML, a refused layout.</summary>
Public Class Version32Tests

    ''' <summary>A 3.2 invoice sent to the Bralador service: status A, its TFD 1.0 stored, XML, PDF and response TXT filed.</summary>
    <Fact>
    Public Sub FacturaTimbradaConBralador()
        EnServicio32.Corre()
    End Sub
    ''' <summary>The same through the GUID back end (EDICOM): session GUID stored, stamp requested by GUID, stored and filed.</summary>
    <Fact>
    Public Sub FacturaTimbradaPorGuid()
        EnServicio32.Corre()
    End Sub

    ''' <summary>Facturador Web stamping at once: the layout goes to TXT, the CFDI is saved as facturador-...xml, stored with its stamp, status A.</summary>
    <Fact>
    Public Sub FacturaDelFacturadorWeb()
        EnServicio32.Corre()
    End Sub

    ''' <summary>A layout naming a serie the issuer does not have goes to Erroneos with its message in the response file.</summary>
    <Fact>
    Public Sub LayoutConSerieDesconocidaVaAErroneos()
        EnServicio32.Corre()
    End Sub
    ''' <summary>Pending pass (Bralador): a 3.2 invoice whose stamp answer was lost (code 307) gets its stamp by hash and is filed.</summary>
    <Fact>
    Public Sub FacturaPendienteSeRecuperaPorHash()
        EnServicio32.Corre()
    End Sub

    ''' <summary>Pending pass (GUID back end): an invoice whose session GUID is stored is sent again, stamped (its stamp stored once) and filed.</summary>
    <Fact>
    Public Sub FacturaPendienteConGuidSeTimbra()
        EnServicio32.Corre()
    End Sub

    ''' <summary>
    ''' A payroll CFDI XML in Pendientes: one breaking nomina12.xsd goes to Erroneos with the schema's message; a good one is
    ''' sealed, stored as RN, stamped and filed under month\week\department\RfcLabora.
    ''' </summary>
    <Fact>
    Public Sub NominaXmlSeValidaTimbraYArchiva()
        EnServicio32.Corre()
    End Sub
    ''' <summary>The delivery folders an addenda names serve only its own CFDI: the next one's response stays in TXTRESPUESTA.</summary>
    <Fact>
    Public Sub RutasDeEntregaNoPasanAlSiguienteComprobante()
        EnServicio32.Corre()
    End Sub
End Class
