' Stand-in for SAP Crystal Reports (CrystalDecisions.Shared): only the members the programs call.
Namespace [Shared]

    ''' <summary>Formats ExportToDisk can write. The programs export only to PDF.</summary>
    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum

    ''' <summary>Named only as a type (ToolboxBitmap of the Cached* wrappers).</summary>
    Public Class ExportOptions
    End Class

    ''' <summary>Named only as a parameter type (GetCustomizedCacheKey).</summary>
    Public Class RequestContext
    End Class

    ''' <summary>A report parameter, as the Parameter_* properties of the report classes give it.</summary>
    Public Interface IParameterField
    End Interface

End Namespace
