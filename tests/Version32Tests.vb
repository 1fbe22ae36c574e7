''' <summary>CFDI 3.2 jobs of the service (see CasoCfdi32): each back end, the pending pass, the payroll XML, a refused layout.</summary>
Public Class Version32Tests

    ''' <summary>A 3.2 invoice sent to the Bralador service: status A, its TFD 1.0 stored, XML and PDF filed.</summary>
    <Fact>
    Public Sub FacturaTimbradaConBralador()
        EnServicio32.Corre()
    End Sub
End Class
