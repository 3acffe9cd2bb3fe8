''' <summary>
''' Pop-up with the errors of an import; Imprimir sends them as the PDF of
''' ReportingHelper.GeraRelatorioErrosSimples.
''' </summary>
Public Class JErrosProgressBar

    Inherits InovarMais.Core.Web.FormBase

    ''' <summary>
    ''' The text and title are kept so that Imprimir builds the report from the same text shown on
    ''' screen.
    ''' </summary>
    Private Erros As String = ""
    Private TituloJanela As String = ""

    Public Sub PopulateForm(ByVal Erros As String, ByVal TituloJanela As String)
        Me.Erros = Erros
        Me.TituloJanela = TituloJanela
        ' An empty title shows "ERROS", and any other title is shown in upper case. The report
        ' still gets the title as given.
        Me.LblMessageBoxTitle.Text = If(TituloJanela = "", "ERROS", TituloJanela.ToUpper)
        Me.txtErros.Text = Erros
    End Sub

    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        Dim relatorio As System.IO.Stream = ReportingHelper.GeraRelatorioErrosSimples(Erros, TituloJanela)
        SendFile(relatorio.AsByteArray, "Erros.pdf", DownloadContentType.Pdf)
    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFechar.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
