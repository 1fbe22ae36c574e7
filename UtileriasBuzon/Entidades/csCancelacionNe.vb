Namespace UtileriasBuzon
    Partial Public Class csCancelacionNe
        ''' <summary>Tradicional = CABECERA_PETICION; tpcCancelarAReceptor = VERIFICAR_RESPUESTA.</summary>
        Public Enum tipoProcesamientoCancelacion
            ''' <summary>
            ''' PETICION_REGISTRADA (value 2) is the only name without an alias. 0 is also the
            ''' default of any field of this type.
            ''' </summary>
            CABECERA_PETICION = 0
            Tradicional = 0
            VERIFICAR_RESPUESTA = 1
            tpcCancelarAReceptor = 1
            PETICION_REGISTRADA = 2
        End Enum
    End Class
End Namespace
