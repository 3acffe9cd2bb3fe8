' Lists school textbooks for one school year, grouped by ISBN and year and filtered by discipline,
' school year, school and title, and shows the dated stock movements of a selected group or
' manual. PopulateForm loads the manuals and lookup dictionaries, fills the three filter combos,
' then calls Mostrar, which reloads stock, regroups the manuals and rebuilds LV_Manuais through
' FiltrarManuais, FillLV and AddRow. Each row carries a hidden GrupoManuaisControlMovimentos panel
' that a row click toggles through Expande, while LV_Stock is filled with the group's movements.
' FillLVStock turns per-date movements into entries, exits and a running balance, and writes the
' totals to the three text boxes. PopulateForm must run before any filter handler, because Mostrar
' relies on LTManuais, AnoLetivo and the filled combos.
Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Web
Imports InovarMais.Core
Imports InovarMais.Core.Extensions.Collections

Public Class MovimentosStockManuais
    Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Set to True while FillLV or FillLVStock rebuild a list, and back to False when they finish.
    ''' </summary>
    Dim inicio As Boolean

    Dim dic As Dictionary(Of Integer, List(Of Models.ManuaisAlunos))
    Dim DTManuais As DataTable

    ''' <summary>
    ''' All school manuals, loaded by PopulateForm; the combos, the stock assignment and the
    ''' grouping all read from this list.
    ''' </summary>
    Dim LTManuais As New List(Of Models.Manual)
    Dim sManuais As New Services.ManuaisGeral

    Dim TotalStock As Double = 0.0
    Dim TotalEntrada As Double = 0.0
    Dim TotalSaida As Double = 0.0

    ''' <summary>
    ''' School ID to name, rebuilt in FillComboEscolas; AddRow and every row panel read it, so it
    ''' must be filled before Mostrar.
    ''' </summary>
    Dim DicEscolas As New Dictionary(Of Integer, String)
    Dim DicAnosEscolares As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Rebuilt on every Mostrar from LTManuais, so each filter change regroups the current stock
    ''' values.
    ''' </summary>
    Dim GrupoManuais As Models.ManuaisAgrupados

    Dim AnoLetivo As Integer
    ''' <summary>
    ''' Stock quantity keyed by ID_ManualEscolarAnoLetivo.
    ''' </summary>
    Dim DcStockManuais As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Panel of the currently expanded row; reset whenever the rows are rebuilt, since the old
    ''' panels are gone.
    ''' </summary>
    Dim GrupoAberto As GrupoManuaisControlMovimentos = Nothing

    Public Sub PopulateForm(AnoLetivo As Integer)
        GrupoAberto = Nothing
        Me.AnoLetivo = AnoLetivo

        LTManuais = sManuais.GetManuaisEscolares(New List(Of Integer))
        Dim ServiceAnosEscolares As New Services.AnosEscolares
        DicAnosEscolares = ServiceAnosEscolares.DaDicionarioAnosEscolares

        ' Rebuilds the dictionary in order of the year description.
        DicAnosEscolares = (From ap In DicAnosEscolares Order By ap.Value Select ap).ToDictionary(Of Integer, String)(Function(x) x.Key, Function(x) x.Value)

        ' Disciplines come first because FillComboAnosEscolares reads the discipline selection;
        ' all three run before Mostrar, which reads their selected values and DicEscolas.
        FillComboDisciplinas()
        FillComboAnosEscolares()
        FillComboEscolas()

        Mostrar()

        ' FillLV has cleared LV_Stock, so the totals are reset to match an empty movement list.
        txtTotalEntrada.Text = "0"
        txtTotalSaida.Text = "0"
        txtTotalStock.Text = "0"
        PosicionaFiltros()
    End Sub

    ''' <summary>
    ''' Aligns each filter control above its matching column of LV_Manuais; the +3 and +1 offsets
    ''' leave small gaps.
    ''' </summary>
    Private Sub PosicionaFiltros()
        CmbDisciplina.Width = cDisciplina.Width + 3
        CmbDisciplina.Left = LV_Manuais.Left

        CmbAnoEscolar.Width = cAno.Width + 3
        CmbAnoEscolar.Left = cDisciplina.Width + cISBN.Width + 6

        txtManual.Width = cNome1.Width + 3
        txtManual.Left = CmbAnoEscolar.Right + 1

        CmbEscola.Left = txtManual.Right + 1
    End Sub

    'filto
    Public Sub Mostrar()
        ' Stock is fetched again on every filter change, so quantities follow what is currently
        ' stored.
        DcStockManuais = sManuais.GetQtStockManuais()
        AtribuiStock()

        GrupoManuais = New Models.ManuaisAgrupados(LTManuais)
        GrupoManuais.AgrupaManuaisISBN_Ano(AnoLetivo)

        Dim IDEscola As Integer = 0
        ' A filter defaults to 0 or an empty string only when its combo has no items; the school
        ' placeholder itself carries -1 and the year placeholder 0.
        If CmbEscola.Items.Count > 0 Then IDEscola = CInt(CmbEscola.SelectedValue)

        Dim AnoEscolar As Integer = 0
        If CmbAnoEscolar.Items.Count > 0 Then AnoEscolar = CInt(CmbAnoEscolar.SelectedValue)

        Dim Disciplina As String = ""
        ' The discipline is passed by its displayed text, so with the placeholder selected the
        ' string "<Disciplina>" is passed.
        If CmbDisciplina.Items.Count > 0 Then Disciplina = CmbDisciplina.Text
        FiltrarManuais(Disciplina, AnoEscolar, IDEscola, txtManual.Text)
    End Sub

    'Enche a LTManuais com as quantidades de stock para nivel do Manual x Ano Letivo
    Private Sub AtribuiStock()
        For Each Man In LTManuais
            ' A manual with no entry in DcStockManuais gets stock 0.
            Man.Stock = Dictionaries.Try(DcStockManuais, Man.ID_ManualEscolarAnoLetivo, 0)
        Next
    End Sub

    Private Sub FiltrarManuais(Disciplina As String, Ano As Integer, Escola As Integer, Titulo As String)

        Dim GruposManuaisFiltrado As List(Of Models.ManuaisAgrupados.InfoGrupo) = GrupoManuais.Filtrar(Disciplina, Ano, Escola, Titulo)
        FillLV(GruposManuaisFiltrado)
    End Sub

    Private Sub FillLV(GrupoManuais As List(Of Models.ManuaisAgrupados.InfoGrupo))
        inicio = True
        Me.Cursor = Cursors.WaitCursor

        Dim updated As Boolean = False
        LV_Stock.Items.Clear()
        LV_Manuais.Items.Clear()

        Dim Repetidos As Dictionary(Of String, String)
        Repetidos = New Dictionary(Of String, String)

        For Each r As Models.ManuaisAgrupados.InfoGrupo In GrupoManuais
            AddRow(r)
        Next
        GrupoAberto = Nothing
        inicio = False
        Me.Cursor = Cursors.Default
    End Sub

#Region "Controis de movimentos"
    Private Sub AddRow(r As Models.ManuaisAgrupados.InfoGrupo)
        ' Alternates row colours by row count: the first row (count 0) is white, the second light
        ' grey, and so on.
        Dim Cor As Color = If(LV_Manuais.Items.Count Mod 2 = 0, Color.White, Color.FromArgb(240, 240, 240))
        Dim txtAnosDiferentes As String
        Dim Item As New ListViewItem(New String() {})
        Dim Escolas As String = Dictionaries.Try(DicEscolas, r.LinhaPrincipal.IDEscola, "")
        Dim AnosEscolares As String = Dictionaries.Try(DicAnosEscolares, r.LinhaPrincipal.Fk_AnoEscolar, "")

        ' Each row owns its own panel, hidden until Expande shows it; clicks on the panel's inner
        ' list go to MostrarMovimentos.
        Dim MoviControl As New GrupoManuaisControlMovimentos
        AddHandler MoviControl.LV_ManuaisEsc.Click, AddressOf MostrarMovimentos
        txtAnosDiferentes = ""
        ' When the group spans several school years, the tooltip lists them and the year column
        ' gets a "..." suffix.
        If r.TemAnosDiferentes Then
            txtAnosDiferentes = vbNewLine & "Anos: " & r.ConvertInfoAnosParaInfoTooltip
            AnosEscolares &= "..."
        End If
        MoviControl.Visible = False

        ' The panel is attached to the row here, which is how Expande later retrieves it with
        ' TryCastObjectPanelTo.
        Item = LV_Manuais.Items.Add(MoviControl, r.LinhaPrincipal.Disciplina)

        Item.SubItems.AddRange(New String() _
        {r.LinhaPrincipal.ISBN,
         AnosEscolares,
         r.LinhaPrincipal.Titulo,
         r.GetTotalStock})

        Item.ToolTipText = r.LinhaPrincipal.Titulo & vbNewLine & r.LinhaPrincipal.Disciplina & txtAnosDiferentes

        ' The panel also receives its row and the stock column's index.
        MoviControl.PopulateForm(r.LinhaPrincipal.IDManual, r.ListaManuais, DicEscolas, DicAnosEscolares, True)
        MoviControl.Item = Item
        MoviControl.ColunaItem = cQtStock.Index


        ' LV_Manuais_Click and MostralMovimentosGlobal read the InfoGrupo back from this Tag.
        Item.Tag = r
        Item.BackColor = Cor
        Item.ForeColor = Color.DimGray
        Item.Font = New Font(Me.Font, FontStyle.Regular)
        Item.Update()
    End Sub

    ''' <summary>
    ''' Handles clicks on a row panel's list; it does nothing unless the clicked item's Tag is a
    ''' Models.Manual.
    ''' </summary>
    Sub MostrarMovimentos(sender As Object, e As EventArgs)
        'Busca item selecionado
        Dim lv As ListView = TryCast(sender, ListView)
        If lv Is Nothing Then Exit Sub
        Dim lviSelected As ListViewItem = lv.SelectedItem
        If lviSelected Is Nothing Then Exit Sub

        'busca manual no tag do menu
        Dim Man As Models.Manual = TryCast(lviSelected.Tag, Models.Manual)
        If Man Is Nothing Then Exit Sub

        MostraMovimentosManual(Man)
    End Sub

    Sub MostraMovimentosManual(Man As Models.Manual)
        If Man Is Nothing Then Exit Sub
        ' The shared reporting property keeps the last manual chosen here; the group view in
        ' MostralMovimentosGlobal does not change it.
        ReportingHelper.Reporting_GestaoStock_IdManualEscolarAnoLetivo = Man.ID_ManualEscolarAnoLetivo

        ' Movements come back grouped by date, the shape FillLVStock expects.
        Dim Dic As Dictionary(Of Date, List(Of Models.InfoManuaisStock)) = sManuais.DevMovimentos(Man)
        FillLVStock(Dic)

    End Sub

    ''' <summary>
    ''' Shows the combined movements of every manual in the selected group row.
    ''' </summary>
    Sub MostralMovimentosGlobal()
        'Busca item selecionado
        Dim lviSelected As ListViewItem = LV_Manuais.SelectedItem
        If lviSelected Is Nothing Then Exit Sub

        'busca manual no tag do menu
        Dim r As Models.ManuaisAgrupados.InfoGrupo = TryCast(lviSelected.Tag, Models.ManuaisAgrupados.InfoGrupo)
        If r Is Nothing Then Exit Sub

        Dim Manuais As List(Of Models.Manual) = r.ListaManuais
        If Manuais Is Nothing Then Exit Sub

        Dim Dic As Dictionary(Of Date, List(Of Models.InfoManuaisStock)) = sManuais.DevMovimentosGlobal(Manuais)
        FillLVStock(Dic)

    End Sub

    ''' <summary>
    ''' Toggles the row's panel and clears its inner selection when hiding it; a different panel
    ''' that was open is hidden, so clicking row A then row B leaves only B open, and clicking A
    ''' twice shows then hides it.
    ''' </summary>
    Sub Expande(selectedlvItem As ListViewItem, Man As Models.Manual)
        Dim Painel As GrupoManuaisControlMovimentos = UiExtensions.TryCastObjectPanelTo(Of GrupoManuaisControlMovimentos)(selectedlvItem)
        If Painel Is Nothing Then Exit Sub
        Painel.Visible = Not Painel.Visible
        If Not Painel.Visible Then Painel.LV_ManuaisEsc.SelectedItem = Nothing
        If Not GrupoAberto Is Nothing Then
            If GrupoAberto.ID <> Painel.ID Then
                GrupoAberto.Visible = False
            End If
        End If
        GrupoAberto = Painel
    End Sub
#End Region

#Region "Filtros"
    Private Sub CmbAnoEscolar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAnoEscolar.SelectedIndexChanged
        ' Filling the combos in code also raises this event; the Focused check limits refreshes to
        ' changes the user makes.
        If Not CmbAnoEscolar.Focused Then Exit Sub
        Mostrar()
    End Sub

    Private Sub CmbEscola_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbEscola.SelectedIndexChanged
        If Not CmbEscola.Focused Then Exit Sub
        Mostrar()
    End Sub

    Private Sub txtManual_TextChanged(sender As Object, e As EventArgs) Handles txtManual.TextChanged
    End Sub

    Private Sub CmbDisciplina_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDisciplina.SelectedIndexChanged
        If Not CmbDisciplina.Focused Then Exit Sub
        ' The year list is rebuilt so it offers only years of the chosen discipline, and that
        ' resets the year filter to its placeholder.
        FillComboAnosEscolares()
        Mostrar()
    End Sub

    Private Sub txtManual_EnterKeyDown(objSender As Object, objArgs As KeyEventArgs) Handles txtManual.EnterKeyDown
        ' The title filter is applied only when Enter is pressed.
        Mostrar()
    End Sub

    Private Sub btReload_Click(sender As Object, e As EventArgs) Handles btReload.Click
        txtManual.Text = ""
        If CmbDisciplina.Items.Count > 0 Then CmbDisciplina.SelectedIndex = 0
        If CmbAnoEscolar.Items.Count > 0 Then CmbAnoEscolar.SelectedIndex = 0
        If CmbEscola.Items.Count > 0 Then CmbEscola.SelectedIndex = 0
        PopulateForm(AnoLetivo)

        txtTotalEntrada.Text = "0"
        txtTotalSaida.Text = "0"
        txtTotalStock.Text = "0"
    End Sub

#End Region

    Private Sub LV_Manuais_Click(sender As Object, e As EventArgs) Handles LV_Manuais.Click
        ' Cleared first so the movement list is empty even when the click selects no row.
        LV_Stock.Items.Clear()

        If LV_Manuais.SelectedItem Is Nothing Then Exit Sub
        Dim lvi = LV_Manuais.SelectedItem
        'busca manual no tag do menu
        Dim r As Models.ManuaisAgrupados.InfoGrupo = TryCast(lvi.Tag, Models.ManuaisAgrupados.InfoGrupo)
        If r Is Nothing Then Exit Sub

        Dim Man As Models.Manual = r.LinhaPrincipal
        Expande(lvi, Man)
        MostralMovimentosGlobal()
    End Sub

    Private Sub LV_Stock_Click(sender As Object, e As EventArgs) Handles LV_Stock.Click
        'Busca item selecionado
        Dim lviSelected As ListViewItem = LV_Stock.SelectedItem
        If lviSelected Is Nothing Then Exit Sub

        ' Each movement row carries a detail control; clicks toggle it and repopulate it every
        ' time.
        Dim msic As ManualStockInfoControl = UiExtensions.TryCastObjectPanelTo(Of ManualStockInfoControl)(lviSelected)
        If msic Is Nothing Then Exit Sub

        msic.Visible = Not msic.Visible
        msic.PopulateForm()
    End Sub

#Region "Fillers"
    Private Sub FillComboAnosEscolares()
        ' The placeholder text stands for "no discipline chosen", which lets every manual
        ' contribute its year.
        Dim Disc As String = "<Disciplina>"
        If CmbDisciplina.SelectedIndex >= 0 Then Disc = CmbDisciplina.Text

        Dim DT As New DataTable
        DT.Columns.Add("ID", GetType(Integer))
        DT.Columns.Add("Valor", GetType(String))
        With DT.Rows
            .Add(New Object() {("0"), "<Ano>"})

            For Each Man As Models.Manual In LTManuais
                Dim Ano As String = Dictionaries.Try(DicAnosEscolares, Man.Fk_AnoEscolar, "")
                ' DescAno is set on every manual, whether or not it passes the discipline test.
                Man.DescAno = Ano
                ' Disciplines are compared ignoring case under the current culture.
                If Man.Disciplina.Equals(Disc, System.StringComparison.CurrentCultureIgnoreCase) Or Disc = "<Disciplina>" Then
                    .Add(New Object() {Man.Fk_AnoEscolar, Man.DescAno})
                End If
            Next
        End With

        DT.AcceptChanges()
        CmbAnoEscolar.DisplayMember = "Valor"
        CmbAnoEscolar.ValueMember = "ID"
        ' ToTable(True) keeps distinct rows, so two manuals of the same year give one entry, and
        ' the placeholder stays first.
        CmbAnoEscolar.DataSource = DT.DefaultView.ToTable(True)
        CmbAnoEscolar.SelectedIndex = 0
    End Sub

    Private Sub FillComboDisciplinas()
        Dim Dt As New DataTable
        Dim Disc As String
        Dt.Columns.Add("ID", GetType(String))
        Dt.Columns.Add("Valor", GetType(String))
        With Dt.Rows
            .Add(New String() {("0"), "<Disciplina>"})

            Dim Lista As List(Of String) = (From x In LTManuais Select x.Disciplina).Distinct.ToList

            Lista = (From x In Lista Order By x).ToList
            For Each Disc In Lista
                .Add(New String() {Disc, Disc})
            Next
        End With

        Dt.AcceptChanges()
        CmbDisciplina.DisplayMember = "Valor"
        CmbDisciplina.ValueMember = "ID"
        ' The bound table keeps only the distinct Valor column; Mostrar reads the discipline
        ' through Text.
        CmbDisciplina.DataSource = Dt.DefaultView.ToTable(True, "Valor")

        CmbDisciplina.SelectedIndex = 0
    End Sub

    Private Sub FillComboEscolas()
        Dim SeviceEscolas As New Services.Escolas
        Dim Dt As New DataTable
        Dt.Columns.Add("ID", GetType(String))
        Dt.Columns.Add("Valor", GetType(String))
        With Dt.Rows
            .Add(New String() {("-1"), "<Escola>"})

            DicEscolas = SeviceEscolas.DaDicIdNomeEscolaAgrupamento()
            DicEscolas = (From av In DicEscolas Order By av.Value Select av).ToDictionary(Of Integer, String)(Function(x) x.Key, Function(x) x.Value)

            ' One row per manual's school, deduplicated later by ToTable(True); a school missing
            ' from DicEscolas gets an empty name.
            For Each Man As Models.Manual In LTManuais
                Dim Escola As String = ""
                If DicEscolas.ContainsKey(Man.IDEscola) Then Escola = DicEscolas(Man.IDEscola)
                .Add(New Object() {Man.IDEscola, Escola})
            Next
        End With

        Dt.AcceptChanges()
        CmbEscola.DisplayMember = "Valor"
        CmbEscola.ValueMember = "ID"
        CmbEscola.DataSource = Dt.DefaultView.ToTable(True)

        CmbEscola.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills LV_Stock with one row per date: entries, exits and a running balance. Dates (10 in, 0
    ''' out) then (0 in, 3 out) show balances 10 and 7, with totals 10, 3 and 7.
    ''' </summary>
    Private Sub FillLVStock(dic As Dictionary(Of Date, List(Of Models.InfoManuaisStock)))
        inicio = True
        Me.Cursor = Cursors.WaitCursor

        Dim updated As Boolean = False
        LV_Stock.Items.Clear()
        Dim totEntrada As Double = 0.0, totSaida As Double = 0.0

        Dim Stock As Double = 0.0
        Dim Item As New ListViewItem
        For Each kvp In dic

            Dim Cor As Color = If(LV_Stock.Items.Count Mod 2 = 0, Color.White, Color.FromArgb(240, 240, 240))
            Item = New ListViewItem()
            Dim Informa As New ManualStockInfoControl()
            Informa.Visible = False
            Informa.Init(kvp.Value)
            Dim QtEntrada As Double = 0
            Dim QtSaida As Double = 0
            Dim QtStock As Double = 0
            GetTotaisLinha(kvp.Value, QtEntrada, QtSaida, QtStock)
            ' The running balance follows the dictionary's enumeration order; no sorting by date
            ' happens here.
            Stock += QtEntrada - QtSaida

            Item = LV_Stock.Items.Add(Informa, kvp.Key)
            Item.SubItems.AddRange(New String() {QtEntrada, QtSaida, Stock})
            ' The row keeps the date and its movement list as a KeyValuePair.
            Item.Tag = kvp
            Item.BackColor = Cor
            Item.ForeColor = Color.DimGray
            Item.Font = New Font(Me.Font, FontStyle.Regular)
            Item.Update()
            totEntrada += QtEntrada
            totSaida += QtSaida
        Next
        txtTotalEntrada.Text = totEntrada.ToString
        txtTotalSaida.Text = totSaida.ToString
        txtTotalStock.Text = Stock.ToString

        inicio = False
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sums entries and exits over one date's movements and returns their difference in st; an
    ''' empty list yields zero for all three.
    ''' </summary>
    Sub GetTotaisLinha(l As List(Of Models.InfoManuaisStock), ByRef te As Double, ByRef ts As Double, ByRef st As Double)
        te = 0
        ts = 0
        st = 0
        For i = 0 To l.Count - 1
            te += l(i).QtEntrada
            ts += l(i).QtSaida
        Next
        st = te - ts
    End Sub

#End Region

End Class
