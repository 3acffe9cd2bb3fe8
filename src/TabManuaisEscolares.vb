' Shows school textbooks (Manual objects) grouped by ISBN and school year in a list view, with one
' hidden detail panel per group, title/subject/active filters, editing dialogs, import and Excel
' export. PopulateForm builds the year and school lookups first, then CarregaInfoLV loads the
' manuals, adds stock in SASE mode, narrows them to the student's years in ALUNOS mode, groups
' them and redraws the list through FiltrarManuais and FillLV. The list rows, the lookup
' dictionaries, GrupoAberto and ManualEscolhido are shared by the click, expand and edit handlers.
' When an editor saves, EditarManClosed reloads everything, reopens the edited group and raises
' RefrescarMovimentosStock.
Imports Excel
Imports System.Linq


Imports InovarMais.Core.Web
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Collections
Imports InovarMais.Core.Shared
Imports ManuaisEscolares.Models

Public Class TabManuaisEscolares

    Inherits InovarMais.Core.Web.UserControlBase


#Region "Variaveis"
    ''' <summary>
    ''' Set to True while FillLV rebuilds the list and back to False when it finishes.
    ''' </summary>
    Dim inicio As Boolean
    Dim dic As Dictionary(Of Integer, Integer)
    Dim dcDatas As New Dictionary(Of String, String)
    Dim dcValores As New Dictionary(Of Double, String)
    Dim dcDatasPag As New Dictionary(Of Integer, String)
    Dim dcSectores As New Dictionary(Of String, String)
    Dim dcFornecedores As New Dictionary(Of Integer, String)
    Dim dicAbreviaturasSetores As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' ID/Valor table of schools with an "Escolher Escola" row of ID 0 at the top, handed to the
    ''' manual editor dialogs.
    ''' </summary>
    Friend DTEscolas As DataTable
    ''' <summary>
    ''' ID/Valor table of school years, plus the extra fixed-ID rows and an ID 0 placeholder, handed
    ''' to the manual editor dialogs.
    ''' </summary>
    Friend DTTAnosEscolares As DataTable
    Dim DTProcAtivos As DataTable

    ''' <summary>
    ''' Manuals from the last CarregaInfoLV, already narrowed in ALUNOS mode; it feeds the grouping,
    ''' the export and the lookup in EditarLinhaPrincipal.
    ''' </summary>
    Dim LManuais As New List(Of Manual)
    Dim sManuais As New ManuaisEscolares.Services.ManuaisGeral

    ''' <summary>
    ''' Stock quantity keyed by ID_ManualEscolarAnoLetivo, filled only in SASE mode; otherwise it
    ''' stays empty and every lookup falls back to 0.
    ''' </summary>
    Dim DcStockManuais As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Year ID to description, used to label rows and export cells; it holds only the service's
    ''' years, not the extra rows added to DTTAnosEscolares.
    ''' </summary>
    Dim DicAnosEscolares As Dictionary(Of Integer, String)
    ''' <summary>
    ''' School ID to name, sorted by name, and it includes entries whose name is empty.
    ''' </summary>
    Dim DicEscolas As Dictionary(Of Integer, String)

    ''' <summary>
    ''' The detail panel currently expanded, so that opening another group can hide it; cleared
    ''' after each FillLV because the panels are recreated.
    ''' </summary>
    Dim GrupoAberto As GrupoManuaisControl = Nothing
    ''' <summary>
    ''' The manual last clicked, edited or created; EditarManClosed uses it to find and reopen its
    ''' row after the reload.
    ''' </summary>
    Dim ManualEscolhido As Manual = Nothing
    Dim GrupoManuais As ManuaisAgrupados

    Dim DadosInfoJan As DadosInformativosJanela

    Event RefrescarMovimentosStock()
#End Region


#Region "Populate Form"


    ''' <summary>
    ''' Order matters: the lookup tables must exist before CarregaInfoLV, because AddRow reads
    ''' DicEscolas and DicAnosEscolares for every row. Filters are positioned after the list is
    ''' built, and ALUNOS mode hides the state and export buttons.
    ''' </summary>
    Public Sub PopulateForm(ByVal DadosInfoJan As DadosInformativosJanela)
        Me.Cursor = Cursors.WaitCursor
        Me.DadosInfoJan = DadosInfoJan

        CreateDataSourceAnosEscolares()
        CreateDataSourceEscolas()

        CarregaInfoLV()

        DefineAcesso()

        PosicionaFiltros()

        GrupoAberto = Nothing

        If Me.DadosInfoJan.Prog = Services.TipoPrograma.ALUNOS Then
            btEstados.Visible = False
            btExportar.Visible = False
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps each column index to its current width, for example a 6-column list gives keys 0 to 5.
    ''' </summary>
    Private Function GetDicTamanhos() As Dictionary(Of Integer, Integer)
        Dim DicTamanhos As New Dictionary(Of Integer, Integer)
        For n = 0 To LV_ManuaisEsc.Columns.Count - 1
            DicTamanhos(n) = LV_ManuaisEsc.Columns(n).Width
        Next
        Return DicTamanhos
    End Function


    Private Sub CreateDataSourceAnosEscolares()
        Me.Cursor = Cursors.WaitCursor

        Dim objEscolas As New Services.Escolas
        Dim S As New Services.AnosEscolares
        DTTAnosEscolares = New DataTable


        DTTAnosEscolares.Columns.Add("ID", GetType(Integer))
        DTTAnosEscolares.Columns.Add("Valor", GetType(String))

        Dim dic As Dictionary(Of Integer, String) = S.DaDicionarioAnosEscolares

        ' Rebuilds the dictionary from the key-sorted sequence so that the rows below are added by
        ' ascending year ID.
        dic = dic.OrderBy(Function(x) x.Key).ToDictionary(Function(x) x.Key, Function(y) y.Value)

        DicAnosEscolares = dic

        For Each p In dic.Keys
            DTTAnosEscolares.Rows.Add(p, dic(p))
        Next

        ' These fixed-ID rows exist only in the table, so a manual whose year is one of them gets
        ' an empty year label in the list and in the export.
        DTTAnosEscolares.Rows.Add(99014, "PROF-10")
        DTTAnosEscolares.Rows.Add(99015, "PROF-11")
        DTTAnosEscolares.Rows.Add(99016, "PROF-12")

        DTTAnosEscolares.Rows.Add(99914, "REC-10")
        DTTAnosEscolares.Rows.Add(99915, "REC-11")
        DTTAnosEscolares.Rows.Add(99916, "REC-12")

        ' Row ID 0 is inserted first so bound combos start on the "Escolher ano" prompt;
        ' AcceptChanges then marks every row as unchanged.
        DTTAnosEscolares.InsertInNewRowAtPosition(0, New Object() {0, "Escolher ano"})
        DTTAnosEscolares.AcceptChanges()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CreateDataSourceEscolas()
        Me.Cursor = Cursors.WaitCursor

        Dim objEscolas As New Services.Escolas
        DTEscolas = New DataTable


        DTEscolas.Columns.Add("ID", GetType(Integer))
        DTEscolas.Columns.Add("Valor", GetType(String))

        DicEscolas = objEscolas.DaDicIdNomeEscolaAgrupamento()

        ' Sorting by name sets the order in which schools are added to the table below.
        DicEscolas = DicEscolas.OrderBy(Function(x) x.Value).ToDictionary(Function(x) x.Key, Function(y) y.Value)

        For Each p In DicEscolas
            ' Schools with an empty name are left out of the table but remain in DicEscolas.
            If p.Value = "" Then
                Continue For
            Else
                DTEscolas.Rows.Add(p.Key, p.Value)
            End If
        Next

        DTEscolas.InsertInNewRowAtPosition(0, New Object() {0, "Escolher Escola"})
        DTEscolas.AcceptChanges()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reloads LManuais from the service, then regroups it and redraws the list with the current
    ''' filter values.
    ''' </summary>
    Private Sub CarregaInfoLV()

        LManuais = sManuais.GetManuaisEscolares(New List(Of Integer))
        ' Stock is fetched and copied onto each manual only in SASE mode, and the stock column is
        ' shown only then.
        If DadosInfoJan.Prog = Services.TipoPrograma.SASE Then
            DcStockManuais = sManuais.GetQtStockManuais
            AtribuiStock()
            cStock.Visible = True
        Else
            cStock.Visible = False
        End If

        If DadosInfoJan.Prog = Services.TipoPrograma.ALUNOS Then
            ' If no year list is given, ALUNOS mode keeps every loaded manual.
            If DadosInfoJan.ListaIdsAnos IsNot Nothing Then
                Dim ListaAnos As Integer() = DadosInfoJan.ListaIdsAnos.ToArray
                ' Keeps a manual if its reference year or its own year is one of the student's
                ' years and it belongs to the current school year. Example: list {7}, manual with
                ' Fk_AnoEscolar 8 and Fk_AnoEscolarRef 7 is kept.
                LManuais = LManuais.FindAll(Function(x) (x.Fk_AnoEscolarRef.IsIn(ListaAnos) _
                                     Or x.Fk_AnoEscolar.IsIn(ListaAnos)) And x.AnoLetivo = DadosInfoJan.AnoLetivo)

                LManuais = LManuais.OrderBy(Function(x) x.Fk_AnoEscolarRef).ThenBy(Function(y) y.Disciplina).ToList
            End If
        End If

        ' The grouping must be rebuilt whenever LManuais changes, because FiltrarManuais filters
        ' GrupoManuais and not LManuais.
        GrupoManuais = New ManuaisAgrupados(LManuais)
        GrupoManuais.AgrupaManuaisISBN_Ano(DadosInfoJan.AnoLetivo)

        FillLV(FiltrarManuais)

        ' Distinct year IDs of the loaded manuals are published to ReportingHelper for reporting.
        Dim listAnos As List(Of Integer) = (From p In LManuais Select p.Fk_AnoEscolar).Distinct.ToList

        ReportingHelper.Reporting_TabManuaisEscolares_ListaAnosManuais = listAnos


    End Sub

    Private Sub AtribuiStock()
        For Each p As Manual In LManuais
            ' A manual without an entry in DcStockManuais gets stock 0.
            p.Stock = DcStockManuais.Try(p.ID_ManualEscolarAnoLetivo, 0)
        Next
    End Sub

    ''' <summary>
    ''' Clears the list view and adds one row per group, so the previous rows and their panels are
    ''' discarded.
    ''' </summary>
    Private Sub FillLV(ByVal GrupoManuaisNow As List(Of ManuaisAgrupados.InfoGrupo))
        inicio = True

        Me.Cursor = Cursors.WaitCursor

        ' Stock totals are passed to each group's panel only in SASE mode.
        Dim MostrarStock As Boolean = True

        If DadosInfoJan.Prog <> Services.TipoPrograma.SASE Then
            MostrarStock = False
        End If


        Dim TemSelecionado As Boolean = False

        LV_ManuaisEsc.Items.Clear()

        Dim DcLinhasGuardadas As New Dictionary(Of String, String)


        For Each g As ManuaisAgrupados.InfoGrupo In GrupoManuaisNow
            AddRow(g, MostrarStock)

        Next

        ' The old open panel belonged to a discarded row, so the reference is dropped.
        GrupoAberto = Nothing
        inicio = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddRow(ByVal r As ManuaisAgrupados.InfoGrupo, ByVal MostrarStock As Boolean)
        ' Colour is picked from the row count before the add: first row (count 0) white, second
        ' light grey, and so on.
        Dim rowColor As Color = If(LV_ManuaisEsc.Items.Count Mod 2 = 0, Color.White, Color.FromArgb(240, 240, 240))

        Dim objListViewItem As New Gizmox.WebGUI.Forms.ListViewItem(New String() {})


        Dim DescEscola As String = DicEscolas.Try(r.LinhaPrincipal.IDEscola, "")
        Dim DescAno As String = DicAnosEscolares.Try(r.LinhaPrincipal.Fk_AnoEscolar, "")

        ' Each row owns a hidden group panel; Expande toggles its visibility when the row is
        ' clicked.
        Dim PanelItem As New GrupoManuaisControl


        Dim InfoAnos As String = ""
        ' When the grouped manuals span several years, the year cell gets "..." and the tooltip
        ' lists the years.
        If r.TemAnosDiferentes Then
            InfoAnos = vbCrLf & "Anos: " & r.ConvertInfoAnosParaInfoTooltip()
            DescAno &= "..."
        End If

        PanelItem.Visible = False

        objListViewItem = LV_ManuaisEsc.Items.Add(PanelItem, r.LinhaPrincipal.Titulo)
        ' The subitem order (Disciplina, ISBN, Ano, Stock) must match the column order that
        ' PosicionaFiltros sizes.
        objListViewItem.SubItems.AddRange(New String() {r.LinhaPrincipal.Disciplina, r.LinhaPrincipal.ISBN, DescAno, r.GetTotalStock})

        objListViewItem.ToolTipText = r.LinhaPrincipal.Titulo & vbCrLf & r.LinhaPrincipal.Disciplina & InfoAnos

        PanelItem.PopulateForm(Me, DadosInfoJan, r.LinhaPrincipal.IDManual, r.ListaManuais, DicEscolas, DicAnosEscolares, MostrarStock, True)
        ' The group's main manual is stored in Tag; the click, double-click and
        ' ProcuraExpandeLinha handlers read it back from there.
        objListViewItem.Tag = r.LinhaPrincipal


        objListViewItem.BackColor = rowColor


        objListViewItem.ForeColor = Color.DimGray
        objListViewItem.Font = New Font(Me.Font, FontStyle.Regular)

        objListViewItem.Update()
    End Sub

    ''' <summary>
    ''' Builds a drop-down-only combo bound to an ID/Valor table; the GUID name keeps every created
    ''' combo's name distinct.
    ''' </summary>
    Private Function FormatCombo(ByVal icolor As Color, ByVal DT As DataTable) As ComboBox
        Dim cbx As New ComboBox
        cbx.Name = Guid.NewGuid.ToString
        cbx.BorderColor = Color.Transparent
        cbx.ForeColor = Color.DimGray
        cbx.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        cbx.BackColor = icolor
        cbx.MaxDropDownItems = 20

        cbx.SetDataSource(DT, "ID", "Valor")

        Return cbx
    End Function


#Region "RowsUtils"

    ''' <summary>
    ''' Unselects every selected row by walking SelectedIndices.
    ''' </summary>
    Private Sub DesativarLinhasSelecionadas()

        For n = 0 To LV_ManuaisEsc.SelectedIndices.Count - 1
            LV_ManuaisEsc.Items(LV_ManuaisEsc.SelectedIndices(n)).Selected = False
        Next
    End Sub

#End Region


#Region "Aceder ao BD"


#End Region

#Region "Guarda Info"

#End Region

#Region "Edita Prof e Escola"
    ''' <summary>
    ''' Records the clicked row's manual as ManualEscolhido, then toggles that row's group panel.
    ''' </summary>
    Private Sub LVManuais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV_ManuaisEsc.Click
        If LV_ManuaisEsc.SelectedItem Is Nothing Then Exit Sub

        Dim selectedlvItem As Gizmox.WebGUI.Forms.ListViewItem = LV_ManuaisEsc.SelectedItem
        Dim Man As Manual = selectedlvItem.Tag
        ManualEscolhido = Man


        Dim Item = LV_ManuaisEsc.SelectedItem
        If Item Is Nothing Then
            Exit Sub
        End If

        Expande(Item, Man)
    End Sub

    ''' <summary>
    ''' Toggles the row's panel; when it is hidden, its inner selection is cleared. A previously
    ''' open panel with a different ID is hidden, so opening a group closes the last one.
    ''' </summary>
    Public Sub Expande(ByVal selectedlvItem As Gizmox.WebGUI.Forms.ListViewItem, ByVal Man As Manual)
        Dim Painel As GrupoManuaisControl = selectedlvItem.TryCastObjectPanelTo(Of GrupoManuaisControl)

        If Painel Is Nothing Then Exit Sub

        Painel.Visible = Not Painel.Visible

        If Painel.Visible = False Then
            Painel.LV_ManuaisEsc.SelectedItem = Nothing
        End If

        If GrupoAberto IsNot Nothing Then
            If GrupoAberto.ID <> Painel.ID Then
                GrupoAberto.Visible = False
            End If
        End If

        GrupoAberto = Painel
    End Sub


    ''' <summary>
    ''' Creates an empty manual for the current school year and opens the editor in new mode.
    ''' ManualEscolhido points to the same object given to the editor, so EditarManClosed searches
    ''' with whatever values that object then holds.
    ''' </summary>
    Private Sub btNovoManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNovoManual.Click
        Dim NovoMan As New Manual(0, "", "", "", "", "", 0, "", 0, 0, _
                                  Me.DadosInfoJan.AnoLetivo, 0, True, 0, False, _
                                  False, 0, 0, True)

        Dim ED As New JEditarManualGeral()
        ED.dto = NovoMan
        ED.Novo = True
        ManualEscolhido = ED.dto

        ED.PopulateForm(Me.DadosInfoJan.Prog, NovoMan, DTTAnosEscolares, DTEscolas, _
                        DadosInfoJan.AnoLetivo, DadosInfoJan.AnoEconomico, DadosInfoJan.AnoLetivoTexto, _
                        DadosInfoJan.IP, DadosInfoJan.Username, DadosInfoJan.TipoUtilizadorProgramaInovar)
        AddHandler ED.GravouDados, AddressOf EditarManClosed
        ED.ShowDialog()
    End Sub

    ''' <summary>
    ''' expandir e fechar tnb
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EditarManClosed()
        ' Reload first, because the panels must be rebuilt from the saved data before the edited
        ' row can be found and opened.
        CarregaInfoLV()

        If ManualEscolhido Is Nothing Then Exit Sub

        ProcuraExpandeLinha(ManualEscolhido)

        RaiseEvent RefrescarMovimentosStock()
    End Sub

    ''' <summary>
    ''' Reloads and notifies listeners, but no row is reopened.
    ''' </summary>
    Public Sub ApagouManual()
        CarregaInfoLV()
        RaiseEvent RefrescarMovimentosStock()
    End Sub
#End Region

#Region "Editar Info Estados Manuais"
    ''' <summary>
    ''' Opens the manual state configuration dialog for the current school and economic years.
    ''' </summary>
    Private Sub btEstados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEstados.Click
        Dim ProcEstados As New JConfEstadosManuais
        ProcEstados.PopulateForm(DadosInfoJan.AnoLetivo, DadosInfoJan.AnoEconomico, DadosInfoJan.IP, DadosInfoJan.Username)
        ProcEstados.ShowDialog()
    End Sub
#End Region

#Region "Acesso"


    Private Sub DefineAcesso()


    End Sub
#End Region

#End Region

#Region "Funcionalidade, Eventos e filtros"

    ''' <summary>
    ''' Both search texts are upper-cased, and the checkbox value is passed as is to
    ''' MostrarAtivos.
    ''' </summary>
    Private Function FiltrarManuais() As List(Of ManuaisAgrupados.InfoGrupo)
        Dim Titulo As String = txtProcTitulo.Text.ToUpper
        Dim Disciplina As String = txtProcDisciplina.Text.ToUpper

        Dim MostrarAtivos As Boolean = chkAtivos.Checked
        ' Matching is done by ManuaisAgrupados.Filtrar on the groups built in CarregaInfoLV.
        Return GrupoManuais.Filtrar(Titulo, Disciplina, MostrarAtivos)
    End Function


    ''' <summary>
    ''' Enter in either search box reapplies all filters and redraws the list.
    ''' </summary>
    Private Sub txtProcTitulo_EnterKeyDown(ByVal objSender As Object, ByVal objArgs As Gizmox.WebGUI.Forms.KeyEventArgs) Handles txtProcTitulo.EnterKeyDown
        FillLV(FiltrarManuais)
    End Sub

    Private Sub txtProcEscola_EnterKeyDown(ByVal objSender As Object, ByVal objArgs As Gizmox.WebGUI.Forms.KeyEventArgs)
        FillLV(FiltrarManuais)
    End Sub

    Private Sub txtProcDisciplina_EnterKeyDown(ByVal objSender As Object, ByVal objArgs As Gizmox.WebGUI.Forms.KeyEventArgs) Handles txtProcDisciplina.EnterKeyDown
        FillLV(FiltrarManuais)
    End Sub

    ''' <summary>
    ''' Acts only when the import dialog saved; the completion message is shown only on success, and
    ''' the form is then fully reloaded.
    ''' </summary>
    Private Sub ImportacaoFechada(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c = TryCast(sender, JImportarManuais)
        If c Is Nothing Then Exit Sub

        If c.Guardado Then
            Dim Msg As String = "Importação Concluida."
            If c.Sucesso = True Then
                MyMsg.W(Msg)
            End If
            PopulateForm(DadosInfoJan)
            FillLV(FiltrarManuais)
        End If
    End Sub


    ''' <summary>
    ''' The import dialog is always opened in SASE mode, whatever program this control runs under.
    ''' </summary>
    Private Sub btImportarMan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImportarMan.Click
        Dim C As New JImportarManuais
        C.PopulateForm(Services.TipoPrograma.SASE, DadosInfoJan.AnoLetivo, DadosInfoJan.AnoEconomico, DadosInfoJan.AnoLetivoTexto, DadosInfoJan.IP, DadosInfoJan.Username)
        AddHandler C.FormClosed, AddressOf ImportacaoFechada
        C.ShowDialog()
    End Sub


    ''' <summary>
    ''' Warns when EditarLinhaPrincipal returns False: no row is selected, it has no panel, or its
    ''' manual is not in LManuais.
    ''' </summary>
    Private Sub btAlterar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAlterar.Click
        If EditarLinhaPrincipal() = False Then
            MyMsg.W("Seleccione um Manual")
        End If

    End Sub


    Private Sub btExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExportar.Click
        Dim C As New JExportarManual
        C.PopulateForm()
        AddHandler C.FormClosed, AddressOf ExportarClosed
        C.ShowDialog()
    End Sub

    ''' <summary>
    ''' When the export dialog saved, builds the workbook for the chosen option and sends it to the
    ''' browser as Manuais.xls.
    ''' </summary>
    Public Sub ExportarClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Janela = TryCast(sender, JExportarManual)
        If Janela Is Nothing Then Exit Sub

        If Janela.Gravou Then
            Dim bytes As Byte() = CriarExcel(Janela.Opcao)
            SendFile(bytes, "Manuais.xls", DownloadContentType.Excel)
        End If
    End Sub

    ''' <summary>
    ''' Option 1 exports only available manuals, option 2 only unavailable ones, and any other value
    ''' exports all of LManuais. It writes one 13-column header row and then one row per manual, in
    ''' the same column order.
    ''' </summary>
    Private Function CriarExcel(ByVal Opcao As Integer) As Byte()
        Dim ListaManuais As List(Of Manual) = LManuais
        If Opcao = 1 Then
            ListaManuais = LManuais.FindAll(Function(x) x.Disponivel = True)
        End If
        If Opcao = 2 Then
            ListaManuais = LManuais.FindAll(Function(x) x.Disponivel = False)
        End If


        Dim Ps As New ManageExcel.PretyXLS
        'MakeHeader
        Ps.CreatSingleShet("Manuais")

        Dim celulas As List(Of ManageExcel.PretyXLS.Cell)

        celulas = New List(Of ManageExcel.PretyXLS.Cell)
        celulas.Add(New ManageExcel.PretyXLS.Cell("Titulo", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Editora", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("ISBN", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Disciplina", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Preço", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Autores", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Código", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))

        celulas.Add(New ManageExcel.PretyXLS.Cell("Ano", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Escola", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Ativo", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Profissional", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Recorrente", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        celulas.Add(New ManageExcel.PretyXLS.Cell("Stock", 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
        Ps.AddRow(celulas.ToArray, 10, 0)

        For Each p In ListaManuais

            celulas = New List(Of ManageExcel.PretyXLS.Cell)
            Dim rec As String = "Não"
            Dim pro As String = "Não"
            Dim ativo As String = "Não"
            If p.Recorrente Then rec = "Sim"
            If p.Profissional Then pro = "Sim"
            If p.Disponivel Then ativo = "Sim"

            ' Stock comes from DcStockManuais, so it is 0 outside SASE mode.
            Dim totalStock As Integer = DcStockManuais.Try(p.ID_ManualEscolarAnoLetivo, 0)
            ' Writes the year description onto the Manual object itself, so the manuals in
            ' LManuais are changed by the export.
            p.DescAno = DicAnosEscolares.Try(p.Fk_AnoEscolar, "")

            celulas.Add(New ManageExcel.PretyXLS.Cell(p.Titulo, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(p.Editora, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(p.ISBN, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(p.Disciplina, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(CStr(p.Preco), 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(p.Autores, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(p.Codigo, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))

            celulas.Add(New ManageExcel.PretyXLS.Cell(p.DescAno, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(DicEscolas.Try(p.IDEscola, ""), 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(ativo, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(pro, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(rec, 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))
            celulas.Add(New ManageExcel.PretyXLS.Cell(CStr(totalStock), 1, 64, NPOI.SS.UserModel.HorizontalAlignment.General))

            Ps.AddRow(celulas.ToArray, 10, 0)
        Next

        ' Widens Titulo, Editora, ISBN, Disciplina, Autores and Escola (columns 0, 1, 2, 3, 5 and
        ' 8); the rest keep the default width.
        Ps.SetColumnSize(0, 9000)
        Ps.SetColumnSize(1, 9000)
        Ps.SetColumnSize(2, 5000)
        Ps.SetColumnSize(3, 9000)
        Ps.SetColumnSize(5, 9000)
        Ps.SetColumnSize(8, 9000)
        Return Ps.AsByteArray
    End Function

    ''' <summary>
    ''' Resets the filters to their defaults (empty texts, active only) before the full reload, so
    ''' the rebuilt list is unfiltered.
    ''' </summary>
    Private Sub btReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReload.Click
        txtProcTitulo.Text = ""
        txtProcDisciplina.Text = ""
        chkAtivos.Checked = True
        PopulateForm(DadosInfoJan)
    End Sub


#Region "Positions"

    ''' <summary>
    ''' Places the filter boxes under the title and subject columns and stretches cVazio over the
    ''' remaining width. Example: width 1000 and columns 300+200+120+100+80 give cVazio 200.
    ''' </summary>
    Private Sub PosicionaFiltros()
        txtProcTitulo.Left = LV_ManuaisEsc.Left
        txtProcTitulo.Width = cTitulo.Width
        txtProcDisciplina.Left = txtProcTitulo.Right + 3
        txtProcDisciplina.Width = cDisciplina.Width
        chkAtivos.Left = txtProcDisciplina.Right + 10

        Dim Width As Integer = LV_ManuaisEsc.DisplayRectangle.Width
        cVazio.Width = Width - (cTitulo.Width + cDisciplina.Width + cISBN.Width + cAno.Width + cStock.Width)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Finds the first row whose manual has the same ISBN and reference year, then opens and
    ''' selects it. After CarregaInfoLV every panel starts hidden, so the toggle in Expande opens
    ''' it.
    ''' </summary>
    Public Sub ProcuraExpandeLinha(ByVal Man As Manual)
        For Each Item As Gizmox.WebGUI.Forms.ListViewItem In LV_ManuaisEsc.Items
            Dim m As Manual = TryCast(Item.Tag, Manual)
            If m Is Nothing Then Continue For


            If m.ISBN = Man.ISBN And m.Fk_AnoEscolarRef = Man.Fk_AnoEscolarRef Then
                Expande(Item, m)

                Item.Selected = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Changing the active checkbox reapplies all filters and redraws the list.
    ''' </summary>
    Private Sub chkAtivos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAtivos.Click
        FillLV(FiltrarManuais)
    End Sub

    ''' <summary>
    ''' Double-click edits the selected row's main manual; the Boolean result is ignored.
    ''' </summary>
    Private Sub LV_ManuaisEsc_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV_ManuaisEsc.DoubleClick
        EditarLinhaPrincipal()
    End Sub

    ''' <summary>
    ''' Returns False when there is no selection, no panel, or no LManuais entry with the same
    ''' IDManual. Otherwise it copies that entry's school year and school onto the row's manual,
    ''' opens the editor and returns True. When the editor saves, EditarManClosed runs.
    ''' </summary>
    Private Function EditarLinhaPrincipal() As Boolean
        Dim Manual As Manual
        Dim ManLocal As Manual
        Dim selectedlvItem As Gizmox.WebGUI.Forms.ListViewItem = LV_ManuaisEsc.SelectedItem
        If selectedlvItem Is Nothing Then Return False
        Dim Painel As GrupoManuaisControl = selectedlvItem.TryCastObjectPanelTo(Of GrupoManuaisControl)

        If Painel Is Nothing Then Return False
        GrupoAberto = Painel


        Manual = selectedlvItem.Tag
        ManualEscolhido = Manual

        ManLocal = LManuais.Find(Function(x) x.IDManual = Manual.IDManual)

        If ManLocal Is Nothing Then Return False

        Manual.AnoLetivo = ManLocal.AnoLetivo

        Manual.IDEscola = ManLocal.IDEscola


        Dim ED As New JEditarManualGeral()

        ED.PopulateForm(DadosInfoJan.Prog, Manual, DTTAnosEscolares, DTEscolas, _
                       DadosInfoJan.AnoLetivo, DadosInfoJan.AnoEconomico, DadosInfoJan.AnoLetivoTexto, _
                       DadosInfoJan.IP, DadosInfoJan.Username, DadosInfoJan.TipoUtilizadorProgramaInovar)
        AddHandler ED.GravouDados, AddressOf EditarManClosed
        ED.ShowDialog()
        Return True
    End Function


End Class
