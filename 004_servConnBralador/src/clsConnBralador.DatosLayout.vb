' Validates and interprets the pipe-delimited text layouts that the service turns into CFDI
' documents. It also resolves output folders, consumes local series folios and gathers the status
' and logo needed to render a PDF. Both layout validators read the file twice. The first pass,
' always in UTF-8, finds the issuer RFC and loads its settings. That RFC's ProcesaUTF8 flag then
' decides the encoding of the second pass, which reads the header fields. The validators also
' store creaTxtResp and ControlaBralador on the instance, for later steps to read. Failures do not
' escape these methods: they come back as MError or mensaje, an empty or zero result, or a log
' entry.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports UtileriasBuzon.XML

Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Scans a cancellation layout and returns the folio of its "02" record, filling Serie and UUID
    ''' through the ByRef arguments. Any exception returns "", but Serie and UUID may already have
    ''' been changed by then.
    ''' </summary>
    Public Function ObtenFolioLayoutCancelacion(ByVal layout As String, ByRef Serie As String, ByRef UUID As String) As String
        Dim Folio As String = ""
        Dim linea As Short = 0
        Try
            ' The cancellation layout is always read as UTF-8. The RFC's ProcesaUTF8 setting,
            ' which the other layout readers consult, plays no part here.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(layout, Encoding.UTF8)
                Dim currentRowArray() As String
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters("|")
                Do While Not MyReader.EndOfData
                    linea = linea + 1
                    currentRowArray = MyReader.ReadFields()
                    If linea <> 1 Then
                        ' A row counts only when it has exactly four fields and type "02". For
                        ' example, "02|A|125|" gives Serie "A" and Folio "125". If several rows
                        ' match, each overwrites the previous one, so the last one wins. Serie is
                        ' taken untrimmed, while Folio and UUID are trimmed.
                        If currentRowArray.Length = 4 And (currentRowArray(0) = "02") Then
                            Serie = currentRowArray(1)
                            Folio = currentRowArray(2).Trim
                            ' A blank fourth field means the UUID is looked up from the series and
                            ' folio with the "A" argument, using the instance connection. A filled
                            ' field is used as the UUID directly.
                            If currentRowArray(3).Trim = "" Then
                                Dim DALT As New UtileriasBuzon.timbreDAL
                                UUID = DALT.GetUUIDsFromSerieAndFolio(Serie, Folio, "A", conexion)
                            Else
                                UUID = currentRowArray(3).Trim
                            End If
                        End If
                    End If
                Loop
            End Using
            ' If no row matched, this returns "" and leaves Serie and UUID as the caller passed
            ' them, the same as the failure result.
            Return Folio
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Appends the configured subfolder for a document type code to the base path and makes sure
    ''' the folder exists. Only a trailing "\" is added after the subfolder, so the base path must
    ''' already end in a separator. For example, "FA" with "C:\CFD\" and subFactura "Facturas" gives
    ''' "C:\CFD\Facturas\".
    ''' </summary>
    Public Function rutaTipoDocto(ByVal tipoCFD As String, ByVal rutaSaveCFD As String) As String
        Try
            Select Case tipoCFD
                Case "FA"
                    If subFactura.Trim <> "" Then rutaSaveCFD += subFactura.Trim + "\"
                ' Credit notes ("CR") and "ND" share the same subfolder. Type codes not listed
                ' here, or a blank subfolder setting, leave the base path unchanged.
                Case "CR", "ND"
                    If subNCredit.Trim <> "" Then rutaSaveCFD += subNCredit.Trim + "\"
                Case "CA"
                    If subNCargo.Trim <> "" Then rutaSaveCFD += subNCargo.Trim + "\"
                Case "RH"
                    If subRHonor.Trim <> "" Then rutaSaveCFD += subRHonor.Trim + "\"
                Case "CP"
                    If subCartaPorte.Trim <> "" Then rutaSaveCFD += subCartaPorte.Trim + "\"
                Case "RA"
                    If subRArrend.Trim <> "" Then rutaSaveCFD += subRArrend.Trim + "\"
                Case "RN"
                    If subRNomina.Trim <> "" Then rutaSaveCFD += subRNomina.Trim + "\"
                Case "RE"
                    If subRRetencion.Trim <> "" Then rutaSaveCFD += subRRetencion.Trim + "\"
            End Select

            ' CreateDirectory also builds any intermediate folders. An error here, or while
            ' reading the subfolder settings, is swallowed silently.
            If Directory.Exists(rutaSaveCFD) = False Then Directory.CreateDirectory(rutaSaveCFD)
        Catch ex As Exception

        End Try
        ' The path is returned even after a failure, so the caller can receive a path whose folder
        ' was never created.
        Return rutaSaveCFD
    End Function

    ''' <summary>
    ''' Does nothing unless mensaje is empty on entry. A missing equipment record is an error. The
    ''' licence window is checked only when Bralador is set: a negative day count is rejected as a bad
    ''' system date, and more than 30 is rejected as expired, so 30 still passes and 31 fails.
    ''' </summary>
    Public Shared Function validEquipo(ByRef mensaje As String, ByRef Conexion As String, ByRef equipobe As UtileriasBuzon.equipoBE) As Boolean
        ' When mensaje already holds text, the function reaches its end without a Return. It
        ' therefore yields the default False and leaves equipobe untouched.
        If mensaje = "" Then
            Dim ser As New UtileriasBuzon.equipoDAL
            Dim days As Integer = 0
            Try
                ' Any exception here, from the lookup or from the checks below, ends up as mensaje
                ' and a False result. This shared method uses the Conexion argument, not the
                ' instance connection.
                equipobe = ser.getEquipo(Conexion)
                If equipobe IsNot Nothing Then

                    If equipobe.Bralador <> "" Then
                        ' How the day count is measured from FechaRegistro is decided by
                        ' getDiasRestantes. Only its sign and the 30-day limit below are used
                        ' here.
                        days = UtileriasBuzon.csActivacion.getDiasRestantes(equipobe.FechaRegistro)
                        If days < 0 Then
                            Throw New Exception("Información Incoherente, fecha incorrecta del sistema")
                        ElseIf days >= 0 Then
                            If days > 30 Then
                                Throw New Exception("Su licencia a expirado, para poder ocupar el servicio BRALADOR debe activar el equipo")
                            End If
                        End If
                    End If
                Else
                    Throw New Exception("Información incoherente, no se cuenta con información del equipo")
                End If
                Return True
            Catch ex As Exception
                ' Only the exception text reaches the caller. For the two incoherence cases and
                ' the expiry case, that text is the message thrown above.
                mensaje = ex.Message
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Validates a CFDI layout header against the issuer RFC and series records and returns the tax
    ''' regime to use. On any failure it returns Nothing with the reason in MError. The ByRef
    ''' outputs serie, rfcemi, rfcBe, asignaFolioBralador and folio are filled as validation goes
    ''' on, so after a failure they may hold partial values.
    ''' </summary>
    Public Function datoLayout_3_0_2(ByVal version As String, ByVal txtdoc As String, ByRef serie As String, ByRef rfcemi As String, ByRef MError As String, ByRef rfcBe As UtileriasBuzon.rfcBE, ByRef be_serie As UtileriasBuzon.serieBE, ByRef asignaFolioBralador As Boolean, ByRef folio As Int64) As UtileriasBuzon.regimenBE
        Dim nCertificadoDoc As Boolean = False
        Dim esEsquema As Boolean = False
        Dim linea As Short = 1
        Dim SDAL As New UtileriasBuzon.serieDAL
        Dim RDAL As New UtileriasBuzon.rfcDAL
        Dim noCerti As String = ""
        Dim cDAL As New UtileriasBuzon.cfdDAL
        Dim datoCert As New UtileriasBuzon.regimenBE
        noCerti = ""
        Dim rBE As New UtileriasBuzon.regimenDAL
        Dim tipoEncoding As Text.Encoding

        Dim rutaREspaldos As String
        Dim rutaRespaldoHistorial As String

        Dim criptografia As New UtileriasBuzon.XML.csCriptografia

        Dim DAO_Proveedor As New UtileriasBuzon.ConsultasOdbc
        Dim strConnHist As String
        Dim dbRespaldoHistorial As String

        Try
            ' First pass, always in UTF-8. Only the first row is read, because the RFC it names
            ' decides how the file must be decoded for the real read.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtdoc, Encoding.UTF8)
                Dim currentRowArray() As String
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters("|")
                currentRowArray = MyReader.ReadFields

                'Verifica si el documento contiene los datos para el emisor
                If currentRowArray(16).ToUpper = "EMISOR" Then
                    ' The header carries the issuer marker in field 16 and the RFC in field 17.
                    ' Any other value in field 16 rejects the whole document.
                    rfcemi = currentRowArray(17)
                    UtileriasBuzon.csUtilsCFD.escribeAtributoConReglasA20CFDI("Rfc Emisor", rfcemi, True)

                    If rfcemi = "" Then
                        Throw New Exception("El atributo 'RFC' del Emisor tiene un valor no válido.")
                    End If

                    'Aqui vamos por el RFC que sirve para configurar el no. certificado y el regimen fiscal
                    rfcBe = RDAL.getRFCByRFC(rfcemi, conexion)
                    ' The RFC must already be registered. Its record drives the encoding, the
                    ' folio policy, the response-file flag and, for some layouts, the regime.
                    If rfcBe Is Nothing Then
                        Throw New Exception("No existe un RFC registrado con el valor: " & rfcemi)
                    Else
                        ' This instance state, together with ControlaBralador below, outlives the
                        ' call and is read by later processing steps.
                        Me.creaTxtResp = rfcBe.CreaTxtResp
                    End If

                    ' The RFC's Series flag decides who assigns the folio. True means the service
                    ' assigns it and any folio in the layout is discarded (folio = 0). False means
                    ' the folio must come from the layout and is checked for duplicates.
                    ' ControlaBralador keeps the same choice as "S" or "N".
                    If rfcBe.Series Then
                        asignaFolioBralador = True
                        Me.ControlaBralador = "S"
                    ElseIf rfcBe.Series = False Then
                        asignaFolioBralador = False
                        Me.ControlaBralador = "N"
                    End If
                Else
                    Throw New Exception("El contenido del documento TXT no es correcto.  El Encabezado no contiene el Indicador EMISOR.")
                End If
            End Using
            ' When ProcesaUTF8 is off, the encoding is detected from the file itself, so a
            ' legacy-encoded layout still yields correct accented text in the second pass.
            If rfcBe.ProcesaUTF8 Then
                tipoEncoding = Encoding.UTF8
            Else
                tipoEncoding = UtileriasBuzon.Codificar.DetectEncoding(txtdoc)
            End If

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtdoc, tipoEncoding)
                Dim currentRowArray() As String

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters("|")

                ' ReadFields moves LineNumber past the header. For a multi-line layout, the body
                ' therefore runs once, on the header row, and linea stays 1 throughout.
                While MyReader.LineNumber <= 1
                    currentRowArray = MyReader.ReadFields
                    If linea = 1 Then
                        'Validacion del numero de certificado para todos los documentos
                        noCerti = currentRowArray(6)
                        ' The series comes from header field 3 only when it is not blank.
                        ' Otherwise serie keeps whatever the caller passed in, and that value is
                        ' used for the series lookup further down.
                        If Trim(currentRowArray(3)).Length > 0 Then
                            serie = currentRowArray(3)
                            UtileriasBuzon.csUtilsCFD.escribeAtributoConReglasA20CFDI("serie", serie, False)
                        End If

                        'VERIFICACION DEL FOLIO DE BRALADOR O ERP
                        If currentRowArray(16).ToUpper = "EMISOR" Then
                            ' Folio comes from header field 4. A filled folio with an
                            ' ERP-controlled RFC must be numeric and is converted to Int64 before
                            ' the duplicate checks.
                            If Trim(currentRowArray(4)).Length > 0 And asignaFolioBralador = False Then
                                'El RFC del archivo no está configurado para que Bralador Asigne el Folio
                                If Not IsNumeric(currentRowArray(4)) Then
                                    Throw New Exception("El contenido del documento TXT no es correcto, el atributo folio debe de ser un valor numerico")
                                End If
                                folio = Convert.ToInt64(currentRowArray(4))

                                ' The default history database lives in a BD folder under
                                ' My.Settings.ruta. Its ODBC string uses the Access driver.
                                rutaREspaldos = My.Settings.ruta & "\BD"
                                rutaRespaldoHistorial = rutaREspaldos + "\connBralador_Respaldo_Historial.mdb"
                                strConnHist = "Driver={Microsoft Access Driver (*.mdb)};dbq=" & rutaRespaldoHistorial & ";Pwd=PASSWORD_PLACEHOLDER;"
                                ' The main database is checked first. The history databases are
                                ' consulted only when the folio is not already registered there.
                                If cDAL.esCFDRegistrado(UtileriasBuzon.csUtilsCFDxml.tipoCFD.factura, rfcemi, serie, folio, conexion) Then
                                    Throw New Exception("El CFD ya esta registrado en la BD, no es posible volver a registrarlo.")
                                Else
                                    ' When BraladorBDRespaldos.ini exists next to the executable,
                                    ' only the databases it lists are checked, as BD\<name>.mdb;
                                    ' connBralador_Respaldo_Historial.mdb is checked only if it
                                    ' appears in that list. Listed files that do not exist are
                                    ' skipped without error.
                                    If File.Exists(ApplicationPath() + "/BraladorBDRespaldos.ini") Then
                                        ' Each name returned is tried as BD\<name>.mdb. The first
                                        ' history database that already holds this RFC, series and
                                        ' folio stops validation with its name in the message.
                                        Dim BDs As List(Of String) = LeeConfBdResp()
                                        For Each bd As String In BDs
                                            dbRespaldoHistorial = rutaREspaldos + "\" + bd + ".mdb"
                                            strConnHist = "Driver={Microsoft Access Driver (*.mdb)};dbq=" & dbRespaldoHistorial & ";Pwd=PASSWORD_PLACEHOLDER;"
                                            If File.Exists(dbRespaldoHistorial) Then
                                                If DAO_Proveedor.esCFDRegistrado(UtileriasBuzon.csUtilsCFDxml.tipoCFD.factura, rfcemi, serie, folio, strConnHist) Then
                                                    Throw New Exception("El CFD ya esta regitrado en la BD de Historial: " + bd + ", no es posible volver a registrarlo.")
                                                End If
                                            End If
                                        Next
                                    Else
                                        If File.Exists(rutaRespaldoHistorial) Then
                                            ' Without the ini file, only the default history
                                            ' database is checked, and only when the file exists.
                                            If DAO_Proveedor.esCFDRegistrado(UtileriasBuzon.csUtilsCFDxml.tipoCFD.factura, rfcemi, serie, folio, strConnHist) Then
                                                Throw New Exception("El CFD ya esta regitrado en la BD de Historial: " + Path.GetFileName(rutaRespaldoHistorial) + ", no es posible volver a registrarlo.")
                                            End If
                                        End If
                                    End If
                                End If
                                'VERIFICACION DEL FOLIO DE BRALADOR O ERP
                            ElseIf Trim(currentRowArray(4)).Length > 0 And asignaFolioBralador = True Then
                                'El folio no debe de existir en el layout si la configuración del RFC es que el sistema asigna el Folio
                                'Si existe el folio en el Layout, se omite y se genera el Folio Automático
                                folio = 0
                            Else
                                ' A blank folio is rejected only for ERP-controlled RFCs. For a
                                ' service-controlled RFC, the folio is set to 0 so that one is
                                ' assigned later.
                                If Trim(currentRowArray(4)).Length = 0 And asignaFolioBralador = False Then
                                    Throw New Exception("El contenido del documento TXT no es correcto. La configuración para el RFC " + rfcemi + " indica que el Folio debe ser generado por el ERP")
                                Else
                                    folio = 0
                                End If
                            End If

                            ' The regime source depends on the header record ("01") and its field
                            ' count. With 69 fields and field 66 blank, or with 67 fields, the
                            ' RFC's configured regime is used. With 69 fields and field 66 filled,
                            ' the layout's regime is used. Any other count leaves esEsquema False
                            ' and takes the layout branch.
                            If currentRowArray.Length = 69 And currentRowArray(0) = "01" Then
                                If currentRowArray(66) = "" Then
                                    esEsquema = True
                                Else
                                    esEsquema = False
                                End If
                            ElseIf currentRowArray.Length = 67 And currentRowArray(0) = "01" Then
                                esEsquema = True
                            End If

                            If esEsquema Then
                                ' The regime is looked up by the Regimen id stored on the RFC
                                ' record. A missing entry is reported as a failure instead of
                                ' returning an empty regime.
                                datoCert = rBE.getRegimenById(rfcBe.Regimen, conexion)
                                If datoCert Is Nothing Then
                                    Throw New Exception("No se obtuvo Régimen Fiscal.")
                                End If
                            Else
                                If currentRowArray(66).Trim = "" Then
                                    ' Reached only when field 66 is blank on the layout-regime
                                    ' branch.
                                    Throw New Exception("No Existe Un Regimen Fiscal Especificado en el Layout")
                                Else
                                    datoCert = New UtileriasBuzon.regimenBE
                                    datoCert.Regimen = currentRowArray(66).Trim
                                End If
                            End If

                        End If
                    End If
                End While
            End Using

            ' The series is looked up by name, issuer RFC and the instance ruta. The certificate
            ' number from header field 6 must equal the series' noCertificado exactly, with no
            ' trimming.
            be_serie = SDAL.getSerieByName(conexion, serie, rfcemi, ruta)
            If be_serie IsNot Nothing Then
                If noCerti = be_serie.noCertificado Then
                    nCertificadoDoc = True
                Else
                    nCertificadoDoc = False
                End If
            Else
                Throw New Exception("La Serie " + serie + " no se encontro registrada, favor de verificar.")
            End If

            If nCertificadoDoc Then
                If be_serie IsNot Nothing Then
                    ' Signing checks run only for a CFDI32 series together with version "3.2". Any
                    ' other combination is reported as a schema mismatch.
                    If be_serie.Esquema = "CFDI32" And version = "3.2" Then
                        If be_serie.rutaCert <> "" And be_serie.rutaKey <> "" And be_serie.pwd <> "" Then
                            'validamos que los archivos consideren los certificados
                            If File.Exists(be_serie.rutaCert) And File.Exists(be_serie.rutaKey) Then
                                ' The certificate, key, password, certificate number and RFC are
                                ' checked by validaCertificado, using openssl.exe from the
                                ' application folder. On failure, its message, already placed in
                                ' MError, is rethrown so that the catch below keeps it.
                                If CType(criptografia, UtileriasBuzon.XML.csCriptografia).validaCertificado(be_serie.rutaCert, be_serie.rutaKey, ApplicationPath() & "\openssl.exe", be_serie.pwd, be_serie.noCertificado, be_serie.rfcCont, MError) = False Then
                                    Throw New Exception(MError)
                                End If
                            Else
                                ' The certificate path is logged before rejecting, so the log
                                ' shows which path was looked for.
                                writeLog(be_serie.rutaCert)
                                Throw New Exception("Los archivos especificados como certificados para la Serie " + serie + " no existen en la ruta especificada.")
                            End If
                        Else
                            Throw New Exception("La Serie " + serie + " no tiene sellos registrados, favor de verificar.")
                        End If
                    Else
                        Throw New Exception("El esquema de la  serie registrada pertenece a un esquema diferente al de CFDI, Favor de verificar que la serie corresponda al esquema CFDI " + serie)
                    End If
                Else
                    Throw New Exception("No se encontró registro de la Serie asociada al layout, favor de verificar si está registrada, autorizada y tiene folios disponibles. " + serie)
                End If
            Else
                ' Reached when a series was found but its certificate number differs from the
                ' layout's.
                Throw New Exception("El No de Certificado asociado al layout, " + noCerti + "no coincide con el registrado en la base de datos " + be_serie.noCertificado + ".")
            End If

            ' Success returns the regime chosen above. datoCert starts as an empty regimenBE, and
            ' a header without the issuer marker has already thrown.
            Return datoCert
        Catch ex As Exception
            MError = ex.Message
            Return Nothing
        End Try
    End Function

    Public Function datoLayout_Retencion(ByVal version As String, ByVal txtdoc As String, ByRef serie As String, ByRef rfcemi As String, ByRef MError As String, ByRef rfcBe As UtileriasBuzon.rfcBE, ByRef be_serie As UtileriasBuzon.serieBE, ByRef asignaFolioBralador As Boolean, ByRef folio As Int64) As Boolean
        Dim nCertificadoDoc As Boolean = False
        Dim esEsquema As Boolean = False
        Dim linea As Short = 0
        Dim SDAL As New UtileriasBuzon.serieDAL
        Dim RDAL As New UtileriasBuzon.rfcDAL
        Dim noCerti As String = ""
        Dim cDAL As New UtileriasBuzon.cfdDAL
        Dim tipoEncoding As Text.Encoding

        Dim rutaREspaldos As String
        Dim rutaRespaldoHistorial As String

        Dim criptografia As New UtileriasBuzon.XML.csCriptografia

        Dim DAO_Proveedor As New UtileriasBuzon.ConsultasOdbc
        Dim strConnHist As String

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtdoc, Encoding.UTF8)
                Dim currentRowArray() As String
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters("|")
                Do While Not MyReader.EndOfData
                    linea = linea + 1
                    currentRowArray = MyReader.ReadFields()
                    If linea = 2 Then
                        'Verifica si el documento contiene los datos para el emisor
                        If currentRowArray(1).ToUpper = "EMISOR" Then
                            rfcemi = currentRowArray(2)
                            UtileriasBuzon.csUtilsCFD.escribeAtributoConReglasA20CFDI("Rfc Emisor", rfcemi, True)

                            If rfcemi = "" Then
                                Throw New Exception("El atributo 'RFC' del Emisor tiene un valor no válido.")
                            End If

                            'Aqui vamos por el RFC que sirve para configurar el no. certificado y el regimen fiscal
                            rfcBe = RDAL.getRFCByRFC(rfcemi, conexion)
                            If rfcBe Is Nothing Then
                                Throw New Exception("No existe un RFC registrado con el valor: " & rfcemi)
                            End If
                            Me.creaTxtResp = rfcBe.CreaTxtResp

                            If rfcBe.Series Then
                                asignaFolioBralador = True
                                Me.ControlaBralador = "S"
                            ElseIf rfcBe.Series = False Then
                                asignaFolioBralador = False
                                Me.ControlaBralador = "N"
                            End If
                            ' Leaving at once avoids reading the rest of the file once the issuer
                            ' is known.
                            Exit Do
                        Else
                            Throw New Exception("El contenido del documento TXT no es correcto.  La Sección de Emisor no contiene el Indicador EMISOR.")
                        End If
                    End If
                Loop
            End Using
            ' A layout shorter than two lines never sets rfcBe here, so the value the caller
            ' passed decides whether this check fails.
            If rfcBe Is Nothing Then
                Throw New Exception("No se obtuvo la información del Emisor.")
            End If
            If rfcBe.ProcesaUTF8 Then
                tipoEncoding = Encoding.UTF8
            Else
                tipoEncoding = UtileriasBuzon.Codificar.DetectEncoding(txtdoc)
            End If
            ' linea is reset so that the header test in the second pass matches. It is not
            ' incremented afterwards.
            linea = 1
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtdoc, tipoEncoding)
                Dim currentRowArray() As String

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters("|")

                While MyReader.LineNumber <= 1
                    currentRowArray = MyReader.ReadFields
                    If linea = 1 Then
                        'Validacion del numero de certificado para todos los documentos
                        noCerti = currentRowArray(6)
                        ' Series and folio sit one field further right than in the CFDI layout
                        ' (fields 4 and 5, not 3 and 4), so the two readers cannot share index
                        ' constants.
                        If Trim(currentRowArray(4)).Length > 0 Then
                            serie = currentRowArray(4)
                            UtileriasBuzon.csUtilsCFD.escribeAtributoConReglasA20CFDI("serie", serie, False)
                        End If

                        'VERIFICACION DEL FOLIO DE BRALADOR O ERP
                        If Trim(currentRowArray(5)).Length > 0 And asignaFolioBralador = False Then
                            'El RFC del archivo no está configurado para que Bralador Asigne el Folio
                            If Not IsNumeric(currentRowArray(5)) Then
                                Throw New Exception("El contenido del documento TXT no es correcto, el atributo folio debe de ser un valor numerico")
                            End If
                            folio = Convert.ToInt64(currentRowArray(5))

                            rutaREspaldos = My.Settings.ruta & "\BD"
                            rutaRespaldoHistorial = rutaREspaldos + "\connBralador_Respaldo_Historial.mdb"
                            strConnHist = "Driver={Microsoft Access Driver (*.mdb)};dbq=" & rutaRespaldoHistorial & ";Pwd=PASSWORD_PLACEHOLDER;"
                            ' Unlike datoLayout_3_0_2, this never reads BraladorBDRespaldos.ini; it
                            ' checks the main database and then only the default history file.
                            If cDAL.esCFDRegistrado(UtileriasBuzon.csUtilsCFDxml.tipoCFD.factura, rfcemi, serie, folio, conexion) Then
                                Throw New Exception("El CFD ya esta registrado en la BD, no es posible volver a registrarlo.")
                            Else
                                If File.Exists(rutaRespaldoHistorial) Then
                                    If DAO_Proveedor.esCFDRegistrado(UtileriasBuzon.csUtilsCFDxml.tipoCFD.factura, rfcemi, serie, folio, strConnHist) Then
                                        Throw New Exception("El CFD ya esta regitrado en la BD de Historial, no es posible volver a registrarlo.")
                                    End If
                                End If
                            End If
                            'VERIFICACION DEL FOLIO DE BRALADOR O ERP
                        ElseIf Trim(currentRowArray(5)).Length > 0 And asignaFolioBralador = True Then
                            'El folio no debe de existir en el layout si la configuración del RFC es que el sistema asigna el Folio
                            'Si existe el folio en el Layout, se omite y se genera el Folio Automático
                            folio = 0
                        Else
                            ' This follows the same policy as the CFDI layout: a blank folio fails
                            ' only when the ERP must supply it, and otherwise the folio becomes 0.
                            If Trim(currentRowArray(5)).Length = 0 And asignaFolioBralador = False Then
                                Throw New Exception("El contenido del documento TXT no es correcto. La configuración para el RFC " + rfcemi + " indica que el Folio debe ser generado por el ERP")
                            Else
                                folio = 0
                            End If
                        End If
                    End If
                End While
            End Using

            ' The series must exist and carry the same certificate number as header field 6, as in
            ' datoLayout_3_0_2.
            be_serie = SDAL.getSerieByName(conexion, serie, rfcemi, ruta)
            If be_serie IsNot Nothing Then
                If noCerti = be_serie.noCertificado Then
                    nCertificadoDoc = True
                Else
                    nCertificadoDoc = False
                End If
            Else
                Throw New Exception("La Serie " + serie + " no se encontro registrada, favor de verificar.")
            End If

            If nCertificadoDoc Then
                If be_serie IsNot Nothing Then
                    ' Only the series schema is checked here. The version argument is not
                    ' compared, unlike in the CFDI reader.
                    If be_serie.Esquema = "CFDI32" Then
                        If be_serie.rutaCert <> "" And be_serie.rutaKey <> "" And be_serie.pwd <> "" Then
                            'validamos que los archivos consideren los certificados
                            If File.Exists(be_serie.rutaCert) And File.Exists(be_serie.rutaKey) Then
                                ' The certificate and key are validated through openssl.exe in the
                                ' application folder. MError already holds the reason when this
                                ' returns False.
                                If CType(criptografia, UtileriasBuzon.XML.csCriptografia).validaCertificado(be_serie.rutaCert, be_serie.rutaKey, ApplicationPath() & "\openssl.exe", be_serie.pwd, be_serie.noCertificado, be_serie.rfcCont, MError) = False Then
                                    Throw New Exception(MError)
                                End If
                            Else
                                Throw New Exception("Los archivos especificados como certificados para la Serie " + serie + " no existen en la ruta especificada.")
                            End If
                        Else
                            Throw New Exception("La Serie " + serie + " no tiene sellos registrados, favor de verificar.")
                        End If
                    Else
                        Throw New Exception("El esquema de la  serie registrada pertenece a un esquema diferente al de CFDI, Favor de verificar que la serie corresponda al esquema CFDI " + serie)
                    End If
                Else
                    Throw New Exception("No se encontró registro de la Serie asociada al layout, favor de verificar si está registrada, autorizada y tiene folios disponibles. " + serie)
                End If
            Else
                Throw New Exception("El No de Certificado asociado al layout, " + noCerti + "no coincide con el registrado en la base de datos " + be_serie.noCertificado + ".")
            End If

            ' True means the issuer, series, certificate and folio policy all passed. The ByRef
            ' outputs then hold the values to use.
            Return True
        Catch ex As Exception
            MError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the next folio from a series in memory and marks it consumed in the database. It
    ''' returns 0 whenever no folio can be handed out.
    ''' </summary>
    Private Function obtenFolioLocal(ByVal tmpSerieActual As UtileriasBuzon.serieBE) As Int64
        Try
            Dim DAL As New UtileriasBuzon.serieDAL
            Dim folioLoc As Int64 = 0
            If tmpSerieActual IsNot Nothing Then
                ' For example, with Cantidad 100 and Expedidos 99, FolioSig is used. With
                ' Expedidos 100 the series is exhausted and 0 is returned. FolioSig is read from
                ' the object passed in, so it must reflect the current database state.
                If tmpSerieActual.Expedidos < tmpSerieActual.Cantidad Then
                    folioLoc = tmpSerieActual.FolioSig
                    ' The folio counts as assigned only if the consumption update succeeds.
                    ' Otherwise 0 is returned, so that no unrecorded folio is issued.
                    If DAL.actualizaSerieFolioConsumido(tmpSerieActual.Id, conexion) Then
                        writeLog("Folio Asignado: " + folioLoc.ToString)
                    Else
                        folioLoc = 0
                        writeLog("Ocurrió un error al consumir el folio.")
                    End If
                ElseIf tmpSerieActual.Expedidos = tmpSerieActual.Cantidad Then
                    writeLog("No se pueden expedir mas folios de esta serie '" + tmpSerieActual.Serie + "'. No existen folios disponibles.")
                ElseIf tmpSerieActual.Expedidos > tmpSerieActual.Cantidad Then
                    writeLog("Informacion incoherente, favor de verificar la administracion de sus folios!!!")
                End If
            End If
            Return folioLoc
        Catch ex As Exception
            ' Any exception, including one from the database update, is logged and also yields 0.
            writeLog("Ocurrió un error al obtener el Folio localmente: " + ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Gathers the document's status and its logo path for PDF generation, writing them into status
    ''' and Logo. Errors are logged, and both values are then left as they were or partly set.
    ''' </summary>
    Private Sub obtenDatosBdPDF(ByVal xml As XmlDocument, ByRef status As String, ByRef Logo As String)
        Dim version As String = ""
        Dim rfc As String = ""
        Dim serie As String = ""
        Dim noAprobacion As String = ""
        Dim anoAprobacion As String = ""
        Dim folio As String = ""
        Dim DAO As New UtileriasBuzon.cfdDAL

        Try
            'Recuperando datos para generar el PDF---------------------------------------------
            Dim vers As New UtileriasBuzon.csUtilsVersion
            ' Extracts version, issuer RFC, series, approval number and year, and folio from the
            ' XML. These are the keys for the status query below.
            vers.sacaDatosPDF(xml, version, rfc, serie, noAprobacion, anoAprobacion, folio)
            '----------------------------------------------------------------------------------

            'Consulta el estatus del comprobante en la BD para enviar la URL del PDF-----------
            If version = "3.2" Or version = "3.0" Then
                ' CFDI versions 3.2 and 3.0 are looked up without the folio. Any other version
                ' goes through the folio-based query. In both queries, CDate must be able to parse
                ' anoAprobacion, or the catch below is taken.
                status = DAO.verStatusFacturaCFDI(rfc, serie, CDate(anoAprobacion), noAprobacion, conexion)
            Else
                status = DAO.verStatusFactura(rfc, serie, CDate(anoAprobacion), folio, noAprobacion, conexion)
            End If
            '----------------------------------------------------------------------------------

            'Aqui ya estamos en el XML.
            'Obtiene la ruta del LOGO para enviarla a la hora de generar el PDF-----------------
            Dim DAO_logo As New UtileriasBuzon.logoDAL
            ' The logo is resolved by issuer RFC and the instance ruta, independently of the
            ' status result.
            Logo = DAO_logo.getRutaLogoByRFC(rfc, ruta, conexion)
            '----------------------------------------------------------------------------------
        Catch ex As Exception
            writeLog("Ocurrió un error al obtener los datos de la base de datos para generar el PDF: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The retention counterpart of obtenDatosBdPDF. The status is keyed by RFC, date and folio,
    ''' with the date read from the XML, and the logo is keyed by RFC.
    ''' </summary>
    Private Sub obtenDatosBdPDFRet(ByVal xml As XmlDocument, ByRef status As String, ByRef Logo As String, ByVal rfc As String, ByVal Serie As String, ByVal Folio As String)
        Dim fecha As String = ""
        Dim DAO As New UtileriasBuzon.cfdDAL

        Try
            'Recuperando datos para generar el PDF---------------------------------------------
            Dim vers As New UtileriasBuzon.csUtilsVersion
            ' sacaDatosPDFRet receives fecha, Folio and rfc. The status query below then depends
            ' on fecha being parseable by CDate.
            vers.sacaDatosPDFRet(xml, fecha, Folio, rfc)
            '----------------------------------------------------------------------------------

            'Consulta el estatus del comprobante en la BD para enviar la URL del PDF-----------
            status = DAO.verStatusFacturaRet(rfc, CDate(fecha), Folio, conexion)
            '----------------------------------------------------------------------------------

            'Aqui ya estamos en el XML.
            'Obtiene la ruta del LOGO para enviarla a la hora de generar el PDF-----------------
            Dim DAO_logo As New UtileriasBuzon.logoDAL
            Logo = DAO_logo.getRutaLogoByRFC(rfc, ruta, conexion)
            '----------------------------------------------------------------------------------
        Catch ex As Exception
            ' A failure in the XML read, the date conversion or either query is only logged, so
            ' the caller must handle status or Logo remaining unchanged.
            writeLog("Ocurrió un error al obtener los datos de la base de datos para generar el PDF: " & ex.Message)
        End Try
    End Sub
End Class
