' Edits a manual record: PopulateForm loads a Models.Manual and two lookup tables into the
' controls, and btGravar_Click validates the input and saves through Services.ManuaisGeral. An
' existing record is saved with SaveManual. A new one goes through VerificaGravaManual, whose
' non-empty message keeps the form open. If the typed ISBN differs from the stored one and
' ManuaisGeral reports a match, the save is deferred to ConfirmarGravar through a yes/no prompt.
' Every successful path closes and disposes the form, raises GravouDados and then detaches its
' subscribers. PopulateForm must run before any button, since it sets dto, the log context and the
' saved panel positions.
Imports Gizmox.WebGUI.Forms
Imports ManuaisEscolares.Services
Imports Gizmox.WebGUI.Common


Public Class JEditarManualGeral
    Inherits InovarMais.Core.Web.FormBase

    Private sManuais As New Services.ManuaisGeral
    Public dto As New Models.Manual
    ''' <summary>
    ''' Set to True only when PopulateForm gets IDManual 0 or when btAssociarEscola is clicked;
    ''' nothing shown here sets it back to False.
    ''' </summary>
    Public Novo As Boolean = False
    Private PosInicialPnlCentro As Integer
    Private PosInicialPnlInferior As Integer
    Private PosInicialPnlSuperior As Integer
    ''' <summary>
    ''' Taken when the form is constructed and taken again in PopulateForm, so btAssociarEscola
    ''' restores the height the form had before existing-record mode shrank it.
    ''' </summary>
    Private AlturaInicial As Integer = Me.Height

    Private dirtyWarning As New WarningOnDirty
    Private IP As String = ""
    Private Username As String = ""
    Private AnoLetivo As Integer
    Private AnoLetivoTexto As String = ""
    Private AnoEconomico As Integer
    Private Prog As TipoPrograma
    Private TipoUtilizadorProgramaInovar As Boolean

    Public Event GravouDados()

    Public Sub PopulateForm(ByVal Programa As TipoPrograma, ByVal dto As Models.Manual, ByVal DTAnos As DataTable, ByVal DTEscolas As DataTable, ByVal AnoLetivo As Integer, ByVal AnoEconomico As Integer, ByVal AnoLetivoTexto As String, ByVal IP As String, ByVal Username As String, ByVal TipoUtilizadorProgramaInovar As Boolean)
        ' With a Nothing dto the controls stay empty and the panel positions are never captured.
        If dto Is Nothing Then
            Exit Sub
        Else
            ' Positions are captured before the panels are hidden or moved below, because
            ' btAssociarEscola puts the form back to exactly these values.
            PosInicialPnlCentro = PnlCentro.Top
            PosInicialPnlInferior = PnlInferior.Top
            PosInicialPnlSuperior = PnlSuperior.Top
            AlturaInicial = Me.Height

            Me.Cursor = Cursors.WaitCursor
            ' Warnings stay off while the controls are filled from dto and are switched back on at
            ' the end of this method.
            dirtyWarning.SetWarningsToEnableTo(False)
            dirtyWarning.SetOriginalWarningControlTemplate()

            Me.dto = dto
            Me.Prog = Programa
            Me.IP = IP
            Me.Username = Username
            Me.AnoLetivo = AnoLetivo
            Me.AnoLetivoTexto = AnoLetivoTexto
            Me.AnoEconomico = AnoEconomico
            Me.TipoUtilizadorProgramaInovar = TipoUtilizadorProgramaInovar

            If dto.IDManual = 0 Then
                Me.Novo = True
            End If

            PreencheCmbAno(DTAnos)
            PreencheCmbEscola(DTEscolas)

            txtTitulo.Text = dto.Titulo
            txtEditora.Text = dto.Editora
            txtDisciplina.Text = dto.Disciplina
            txtISBN.Text = dto.ISBN
            txtPreco.Text = dto.Preco
            txtAutores.Text = dto.Autores
            txtCodigo.Text = dto.Codigo
            chkAtivo.Checked = dto.Ativo

            ' This works only after PreencheCmbAno and PreencheCmbEscola have bound the tables,
            ' since SelectedValue is matched against the bound ID column.
            cmbAno.SelectedValue = dto.DevCodigoIdAno
            cmbEscola.SelectedValue = dto.IDEscola

            If Novo = True Then
                Me.PnlSuperior.Visible = True
                Me.PnlInferior.Visible = True
                Me.btAssociarEscola.Visible = False
            Else
                Me.PnlSuperior.Visible = False
                Me.PnlInferior.Visible = False
                Me.btAssociarEscola.Visible = True
                Me.PnlCentro.Top = Me.PnlSuperior.Top
                ' The form shrinks by both hidden panels, e.g. height 600 with panel heights 80
                ' and 100 gives 420, and PnlCentro takes the top panel's place.
                Me.Height = Me.Height - (Me.PnlInferior.Height + Me.PnlSuperior.Height)
            End If

            dirtyWarning.SetWarningsToEnableTo(True)

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' DTAnos must have the columns ID and Valor; the same holds for DTEscolas below.
    ''' </summary>
    Private Sub PreencheCmbAno(ByVal DTAnos As DataTable)
        Me.cmbAno.DataSource = DTAnos
        Me.cmbAno.ValueMember = "ID"
        Me.cmbAno.DisplayMember = "Valor"
    End Sub

    Private Sub PreencheCmbEscola(ByVal DTEscolas As DataTable)
        Me.cmbEscola.DataSource = DTEscolas
        Me.cmbEscola.ValueMember = "ID"
        Me.cmbEscola.DisplayMember = "Valor"
    End Sub

    Private Sub btGravar_Click(sender As System.Object, e As System.EventArgs) Handles btGravar.Click
        ' Checks run in order and the first failure warns and stops, so nothing is written to dto
        ' unless all pass.
        If String.IsNullOrWhiteSpace(txtTitulo.Text) Then
            MyMsg.W("Não pode gravar manuais sem título.")
            Exit Sub
        End If
        If Not IsNumeric(txtPreco.Text) Then
            MyMsg.W("Não introduziu um valor válido")
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(txtISBN.Text) Then
            MyMsg.W("Indique o ISBN")
            Exit Sub
        End If
        ' Or evaluates both sides, and CInt(Nothing) is 0, so an empty selection and a selected ID
        ' of 0 both fail here.
        If cmbAno.SelectedValue Is Nothing Or CInt(cmbAno.SelectedValue) = 0 Then
            MyMsg.W("Indique o Ano Escolar")
            Exit Sub
        End If
        If cmbEscola.SelectedValue Is Nothing Or CInt(cmbEscola.SelectedValue) = 0 Then
            MyMsg.W("Indique A Escola")
            Exit Sub
        End If

        Dim smanuais As New Services.ManuaisGeral
        Dim IdEscola As Integer = cmbEscola.SelectedValue
        ' Only the new-record path uses this converted value, as Fk_AnoEscolarRef; the other paths
        ' use the raw combo value.
        Dim IDAnoLetivoOriginal As Integer = smanuais.DevIdAnoPeloCodigo(cmbAno.SelectedValue)
        Dim IdAnoLetivoNovoManual As Integer = cmbAno.SelectedValue
        ' Holds the ISBN as typed; it is compared with dto.ISBN, which still holds the stored ISBN
        ' at this point.
        Dim ISBNOriginal As String = txtISBN.Text

        dto.Titulo = txtTitulo.Text
        dto.Editora = txtEditora.Text
        dto.Autores = txtAutores.Text
        dto.Codigo = txtCodigo.Text
        ' For existing records only the reference price is updated here; Preco, Ativo and IDEscola
        ' are copied only on the new-record path.
        dto.PrecoReferencia = txtPreco.Text
        dto.Disciplina = txtDisciplina.Text
        Dim strLogDB As String = IP & " » " & Username

        If Not Me.Novo Then
            ' With no Fk_AnoEscolar there is no ISBN/year pair to check, so the typed ISBN is
            ' saved with no duplicate check.
            If dto.Fk_AnoEscolar = 0 Then
                dto.ISBN = ISBNOriginal
                dto.AtualizaAnoTipoEnsinoPeloCodigoAno(IdAnoLetivoNovoManual)
                Me.sManuais.SaveManual(dto, strLogDB)
            Else
                If Not ISBNOriginal = dto.ISBN Then
                    ' The lookup uses the typed ISBN and the record's current Fk_AnoEscolar. On a
                    ' match the save is left to ConfirmarGravar, which receives dto.
                    Dim Existe As Boolean = sManuais.VerificaLivroExiste(ISBNOriginal, dto.Fk_AnoEscolar)
                    Dim Msg As String = "Já existe um manual com o mesmo ISBN e ano. " & vbCrLf & " Se continuar irá substituir a informação existente nesse manual. " & vbCrLf & " Deseja Continuar?"
                    If Existe = True Then
                        MyMsg.YN(Msg, AddressOf ConfirmarGravar, dto)
                        Exit Sub
                    Else
                        dto.ISBN = ISBNOriginal
                        dto.AtualizaAnoTipoEnsinoPeloCodigoAno(IdAnoLetivoNovoManual)
                        Me.sManuais.SaveManual(dto, strLogDB)
                        Me.Close()
                        Me.Dispose()
                        RaiseEvent GravouDados()
                        DisposeHandlers()
                    End If

                Else
                    dto.AtualizaAnoTipoEnsinoPeloCodigoAno(IdAnoLetivoNovoManual)
                    Me.sManuais.SaveManual(dto, strLogDB)
                End If
            End If
        Else
            ' A new record takes its Preco from the reference price, e.g. a typed 12,50 sets both
            ' PrecoReferencia and Preco.
            dto.Ativo = chkAtivo.Checked
            dto.IDEscola = cmbEscola.SelectedValue
            dto.Preco = dto.PrecoReferencia
            dto.ISBN = txtISBN.Text
            dto.AtualizaAnoTipoEnsinoPeloCodigoAno(IdAnoLetivoNovoManual)
            dto.Fk_AnoEscolarRef = IDAnoLetivoOriginal
            Dim Msg As String = sManuais.VerificaGravaManual(dto, strLogDB)
            ' A non-empty message is shown and the form stays open, so the log, close and event
            ' below do not run.
            If Not Msg = "" Then
                Utils.MostraMessageBox(Msg, "AVISO")
                Exit Sub
            End If
        End If

        If TipoUtilizadorProgramaInovar Then
            'LOG DE INOVAR Mais
            Dim _Msg As String = "Inserido um Novo Manual"
            ' The log text is chosen by whether the record has an ID_ManualEscolarAnoLetivo above
            ' 0 after the save.
            If dto.ID_ManualEscolarAnoLetivo > 0 Then
                _Msg = "Manual escolar modificado"
            End If
            Dim LogDados As New Models.DadosLog("", _Msg, "", Nothing)
            Dim LogINOVARMais As New Services.ManuaisLog(Prog, dto.ID_ManualEscolarAnoLetivo, LogDados, AnoEconomico, AnoLetivo, IP, Username)
            Call LogINOVARMais.SaveLog("EDITAR MANUAL ESCOLAR POR UTILIZADOR INOVAR")
            '-------------------------------------------------------
        End If

        Me.Close()
        Me.Dispose()
        RaiseEvent GravouDados()
        DisposeHandlers()
    End Sub

    ''' <summary>
    ''' Called back by MyMsg.YN with dto. It reads the stored ISBN before overwriting it with the
    ''' typed one, so the log names both.
    ''' </summary>
    Private Sub ConfirmarGravar(ByVal Man1 As Object)
        Dim Man As Models.Manual = DirectCast(Man1, Models.Manual)
        Dim ISBNOriginal As String = Man.ISBN
        Dim IdAnoLetivoNovoManual As Integer = cmbAno.SelectedValue
        Man.ISBN = txtISBN.Text
        Man.AtualizaAnoTipoEnsinoPeloCodigoAno(IdAnoLetivoNovoManual)
        Dim strLogDB As String = IP & " » " & Username
        Me.sManuais.SaveManual(Man, strLogDB)

        If TipoUtilizadorProgramaInovar Then
            'LOG DE INOVAR Mais
            Dim _Msg As String = "Manual escolar modificado - ISBN " & Man.ISBN & " com os dados do manual com ISBN " & ISBNOriginal
            Dim LogDados As New Models.DadosLog("", _Msg, "", Nothing)
            ' Man is the same object as dto, so the logged ID is that of the record just saved.
            Dim LogINOVARMais As New Services.ManuaisLog(Prog, dto.ID_ManualEscolarAnoLetivo, LogDados, AnoEconomico, AnoLetivo, IP, Username)
            Call LogINOVARMais.SaveLog("EDITAR MANUAL ESCOLAR POR UTILIZADOR INOVAR")
            '-------------------------------------------------------
        End If

        Me.Close()
        Me.Dispose()
        RaiseEvent GravouDados()
        DisposeHandlers()
    End Sub

    ''' <summary>
    ''' GravouDadosEvent is the delegate field Visual Basic generates for the event. Removing each
    ''' subscriber after the event is raised stops the disposed form from holding the listeners.
    ''' </summary>
    Private Sub DisposeHandlers()
        If GravouDadosEvent Is Nothing Then
            Exit Sub
        End If
        For Each d As [Delegate] In GravouDadosEvent.GetInvocationList()
            RemoveHandler GravouDados, DirectCast(d, GravouDadosEventHandler)
        Next
    End Sub

    ''' <summary>
    ''' Switches an existing record into new-record mode to link it to another school. The panels
    ''' and height are restored, the school is cleared, and the descriptive fields are locked, while
    ''' price and Ativo stay editable.
    ''' </summary>
    Private Sub btAssociarEscola_Click(sender As System.Object, e As System.EventArgs) Handles btAssociarEscola.Click
        Me.btAssociarEscola.Visible = False

        Novo = True

        Me.Height = AlturaInicial
        Me.PnlCentro.Top = PosInicialPnlCentro
        Me.PnlSuperior.Visible = True
        Me.PnlInferior.Visible = True
        Me.cmbEscola.SelectedValue = 0
        Me.txtTitulo.ReadOnly = True
        Me.txtDisciplina.ReadOnly = True
        Me.txtAutores.ReadOnly = True
        Me.txtEditora.ReadOnly = True
        Me.txtISBN.ReadOnly = True
        Me.txtCodigo.ReadOnly = True

        ' dto is replaced by a Models.Manual built from the current values with zeros in several
        ' positions, so the save path treats it as new.
        Dim Mantemp As New Models.Manual(0, dto.Titulo, dto.Editora, dto.ISBN, dto.Autores, dto.Codigo, dto.PrecoReferencia, dto.Disciplina, dto.Fk_AnoEscolarRef, 0, dto.AnoLetivo, 0, True, 0, False, False, dto.Fk_AnoEscolar, dto.Preco, True)
        dto = Mantemp
        dirtyWarning.SetOriginalWarningControlTemplate()
    End Sub
   
   
    ''' <summary>
    ''' The save button is registered first, and change handlers are then attached to the controls
    ''' found on the form.
    ''' </summary>
    Private Sub JEditarManualGeral_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' --Searching the warning control first
        dirtyWarning.SetWarningControl(btGravar)
        ' --Searching the control from the loaded data and handled them (CHANGE event) when dirty
        dirtyWarning.SetControlsToHandlerWhenDirty(Me)
    End Sub

End Class
