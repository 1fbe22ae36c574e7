Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports servConnBralador
Imports UtileriasBuzon

''' <summary>
''' Helpers of the CFDI 3.3 stamping tests that go through the service (csServicio): an application
''' domain that executed servConnBralador.exe (the service takes its folder, with Logs and CFDI\, from
''' its entry assembly), a mailbox under a temporary folder, the steps procesaLayoutCfdi3_3 takes after
''' its licence check, and the stamping routine it guards (timbraCfdi33_Bralador, Private) called
''' with an equipoBE of the test.
''' </summary>
Public Module TimbradoServicio

    Private dominio As AppDomain

    ''' <summary>Runs a test's steps (a Shared Sub) in the service's application domain.</summary>
    Public Sub EnServicio(ByVal pasos As CrossAppDomainDelegate)
        If dominio Is Nothing Then
            dominio = AppDomain.CreateDomain("timbrado33", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory})
            dominio.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "servConnBralador.exe"))
        End If
        dominio.DoCallBack(pasos)
    End Sub

    Public Class Buzon
        Public Raiz As String
        Public Servicio As csServicio
        Public Buzones As csUtilsBuzones
        Public Info As csInformacionServicio
        Public Function Ruta(ByVal ParamArray partes() As String) As String
            Return Path.Combine({Raiz}.Concat(partes).ToArray())
        End Function
    End Class

    ''' <summary>The configuration points the mailbox at a new temporary folder; the csServicio reads it.</summary>
    Public Function AbreBuzon(Optional ByVal urlTimbrado As String = Servidor & "SIFEISERVICE", Optional ByVal maxConceptos As Integer = 10,
                              Optional ByVal raiz As String = Nothing) As Buzon
        Dim b As New Buzon With {.Raiz = If(raiz, Path.Combine(Path.GetTempPath(), "buzon33_" & Guid.NewGuid().ToString("N").Substring(0, 8)))}
        Dim dal As New configDAL
        Dim config As configBE = dal.getConfiguracion(Conexion)
        If config Is Nothing Then config = New configBE With {.tiempo = 5000}
        config.bznEntrada = b.Ruta("Entrada") : config.bznSalida = b.Ruta("Salida") : config.bznErroneos = b.Ruta("Erroneos")
        config.bznPendientes = b.Ruta("Pendientes") : config.bznProcesados = b.Ruta("Procesados")
        config.CrearCarpetaRfc = False : config.CrearCarpetaSerie = True : config.subFacturas = ""
        config.Continuar = True : config.UsaBitacora = False
        If config.FolderId = 0 Then dal.registraConfiguracion(config, Conexion) Else dal.modificaConfiguracion(config, Conexion)
        configDAL.actualizaMaximoConceptosMetodoNormal(maxConceptos, Conexion)
        Dim app = csUtilsServicio.ApplicationPath()
        b.Servicio = New csServicio(True, csServicio.enTimbrador.Bralador, urlTimbrado, "", app & "\CFDI\Xsd\cfdv33.xsd",
                                    app & "\CFDI\XsltSat\3_3\cadenaoriginal_3_3.xslt", app & "\openssl.exe", "1.0", "")
        b.Buzones = CType(Campo(b.Servicio, "csUtBuzones"), csUtilsBuzones)
        b.Info = CType(Campo(b.Servicio, "infoServ"), csInformacionServicio)
        Return b
    End Function

    Private Function Campo(ByVal o As Object, ByVal nombre As String) As Object
        Return o.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' What procesaLayoutCfdi3_3 does past its licence check (csServicio.vb:101-169): builds, seals,
    ''' stores the CFDI and leaves it in XML_PARCIAL. Gives the arguments of timbraCfdi33_Bralador.
    ''' </summary>
    Public Function PreparaCfdi(ByVal b As Buzon, ByVal layout As String) As Object()
        Dim serie = "", fecha = "", tipo = "", folio As Long = 0, msg = "", esGlobal As Boolean
        Dim rfc As rfcBE = Nothing, regimen As regimenBE = Nothing, serieBE As serieBE = Nothing
        Dim max = b.Buzones.getMaximoConceptosMetodoNormal()
        Assert.True(csUtilsLayout.obtenInformacionDeLayout3_3(layout, serie, fecha, tipo, folio, rfc, regimen, serieBE, msg, b.Info, esGlobal, max), msg)
        Dim doc As New XmlDocument, comp As New SAT2017.Version3_3.Comprobante, addenda As XmlNode = Nothing, info As New csComprobanteInformacionAdicional
        Assert.True(csUtilsLayout.generaCfdi3_3(layout, doc, comp, msg, info, rfc, b.Info, addenda, regimen, Nothing, serieBE, MidpointRounding.AwayFromZero), msg)
        folio = serieBE.obtenFolioLocal(b.Info.ConexionBD, b.Info.MySettingsRuta, msg)
        comp.Folio = folio.ToString()
        Assert.True(SAT2017.UtilsXml.actualizaAtributoEnCFDI(doc, "cfdi", "Comprobante", "Folio", comp.Folio))
        Dim ret = SAT2017.UtilsXml.sellaComprobante33(doc, serieBE.rutaCert, serieBE.rutaKey, serieBE.pwd, False, b.Info.RutaXsdCfdi3_3, b.Info.RutaXsltCfdi3_3, b.Info.RutaOpenssl, comp)
        Assert.True(ret.EstaSellado, ret.ErrorDetalle)
        info.CadenaOriginal = ret.CadenaOriginal
        info.Hash = csUtilsServicio.GetHash256(ret.CadenaOriginal)
        Dim nombre = b.Buzones.formaNombreCFDI(comp, info, layout, rfc.CreaTxtResp)
        Dim rutaCfdi = b.Buzones.getRutaCompletaSubFolderEntrada(info.TipoDocumento, comp.Emisor.Rfc, comp.Serie, comp.Fecha)
        Dim cfdxml As New csUtilsCFDxml
        Dim id = cfdxml.almacenaCFDI33enBD(msg, b.Info.ConexionBD, comp, info)
        Assert.True(id > 0, msg)
        If addenda IsNot Nothing Then cfdxml.almacenaAddendaenBD(ret.XML.GetElementsByTagName("cfdi:Addenda")(0).OuterXml, id, b.Info.ConexionBD)
        ret.XML.Save(Path.Combine(b.Ruta("Entrada", "XML_PARCIAL"), id & ".xml"))
        b.Buzones.mueveLayoutABuzon(layout, csUtilsBuzones.tipoBuzon.Entrada, "", "", False, "", rfc.CreaTxtResp, csUtilsBuzones.tipoArchivoEntrada.TxtParcial)
        Return {rfc, New equipoBE With {.Clave = "EQUIPO-PRUEBA"}, serie, id, folio, info, rutaCfdi, nombre, max, False, False}
    End Function

    ''' <summary>timbraCfdi33_Bralador (Private) with the arguments given (the last two: collect a global invoice, recover a 307).</summary>
    Public Sub Timbra(ByVal b As Buzon, ByVal args As Object(), Optional ByVal recogeGlobal As Boolean = False, Optional ByVal recoge307 As Boolean = False)
        args(9) = recogeGlobal
        args(10) = recoge307
        GetType(csServicio).GetMethod("timbraCfdi33_Bralador", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b.Servicio, args)
    End Sub

    ''' <summary>Deletes what the test left: the issuer's records and CSD, and the mailbox folder.</summary>
    Public Sub Limpia(ByVal e As Emisor, ByVal b As Buzon)
        BorraEmisor(e)
        If Directory.Exists(b.Raiz) Then Directory.Delete(b.Raiz, True)
    End Sub

    ''' <summary>A column of the CFDI's row.</summary>
    Public Function Columna(ByVal id As Integer, ByVal nombre As String) As String
        Return Convert.ToString(csConexionBD.escalar(Conexion, "SELECT " & nombre & " FROM cfdfacturas WHERE IdCFDFacturas = @id", "@id", id))
    End Function

End Module
