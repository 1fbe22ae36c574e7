' Records invoice folio processing results in a journal table through bitacoraDAL, writes result
' text files, resolves mailbox and deposit folders, and builds database connection strings from
' settings. Each Almacena method first asks ExisteRegistroBit and, if it returns true, calls
' obtenerFoliosFaltantes, so gap rows for skipped folios are written before the current folio's
' row. The journal methods share the class fields conexion, verGlobal and FolioLayout.
' CreaArchivoRespuesta writes the result file locally and hands successful non-cancellation
' results to mueveComprobantes. ConnString reads host, credentials and port from My.Settings and
' validates the optional "host|database" form.
Option Explicit On
Option Strict On

Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Xml
Imports UtileriasBuzon
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Configuration.Install
Partial Public Class clsConnBralador
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Journals a "No recibido" / "Folio Faltante" row for each folio strictly between the highest
    ''' folio stored for the series and the incoming one. For example, with a stored top of 10 and
    ''' folio 14, rows 11, 12 and 13 are added. With folio 11, or any folio at or below 10, nothing
    ''' is added.
    ''' </summary>
    Private Sub obtenerFoliosFaltantes(ByVal folio As Integer, ByVal serie As String)
        Dim bdal As UtileriasBuzon.bitacoraDAL
        Dim aux As Integer
        Dim f As Integer
        Dim last As Integer
        Dim lstfolio As List(Of String)
        Dim bebit As bitacoraBE
        Dim fol As String
        Try
            bdal = New bitacoraDAL
            last = bdal.getTopBitacora(conexion, serie)
            aux = folio
            lstfolio = New List(Of String)
            ' f runs in step with i, so the test at the loop's head only excludes the incoming
            ' folio itself, which its caller journals afterwards.
            f = last + 1
            If last <> aux + 1 Then
                ' A For loop whose start exceeds its end runs zero times, so an incoming folio at
                ' or below the stored top adds nothing.
                For i As Integer = last + 1 To aux
                    If aux <> f Then
                        lstfolio.Add(i.ToString)
                    End If
                    f = f + 1
                Next
            End If
            If lstfolio.Count > 0 Then
                For Each fol In lstfolio
                    bebit = New bitacoraBE
                    bebit.Serie = serie
                    bebit.Folio = fol
                    bebit.Fecha = DateTime.Now
                    bebit.Estado = "No recibido"
                    bebit.Mensaje = "Folio Faltante"
                    bdal.registraBitacora(bebit, conexion)
                Next
            End If
        Catch ex As Exception
            ' Every failure, including a database error, is rethrown as a new exception that keeps
            ' only the original message.
            Throw New Exception("Ocurrió el siguiente error al verificar folios faltantes: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only ContBralador values "S" and "N" journal anything. Empty or any other value is silently
    ''' ignored.
    ''' </summary>
    Private Sub AlmacenaBitacora(ByVal ContBralador As String, ByVal pRutaArchivo As String, ByVal Folio As String, ByVal Serie As String, ByVal pObserv As String)
        Dim Bit As bitacoraBE
        Dim bdal As UtileriasBuzon.bitacoraDAL
        bdal = New bitacoraDAL
        Bit = New bitacoraBE
        Try
            ' Folio "0" or an empty serie or folio skips journaling in both branches.
            ' Convert.ToInt32 throws on a non-numeric folio, and that error surfaces through the
            ' wrapped exception.
            If ContBralador <> "" Then
                If ContBralador = "S" Then
                    If Serie <> "" And Folio <> "" And Folio <> "0" Then
                        If bdal.ExisteRegistroBit(conexion) Then
                            obtenerFoliosFaltantes(Convert.ToInt32(Folio), Serie)
                        End If
                        Bit.Serie = Serie
                        Bit.Folio = Folio
                        Bit.Fecha = DateTime.Now
                        Bit.Estado = "No timbrado"
                        Bit.Mensaje = pObserv
                        If Not bdal.registraBitacora(Bit, conexion) Then
                            Me.writeLog("No se pudo registrar en la Bitacora " & Serie & "," & Folio)
                        End If
                    End If
                ElseIf ContBralador = "N" Then
                    ' FolioLayout is refreshed in the "N" branch even when serie or folio is empty
                    ' and nothing is journaled.
                    FolioLayout = ObtenFolioLayout(pRutaArchivo, Serie)
                    If Serie <> "" And Folio <> "" And Folio <> "0" Then
                        If bdal.ExisteRegistroBit(conexion) Then
                            obtenerFoliosFaltantes(Convert.ToInt32(Folio), Serie)
                        End If

                        Bit.Serie = Serie
                        Bit.Folio = Folio
                        Bit.Fecha = DateTime.Now
                        Bit.Estado = "No timbrado"
                        Bit.Mensaje = pObserv
                        ' Unlike the "S" branch, a false result from registraBitacora is not
                        ' logged here.
                        bdal.registraBitacora(Bit, conexion)
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the invoice by Id to get its series and folio, then journals the given message. A
    ''' status of "P" becomes "Pendiente", and any other value, including empty, becomes "Invalido".
    ''' </summary>
    Private Sub AlmacenaBitacoraWS(ByVal Id As Integer, ByVal mensaje As String, ByVal status As String)
        Dim Bit As bitacoraBE
        Dim bdal As UtileriasBuzon.bitacoraDAL
        Dim cdal As cfdDAL
        Dim cfd As cfdBE
        bdal = New bitacoraDAL
        Bit = New bitacoraBE
        cdal = New cfdDAL
        cfd = New UtileriasBuzon.cfdBE
        Try
            cfd = cdal.getCfdByIdCFDFacturas(Id, conexion)
            If bdal.ExisteRegistroBit(conexion) Then
                ' Converting cfd.Folio to Int32 assumes the lookup returned a record with a
                ' numeric folio. Otherwise the failure surfaces as the wrapped exception.
                obtenerFoliosFaltantes(Convert.ToInt32(cfd.Folio), cfd.Serie)
            End If

            Bit.Serie = cfd.Serie
            Bit.Folio = cfd.Folio.ToString
            Bit.Fecha = DateTime.Now
            If status = "P" Then
                status = "Pendiente"
            Else
                status = "Invalido"
            End If

            Bit.Estado = status
            Bit.Mensaje = mensaje
            If Not bdal.registraBitacora(Bit, conexion) Then
                Me.writeLog("No se pudo registrar en la Bitacora " & cfd.Serie & "," & cfd.Folio.ToString)
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Journals a successful result for a folio. The Folio must convert to Int32 whenever earlier
    ''' journal rows exist, because the gap check runs first.
    ''' </summary>
    Private Sub AlmacenaBitacoraTim(ByVal Folio As String, ByVal Serie As String)
        Dim Bit As bitacoraBE
        Dim bdal As bitacoraDAL
        bdal = New UtileriasBuzon.bitacoraDAL
        Bit = New UtileriasBuzon.bitacoraBE
        Try
            If bdal.ExisteRegistroBit(conexion) Then
                obtenerFoliosFaltantes(Convert.ToInt32(Folio), Serie)
            End If

            Bit.Serie = Serie
            Bit.Folio = Folio
            Bit.Fecha = DateTime.Now
            ' Only a verGlobal of exactly "3.2" is recorded as "Timbrado". Every other version is
            ' recorded as "Procesado".
            If verGlobal = "3.2" Then
                Bit.Estado = "Timbrado"
                Bit.Mensaje = "Timbrado Exitoso"
            Else
                Bit.Estado = "Procesado"
                Bit.Mensaje = "Procesado Exitoso"
            End If

            If Not bdal.registraBitacora(Bit, conexion) Then
                Me.writeLog("No se pudo registrar en la Bitacora " & Serie & "," & Folio)
            End If
        Catch ex As Exception
            Throw New Exception("Ocurrió el siguiente error al registrar bitacora: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a one-value-per-line result file into RutaLocal and creates both folders if needed.
    ''' Paths are joined by plain concatenation, so RutaLocal and ruta must end with a separator.
    ''' For Serie "A" and Folio 15, the names are "C_A_15_R.txt" for a cancellation and "A_15_R.txt"
    ''' otherwise. Errors are logged, not thrown.
    ''' </summary>
    Private Sub CreaArchivoRespuesta(ByVal Resultado As UtileriasBuzon.resultadoBE, ByVal ruta As String, ByVal RutaLocal As String, ByVal Cancelacion As Boolean)
        Dim strRutaArchivo As String
        Dim FsArchivo As Stream = Nothing
        Dim sw As StreamWriter = Nothing
        Dim enc As UTF8Encoding = New UTF8Encoding(False)
        Try
            If ruta <> "" Then
                If Not Directory.Exists(ruta) Then
                    Directory.CreateDirectory(ruta)
                End If
            End If

            If RutaLocal <> "" Then
                If Not Directory.Exists(RutaLocal) Then
                    Directory.CreateDirectory(RutaLocal)
                End If
            End If

            If Cancelacion Then
                strRutaArchivo = RutaLocal & "C_" & Resultado.Serie & "_" & Resultado.Folio & "_R.txt"
                ' An existing file is only reported. The StreamWriter below opens with append
                ' False, so it is overwritten.
                If File.Exists(strRutaArchivo) Then
                    Me.writeLog("El archivo de respuesta ya existe.")
                End If
                sw = New StreamWriter(strRutaArchivo, False, enc)
                ' For cancellations, success is judged by an empty Des_Error. The error layout
                ' puts an "ERROR" line first and then adds the message before the usual three
                ' lines.
                If Resultado.Des_Error = "" Then
                    sw.WriteLine(Resultado.UUID)
                    sw.WriteLine(Resultado.Serie)
                    sw.WriteLine(Resultado.Folio)
                Else
                    sw.WriteLine("ERROR")
                    sw.WriteLine(Resultado.Des_Error)
                    sw.WriteLine(Resultado.UUID)
                    sw.WriteLine(Resultado.Serie)
                    sw.WriteLine(Resultado.Folio)
                End If
                sw.Close()
                Me.writeLog("Se creo el archivo de resultado: " & strRutaArchivo)
            Else
                strRutaArchivo = RutaLocal & Resultado.Serie & "_" & Resultado.Folio & "_R.txt"
                If File.Exists(strRutaArchivo) Then
                    Me.writeLog("El archivo de respuesta ya existe.")
                End If
                sw = New StreamWriter(strRutaArchivo, False, enc)
                ' For non-cancellations, success is judged by a non-empty UUID instead. A success
                ' writes nine lines, and an error writes five, starting with "ERROR".
                If Resultado.UUID <> "" Then
                    sw.WriteLine(Resultado.UUID)
                    sw.WriteLine(Resultado.Serie)
                    sw.WriteLine(Resultado.Folio)
                    sw.WriteLine(Resultado.Total)
                    sw.WriteLine(Resultado.NombreReceptor)
                    sw.WriteLine(Resultado.RfcReceptor)
                    sw.WriteLine(Resultado.NombreXml)
                    sw.WriteLine(Resultado.Fecha)
                    sw.WriteLine(Resultado.FechaTimbrado)
                Else
                    sw.WriteLine("ERROR")
                    sw.WriteLine(Resultado.Des_Error)
                    sw.WriteLine(Resultado.Serie)
                    sw.WriteLine(Resultado.Folio)
                    sw.WriteLine(Resultado.RfcReceptor)
                End If
                sw.Close()
                Me.writeLog("Se creo el archivo de resultado: " & strRutaArchivo)
                ' Only successful stamping results are copied to the deposit folder ruta. Error
                ' files stay in RutaLocal.
                If Resultado.UUID <> "" Then
                    mueveComprobantes(strRutaArchivo, ruta & Resultado.Serie & "_" & Resultado.Folio & "_R.txt")
                End If
            End If
        Catch ex As Exception
            Me.writeLog("Ocurrio un error al generar archivo de respuesta: " & ex.Message)
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Creates or truncates a zero-length marker file. The encoding is UTF-8 without a byte order
    ''' mark, so nothing is written when the writer closes.
    ''' </summary>
    Private Sub CreaArchivoEliminado(ByVal ruta As String, ByVal nombre As String)
        Dim strRutaArchivo As String
        Dim FsArchivo As Stream = Nothing
        Dim sw As StreamWriter = Nothing
        Dim enc As UTF8Encoding = New UTF8Encoding(False)
        Try
            If ruta <> "" Then
                If Not Directory.Exists(ruta) Then
                    Me.writeLog("Se crea ruta " & ruta)
                    Directory.CreateDirectory(ruta)
                End If
            End If

            ' nombre is appended directly, so ruta must end with a separator.
            strRutaArchivo = ruta & nombre

            sw = New StreamWriter(strRutaArchivo, False, enc)
            sw.Close()

            Me.writeLog("Se creo el archivo: " & strRutaArchivo)
        Catch ex As Exception
            Me.writeLog("Ocurrio un error al generar archivo de respuesta: " & ex.Message)
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first child of the first node. Missing or empty attributes leave that path
    ''' empty, so a document does not inherit the previous one's paths. An empty list throws, and
    ''' the exception is logged with all three paths empty.
    ''' </summary>
    Private Sub ObtieneRutasDeposito(ByVal nodeList As System.Xml.XmlNodeList)
        ' The reset runs before the Try, so the paths are empty even when reading the node list
        ' throws.
        rutaXmlResultado = "" : rutaPdfResultado = "" : rutaTxtResultado = ""
        Try
            ' Validar si los atributos son nulos o vacíos
            If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaXml") IsNot Nothing Then
                If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaXml").Value <> "" Then
                    rutaXmlResultado = nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaXml").Value
                End If
            End If

            If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaPdf") IsNot Nothing Then
                If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaPdf").Value <> "" Then
                    rutaPdfResultado = nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaPdf").Value
                End If
            End If

            If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaTxt") IsNot Nothing Then
                If nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaTxt").Value <> "" Then
                    rutaTxtResultado = nodeList.Item(0).ChildNodes.Item(0).Attributes("RutaTxt").Value
                End If
            End If
        Catch ex As Exception
            Me.writeLog("Ocurrio un error al obtener las rutas de deposito de archivos: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the file to pBuzonDest and creates the destination folder if needed. The source file
    ''' is left in place. A missing source, or a destination equal to the source, does nothing.
    ''' </summary>
    Private Sub mueveComprobantes(ByVal pRutaArchivo As String, ByVal pBuzonDest As String)
        If File.Exists(pRutaArchivo) Then
            If Not Directory.Exists(Path.GetDirectoryName(pBuzonDest)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(pBuzonDest))
            End If
            If Not pRutaArchivo = pBuzonDest Then
                ' An existing destination is deleted first so that the deletion is logged.
                ' File.Copy with overwrite True would replace it anyway.
                If File.Exists(pBuzonDest) Then
                    File.Delete(pBuzonDest)
                    Me.writeLog("Borrando archivo " & pBuzonDest)
                End If
                File.Copy(pRutaArchivo, pBuzonDest, True)
                Me.writeLog("Moviendo archivo " & Path.GetFileName(pRutaArchivo) & " a " & pBuzonDest & ".")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the mailbox folder through the ByRef rutaSaveCFD. The folder is rooted at
    ''' strBzEntrada, optionally split by a month folder named with the two-digit month followed by
    ''' the four-digit year. The RFC layout is checked before the series layout, so CrearCarpertaRfc
    ''' wins when both flags are set.
    ''' </summary>
    Private Sub GeneraBuzon(ByRef rutaSaveCFD As String, ByVal rfc As String, ByVal tipoCFD As String,
                               ByVal serie As String, ByVal Version As String)
        Try
            If MuestraPorMes = "S" Then
                If CrearCarpertaRfc Then
                    ' Each layout calls existRutaRfc on the base folder, replaces the path with
                    ' rutaTipoDocto's result for the document type, then passes that final path
                    ' and Version to existRutas.
                    rutaSaveCFD = strBzEntrada & "\" & rfc & "\" & DateTime.Now.ToString("MM") & DateTime.Now.ToString("yyyy") & "\"
                    Me.existRutaRfc(rutaSaveCFD)
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                ElseIf CrearCarpetaSerie Then
                    ' The series layout still nests the series under the RFC folder.
                    rutaSaveCFD = strBzEntrada & "\" & rfc & "\" & serie & "\" & DateTime.Now.ToString("MM") & DateTime.Now.ToString("yyyy") & "\"
                    Me.existRutaRfc(rutaSaveCFD)
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                Else
                    rutaSaveCFD = strBzEntrada & "\" & DateTime.Now.ToString("MM") & DateTime.Now.ToString("yyyy") & "\"
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                End If
            Else
                If CrearCarpertaRfc Then
                    rutaSaveCFD = strBzEntrada & "\" & rfc & "\"
                    Me.existRutaRfc(rutaSaveCFD)
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                ElseIf CrearCarpetaSerie Then
                    rutaSaveCFD = strBzEntrada & "\" & rfc & "\" & serie & "\"
                    Me.existRutaRfc(rutaSaveCFD)
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                Else
                    rutaSaveCFD = strBzEntrada & "\"
                    rutaSaveCFD = Me.rutaTipoDocto(tipoCFD, rutaSaveCFD)
                    Me.existRutas(rutaSaveCFD, Version)
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged, so rutaSaveCFD may hold a partly built path when an
            ' exception occurs.
            Me.writeLog("Ocurrio un error en el metodo GeneraBuzon: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns each line of BraladorBDRespaldos.ini from the application folder, in file order and
    ''' without trimming, so blank lines become empty entries. The result is Nothing when the file
    ''' is missing or any read fails, and an empty list when the file is empty.
    ''' </summary>
    Public Function LeeConfBdResp() As List(Of String)
        Dim strSrvAddresss As String = ""
        Dim lstAddress As List(Of String)
        Dim Sr As StreamReader
        Try
            If System.IO.File.Exists(ApplicationPath() & "/BraladorBDRespaldos.ini") Then
                Sr = New StreamReader(ApplicationPath() & "/BraladorBDRespaldos.ini")
                strSrvAddresss = ""
                lstAddress = New List(Of String)
                Do
                    strSrvAddresss = Sr.ReadLine()
                    If strSrvAddresss IsNot Nothing Then
                        lstAddress.Add(strSrvAddresss)
                    End If
                Loop Until strSrvAddresss Is Nothing
                Sr.Close()
                Return lstAddress
            Else : Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' Servidor is either a host or "host|database". Without "|", the database defaults to
''' connBralador. For example, "srv01|facturas" gives Server=srv01;Database=facturas.
''' </summary>
Public Class ConnString
    Public Shared Function getConnString() As String
        Dim server As String
        Dim database As String
        server = My.Settings.Servidor
        database = "connBralador"
        ' A single "|" separates host and database. Only the emptiness check trims, so surrounding
        ' spaces stay in the values used.
        If My.Settings.Servidor.Contains("|") = True Then
            Dim ssrv() As String
            ssrv = My.Settings.Servidor.Split("|"c)
            ' More than one "|", or a blank part on either side, is rejected before the string is
            ' built.
            If ssrv.Length > 2 OrElse String.IsNullOrEmpty(ssrv(0).Trim) OrElse String.IsNullOrEmpty(ssrv(1).Trim) Then
                Throw New Exception("Error en la información de configuración del Servidor de acceso a base de datos")
            End If
            server = ssrv(0)
            database = ssrv(1)
        End If
        ' Credentials and port always come from settings regardless of the Servidor format. For
        ' example, "srv01" alone gives Server=srv01;Database=connBralador.
        Return String.Format("Server={0};Database={1};Uid={2};Pwd={3};Port={4};", server, database, My.Settings.Usuario, My.Settings.Password, My.Settings.Puerto)
    End Function
    ''' <summary>
    ''' Uses the same Servidor validation as getConnString, but the database is always catalogossat.
    ''' Only the host part of "host|database" is used, so "srv01|facturas" gives
    ''' Server=srv01;Database=catalogossat.
    ''' </summary>
    Public Shared Function getConnStringCatSAT() As String
        Dim server As String
        Dim database As String
        server = My.Settings.Servidor
        database = "catalogossat"
        If My.Settings.Servidor.Contains("|") = True Then
            Dim ssrv() As String
            ssrv = My.Settings.Servidor.Split("|"c)
            If ssrv.Length > 2 OrElse String.IsNullOrEmpty(ssrv(0).Trim) OrElse String.IsNullOrEmpty(ssrv(1).Trim) Then
                Throw New Exception("Error en la información de configuración del Servidor de acceso a base de datos")
            End If
            server = ssrv(0)
        End If
        Return String.Format("Server={0};Database={1};Uid={2};Pwd={3};Port={4};", server, database, My.Settings.Usuario, My.Settings.Password, My.Settings.Puerto)
    End Function
End Class
