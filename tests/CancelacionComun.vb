Imports System.IO
Imports System.Net
Imports System.Reflection
Imports UtileriasBuzon

''' <summary>
''' Helpers of the cancellation tests: an issuer with its PFX (openssl, the RFC in the subject) and a
''' mailbox of its own; documents as the stamping path leaves them (the stand-in's kept XML, the
''' rows, the XML in Entrada); the service started in-process on that mailbox, ticked by hand.
''' </summary>
Public Module CancelacionComun

    Public Class EmisorCanc
        Public Rfc As String
        Public Carpeta As String
        Public ReadOnly Property Buzon(ByVal nombre As String) As String
            Get
                Return Path.Combine(Carpeta, nombre)
            End Get
        End Property
    End Class

    ''' <summary>A new RFC with its PFX (password pfx12345) and the folders of its mailbox.</summary>
    Public Function EmisorConPfx(Optional ByVal creaTxtResp As Boolean = False, Optional ByVal resguardo As Boolean = False, Optional ByVal conPfx As Boolean = True) As EmisorCanc
        Dim e As New EmisorCanc With {.Rfc = TimbradoComun.RfcUnico()}
        e.Carpeta = Path.Combine(Path.GetTempPath(), "cancelacion_" & e.Rfc)
        For Each b In {"Entrada", "Salida", "Pendientes", "Erroneos", "Procesados"}
            Directory.CreateDirectory(e.Buzon(b))
        Next
        Call New rfcDAL().registraRfc(New rfcBE With {.Rfc = e.Rfc, .Contrasena = RijndaelSimple.encriptaDefault("cuenta"), .CreaTxtResp = creaTxtResp, .ResguardoPDF = resguardo}, Conexion)
        If conPfx Then
            Dim csd = SeriesAyudas.Csd(e.Rfc, "pfx12345", e.Carpeta, "30001000000300023708")
            Dim pfx = Path.Combine(e.Carpeta, e.Rfc & ".pfx")
            Using p = Process.Start(New ProcessStartInfo("bash", String.Format("-c ""openssl x509 -inform DER -in {0} -out c.pem && openssl pkcs8 -inform DER -in {1} -passin pass:pfx12345 -out k.pem && " &
                "openssl pkcs12 -export -in c.pem -inkey k.pem -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:pfx12345 -out {2} && rm k.pem""", csd(0), csd(1), pfx)) With {.WorkingDirectory = e.Carpeta, .UseShellExecute = False})
                p.WaitForExit()
            End Using
            Call New pfxDAL().registraPFX(New pfxBE With {.RfcCont = e.Rfc, .Ruta = pfx, .Password = RijndaelSimple.encriptaDefault("pfx12345")}, Conexion)
        End If
        Return e
    End Function

    ''' <summary>The stand-in server's kept documents of a route (this checkout's build).</summary>
    Private Function Almacen(ByVal ruta As String) As String
        Dim d = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Servidor", "bin", "Debug", "net48", "datos", ruta))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' An income CFDI 3.3 stamped for the issuer: kept by the stamping stand-in, stored (status A,
    ''' its stamp) and filed as Entrada\XML\&lt;layout&gt;-&lt;RFC&gt;_&lt;Serie&gt;&lt;Folio&gt;_&lt;yyyyMMdd&gt;_FA.xml.
    ''' With enBD False only the stand-in keeps it (a UUID issued elsewhere). Returns the UUID.
    ''' </summary>
    Public Function CfdiTimbrado(ByVal e As EmisorCanc, ByVal serie As String, ByVal folio As Long, ByVal total As Decimal, Optional ByVal enBD As Boolean = True) As String
        Dim uuid = Guid.NewGuid().ToString().ToUpper(), fecha = Date.Now
        Dim xml = String.Format("<cfdi:Comprobante xmlns:cfdi=""http://www.sat.gob.mx/cfd/3"" Version=""3.3"" Serie=""{1}"" Folio=""{2}"" Fecha=""{5:s}"" Total=""{3}"" TipoDeComprobante=""I"">" &
                                "<cfdi:Emisor Rfc=""{0}""/><cfdi:Receptor Rfc=""XAXX010101000""/><cfdi:Complemento><tfd:TimbreFiscalDigital xmlns:tfd=""http://www.sat.gob.mx/TimbreFiscalDigital"" " &
                                "Version=""1.1"" UUID=""{4}"" SelloCFD=""c2VsbG8=""/></cfdi:Complemento></cfdi:Comprobante>", e.Rfc, serie, folio, total.ToString(Globalization.CultureInfo.InvariantCulture), uuid, fecha)
        File.WriteAllText(Path.Combine(Almacen("SIFEISERVICE"), uuid & ".xml"), xml)
        If enBD Then
            Dim id = csConexionBD.inserta(Conexion, "INSERT INTO cfdfacturas (RfcCont, RfcCli, Serie, Folio, Fecha, TipoDocto, Version, NombreArchivo, tipoDeComprobante, Total, Status) " &
                                          "VALUES (@r, 'XAXX010101000', @s, @f, @d, 'FA', '3.3', @n, 'I', @t, 'A')", "@r", e.Rfc, "@s", serie, "@f", folio, "@d", fecha, "@n", "lay" & folio & ".txt", "@t", total)
            csConexionBD.ejecuta(Conexion, "INSERT INTO timbre (IdCFDFacturas, UUID, Version, FechaTimbrado, SelloCFD) VALUES (@i, @u, '1.1', NOW(), 'c2VsbG8=')", "@i", id, "@u", uuid)
            Dim xmlBuzon = Path.Combine(e.Buzon("Entrada"), "XML", String.Format("lay{0}-{1}_{2}{0}_{3:yyyyMMdd}_FA.xml", folio, e.Rfc, serie, fecha))
            Directory.CreateDirectory(Path.GetDirectoryName(xmlBuzon))
            File.WriteAllText(xmlBuzon, xml)
        End If
        Return uuid
    End Function

    ''' <summary>A retention stamped for the issuer (stand-in, rows, Entrada\XML); returns the UUID.</summary>
    Public Function RetencionTimbrada(ByVal e As EmisorCanc, ByVal serie As String, ByVal folio As Long) As String
        Dim uuid = Guid.NewGuid().ToString().ToUpper(), fecha = Date.Now
        Dim xml = String.Format("<retenciones:Retenciones xmlns:retenciones=""http://www.sat.gob.mx/esquemas/retencionpago/1"" Version=""1.0"" FolioInt=""{1}{2}"" FechaExp=""{4:s}"">" &
                                "<retenciones:Emisor RFCEmisor=""{0}""/><retenciones:Complemento><tfd:TimbreFiscalDigital xmlns:tfd=""http://www.sat.gob.mx/TimbreFiscalDigital"" " &
                                "version=""1.0"" UUID=""{3}""/></retenciones:Complemento></retenciones:Retenciones>", e.Rfc, serie, folio, uuid, fecha)
        File.WriteAllText(Path.Combine(Almacen("SIFEIRETENCIONES"), uuid & ".xml"), xml)
        Dim id = csConexionBD.inserta(Conexion, "INSERT INTO retenciones (RFCEmisor, Serie, Folio, Fecha, TipoDocto, Version, Status) VALUES (@r, @s, @f, @d, 'RE', '1.0', 'A')",
                                      "@r", e.Rfc, "@s", serie, "@f", folio.ToString(), "@d", fecha)
        csConexionBD.ejecuta(Conexion, "INSERT INTO timbreret (IdRetenciones, UUID, Version, FechaTimbrado) VALUES (@i, @u, '1.0', NOW())", "@i", id, "@u", uuid)
        File.WriteAllText(Path.Combine(e.Buzon("Entrada"), "XML", String.Format("{0}_CFDi_{1}_{2}_{3:yyyyMMdd}.xml", e.Rfc, serie, folio, fecha)), xml)
        Return uuid
    End Function

    Public Function Valor(ByVal sql As String, ByVal ParamArray p() As Object) As String
        Return Convert.ToString(csConexionBD.escalar(Conexion, sql, p))
    End Function

    ''' <summary>POST /control/&lt;route&gt;/&lt;accion&gt; on the server the route points at (sets a stand-in's state).</summary>
    Public Sub ControlRuta(ByVal ruta As String, ByVal accion As String, ByVal cuerpo As String)
        Dim url = New RutaDAL().getRutaByNombre(ruta, Conexion).Url
        Using cliente As New WebClient With {.Encoding = Text.Encoding.UTF8}
            cliente.UploadString(url.Replace("/" & ruta, "/control/" & ruta & "/" & accion), cuerpo)
        End Using
    End Sub

    ''' <summary>The receiver's answer to the cancellation of the UUID (2018 stand-in).</summary>
    Public Sub RespuestaReceptor(ByVal uuid As String, ByVal acepta As Boolean)
        ControlRuta("CANCELACION2018", "respuesta", uuid & If(acepta, "|acepta", "|rechaza"))
    End Sub

    ''' <summary>A layout written in the issuer's Salida.</summary>
    Public Function EscribeCanc(ByVal e As EmisorCanc, ByVal nombre As String, ByVal ParamArray lineas() As String) As String
        Dim ruta = Path.Combine(e.Buzon("Salida"), nombre & ".txt")
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

    ''' <summary>
    ''' The service on the issuer's mailbox (configuration row), started as the SCM starts it (OnStart:
    ''' Salida drained to Pendientes), then ticks ticks (the timer's EnviaLayout) by hand.
    ''' </summary>
    Public Function Servicio(ByVal e As EmisorCanc, Optional ByVal ticks As Integer = 1, Optional ByVal cancelaOtros As Boolean = False) As servConnBralador.clsConnBralador
        Dim dal As New configDAL
        Dim cfg = dal.getConfiguracion(Conexion)
        If cfg Is Nothing Then cfg = New configBE
        cfg.bznEntrada = e.Buzon("Entrada") : cfg.bznSalida = e.Buzon("Salida") : cfg.bznPendientes = e.Buzon("Pendientes")
        cfg.bznErroneos = e.Buzon("Erroneos") : cfg.bznProcesados = e.Buzon("Procesados")
        cfg.tiempo = 3600000 : cfg.Continuar = True : cfg.CancelaOtros = cancelaOtros : cfg.HorasConsultaQr = 24
        cfg.CrearCarpetaRfc = False : cfg.CrearCarpetaSerie = False : cfg.subFacturas = "" : cfg.subRetencion = "" : cfg.UsaBitacora = False
        If cfg.FolderId = 0 Then dal.registraConfiguracion(cfg, Conexion) Else dal.modificaConfiguracion(cfg, Conexion)
        Dim s As New servConnBralador.clsConnBralador
        s.GetType().GetMethod("OnStart", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, {New String() {}})
        For i As Integer = 1 To ticks
            Tick(s)
        Next
        Return s
    End Function

    Public Sub Tick(ByVal s As servConnBralador.clsConnBralador)
        s.GetType().GetMethod("EnviaLayout", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(s, {Nothing, Nothing})
    End Sub

    ''' <summary>The files under a folder of the mailbox (recursively), names only.</summary>
    Public Function Archivos(ByVal carpeta As String) As String()
        If Not Directory.Exists(carpeta) Then Return {}
        Return Directory.GetFiles(carpeta, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(carpeta.Length + 1).Replace("\", "/")).ToArray()
    End Function

    ''' <summary>Deletes what the test left of the issuer: documents, stamps, petitions, acuses, PFX, RFC and folder.</summary>
    Public Sub BorraEmisorCanc(ByVal e As EmisorCanc)
        For Each sentencia In {"DELETE FROM timbre WHERE IdCFDFacturas IN (SELECT IdCFDFacturas FROM cfdfacturas WHERE RfcCont=@r)", "DELETE FROM cfdfacturas WHERE RfcCont=@r",
                               "DELETE FROM timbreret WHERE IdRetenciones IN (SELECT IdRetenciones FROM retenciones WHERE RFCEmisor=@r)", "DELETE FROM retenciones WHERE RFCEmisor=@r",
                               "DELETE FROM peticionescancdetalle WHERE IdPeticion IN (SELECT IdPeticion FROM peticionescanc WHERE RfcEmisor=@r)", "DELETE FROM peticionescanc WHERE RfcEmisor=@r",
                               "DELETE FROM acusedetalle WHERE IdAcusePadre IN (SELECT IdAcusePadre FROM acuse WHERE Rfc=@r)", "DELETE FROM acuse WHERE Rfc=@r",
                               "DELETE FROM acusedetalleret WHERE IdAcusePadre IN (SELECT IdAcusePadre FROM acuseret WHERE Rfc=@r)", "DELETE FROM acuseret WHERE Rfc=@r",
                               "DELETE FROM pfx WHERE RfcCont=@r", "DELETE FROM rfc WHERE Rfc=@r"}
            csConexionBD.ejecuta(Conexion, sentencia, "@r", e.Rfc)
        Next
        If Directory.Exists(e.Carpeta) Then Directory.Delete(e.Carpeta, True)
    End Sub

End Module
