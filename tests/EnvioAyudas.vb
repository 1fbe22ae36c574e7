Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

''' <summary>
''' One envioMail service for a test: its mailbox fields point at a folder of the test, the rows it
''' puts in the shared database carry an issuer RFC of its own (deleted at the end), and the mail the
''' local SMTP host (.ci/servicios.sh) received is read back from its Maildir.
''' </summary>
Public Class EnvioPrueba
    Implements IDisposable

    Public Const Correos As String = "/tmp/connBralador/correo/new"
    Public ReadOnly Conexion As String = connBralador.ConnString.getConnString()
    Public ReadOnly Envio As New envioMail.Envio
    Public ReadOnly Rfc As String = "T" & Guid.NewGuid.ToString("N").Substring(0, 11).ToUpper
    Public ReadOnly Entrada As String = Path.Combine(Path.GetTempPath(), "envio_" & Rfc, "Entrada")
    Public ReadOnly Erroneos As String = Path.Combine(Path.GetTempPath(), "envio_" & Rfc, "Erroneos")

    Public Sub New()
        Directory.CreateDirectory(Entrada)
        Directory.CreateDirectory(Erroneos)
        Campo("strBzEntrada") = Entrada
        Campo("strBzErroneos") = Erroneos
        Campo("Buzon") = Entrada & "\"
        Campo("DBTimer") = New Timers.Timer(3600000)
    End Sub

    Public Property Campo(nombre As String) As Object
        Get
            Return GetType(envioMail.Envio).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Envio)
        End Get
        Set(valor As Object)
            GetType(envioMail.Envio).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Envio, valor)
        End Set
    End Property

    ''' <summary>One pass of the service's timer.</summary>
    Public Sub Pasada()
        GetType(envioMail.Envio).GetMethod("EnviaMails", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Envio, Nothing)
    End Sub

    Public Function Sql(texto As String, ParamArray valores() As Object) As DataTable
        Dim tabla As New DataTable
        Using cn As New MySqlConnection(Conexion), cmd As New MySqlCommand(texto, cn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Using da As New MySqlDataAdapter(cmd)
                da.Fill(tabla)
            End Using
        End Using
        Return tabla
    End Function

    Public Function Valor(texto As String, ParamArray valores() As Object) As String
        Return Sql(texto, valores).Rows(0)(0).ToString
    End Function

    ''' <summary>An issuer whose mail goes out through the local SMTP host.</summary>
    Public Sub Emisor(rfcEmisor As String, Optional notificar As String = "")
        Sql("INSERT INTO rfc (Rfc, Mail, MailPassword, SMTP, Puerto, MailNotifCanc2018) VALUES (@p0, @p1, @p2, '127.0.0.1', 2525, @p3)",
            rfcEmisor, rfcEmisor.ToLower & "@emisor.test", UtileriasBuzon.RijndaelSimple.encriptaDefault("secreto"), notificar)
    End Sub

    ''' <summary>A stamped invoice row; its XML (with an addenda) and, when pdf, its PDF go into the mailbox (or its subfolder carpeta).</summary>
    Public Function Factura(rfcEmisor As String, folio As Integer, fecha As Date, Optional mail As String = "", Optional pdf As Boolean = True,
                            Optional envio As String = "N", Optional cveAdd As String = "", Optional carpeta As String = "") As Integer
        Sql("INSERT INTO cfdfacturas (RfcCont, Serie, Folio, Fecha, Version, Status, Mail, Envio, CveAdd) VALUES (@p0, 'A', @p1, @p2, '3.3', 'A', @p3, @p4, @p5)",
            rfcEmisor, folio, fecha, mail, envio, cveAdd)
        Archivos(Path.Combine(carpeta, rfcEmisor & "_A" & folio & "_" & fecha.ToString("yyyyMMdd")), pdf)
        Return CInt(Valor("SELECT MAX(IdCFDFacturas) FROM cfdfacturas WHERE RfcCont = @p0", rfcEmisor))
    End Function

    Public Sub Archivos(nombre As String, pdf As Boolean)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Entrada, nombre)))
        File.WriteAllText(Path.Combine(Entrada, nombre & ".xml"),
            "<cfdi:Comprobante xmlns:cfdi=""http://www.sat.gob.mx/cfd/3"" Version=""3.3"" Total=""116.00""><cfdi:Addenda>" &
            "<ProvSap/><requestForPayment/><Italiana/></cfdi:Addenda></cfdi:Comprobante>")
        If pdf Then File.WriteAllText(Path.Combine(Entrada, nombre & ".pdf"), "%PDF-1.4 " & nombre)
    End Sub

    ''' <summary>The messages the SMTP host received for this address.</summary>
    Public Function CorreosPara(direccion As String) As List(Of String)
        Return Directory.GetFiles(Correos).Select(Function(f) File.ReadAllText(f)).Where(Function(t) t.Contains("X-RcptTo: " & direccion)).ToList
    End Function

    ''' <summary>The decoded text of a message's attachment, or Nothing.</summary>
    Public Shared Function Adjunto(correo As String, nombre As String) As String
        Dim m As Match = Regex.Match(correo, "filename=" & Regex.Escape(nombre) & "\r?\n\r?\n([A-Za-z0-9+/=\r\n]+?)\r?\n\r?\n")
        Return If(m.Success, Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(1).Value.Replace(vbCr, "").Replace(vbLf, ""))), Nothing)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each tabla As String In {"cfdfacturas|RfcCont", "retenciones|RFCEmisor", "rfc|Rfc", "ftp|RfcCont", "addsr|Rfc", "adddico|Rfc", "addheb|Rfc", "peticionescanc|RfcEmisor", "peticionescancdetalle|IdPeticion"}
            Dim t() As String = tabla.Split("|"c)
            Sql(String.Format("DELETE FROM {0} WHERE {1} LIKE @p0", t(0), t(1)), "%" & Rfc.Substring(1))
        Next
        Directory.Delete(Path.GetDirectoryName(Entrada), True)
    End Sub

End Class
