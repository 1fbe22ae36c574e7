''' <summary>Retention jobs of the service (see CasoCfdi32).</summary>
Public Class RetencionTests

    ''' <summary>A retention sent to the retention stamping service: status A, its stamp stored, XML and PDF under the retention subfolder.</summary>
    <Fact>
    Public Sub RetencionTimbradaYArchivada()
        EnServicio32.Corre()
    End Sub

    ''' <summary>Pending pass: a retention whose stamp answer was lost (code 307) gets its stamp by the hash of its original chain.</summary>
    <Fact>
    Public Sub RetencionPendienteSeRecuperaPorHash()
        EnServicio32.Corre()
    End Sub
    ''' <summary>A retention layout naming a serie the issuer does not have goes to Erroneos with its message in the response file.</summary>
    <Fact>
    Public Sub RetencionConSerieDesconocidaVaAErroneos()
        EnServicio32.Corre()
    End Sub
End Class
