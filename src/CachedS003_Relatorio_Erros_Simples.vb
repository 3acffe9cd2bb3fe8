''' <summary>
''' Supplies a cacheable Crystal Reports source for the S003_Relatorio_Erros_Simples report. The
''' engine reads its fixed cache settings, calls CreateReport for a fresh document and asks
''' GetCustomizedCacheKey for a key.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions),"report.bmp")> _
Public Class CachedS003_Relatorio_Erros_Simples
    Inherits System.ComponentModel.Component
  Implements CrystalDecisions.ReportSource.ICachedReport

  Public Sub New()
  MyBase.New()
  End Sub
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
    Get
        ' The setters of these properties discard any value assigned, so the getters always return
        ' the same fixed settings.
        Return True
    End Get
    Set
    End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
    Get
        Return false
    End Get
    Set
    End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
    Get
        ' Uses the library's default cache lifetime rather than a span of its own.
        Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
    End Get
    Set
    End Set
    End Property

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim rpt As S003_Relatorio_Erros_Simples = New S003_Relatorio_Erros_Simples
    ' Passes this component's site to the new report so both sit in the same container.
    rpt.Site = Me.Site
    CreateReport = rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
    Dim key As string = Nothing
    ' Every request gets Nothing as its key, and the request argument is never read.
    key = Nothing
    GetCustomizedCacheKey = key
    End Function
End Class
