Imports System.Data.Odbc
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>Reglas de los atributos y nombres de archivo de CFDI 3.2 y retenciones.</summary>
    Partial Public Class csUtilsCFD

        ''' <summary>
        ''' &lt;RFC&gt;_&lt;Serie&gt;&lt;Folio&gt;_&lt;yyyyMMdd&gt;_&lt;TipoDocto&gt;: el tipo de documento (y, en una
        ''' retención, la serie) del registro 01 del layout; lo demás del XML.
        ''' </summary>
        Public Shared Function formaNombreCFDI(ByVal rutaLayout As String, ByVal xml As XmlDocument) As String
            Dim tipo As String = "", serieLayout As String = ""
            Dim primera As String() = File.ReadLines(rutaLayout).First.Split("|"c)
            If primera.Length > 1 Then tipo = primera(1).Trim.ToUpper
            If primera.Length > 4 Then serieLayout = primera(4).Trim
            Dim d As datosXml = datos(xml, serieLayout)
            Return d.rfc & "_" & d.serie & d.folio & "_" & d.fecha & "_" & tipo
        End Function

        ''' <summary>&lt;RFC&gt;_CFDi_&lt;Serie&gt;_&lt;Folio&gt;_&lt;yyyyMMdd&gt; de un CFDI 3.2 o una retención.</summary>
        Public Shared Function formaNombreEnvio(ByVal xml As XmlDocument) As String
            Dim d As datosXml = datos(xml, "")
            Return d.rfc & "_CFDi_" & d.serie & "_" & d.folio & "_" & d.fecha
        End Function

        Private Structure datosXml
            Dim rfc, serie, folio, fecha As String
        End Structure

        Private Shared Function datos(ByVal xml As XmlDocument, ByVal serieRetencion As String) As datosXml
            Dim raiz As XmlElement = xml.DocumentElement
            Dim d As New datosXml With {.rfc = Global.UtileriasBuzon.XML.csUtilsXML.sacaRFCEmi(xml)}
            If raiz.LocalName = "Retenciones" Then
                d.serie = serieRetencion
                d.folio = raiz.GetAttribute("FolioInt")
                d.fecha = raiz.GetAttribute("FechaExp")
            Else
                d.serie = raiz.GetAttribute("serie")
                d.folio = raiz.GetAttribute("folio")
                d.fecha = raiz.GetAttribute("fecha")
            End If
            d.fecha = If(d.fecha.Length >= 10, d.fecha.Substring(0, 10).Replace("-", ""), "")
            Return d
        End Function
    End Class

    ''' <summary>Bases de datos de historial (Access, por ODBC) que se revisan contra duplicados.</summary>
    Partial Public Class ConsultasOdbc
        ''' <summary>True si la base de historial ya tiene el comprobante de ese RFC, serie y folio.</summary>
        Public Function esCFDRegistrado(ByVal tipo As csUtilsCFDxml.tipoCFD, ByVal rfc As String, ByVal serie As String, ByVal folio As Long, ByVal conexionOdbc As String) As Boolean
            Using cn As New OdbcConnection(conexionOdbc)
                cn.Open()
                Using cmd As New OdbcCommand("SELECT COUNT(*) FROM cfdfacturas WHERE RfcCont = ? AND Serie = ? AND Folio = ?", cn)
                    cmd.Parameters.AddWithValue("@rfc", rfc)
                    cmd.Parameters.AddWithValue("@serie", serie)
                    cmd.Parameters.AddWithValue("@folio", folio)
                    Return CInt(cmd.ExecuteScalar()) > 0
                End Using
            End Using
        End Function
    End Class
End Namespace
