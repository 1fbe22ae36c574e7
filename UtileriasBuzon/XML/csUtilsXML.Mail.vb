Imports System.Xml

Namespace UtileriasBuzon.XML
    ''' <summary>Utilerías de XML de comprobantes: lo que usa el correo de 001 (Mail).</summary>
    Partial Public Class csUtilsXML
        ''' <summary>Versión del comprobante: el atributo version (CFDI 3.3) o Version (CFD/CFDI 3.2) de su raíz.</summary>
        Public Shared Function sacaVersion(ByVal documento As XmlDocument) As String
            Dim raiz As XmlElement = documento.DocumentElement
            If raiz Is Nothing Then Return ""
            Return If(raiz.GetAttribute("Version") <> "", raiz.GetAttribute("Version"), raiz.GetAttribute("version"))
        End Function
    End Class
End Namespace
