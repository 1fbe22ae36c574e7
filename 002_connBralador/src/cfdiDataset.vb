''' <summary>
''' Report data of a CFDI 3.x (Reportes\cfdiCarta.rpt), built like datasetCFD, plus the table
''' Adicional that frmVisor.cargaCFDIenDataset adds.
''' </summary>
Public Class cfdiDataset
    Inherits datasetCFD

    Public Sub New()
        DataSetName = "cfdiDataset"
    End Sub
End Class
