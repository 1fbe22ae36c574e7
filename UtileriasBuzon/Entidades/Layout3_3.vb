Namespace UtileriasBuzon
    Partial Public Class Layout3_3
        ''' <summary>Tipo de documento del layout. OTROS y tdNDEF son el mismo valor (la misma carpeta).</summary>
        Public Enum enTipoDocumento
            OTROS = 0
            tdNDEF = 0
            Factura = 1
            NotaCargo = 2
            NotaCredito = 3
            NotaDevolucion = 4
            ReciboHonorarios = 5
            CartaPorte = 6
            ReciboArrendamiento = 7
            ReciboNomina = 8
            Retencion = 9
            ReciboPagos = 10
            Desarrollos_Inmobiliarios = 11
        End Enum
    End Class
End Namespace
