' Provides the cache-facing factory for the cfdiCarta_Draretix report: callers read the fixed
' cache policy from IsCacheable, ShareDBLogonInfo and CacheTimeOut through ICachedReport, then
' call CreateReport to get a new report instance that inherits this component's Site. No state is
' kept between calls.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

''' <summary>
''' Cache wrapper for the cfdiCarta_Draretix layout. Every setter below ignores its value, so these
''' cache settings can only change by overriding the properties.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedcfdiCarta_Draretix
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            ' Do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' The timeout is the shared CachedReportConstants default, so changing that constant
            ' changes this wrapper too.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            ' Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As cfdiCarta_Draretix = New cfdiCarta_Draretix()
        ' Copying Site ties the new report to the same container as this component; Site is
        ' Nothing when the component is unsited.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returning Nothing supplies no request-specific key, and the request argument is never
        ' read.
        Dim key As String = Nothing
        Return key
    End Function
End Class
