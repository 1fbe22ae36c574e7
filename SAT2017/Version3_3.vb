Imports System.Xml.Serialization

' Clases del CFDI 3.3 (Anexo 20 del SAT, cfdv33.xsd) que se serializan con XmlSerializer al XML del
' comprobante. Solo los nodos que genera el conector; una cadena en Nothing es un atributo ausente.
Namespace SAT2017.Version3_3

    ''' <summary>
    ''' XmlSerializer writes the member name as the attribute text, so T becomes
    ''' TipoDeComprobante="T"; an unset TipoDeComprobante serializes as I, the member with value 0.
    ''' </summary>
    Public Enum c_TipoDeComprobante
        I
        E
        T
        N
        P
    End Enum

    ''' <summary>
    ''' Only the root names the cfdi namespace; nested classes take it from the default namespace
    ''' given to the serializer in ToXmlDocument, and attributes stay unprefixed.
    ''' </summary>
    <XmlRoot("Comprobante", [Namespace]:=Comprobante.NamespaceCfdi)>
    Public Class Comprobante
        Public Const NamespaceCfdi As String = "http://www.sat.gob.mx/cfd/3"
        Public Const UbicacionEsquema As String = "http://www.sat.gob.mx/cfd/3 http://www.sat.gob.mx/sitio_internet/cfd/3/cfdv33.xsd"

        ''' <summary>
        ''' Defaults to the namespace, a space and the schema location; Nothing drops the attribute.
        ''' </summary>
        <XmlAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>
        Public Property schemaLocation As String = UbicacionEsquema
        <XmlAttribute> Public Property Version As String = "3.3"
        <XmlAttribute> Public Property Serie As String
        <XmlAttribute> Public Property Folio As String
        ''' <summary>Fecha de emisión (hora local, sin zona ni fracciones de segundo).</summary>
        <XmlIgnore> Public Property Fecha As Date
        ''' <summary>
        ''' Fecha reaches the XML only through this text: the format drops fractions of a second and
        ''' any zone, and the setter parses with the invariant culture when XML is read back.
        ''' </summary>
        <XmlAttribute("Fecha")> Public Property FechaTexto As String
            Get
                Return Fecha.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                Fecha = Date.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property
        <XmlAttribute> Public Property Sello As String
        <XmlAttribute> Public Property FormaPago As String
        <XmlAttribute> Public Property NoCertificado As String
        <XmlAttribute> Public Property Certificado As String
        <XmlAttribute> Public Property CondicionesDePago As String
        ''' <summary>
        ''' SubTotal and Total have no Specified flag, so they are always written, as 0 when unset;
        ''' the text keeps the Decimal's scale, so 10.5D is written 10.5 and 10.50D as 10.50.
        ''' </summary>
        <XmlAttribute> Public Property SubTotal As Decimal
        ''' <summary>
        ''' Written only when DescuentoSpecified is True, even if Descuento is not zero; TipoCambio
        ''' follows the same rule with TipoCambioSpecified.
        ''' </summary>
        <XmlAttribute> Public Property Descuento As Decimal
        <XmlIgnore> Public Property DescuentoSpecified As Boolean
        <XmlAttribute> Public Property Moneda As String
        <XmlAttribute> Public Property TipoCambio As Decimal
        <XmlIgnore> Public Property TipoCambioSpecified As Boolean
        <XmlAttribute> Public Property Total As Decimal
        <XmlAttribute> Public Property TipoDeComprobante As c_TipoDeComprobante
        <XmlAttribute> Public Property MetodoPago As String
        <XmlAttribute> Public Property LugarExpedicion As String
        <XmlAttribute> Public Property Confirmacion As String

        ''' <summary>
        ''' Emisor, Receptor or Impuestos left as Nothing is left out of the XML.
        ''' </summary>
        Public Property Emisor As ComprobanteEmisor
        Public Property Receptor As ComprobanteReceptor
        ''' <summary>
        ''' An empty list still writes an empty cfdi:Conceptos element; each item becomes a
        ''' cfdi:Concepto child.
        ''' </summary>
        <XmlArrayItem("Concepto")> Public Property Conceptos As List(Of ComprobanteConcepto) = New List(Of ComprobanteConcepto)
        Public Property Impuestos As ComprobanteImpuestos

        ''' <summary>El XML del comprobante con el prefijo cfdi.</summary>
        Public Function ToXmlDocument() As Xml.XmlDocument
            ' Without these mappings the serializer declares its own xsi and xsd namespaces and
            ' chooses the prefix for cfdi elements itself.
            Dim ns As New XmlSerializerNamespaces
            ns.Add("cfdi", NamespaceCfdi)
            ns.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
            Dim texto As New IO.StringWriter
            Call New XmlSerializer(GetType(Comprobante), NamespaceCfdi).Serialize(texto, Me, ns)
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(texto.ToString())
            ' The StringWriter made the serializer declare utf-16; it is swapped for a UTF-8
            ' declaration so a saved document declares UTF-8.
            If doc.FirstChild.NodeType = Xml.XmlNodeType.XmlDeclaration Then doc.RemoveChild(doc.FirstChild)
            doc.InsertBefore(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing), doc.DocumentElement)
            Return doc
        End Function
    End Class

    Public Class ComprobanteEmisor
        <XmlAttribute> Public Property Rfc As String
        <XmlAttribute> Public Property Nombre As String
        <XmlAttribute> Public Property RegimenFiscal As String
    End Class

    Public Class ComprobanteReceptor
        <XmlAttribute> Public Property Rfc As String
        <XmlAttribute> Public Property Nombre As String
        <XmlAttribute> Public Property ResidenciaFiscal As String
        <XmlAttribute> Public Property NumRegIdTrib As String
        <XmlAttribute> Public Property UsoCFDI As String
    End Class

    Public Class ComprobanteConcepto
        <XmlAttribute> Public Property ClaveProdServ As String
        <XmlAttribute> Public Property NoIdentificacion As String
        <XmlAttribute> Public Property Cantidad As Decimal
        <XmlAttribute> Public Property ClaveUnidad As String
        <XmlAttribute> Public Property Unidad As String
        <XmlAttribute> Public Property Descripcion As String
        <XmlAttribute> Public Property ValorUnitario As Decimal
        <XmlAttribute> Public Property Importe As Decimal
        ''' <summary>
        ''' Written only when DescuentoSpecified is True; Impuestos left as Nothing omits the
        ''' concept's tax element.
        ''' </summary>
        <XmlAttribute> Public Property Descuento As Decimal
        <XmlIgnore> Public Property DescuentoSpecified As Boolean
        Public Property Impuestos As ComprobanteConceptoImpuestos
    End Class

    Public Class ComprobanteConceptoImpuestos
        ''' <summary>
        ''' A list left as Nothing omits its wrapper, while an empty list writes an empty one;
        ''' elements follow declaration order, so Traslados come before Retenciones here.
        ''' </summary>
        <XmlArrayItem("Traslado")> Public Property Traslados As List(Of Impuesto)
        <XmlArrayItem("Retencion")> Public Property Retenciones As List(Of Impuesto)
    End Class

    ''' <summary>Traslado o retención, de un concepto (con Base) o del comprobante (sin Base).</summary>
    Public Class Impuesto
        ''' <summary>
        ''' Base, TasaOCuota and Importe appear only when their Specified flag is True, so a
        ''' comprobante-level tax leaves BaseSpecified False.
        ''' </summary>
        <XmlAttribute> Public Property Base As Decimal
        <XmlIgnore> Public Property BaseSpecified As Boolean
        ''' <summary>
        ''' Written as the Impuesto attribute.
        ''' </summary>
        <XmlAttribute("Impuesto")> Public Property Clave As String
        <XmlAttribute> Public Property TipoFactor As String
        <XmlAttribute> Public Property TasaOCuota As Decimal
        <XmlIgnore> Public Property TasaOCuotaSpecified As Boolean
        <XmlAttribute> Public Property Importe As Decimal
        <XmlIgnore> Public Property ImporteSpecified As Boolean
    End Class

    Public Class ComprobanteImpuestos
        ''' <summary>
        ''' Each total is written only when its Specified flag is True.
        ''' </summary>
        <XmlAttribute> Public Property TotalImpuestosRetenidos As Decimal
        <XmlIgnore> Public Property TotalImpuestosRetenidosSpecified As Boolean
        <XmlAttribute> Public Property TotalImpuestosTrasladados As Decimal
        <XmlIgnore> Public Property TotalImpuestosTrasladadosSpecified As Boolean
        ''' <summary>
        ''' Declared before Traslados, the reverse of the concept level, so Retenciones is written
        ''' first here.
        ''' </summary>
        <XmlArrayItem("Retencion")> Public Property Retenciones As List(Of Impuesto)
        <XmlArrayItem("Traslado")> Public Property Traslados As List(Of Impuesto)
    End Class

End Namespace
