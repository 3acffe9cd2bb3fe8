' Keeps report parameters in the ASP.NET session and renders a simple error report as PDF. The
' typed properties read and write fixed session keys through SessionGet and return defaults for
' unset keys. GeraRelatorioErrosSimples builds a one-row table for S003_Relatorio_Erros_Simples
' and exports it.
Option Explicit On

#Region "Imports"
Imports CrystalDecisions.Shared
#End Region

Public Class ReportingHelper

#Region "Propriedade Session"

    ''' <summary>
    ''' HttpContext.Current is Nothing outside a request, so any access there throws
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Property SessionGet(ByVal key As String) As Object
        Get
            Return System.Web.HttpContext.Current.Session(key)
        End Get
        Set(ByVal value As Object)
            System.Web.HttpContext.Current.Session(key) = value
        End Set
    End Property

#End Region

#Region "Â - Manuais Escolares"
    Public Shared Property Reporting_GestaoStock_IdManualEscolarAnoLetivo As Integer
        Get
            If SessionGet("Reporting_GestaoStock_IdManualEscolarAnoLetivo") Is Nothing Then Return 0
            Return CInt(SessionGet("Reporting_GestaoStock_IdManualEscolarAnoLetivo"))
        End Get
        Set(ByVal Value As Integer)
            SessionGet("Reporting_GestaoStock_IdManualEscolarAnoLetivo") = Value
        End Set
    End Property
    Public Shared Property Reporting_TabManuaisEscolares_ListaAnosManuais As List(Of Integer)
        Get
            ' An unset key yields a new empty list that is not stored, so items added to it are
            ' lost unless the list is assigned back.
            If SessionGet("Reporting_TabManuaisEscolares_ListaAnosManuais") Is Nothing Then Return New List(Of Integer)
            Return CType(SessionGet("Reporting_TabManuaisEscolares_ListaAnosManuais"), List(Of Integer))
        End Get
        Set(ByVal Value As List(Of Integer))
            SessionGet("Reporting_TabManuaisEscolares_ListaAnosManuais") = Value
        End Set
    End Property
#End Region

#Region "Â - Reporting -"

    Public Shared Function GeraRelatorioErrosSimples(ByVal Texto As String, Optional ByVal Titulo As String = "") As System.IO.Stream
        Dim tabela As New DataTable
        Dim rptArtigo As S003_Relatorio_Erros_Simples
        tabela.Columns.Add("Tipo", GetType(String))
        tabela.Columns.Add("Processo", GetType(Integer))
        tabela.Columns.Add("Nome", GetType(String))
        tabela.Columns.Add("Observacoes", GetType(String))
        ' Texto fills Observacoes of the single row, with Tipo and Nome empty and Processo 0.
        tabela.Rows.Add("", 0, "", Texto)
        tabela.AcceptChanges()

        rptArtigo = New S003_Relatorio_Erros_Simples
        Try
            rptArtigo.Database.Tables(0).SetDataSource(tabela)
            ' A blank or whitespace Titulo leaves the report's own Titulo formula in place;
            ' otherwise the title is set as a single-quoted literal.
            If Trim(Titulo) <> "" Then
                rptArtigo.DataDefinition.FormulaFields("Titulo").Text = "'" & Titulo & "'"
            End If

            ' The PDF stream is produced before the Finally disposes the report.
            Return rptArtigo.ExportToStream(ExportFormatType.PortableDocFormat)
        Finally
            If rptArtigo IsNot Nothing Then rptArtigo.Dispose()
        End Try
    End Function

#End Region

End Class
