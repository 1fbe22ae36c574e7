Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace UtileriasBuzon
    ''' <summary>
    ''' Series de folios (tabla serie) y consumo de folios de facturas globales. La contraseña del
    ''' CSD se guarda siempre cifrada y se devuelve descifrada (la usan el sellado y openssl); las
    ''' rutas del .cer/.key sin carpeta se completan con ruta\Cert.
    ''' </summary>
    Public Class serieDAL
        Private Const campos As String = "idEmpresa=@idEmpresa, rfcCont=@rfcCont, Serie=@Serie, FolioInicial=@FolioInicial, FolioFinal=@FolioFinal, FolioSig=@FolioSig, Cantidad=@Cantidad, Expedidos=@Expedidos, StatusAutoriza=@StatusAutoriza, noCertificado=@noCertificado, noAprobacion=@noAprobacion, anioAprobacion=@anioAprobacion, rutaCert=@rutaCert, rutaKey=@rutaKey, pwd=@pwdCifrado, Esquema=@Esquema, Sucursal=@Sucursal"

        ''' <summary>
        ''' Returns pwd as it is when the decrypt helper changes it, which marks it as already
        ''' encrypted; otherwise encrypts it. A caller may therefore pass either the plain password
        ''' that series hands back or one still encrypted, and this method encrypts it at most once.
        ''' </summary>
        Private Shared Function cifrada(ByVal pwd As String) As String
            If RijndaelSimple.desencriptaSiCifrado(pwd) <> pwd Then Return pwd
            Return RijndaelSimple.encriptaDefault(pwd)
        End Function

        ''' <summary>
        ''' A bare file name becomes ruta\Cert\archivo, with the trailing separators of ruta trimmed
        ''' first. A value that already holds a slash or backslash, an empty name or an empty ruta
        ''' is returned unchanged. Example: "C:\Datos\" and "a.cer" give "C:\Datos\Cert\a.cer".
        ''' </summary>
        Private Shared Function completaRuta(ByVal ruta As String, ByVal archivo As String) As String
            If archivo = "" OrElse archivo.Contains("\") OrElse archivo.Contains("/") OrElse String.IsNullOrEmpty(ruta) Then Return archivo
            Return ruta.TrimEnd("\"c, "/"c) & "\Cert\" & archivo
        End Function

        ''' <summary>
        ''' Common read path for every serie query. It maps the rows with lista, then sets each
        ''' password to the decrypt helper's result and completes both certificate paths, so each
        ''' serieBE from the public getters comes back already prepared.
        ''' </summary>
        Private Shared Function series(ByVal conexion As String, ByVal ruta As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As List(Of serieBE)
            Dim lista As List(Of serieBE) = csConexionBD.lista(Of serieBE)(conexion, sql, parametros)
            For Each s As serieBE In lista
                ' The entity now holds what the helper returned; any write goes back through
                ' parametrosSerie, which encrypts again.
                s.pwd = RijndaelSimple.desencriptaSiCifrado(s.pwd)
                s.rutaCert = completaRuta(ruta, s.rutaCert)
                s.rutaKey = completaRuta(ruta, s.rutaKey)
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Same preparation as series, but keeps only the first row, so the SQL's ORDER BY decides
        ''' which one.
        ''' </summary>
        Private Shared Function unaSerie(ByVal conexion As String, ByVal ruta As String, ByVal sql As String, ByVal ParamArray parametros() As Object) As serieBE
            Dim lista As List(Of serieBE) = series(conexion, ruta, sql, parametros)
            If lista.Count = 0 Then Return Nothing
            Return lista(0)
        End Function

        ''' <summary>Parámetros de la serie con la contraseña cifrada.</summary>
        Private Shared Function parametrosSerie(ByVal s As serieBE, ByVal ParamArray extra() As Object) As Object()
            ' Builds the flat name/value array that csConexionBD binds two at a time. Every field
            ' is bound even when the SQL uses only some of them, so one builder serves the inserts
            ' and all of the updates.
            Dim p As New List(Of Object) From {"@Id", s.Id, "@idEmpresa", s.idEmpresa, "@rfcCont", s.rfcCont, "@Serie", s.Serie,
                "@FolioInicial", s.FolioInicial, "@FolioFinal", s.FolioFinal, "@FolioSig", s.FolioSig, "@Cantidad", s.Cantidad,
                "@Expedidos", s.Expedidos, "@StatusAutoriza", s.StatusAutoriza, "@noCertificado", s.noCertificado,
                "@noAprobacion", s.noAprobacion, "@anioAprobacion", s.anioAprobacion, "@rutaCert", s.rutaCert, "@rutaKey", s.rutaKey,
                "@pwdCifrado", cifrada(s.pwd), "@Esquema", s.Esquema, "@Sucursal", s.Sucursal}
            ' Extra pairs go at the end, such as @idSerie for updates that pick the row by a key
            ' other than s.Id.
            p.AddRange(extra)
            Return p.ToArray
        End Function

        Public Function getNumeroSeries(ByVal conexion As String) As Integer
            ' COUNT(*) always yields one row, so escalar returns a number here rather than
            ' Nothing.
            Return CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM serie"))
        End Function

        ''' <summary>
        ''' All series, grouped by RFC and then name, with the lowest Id first within each name.
        ''' </summary>
        Public Function getSeries(ByVal conexion As String, ByVal ruta As String) As List(Of serieBE)
            Return series(conexion, ruta, "SELECT * FROM serie ORDER BY rfcCont, Serie, Id")
        End Function

        Public Function getSeriesByRfc(ByVal rfc As String, ByVal conexion As String, ByVal ruta As String) As List(Of serieBE)
            Return series(conexion, ruta, "SELECT * FROM serie WHERE rfcCont=@r ORDER BY Serie, Id", "@r", rfc)
        End Function

        Public Function getSerieById(ByVal conexion As String, ByVal id As String, ByVal ruta As String) As serieBE
            ' The id arrives as text and goes through CInt, so a non-numeric value throws before
            ' the query runs.
            Return unaSerie(conexion, ruta, "SELECT * FROM serie WHERE Id=@id", "@id", CInt(id))
        End Function

        Public Function getSerieByName(ByVal conexion As String, ByVal serie As String, ByVal rfc As String, ByVal ruta As String) As serieBE
            ' Several rows can share a name and RFC. StatusAutoriza<>'A' is 0 for authorized rows,
            ' so they sort first, and then the newest Id wins; an authorized series is chosen over
            ' a newer unauthorized one.
            Return unaSerie(conexion, ruta, "SELECT * FROM serie WHERE Serie=@s AND rfcCont=@r ORDER BY StatusAutoriza<>'A', Id DESC LIMIT 1", "@s", serie, "@r", rfc)
        End Function

        ''' <summary>RFCs con series, columna rfcCont; el renglón 0 es "ninguno elegido".</summary>
        Public Function getRfcForCombo(ByVal conexion As String) As DataTable
            ' The placeholder text is the first row, so a combo bound to this table shows it at
            ' index 0 with the RFCs after it.
            Return csConexionBD.consulta(conexion, "SELECT 'Seleccione un RFC' AS rfcCont UNION ALL (SELECT DISTINCT rfcCont FROM serie ORDER BY rfcCont)")
        End Function

        ''' <summary>Alta de una serie (con el Id que da el servidor, si lo trae); si ese Id ya existe la actualiza. Devuelve el resultado en texto.</summary>
        Public Function registraSerieCFDI(ByVal serie As serieBE, ByVal conexion As String, ByVal ruta As String) As String
            ' Database errors become the returned text instead of propagating, so callers learn
            ' the outcome only from the message.
            Try
                ' Updates only when a positive Id from the entity is already present locally; an
                ' Id of 0 or less skips the lookup.
                If serie.Id > 0 AndAlso csConexionBD.escalar(conexion, "SELECT Id FROM serie WHERE Id=@id", "@id", serie.Id) IsNot Nothing Then
                    ' Rewrites the whole SET list, including FolioSig and Expedidos, on the row
                    ' chosen by @Id.
                    csConexionBD.ejecuta(conexion, "UPDATE serie SET " & campos & " WHERE Id=@Id", parametrosSerie(serie))
                    Return String.Format("Serie {0} del RFC {1} actualizada.", serie.Serie, serie.rfcCont) & vbCrLf
                End If
                If serie.Id > 0 Then
                    ' The given Id is put in the SET list, so it is kept as the row key and
                    ' serie.Id is not changed.
                    csConexionBD.ejecuta(conexion, "INSERT INTO serie SET Id=@Id, " & campos, parametrosSerie(serie))
                Else
                    ' With no Id, the database assigns one and it is written back to the entity;
                    ' actualizaSeriesFromXML checks that value for 0.
                    serie.Id = csConexionBD.inserta(conexion, "INSERT INTO serie SET " & campos, parametrosSerie(serie))
                End If
                Return String.Format("Serie {0} del RFC {1} registrada.", serie.Serie, serie.rfcCont) & vbCrLf
            Catch ex As Exception
                ' On failure the text carries the exception message, and serie.Id keeps the value
                ' it had before the attempt.
                Return String.Format("No se registró la serie {0} del RFC {1}: {2}", serie.Serie, serie.rfcCont, ex.Message) & vbCrLf
            End Try
        End Function

        ''' <summary>Alta con Id generado; devuelve el Id.</summary>
        Public Function registraSerie(ByVal serie As serieBE, ByVal conexion As String) As Integer
            ' Unlike registraSerieCFDI, database exceptions reach the caller here.
            serie.Id = csConexionBD.inserta(conexion, "INSERT INTO serie SET " & campos, parametrosSerie(serie))
            Return serie.Id
        End Function

        ''' <summary>Cambio de la serie, su certificado y contraseña.</summary>
        Public Function actualizaSerie(ByVal serie As serieBE, ByVal conexion As String) As Boolean
            ' Changes only the name, approval number, both paths and the password; the other bound
            ' values are not used by this SQL.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET Serie=@Serie, noAprobacion=@noAprobacion, rutaCert=@rutaCert, rutaKey=@rutaKey, pwd=@pwdCifrado WHERE Id=@Id", parametrosSerie(serie)) > 0
        End Function

        ''' <summary>Nuevo certificado de la serie: rutas, contraseña, número de certificado y sucursal.</summary>
        Public Function actualizaSerieNuevo(ByVal serie As serieBE, ByVal conexion As String) As Boolean
            ' Same row choice by @Id; the folio counters and the name stay as stored.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET rutaCert=@rutaCert, rutaKey=@rutaKey, pwd=@pwdCifrado, noCertificado=@noCertificado, Sucursal=@Sucursal WHERE Id=@Id", parametrosSerie(serie)) > 0
        End Function

        ''' <summary>Folios agregados: rango y contadores de la serie id.</summary>
        Public Function actualizaSerieCFDI(ByVal serie As serieBE, ByVal id As Integer, ByVal conexion As String) As Boolean
            ' The row is picked by the separate id argument through @idSerie, not by serie.Id.
            ' FolioSig and Expedidos are left as they are.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET FolioInicial=@FolioInicial, FolioFinal=@FolioFinal, Cantidad=@Cantidad WHERE Id=@idSerie", parametrosSerie(serie, "@idSerie", id)) > 0
        End Function

        ''' <summary>Folios liberados: nuevo folio final y cantidad.</summary>
        Public Function actualizaSerieLib(ByVal serie As serieBE, ByVal conexion As String) As Boolean
            ' Same update, with the entity's own Id as the row key.
            Return actualizaSerieCFDI(serie, serie.Id, conexion)
        End Function

        ''' <summary>Baja de una serie liberada por completo.</summary>
        Public Function EliminaSerieLib(ByVal id As Integer, ByVal rfc As String, ByVal conexion As String) As Boolean
            ' Both Id and RFC must match, so an Id that belongs to another RFC deletes nothing and
            ' returns False.
            Return csConexionBD.ejecuta(conexion, "DELETE FROM serie WHERE Id=@id AND rfcCont=@r", "@id", id, "@r", rfc) > 0
        End Function

        ''' <summary>Baja de todas las series del RFC.</summary>
        Public Function EliminaSerie(ByVal rfc As String, ByVal conexion As String) As Boolean
            ' False only means no rows were deleted; database errors throw.
            Return csConexionBD.ejecuta(conexion, "DELETE FROM serie WHERE rfcCont=@r", "@r", rfc) > 0
        End Function

        Public Function actualizaVersion(ByVal version As String, ByVal rfc As String, ByVal conexion As String) As Boolean
            ' Sets the schema on every series of the RFC in one statement.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET Esquema=@v WHERE rfcCont=@r", "@v", version, "@r", rfc) > 0
        End Function

        Public Function actualizaStatus(ByVal status As String, ByVal serie As String, ByVal folioFinal As String, ByVal rfcCont As String, ByVal conexion As String) As Boolean
            ' folioFinal comes as text and goes through CInt, so a non-numeric value throws. The
            ' series is found by name, final folio and RFC rather than by Id.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET StatusAutoriza=@st WHERE Serie=@s AND FolioFinal=@f AND rfcCont=@r",
                                        "@st", status, "@s", serie, "@f", CInt(folioFinal), "@r", rfcCont) > 0
        End Function

        ''' <summary>Tras el cambio de esquema en el servidor, las series CFD del RFC pasan a CFDI32. "" = correcto, si no el error.</summary>
        Public Function convierteSeriesCFDaCFDI(ByVal rfc As String, ByVal detalle As String, ByVal conexion As String) As String
            Try
                ' Every series of the RFC also gets noAprobacion '0' and anioAprobacion 0. Both
                ' the no-rows case and an exception return a non-empty text that ends with
                ' detalle.
                If csConexionBD.ejecuta(conexion, "UPDATE serie SET Esquema='CFDI32', noAprobacion='0', anioAprobacion=0 WHERE rfcCont=@r", "@r", rfc) > 0 Then Return ""
                Return "No se encontraron series del RFC " & rfc & " en la base local:" & vbCrLf & detalle
            Catch ex As Exception
                Return ex.Message & vbCrLf & detalle
            End Try
        End Function

        ''' <summary>
        ''' Instala las series de un archivo XML: cada elemento regSerie (o serie) con Serie,
        ''' FolioInicial, FolioFinal, FolioSig, Cantidad, Expedidos, StatusAutoriza, noAprobacion,
        ''' anioAprobacion, noCertificado, Esquema e Id opcionales, y el RFC en RfcCont del elemento o
        ''' de un elemento que lo contiene. La serie de mismo RFC y nombre se actualiza; si no, se da de alta.
        ''' </summary>
        Public Function actualizaSeriesFromXML(ByVal rutaXml As String, ByRef msg As String, ByVal conexion As String) As Boolean
            Dim doc As New XmlDocument
            ' msg is cleared and then gains one line per failed series. The result is False when
            ' the file cannot be loaded or any series fails, but the remaining series are still
            ' processed.
            Dim correcto As Boolean = True
            msg = ""
            Try
                doc.Load(rutaXml)
            Catch ex As Exception
                msg = "No se pudo leer el archivo de series: " & ex.Message
                Return False
            End Try
            ' local-name() makes the match ignore XML namespaces, and // finds the elements at any
            ' depth.
            For Each nodo As XmlElement In doc.SelectNodes("//*[local-name()='regSerie' or local-name()='serie']")
                Dim s As New serieBE
                Try
                    Dim padre As XmlNode = nodo
                    ' Walks up from the element through its ancestors until one yields a RfcCont
                    ' child or attribute, so the RFC can be given once on a containing element.
                    ' The document node's Nothing parent ends the loop when no ancestor has it.
                    While padre IsNot Nothing AndAlso s.rfcCont = ""
                        s.rfcCont = texto(padre, "RfcCont")
                        padre = padre.ParentNode
                    End While
                    ' Val reads the leading number and yields 0 for empty or non-numeric text, so
                    ' a missing field becomes 0 instead of raising; "12abc" gives 12.
                    s.Id = CInt(Val(texto(nodo, "Id")))
                    s.Serie = texto(nodo, "Serie")
                    s.FolioInicial = CInt(Val(texto(nodo, "FolioInicial")))
                    s.FolioFinal = CInt(Val(texto(nodo, "FolioFinal")))
                    s.FolioSig = CInt(Val(texto(nodo, "FolioSig")))
                    s.Cantidad = CInt(Val(texto(nodo, "Cantidad")))
                    s.Expedidos = CInt(Val(texto(nodo, "Expedidos")))
                    ' A missing StatusAutoriza defaults to "A", and a missing noAprobacion
                    ' defaults to "0".
                    s.StatusAutoriza = If(texto(nodo, "StatusAutoriza") = "", "A", texto(nodo, "StatusAutoriza"))
                    s.noAprobacion = If(texto(nodo, "noAprobacion") = "", "0", texto(nodo, "noAprobacion"))
                    ' CShort throws above 32767, which fails only this series.
                    s.anioAprobacion = CShort(Val(texto(nodo, "anioAprobacion")))
                    s.noCertificado = texto(nodo, "noCertificado")
                    s.Esquema = texto(nodo, "Esquema")
                    ' Raised inside the per-series Try, so it only adds a line to msg and the loop
                    ' continues.
                    If s.rfcCont = "" OrElse s.Serie = "" Then Throw New Exception("falta el RFC o el nombre de la serie")
                    ' Matches by RFC and name, taking the lowest Id among duplicates; the Id read
                    ' from the XML is not used to find the row.
                    Dim existente As Object = csConexionBD.escalar(conexion, "SELECT Id FROM serie WHERE rfcCont=@r AND Serie=@s ORDER BY Id LIMIT 1", "@r", s.rfcCont, "@s", s.Serie)
                    If existente IsNot Nothing Then
                        ' IF(@x='', column, @x) keeps the stored certificate number and schema
                        ' when the XML left them empty. The paths and password are not in this
                        ' SET, so the empty values on the new entity leave them untouched.
                        csConexionBD.ejecuta(conexion, "UPDATE serie SET FolioInicial=@FolioInicial, FolioFinal=@FolioFinal, FolioSig=@FolioSig, Cantidad=@Cantidad, Expedidos=@Expedidos, StatusAutoriza=@StatusAutoriza, noAprobacion=@noAprobacion, anioAprobacion=@anioAprobacion, noCertificado=IF(@noCertificado='', noCertificado, @noCertificado), Esquema=IF(@Esquema='', Esquema, @Esquema) WHERE Id=@idSerie",
                                             parametrosSerie(s, "@idSerie", CInt(existente)))
                    Else
                        ' The text returned by registraSerieCFDI is dropped. With no Id in the
                        ' XML, a failed insert leaves s.Id at 0, and the next line turns that into
                        ' an error.
                        registraSerieCFDI(s, conexion, "")
                        If s.Id = 0 Then Throw New Exception("no se pudo dar de alta")
                    End If
                Catch ex As Exception
                    correcto = False
                    msg &= String.Format("Serie {0} del RFC {1}: {2}", s.Serie, s.rfcCont, ex.Message) & vbCrLf
                End Try
            Next
            Return correcto
        End Function

        Private Shared Function texto(ByVal nodo As XmlNode, ByVal nombre As String) As String
            ' Looks first for a child element with that local name, then for an attribute, and
            ' returns its trimmed text, or "" when neither exists. nombre goes into the XPath as
            ' is, so it must not contain a quote.
            Dim hijo As XmlNode = nodo.SelectSingleNode("*[local-name()='" & nombre & "']")
            If hijo Is Nothing AndAlso nodo.Attributes IsNot Nothing Then hijo = nodo.Attributes.GetNamedItem(nombre)
            If hijo Is Nothing Then Return ""
            Return hijo.InnerText.Trim
        End Function

        ''' <summary>Un folio más expedido de la serie, si aún le quedan.</summary>
        Public Function actualizaSerieFolioConsumido(ByVal idSerie As Integer, ByVal conexion As String) As Boolean
            ' The Expedidos<Cantidad check is in the same UPDATE, so once Expedidos reaches
            ' Cantidad nothing changes and the result is False. With Cantidad 100 and Expedidos
            ' 99, one call succeeds and the next fails.
            Return csConexionBD.ejecuta(conexion, "UPDATE serie SET Expedidos=Expedidos+1, FolioSig=FolioSig+1 WHERE Id=@id AND Expedidos<Cantidad", "@id", idSerie) > 0
        End Function

        ''' <summary>
        ''' Registra los folios que consumió una factura global (uno ya lo tomó obtenFolioLocal; los
        ''' demás se suman a la serie).
        ''' </summary>
        Public Shared Function almacenaFoliosConsumidosPorFacturaGlobal(ByVal rfc As String, ByVal serie As String, ByVal idCfdi As Integer, ByVal folios As Integer,
                                                                       ByVal fechaTimbrado As String, ByVal cantConceptos As Integer, ByVal conexion As String) As Boolean
            ' Parsed with the invariant culture, so text that culture cannot read throws before
            ' anything is written.
            Dim fecha As Date = Date.Parse(fechaTimbrado, CultureInfo.InvariantCulture)
            ' A single INSERT...SELECT fills Folio from cfdfacturas and UUID from the newest
            ' timbre row of the invoice. It uses 0 and '' when those rows are missing, so the
            ' record is written even if neither exists yet.
            Dim alta As Integer = csConexionBD.ejecuta(conexion,
                "INSERT INTO consumofacturaglobal (RfcCont, Serie, IdCFDFacturas, Folio, FechaCons, UUID, CantConcCfdi, FoliosCons) " &
                "SELECT @r, @s, @id, IFNULL((SELECT Folio FROM cfdfacturas WHERE IdCFDFacturas=@id), 0), @f, IFNULL((SELECT UUID FROM timbre WHERE IdCFDFacturas=@id ORDER BY IdTimbre DESC LIMIT 1), ''), @c, @n",
                "@r", rfc, "@s", serie, "@id", idCfdi, "@f", fecha, "@c", cantConceptos, "@n", folios)
            ' Nothing was inserted, so the serie counters are left alone.
            If alta = 0 Then Return False
            If folios > 1 Then
                ' One folio was already counted, so only the rest are added: folios 5 adds 4 to
                ' Expedidos and FolioSig. This covers every row with that RFC and name, has no
                ' Cantidad limit, and its row count does not affect the True returned.
                csConexionBD.ejecuta(conexion, "UPDATE serie SET Expedidos=Expedidos+@n, FolioSig=FolioSig+@n WHERE rfcCont=@r AND Serie=@s", "@n", folios - 1, "@r", rfc, "@s", serie)
            End If
            Return True
        End Function

        ''' <summary>Folios consumidos por las facturas globales de la serie.</summary>
        Public Shared Function getConsumoFacturaGlobal(ByVal rfc As String, ByVal serie As String, ByVal conexion As String) As DataTable
            ' The history comes back ordered by consumption date, then by folio.
            Return csConexionBD.consulta(conexion, "SELECT RfcCont, Serie, Folio, FechaCons, UUID, CantConcCfdi, FoliosCons FROM consumofacturaglobal WHERE RfcCont=@r AND Serie=@s ORDER BY FechaCons, Folio", "@r", rfc, "@s", serie)
        End Function
    End Class
End Namespace
