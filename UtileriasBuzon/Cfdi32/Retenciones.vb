Imports System.Xml.Serialization

Namespace UtileriasBuzon
    ''' <summary>
    ''' Comprobante de retenciones e información de pagos 1.0 (retencionpagov1.xsd, prefijo
    ''' retenciones): lo llena csUtilsNOTACFDI.esNotaValidaRetencion y lo serializa
    ''' ValidaLayout_GeneraXml.GeneraXML_Retencion.
    ''' </summary>
    <XmlRoot("Retenciones", [Namespace]:=Retenciones.Ns)>
    Public Class Retenciones
        ''' <summary>
        ''' Used by XmlRoot here and by GeneraXML_Retencion, which serializes with the retenciones
        ''' prefix for this namespace.
        ''' </summary>
        Public Const Ns As String = "http://www.sat.gob.mx/esquemas/retencionpago/1"
        <XmlAttribute> Public Property Version As String = "1.0"
        <XmlAttribute> Public Property FolioInt As String
        ''' <summary>
        ''' Sello, NumCert and Cert start as empty strings, so the attributes are always written;
        ''' GeneraXML_Retencion fills NumCert and Cert before serializing, and sellaXml overwrites
        ''' Sello on the document after the cadena original is taken.
        ''' </summary>
        <XmlAttribute> Public Property Sello As String = ""
        <XmlAttribute> Public Property NumCert As String = ""
        <XmlAttribute> Public Property Cert As String = ""
        ''' <summary>
        ''' When left empty, GeneraXML_Retencion sets it to the current time with its UTC offset.
        ''' </summary>
        <XmlAttribute> Public Property FechaExp As String
        <XmlAttribute> Public Property CveRetenc As String
        <XmlAttribute> Public Property DescRetenc As String
        ''' <summary>
        ''' Emisor, Receptor, Periodo and Totales are created with the object, so their elements are
        ''' written even when not filled.
        ''' </summary>
        Public Property Emisor As New RetencionesEmisor
        Public Property Receptor As New RetencionesReceptor
        Public Property Periodo As New RetencionesPeriodo
        Public Property Totales As New RetencionesTotales
    End Class

    Public Class RetencionesEmisor
        <XmlAttribute> Public Property RFCEmisor As String
        <XmlAttribute> Public Property NomDenRazSocE As String
        <XmlAttribute> Public Property CURPE As String
    End Class

    Public Class RetencionesReceptor
        ''' <summary>"Nacional" o "Extranjero".</summary>
        <XmlAttribute> Public Property Nacionalidad As String
        ''' <summary>
        ''' Either child may be set; each one left as Nothing is omitted from the XML.
        ''' </summary>
        Public Property Nacional As RetencionesReceptorNacional
        Public Property Extranjero As RetencionesReceptorExtranjero
    End Class

    Public Class RetencionesReceptorNacional
        <XmlAttribute> Public Property RFCRecep As String
        <XmlAttribute> Public Property NomDenRazSocR As String
        <XmlAttribute> Public Property CURPR As String
    End Class

    Public Class RetencionesReceptorExtranjero
        <XmlAttribute> Public Property NumRegIdTrib As String
        <XmlAttribute> Public Property NomDenRazSocR As String
    End Class

    Public Class RetencionesPeriodo
        ''' <summary>
        ''' Integers with no Specified flag, so they are always written, as 0 when not set.
        ''' </summary>
        <XmlAttribute> Public Property MesIni As Integer
        <XmlAttribute> Public Property MesFin As Integer
        <XmlAttribute> Public Property Ejerc As Integer
    End Class

    Public Class RetencionesTotales
        <XmlAttribute> Public Property montoTotOperacion As Decimal
        <XmlAttribute> Public Property montoTotGrav As Decimal
        <XmlAttribute> Public Property montoTotExent As Decimal
        <XmlAttribute> Public Property montoTotRet As Decimal
        ''' <summary>
        ''' XmlElement on the list writes one ImpRetenidos element per item directly inside Totales,
        ''' with no wrapper; an empty list writes none.
        ''' </summary>
        <XmlElement("ImpRetenidos")> Public Property ImpRetenidos As New List(Of RetencionesImpRetenidos)
    End Class

    Public Class RetencionesImpRetenidos
        <XmlAttribute> Public Property BaseRet As Decimal
        ''' <summary>
        ''' BaseRet is written only when BaseRetSpecified is True.
        ''' </summary>
        <XmlIgnore> Public Property BaseRetSpecified As Boolean
        ''' <summary>01 ISR, 02 IVA, 03 IEPS.</summary>
        <XmlAttribute> Public Property Impuesto As String
        <XmlAttribute> Public Property montoRet As Decimal
        <XmlAttribute> Public Property TipoPagoRet As String
    End Class
End Namespace
