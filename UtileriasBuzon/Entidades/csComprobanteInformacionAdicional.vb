Namespace UtileriasBuzon
    ''' <summary>Datos del layout que no viajan en el CFDI 3.3 y que usan el PDF, el nombre del archivo y la base.</summary>
    Partial Public Class csComprobanteInformacionAdicional
        Public Property NombreLayout As String = ""
        Public Property MotivoDescuento As String = ""
        Public Property NumeroCuenta As String = ""
        Public Property EmisorDomicilioFiscal As String = ""
        Public Property EmisorExpedidoEn As String = ""
        Public Property ReceptorDomicilio As String = ""
        Public Property CadenaOriginal As String = ""
        Public Property Hash As String = ""
        Public Property IdPeticonFG As String = ""
        Public Property TipoDocumento As Layout3_3.enTipoDocumento = Layout3_3.enTipoDocumento.OTROS
        Public Property CantidadConceptos As Integer
        Public Property UsaFTP As Boolean

        ''' <summary>Clave de dos letras del tipo de documento ("FA", "CR", ...).</summary>
        Public ReadOnly Property getStringTipoDocto As String
            Get
                Return convertEnumToStringTipoDocto(TipoDocumento)
            End Get
        End Property

        Private Shared ReadOnly claves As String() = {"", "FA", "CA", "CR", "ND", "RH", "CP", "RA", "RN", "RE", "PA", "DI"}

        ''' <summary>"FA", "CR", ... al tipo de documento; una clave desconocida da OTROS.</summary>
        Public Shared Function convertStringTipoDoctoToEnum(ByVal tipoDocto As String) As Layout3_3.enTipoDocumento
            Dim i As Integer = Array.IndexOf(claves, If(tipoDocto, "").Trim.ToUpper)
            If i < 1 Then Return Layout3_3.enTipoDocumento.OTROS
            Return CType(i, Layout3_3.enTipoDocumento)
        End Function

        Public Shared Function convertEnumToStringTipoDocto(ByVal tipo As Layout3_3.enTipoDocumento) As String
            Dim i As Integer = CInt(tipo)
            If i < 0 OrElse i >= claves.Length Then Return ""
            Return claves(i)
        End Function
    End Class
End Namespace
