Imports commBraladorWS

Namespace WSFacturadorService
    ''' <summary>Cliente del Facturador Web (ruta FACTURADORWEB o la RutaFacturador del RFC).</summary>
    Public Class Facturador
        Private ReadOnly url As String

        Public Sub New(ByVal url As String)
            Me.url = url
        End Sub

        ''' <summary>
        ''' Manda el XML base de f.rutaArchivo. respuesta es el número de ticket o, con
        ''' facturaInmediato, el CFDI timbrado. False con el motivo en msg.
        ''' </summary>
        Public Function generaTicket(ByVal f As FacturadorBE, ByRef msg As String, ByRef respuesta As String) As Boolean
            Try
                respuesta = ClienteSoap.Llama(url, "generaTicket", "xml", Convert.ToBase64String(IO.File.ReadAllBytes(f.rutaArchivo.Replace("\"c, IO.Path.DirectorySeparatorChar))),
                                              "facturaInmediato", If(f.facturaInmediato, "true", "false"))
                Return True
            Catch ex As Exception
                msg = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
