Namespace UtileriasBuzon
    Partial Public Class csUtilsLayout
        ''' <summary>
        ''' Layout VER_TIMB (ver el README): 01|RFC emisor|VER_TIMB y un registro 02|CFDI o RETENCION|Serie|Folio
        ''' por comprobante. Un registro que no se entiende se lanza como error.
        ''' </summary>
        Public Shared Function obtenInformacionDeLayoutVerificatimbrado(ByVal ruta As String, ByVal infoServ As csInformacionServicio) As List(Of InfoVerificaTimbrado)
            Dim lista As New List(Of InfoVerificaTimbrado)
            Dim registros As List(Of String()) = csUtilsNotaCancelacion.leeRegistros(ruta)
            ' The header must be 01, have at least three fields and a non-empty RFC in field 1,
            ' and at least one more record must follow. The third field itself is not compared.
            If registros.Count < 2 OrElse registros(0)(0) <> "01" OrElse registros(0).Length < 3 OrElse registros(0)(1) = "" Then
                Throw New Exception("El layout de verificación de timbrado debe empezar con 01|RFC emisor|VER_TIMB y traer registros 02")
            End If
            For i As Integer = 1 To registros.Count - 1
                Dim r() As String = registros(i)
                Dim tipo As InfoVerificaTimbrado.tipoXml
                ' Each later record needs exactly four fields, a type that names a tipoXml member
                ' once uppercased, and a non-empty folio; the serie may be empty. Record numbers
                ' in the message count the header as 1.
                If r(0) <> "02" OrElse r.Length <> 4 OrElse Not [Enum].TryParse(r(1).ToUpper, tipo) OrElse r(3) = "" Then
                    Throw New Exception(String.Format("Registro {0}: se espera 02|CFDI o RETENCION|Serie|Folio", i + 1))
                End If
                lista.Add(New InfoVerificaTimbrado With {.Tipo = tipo, .RfcEmisor = registros(0)(1).ToUpper, .Serie = r(2), .Folio = r(3)})
            Next
            Return lista
        End Function
    End Class
End Namespace
