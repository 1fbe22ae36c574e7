Namespace UtileriasBuzon
    Namespace version3_2
        ''' <summary>
        ''' CFDI 3.2 (cfdv32.xsd), filled by the 3.2 layout reader and turned into XML (issue 8).
        ''' </summary>
        Public Class Comprobante
        End Class
    End Namespace
End Namespace
