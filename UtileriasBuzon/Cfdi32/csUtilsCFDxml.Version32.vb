Imports System.Globalization
Imports System.Xml
Imports UtileriasBuzon.XML

Namespace UtileriasBuzon
    ''' <summary>Guardado de CFDI 3.2 y retenciones (tablas cfdfacturas, conceptos, retenciones) y sus estados.</summary>
    Partial Public Class csUtilsCFDxml

        ''' <summary>
        ''' Guarda el CFDI 3.2 en status P con su cadena original (la dada o la de la XSLT) y su hash
        ''' SHA-1, y sus conceptos. Regresa el IdCFDFacturas nuevo; 0 si falla (motivo en msg).
        ''' </summary>
        Public Function almacenaCFDIenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipo As tipoCFD, ByVal tipoDocto As String, ByVal nombreArchivo As String,
                                         ByVal conexion As String, ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal conceptos As List(Of conceptosBE),
                                         ByVal nombreLayoutWeb As String) As Integer
            Try
                Dim c As XmlElement = xml.DocumentElement
                ' hijo matches by local name only, so these lookups work whatever prefix the
                ' document uses. A missing Emisor or Receptor makes the GetAttribute calls below
                ' throw, and the catch then returns 0. A missing Impuestos only gives zero totals
                ' through dec.
                Dim emisor As XmlElement = hijo(c, "Emisor"), receptor As XmlElement = hijo(c, "Receptor"), impuestos As XmlElement = hijo(c, "Impuestos")
                ' A given cadena original is kept only if it starts with "||". Anything else,
                ' including Nothing or "", is rebuilt from the XML with the XSLT at rutaXslt, so
                ' the Hash column is always the SHA-1 of the text stored in CadenaOriginal.
                If String.IsNullOrEmpty(cadenaOriginal) OrElse Not cadenaOriginal.StartsWith("||") Then cadenaOriginal = csUtilsXML.cadenaOriginal(xml, rutaXslt)
                ' Status is fixed to 'P' in the SQL, and insertaTimbreEnBD later moves it to A.
                ' Folio goes through Val, so "00123" is stored as 123 and "A12" as 0. fecha must
                ' parse with the invariant culture, e.g. "2017-05-01T10:00:00".
                Dim id As Integer = csConexionBD.inserta(conexion,
                    "INSERT INTO cfdfacturas (RfcCont, NombreCont, RfcCli, NombreCli, Serie, Folio, Fecha, TipoDocto, Version, NombreArchivo, motivoDescuento, NumCtaPago, " &
                    "tipoDeComprobante, Moneda, SubTotal, Descuento, TotalImpuestosRetenidos, TotalImpuestosTrasladados, Total, Status, Hash, CadenaOriginal, cantConceptos) " &
                    "VALUES (@rfc, @nombre, @rfcCli, @nombreCli, @serie, @folio, @fecha, @tipoDocto, @version, @archivo, @motivo, @cuenta, @tipoComp, @moneda, @subTotal, " &
                    "@descuento, @retenidos, @trasladados, @total, 'P', @hash, @cadena, @conceptos)",
                    "@rfc", emisor.GetAttribute("rfc"), "@nombre", emisor.GetAttribute("nombre"), "@rfcCli", receptor.GetAttribute("rfc"), "@nombreCli", receptor.GetAttribute("nombre"),
                    "@serie", c.GetAttribute("serie"), "@folio", CLng(Val(c.GetAttribute("folio"))), "@fecha", Date.Parse(c.GetAttribute("fecha"), CultureInfo.InvariantCulture),
                    "@tipoDocto", tipoDocto, "@version", c.GetAttribute("version"), "@archivo", nombreArchivo, "@motivo", c.GetAttribute("motivoDescuento"),
                    "@cuenta", c.GetAttribute("NumCtaPago"), "@tipoComp", c.GetAttribute("tipoDeComprobante"), "@moneda", c.GetAttribute("Moneda"),
                    "@subTotal", dec(c, "subTotal"), "@descuento", dec(c, "descuento"), "@retenidos", dec(impuestos, "totalImpuestosRetenidos"),
                    "@trasladados", dec(impuestos, "totalImpuestosTrasladados"), "@total", dec(c, "total"), "@hash", sha1(cadenaOriginal), "@cadena", cadenaOriginal,
                    "@conceptos", If(conceptos Is Nothing, 0, conceptos.Count))
                ' If(conceptos, ...) makes a Nothing list insert no concept rows, which matches
                ' the cantConceptos of 0 written above. Each row is keyed by the id just returned
                ' for the header.
                For Each cp As conceptosBE In If(conceptos, New List(Of conceptosBE))
                    csConexionBD.ejecuta(conexion, "INSERT INTO conceptos (IdCFDFacturas, Cantidad, Unidad, Descripcion, ValorUnitario, Importe) VALUES (@id, @c, @u, @d, @v, @i)",
                                         "@id", id, "@c", cp.Cantidad, "@u", cp.Unidad, "@d", cp.Descripcion, "@v", cp.ValorUnitario, "@i", cp.Importe)
                Next
                Return id
            Catch ex As Exception
                msg = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>Guarda la retención en status P con su serie y folio; regresa el IdRetenciones nuevo, 0 si falla.</summary>
        Public Function almacenaRetencionenBD(ByVal xml As XmlDocument, ByRef msg As String, ByVal tipoDocto As String, ByVal nombreArchivo As String, ByVal conexion As String,
                                              ByVal cadenaOriginal As String, ByVal rutaXslt As String, ByVal serie As String, ByVal folio As Long) As Integer
            Try
                Dim r As XmlElement = xml.DocumentElement
                ' Receptor/Nacional is tried first, then Receptor/Extranjero. hijo returns Nothing
                ' for a Nothing parent, so a missing Receptor leaves receptor as Nothing here
                ' instead of throwing.
                Dim emisor As XmlElement = hijo(r, "Emisor"), receptor As XmlElement = hijo(hijo(r, "Receptor"), "Nacional"), totales As XmlElement = hijo(r, "Totales")
                If receptor Is Nothing Then receptor = hijo(hijo(r, "Receptor"), "Extranjero")
                If String.IsNullOrEmpty(cadenaOriginal) OrElse Not cadenaOriginal.StartsWith("||") Then cadenaOriginal = csUtilsXML.cadenaOriginal(xml, rutaXslt)
                ' Serie comes from the caller, as in datos of csUtilsCFD, while the Folio column
                ' is filled from FolioInt. FechaExp is read as a DateTimeOffset and its DateTime
                ' keeps the clock time without the offset: "2017-05-01T10:00:00-06:00" is stored
                ' as 10:00.
                Return csConexionBD.inserta(conexion,
                    "INSERT INTO retenciones (RFCEmisor, NomEmisor, RfcReceptor, NomReceptor, Serie, Folio, Fecha, TipoDocto, Version, NombreArchivo, MontoTotOperacion, " &
                    "MontoTotRet, CadenaOriginal, Status) VALUES (@rfc, @nombre, @rfcRec, @nomRec, @serie, @folio, @fecha, @tipo, @version, @archivo, @operacion, @retenido, @cadena, 'P')",
                    "@rfc", emisor.GetAttribute("RFCEmisor"), "@nombre", emisor.GetAttribute("NomDenRazSocE"), "@rfcRec", receptor.GetAttribute("RFCRecep"),
                    "@nomRec", receptor.GetAttribute("NomDenRazSocR"), "@serie", serie, "@folio", r.GetAttribute("FolioInt"),
                    "@fecha", DateTimeOffset.Parse(r.GetAttribute("FechaExp"), CultureInfo.InvariantCulture).DateTime, "@tipo", tipoDocto, "@version", r.GetAttribute("Version"),
                    "@archivo", nombreArchivo, "@operacion", dec(totales, "montoTotOperacion"), "@retenido", dec(totales, "montoTotRet"), "@cadena", cadenaOriginal)
            Catch ex As Exception
                msg = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns the first child element with that local name, ignoring namespace and prefix. It
        ''' returns Nothing when the parent is Nothing or has no such child, so calls can be nested.
        ''' </summary>
        Friend Shared Function hijo(ByVal e As XmlElement, ByVal nombre As String) As XmlElement
            If e Is Nothing Then Return Nothing
            Return e.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(x) x.LocalName = nombre)
        End Function

        ''' <summary>
        ''' A missing element or an empty attribute reads as 0, so optional amounts store 0. Other
        ''' text is parsed with the invariant culture: "1234.50" works, and malformed text throws
        ''' into the caller's catch.
        ''' </summary>
        Private Shared Function dec(ByVal e As XmlElement, ByVal atributo As String) As Decimal
            If e Is Nothing OrElse e.GetAttribute(atributo) = "" Then Return 0D
            Return Decimal.Parse(e.GetAttribute(atributo), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>SHA-1 de la cadena en UTF-8, en hexadecimal minúsculo (el hash con que se recupera un timbre, código 307).</summary>
        Friend Shared Function sha1(ByVal texto As String) As String
            ' The 20-byte digest of the UTF-8 bytes turns into 40 lowercase hex digits once
            ' BitConverter's dashes are removed, e.g. "A1-B2-…" becomes "a1b2…".
            Using h As New Security.Cryptography.SHA1Managed
                Return BitConverter.ToString(h.ComputeHash(Text.Encoding.UTF8.GetBytes(texto))).Replace("-", "").ToLower
            End Using
        End Function
    End Class
End Namespace
