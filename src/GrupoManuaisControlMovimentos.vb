' Lists a set of school manuals in a list view, one row per manual, and opens an entry/exit
' records dialog for a row from its button or a double-click. PopulateForm stores the list and
' lookup dictionaries, then builds the rows. When the dialog closes and reports changed data, that
' manual's stock is recomputed from its movements and the rows are rebuilt. The summed stock of
' all manuals is then written into a cell of an outer list view item, which the host must assign
' beforehand.
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Extensions.Collections

Public Class GrupoManuaisControlMovimentos
    Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Must run before anything else, because the row builder and both handlers read Lista and the
    ''' dictionaries set here.
    ''' </summary>
    Public Sub PopulateForm(ByVal IdManual As Integer, ByVal Lista As List(Of Models.Manual), _
                            ByVal DicEscolas As Dictionary(Of Integer, String), ByVal DicAnosEscolares As Dictionary(Of Integer, String), _
                            ByVal MostrarStock As Boolean)
        Me.Lista = Lista
        Me.IdManual = IdManual
        Me.DicEscolas = DicEscolas
        Me.DicAnosEscolares = DicAnosEscolares
        MostrarControlosEdicao = MostrarControlosEdicao

        cUni.Visible = MostrarStock

        CarregaInfoLV()
    End Sub
    Public Property Lista As List(Of Models.Manual)
    Public Property IdManual As Integer
    Dim DicEscolas As Dictionary(Of Integer, String)
    Dim DicAnosEscolares As Dictionary(Of Integer, String)
    Dim MostrarControlosEdicao As Boolean

    Private Sub CarregaInfoLV()
        LV_ManuaisEsc.Items.Clear()
        For Each Manual In Lista

            Dim itemLv_mov As New ListViewItem(New String() {})
            Dim chkbx_reg As New CheckBox
            chkbx_reg.BorderColor = Drawing.Color.Transparent
            chkbx_reg.CheckAlign = Drawing.ContentAlignment.MiddleCenter
            chkbx_reg.Enabled = False

            ' Missing keys give empty text rather than an exception.
            Dim nomeEscola As String = DicEscolas.Try(Manual.IDEscola, "")
            Dim Ano As String = DicAnosEscolares.Try(Manual.Fk_AnoEscolar, "")

            ' Suffixes are added only when a year name was found, so a professional, recurring
            ' manual in year "10" shows "10-PROF-REC".
            If Ano <> "" Then
                If Manual.Profissional Then Ano += "-PROF"
                If Manual.Recorrente Then Ano += "-REC"
            End If

            Dim btn_Reg As New Button
            With btn_Reg
                .Text = ""
                .Width = 25
                .CustomTemplate = "EditOnGrid"
                ToolTip1.SetToolTip(btn_Reg, "Registos de Entrada e Saida")
            End With

            ' Builds the school-year label: AnoLetivo 2023 gives 2024, trimmed to "24", so the
            ' cell shows "2023/24". A next year that is not four digits is kept whole.
            Dim anoLetivoInt As Integer = Manual.AnoLetivo + 1
            Dim anoLetivo As String = anoLetivoInt
            If anoLetivo.Length = 4 Then anoLetivo = anoLetivo.Substring(2, 2)

            ' Sub-items are added in the list view's column order: active flag, school year, year,
            ' school, price, stock, button.
            itemLv_mov.SubItems.Add(chkbx_reg)
            itemLv_mov.SubItems.Add(Manual.AnoLetivo & "/" & anoLetivo)
            itemLv_mov.SubItems.Add(Ano)
            itemLv_mov.SubItems.Add(nomeEscola)
            itemLv_mov.SubItems.Add(Manual.Preco)
            itemLv_mov.SubItems.Add(Manual.Stock)
            itemLv_mov.SubItems.Add(btn_Reg)

            itemLv_mov.ToolTipText = Manual.Titulo & vbNewLine & Manual.Disciplina & vbNewLine & nomeEscola

            InovarMais.Core.Web.Style.Styler.ForceApply(btn_Reg)
            itemLv_mov.Tag = Manual
            itemLv_mov.ForeColor = Drawing.Color.DimGray
            itemLv_mov.Font = New Drawing.Font(Me.Font, Drawing.FontStyle.Regular)

            LV_ManuaisEsc.Items.Add(itemLv_mov)
            chkbx_reg.Checked = Manual.Ativo
            itemLv_mov.Update()

            ' Links the button to its row, so the click handler can go button, then row, then
            ' Manual.
            btn_Reg.Tag = itemLv_mov
            AddHandler btn_Reg.Click, AddressOf EditarRegistoManual

        Next
        ' Sizes the control to one 21-pixel row per manual plus two more; 5 manuals give 147.
        Me.Height = (Lista.Count + 2) * 21
    End Sub
    Private Sub EditarRegistoManual(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn_Man = TryCast(sender, Button)
        If btn_Man Is Nothing Then Exit Sub
        Dim item As ListViewItem = TryCast(btn_Man.Tag, ListViewItem)
        If item Is Nothing Then Exit Sub
        Dim Man As Models.Manual = TryCast(item.Tag, Models.Manual)

        If Man Is Nothing Then
            Utils.MostraMessageBox("Selecione um manual", "AVISO")
        Else
            Dim box As New JLstRegistoManEntradaSaida
            ' RegManClosed decides whether stock must be refreshed once the modal dialog closes.
            AddHandler box.FormClosed, AddressOf RegManClosed
            Dim nomeEscola As String = DicEscolas.Try(Man.IDEscola, "")
            box.PopulateForm(Man, nomeEscola)
            box.ShowDialog()
        End If
    End Sub
    Private Sub RegManClosed(ByVal sender As Object, ByVal e As EventArgs)
        Dim box = TryCast(sender, JLstRegistoManEntradaSaida)
        If box Is Nothing Then Exit Sub
        ' The manual handed on is the dialog's dto.
        If box.AlterouDados Then
            'Actualizar Stock
            MostraMovimentosManual(box.dto)
        End If
    End Sub
    Public Sub MostraMovimentosManual(ByVal Man As Models.Manual)

        If Man Is Nothing Then Exit Sub

        Dim manserv As New Services.ManuaisGeral
        ' Stores this manual's id in shared ReportingHelper state before the movements are
        ' fetched.
        ReportingHelper.Reporting_GestaoStock_IdManualEscolarAnoLetivo = Man.ID_ManualEscolarAnoLetivo

        Dim infoStock = manserv.DevMovimentos(Man)
        ' Each group of movements is summed, and then all groups are added together. 30 units in
        ' and 12 out give a stock of 18.
        Dim QtSaida = infoStock.Sum(Function(x) x.Value.Sum(Function(y) y.QtSaida))
        Dim QtEntrada = infoStock.Sum(Function(x) x.Value.Sum(Function(y) y.QtEntrada))

        Dim StockTotal As Double = QtEntrada - QtSaida
        Man.Stock = StockTotal

        ' Rebuilding the rows shows the new stock only if Man is an object held in Lista.
        CarregaInfoLV()

        ' Sums the stock of every manual in the list, not only the one that changed.
        Dim totalStock As Double = Lista.Sum(Function(x) CDbl(x.Stock))
        AtualizaColunaStockItem(totalStock)


    End Sub
    Public Item As ListViewItem
    Public ColunaItem As Integer
    ''' <summary>
    ''' Item and ColunaItem must be set by the host first; the total is written as text into that
    ''' cell.
    ''' </summary>
    Public Sub AtualizaColunaStockItem(Stock As Double)
        Item.SubItems.Item(ColunaItem).Text = Stock
    End Sub
    ''' <summary>
    ''' Double-clicking a row follows the same path as the row's button, using the selected item's
    ''' Manual.
    ''' </summary>
    Private Sub LV_ManuaisEsc_DoubleClick(sender As Object, e As EventArgs) Handles LV_ManuaisEsc.DoubleClick
        Dim selItem = LV_ManuaisEsc.SelectedItem
        If selItem Is Nothing Then Exit Sub
        Dim som As Models.Manual = TryCast(selItem.Tag, Models.Manual)

        If som Is Nothing Then
            Utils.MostraMessageBox("Selecione um manual", "AVISO")
        Else
            Dim box As New JLstRegistoManEntradaSaida
            AddHandler box.FormClosed, AddressOf RegManClosed
            Dim nomeEscola As String = DicEscolas.Try(som.IDEscola, "")
            box.PopulateForm(som, nomeEscola)
            box.ShowDialog()
        End If

    End Sub
End Class
