Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Stamp (TimbreFiscalDigital) handling: checks, storage and joining the stamp to the CFDI.
    ''' </summary>
    Partial Public Class csUtilsCFDI2
        Public Function IsTimbreValido(ByVal tfdXml As String, ByVal xsd As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function validaCorrespondenciaSellosBD_XML_Timbre(ByVal tfdXml As String, ByVal xml As XmlDocument) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function insertaTimbreEnBD(ByVal tfdXml As String, ByRef msg As String, ByVal id As Integer, ByVal xml As XmlDocument, ByVal conexion As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function insertaTimbreEnBDRet(ByVal tfdXml As String, ByRef msg As String, ByVal id As Integer, ByVal xml As XmlDocument, ByVal conexion As String) As Boolean
            Throw New NotImplementedException("issue 8")
        End Function

        Public Sub integraAddenda(ByRef msg As String, ByRef xml As XmlDocument, ByVal addendaXml As String)
            Throw New NotImplementedException("issue 8")
        End Sub

        Public Function integraTimbre(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal addenda As String,
                                      ByVal conexion As String, ByVal flag As Boolean) As XmlDocument
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function integraTimbre11(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal conexion As String,
                                        ByVal flag As Boolean) As XmlDocument
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function integraTimbreRet(ByVal timbre As String, ByVal rutaEntrada As String, ByVal id As String, ByRef msg As String, ByVal addenda As String,
                                         ByVal conexion As String, ByVal flag As Boolean) As XmlDocument
            Throw New NotImplementedException("issue 8")
        End Function

        Public Function pedirTimbrado(ByVal guid As String, ByRef msg As String, ByVal url As String) As String
            Throw New NotImplementedException("issue 8")
        End Function
    End Class
End Namespace
