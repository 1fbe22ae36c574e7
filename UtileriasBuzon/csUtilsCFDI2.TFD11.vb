Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>Timbre Fiscal Digital 1.1 del CFDI 3.3: validación y registro en la base.</summary>
    Partial Public Class csUtilsCFDI2

        ''' <summary>El nodo tfd:TimbreFiscalDigital (su XML) es válido contra el esquema del TFD 1.1.</summary>
        Public Function IsTimbreValido_11(ByVal timbre As String, ByVal rutaXsd As String) As Boolean
            ' Any parse error or schema error returns False. An empty result from validaEsquema
            ' counts as valid.
            Try
                Dim doc As New XmlDocument
                ' The string must hold the TimbreFiscalDigital element alone, because it becomes
                ' the document root checked against the schema.
                doc.LoadXml(timbre)
                Return SAT2017.UtilsXml.validaEsquema(doc, rutaXsd) = ""
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Guarda el TFD 1.1 del comprobante idCFDI en la tabla timbre.</summary>
        Public Function insertaTimbre11EnBD(ByVal timbre As String, ByRef msg As String, ByVal idCFDI As Integer,
                                            ByVal xml As XmlDocument, ByVal conexion As String) As Boolean
            Try
                Dim doc As New XmlDocument
                doc.LoadXml(timbre)
                ' GetAttribute returns "" for a missing attribute, so absent fields are stored as
                ' empty strings.
                Dim tfd As XmlElement = doc.DocumentElement
                ' FechaTimbrado is parsed before the insert runs. An unparseable date throws,
                ' nothing is inserted, and msg explains why.
                csConexionBD.ejecuta(conexion,
                    "INSERT INTO timbre (IdCFDFacturas, UUID, Version, FechaTimbrado, SelloCFD, NoCertificadoSAT, SelloSAT, RfcProvCertif, Leyenda, Timbre) " &
                    "VALUES (@id, @uuid, @version, @fecha, @selloCfd, @noCert, @selloSat, @rfcProv, @leyenda, @timbre)",
                    "@id", idCFDI, "@uuid", tfd.GetAttribute("UUID"), "@version", tfd.GetAttribute("Version"),
                    "@fecha", Date.Parse(tfd.GetAttribute("FechaTimbrado"), Globalization.CultureInfo.InvariantCulture),
                    "@selloCfd", tfd.GetAttribute("SelloCFD"), "@noCert", tfd.GetAttribute("NoCertificadoSAT"), "@selloSat", tfd.GetAttribute("SelloSAT"),
                    "@rfcProv", tfd.GetAttribute("RfcProvCertif"), "@leyenda", tfd.GetAttribute("Leyenda"), "@timbre", timbre)
                Return True
            Catch ex As Exception
                ' msg is overwritten here, not appended to.
                msg = ex.Message
                Return False
            End Try
        End Function

    End Class
End Namespace
