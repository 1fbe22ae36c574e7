Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Letter-size layout for Draretix, the report that CachedcfdiCarta_Draretix creates. It is loaded
''' from the embedded resource named by FullResourceName.
''' </summary>
Public Class cfdiCarta_Draretix
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "cfdiCarta_Draretix.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "connBralador.cfdiCarta_Draretix.rpt"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class
