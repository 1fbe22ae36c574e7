Namespace UtileriasBuzon
    ''' <summary>Catálogo c_TipoDeComprobante del SAT.</summary>
    Public Enum c_TipoDeComprobante
        I
        E
        T
        N
        P
    End Enum
End Namespace
