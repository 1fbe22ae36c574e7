''' <summary>
''' Report data of a CFD 2.0/2.2 (Reportes\rptCFD2.rpt): one table per XML element, one column per attribute,
''' filled by frmVisor through csUtilsPdf.cargaXmlEnDataSet.
''' </summary>
Public Class datasetCFD
    Inherits DataSet

    Public Sub New()
        MyBase.New("datasetCFD")
        Tables.Add("Comprobante")
    End Sub

    Public ReadOnly Property Comprobante As DataTable
        Get
            Return Tables("Comprobante")
        End Get
    End Property
End Class
