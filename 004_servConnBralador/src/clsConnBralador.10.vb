Imports System.Xml
Imports UtileriasBuzon

''' <summary>
''' The sends to the stamping services after a CFDI 3.2 or a retention was stored, and the payroll XML
''' dropped in Pendientes.
''' </summary>
Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

    Private Sub enviaAWSBralador(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal idCFDI As Integer,
                                 ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal tipoDocto As String, ByVal equipo As equipoBE)
        Throw New NotImplementedException("issue 8")
    End Sub

    Private Sub enviaAWSBraladorRetencion(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal idCFDI As Integer,
                                          ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal tipoDocto As String, ByVal equipo As equipoBE)
        Throw New NotImplementedException("issue 8")
    End Sub

    Private Sub enviaAWSEdicom(ByVal rfc As rfcBE, ByVal rutaSalida As String, ByVal nombreCFDI As String, ByVal rutaLayout As String, ByVal idCFDI As Integer,
                               ByVal addenda As XmlNode, ByVal serie As String, ByVal folio As Long, ByVal cadenaOriginal As String, ByVal xml As XmlDocument,
                               ByVal tipoDocto As String)
        Throw New NotImplementedException("issue 8")
    End Sub

    Private Sub procesaLayoutLocal_CFDI_XML_NOMINA(ByVal rutaXml As String, ByVal version As String)
        Throw New NotImplementedException("issue 8")
    End Sub
End Class
