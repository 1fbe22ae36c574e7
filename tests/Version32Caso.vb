Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports servConnBralador
Imports UtileriasBuzon

''' <summary>
''' One started service with its own mailboxes and an issuer with a test CSD (inside the service's
''' domain, see EnServicio32). Each job prepares its document as procesaLayoutLocal_CFDI_3_2 /
''' procesaLayoutLocal_Retencion do after the licence check, then calls the service's routine.
''' </summary>
Friend Class CasoCfdi32
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder; the mailboxes and the copia folder that the addendas name
    ''' lie under it.
    ''' </summary>
    Public ReadOnly raiz As String = Path.Combine(Path.GetTempPath(), "v32" & Guid.NewGuid.ToString("N").Substring(0, 8))
    ''' <summary>
    ''' A fresh RFC per instance, so the deletes in Dispose, keyed on it, reach only the rows this
    ''' instance made.
    ''' </summary>
    Public ReadOnly rfc As String = RfcUnico()
    Public ReadOnly conexion As String
    Public ReadOnly servicio As clsConnBralador
    Public ReadOnly serie As serieBE
    ''' <summary>
    ''' Handed to each service routine that takes an equipoBE.
    ''' </summary>
    Public ReadOnly equipo As New equipoBE With {.Clave = "EQUIPO-PRUEBA"}
    ''' <summary>
    ''' Base of the XSLT and XSD paths the jobs pass to the generation and storage routines.
    ''' </summary>
    Public ReadOnly app As String = csUtilsServicio.ApplicationPath()

    ''' <summary>
    ''' Entry point run inside the service's domain: the job's name comes from the domain data
    ''' "prueba", and the instance is disposed even when the job fails.
    ''' </summary>
    Public Shared Sub Corre()
        Using c As New CasoCfdi32
            Try
                ' Invoke with Nothing needs a public instance method without parameters; a failing
                ' assert arrives wrapped in TargetInvocationException, so it is rethrown as a
                ' plain Exception carrying the inner exception's full text, message and stack.
                GetType(CasoCfdi32).GetMethod(CStr(AppDomain.CurrentDomain.GetData("prueba"))).Invoke(c, Nothing)
            Catch ex As TargetInvocationException
                Throw New Exception(ex.InnerException.ToString())
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Order matters: the Servidor setting goes in before the connection string is read, the
    ''' configuration row is written before OnStart, and the two endpoints are set after OnStart, so
    ''' whatever OnStart put in those fields is overwritten.
    ''' </summary>
    Public Sub New()
        PonSetting(GetType(clsConnBralador), "Servidor", "127.0.0.1|connBralador_servicio")
        conexion = ConnString.getConnString()
        Dim dal As New configDAL
        ' With no configuration row a new configBE goes to registraConfiguracion when its FolderId
        ' is 0; otherwise the existing row is modified in place with this instance's mailboxes.
        Dim cfg As configBE = If(dal.getConfiguracion(conexion), New configBE)
        cfg.bznEntrada = buzon("Entrada") : cfg.bznSalida = buzon("Salida") : cfg.bznErroneos = buzon("Erroneos")
        cfg.bznPendientes = buzon("Pendientes") : cfg.bznProcesados = buzon("Procesados") : cfg.subRetencion = "Retenciones"
        cfg.tiempo = 3600000 : cfg.Continuar = True : cfg.UsaBitacora = True : cfg.CrearCarpetaRfc = True : cfg.CrearCarpetaSerie = False
        If cfg.FolderId = 0 Then dal.registraConfiguracion(cfg, conexion) Else dal.modificaConfiguracion(cfg, conexion)
        ' Serie A for this RFC; the response files the jobs expect are named serie_folio_R, so
        ' A_1_R.txt is the one for the first folio this serie hands out.
        serie = RegistraEmisor32(raiz, rfc, "A", True, conexion)
        servicio = New clsConnBralador
        ' The String() is wrapped in an Object() so llama's ParamArray passes it as OnStart's one
        ' argument; passed bare it would be taken as the argument array itself, with no elements.
        llama("OnStart", New Object() {New String() {}})
        pon("rutaWSBralador", UrlSustituto("SIFEISERVICE"))
        pon("rutaWSRetencion", UrlSustituto("SIFEIRETENCIONES"))
    End Sub

    ''' <summary>
    ''' Stops DBTimer, which may be Nothing, so no tick of this service runs later, then deletes
    ''' children before parents: timbre and conceptos before cfdfacturas, timbreret before
    ''' retenciones, and serie and rfc last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim timer = CType(campo("DBTimer"), Timers.Timer)
        If timer IsNot Nothing Then timer.Dispose()
        For Each sentencia As String In {"DELETE FROM timbre WHERE IdCFDFacturas IN (SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont=@r)",
                         "DELETE FROM conceptos WHERE IdCFDFacturas IN (SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont=@r)", "DELETE FROM cfdfacturas WHERE RfcCont=@r",
                         "DELETE FROM timbreret WHERE IdRetenciones IN (SELECT IdRetenciones FROM retenciones WHERE RFCEmisor=@r)", "DELETE FROM retenciones WHERE RFCEmisor=@r",
                         "DELETE FROM serie WHERE rfcCont=@r", "DELETE FROM rfc WHERE Rfc=@r"}
            csConexionBD.ejecuta(conexion, sentencia, "@r", rfc)
        Next
    End Sub

    ''' <summary>
    ''' Paths of the mailboxes that the constructor writes into the configuration.
    ''' </summary>
    Public Function buzon(ByVal nombre As String) As String
        Return Path.Combine(raiz, "Buzones", nombre)
    End Function

    ''' <summary>
    ''' Reaches public and private instance methods; the name must not be overloaded. Arguments
    ''' taken ByRef come back in the args array, which the GeneraBuzon callers read.
    ''' </summary>
    Public Function llama(ByVal metodo As String, ByVal ParamArray args() As Object) As Object
        Return GetType(clsConnBralador).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(servicio, args)
    End Function

    ''' <summary>
    ''' Sets a private instance field of the service, used for the endpoints and the procesa*
    ''' switches.
    ''' </summary>
    Public Sub pon(ByVal nombre As String, ByVal valor As Object)
        GetType(clsConnBralador).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(servicio, valor)
    End Sub

    Public Function campo(ByVal nombre As String) As Object
        Return GetType(clsConnBralador).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(servicio)
    End Function

    ''' <summary>The one file under Entrada with that name (any RFC/month/type subfolder), or Nothing.</summary>
    Public Function enEntrada(ByVal nombre As String) As String
        ' The name may carry wildcards (the jobs pass *); with several matches the first found is
        ' taken.
        Return Directory.GetFiles(buzon("Entrada"), nombre, SearchOption.AllDirectories).FirstOrDefault
    End Function

    ''' <summary>
    ''' A 3.2 layout written in Pendientes and taken as far as procesaLayoutLocal_CFDI_3_2 takes it
    ''' before sending: read, folio, sealed XML, output folder, stored (status P), XML_PARCIAL\id.xml
    ''' and the layout in TXT_PARCIAL. Returns the id; nombre, ruta, xml and addenda come back too.
    ''' </summary>
    Public Function prepara32(ByVal texto As String, ByRef nombre As String, ByRef ruta As String, ByRef xml As XmlDocument, ByRef addenda As XmlNode,
                              Optional ByVal folioCero As Boolean = False) As Integer
        ' A unique layout name in Pendientes, so repeated calls in one job do not collide.
        Dim layout = Path.Combine(buzon("Pendientes"), "fac" & Guid.NewGuid.ToString("N").Substring(0, 6) & ".txt")
        Directory.CreateDirectory(buzon("Pendientes"))
        File.WriteAllText(layout, texto)
        ' f holds twelve Boolean flags, indexes 0 to 11, passed one by one to
        ' esNotaValidaVersion3_X.
        Dim comp As New version3_2.Comprobante, msg = "", cont = True, cadena = "", fb As WSFacturadorService.FacturadorBE = Nothing, f(11) As Boolean
        Dim conceptos As New List(Of conceptosBE)
        Assert.True(csUtilsNOTACFDI.esNotaValidaVersion3_X(comp, layout, msg, cont, addenda, conexion, New regimenBE With {.Regimen = "Regimen General"}, cadena, fb, conceptos, True,
            New Nomina.Nomina, New Detallista.detallista, "", f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(7), f(8), f(9), f(10), f(11), "1.0"), msg)
        ' With folioCero no local folio is consumed and the CFDI goes out with folio 0.
        Dim folio As Long = If(folioCero, 0, serie.obtenFolioLocal(conexion, "", msg))
        xml = ValidaLayout_GeneraXml.GeneraXML_Version3_X(msg, cadena, serie, comp, folio, app & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", app & "\CFDI\Xsd\cfdv3_2.xsd",
            "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, "", False, False, "", False)
        Assert.True(xml IsNot Nothing, msg)
        nombre = csUtilsCFD.formaNombreEnvio(xml)
        ' GeneraBuzon fills its first argument; reflection writes it back into args(0), which
        ' gives the output folder.
        Dim args As Object() = {"", rfc, "FA", serie.Serie, "3.2"}
        llama("GeneraBuzon", args)
        ruta = CStr(args(0))
        ' folioCero stops here: nothing stored, saved or moved, and 0 comes back in place of an
        ' id.
        If folioCero Then Return 0
        Dim id = New csUtilsCFDxml().almacenaCFDIenBD(xml, msg, csUtilsCFDxml.tipoCFD.Factura_3_x, "FA", Path.GetFileName(layout), conexion, "",
                                                      app & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", conceptos, "")
        Assert.True(id > 0, msg)
        Call New csUtilsCFDxml().almacenaAddendaenBD(addenda.OuterXml, id, conexion)
        xml.Save(Path.Combine(buzon("Entrada"), "XML_PARCIAL", id & ".xml"))
        File.Move(layout, Path.Combine(buzon("Entrada"), "TXT_PARCIAL", Path.GetFileName(layout)))
        Return id
    End Function

    Public Function status(ByVal id As Integer) As String
        Return CStr(csConexionBD.escalar(conexion, "SELECT Status FROM cfdfacturas WHERE IdCFDFacturas=@id", "@id", id))
    End Function

    ' ---- CFDI 3.2 jobs ----

    Public Sub FacturaTimbradaConBralador()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing
        ' The 05 line adds an Entrega addenda naming raiz/copia/ as the place to copy the response
        ' file.
        Dim id = prepara32(Layout32(rfc, serie) & "05|<Entrega RutaTxt=""" & raiz & "/copia/""/>" & vbLf, nombre, ruta, xml, addenda)
        ' x.txt is passed as the layout name and 1L as the folio; serie A and folio 1 make the
        ' response name A_1_R.txt checked below.
        llama("enviaAWSBralador", New rfcDAL().getRFCByRFC(rfc, conexion), ruta, nombre, "x.txt", id, addenda, serie.Serie, 1L, "FA", equipo)
        Assert.Equal("A", status(id))
        Dim timbrado As New XmlDocument
        timbrado.Load(enEntrada(nombre & ".xml"))
        ' The UUID read from the stamped XML must be the one stored in timbre for this id.
        Dim uuid = timbrado.GetElementsByTagName("tfd:TimbreFiscalDigital")(0).Attributes("UUID").Value
        Assert.Equal(id, CInt(csConexionBD.escalar(conexion, "SELECT IdCFDFacturas FROM timbre WHERE UUID=@u", "@u", uuid)))
        Assert.NotNull(enEntrada(nombre & ".pdf"))
        ' Once stamped, the partial XML is gone from XML_PARCIAL.
        Assert.False(File.Exists(Path.Combine(buzon("Entrada"), "XML_PARCIAL", id & ".xml")))
        ' the response file, and its copy where the addenda asks
        Assert.Equal(uuid, File.ReadAllLines(Path.Combine(buzon("Entrada"), "TXTRESPUESTA", "A_1_R.txt"))(0))
        Assert.True(File.Exists(Path.Combine(raiz, "copia", "A_1_R.txt")))
    End Sub
    Public Sub FacturaTimbradaPorGuid()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing
        Dim id = prepara32(Layout32(rfc, serie), nombre, ruta, xml, addenda)
        ' With procesaWSBralador off and rutaWSBralador on the EDICOM endpoint, the send goes
        ' through enviaAWSEdicom; it must record an idGUID and exactly one stamp.
        pon("procesaWSBralador", False)
        pon("rutaWSBralador", UrlSustituto("EDICOM"))
        llama("enviaAWSEdicom", New rfcDAL().getRFCByRFC(rfc, conexion), ruta, nombre, "x.txt", id, addenda, serie.Serie, 1L, "", xml, "FA")
        Assert.Equal("A", status(id))
        Assert.NotEqual("", CStr(csConexionBD.escalar(conexion, "SELECT idGUID FROM cfdfacturas WHERE IdCFDFacturas=@id", "@id", id)))
        Assert.Equal(1, CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM timbre WHERE IdCFDFacturas=@id", "@id", id)))
        Assert.Contains("tfd:TimbreFiscalDigital", File.ReadAllText(enEntrada(nombre & ".xml")))
        Assert.NotNull(enEntrada(nombre & ".pdf"))
    End Sub

    Public Sub FacturaDelFacturadorWeb()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing
        ' Prepared with folioCero, so this XML is not stored; the only row of the RFC comes from
        ' the web invoicer's send, which is why the checks below select by RfcCont.
        prepara32(Layout32(rfc, serie), nombre, ruta, xml, addenda, folioCero:=True)
        Global.UtileriasBuzon.XML.csUtilsXML.actualizaAtributoEnCFDI(xml, "folio", "0")
        Dim layout = Path.Combine(buzon("Pendientes"), "web.txt")
        ' A second layout with an extra 06|S line, the one enviaFacturadorWeb gets and files under
        ' Entrada.
        File.WriteAllText(layout, Layout32(rfc, serie) & "06|S" & vbLf)
        pon("procesaWSBralador", False)
        pon("procesaFacturadorWeb", True)
        llama("existRutas", buzon("Entrada") & "\" & rfc & "\", "3.2") ' as procesaLayoutLocal_CFDI_3_2 does before sending
        llama("enviaFacturadorWeb", New WSFacturadorService.FacturadorBE With {.facturaInmediato = True}, layout, xml, addenda, "", "FA",
              app & "\CFDI\XsltSat\Version3_2\cadenaoriginal_3_2.xslt", New List(Of conceptosBE), UrlSustituto("FACTURADORWEB"))
        ' Expected name: facturador-, the RFC, serie A with folio 0, today's date as yyyyMMdd, and
        ' the type FA.
        Dim guardado = enEntrada("facturador-" & rfc & "_A0_" & Date.Now.ToString("yyyyMMdd") & "_FA.xml")
        Assert.NotNull(guardado)
        Assert.Contains("tfd:TimbreFiscalDigital", File.ReadAllText(guardado))
        Assert.NotNull(enEntrada("web.txt"))
        Assert.Equal(1, CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM timbre t JOIN cfdfacturas c ON c.IdCFDFacturas=t.IdCFDFacturas WHERE c.RfcCont=@r", "@r", rfc)))
        Assert.Equal("A", CStr(csConexionBD.escalar(conexion, "SELECT Status FROM cfdfacturas WHERE RfcCont=@r", "@r", rfc)))
    End Sub

    Public Sub LayoutConSerieDesconocidaVaAErroneos()
        Dim layout = Path.Combine(buzon("Pendientes"), "malo.txt")
        Directory.CreateDirectory(buzon("Pendientes"))
        ' Serie ZZ is not registered for the RFC.
        File.WriteAllText(layout, Layout32(rfc, serie).Replace("01|FA|3.2|A|", "01|FA|3.2|ZZ|"))
        llama("procesaLayoutLocal_CFDI_3_2", layout, "3.2")
        Assert.True(File.Exists(Path.Combine(buzon("Erroneos"), "malo.txt")))
        ' The response holds exactly five lines; its name ZZ__R.txt has an empty folio between the
        ' underscores.
        Assert.Equal({"ERROR", "La Serie ZZ no se encontro registrada, favor de verificar.", "ZZ", "", ""},
                     File.ReadAllLines(Path.Combine(buzon("Entrada"), "TXTRESPUESTA", "ZZ__R.txt")))
    End Sub
    Public Sub FacturaPendienteSeRecuperaPorHash()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing, msg = ""
        ' The stamp is taken directly first, then the row gets error 307 and its text, as a send
        ' whose answer was lost leaves it.
        Dim id = prepara32(Layout32(rfc, serie), nombre, ruta, xml, addenda)
        ' stamped, but its answer lost: the stamping service answers 307 to a second send
        Assert.True(New WSBralador.conectaWS(CStr(campo("rutaWSBralador"))).GetTimbre(rfc, "pass", msg, New MemoryStream(Text.Encoding.UTF8.GetBytes(xml.OuterXml)),
                                                                                     id & ".xml", "A", "", "").IsTimbrado, msg)
        Call New csUtilsCFDxml().cambiaCodigoError(id, "307", conexion, "307|El comprobante contiene un timbre previo")
        ' enviaPendientesWsBRALADOR takes one argument, given as Nothing inside an Object() so the
        ' ParamArray passes it rather than a null array.
        llama("enviaPendientesWsBRALADOR", New Object() {Nothing})
        Assert.Equal("A", status(id))
        Assert.Contains("tfd:TimbreFiscalDigital", File.ReadAllText(enEntrada(nombre & ".xml")))
        ' Exactly one timbre row: the stamp is recovered, not taken a second time.
        Assert.Equal(1, CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM timbre WHERE IdCFDFacturas=@id", "@id", id)))
        ' a failed connection that names an address is retried; a CCE code with its text is final
        Assert.True(CBool(llama("verificaConexion", "No es posible conectar con el servidor remoto 10.0.0.150:8080")))
        Assert.False(CBool(llama("verificaConexion", "CCE101 - El atributo Version no tiene el valor 1.1")))
    End Sub

    Public Sub FacturaPendienteConGuidSeTimbra()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing, msg = "", guid = ""
        Dim id = prepara32(Layout32(rfc, serie), nombre, ruta, xml, addenda)
        pon("procesaWSBralador", False)
        pon("rutaWSBralador", UrlSustituto("EDICOM"))
        ' the session was opened and kept before the send failed
        Assert.True(New commBraladorWS.csComunicacion(CStr(campo("rutaWSBralador"))).getLoginWS(rfc, "pass", "", "A", msg, guid), msg)
        ' The guid is stored on the row before enviaPendientes runs with no arguments.
        Call New cfdDAL().ingresaGUID(id, conexion, guid)
        llama("enviaPendientes")
        Assert.Equal("A", status(id))
        ' Names are matched by wildcard with serie A and folio 1 (A1), the date part left open.
        Assert.Contains("tfd:TimbreFiscalDigital", File.ReadAllText(enEntrada("*-" & rfc & "_A1_*_FA.xml")))
        Assert.NotNull(enEntrada("*-" & rfc & "_A1_*_FA.pdf"))
        Assert.Equal(1, CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM timbre WHERE IdCFDFacturas=@id", "@id", id)))
    End Sub

    Public Sub NominaXmlSeValidaTimbraYArchiva()
        Dim comp As New version3_2.Comprobante, msg = "", cont = True, addenda As XmlNode = Nothing, cadena = "", fb As WSFacturadorService.FacturadorBE = Nothing, f(11) As Boolean
        Dim layout = Path.Combine(raiz, "n.txt")
        File.WriteAllText(layout, Layout32(rfc, serie))
        ' Used only to fill comp from the layout; its result is not checked.
        csUtilsNOTACFDI.esNotaValidaVersion3_X(comp, layout, msg, cont, addenda, conexion, New regimenBE With {.Regimen = "Regimen General"}, cadena, fb, New List(Of conceptosBE), True,
            New Nomina.Nomina, New Detallista.detallista, "", f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(7), f(8), f(9), f(10), f(11), "1.0")
        ' Folio 5, which appears as _A_5_ in the stamped file's name.
        comp.folio = "5"
        Dim xml = New Global.UtileriasBuzon.XML.csUtilsXML().formaXmlBaseCFDI_Version3_X(comp, Date.Now, False, False, False, False, False, False, False, False, False, True, False, False, msg)
        ' The complement goes under the root in the cfdi namespace of 3.2.
        Dim complemento = CType(xml.DocumentElement.AppendChild(xml.CreateElement("cfdi", "Complemento", version3_2.Comprobante.Ns)), XmlElement)
        ' first outside the complement's rules (TipoNomina neither O nor E): refused with nomina12.xsd's message
        complemento.InnerXml = "<nomina12:Nomina xmlns:nomina12=""http://www.sat.gob.mx/nomina12"" Version=""1.2"" TipoNomina=""Z"" FechaPago=""2026-12-15"" FechaInicialPago=""2026-12-01"" " &
            "FechaFinalPago=""2026-12-15"" NumDiasPagados=""15""><nomina12:Receptor Curp=""XEXX010101HNEXXXA4"" TipoContrato=""01"" TipoRegimen=""02"" NumEmpleado=""7"" " &
            "Departamento=""Ventas"" PeriodicidadPago=""04"" ClaveEntFed=""JAL""><nomina12:SubContratacion RfcLabora=""XAXX010101000"" PorcentajeTiempo=""100""/></nomina12:Receptor></nomina12:Nomina>"
        Directory.CreateDirectory(buzon("Pendientes"))
        ' the service's tick takes an XML that lies alone in Pendientes (here the tick's licence check refuses it)
        xml.Save(Path.Combine(buzon("Pendientes"), "solo.xml"))
        llama("EnviaLayout", Nothing, Nothing)
        Assert.True(File.Exists(Path.Combine(buzon("Erroneos"), "solo.xml")))
        xml.Save(Path.Combine(buzon("Pendientes"), rfc & ".xml"))
        ' Passed straight to timbraXmlNomina, the invalid complement is refused by schema
        ' validation: the file goes to Erroneos and the reason is logged.
        llama("timbraXmlNomina", Path.Combine(buzon("Pendientes"), rfc & ".xml"), "XML", equipo)
        Assert.True(File.Exists(Path.Combine(buzon("Erroneos"), rfc & ".xml")))
        Assert.Contains("Moviendo archivo " & rfc & ".xml al Buzón de Erroneos. XML del comprobante inválido: The 'TipoNomina' attribute is invalid",
                        File.ReadAllText(CasoServicio.archivoLog))
        ' TipoNomina O is within the rule; the same document is saved again under another name and
        ' stamped.
        CType(complemento.FirstChild, XmlElement).SetAttribute("TipoNomina", "O")
        xml.Save(Path.Combine(buzon("Pendientes"), "nomina.xml"))
        llama("timbraXmlNomina", Path.Combine(buzon("Pendientes"), "nomina.xml"), "XML", equipo)
        ' The stamped receipt is found as type RN with status A for this RFC.
        Dim id = CInt(csConexionBD.escalar(conexion, "SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont=@r AND TipoDocto='RN' AND Status='A'", "@r", rfc))
        ' Name built as RFC_CFDi_serie_folio_date: comp.fecha's first ten characters, yyyy-MM-dd,
        ' with the hyphens dropped.
        Dim nombre = rfc & "_CFDi_A_5_" & comp.fecha.Substring(0, 10).Replace("-", "")
        ' Backslashes become the platform separator so the comparison with Path.Combine holds on
        ' either system; Ventas is the Departamento given in the complement.
        Assert.Contains(Path.Combine("Ventas", "XAXX010101000", "XML"), enEntrada(nombre & ".xml").Replace("\", Path.DirectorySeparatorChar))
        ' A copy named nomina_ plus the id is filed as well.
        Assert.NotNull(enEntrada("nomina_" & id & ".xml"))
        Assert.False(File.Exists(Path.Combine(buzon("Pendientes"), "nomina.xml")))
    End Sub

    ' ---- retention jobs ----

    ''' <summary>A retention layout taken as far as procesaLayoutLocal_Retencion takes it before sending (as prepara32).</summary>
    Public Function preparaRetencion(ByRef nombre As String, ByRef ruta As String, ByRef xml As XmlDocument) As Integer
        Dim layout = Path.Combine(buzon("Pendientes"), "ret" & Guid.NewGuid.ToString("N").Substring(0, 6) & ".txt")
        Directory.CreateDirectory(buzon("Pendientes"))
        File.WriteAllText(layout, LayoutRetencion(rfc, serie))
        Dim ret As New Retenciones, msg = "", cadena = "", folioTexto = ""
        Assert.True(csUtilsNOTACFDI.esNotaValidaRetencion(ret, layout, msg, cadena, True, folioTexto), msg)
        Dim folio = serie.obtenFolioLocal(conexion, "", msg)
        xml = ValidaLayout_GeneraXml.GeneraXML_Retencion(msg, cadena, folio, app & "\CFDI\XsltSat\Version3_2\retenciones.xslt", app & "\CFDI\Xsd\retencionpagov1.xsd",
            "", "", "", "", "", "", "", "", "", "", "", serie, ret, folioTexto, "")
        Assert.True(xml IsNot Nothing, msg)
        nombre = csUtilsCFD.formaNombreEnvio(xml)
        ' Type RE and R as the last argument, against FA and 3.2 for invoices.
        Dim args As Object() = {"", rfc, "RE", serie.Serie, "R"}
        llama("GeneraBuzon", args)
        ruta = CStr(args(0))
        ' Stored in retenciones, not cfdfacturas, with the serie and folio taken above.
        Dim id = New csUtilsCFDxml().almacenaRetencionenBD(xml, msg, "RE", Path.GetFileName(layout), conexion, cadena, app & "\CFDI\XsltSat\Version3_2\retenciones.xslt", serie.Serie, folio)
        Assert.True(id > 0, msg)
        xml.Save(Path.Combine(buzon("Entrada"), "XML_PARCIAL", id & ".xml"))
        File.Move(layout, Path.Combine(buzon("Entrada"), "TXT_PARCIAL", Path.GetFileName(layout)))
        Return id
    End Function

    Private Function statusRet(ByVal id As Integer) As String
        Return CStr(csConexionBD.escalar(conexion, "SELECT Status FROM retenciones WHERE IdRetenciones=@id", "@id", id))
    End Function

    Public Sub RetencionTimbradaYArchivada()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing
        Dim id = preparaRetencion(nombre, ruta, xml)
        ' Nothing as addenda: retentions carry none here.
        llama("enviaAWSBraladorRetencion", New rfcDAL().getRFCByRFC(rfc, conexion), ruta, nombre, "x.txt", id, Nothing, serie.Serie, 1L, "RE", equipo)
        Assert.Equal("A", statusRet(id))
        Assert.Equal(1, CInt(csConexionBD.escalar(conexion, "SELECT COUNT(*) FROM timbreret WHERE IdRetenciones=@id", "@id", id)))
        ' Filed under the Retenciones subfolder set as subRetencion in the constructor.
        Assert.Contains(Path.Combine("Retenciones", "XML"), enEntrada(nombre & ".xml").Replace("\", Path.DirectorySeparatorChar))
        Assert.NotNull(enEntrada(nombre & ".pdf"))
    End Sub

    Public Sub RetencionPendienteSeRecuperaPorHash()
        Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, msg = ""
        Dim id = preparaRetencion(nombre, ruta, xml)
        ' Same 307 path as invoices: stamped directly, marked 307, then recovered by
        ' enviaPendientesWsRETENCIONES.
        Assert.True(New WSBraladorRetencion.conectaWS(CStr(campo("rutaWSRetencion"))).GetTimbre(rfc, "pass", msg, New MemoryStream(Text.Encoding.UTF8.GetBytes(xml.OuterXml)),
                                                                                             id & ".xml", "A", "").IsTimbrado, msg)
        Call New csUtilsCFDxml().cambiaCodigoErrorRetencion(id, "307", conexion, "307|El comprobante contiene un timbre previo")
        llama("enviaPendientesWsRETENCIONES")
        Assert.Equal("A", statusRet(id))
        Assert.Contains("tfd:TimbreFiscalDigital", File.ReadAllText(enEntrada(nombre & ".xml")))
    End Sub
    Public Sub RetencionConSerieDesconocidaVaAErroneos()
        Dim layout = Path.Combine(buzon("Pendientes"), "retmala.txt")
        Directory.CreateDirectory(buzon("Pendientes"))
        ' Serie A is replaced by the unregistered ZZ in the retention layout's first line.
        File.WriteAllText(layout, LayoutRetencion(rfc, serie).Replace("01|RE|R||A|", "01|RE|R||ZZ|"))
        llama("procesaLayoutLocal_Retencion", layout, "1.0")
        Assert.True(File.Exists(Path.Combine(buzon("Erroneos"), "retmala.txt")))
        ' Single demands exactly one response file in TXTRESPUESTA and fails on none or several.
        Assert.Contains("La Serie ZZ no se encontro registrada", File.ReadAllText(Directory.GetFiles(Path.Combine(buzon("Entrada"), "TXTRESPUESTA")).Single))
    End Sub
    Public Sub RutasDeEntregaNoPasanAlSiguienteComprobante()
        ' The rfcBE is read once and shared by both sends, as one service instance handles them in
        ' turn.
        Dim rfcBE = New rfcDAL().getRFCByRFC(rfc, conexion)
        ' First a layout with the Entrega addenda, then one without; both use the same service
        ' instance.
        For Each addendaLayout In {"05|<Entrega RutaTxt=""" & raiz & "/copia/""/>" & vbLf, ""}
            Dim nombre = "", ruta = "", xml As XmlDocument = Nothing, addenda As XmlNode = Nothing
            Dim id = prepara32(Layout32(rfc, serie) & addendaLayout, nombre, ruta, xml, addenda)
            llama("enviaAWSBralador", rfcBE, ruta, nombre, "x.txt", id, addenda, serie.Serie, 1L, "FA", equipo)
        Next
        Assert.True(File.Exists(Path.Combine(raiz, "copia", "A_1_R.txt")))
        ' Folio 1 got its copy; folio 2, sent without an addenda, must not reuse the first one's
        ' route.
        Assert.False(File.Exists(Path.Combine(raiz, "copia", "A_2_R.txt")))
    End Sub
End Class
