Namespace UtileriasBuzon
    Namespace Nomina
        ''' <summary>Payroll 1.1 complement of a CFDI 3.2 layout.</summary>
        Public Class Nomina
        End Class
    End Namespace
End Namespace
