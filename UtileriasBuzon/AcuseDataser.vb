Namespace UtileriasBuzon
    ''' <summary>Datos del reporte del acuse (Reportes\rptAcuse.rpt): tablas Acuse y AcuseDetalle.</summary>
    Public Class AcuseDataser
        Inherits DataSet

        Public Sub New()
            MyBase.New("AcuseDataser")
            ' Columns added with only a name are String; IdAcusePadre, Fecha and IdCFDI are typed,
            ' so rows must give values that convert to Integer or Date there.
            With Tables.Add("Acuse").Columns
                .Add("IdAcusePadre", GetType(Integer)) : .Add("Rfc") : .Add("Fecha", GetType(Date)) : .Add("Sello") : .Add("Status")
            End With
            With Tables.Add("AcuseDetalle").Columns
                .Add("UUID") : .Add("Status") : .Add("IdCFDI", GetType(Integer))
            End With
        End Sub
    End Class
End Namespace
