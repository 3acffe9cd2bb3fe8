' Lists EstadoManuais records from ManuaisGeral in a Gizmox WebGUI list view. Each row has an
' editable description text box and an active checkbox, and keeps its EstadoManuais object in the
' row's Tag. PopulateForm fills the list and stores the year, IP and user values that the delete
' log uses later. Text boxes are edited in place: a click unlocks one and Enter locks it again. A
' delete goes straight to the service and reloads the list, while new rows and edits are stored
' only when Save copies every row's controls back into its Tag and sends the whole list to
' SaveEstados.
Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports ManuaisEscolares.Services
Imports ManuaisEscolares.Models

Public Class JConfEstadosManuais

#Region "Class Variables"

    Private sManuais As New ManuaisGeral
    ''' <summary>
    ''' Tracks edits so that btGravar can flag unsaved changes. The Load handler wires it up, and
    ''' PopulateForm pauses it while rows are built.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty
    ''' <summary>
    ''' PopulateForm sets these four values, and only ApagadaEstadoLog reads them, for the delete
    ''' log. Until PopulateForm runs they keep their defaults.
    ''' </summary>
    Private IP As String = ""
    Private Username As String = ""
    Private AnoLetivo As Integer
    Private AnoEconomico As Integer

#End Region 'Class Variables

#Region "Public Methods"

    Public Sub PopulateForm(ByVal AnoLetivo As Integer, ByVal AnoEconomico As Integer, ByVal IP As String, ByVal Username As String)

        Me.Cursor = Cursors.WaitCursor

        ' Warnings are off while the list is filled so that the programmatic loading does not
        ' count as a user edit. They are turned back on once the rows and stored values are in
        ' place.
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()

        PreencheLV()

        Me.Username = Username
        Me.IP = IP
        Me.AnoLetivo = AnoLetivo
        Me.AnoEconomico = AnoEconomico

        dirtyWarning.SetWarningsToEnableTo(True)

        Me.Cursor = Cursors.Default

    End Sub

#End Region 'Public Methods

#Region "Private Methods"

    Private Sub PreencheLV()
        Me.Cursor = Cursors.WaitCursor

        ' Clearing first lets this method reload the list after a delete without duplicating rows.
        LVEstados.Items.Clear()

        For Each re As EstadoManuais In sManuais.GetEstados()
            AddRow(re)
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddRow(ByVal r As EstadoManuais)

        ' The colour depends on the count before this row is added. The first row sees 0 and is
        ' white, the second sees 1 and is light grey, and so on.
        Dim bckColor As Color = If(LVEstados.Items.Count Mod 2 = 0, Color.White, Color.FromArgb(240, 240, 240))


        Dim eitem As New Gizmox.WebGUI.Forms.ListViewItem()

        Dim txtDescricao As TextBox = FormatTextBox(bckColor)

        txtDescricao.Name = "txtDescricao"

        Dim eitem3 As New Gizmox.WebGUI.Forms.CheckBox()

        eitem3.CheckAlign = Drawing.ContentAlignment.MiddleCenter

        ' The text box and checkbox follow the item's own first column. btGravar and btNovoEstado
        ' read them back through cDescricao.Index and cActivo.Index, so that order must match
        ' those columns.
        eitem.SubItems.Add(txtDescricao)
        eitem.SubItems.Add(eitem3)

        ' Save and delete both get the record back from this Tag.
        eitem.Tag = r

        eitem.BackColor = bckColor
        eitem.ForeColor = Color.DimGray
        eitem.Font = New Font(Me.Font, FontStyle.Regular)

        LVEstados.Items.Add(eitem)
        eitem.Update()

        txtDescricao.Text = r.Descricao

        ' This back-reference lets the click handler select the row that owns the box.
        txtDescricao.Tag = eitem
        eitem3.Checked = r.Activo


    End Sub

    Private Function FormatTextBox(ByVal icolor As System.Drawing.Color) As TextBox
        Dim txt As New Gizmox.WebGUI.Forms.TextBox
        txt.BorderColor = Color.Transparent
        txt.ForeColor = Color.DimGray
        txt.ReadOnly = True
        txt.BackColor = icolor
        ' Every box starts read-only. A click unlocks it and Enter locks it again.
        AddHandler txt.Click, AddressOf EditaTextBox
        AddHandler txt.EnterKeyDown, AddressOf ConcluiEdicaoTextBox
        Return txt
    End Function

    Private Sub EditaTextBox(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = TryCast(sender, TextBox)
        If txt Is Nothing Then Exit Sub
        ' The red border marks edit mode. Selecting the row also makes it the target of the delete
        ' button.
        txt.BorderColor = Color.Firebrick
        txt.ReadOnly = False
        txt.SelectAll()
        Dim eitem As ListViewItem = txt.Tag
        LVEstados.SelectedItem = eitem

    End Sub

    ''' <summary>
    ''' Ending the edit only relocks the box. The typed text stays in the control until btGravar
    ''' copies it into the record.
    ''' </summary>
    Private Sub ConcluiEdicaoTextBox(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = TryCast(sender, TextBox)
        If txt Is Nothing Then Exit Sub
        RepoeFormatTextBox(txt)

    End Sub

    Private Sub RepoeFormatTextBox(ByVal txt As TextBox)
        txt.BorderColor = Color.Transparent
        txt.ReadOnly = True
    End Sub

    Private Sub btNovoEstado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNovoEstado.Click
        ' The new record has id 0, an empty description and is active. It exists only in the list
        ' until btGravar saves it.
        Dim EstadoNovo As New EstadoManuais(0, "", True)
        AddRow(EstadoNovo)
        ' AddRow appends, so the new row is always the last item.
        Dim eitem As ListViewItem = LVEstados.Items(LVEstados.Items.Count - 1)
        Dim ctl As Control = TryCast(eitem.SubItems(cDescricao.Index), ListViewItem.ListViewSubControlItem).Control
        Dim txtEstado As TextBox = TryCast(ctl, TextBox)
        txtEstado.BorderColor = Color.Firebrick
        txtEstado.ReadOnly = False
        txtEstado.SelectAll()
        LVEstados.SelectedItem = eitem
    End Sub

    Private Sub btnApagaEstado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApagaEstado.Click

        Dim eitem As ListViewItem = LVEstados.SelectedItem

        If eitem Is Nothing Then
            Utils.MostraMessageBox("Selecione o estado a apagar!", "AVISO")
            Exit Sub
        Else
            Dim myYesOrNo As New MyYesOrNoMessageBox
            myYesOrNo.TituloMensagem = "Apagar"
            myYesOrNo.ConteudoMensagem = "Apagar Registo seleccionado ?"
            ' The delete runs only if the confirmation dialog raises BotaoSimClicked.
            AddHandler myYesOrNo.BotaoSimClicked, AddressOf ApagaEstado
            myYesOrNo.ShowDialog()
        End If
    End Sub

    Private Sub ApagaEstado()
        Me.Cursor = Cursors.WaitCursor

        ' An empty string means the delete went through. Any other text is a reason shown to the
        ' user.
        Dim Resposta As String = ApagadaEstadoLog(LVEstados.SelectedItem)
        If Resposta <> "" Then
            Utils.MostraMessageBox(Resposta, "AVISO")
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Function ApagadaEstadoLog(ByVal item As ListViewItem) As String

        ' TryCast yields Nothing when the Tag is not an EstadoManuais, and that case is reported
        ' as nothing selected.
        Dim estado As EstadoManuais = TryCast(item.Tag, EstadoManuais)

        If estado Is Nothing Then
            Return "Selecione o estado a anular!"
        End If

        ' The delete and its log entry happen only when the state is not in use. Otherwise nothing
        ' is changed and the user is told why.
        If sManuais.CheckPodeApagarEstadoManual( _
            estado.IdEstado _
                   ) Then

            sManuais.ApagaEstado( _
            estado.IdEstado _
                   )
            ' The reload rebuilds rows from the service, so any unsaved edits and new rows still
            ' in the list are lost.
            PreencheLV()

            ' The record object is still in memory after the reload. For example, id 5,
            ' description X and inactive gives "Estado com ID 5, descricao X, não ativo."; an
            ' active record ends ", ativo." instead.
            Dim strLog As String = "Estado com ID " _
            & estado.IdEstado & ", descricao " _
            + estado.Descricao _
            & "," + If(estado.Activo, "", " não") _
            & " ativo."
            Dim strStatusCode As String = "Estado dManual Escolar Apagado"
            Dim _dados As New DadosLog(strLog, strStatusCode, "", Nothing)

            ' This uses the years, IP and user that PopulateForm stored.
            Dim _mLog As New ManuaisLog(TipoPrograma.SASE, estado.IdEstado, _dados, AnoEconomico, AnoLetivo, IP, Username)

            _mLog.SaveLog("GESTÃO STOCKS APAGAR ESTADO MANUAL ESCOLAR")

        Else
            Return "O estado está a ser utilizado e não pode ser apagado!"
        End If

        Return ""

    End Function


    Private Sub btGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGravar.Click

        Dim estadosNovos As New List(Of EstadoManuais)

        For Each eitem As ListViewItem In LVEstados.Items

            Dim estado As EstadoManuais = CType(eitem.Tag, EstadoManuais)
            Dim ctl As Control = TryCast(eitem.SubItems(cDescricao.Index), ListViewItem.ListViewSubControlItem).Control
            Dim txtEstado As TextBox = TryCast(ctl, TextBox)
            Dim ctl2 As Control = TryCast(eitem.SubItems(cActivo.Index), ListViewItem.ListViewSubControlItem).Control
            Dim chActivo As CheckBox = TryCast(ctl2, CheckBox)

            ' The Tag object is updated in place with the current control values, so new rows
            ' still carry id 0.
            estado.Descricao = txtEstado.Text
            estado.Activo = chActivo.Checked


            estadosNovos.Add(estado)

        Next


        Me.Cursor = Cursors.WaitCursor
        ' Every row is sent, changed or not.
        sManuais.SaveEstados(estadosNovos)
        MyMsg.W("Gravação Completa")
        Me.Cursor = Cursors.Default

        ' After saving, the form closes through the same handler as the close button.
        BtFechar.PerformClick()
    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFechar.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub JConfEstadosManuais_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' dirtyWarning gets its warning button and starts watching the form's controls when the
        ' form loads.
        dirtyWarning.SetWarningControl(btGravar)
        dirtyWarning.SetControlsToHandlerWhenDirty(Me)
    End Sub


#End Region 'Private Methods

End Class
