' Builds and sends invoice and cancellation e-mails over SMTP, using the sender account held in a
' UtileriasBuzon.rfcBE. All three methods follow the same path. They split the ';'-separated
' recipients and may add the sender as a recipient. They take the body from a per-RFC template in
' the inbox folder, or from built-in HTML, and add plain-text and HTML views. Then they configure
' SmtpClient from the rfcBE fields and send. EnviaMail reports through message boxes, while the
' other two return a Boolean and put error text in their ByRef mensaje.
Imports System.Net.Mail
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Public Class Mail
  
    ''' <summary>
    ''' Interactive send that returns nothing: success and any exception are both shown in a
    ''' MessageBox, so callers cannot tell whether the mail left. Paths containing ".xml" are
    ''' loaded, edited and attached from memory, and other paths are attached from disk.
    ''' </summary>
    Public Sub EnviaMail(ByVal destinatario As String, _
                         ByVal mensaje As String, _
                         ByVal remitente As UtileriasBuzon.rfcBE, _
                         ByVal rutaAdjunto() As String, _
                         ByVal BuzonEntrada As String)
        Try
            Dim msgMail As New MailMessage
            ' Recipients are separated by ';'. Empty entries (a trailing ';', ';;') are skipped.
            Dim arrCorreos As String() = Split(destinatario, ";")
            Dim correo As String
            ' An entry that is not a valid address makes To.Add throw, which aborts the whole send
            ' into the catch block.
            For Each correo In arrCorreos
                If correo.Trim <> "" Then msgMail.To.Add(correo)
            Next

            ' CopiaCorreo puts the sender in To beside the other recipients, not in Cc.
            If remitente.CopiaCorreo Then
                msgMail.To.Add(remitente.Mail)
            End If

            msgMail.From = New MailAddress(remitente.Mail, remitente.Mail, System.Text.Encoding.UTF8)
            msgMail.Subject = "Factura Electrónica"
            msgMail.SubjectEncoding = System.Text.Encoding.UTF8

            Dim mensajeMail As String = ""
            ' With Rfc "XYZ" the pattern is "ConfXYZ.*", which matches e.g. ConfXYZ.html in
            ' BuzonEntrada. When several files match, only the first one returned is read. A
            ' missing BuzonEntrada folder makes GetFiles throw.
            Dim fileEntries() As String = Directory.GetFiles(BuzonEntrada, "Conf" + remitente.Rfc + ".*")
            If fileEntries.Length > 0 Then
                ' Replace swaps every [MENSAJE] occurrence for mensaje, so a template without the
                ' token ignores mensaje.
                mensajeMail = System.IO.File.ReadAllText(fileEntries(0).ToString()).Replace("[MENSAJE]", mensaje)
            Else
                ' The built-in body inserts destinatario as the full raw string, ';' separators
                ' included. RFC, sender mail and mensaje are concatenated into the HTML without
                ' encoding.
                mensajeMail = "<table style='width:600px; border:5px solid #004080;-moz-border-radius: 5px;" & _
                                                 "    -webkit-border-radius: 5px;  border='0' cellpadding='5px'" & _
                                                 " cellspacing='0'>" & _
                                                 "<tr bgcolor='#004080'>" & _
                                                 "   <td colspan='2'>&nbsp;</td></tr><tr>" & _
                                                 "<td width='30%'><img id='imgHeader' style='padding-left: 25px; left: 25px;'" & _
                                                 " src='" & _
                                                 "https://cfd.example/imagenes/Logo_Master_Big.png" & "' alt=''/></td>" & _
                                                 "<td align='center' valign='middle' style='color:#004080;'><h1>Envío de Factura Electrónica</h1></td>" & _
                                                 "</tr>" & _
                                                 "<tr><td colspan='2'><hr /></td></tr>" & _
                                                 "<tr><td colspan='2' style='text-align:justify'>" & _
                                                 "   Estimado usuario <strong>" & destinatario & "</strong>," & _
                                                 " El usuario RFC <strong>" + remitente.Rfc + _
                                                 "</strong> con MAIL <strong>" + remitente.Mail + _
                                                 "</strong>  le ha enviado su factura electrónica. </td></tr>" & _
                                                 "<tr><td colspan='2' style='text-align:justify'>Mensaje del Emisor: " + mensaje + " </td></tr>" & _
                                                 "</table><div align='center' style='font-size:10px;text-align:\'center\''>Calle Ejemplo 123, Col. Centro Cp. 00000 Tel. 555-0100 / 555-0101 </div>'"

            End If

            ' The plain-text view is the HTML with tags removed by a non-greedy match. Entities
            ' such as &nbsp; stay as written.
            Dim textView As AlternateView = AlternateView.CreateAlternateViewFromString(Regex.Replace(mensajeMail, "<(.|\n)*?>", String.Empty), Nothing, "text/plain")
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(mensajeMail, Nothing, "text/html")

            ' The text view goes in before the HTML view. Multipart/alternative readers favour the
            ' last part they can display, so HTML-capable clients show the HTML.
            msgMail.AlternateViews.Add(textView)
            msgMail.AlternateViews.Add(htmlView)

            ' Counts only entries that are empty strings, and Nothing entries are skipped without
            ' being counted. The count only changes the wording of the success message.
            Dim ArchivoNoAdjuntado As Integer = 0
            ' A Nothing rutaAdjunto array makes For Each throw, which sends the error to the
            ' message box before anything is sent.
            For Each rutaEntrada As String In rutaAdjunto
                If Not rutaEntrada Is Nothing Then
                    If rutaEntrada <> "" Then
                        ' Case-sensitive substring match anywhere in the path. "a.xml.pdf" is
                        ' edited as XML, while "A.XML" is attached unchanged through the Else
                        ' branch.
                        If rutaEntrada.Contains(".xml") Then
                            Dim archivo As Byte()
                            ' The one-byte array is a marker meaning no XML bytes were produced,
                            ' and the attachment step checks for length 1.
                            archivo = {0}
                            Dim mem As MemoryStream

                            Dim i As Integer
                            Dim noi As XmlNodeList
                            Dim versionXml As String

                            Dim xmlArc As New XmlDocument

                            ' Malformed XML or an unreadable file throws here and aborts the whole
                            ' message, not just this attachment.
                            xmlArc.Load(rutaEntrada)
                            ' From here on rutaEntrada holds only the file name, which becomes the
                            ' attachment name.
                            rutaEntrada = Path.GetFileName(rutaEntrada)

                            If Not xmlArc Is Nothing Then


                                ' Version "3.2" or "3.3" searches for the prefixed cfdi:Addenda.
                                ' Any other value searches for the unprefixed Addenda, since
                                ' GetElementsByTagName matches the qualified name.
                                versionXml = UtileriasBuzon.XML.csUtilsXML.sacaVersion(xmlArc)
                                If versionXml = "3.2" Or versionXml = "3.3" Then
                                    noi = xmlArc.GetElementsByTagName("cfdi:Addenda")
                                Else
                                    noi = xmlArc.GetElementsByTagName("Addenda")
                                End If

                                ' Only the first matching Addenda, noi(0), is edited. Any later
                                ' ones pass through untouched.
                                If noi.Count <> 0 Then

                                    ' When the only child is si:Encabezado, the whole Addenda is
                                    ' dropped; any other single child leaves it as is. RemoveChild
                                    ' on DocumentElement needs the Addenda to be a direct child of
                                    ' the root, or it throws.
                                    If noi(0).ChildNodes.Count = 1 Then
                                        If noi(0).ChildNodes(0).Name = "si:Encabezado" Then
                                            xmlArc.DocumentElement.RemoveChild(noi(0))
                                        End If
                                    Else
                                        Dim esSoriana As Boolean = False
                                        Dim esVitro As Boolean = False
                                        ' Walks backwards so that removing index i does not shift
                                        ' indexes still to be visited. With [Cauda, X, ProvSap],
                                        ' index 2 and then index 0 are removed, leaving [X].
                                        For i = noi(0).ChildNodes.Count - 1 To 0 Step -1
                                            If noi(0).ChildNodes(i).Name = "si:Encabezado" Then
                                                noi(0).RemoveChild(noi(0).ChildNodes(i))
                                            ElseIf noi(0).ChildNodes(i).Name = "ProvSap" Then
                                                noi(0).RemoveChild(noi(0).ChildNodes(i))
                                            ElseIf noi(0).ChildNodes(i).Name = "Cauda" Then
                                                noi(0).RemoveChild(noi(0).ChildNodes(i))
                                            ElseIf noi(0).ChildNodes(i).Name = "requestForPayment" Then
                                                ' requestForPayment and ADD_HEADER nodes are kept.
                                                ' They only set the flags that enable the Italiana
                                                ' pass.
                                                esSoriana = True
                                            ElseIf noi(0).ChildNodes(i).Name = "ADD_HEADER" Then
                                                esVitro = True
                                            End If
                                        Next

                                        ' Example: [requestForPayment, Italiana, Cauda] becomes
                                        ' [requestForPayment, Italiana] after the first pass and
                                        ' [requestForPayment] after this one. [Italiana, Cauda]
                                        ' keeps its Italiana.
                                        If esSoriana Or esVitro Then
                                            For i = noi(0).ChildNodes.Count - 1 To 0 Step -1
                                                If noi(0).ChildNodes(i).Name = "Italiana" Then
                                                    noi(0).RemoveChild(noi(0).ChildNodes(i))
                                                End If
                                            Next
                                        End If

                                        ' ChildNodes(0) is Nothing once no child is left. An
                                        ' Addenda emptied above, or one that started with no
                                        ' children, is then removed from the root.
                                        If noi(0).ChildNodes(0) Is Nothing Then
                                            xmlArc.DocumentElement.RemoveChild(noi(0))
                                        End If
                                    End If
                                End If

                                ' The edited document is serialized to UTF-8 bytes in memory, and
                                ' the file on disk keeps its original content.
                                archivo = System.Text.Encoding.UTF8.GetBytes(xmlArc.OuterXml)
                            End If

                            If archivo.Length <> 1 Then
                                mem = New MemoryStream(archivo)
                                Dim adjunto As New Attachment(mem, rutaEntrada)
                                msgMail.Attachments.Add(adjunto)
                            End If

                        Else
                            ' Non-XML paths are attached as application/octet-stream with a UTF-8
                            ' name. A missing file throws here and cancels the send.
                            Dim adjunto As New Attachment(rutaEntrada, "application/octet-stream")
                            adjunto.NameEncoding = System.Text.Encoding.UTF8
                            msgMail.Attachments.Add(adjunto)
                        End If
                    Else
                        ArchivoNoAdjuntado = ArchivoNoAdjuntado + 1
                    End If
                End If
            Next

            Dim smtp As New SmtpClient
            ' Logs in with the sender address as user name and MailPassword passed through
            ' RijndaelSimple.desencriptaDefault. Port, host and SSL come from the same rfcBE.
            smtp.Credentials = New System.Net.NetworkCredential(remitente.Mail, UtileriasBuzon.RijndaelSimple.desencriptaDefault(remitente.MailPassword))
            smtp.Port = remitente.Puerto
            smtp.Host = remitente.SMTP
            smtp.EnableSsl = remitente.SSL

            smtp.Send(msgMail)
            If ArchivoNoAdjuntado = 0 Then
                MessageBox.Show("El correo se ha enviado con éxito", _
                                "Atención", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            Else
                MessageBox.Show("El correo se ha enviado con éxito, pero " + _
                                ArchivoNoAdjuntado.ToString + _
                                " documentos no pudieron ser adjuntados" + vbCrLf + _
                                "Verifique que todos los documentos contengan el nombre que se les dio por default, de lo contrario no podran ser adjuntados", _
                                "Atención", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            End If

        Catch err As Exception
            ' Only the exception message is shown. Inner exceptions and the stack trace are not.
            MessageBox.Show(err.Message, _
                               "Error", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Unattended variant: returns True once the message is sent, or False with the reason written
    ''' into the ByRef mensaje. mensaje is also an input that fills [MENSAJE] in a template. The
    ''' built-in body below has no message row, so mensaje is unused when there is no template.
    ''' </summary>
    Public Function EnviaMailServicio(ByVal destinatario As String, _
                         ByRef mensaje As String, _
                         ByVal remitente As UtileriasBuzon.rfcBE, _
                         ByVal rutaAdjunto() As String, _
                         ByVal xml As MemoryStream, _
                         ByVal nombreXml As String, _
                         ByVal BuzonEntrada As String) As Boolean
        Try
            Dim msgMail As New MailMessage
            Dim arrCorreos As String() = Split(destinatario, ";")
            Dim correo As String
            For Each correo In arrCorreos
                If correo.Trim <> "" Then msgMail.To.Add(correo)
            Next

            If remitente.CopiaCorreo Then
                msgMail.To.Add(remitente.Mail)
            End If

            msgMail.From = New MailAddress(remitente.Mail, remitente.Mail, System.Text.Encoding.UTF8)
            msgMail.Subject = "Factura Electrónica"
            msgMail.SubjectEncoding = System.Text.Encoding.UTF8

            Dim mensajeMail As String = ""

            Dim fileEntries() As String = Directory.GetFiles(BuzonEntrada, "Conf" + remitente.Rfc + ".*")
            If fileEntries.Length > 0 Then
                mensajeMail = System.IO.File.ReadAllText(fileEntries(0).ToString()).Replace("[MENSAJE]", mensaje)
            Else
                mensajeMail = "<table style='width:600px; border:5px solid #004080;-moz-border-radius: 5px;" & _
                                                "    -webkit-border-radius: 5px;  border='0' cellpadding='5px'" & _
                                                " cellspacing='0'>" & _
                                                "<tr bgcolor='#004080'>" & _
                                                "   <td colspan='2'>&nbsp;</td></tr><tr>" & _
                                                "<td width='30%'><img id='imgHeader' style='padding-left: 25px; left: 25px;'" & _
                                                " src='" & _
                                                "https://cfd.example/imagenes/Logo_Master_Big.png" & "' alt=''/></td>" & _
                                                "<td align='center' valign='middle' style='color:#004080;'><h1>Envío de Factura Electrónica</h1></td>" & _
                                                "</tr>" & _
                                                "<tr><td colspan='2'><hr /></td></tr>" & _
                                                "<tr><td colspan='2' style='text-align:justify'>" & _
                                                "   Estimado usuario <strong>" & destinatario & "</strong>," & _
                                                " El usuario RFC <strong>" + remitente.Rfc + _
                                                "</strong> con MAIL <strong>" + remitente.Mail + _
                                                "</strong>  le ha enviado su factura electrónica. </td></tr>" & _
                                                "</table><div align='center' style='font-size:10px;text-align:\'center\''>Calle Ejemplo 123, Col. Centro Cp. 00000 Tel. 555-0100 / 555-0101 </div>'"
            End If


            Dim textView As AlternateView = AlternateView.CreateAlternateViewFromString(Regex.Replace(mensajeMail, "<(.|\n)*?>", String.Empty), Nothing, "text/plain")
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(mensajeMail, Nothing, "text/html")

            msgMail.AlternateViews.Add(textView)
            msgMail.AlternateViews.Add(htmlView)

            Dim ArchivoNoAdjuntado As Integer = 0
            ' Only rutaAdjunto(0) is considered. A Nothing element equals "" in VB, so it counts
            ' as absent. An empty array throws, and the catch turns that into False.
            If Not rutaAdjunto(0) = "" Then
                Dim adjunto As New Attachment(rutaAdjunto(0), "application/octet-stream")
                adjunto.NameEncoding = System.Text.Encoding.UTF8

                Dim disposition As System.Net.Mime.ContentDisposition = adjunto.ContentDisposition

                ' Copies the file's creation, write and access times into the attachment's
                ' Content-Disposition header.
                disposition.CreationDate = File.GetCreationTime(rutaAdjunto(0))
                disposition.ModificationDate = File.GetLastWriteTime(rutaAdjunto(0))
                disposition.ReadDate = File.GetLastAccessTime(rutaAdjunto(0))

                msgMail.Attachments.Add(adjunto)
            End If
            ' A one-byte stream is the marker for no XML, the same convention as in EnviaMail. Any
            ' other length, including 0, is attached under nombreXml.
            If Not xml.Length = 1 Then
                Dim adjunto As New Attachment(xml, nombreXml)
                msgMail.Attachments.Add(adjunto)
            End If

            ' Sends only when at least one attachment was added. With neither a file nor XML,
            ' mensaje gets the explanation and False is returned without contacting the server.
            If Not rutaAdjunto(0) = "" Or Not xml.Length = 1 Then
                Dim smtp As New SmtpClient
                smtp.Credentials = New System.Net.NetworkCredential(remitente.Mail, UtileriasBuzon.RijndaelSimple.desencriptaDefault(remitente.MailPassword))
                smtp.Port = remitente.Puerto
                smtp.Host = remitente.SMTP
                smtp.EnableSsl = remitente.SSL

                smtp.Send(msgMail)
                ' ArchivoNoAdjuntado is not changed in this method, so a completed Send reaches
                ' Return True.
                If ArchivoNoAdjuntado = 0 Then
                    Return True
                End If
            Else
                mensaje = "No se puede enviar el correo electronico, no se encontró en la carpeta de entrada el archivo XML ni el PDF"
                Return False
            End If

        Catch ex As Exception
            ' Error text holds the message, " - st: ", the stack trace and a line break. The same
            ' follows for up to two levels of inner exception, and deeper levels are left out.
            mensaje = String.Format("{0} - st: {1}{2}", ex.Message, ex.StackTrace, vbCrLf)
            If ex.InnerException IsNot Nothing Then
                mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.Message, ex.InnerException.StackTrace, vbCrLf)
                If ex.InnerException.InnerException IsNot Nothing Then
                    mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.InnerException.Message, ex.InnerException.InnerException.StackTrace, vbCrLf)
                End If
            End If

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends a cancellation notice with no attachments, and msgNotificacion is the only variable
    ''' content of the body. The ByRef mensaje is written only when the send fails, using the same
    ''' error-text format as EnviaMailServicio.
    ''' </summary>
    Public Function EnviaMailSimple(ByVal destinatario As String, _
                         ByVal msgNotificacion As String, _
                         ByRef mensaje As String, _
                         ByVal remitente As UtileriasBuzon.rfcBE, _
                         ByVal BuzonEntrada As String) As Boolean

        Try
            Dim msgMail As New MailMessage
            Dim arrCorreos As String() = Split(destinatario, ";")
            Dim correo As String
            For Each correo In arrCorreos
                If correo.Trim <> "" Then msgMail.To.Add(correo)
            Next

            If remitente.CopiaCorreo Then
                msgMail.To.Add(remitente.Mail)
            End If

            msgMail.From = New MailAddress(remitente.Mail, remitente.Mail, System.Text.Encoding.UTF8)
            msgMail.Subject = "Notificación de Proceso de Cancelación"
            msgMail.SubjectEncoding = System.Text.Encoding.UTF8

            Dim bodyMail As String = ""

            ' The template file name is ConfNotifCanc + RFC. Its [MENSAJE] token receives
            ' msgNotificacion, as the built-in body does.
            Dim fileEntries() As String = Directory.GetFiles(BuzonEntrada, "ConfNotifCanc" + remitente.Rfc + ".*")
            If fileEntries.Length > 0 Then
                bodyMail = System.IO.File.ReadAllText(fileEntries(0).ToString()).Replace("[MENSAJE]", msgNotificacion)
            Else
                bodyMail = "<table style='width:600px; border:5px solid #004080;-moz-border-radius: 5px;" & _
                                                "    -webkit-border-radius: 5px;  border='0' cellpadding='5px'" & _
                                                " cellspacing='0'>" & _
                                                "<tr bgcolor='#004080'>" & _
                                                "   <td colspan='2'>&nbsp;</td></tr><tr>" & _
                                                "<td width='30%'><img id='imgHeader' style='padding-left: 25px; left: 25px;'" & _
                                                " src='" & _
                                                "https://cfd.example/imagenes/Logo_Master_Big.png" & "' alt=''/></td>" & _
                                                "<td align='center' valign='middle' style='color:#004080;'><h1>Notificacion de Proceso de Cancelacion</h1></td>" & _
                                                "</tr>" & _
                                                "<tr><td colspan='2'><hr /></td></tr>" & _
                                                "<tr><td colspan='2' style='text-align:justify'>" + msgNotificacion + " </td></tr>" & _
                                                "</table><div align='center' style='font-size:10px;text-align:\'center\''>Calle Ejemplo 123, Col. Centro Cp. 00000 Tel. 555-0100 / 555-0101 </div>'"
            End If


            Dim textView As AlternateView = AlternateView.CreateAlternateViewFromString(Regex.Replace(bodyMail, "<(.|\n)*?>", String.Empty), Nothing, "text/plain")
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(bodyMail, Nothing, "text/html")

            msgMail.AlternateViews.Add(textView)
            msgMail.AlternateViews.Add(htmlView)
            ' Asks the SMTP server for delivery status notifications on both success and failure.
            ' The server must support such notifications to send them.
            msgMail.DeliveryNotificationOptions = (System.Net.Mail.DeliveryNotificationOptions.OnFailure Or System.Net.Mail.DeliveryNotificationOptions.OnSuccess)
            Dim smtp As New SmtpClient
            smtp.Credentials = New System.Net.NetworkCredential(remitente.Mail, UtileriasBuzon.RijndaelSimple.desencriptaDefault(remitente.MailPassword))
            smtp.Port = remitente.Puerto
            smtp.Host = remitente.SMTP
            smtp.EnableSsl = remitente.SSL

            smtp.Send(msgMail)

            ' True means the server accepted the message, not that it reached the recipient.
            Return True
        Catch ex As Exception
            mensaje = String.Format("{0} - st: {1}{2}", ex.Message, ex.StackTrace, vbCrLf)
            If ex.InnerException IsNot Nothing Then
                mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.Message, ex.InnerException.StackTrace, vbCrLf)
                If ex.InnerException.InnerException IsNot Nothing Then
                    mensaje += String.Format("Inner ex: {0} - st: {1}{2}", ex.InnerException.InnerException.Message, ex.InnerException.InnerException.StackTrace, vbCrLf)
                End If
            End If

            Return False
        End Try
    End Function
End Class
