Imports System.IO
Imports System.Reflection

''' <summary>The envioMail service's jobs, one pass of its timer each, against the local SMTP and FTP hosts and the portals of the stand-in server.</summary>
Public Class EnvioTests

    <Fact>
    Public Sub ArrancaLeeSuConfiguracionYSuTimerHaceUnaPasada()
        ' Each test gets its own EnvioPrueba: its rows carry its own issuer RFC and its folders
        ' are temporary, and Dispose removes both.
        Using p As New EnvioPrueba
            ' A configuration row is added only when the table is empty. The test then reads the
            ' first row by FolderId, which is the one OnStart must load.
            p.Sql("INSERT INTO configuracion (bznEntrada, bznErroneos, tiempo) SELECT '/tmp/connBralador/buzon/Entrada', '/tmp/connBralador/buzon/Erroneos', 5000 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM configuracion)")
            Dim cfg As DataRow = p.Sql("SELECT tiempo, bznEntrada FROM configuracion ORDER BY FolderId LIMIT 1").Rows(0)
            ' Because the issuer has no rfc row, the pass must end with MailEnviado 'E'.
            Dim id As Integer = p.Factura(p.Rfc, 1, Date.Now, "cliente@receptor.test")   ' its issuer has no rfc row
            ' OnStart is protected on ServiceBase, so it is invoked by reflection with an empty
            ' argument array.
            GetType(ServiceProcess.ServiceBase).GetMethod("OnStart", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(p.Envio, {New String() {}})
            Dim timer As Timers.Timer = p.Campo("DBTimer")
            Assert.Equal(CDbl(cfg("tiempo")), timer.Interval)
            ' OnStart must take the interval from tiempo and the mailbox from bznEntrada, with a
            ' backslash appended.
            Assert.Equal(cfg("bznEntrada") & "\", p.Campo("Buzon"))
            ' The timer is made one-shot at 100 ms so a single pass starts at once instead of
            ' after the configured interval.
            timer.AutoReset = False
            timer.Interval = 100
            ' Polls up to 100 times, 200 ms apart (about 20 s), until the invoice's MailEnviado is
            ' no longer empty.
            For i As Integer = 1 To 100
                If p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", id) <> "" Then Exit For
                Threading.Thread.Sleep(200)
            Next
            p.Campo("DBTimer") = New Timers.Timer   ' the pass in course re-enables this one, which has no handler
            timer.Stop()
            Threading.Thread.Sleep(4000)   ' until that pass ends
            Assert.Equal("E", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", id))
        End Using
    End Sub

    <Fact>
    Public Sub DosFacturasSeEnvianConPdfYXmlSinAddendaInternaYQuedanEnviadas()
        Using p As New EnvioPrueba
            p.Emisor(p.Rfc)
            p.Campo("MuestraPorMes") = "S"   ' month folders: the stamping service files each CFDI under the month it stamped it
            Dim mes As String = Date.Now.ToString("MMyyyy"), fechas As Date() = {Date.Now, Date.Now.AddMonths(-1)}
            ' Invoice 1 is dated now and invoice 2 a month earlier, yet both files are in the
            ' current month's folder. The first address ends in ";;", and its mail still arrives
            ' exactly once.
            Dim ids As Integer() = {p.Factura(p.Rfc, 1, fechas(0), "uno@" & p.Rfc & ".test;;", carpeta:=mes), p.Factura(p.Rfc, 2, fechas(1), "dos@" & p.Rfc & ".test", carpeta:=mes)}
            p.Pasada()
            For Each folio As Integer In {1, 2}
                Dim nombre As String = p.Rfc & "_A" & folio & "_" & fechas(folio - 1).ToString("yyyyMMdd")
                Dim correo As String = p.CorreosPara(If(folio = 1, "uno@", "dos@") & p.Rfc & ".test").Single
                ' Archivos writes "%PDF-1.4 " plus the path it was given, so this content proves
                ' the PDF came from the month folder.
                Assert.Equal("%PDF-1.4 " & Path.Combine(mes, nombre), EnvioPrueba.Adjunto(correo, nombre & ".pdf"))
                Dim xml As String = EnvioPrueba.Adjunto(correo, nombre & ".xml")
                ' Of the three addenda children Archivos writes, only requestForPayment remains in
                ' the mailed XML, written back with a space before "/>".
                Assert.Contains("<requestForPayment />", xml)
                Assert.DoesNotContain("ProvSap", xml)
                Assert.DoesNotContain("Italiana", xml)
                Assert.Equal("S", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", ids(folio - 1)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EmisorSinCorreoQuedaEnErrorYLosDemasSalen()
        Using p As New EnvioPrueba
            ' Both issuers share the test RFC's suffix and differ only in the first letter, so
            ' Dispose's LIKE on that suffix deletes both.
            Dim sinCorreo As String = "A" & p.Rfc.Substring(1), conCorreo As String = "B" & p.Rfc.Substring(1)
            ' This rfc row has no mail settings.
            p.Sql("INSERT INTO rfc (Rfc) VALUES (@p0)", sinCorreo)
            p.Emisor(conCorreo)
            Dim idMal As Integer = p.Factura(sinCorreo, 7, Date.Now, "x@" & p.Rfc & ".test")
            Dim idBien As Integer = p.Factura(conCorreo, 8, Date.Now, "y@" & p.Rfc & ".test")
            p.Pasada()
            Assert.Equal("E", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", idMal))
            ' The error file is named after the invoice's series and folio, A and 7.
            Assert.Contains(sinCorreo & "', no cuenta con configuración de correo", File.ReadAllText(Path.Combine(p.Erroneos, "Error_de_Envio_A_7.txt")))
            Assert.Equal("S", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", idBien))
            Assert.Single(p.CorreosPara("y@" & p.Rfc & ".test"))
        End Using
    End Sub

    <Fact>
    Public Sub FacturaSinPdfEsperaYLuegoQuedaEnError()
        Using p As New EnvioPrueba
            p.Emisor(p.Rfc)
            ' Neither invoice has a PDF. The one stamped 6 minutes ago stays pending with an empty
            ' MailEnviado. The one 66 minutes old becomes 'E' with a "PDF no encontrado" error
            ' file.
            Dim reciente As Integer = p.Factura(p.Rfc, 3, Date.Now.AddMinutes(-6), "r@" & p.Rfc & ".test", pdf:=False)
            Dim vieja As Integer = p.Factura(p.Rfc, 4, Date.Now.AddMinutes(-66), "v@" & p.Rfc & ".test", pdf:=False)
            p.Pasada()
            Assert.Equal("", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", reciente))
            Assert.Equal("E", p.Valor("SELECT MailEnviado FROM cfdfacturas WHERE IdCFDFacturas = @p0", vieja))
            Assert.Contains("PDF no encontrado", File.ReadAllText(Path.Combine(p.Erroneos, "Error_de_Envio_A_4.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub RetencionSeEnvia()
        Using p As New EnvioPrueba
            p.Emisor(p.Rfc)
            ' A retention uses its own table, and its files follow the invoice name pattern with
            ' series R and folio 5.
            p.Sql("INSERT INTO retenciones (RFCEmisor, Serie, Folio, Fecha, Version, Status, Mail) VALUES (@p0, 'R', '5', @p1, '1.0', 'A', @p2)", p.Rfc, Date.Now, "ret@" & p.Rfc & ".test")
            Dim nombre As String = p.Rfc & "_R5_" & Date.Now.ToString("yyyyMMdd")
            p.Archivos(nombre, True)
            p.Pasada()
            Assert.Equal("S", p.Valor("SELECT MailEnviado FROM retenciones WHERE RFCEmisor = @p0", p.Rfc))
            Assert.NotNull(EnvioPrueba.Adjunto(p.CorreosPara("ret@" & p.Rfc & ".test").Single, nombre & ".pdf"))
        End Using
    End Sub

    <Fact>
    Public Sub AvisoDeCancelacionLlegaAlEmisorYQuedaEnviado()
        Using p As New EnvioPrueba
            p.Emisor(p.Rfc, "avisos@" & p.Rfc & ".test;")   ' an empty entry after the last ";" is skipped
            Dim peticion As String = "PET" & p.Rfc
            p.Sql("INSERT INTO peticionescanc (IdPeticion, RfcEmisor, Notificacion) VALUES (@p0, @p1, 'P')", peticion, p.Rfc)
            ' One cancelled detail line, whose UUID must appear in the notice sent to the issuer.
            p.Sql("INSERT INTO peticionescancdetalle (IdPeticion, Uuid, RfcReceptor, Estatus, Estado) VALUES (@p0, 'AAAA-1111', 'XAXX010101000', 2, 'Cancelado')", peticion)
            p.Pasada()
            Dim correo As String = p.CorreosPara("avisos@" & p.Rfc & ".test").Single
            Assert.Contains("AAAA-1111", correo)
            ' Notificacion goes from 'P' to 'S' once the notice is sent.
            Assert.Equal("S", p.Valor("SELECT Notificacion FROM peticionescanc WHERE IdPeticion = @p0", peticion))
        End Using
    End Sub

    <Fact>
    Public Sub XmlDeMasfacturaSeSubePorFtp()
        Using p As New EnvioPrueba
            ' The issuer's FTP account is tied to the MASFACTURA addenda, and the invoice carries
            ' Envio 'P' with that addenda key.
            p.Sql("INSERT INTO ftp (RfcCont, Usuario, Contrasena, URL, UsoME, ADDENDA) VALUES (@p0, 'masfactura', @p1, 'ftp://127.0.0.1:2121', 1, 'MASFACTURA')",
                  p.Rfc, UtileriasBuzon.RijndaelSimple.encriptaDefault("masfactura"))
            Dim id As Integer = p.Factura(p.Rfc, 9, Date.Now, envio:="P", cveAdd:="MASFACTURA")
            p.Pasada()
            Dim subido As String = "/tmp/connBralador/ftp/" & p.Rfc & "_A9_" & Date.Now.ToString("yyyyMMdd") & ".xml"
            ' The uploaded XML keeps its addenda unchanged, unlike the mailed copy.
            Assert.Contains("<ProvSap/>", File.ReadAllText(subido))
            ' The upload folder lies outside the test's folders, so the file is deleted here.
            File.Delete(subido)
            ' After the upload, Envio moves from 'P' to 'E'.
            Assert.Equal("E", p.Valor("SELECT Envio FROM cfdfacturas WHERE IdCFDFacturas = @p0", id))
        End Using
    End Sub

    <Fact>
    Public Sub XmlesDeSorianaDiconsaYHebLleganASusPortales()
        ' The server is started first because the HEB productive URL is built from Servidor.
        ArrancaServidor()
        Using p As New EnvioPrueba
            Dim acuses As String = Path.Combine(p.Entrada, "acuses")
            ' All three portal tables send acknowledgements to one subfolder, with automatic
            ' delivery on.
            p.Sql("INSERT INTO addsr (Rfc, RutaAcuse, EntregaAuto) VALUES (@p0, @p1, 1)", p.Rfc, acuses)
            p.Sql("INSERT INTO adddico (Rfc, RutaAcuse, EntregaAuto, Proveedor) VALUES (@p0, @p1, 1, '4711')", p.Rfc, acuses)
            p.Sql("INSERT INTO addheb (Rfc, RutaAcuse, EntregaAuto, EntregaProductivo, Usuario, Password, UrlProd) VALUES (@p0, @p1, 1, 1, 'prov', 'clave', @p2)",
                  p.Rfc, acuses, Servidor & "heb/productivo")
            Dim ids(2) As Integer
            For i As Integer = 0 To 2
                ' "SDH"(i) takes one character per invoice: folio 1 gets 'S', 2 gets 'D' and 3
                ' gets 'H', in the order of the tables above.
                ids(i) = p.Factura(p.Rfc, i + 1, Date.Now, envio:="SDH"(i))
            Next
            p.Pasada()
            For i As Integer = 0 To 2
                Dim nombre As String = p.Rfc & "_A" & (i + 1) & "_" & Date.Now.ToString("yyyyMMdd") & ".xml"
                ' Each portal's answer is saved as "Acuse_" plus the XML name and must report
                ' ACEPTADO; Envio then becomes 'E'.
                Assert.Contains("Estatus=""ACEPTADO""", File.ReadAllText(Path.Combine(acuses, "Acuse_" & nombre)))
                Assert.Equal("E", p.Valor("SELECT Envio FROM cfdfacturas WHERE IdCFDFacturas = @p0", ids(i)))
            Next
        End Using
    End Sub

End Class
