Namespace UtileriasBuzon
    ''' <summary>Un comprobante del layout VER_TIMB y lo que la base dice de él.</summary>
    Public Class InfoVerificaTimbrado
        Public Enum tipoXml
            CFDI
            RETENCION
        End Enum

        Public Property Tipo As tipoXml
        Public Property RfcEmisor As String = ""
        Public Property Serie As String = ""
        Public Property Folio As String = ""
        Public Property Status As String = ""
        Public Property CodError As String = ""
        Public Property IdCfdi As Integer
        Public Property esTimbrado As Boolean
    End Class
End Namespace
