Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Reading and validation of the CFDI 3.2 and retention layouts.
    ''' </summary>
    Public Class csUtilsNOTACFDI
        Public Shared Function esNotaValidaVersion3_X(ByRef comprobante As version3_2.Comprobante, ByVal ruta As String, ByRef msg As String, ByRef continua As Boolean,
                                                      ByRef addenda As XmlNode, ByVal conexion As String, ByVal regimen As regimenBE, ByRef cadenaOriginal As String,
                                                      ByRef facturador As WSFacturadorService.FacturadorBE, ByRef conceptos As List(Of conceptosBE), ByVal utf8 As Boolean,
                                                      ByRef nomina As Nomina.Nomina, ByRef detallista As Detallista.detallista, ByRef nombreLayoutWeb As String,
                                                      ByRef esPedidoTelnevex As Boolean, ByRef esImpLocal As Boolean, ByRef esIEDU As Boolean, ByRef esNomina As Boolean,
                                                      ByRef esDetallista As Boolean, ByRef esTerceros As Boolean, ByRef esVentaVehiculos As Boolean, ByRef esIne10 As Boolean,
                                                      ByRef esCCE10 As Boolean, ByRef esIne11 As Boolean, ByRef esNomina12 As Boolean, ByRef esCCE11 As Boolean,
                                                      ByVal versionServicio As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Shared Function esNotaValidaRetencion(ByRef ret As Retenciones, ByVal ruta As String, ByRef msg As String, ByRef cadenaOriginal As String,
                                                     ByVal utf8 As Boolean, ByRef folio As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
