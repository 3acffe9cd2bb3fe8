Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Extensions.Collections

''' <summary>
''' The per-school panel of a textbook group, shown under its row in TabManuaisEscolares: one row per
''' school with price, stock and active flag, whose buttons open the stock register, edit the row and
''' delete it. GrupoManuaisControlMovimentos is its read-only sibling.
''' </summary>
Public Class GrupoManuaisControl
    Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Each Manual becomes one row, in list order. Its Count also sets the control's height.
    ''' </summary>
    Public Property Lista As List(Of Models.Manual)
    ''' <summary>
    ''' Pai is the tab that is told to reload after a save, a stock change or a delete. It also
    ''' supplies the year and school tables handed to the editor.
    ''' </summary>
    Dim Pai As TabManuaisEscolares
    Dim DadosInfoJan As Models.DadosInformativosJanela
    ''' <summary>
    ''' Maps a school id to its name. An id with no entry shows as an empty name, because Try falls
    ''' back to "".
    ''' </summary>
    Dim DicEscolas As Dictionary(Of Integer, String)
    Dim DicAnosEscolares As Dictionary(Of Integer, String)
    Dim MostrarControlosEdicao As Boolean

    ''' <summary>
    ''' Fields must be set before CarregaInfoLV runs, since it reads Lista and both dictionaries.
    ''' MostrarStock hides cUni and cRegistosManuais, and MostrarControlosEdicao hides cEditar and
    ''' cApagar. The three buttons are still built for every row either way.
    ''' </summary>
    Public Sub PopulateForm(ByVal Pai As TabManuaisEscolares, ByVal DadosInfoJan As Models.DadosInformativosJanela, ByVal IdManual As Integer, _
                            ByVal Lista As List(Of Models.Manual), ByVal DicEscolas As Dictionary(Of Integer, String), _
                            ByVal DicAnosEscolares As Dictionary(Of Integer, String), ByVal MostrarStock As Boolean, ByVal MostrarControlosEdicao As Boolean)
        Me.Pai = Pai
        Me.DadosInfoJan = DadosInfoJan
        Me.Lista = Lista
        Me.DicEscolas = DicEscolas
        Me.DicAnosEscolares = DicAnosEscolares
        Me.MostrarControlosEdicao = MostrarControlosEdicao

        cUni.Visible = MostrarStock
        cRegistosManuais.Visible = MostrarStock
        cEditar.Visible = MostrarControlosEdicao
        cApagar.Visible = MostrarControlosEdicao

        CarregaInfoLV()
    End Sub

    ''' <summary>
    ''' Clears the list first, so calling it again rebuilds the rows without duplicating them.
    ''' </summary>
    Private Sub CarregaInfoLV()
        LV_ManuaisEsc.Items.Clear()
        For Each Manual In Lista
            ' Sub-items are added in the same order as the columns: checkbox, school year, ano
            ' escolar, school, price, stock, then the three buttons. Reordering them shifts the
            ' values under the wrong headers.
            Dim itemLv As New ListViewItem(New String() {})
            Dim chkAtivo As New CheckBox
            chkAtivo.CheckAlign = Drawing.ContentAlignment.MiddleCenter
            ' The checkbox is disabled, so it only shows Ativo and cannot change it.
            chkAtivo.Enabled = False

            Dim nomeEscola As String = DicEscolas.Try(Manual.IDEscola, "")
            Dim Ano As String = DicAnosEscolares.Try(Manual.Fk_AnoEscolar, "")
            ' Suffixes are added only when the ano escolar name was found. For example, "10" with
            ' Profissional and Recorrente set becomes "10-PROF-REC", while an unknown year stays
            ' "" with no suffix.
            If Ano <> "" Then
                If Manual.Profissional Then Ano += "-PROF"
                If Manual.Recorrente Then Ano += "-REC"
            End If

            itemLv.SubItems.Add(chkAtivo)
            itemLv.SubItems.Add(Utils.DaAnoLectivoTexto(Manual.AnoLetivo))
            itemLv.SubItems.Add(Ano)
            itemLv.SubItems.Add(nomeEscola)
            itemLv.SubItems.Add(Manual.Preco)
            itemLv.SubItems.Add(Manual.Stock)
            itemLv.SubItems.Add(Botao(itemLv, "Registos de Entrada e Saida", "EditOnGrid", AddressOf EditarRegistoManual))
            itemLv.SubItems.Add(Botao(itemLv, "Alterar", "EditOnGrid", AddressOf EditarManual))
            itemLv.SubItems.Add(Botao(itemLv, "Apagar", "DeleteOnGrid", AddressOf ApagarManual))

            itemLv.ToolTipText = Manual.Titulo & vbNewLine & Manual.Disciplina & vbNewLine & nomeEscola
            ' ManualDoBotao relies on this Tag to find the row's Manual from a button click.
            itemLv.Tag = Manual
            itemLv.ForeColor = Drawing.Color.DimGray
            itemLv.Font = New Drawing.Font(Me.Font, Drawing.FontStyle.Regular)

            LV_ManuaisEsc.Items.Add(itemLv)
            ' Checked is set after the row is in the list, and Update then redraws the row.
            chkAtivo.Checked = Manual.Ativo
            itemLv.Update()
        Next
        ' Each line is 21 pixels, with room for two lines beyond the items. Three manuals give (3
        ' + 2) * 21 = 105, and an empty list gives 42.
        Me.Height = (Lista.Count + 2) * 21
    End Sub

    ''' <summary>A grid button that keeps its row, so its click reaches the Manual in the row's Tag.</summary>
    Private Function Botao(ByVal item As ListViewItem, ByVal dica As String, ByVal modelo As String, ByVal clique As EventHandler) As Button
        ' Only the delete template gets the text "X". The other buttons rely on their template and
        ' tooltip. The Tag links the button back to its row.
        Dim bt As New Button
        bt.Width = 25
        bt.CustomTemplate = modelo
        If modelo = "DeleteOnGrid" Then bt.Text = "X"
        bt.Tag = item
        ToolTip1.SetToolTip(bt, dica)
        InovarMais.Core.Web.Style.Styler.ForceApply(bt)
        AddHandler bt.Click, clique
        Return bt
    End Function

    ''' <summary>
    ''' The sender must be a button made by Botao, whose row has a Manual in its Tag. With any other
    ''' sender, item is Nothing and reading its Tag throws.
    ''' </summary>
    Private Function ManualDoBotao(ByVal sender As Object) As Models.Manual
        Dim item As ListViewItem = TryCast(TryCast(sender, Button).Tag, ListViewItem)
        Return TryCast(item.Tag, Models.Manual)
    End Function

    Private Sub EditarRegistoManual(ByVal sender As Object, ByVal e As EventArgs)
        Dim Man As Models.Manual = ManualDoBotao(sender)
        Dim box As New JLstRegistoManEntradaSaida
        ' The handler is attached before ShowDialog so that the dialog's closing is seen.
        AddHandler box.FormClosed, AddressOf RegManClosed
        box.PopulateForm(Man, DicEscolas.Try(Man.IDEscola, ""))
        box.ShowDialog()
    End Sub

    Private Sub RegManClosed(ByVal sender As Object, ByVal e As EventArgs)
        Dim box = TryCast(sender, JLstRegistoManEntradaSaida)
        ' The parent reloads only when the register dialog reports changed data. Any other sender
        ' is ignored.
        If box IsNot Nothing AndAlso box.AlterouDados Then Pai.EditarManClosed()
    End Sub

    Private Sub EditarManual(ByVal sender As Object, ByVal e As EventArgs)
        Dim ED As New JEditarManualGeral()
        ED.PopulateForm(DadosInfoJan.Prog, ManualDoBotao(sender), Pai.DTTAnosEscolares, Pai.DTEscolas, _
                        DadosInfoJan.AnoLetivo, DadosInfoJan.AnoEconomico, DadosInfoJan.AnoLetivoTexto, _
                        DadosInfoJan.IP, DadosInfoJan.Username, DadosInfoJan.TipoUtilizadorProgramaInovar)
        ' Subscribing Pai.EditarManClosed to GravouDados makes the parent reload only when the
        ' editor saves.
        AddHandler ED.GravouDados, AddressOf Pai.EditarManClosed
        ED.ShowDialog()
    End Sub

    Private Sub ApagarManual(ByVal sender As Object, ByVal e As EventArgs)
        ' The row's Manual is passed through the confirmation box, so ConfirmaApagar receives it
        ' as an Object.
        MyMsg.YN("Deseja apagar o manual desta escola?", AddressOf ConfirmaApagar, ManualDoBotao(sender))
    End Sub

    Private Sub ConfirmaApagar(ByVal Man1 As Object)
        Dim Man As Models.Manual = DirectCast(Man1, Models.Manual)
        ' The delete needs both the textbook id and its school-year link id. On failure the list
        ' is left as it was and a warning is shown.
        If New Services.ManuaisGeral().DeleteManual(Man.IDManual, Man.ID_ManualEscolarAnoLetivo) Then
            Pai.ApagouManual()
        Else
            MyMsg.W("Não foi possível apagar o manual.")
        End If
    End Sub
End Class
