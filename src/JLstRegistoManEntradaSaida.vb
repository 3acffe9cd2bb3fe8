' Lists the stock entry and exit movements of one school textbook record in a list view, and lets
' the user add one movement, save it, or delete an existing one. PopulateForm must be called with
' a Manual first. It rebuilds the type table and reloads the rows from the ManuaisGeral service,
' with the dirty-state warning muted while controls are filled. A new row carries a
' RegEntradaSaidaMan in its Tag; btGravar copies the row's controls into that object and checks it
' through Grava. Deleting goes through a yes/no prompt whose callback receives the record key.
Imports ManuaisEscolares.Models
Imports ManuaisEscolares.Services
Imports InovarMais.Core.Web
Imports ManageExcel
Imports Gizmox.WebGUI.Forms

Public Class JLstRegistoManEntradaSaida

    ''' <summary>
    ''' Service used for every listing, existence check, save and delete in this form.
    ''' </summary>
    Private sManuais As New ManuaisGeral
    ''' <summary>
    ''' Its ID_ManualEscolarAnoLetivo scopes the listing and becomes the foreign key of new rows.
    ''' </summary>
    Public dto As New Manual
    ''' <summary>
    ''' Movement types for the combo: ID is the stored value ("Entrada"/"Saida") and Valor is the
    ''' text shown.
    ''' </summary>
    Public DTTipos As New DataTable
    Public NomeEscola As String
    Private dirtyWarning As New WarningOnDirty
    ''' <summary>
    ''' Set after a save attempt or a delete, so callers can tell the data may have changed.
    ''' </summary>
    Public AlterouDados As Boolean = False

    ''' <summary>
    ''' A null dto leaves the form as it was. Warnings are switched off and the template reset
    ''' before filling, so programmatic changes do not count as user edits. They are switched back
    ''' on at the end.
    ''' </summary>
    Public Sub PopulateForm(ByVal dto As Manual, ByVal NomeEscola As String)
        If dto Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()

        Me.dto = dto
        Me.NomeEscola = NomeEscola

            CriarCmbTipos()
            PreencheLV()

            txtManual.Text = dto.Titulo
            txtEscola.Text = NomeEscola

            dirtyWarning.SetWarningsToEnableTo(True)
            Me.Cursor = Cursors.Default
    End Sub

    Private Sub CriarCmbTipos()

        ' The table is cleared first because PopulateForm runs again after each save and delete.
        ' Adding the same column names a second time would make DataTable throw.
        DTTipos.Columns.Clear()
        DTTipos.Rows.Clear()
        DTTipos.Columns.Add("ID", GetType(String))
        DTTipos.Columns.Add("Valor", GetType(String))
        DTTipos.Rows.Add("Entrada", "Entrada")
        DTTipos.Rows.Add("Saida", "Saída")

        ' Marks the fixed rows as unchanged.
        DTTipos.AcceptChanges()

    End Sub

    Private Sub PreencheLV()
        Me.Cursor = Cursors.WaitCursor
        ' The service takes a list of IDs; only the current manual's ID is passed.
        Dim lst As List(Of RegEntradaSaidaMan) = sManuais.ListarRegEntradasSaidasMan(New List(Of Integer)(New Integer() {dto.ID_ManualEscolarAnoLetivo}))
        If lst Is Nothing Then Return

        LV_Movimentos.Items.Clear()

        For Each obj As RegEntradaSaidaMan In lst

            ' The item count before adding decides the shading: 0 items gives white, 1 gives light
            ' grey, 2 gives white again.
            Dim icolor As System.Drawing.Color = IIf(LV_Movimentos.Items.Count Mod 2 = 0, System.Drawing.Color.White, System.Drawing.Color.FromArgb(240, 240, 240))

            Dim lvi As New ListViewItem
            ' Stored movements are shown in read-only text boxes. Only a row from AddRowLV is
            ' editable.
            Dim txtData As TextBox = FormatTextBox(icolor)
            Dim txtTipo As TextBox = FormatTextBox(icolor)
            Dim txtQuant As TextBox = FormatTextBox(icolor)

            txtData.Text = obj.Data.ToShortDateString
            txtTipo.Text = obj.TipoMov
            txtQuant.Text = obj.Quant

            Dim btRem As New Button
            btRem.Text = "X"
            ' The record key rides on the button so RemoverClick knows which movement to delete.
            btRem.Tag = obj.PK_RegistoManual
            AddHandler btRem.Click, AddressOf RemoverClick
            btRem.BackColor = System.Drawing.Color.White
            btRem.Font = New System.Drawing.Font("Tahoma", 6.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            btRem.ForeColor = System.Drawing.Color.CornflowerBlue
            btRem.Dock = DockStyle.None
            btRem.Size = New Drawing.Size(23, 25)
            ToolTip1.SetToolTip(btRem, "Apagar")

            lvi.SubItems.Add(txtData)
            lvi.SubItems.Add(txtTipo)
            lvi.SubItems.Add(txtQuant)
            lvi.SubItems.Add(btRem)

            lvi.BackColor = icolor
            lvi.ForeColor = Drawing.Color.DimGray
            lvi.Font = New System.Drawing.Font(Font, System.Drawing.FontStyle.Regular)

            ' These rows get no Tag, so btGravar skips them and only new rows are saved.
            LV_Movimentos.Items.Add(lvi)
            lvi.Update()

        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Appends one editable row with a date mask, a type combo and a quantity box.
    ''' </summary>
    Public Sub AddRowLV()
        Dim icolor As System.Drawing.Color = IIf(LV_Movimentos.Items.Count Mod 2 = 0, System.Drawing.Color.White, System.Drawing.Color.FromArgb(240, 240, 240))

        Dim lvi As New ListViewItem
        Dim txtData As MaskedTextBox = FormatMaskedTextBox(icolor, False)
        txtData.Name = "txtData"
        ' Today's date in dd-MM-yyyy fits the mask. If IsDate rejects the text, the object is
        ' seeded with 1 Jan 1900 instead.
        txtData.Text = DateTime.Now.ToString("dd-MM-yyyy")
        Dim data As Date = New Date(1900, 1, 1)
        If (IsDate(txtData.Text)) Then
            data = CType(txtData.Text, Date)
        End If
        ' Each combo gets its own copy of the type table, so rows do not share one data source.
        Dim cmbTipo As ComboBox = FormatCombo(icolor, DTTipos.Copy())
        Dim txtQuant As TextBox = FormatTextBox(icolor, False)
        txtQuant.Text = "0"


        AddHandler txtQuant.TextChanged, AddressOf QtChanged
        ' Only the foreign key matters here. btGravar overwrites Data, TipoMov and Quant from the
        ' controls before saving.
        Dim obj As New RegEntradaSaidaMan(data, txtQuant.Text, cmbTipo.SelectedValue, dto.ID_ManualEscolarAnoLetivo)


        lvi.SubItems.Add(txtData)
        lvi.SubItems.Add(cmbTipo)
        lvi.SubItems.Add(txtQuant)
        Dim vld = ManuaisEscolares.Utils.PositiveInteger()
        txtQuant.Validator = vld

        ' This Tag is what marks the row as one btGravar must save.
        lvi.Tag = obj
        lvi.BackColor = icolor
        lvi.ForeColor = Drawing.Color.DimGray
        lvi.Font = New System.Drawing.Font(Font, System.Drawing.FontStyle.Regular)

        LV_Movimentos.Items.Add(lvi)
        lvi.Update()
    End Sub

    Private Function FormatMaskedTextBox(ByVal icolor As System.Drawing.Color, ByVal right As Boolean) As MaskedTextBox
        Dim txt As New MaskedTextBox
        txt.BorderColor = Drawing.Color.Transparent
        txt.ForeColor = Drawing.Color.DimGray
        txt.ReadOnly = False
        txt.BackColor = icolor
        txt.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Left
        ' Two digits, two digits, four digits, matching the dd-MM-yyyy default text.
        txt.Mask = "##-##-####"
        Return txt
    End Function

    Private Function FormatCombo(ByVal icolor As System.Drawing.Color, ByVal DT As DataTable) As ComboBox
        Dim combo As New ComboBox
        ' A new GUID gives every combo a distinct control name.
        combo.Name = System.Guid.NewGuid().ToString()
        combo.BorderColor = Drawing.Color.Transparent
        combo.ForeColor = Drawing.Color.DimGray
        combo.DropDownStyle = ComboBoxStyle.DropDownList
        combo.BackColor = icolor
        combo.SetDataSource(DT, "ID", "Valor")
        Return combo
    End Function

    Private Function FormatTextBox(ByVal icolor As System.Drawing.Color, Optional ByVal rdonly As Boolean = True) As TextBox
        Dim txt As New TextBox
        txt.BorderColor = Drawing.Color.Transparent
        txt.ForeColor = Drawing.Color.DimGray
        txt.ReadOnly = rdonly
        txt.BackColor = icolor
        Return txt
    End Function

    Private Sub EditaTextBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim txt As TextBox = TryCast(sender, TextBox)
        If txt Is Nothing Then Return
        txt.BorderColor = Drawing.Color.Firebrick
        txt.ReadOnly = False
        txt.SelectAll()

        Dim lvi As ListViewItem = CType(txt.Tag, ListViewItem)
        LV_Movimentos.SelectedItem = lvi
        LV_Movimentos.Update()

    End Sub

    Private Sub QtChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btNovo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btNovo.Click
        If (dto Is Nothing) Then
            MyMsg.W("Seleccione um Manual", "")
            Return
        End If
        ' Only one unsaved row at a time: btNovo stays disabled until a save succeeds.
        AddRowLV()
        btNovo.Enabled = False
        btGravar.Enabled = True
    End Sub

    ''' <summary>
    ''' Checks and saves every tagged row and collects one error line per failed row. An invalid
    ''' date stops the loop at once. Only a run with no messages re-enables btNovo and reloads the
    ''' list.
    ''' </summary>
    Private Sub btGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGravar.Click
        Me.Cursor = Cursors.WaitCursor

        Dim msg As String = ""

        For Each lvi As ListViewItem In LV_Movimentos.Items
            Dim obj As RegEntradaSaidaMan = TryCast(lvi.Tag, RegEntradaSaidaMan)
            If obj Is Nothing Then Continue For

            ' The type combo is read from the row's second subitem. The date is read from the
            ' first and the quantity from the third.
            Dim cmbTipo As Gizmox.WebGUI.Forms.ListViewItem.ListViewSubControlItem = TryCast(lvi.SubItems(1), Gizmox.WebGUI.Forms.ListViewItem.ListViewSubControlItem)
            Dim cmb As ComboBox = TryCast(cmbTipo.Control, ComboBox)

            If (Not IsDate(lvi.SubItems(0).Text)) Then
                msg &= "Data inválida" & vbNewLine
                Exit For
            End If
            obj.Data = lvi.SubItems(0).Text
            obj.TipoMov = cmb.SelectedValue
            ' A non-numeric quantity becomes 0, which Grava then rejects. For example, "abc" gives
            ' Q = 0 and the message "Quantidade Deve Ser Superior a Zero".
            Dim Q As Integer = 0
            If (IsNumeric(lvi.SubItems(2).Text)) Then
                Q = Convert.ToDouble(lvi.SubItems(2).Text)
            End If
            obj.Quant = Q

            Dim ret As String = Grava(obj)
            If Not ret = "" Then
                ' Each error is prefixed with its movement type so the user can tell the rows
                ' apart.
                msg &= obj.TipoMov & ": " & ret & vbNewLine
            End If
        Next

        If msg = "" Then
            btGravar.Enabled = False
            btNovo.Enabled = True

            MyMsg.W("Gravação Completa")
            ' The reload replaces the saved editable row with a read-only row from the service.
            PopulateForm(dto, NomeEscola)
        Else
            MyMsg.W(msg)
        End If
        AlterouDados = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns an empty string on success or a message text. The checks run in order: a movement of
    ''' the same type on the same date for this manual, then a zero quantity, then the save itself.
    ''' A Nothing result from the save counts as failure.
    ''' </summary>
    Public Function Grava(ByVal obj As RegEntradaSaidaMan) As String 'erro

        'valida existencia
        If sManuais.ExisteRegistoManualDataN(obj.Data, obj.TipoMov, obj.FK_ManualEscolarAnoLetivo) Then
            ' For a duplicate whose type is neither value, no message is returned here, and
            ' control falls through to the quantity check.
            If obj.TipoMov = "Entrada" Then
                Return ("Não pode registar porque já existe um registo de entrada nesta data, " & obj.Data)
            ElseIf obj.TipoMov = "Saida" Then
                Return ("Não pode registar porque já existe um registo de saida nesta data, " & obj.Data)
            End If
        End If
        If obj.Quant = 0 Then
            Return ("Quantidade Deve Ser Superior a Zero")
        End If
        If sManuais.GravaRegistoEntradaSaidaManual(obj.Data, obj.TipoMov, obj.Quant, obj.FK_ManualEscolarAnoLetivo) Is Nothing Then
            Return ("Erro ao Processar Registo")
        Else
            Return ""
        End If

    End Function

    Private Sub RemoverClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btRem As Button = TryCast(sender, Button)
        If (btRem Is Nothing) Then
            Return
        End If
        ' A non-numeric Tag leaves id at 0, which ConfirmaApagar reports as an error.
        Dim id As Integer = 0
        If IsNumeric(btRem.Tag) Then
            id = Convert.ToInt32(btRem.Tag)
        End If

        ' The prompt is given ConfirmaApagar as its callback and the key as its argument.
        MyMsg.YN("Deseja Remover?", AddressOf ConfirmaApagar, id)

    End Sub

    Public Sub ConfirmaApagar(ByVal id1 As Object)
        Dim id As Integer = CType(id1, Integer)
        ' Only positive keys are deleted. The delete's result is not checked, and the list is
        ' reloaded.
        If id > 0 Then
            AlterouDados = True
            Me.sManuais.RemoveRegEntradaSaidasMan(id)
            Me.PopulateForm(dto, NomeEscola)

        Else
            MyMsg.W("Erro a processar Registo", "")
        End If
    End Sub


    ''' <summary>
    ''' Ties the dirty warning to btGravar and hooks its change handlers onto the form's controls.
    ''' </summary>
    Private Sub JLstRegistoManEntradaSaida_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dirtyWarning.SetWarningControl(btGravar)
        dirtyWarning.SetControlsToHandlerWhenDirty(Me)
    End Sub
End Class
