Namespace UtileriasBuzon
    ''' <summary>Serie de folios con su CSD (tabla serie).</summary>
    Partial Public Class serieBE
        Public Property Id As Integer
        Public Property idEmpresa As Integer
        Public Property rfcCont As String = ""
        Public Property Serie As String = ""
        Public Property FolioInicial As Integer
        Public Property FolioFinal As Integer
        Public Property FolioSig As Integer
        Public Property Cantidad As Integer
        Public Property Expedidos As Integer
        ''' <summary>"A" autorizada, "R" reemplazada.</summary>
        Public Property StatusAutoriza As String = ""
        Public Property noCertificado As String = ""
        Public Property noAprobacion As String = ""
        Public Property anioAprobacion As Short
        ''' <summary>Rutas completas del .cer y del .key.</summary>
        Public Property rutaCert As String = ""
        Public Property rutaKey As String = ""
        Public Property pwd As String = ""
        ''' <summary>"CFD", "CFD22", "CFDI", "CFDI32".</summary>
        Public Property Esquema As String = ""
        Public Property Sucursal As String = ""
    End Class
End Namespace
