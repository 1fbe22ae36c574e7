Namespace UtileriasBuzon
    ''' <summary>
    ''' One entry of a stamp-verification (VER_TIMB) layout and what the database says of it.
    ''' </summary>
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
