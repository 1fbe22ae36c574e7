Imports System.Xml.Serialization

Namespace UtileriasBuzon.version3_2
    ''' <summary>
    ''' CFDI 3.2 (cfdv32.xsd, http://www.sat.gob.mx/cfd/3, prefijo cfdi): lo llena
    ''' csUtilsNOTACFDI.esNotaValidaVersion3_X desde el layout y lo serializa
    ''' ValidaLayout_GeneraXml.GeneraXML_Version3_X. Los textos en Nothing no se escriben.
    ''' </summary>
    <XmlRoot("Comprobante", [Namespace]:=Comprobante.Ns)>
    Public Class Comprobante
        ''' <summary>
        ''' Ns is the namespace the XmlRoot attribute puts the root Comprobante element in, so
        ''' serialized output starts as a Comprobante element in that namespace.
        ''' </summary>
        Public Const Ns As String = "http://www.sat.gob.mx/cfd/3"
        ''' <summary>
        ''' A new instance already carries version "3.2", so callers never need to set it.
        ''' </summary>
        <XmlAttribute> Public Property version As String = "3.2"
        <XmlAttribute> Public Property serie As String
        <XmlAttribute> Public Property folio As String
        <XmlAttribute> Public Property fecha As String
        ''' <summary>
        ''' sello, noCertificado and certificado start as "" rather than Nothing, so XmlSerializer
        ''' writes them as empty attributes (sello="") until they are filled. Strings left as
        ''' Nothing, such as serie or NumCtaPago, are left out entirely.
        ''' </summary>
        <XmlAttribute> Public Property sello As String = ""
        <XmlAttribute> Public Property formaDePago As String
        <XmlAttribute> Public Property noCertificado As String = ""
        <XmlAttribute> Public Property certificado As String = ""
        <XmlAttribute> Public Property condicionesDePago As String
        ''' <summary>
        ''' Decimal attributes have no Nothing state, so they are always written; an unset subTotal
        ''' comes out as subTotal="0".
        ''' </summary>
        <XmlAttribute> Public Property subTotal As Decimal
        <XmlAttribute> Public Property descuento As Decimal
        ''' <summary>
        ''' XmlSerializer's Specified pattern applies here: descuento is written only while this is
        ''' True. With descuento = 50 and descuentoSpecified False, the attribute is still omitted.
        ''' </summary>
        <XmlIgnore> Public Property descuentoSpecified As Boolean
        <XmlAttribute> Public Property motivoDescuento As String
        <XmlAttribute> Public Property TipoCambio As String
        <XmlAttribute> Public Property Moneda As String
        <XmlAttribute> Public Property total As Decimal
        <XmlAttribute> Public Property tipoDeComprobante As String
        <XmlAttribute> Public Property metodoDePago As String
        <XmlAttribute> Public Property LugarExpedicion As String
        <XmlAttribute> Public Property NumCtaPago As String
        ''' <summary>
        ''' Emisor, Receptor and Impuestos are created with the instance, so their elements are
        ''' always written, even when every attribute is empty.
        ''' </summary>
        Public Property Emisor As New ComprobanteEmisor
        Public Property Receptor As New ComprobanteReceptor
        ''' <summary>
        ''' The list is written as a Conceptos wrapper element holding one Concepto element per
        ''' item; starting empty, it still yields an empty wrapper.
        ''' </summary>
        <XmlArrayItem("Concepto")> Public Property Conceptos As New List(Of ComprobanteConcepto)
        Public Property Impuestos As New ComprobanteImpuestos
    End Class

    Public Class Domicilio
        <XmlAttribute> Public Property calle As String
        <XmlAttribute> Public Property noExterior As String
        <XmlAttribute> Public Property noInterior As String
        <XmlAttribute> Public Property colonia As String
        <XmlAttribute> Public Property localidad As String
        <XmlAttribute> Public Property municipio As String
        <XmlAttribute> Public Property estado As String
        <XmlAttribute> Public Property pais As String
        <XmlAttribute> Public Property codigoPostal As String
    End Class

    Public Class RegimenFiscal
        <XmlAttribute> Public Property Regimen As String
    End Class

    Public Class ComprobanteEmisor
        <XmlAttribute> Public Property rfc As String
        <XmlAttribute> Public Property nombre As String
        ''' <summary>
        ''' DomicilioFiscal stays Nothing unless assigned, and its element is then omitted.
        ''' </summary>
        Public Property DomicilioFiscal As Domicilio
        ''' <summary>
        ''' XmlElement on a list writes each item as its own RegimenFiscal element directly under
        ''' Emisor, with no wrapper; an empty list writes none.
        ''' </summary>
        <XmlElement("RegimenFiscal")> Public Property RegimenFiscal As New List(Of RegimenFiscal)
    End Class

    Public Class ComprobanteReceptor
        <XmlAttribute> Public Property rfc As String
        <XmlAttribute> Public Property nombre As String
        Public Property Domicilio As Domicilio
    End Class

    Public Class ComprobanteConcepto
        <XmlAttribute> Public Property cantidad As Decimal
        <XmlAttribute> Public Property unidad As String
        <XmlAttribute> Public Property noIdentificacion As String
        <XmlAttribute> Public Property descripcion As String
        <XmlAttribute> Public Property valorUnitario As Decimal
        <XmlAttribute> Public Property importe As Decimal
    End Class

    Public Class ComprobanteImpuestos
        <XmlAttribute> Public Property totalImpuestosRetenidos As Decimal
        ''' <summary>
        ''' Uses the same Specified pattern as descuento: each total is written only when its flag
        ''' is True, whatever its value.
        ''' </summary>
        <XmlIgnore> Public Property totalImpuestosRetenidosSpecified As Boolean
        <XmlAttribute> Public Property totalImpuestosTrasladados As Decimal
        <XmlIgnore> Public Property totalImpuestosTrasladadosSpecified As Boolean
        ''' <summary>
        ''' Retenciones and Traslados start as Nothing, so their wrapper elements are left out until
        ''' a list is assigned.
        ''' </summary>
        <XmlArrayItem("Retencion")> Public Property Retenciones As List(Of Retencion)
        <XmlArrayItem("Traslado")> Public Property Traslados As List(Of Traslado)
    End Class

    Public Class Retencion
        <XmlAttribute> Public Property impuesto As String
        <XmlAttribute> Public Property importe As Decimal
    End Class

    Public Class Traslado
        <XmlAttribute> Public Property impuesto As String
        <XmlAttribute> Public Property tasa As Decimal
        <XmlAttribute> Public Property importe As Decimal
    End Class
End Namespace
