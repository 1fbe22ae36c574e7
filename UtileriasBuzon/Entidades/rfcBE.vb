Namespace UtileriasBuzon
    ''' <summary>Contribuyente emisor (tabla rfc).</summary>
    Partial Public Class rfcBE
        ''' <summary>
        ''' All strings start empty and all flags False, so a fresh instance holds no account data.
        ''' </summary>
        Public Property IdRfc As Integer
        Public Property Rfc As String = ""
        ''' <summary>Contraseña del servicio web, encriptada con RijndaelSimple.</summary>
        Public Property Contrasena As String = ""
        Public Property URL As String = ""
        Public Property Series As Boolean
        Public Property Mail As String = ""
        ''' <summary>Encriptada con RijndaelSimple.</summary>
        Public Property MailPassword As String = ""
        ''' <summary>
        ''' SMTP, Puerto and SSL are used with Mail and MailPassword for outgoing mail; Puerto stays
        ''' 0 until loaded.
        ''' </summary>
        Public Property SMTP As String = ""
        Public Property Puerto As Integer
        Public Property SSL As Boolean
        Public Property CopiaCorreo As Boolean
        ''' <summary>
        ''' Regimen is an Integer, the type of regimenBE.IdRegimen.
        ''' </summary>
        Public Property Regimen As Integer
        Public Property Propina As Boolean
        Public Property ImprimeReporte As Boolean
        Public Property ProcesaUTF8 As Boolean
        Public Property NombreReporte As String = ""
        Public Property ResguardoPDF As Boolean
        Public Property Telefono As String = ""
        Public Property MailNotifCanc2018 As String = ""
        Public Property RutaFacturador As String = ""
        Public Property CreaTxtResp As Boolean

        ''' <summary>
        ''' Returning Rfc makes list controls and string formatting show the RFC instead of the type
        ''' name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Rfc
        End Function
    End Class
End Namespace
