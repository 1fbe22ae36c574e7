Imports UtileriasBuzon
Imports System.IO
Imports System.Text
Imports System.Xml
Imports SAT2017

''' <summary>
''' Shared helpers that write the plain-text response file for a processed document and copy its
''' XML, PDF and response files into folders named by attributes in the document's addenda.
''' </summary>
Public Class csUtilsArchivoRespuesta

#Region "ArchivoRespuesta"
    ''' <summary>
    ''' The response file is always written into RutaTxtRespLocal, and each non-empty folder
    ''' argument is created first. An existing file is only logged and then overwritten, because the
    ''' writer is opened with append set to False. Any exception is logged and swallowed, so callers
    ''' never learn that the file was not written. For example, Serie "A" and Folio "15" give
    ''' "C_A_15_R.txt" for a cancellation and "A_15_R.txt" otherwise.
    ''' </summary>
    Public Shared Sub CreaArchivoRespuesta(ByVal Resultado As resultadoBE, ByVal rutaTxtRespEspecEnAddenda As String, ByVal RutaTxtRespLocal As String, ByVal Cancelacion As Boolean)
        Dim rutaNombrearchivo As String
        Dim objstream As Stream = Nothing
        ' Passing False makes the writer emit no byte order mark, so the first line of the file
        ' starts directly with its text.
        Dim Enc As New UTF8Encoding(False)
        Try
            If rutaTxtRespEspecEnAddenda <> "" Then
                If Not Directory.Exists(rutaTxtRespEspecEnAddenda) Then
                    Directory.CreateDirectory(rutaTxtRespEspecEnAddenda)
                End If
            End If
            If RutaTxtRespLocal <> "" Then
                If Not Directory.Exists(RutaTxtRespLocal) Then
                    Directory.CreateDirectory(RutaTxtRespLocal)
                End If
            End If
            If Cancelacion Then
                ' The cancellation layout is UUID, Serie and Folio, preceded by "ERROR" and the
                ' message when Des_Error is non-empty. This file is never copied to the addenda
                ' folder.
                rutaNombrearchivo = Path.Combine(RutaTxtRespLocal, String.Format("C_{0}_{1}_R.txt", Resultado.Serie, Resultado.Folio))
                If File.Exists(rutaNombrearchivo) Then
                    writeLog("El archivo de respuesta ya existe.")
                End If
                'Ya no se escribe el contenido del archivo original sino se genera con la informacion de resultadoBE
                Using sr As New StreamWriter(rutaNombrearchivo, False, Enc)
                    If Resultado.Des_Error <> "" Then
                        sr.WriteLine("ERROR")
                        sr.WriteLine(Resultado.Des_Error)
                    End If
                    sr.WriteLine(Resultado.UUID)
                    sr.WriteLine(Resultado.Serie)
                    sr.WriteLine(Resultado.Folio)
                End Using
                writeLog("Se creo el archivo de resultado: " & rutaNombrearchivo)
            Else
                rutaNombrearchivo = Path.Combine(RutaTxtRespLocal, String.Format("{0}_{1}_R.txt", Resultado.Serie, Resultado.Folio))
                If File.Exists(rutaNombrearchivo) Then
                    writeLog("El archivo de respuesta ya existe.")
                End If
                'Ya no se escribe el contenido del archivo original sino se genera con la informacion de resultadoBE
                Using sr As New StreamWriter(rutaNombrearchivo, False, Enc)
                    ' A non-empty UUID selects the success layout of nine lines. Otherwise the
                    ' layout is five lines that start with "ERROR", followed by the error text,
                    ' Serie, Folio and RfcReceptor.
                    If Resultado.UUID <> "" Then
                        sr.WriteLine(Resultado.UUID)
                        sr.WriteLine(Resultado.Serie)
                        sr.WriteLine(Resultado.Folio)
                        sr.WriteLine(Resultado.Total)
                        sr.WriteLine(Resultado.NombreReceptor)
                        sr.WriteLine(Resultado.RfcReceptor)
                        sr.WriteLine(Resultado.NombreXml)
                        sr.WriteLine(Resultado.Fecha)
                        sr.WriteLine(Resultado.FechaTimbrado)
                    Else
                        sr.WriteLine("ERROR")
                        sr.WriteLine(Resultado.Des_Error)
                        sr.WriteLine(Resultado.Serie)
                        sr.WriteLine(Resultado.Folio)
                        sr.WriteLine(Resultado.RfcReceptor)
                    End If

                End Using
                writeLog("Se creo el archivo de resultado: " & rutaNombrearchivo)

                ' Only successful responses are copied to the addenda folder, under the same name.
                ' The local file stays in place, because mueveArchivos copies rather than moves.
                If Resultado.UUID <> "" Then
                    mueveArchivos(rutaNombrearchivo, Path.Combine(rutaTxtRespEspecEnAddenda, Resultado.Serie & "_" & Resultado.Folio & "_R.txt"))
                End If
            End If

        Catch ex As Exception
            writeLog("Ocurrio un error al generar archivo de respuesta: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this copies and leaves the source where it is. It does nothing when the
    ''' source is missing, creates the destination folder if needed, and skips the copy when
    ''' csUtilsServicio.esMismoArchivo returns True for the two paths. Exceptions are not caught
    ''' here, so they reach the caller's handler.
    ''' </summary>
    Private Shared Sub mueveArchivos(ByVal pRutaArchivo As String, ByVal pRutaDestino As String)
        If File.Exists(pRutaArchivo) Then
            If Not Directory.Exists(Path.GetDirectoryName(pRutaDestino)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(pRutaDestino))
            End If
            If Not csUtilsServicio.esMismoArchivo(pRutaArchivo, pRutaDestino) Then
                ' The existing target is deleted first, and the copy also overwrites, so the
                ' destination always ends up holding the current source.
                If File.Exists(pRutaDestino) Then
                    File.Delete(pRutaDestino)
                    writeLog("Borrando archivo " & pRutaDestino)
                End If
                File.Copy(pRutaArchivo, pRutaDestino, True)
                writeLog("Moviendo archivo " & Path.GetFileName(pRutaArchivo) & " a " & pRutaDestino & ".")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the base name "&lt;Rfc&gt;_CFDi_&lt;Serie&gt;_&lt;Folio&gt;_&lt;Fecha as
    ''' yyyyMMdd&gt;" from the prefixed element names, matched literally. For example, Rfc "RFC1",
    ''' Serie "A" and Folio "15" give "RFC1_CFDi_A_15_" followed by eight date digits. A missing
    ''' Serie leaves a double underscore. Any failure returns "".
    ''' </summary>
    Public Shared Function formaNombreEnvio(ByVal pXml As XmlDocument) As String
        Dim nombreArchivo As String
        Try
            Dim serie, rfcEmisor, fecha, folio As String
            serie = ""
            rfcEmisor = ""
            folio = ""
            fecha = ""
            Dim listaNodos As XmlNodeList
            listaNodos = pXml.GetElementsByTagName("cfdi:Comprobante")

            ' Exactly one Comprobante is required. With zero or several, folio and fecha stay
            ' empty and the result is "".
            If listaNodos.Count() = 1 Then
                If listaNodos.Item(0).Attributes("Serie") IsNot Nothing Then
                    serie = listaNodos.Item(0).Attributes.GetNamedItem("Serie").Value
                End If
                ' A missing Folio or Fecha attribute, or a Fecha that CDate cannot parse, throws
                ' here. The catch below turns that into an empty name.
                folio = listaNodos.Item(0).Attributes.GetNamedItem("Folio").Value
                fecha = String.Format("{0:yyyyMMdd}", CDate(listaNodos.Item(0).Attributes.GetNamedItem("Fecha").Value))
            End If


            listaNodos = pXml.GetElementsByTagName("cfdi:Emisor")

            If listaNodos.Count() = 1 Then
                rfcEmisor = listaNodos.Item(0).Attributes.GetNamedItem("Rfc").Value
            End If

            If folio <> "" And fecha <> "" And rfcEmisor <> "" Then
                nombreArchivo = rfcEmisor & "_CFDi_" & serie & "_" & folio & "_" & fecha
            Else
                nombreArchivo = ""
            End If

        Catch ex As Exception
            nombreArchivo = ""
        End Try

        Return nombreArchivo

    End Function

    ''' <summary>
    ''' Runs only when the flag is set, the document has at least one cfdi:Addenda and a base name
    ''' could be formed. The target folders come from the RutaXml, RutaPdf and RutaTxt attributes on
    ''' the first child of the first addenda, and each non-empty folder receives its copy. Errors
    ''' are logged and not rethrown.
    ''' </summary>
    Public Shared Sub procesaArchivosDeRespuesta(ByVal boolCreaTxtResp As Boolean, ByVal xmlCfdi As XmlDocument, ByVal rutaXml As String, ByVal rutaPdf As String, ByVal idCfdi As Integer, ByVal rutaTxtRespBuzonEntrada As String)

        Dim listaAddendas As XmlNodeList
        Dim strNombreArchivo As String
        Dim rutaXmlAddenda As String
        Dim rutaPdfAddenda As String
        Dim rutaTxtAddenda As String


        listaAddendas = xmlCfdi.GetElementsByTagName("cfdi:Addenda")
        strNombreArchivo = formaNombreEnvio(xmlCfdi)

        If boolCreaTxtResp And listaAddendas.Count > 0 And (strNombreArchivo = "") = False Then
            rutaXmlAddenda = ""
            rutaPdfAddenda = ""
            rutaTxtAddenda = ""
            Dim objcfdBitacoraDAL As New cfdDAL
            Dim objResultado As resultadoBE

            Try
                ' If the addenda has no child element, this access fails. The catch then logs the
                ' error, and no file is copied.
                If listaAddendas(0).ChildNodes(0).Attributes("RutaXml") IsNot Nothing Then
                    If listaAddendas(0).ChildNodes(0).Attributes("RutaXml").Value <> "" Then
                        rutaXmlAddenda = listaAddendas(0).ChildNodes(0).Attributes("RutaXml").Value
                    End If
                End If
                If listaAddendas(0).ChildNodes(0).Attributes("RutaPdf") IsNot Nothing Then
                    If listaAddendas(0).ChildNodes(0).Attributes("RutaPdf").Value <> "" Then
                        rutaPdfAddenda = listaAddendas(0).ChildNodes(0).Attributes("RutaPdf").Value
                    End If
                End If
                If listaAddendas(0).ChildNodes(0).Attributes("RutaTxt") IsNot Nothing Then
                    If listaAddendas(0).ChildNodes(0).Attributes("RutaTxt").Value <> "" Then
                        rutaTxtAddenda = listaAddendas(0).ChildNodes(0).Attributes("RutaTxt").Value
                    End If
                End If
                If rutaXmlAddenda <> "" Then
                    rutaXmlAddenda = Path.Combine(rutaXmlAddenda, strNombreArchivo & ".xml")
                    mueveArchivos(rutaXml, rutaXmlAddenda)
                End If
                If rutaPdfAddenda <> "" Then
                    rutaPdfAddenda = Path.Combine(rutaPdfAddenda, strNombreArchivo & ".pdf")
                    mueveArchivos(rutaPdf, rutaPdfAddenda)
                End If

                If rutaTxtAddenda <> "" Then
                    ' The response is rebuilt from the stored record for idCfdi rather than from
                    ' the XML. Only the file name and, for payments, the total are taken from the
                    ' document.
                    objResultado = objcfdBitacoraDAL.getResultadoByIdCFDFacturas(idCfdi, conexionBD)
                    objResultado.NombreXml = Path.GetFileName(rutaXml)
                    ' For payment documents, Total is replaced by the Monto of the first
                    ' pago10:Pago element. When there is no such element, the stored total is
                    ' kept.
                    If objResultado.TipoDeComprobante = c_TipoDeComprobante.P Then
                        Dim listaPago10 As XmlNodeList = xmlCfdi.GetElementsByTagName("pago10:Pago")
                        If (listaPago10 Is Nothing = False) AndAlso listaPago10.Count() <> 0 Then
                            objResultado.Total = listaPago10(0).Attributes("Monto").Value
                        End If
                    End If
                    ' Cancelacion is False, so the file lands in rutaTxtRespBuzonEntrada and is
                    ' then copied to the RutaTxt folder when the record has a UUID.
                    CreaArchivoRespuesta(objResultado, rutaTxtAddenda, rutaTxtRespBuzonEntrada, False)
                End If

            Catch ex As Exception
                writeLog("Ocurrio un error al obtener las rutas de deposito de archivos: " & ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Copies the PDF again into the RutaPdf addenda folder under the same base name, replacing the
    ''' earlier copy. Every exception, including the case where the document has no addenda, is
    ''' swallowed without a log entry.
    ''' </summary>
    Public Shared Sub actualizaPdfCancelado(ByVal xmlCfdi As XmlDocument, ByVal rutaPdf As String)
        Dim listaAddendas As XmlNodeList
        Dim strNombreArchivo As String
        Dim rutaPdfAddenda As String
        listaAddendas = xmlCfdi.GetElementsByTagName("cfdi:Addenda")
        strNombreArchivo = formaNombreEnvio(xmlCfdi) + ".pdf"
        rutaPdfAddenda = ""

        If listaAddendas IsNot Nothing Then
            Try
                If listaAddendas(0).ChildNodes(0).Attributes("RutaPdf") IsNot Nothing Then
                    If listaAddendas(0).ChildNodes(0).Attributes("RutaPdf").Value <> "" Then
                        rutaPdfAddenda = listaAddendas(0).ChildNodes(0).Attributes("RutaPdf").Value
                    End If
                    If rutaPdfAddenda <> "" Then
                        rutaPdfAddenda = Path.Combine(rutaPdfAddenda, strNombreArchivo)
                        mueveArchivos(rutaPdf, rutaPdfAddenda)
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

End Class
