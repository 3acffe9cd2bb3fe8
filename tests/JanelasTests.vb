Imports SWF = System.Windows.Forms
Imports G = Gizmox.WebGUI.Forms

''' <summary>The jobs of the screens, from the program's start, under Xvfb against PostgreSQL.</summary>
Public Class JanelasTests
    Implements IDisposable

    ''' <summary>
    ''' The two schools are found by name before BaseLimpa runs, since field initialisers come
    ''' first.
    ''' </summary>
    Private ReadOnly s As New ManuaisGeral
    Private ReadOnly escolaA As Integer = Escola("Escola Básica n.º 1")
    Private ReadOnly escolaB As Integer = Escola("Escola Secundária")

    Public Sub New()
        BaseLimpa()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FechaJanelas()
    End Sub

    ''' <summary>
    ''' Controlo prefers the shallowest match. On the tab this gives the main list and not a list
    ''' inside a row's panel, and on a panel it gives that panel's own list.
    ''' </summary>
    Private Shared Function Lista(ByVal pai As SWF.Control, Optional ByVal nome As String = "LV_ManuaisEsc") As G.ListView
        Return Controlo(Of G.ListView)(pai, nome)
    End Function

    <Fact>
    Public Sub ListaGruposComStockFiltraEAbrePainel()
        ' Three records make two groups: Alfa at two schools and Beta at one. Only Alfa at school
        ' A gets stock.
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        NovoManual("Alfa", "111", escolaB)
        NovoManual("Beta", "222", escolaA)
        s.GravaRegistoEntradaSaidaManual(Date.Today, "Entrada", 10, m.ID_ManualEscolarAnoLetivo)
        Dim tab As TabManuaisEscolares = Abre()
        Dim lv As G.ListView = Lista(tab)
        Assert.Equal({"Alfa", "Beta"}, lv.Items.Cast(Of G.ListViewItem).Select(Function(i) i.Text))
        ' Column 4 of a group row shows its stock, here the 10 entered for Alfa.
        Assert.Equal("10", lv.Items(0).SubItems(4).Text)

        lv.Items(0).Selected = True
        Clica(lv)
        Dim painel = CType(lv.Items(0), G.ListViewPanelItem).Panel
        Assert.True(painel.Visible)
        ' The open panel lists one row per school of the group, so Alfa's panel has 2 rows.
        Assert.Equal(2, Lista(painel).Items.Count)
        ' Another row's panel opens in its place.
        lv.Items(1).Selected = True
        Clica(lv)
        ' Only one panel is open at a time. Selecting Beta hides Alfa's panel.
        Assert.False(painel.Visible)
        Assert.True(CType(lv.Items(1), G.ListViewPanelItem).Panel.Visible)

        ' The filter rebuilds the list, and the open panel leaves the screen with its row.
        Controlo(Of SWF.TextBox)(tab, "txtProcTitulo").Text = "bet"
        Enter(Controlo(Of SWF.TextBox)(tab, "txtProcTitulo"))
        Assert.Equal({"Beta"}, lv.Items.Cast(Of G.ListViewItem).Select(Function(i) i.Text))
        ' After the filter the old panel's container is no longer among the list's sibling
        ' controls.
        Assert.DoesNotContain(painel.Parent, lv.Parent.Controls.Cast(Of SWF.Control))
        Controlo(Of SWF.Button)(tab, "btReload").PerformClick()
        ' The reload brings both groups back even though "bet" is still typed in the filter box.
        Assert.Equal(2, lv.Items.Count)
    End Sub

    <Fact>
    Public Sub NovoManualVerificaEGrava()
        Dim tab As TabManuaisEscolares = Abre()
        Controlo(Of SWF.Button)(tab, "btNovoManual").PerformClick()
        Dim ed As JEditarManualGeral = Janela(Of JEditarManualGeral)()
        Dim gravar As SWF.Button = Controlo(Of SWF.Button)(ed, "btGravar")
        ' Each press stops at the first missing or wrong field. The checks come in this order:
        ' title, price, ISBN, year and school.
        gravar.PerformClick()
        Assert.Equal("Não pode gravar manuais sem título.", Mensagem())
        Controlo(Of SWF.TextBox)(ed, "txtTitulo").Text = "Alfa"
        ' "abc" is refused as a price before the ISBN is even checked.
        Controlo(Of SWF.TextBox)(ed, "txtPreco").Text = "abc"
        gravar.PerformClick()
        Assert.Equal("Não introduziu um valor válido", Mensagem())
        Controlo(Of SWF.TextBox)(ed, "txtPreco").Text = "12,5"
        gravar.PerformClick()
        Assert.Equal("Indique o ISBN", Mensagem())
        Controlo(Of SWF.TextBox)(ed, "txtISBN").Text = "111"
        gravar.PerformClick()
        Assert.Equal("Indique o Ano Escolar", Mensagem())
        ' Year id 11 is the same year 7 that NovoManual uses.
        Controlo(Of SWF.ComboBox)(ed, "cmbAno").SelectedValue = 11
        gravar.PerformClick()
        Assert.Equal("Indique A Escola", Mensagem())
        Controlo(Of SWF.ComboBox)(ed, "cmbEscola").SelectedValue = escolaA
        gravar.PerformClick()

        Dim gravado As Manual = s.GetManuaisEscolares(New List(Of Integer)).Single()
        Assert.Equal(12.5, gravado.Preco)
        Assert.Equal("Alfa", Lista(tab).Items.Cast(Of G.ListViewItem).Single().Text)
        ' After saving, the list shows the new group with its panel already open.
        Assert.True(CType(Lista(tab).Items(0), G.ListViewPanelItem).Panel.Visible)
        ' Log row 0 is the only log entry so far, the insertion.
        Assert.Equal("Inserido um Novo Manual", Linhas("SELECT Alteracoes FROM Log").Rows(0)(0))

        ' The ISBN, year and school of a textbook the import saved are refused.
        NovoManual("Beta", "222", escolaA)
        Controlo(Of SWF.Button)(tab, "btNovoManual").PerformClick()
        ed = Janela(Of JEditarManualGeral)()
        Controlo(Of SWF.TextBox)(ed, "txtTitulo").Text = "Beta"
        Controlo(Of SWF.TextBox)(ed, "txtISBN").Text = "222"
        Controlo(Of SWF.ComboBox)(ed, "cmbAno").SelectedValue = 11
        Controlo(Of SWF.ComboBox)(ed, "cmbEscola").SelectedValue = escolaA
        Controlo(Of SWF.Button)(ed, "btGravar").PerformClick()
        ' The same ISBN, year and school as an existing record are refused with a message naming
        ' the ISBN.
        Assert.Contains("Já existe um registo com o ISBN 222", Mensagem())
    End Sub

    <Fact>
    Public Sub AlterarPerguntaNoIsbnRepetidoEAssociaEscola()
        NovoManual("Alfa", "111", escolaA)
        NovoManual("Beta", "222", escolaA)
        NovoManual("Gama", "333", escolaA)
        Dim tab As TabManuaisEscolares = Abre()
        Dim lv As G.ListView = Lista(tab)
        ' Row 1 is Beta, between Alfa and Gama.
        lv.Items(1).Selected = True
        Controlo(Of SWF.Button)(tab, "btAlterar").PerformClick()
        Dim ed As JEditarManualGeral = Janela(Of JEditarManualGeral)()
        Controlo(Of SWF.TextBox)(ed, "txtISBN").Text = "111"
        Controlo(Of SWF.Button)(ed, "btGravar").PerformClick()
        ' Answering No to the repeated-ISBN question leaves Beta's ISBN at 222.
        Responde(False)
        Assert.Equal(1, s.GetManuaisEscolares(New List(Of Integer)).FindAll(Function(x) x.ISBN = "222").Count)
        ' Saving again asks the same question, and it is left open.
        Controlo(Of SWF.Button)(ed, "btGravar").PerformClick()
        ' A second editor asks too (another session's); the first question's Yes saves the first textbook.
        lv.Items(2).Selected = True
        Controlo(Of SWF.Button)(tab, "btAlterar").PerformClick()
        Controlo(Of SWF.TextBox)(Janela(Of JEditarManualGeral)(), "txtISBN").Text = "111"
        Controlo(Of SWF.Button)(Janela(Of JEditarManualGeral)(), "btGravar").PerformClick()
        ' Janela would give the newest question, which belongs to Gama's editor. First takes the
        ' oldest, so the Yes saves Beta and Gama keeps ISBN 333.
        Controlo(Of SWF.Button)(SWF.Application.OpenForms.OfType(Of MyYesOrNoMessageBox).First(), "BtSim").PerformClick()
        Assert.Equal({"Alfa", "Beta"}, s.GetManuaisEscolares(New List(Of Integer)).FindAll(Function(x) x.ISBN = "111").Select(Function(x) x.Titulo).OrderBy(Function(x) x))
        ' The log entry names both the new ISBN and the ISBN it replaced.
        Assert.Contains("ISBN 111 com os dados do manual com ISBN 222", CStr(Linhas("SELECT Alteracoes FROM Log").Rows(0)(0)))

        ' Associate: the same textbook at another school.
        lv.Items(0).Selected = True
        ' A double click on the group opens the editor for Alfa.
        Invoca(lv, "OnDoubleClick", EventArgs.Empty)
        ed = Janela(Of JEditarManualGeral)()
        Controlo(Of SWF.Button)(ed, "btAssociarEscola").PerformClick()
        ' Associating locks the title, so only the school changes and the same textbook is saved
        ' for a second school.
        Assert.True(Controlo(Of SWF.TextBox)(ed, "txtTitulo").ReadOnly)
        Controlo(Of SWF.ComboBox)(ed, "cmbEscola").SelectedValue = escolaB
        Controlo(Of SWF.Button)(ed, "btGravar").PerformClick()
        Assert.Equal({escolaA, escolaB}, s.GetManuaisEscolares(New List(Of Integer)).Where(Function(x) x.Titulo = "Alfa").Select(Function(x) x.IDEscola).OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub PainelRegistaStockEApagaManual()
        NovoManual("Alfa", "111", escolaA)
        Dim tab As TabManuaisEscolares = Abre()
        Dim lv As G.ListView = Lista(tab)
        lv.Items(0).Selected = True
        Clica(lv)
        Dim painel = Lista(CType(lv.Items(0), G.ListViewPanelItem).Panel)
        ' These are the buttons hosted in the first panel row's subitems, in column order.
        ' botoes(0) is the stock-register button.
        Dim botoes = painel.Items(0).SubItems.Cast(Of SWF.ListViewItem.ListViewSubItem).OfType(Of G.ListViewItem.ListViewSubControlItem).Select(Function(c) c.Control).OfType(Of SWF.Button).ToList

        ' The stock register: a quantity of 0 is refused, then saved as 5; a second entry that day is refused.
        botoes(0).PerformClick()
        Dim reg As JLstRegistoManEntradaSaida = Janela(Of JLstRegistoManEntradaSaida)()
        Dim movs As G.ListView = Lista(reg, "LV_Movimentos")
        Controlo(Of SWF.Button)(reg, "btNovo").PerformClick()
        ' The new register row has no quantity yet, so this save is refused.
        Controlo(Of SWF.Button)(reg, "btGravar").PerformClick()
        Assert.Contains("Quantidade Deve Ser Superior a Zero", Mensagem())
        ' The quantity is typed into the control hosted in column 2 of the new row.
        CType(movs.Items(0).SubItems(2), G.ListViewItem.ListViewSubControlItem).Control.Text = "5"
        Controlo(Of SWF.Button)(reg, "btGravar").PerformClick()
        Assert.Equal("Gravação Completa", Mensagem())
        Controlo(Of SWF.Button)(reg, "btNovo").PerformClick()
        CType(movs.Items(1).SubItems(2), G.ListViewItem.ListViewSubControlItem).Control.Text = "5"
        Controlo(Of SWF.Button)(reg, "btGravar").PerformClick()
        ' A second entry on the same day is refused, so only the first row of 5 stays.
        Assert.Contains("já existe um registo de entrada nesta data", Mensagem())
        Assert.Equal(1, s.ListarRegEntradasSaidasMan().Count)
        Assert.Equal(5, s.GetQtStockManuais().Values.Single())
        reg.Close()
        ' Closing the register window brings the new stock into the group's column 4.
        Assert.Equal("5", lv.Items(0).SubItems(4).Text)

        ' The list reloaded with the group open again. Edit the school's row from its button.
        painel = Lista(CType(lv.Items(0), G.ListViewPanelItem).Panel)
        ' Column 7 of a school row holds its edit button.
        CType(CType(painel.Items(0).SubItems(7), G.ListViewItem.ListViewSubControlItem).Control, SWF.Button).PerformClick()
        Dim ed As JEditarManualGeral = Janela(Of JEditarManualGeral)()
        Controlo(Of SWF.TextBox)(ed, "txtTitulo").Text = "Alfa 2"
        Controlo(Of SWF.Button)(ed, "btGravar").PerformClick()
        ' The group row takes the new title.
        Assert.Equal("Alfa 2", lv.Items(0).Text)

        ' Delete the only school: the textbook goes.
        painel = Lista(CType(lv.Items(0), G.ListViewPanelItem).Panel)
        ' Column 8 holds the delete button. Because this is the only school, deleting it after the
        ' Yes removes the whole textbook and its group.
        CType(CType(painel.Items(0).SubItems(8), G.ListViewItem.ListViewSubControlItem).Control, SWF.Button).PerformClick()
        Responde(True)
        Assert.Empty(s.GetManuaisEscolares(New List(Of Integer)))
        Assert.Equal(0, lv.Items.Count)
    End Sub

    <Fact>
    Public Sub RegistoApagaComConfirmacao()
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        s.GravaRegistoEntradaSaidaManual(Date.Today, "Entrada", 3, m.ID_ManualEscolarAnoLetivo)
        ' The register window is built and filled straight away, without the main window, for one
        ' textbook at a school named "Escola".
        Dim reg As New JLstRegistoManEntradaSaida
        reg.PopulateForm(m, "Escola")
        reg.ShowDialog()
        Dim linha = Lista(reg, "LV_Movimentos").Items.Cast(Of G.ListViewItem).Single()
        Assert.Equal("Entrada", linha.SubItems(1).Text)
        ' Column 3 of a movement row holds its delete button.
        Dim apagar = CType(CType(linha.SubItems(3), G.ListViewItem.ListViewSubControlItem).Control, SWF.Button)
        apagar.PerformClick()
        ' No keeps the row, and Yes on the second press deletes it.
        Responde(False)
        Assert.Single(s.ListarRegEntradasSaidasMan())
        apagar.PerformClick()
        Responde(True)
        Assert.Empty(s.ListarRegEntradasSaidasMan())
        ' The window records that data changed, so whoever opened it can tell that a reload is
        ' needed.
        Assert.True(reg.AlterouDados)
    End Sub

    <Fact>
    Public Sub EstadosAdicionaGravaERecusaApagarUsado()
        Dim tab As TabManuaisEscolares = Abre()
        Controlo(Of SWF.Button)(tab, "btEstados").PerformClick()
        Dim est As JConfEstadosManuais = Janela(Of JConfEstadosManuais)()
        ' The new row comes after the "Novo" state that BaseLimpa saves, so it is row 1.
        Controlo(Of SWF.Button)(est, "btNovoEstado").PerformClick()
        Dim lv As G.ListView = Lista(est, "LVEstados")
        CType(lv.Items(1).SubItems(0), G.ListViewItem.ListViewSubControlItem).Control.Text = "Usado"
        Controlo(Of SWF.Button)(est, "btGravar").PerformClick()
        Assert.Equal({"Novo", "Usado"}, s.GetEstados().Select(Function(e) e.Descricao))
        ' Saving closes and disposes the states window.
        Assert.True(est.IsDisposed)

        ' "Novo" in use by a loan stays; "Usado" is deleted with its log row.
        Dim c As New InovarDal.DALSASE.Candidatura With {.AnoLectivo = 2026}
        c.Save()
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        s.SaveManuaisAlunos(New List(Of ManuaisAlunos) From {New ManuaisAlunos(0, 0, Date.Today, m, "", s.TentaEncontrarEstadoNovo(), 0, False, New Date(1900, 1, 1), c.Pk_Candidatura, m.ID_ManualEscolarAnoLetivo, False)}, "t")
        Controlo(Of SWF.Button)(tab, "btEstados").PerformClick()
        est = Janela(Of JConfEstadosManuais)()
        lv = Lista(est, "LVEstados")
        ' Both states are asked to be deleted and each question is answered Yes. After the save,
        ' only the unused "Usado" is gone.
        For Each i In {0, 1}
            lv.SelectedItem = lv.Items(i)
            Controlo(Of SWF.Button)(est, "btnApagaEstado").PerformClick()
            Responde(True)
        Next
        Controlo(Of SWF.Button)(est, "btGravar").PerformClick()
        Assert.Equal({"Novo"}, s.GetEstados().Select(Function(e) e.Descricao))
        ' Single needs the Log table to hold exactly one row at this point: the deletion, with the
        ' removed state's description in ValorInicial.
        Assert.Contains("descricao Usado", CStr(Linhas("SELECT ValorInicial FROM Log").Rows.Cast(Of DataRow).Single()(0)))
    End Sub
    <Fact>
    Public Sub AlunosEscondeEstadosExportarEStock()
        NovoManual("Alfa", "111", escolaA)
        ' The host's settings are not reset by BaseLimpa. Changing Programa before Abre changes
        ' how the tab is built, and Finally puts back "SASE" so later tests see the usual program.
        Dim definicoes = InovarMais.Core.Web.Anfitriao.Definicoes
        definicoes("Programa") = "ALUNOS"
        Try
            Dim tab As TabManuaisEscolares = Abre()
            Assert.False(Controlo(Of SWF.Button)(tab, "btEstados").Visible)
            Assert.False(Controlo(Of SWF.Button)(tab, "btExportar").Visible)
            Assert.True(Controlo(Of SWF.Button)(tab, "btImportarMan").Visible)
            ' A width of 0 hides the stock column instead of removing it.
            Assert.Equal(0, Lista(tab).Columns(4).Width)
        Finally
            definicoes("Programa") = "SASE"
        End Try
    End Sub

    <Fact>
    Public Sub GravarMostraAlteracoesSoDepoisDeCarregar()
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        Dim ed As New JEditarManualGeral
        Dim gravar As SWF.Button = Controlo(Of SWF.Button)(ed, "btGravar")
        ' The colour is read before the form is shown or filled, as the reference for "nothing
        ' changed".
        Dim original As Drawing.Color = gravar.BackColor
        ed.Show()
        ed.PopulateForm(TipoPrograma.SASE, m, New DataTable, New DataTable, 2026, 2026, "2026/27", "", "", False)
        ' Filling the form from the textbook must not count as a change.
        Assert.Equal(original, gravar.BackColor)
        Controlo(Of SWF.TextBox)(ed, "txtTitulo").Text = "Alfa 2"
        ' The first edit after loading marks the save button.
        Assert.NotEqual(original, gravar.BackColor)
    End Sub
End Class
