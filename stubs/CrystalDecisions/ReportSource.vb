' Reemplaza a CrystalDecisions.ReportSource (caché de informes de Crystal Reports): solo la
' interfaz que implementan las clases Cached* de Reportes y la constante de tiempo que devuelven.
Namespace ReportSource

    Public Interface ICachedReport
        Property IsCacheable() As Boolean
        Property ShareDBLogonInfo() As Boolean
        Property CacheTimeOut() As TimeSpan
        Function CreateReport() As CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As [Shared].RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        ' Valor propio del sustituto; nada lo usa salvo las propiedades CacheTimeOut.
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(10)
    End Class

End Namespace
