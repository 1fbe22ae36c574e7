Imports System.IO
Imports System.IO.Compression
Imports commBraladorWS

Namespace WSBraladorRetencion
    ''' <summary>
    ''' Cliente del servicio de timbrado de retenciones (ruta SIFEIRETENCIONES): getRetencion recibe
    ''' el XML en un ZIP y regresa en otro ZIP la retención timbrada; getXML regresa el timbre de una
    ''' retención ya timbrada por el hash SHA-1 de su cadena original.
    ''' </summary>
    Public Class conectaWS
        Private ReadOnly url As String

        Public Sub New(ByVal url As String)
            Me.url = url
        End Sub

        Public Function GetTimbre(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal xml As MemoryStream, ByVal nombreArchivo As String,
                                  ByVal serie As String, ByVal idEquipo As String) As ReturnTimbre
            Return llama(msg, Sub(r) r.Xml = unzip(Convert.FromBase64String(
                ClienteSoap.Llama(url, "getRetencion", "Usuario", usuario, "Password", password, "archivoXMLZip", Convert.ToBase64String(zip(xml, nombreArchivo)),
                                  "Serie", serie, "IdEquipo", idEquipo))))
        End Function

        Public Function GetXML(ByVal usuario As String, ByVal password As String, ByRef msg As String, ByVal hash As String) As ReturnTimbre
            Return llama(msg, Sub(r) r.Timbre = ClienteSoap.Llama(url, "getXML", "rfc", usuario, "pass", password, "hash", hash))
        End Function

        Private Shared Function llama(ByRef msg As String, ByVal operacion As Action(Of ReturnTimbre)) As ReturnTimbre
            Dim r As New ReturnTimbre
            Try
                operacion(r)
                r.IsTimbrado = True
            Catch ex As FallaServicio
                r.CodigoError = ex.CodigoError
                r.ErrorDetalle = ex.ErrorDetalle
                msg = ex.Message
            Catch ex As Exception
                r.CodigoError = ex.Message
                r.ErrorDetalle = ex.Message
                msg = ex.Message
            End Try
            Return r
        End Function

        ''' <summary>El contenido en un ZIP con una sola entrada del nombre dado.</summary>
        Public Shared Function zip(ByVal contenido As Stream, ByVal nombre As String) As Byte()
            Using ms As New MemoryStream
                Using z As New ZipArchive(ms, ZipArchiveMode.Create, True)
                    Using e As Stream = z.CreateEntry(nombre).Open
                        contenido.CopyTo(e)
                    End Using
                End Using
                Return ms.ToArray
            End Using
        End Function

        ''' <summary>La primera entrada del ZIP como XmlDocument.</summary>
        Public Shared Function unzip(ByVal bytes As Byte()) As Xml.XmlDocument
            Using z As New ZipArchive(New MemoryStream(bytes), ZipArchiveMode.Read)
                Dim doc As New Xml.XmlDocument
                Using e As Stream = z.Entries(0).Open
                    doc.Load(e)
                End Using
                Return doc
            End Using
        End Function
    End Class
End Namespace
