Imports System.Xml

Namespace UtileriasBuzon
    Namespace XML
        Partial Public Class csUtilsXML
            ''' <summary>
            ''' Desarrollos inmobiliarios: agrega al CFDI timbrado el texto del contrato (archivo
            ''' rutaContrato) como elemento Contrato de su Addenda, fuera de lo sellado.
            ''' </summary>
            Public Shared Sub integraContrato(ByVal id As String, ByVal xml As XmlDocument, ByVal rutaContrato As String)
                Const nsCfdi As String = "http://www.sat.gob.mx/cfd/3"
                Dim addenda As XmlNode = xml.DocumentElement.GetElementsByTagName("Addenda", nsCfdi).Cast(Of XmlNode).FirstOrDefault()
                If addenda Is Nothing Then addenda = xml.DocumentElement.AppendChild(xml.CreateElement("cfdi", "Addenda", nsCfdi))
                Dim contrato As XmlElement = xml.CreateElement("Contrato")
                If id <> "" Then contrato.SetAttribute("Id", id)
                contrato.InnerText = IO.File.ReadAllText(rutaContrato)
                addenda.AppendChild(contrato)
            End Sub
        End Class
    End Namespace
End Namespace
