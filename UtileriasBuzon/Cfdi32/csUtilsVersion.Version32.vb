Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>Datos del XML de un CFDI 3.2 o de una retención para buscar su status y su logo (PDF).</summary>
    Partial Public Class csUtilsVersion

        ''' <summary>
        ''' version, rfc del emisor, serie y folio del comprobante; noAprobacion lleva el folio (CFDI no
        ''' tiene número de aprobación) y anoAprobacion su fecha, con la que se busca el status.
        ''' </summary>
        Public Sub sacaDatosPDF(ByVal xml As XmlDocument, ByRef version As String, ByRef rfc As String, ByRef serie As String, ByRef noAprobacion As String,
                                ByRef anoAprobacion As String, ByRef folio As String)
            Dim c As XmlElement = xml.DocumentElement
            version = c.GetAttribute("version")
            rfc = Global.UtileriasBuzon.XML.csUtilsXML.sacaRFCEmi(xml)
            serie = c.GetAttribute("serie")
            folio = c.GetAttribute("folio")
            noAprobacion = If(c.HasAttribute("noAprobacion"), c.GetAttribute("noAprobacion"), folio)
            anoAprobacion = c.GetAttribute("fecha")
        End Sub

        ''' <summary>Fecha de expedición, folio interno y RFC del emisor de una retención.</summary>
        Public Sub sacaDatosPDFRet(ByVal xml As XmlDocument, ByRef fecha As String, ByRef folio As String, ByRef rfc As String)
            Dim r As XmlElement = xml.DocumentElement
            fecha = r.GetAttribute("FechaExp")
            folio = r.GetAttribute("FolioInt")
            rfc = Global.UtileriasBuzon.XML.csUtilsXML.sacaRFCEmi(xml)
        End Sub
    End Class
End Namespace
