Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Xml.Xsl
Imports System.Security.Cryptography.X509Certificates

Namespace UtileriasBuzon.XML
    ''' <summary>Armado y cambios del XML de CFDI 3.2 y retenciones.</summary>
    Partial Public Class csUtilsXML

        ''' <summary>
        ''' Serializa el comprobante 3.2 (prefijo cfdi) sin sellar; fecha se usa si el comprobante no
        ''' trae la suya. Los complementos no los arma el layout: sus banderas llegan en False.
        ''' Nothing si falla (motivo en msg).
        ''' </summary>
        Public Function formaXmlBaseCFDI_Version3_X(ByVal comp As version3_2.Comprobante, ByVal fecha As Date, ByVal implocal As Boolean, ByVal iedu As Boolean,
                                                    ByVal nomina As Boolean, ByVal detallista As Boolean, ByVal terceros As Boolean, ByVal ventav As Boolean,
                                                    ByVal ine As Boolean, ByVal cce As Boolean, ByVal ine11 As Boolean, ByVal nomina12 As Boolean,
                                                    ByVal conAddenda As Boolean, ByVal cce11 As Boolean, ByRef msg As String) As XmlDocument
            Try
                If String.IsNullOrEmpty(comp.fecha) Then comp.fecha = fecha.ToString("yyyy-MM-ddTHH:mm:ss")
                Return serializa(comp, "cfdi", version3_2.Comprobante.Ns, "http://www.sat.gob.mx/cfd/3 http://www.sat.gob.mx/sitio_internet/cfd/3/cfdv32.xsd")
            Catch ex As Exception
                msg = ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>Un objeto del esquema como XmlDocument, con el prefijo y el schemaLocation dados.</summary>
        Friend Shared Function serializa(ByVal objeto As Object, ByVal prefijo As String, ByVal ns As String, ByVal schemaLocation As String) As XmlDocument
            Dim espacios As New XmlSerializerNamespaces
            espacios.Add(prefijo, ns)
            espacios.Add("xsi", XmlSchema.InstanceNamespace)
            Dim doc As New XmlDocument
            Using ms As New MemoryStream
                Using w As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                    Dim serializador As New XmlSerializer(objeto.GetType)
                    serializador.Serialize(w, objeto, espacios)
                End Using
                ms.Position = 0
                doc.Load(ms)
            End Using
            Dim loc As XmlAttribute = doc.CreateAttribute("xsi", "schemaLocation", XmlSchema.InstanceNamespace)
            loc.Value = schemaLocation
            doc.DocumentElement.Attributes.Append(loc)
            Return doc
        End Function

        ''' <summary>Pone (o agrega) un atributo del nodo raíz del comprobante (forma 3.2: "folio", "serie"...).</summary>
        Public Shared Sub actualizaAtributoEnCFDI(ByVal doc As XmlDocument, ByVal atributo As String, ByVal valor As String)
            doc.DocumentElement.SetAttribute(atributo, valor)
        End Sub

        ''' <summary>RFC del emisor de un CFDI 3.2 (rfc) o 3.3 (Rfc), o de una retención (RFCEmisor); "" si no lo trae.</summary>
        Public Shared Function sacaRFCEmi(ByVal xml As XmlDocument) As String
            Dim emisor As XmlElement = xml.DocumentElement.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName = "Emisor")
            If emisor Is Nothing Then Return ""
            For Each nombre As String In {"rfc", "Rfc", "RFCEmisor"}
                If emisor.HasAttribute(nombre) Then Return emisor.GetAttribute(nombre)
            Next
            Return ""
        End Function

        ''' <summary>Cadena original: el XML pasado por la hoja XSLT del SAT.</summary>
        Friend Shared Function cadenaOriginal(ByVal xml As XmlDocument, ByVal rutaXslt As String) As String
            Dim xslt As New XslCompiledTransform
            xslt.Load(csOpenssl.local(rutaXslt))
            Using sw As New StringWriter
                xslt.Transform(xml, Nothing, sw)
                Return sw.ToString
            End Using
        End Function
    End Class

    ''' <summary>Validación de un CFDI 3.2 (o una retención) contra sus esquemas XSD.</summary>
    Partial Public Class csValidaXML

        ''' <summary>
        ''' Valida contra cfdv32.xsd y los esquemas de los complementos que el XML usa. False con
        ''' cada error en msg.
        ''' </summary>
        Public Function IsCFDIXmlValidVersion3_2(ByVal xml As XmlDocument, ByRef msg As String, ByVal xsdCfdi As String, ByVal xsdImp As String, ByVal xsdIedu As String,
                                                 ByVal xsdNomina As String, ByVal xsdDetallista As String, ByVal xsdTerceros As String, ByVal xsdVentaVeh As String,
                                                 ByVal xsdIne As String, ByVal xsdCCE As String, ByVal xsdIne11 As String, ByVal ine11 As Boolean,
                                                 ByVal xsdNomina12 As String, ByVal xsdCCE11 As String) As Boolean
            Return esValido(xml, msg, xsdCfdi, xsdImp, xsdIedu, xsdNomina, xsdDetallista, xsdTerceros, xsdVentaVeh, xsdIne, xsdCCE,
                            If(ine11, xsdIne11, ""), xsdNomina12, xsdCCE11)
        End Function

        ''' <summary>
        ''' Valida con el primer esquema y, de los demás, con los de los espacios de nombres que el
        ''' documento usa. True si no hay errores; si los hay, van en msg.
        ''' </summary>
        Friend Shared Function esValido(ByVal xml As XmlDocument, ByRef msg As String, ByVal xsdPrincipal As String, ByVal ParamArray complementos() As String) As Boolean
            Try
                Dim usados As New HashSet(Of String)(xml.SelectNodes("//*").Cast(Of XmlNode).Select(Function(n) n.NamespaceURI))
                Dim esquemas As New XmlSchemaSet
                esquemas.Add(Nothing, csOpenssl.local(xsdPrincipal))
                For Each xsd As String In complementos
                    If String.IsNullOrEmpty(xsd) OrElse Not File.Exists(csOpenssl.local(xsd)) Then Continue For
                    Dim ns As String
                    Using r As XmlReader = XmlReader.Create(csOpenssl.local(xsd))
                        r.MoveToContent()
                        ns = r.GetAttribute("targetNamespace")
                    End Using
                    If usados.Contains(ns) AndAlso Not esquemas.Contains(ns) Then esquemas.Add(ns, csOpenssl.local(xsd))
                Next
                Dim errores As New List(Of String)
                Dim copia As New XmlDocument
                copia.LoadXml(xml.OuterXml)
                copia.Schemas = esquemas
                copia.Validate(Sub(s, e) errores.Add(e.Message))
                If errores.Count = 0 Then Return True
                msg = String.Join(vbNewLine, errores)
            Catch ex As Exception
                msg = ex.Message
            End Try
            Return False
        End Function
    End Class

End Namespace
