''' <summary>
''' The start: sets the host's part going (a request with a session and a referrer), then opens the
''' main window with SubTabManuais for the program, user and school year of the settings.
''' </summary>
Public Module Programa

    Public Sub Main()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-PT")
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        System.Windows.Forms.Application.Run(AbreJanelaPrincipal())
    End Sub

    Public Function AbreJanelaPrincipal() As Form
        Dim Definicoes = InovarMais.Core.Web.Anfitriao.Definicoes
        InovarMais.Core.Web.Anfitriao.Inicia(Definicoes("Referrer"))
        Dim AnoLetivo As Integer = CInt(Definicoes("AnoLetivo"))
        Dim DadosInfoJan As New DadosInformativosJanela(CType([Enum].Parse(GetType(Services.TipoPrograma), Definicoes("Programa")), Services.TipoPrograma), _
                                                       Definicoes("IP"), Definicoes("Utilizador"), CBool(Definicoes("TipoUtilizadorProgramaInovar")), _
                                                       AnoLetivo, Utils.DaAnoLectivoTexto(AnoLetivo), CInt(Definicoes("AnoEconomico")), Nothing)
        Dim Janela As New Form With {.Text = "Manuais Escolares", .Size = New Size(1000, 640)}
        Dim Separador As New SubTabManuais With {.Dock = DockStyle.Fill}
        Janela.Controls.Add(Separador)
        Separador.PopulateForm(DadosInfoJan)
        Return Janela
    End Function

End Module
