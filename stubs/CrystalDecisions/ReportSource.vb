' Stand-in for the Crystal Reports report-source types: the cache contract of a typed report.

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace ReportSource

    Public Interface ICachedReport
        Property IsCacheable() As Boolean
        Property ShareDBLogonInfo() As Boolean
        Property CacheTimeOut() As TimeSpan
        Function CreateReport() As ReportDocument
        Function GetCustomizedCacheKey(ByVal request As RequestContext) As String
    End Interface

    Public NotInheritable Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class

End Namespace

Namespace [Shared]

    ''' <summary>
    ''' Empty here, while the real ExportOptions holds export format and destination.
    ''' </summary>
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class

End Namespace
