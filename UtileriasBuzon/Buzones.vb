Imports System.IO

Namespace UtileriasBuzon
    ''' <summary>
    ''' Where the documents of the Entrada mailbox go and what their files are called. The folder is
    ''' Entrada[\RFC[\Serie]][\MMyyyy]\[subfolder of the document type] with XML, TXT, PDF and
    ''' CANCELADO inside, as the service builds it for CFDI 3.2; cancellation files go to
    ''' Entrada[\RFC][\MMyyyy]\CANCELACIONES with TXT_CANC, TXT_CANC_VR, TXT_RESP_IDPETCANC and
    ''' PDF_AC_SOL inside. Every folder is created when missing.
    ''' </summary>
    Public Class Buzones
        ''' <summary>
        ''' The folder of a document. Without a date (Nothing) the month is the current one.
        ''' </summary>
        Public Shared Function getRutaCompletaSubFolderEntrada(ByVal tipo As Layout3_3.enTipoDocumento, ByVal rfc As String, ByVal serie As String, ByVal config As configBE,
                                                               ByVal muestraPorMes As Boolean, ByVal fechaEmision As Date, ByVal esCancelacion As Boolean) As String
            Dim ruta As String = config.bznEntrada
            If config.CrearCarpetaRfc Then
                ruta = Path.Combine(ruta, rfc)
            ElseIf config.CrearCarpetaSerie Then
                ruta = Path.Combine(ruta, rfc, serie)
            End If
            If muestraPorMes Then
                ruta = Path.Combine(ruta, If(fechaEmision = Nothing, Date.Now, fechaEmision).ToString("MMyyyy"))
            End If
            Dim subFolders As String()
            If esCancelacion Then
                ruta = Path.Combine(ruta, "CANCELACIONES")
                subFolders = {"TXT_CANC", "TXT_CANC_VR", "TXT_RESP_IDPETCANC", "PDF_AC_SOL"}
            Else
                Dim subTipo As String = subFolderTipoDocto(csComprobanteInformacionAdicional.convertEnumToStringTipoDocto(tipo), config)
                If subTipo <> "" Then ruta = Path.Combine(ruta, subTipo)
                subFolders = {"XML", "TXT", "PDF", "CANCELADO"}
            End If
            For Each subFolder As String In subFolders
                Directory.CreateDirectory(Path.Combine(ruta, subFolder))
            Next
            Return ruta
        End Function

        ''' <summary>
        ''' The file name (no extension) of a CFDI: &lt;RFC&gt;_CFDi_&lt;Serie&gt;_&lt;Folio&gt;_&lt;yyyyMMdd&gt; when the RFC
        ''' asks for response files, else &lt;layout&gt;-&lt;RFC&gt;_&lt;Serie&gt;&lt;Folio&gt;_&lt;yyyyMMdd&gt;_&lt;document type&gt;,
        ''' with the date of the CFDI.
        ''' </summary>
        Public Shared Function formaNombreCFDI(ByVal serie As String, ByVal folio As String, ByVal fechaEmision As Date, ByVal rfcEmisor As String,
                                               ByVal info As csComprobanteInformacionAdicional, ByVal nombreLayout As String, ByVal creaTxtResp As Boolean) As String
            If creaTxtResp Then
                Return String.Format("{0}_CFDi_{1}_{2}_{3:yyyyMMdd}", rfcEmisor, serie, folio, fechaEmision)
            End If
            Return String.Format("{0}-{1}_{2}{3}_{4:yyyyMMdd}_{5}", Path.GetFileNameWithoutExtension(nombreLayout).Trim(), rfcEmisor, serie, folio, fechaEmision,
                                 info.getStringTipoDocto)
        End Function

        Public Shared Function formaNombreCFDI(ByVal comp As SAT2017.Version3_3.Comprobante, ByVal info As csComprobanteInformacionAdicional, ByVal rutaLayout As String,
                                               ByVal creaTxtResp As Boolean) As String
            Return formaNombreCFDI(comp.Serie, comp.Folio, comp.Fecha, comp.Emisor.Rfc, info, rutaLayout, creaTxtResp)
        End Function

        ''' <summary>The configured subfolder of a document type, as the service's rutaTipoDocto has it.</summary>
        Private Shared Function subFolderTipoDocto(ByVal codigo As String, ByVal config As configBE) As String
            Select Case codigo
                Case "FA" : Return config.subFacturas.Trim()
                Case "CR", "ND" : Return config.subNotaCred.Trim()
                Case "CA" : Return config.subNotaCargo.Trim()
                Case "RH" : Return config.subRecHonorar.Trim()
                Case "CP" : Return config.subCartaPorte.Trim()
                Case "RA" : Return config.subRecArrend.Trim()
                Case "RN" : Return config.subRecNomina.Trim()
                Case "RE" : Return config.subRetencion.Trim()
                Case Else : Return ""
            End Select
        End Function
    End Class
End Namespace
