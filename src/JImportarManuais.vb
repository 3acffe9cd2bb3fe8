' Imports book records (Models.Manual, with ISBN, title, publisher, authors and price) from a CSV
' or Excel file, shows them in a checkable list, and saves the checked ones for the checked
' schools. An import button puts the expected file type in the dialog's Tag. FileOk checks the
' extension and starts an async task that runs Iniciar and then PreencheLV. Iniciar sends the file
' to ImportarManuaisCSV or ImportarDeExcel; both validate rows and replace lst and ErrosImportar,
' which PreencheLV then displays. Saving goes through btGravar and ConfirmaImportar, which rereads
' the file still held by OpenFileDialog1 for the audit log. PopulateForm must run first, since it
' sets the year, program and form heights.
Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports InovarDal
Imports InovarMais.Core.Web
Imports InovarMais.Core.Web.Utilities.FileHandlers
Imports InovarMais.Core.Utils


Partial Public Class JImportarManuais
    Inherits InovarMais.Core.Web.FormBase
    ''' <summary>
    ''' Service that ConfirmaImportar uses to save the checked records.
    ''' </summary>
    Dim sManuais As New Services.ManuaisGeral
    ''' <summary>
    ''' Records from the last import, replaced as a whole by each importer; PreencheLV builds one
    ''' list-view row per entry.
    ''' </summary>
    Public lst As New List(Of Models.Manual)
    Public DTTipos As New DataTable
    ''' <summary>
    ''' Set by ConfirmaImportar: Guardado becomes True after any save attempt, Sucesso only when the
    ''' service returned no error text.
    ''' </summary>
    Public Guardado As Boolean = False
    Public Sucesso As Boolean = False

    ''' <summary>
    ''' Exception text and stack trace from Iniciar or LerExcel, shown by PreencheLV ahead of
    ''' ErrosImportar.
    ''' </summary>
    Public _ErroBarraProgresso As String = ""
    ''' <summary>
    ''' Rows read so far in the current import; the importers use it to place the structure check
    ''' and, for Excel, to skip the leading rows.
    ''' </summary>
    Private totalLidas As Integer = 0
    ''' <summary>
    ''' Counts accepted source rows only, not the three copies a professional row expands into.
    ''' </summary>
    Private totalProcessadas As Integer = 0
    ''' <summary>
    ''' Per-row import messages, emptied at the start of each importer and appended to as rows fail.
    ''' </summary>
    Public ErrosImportar As String = ""

    ''' <summary>
    ''' Two-column table (ID, Valor) bound to chkLstEscolas; GetEscolasSelecionadas relies on ID
    ''' being the first column.
    ''' </summary>
    Private DTEscolas As DataTable
    Private DicEscolas As Dictionary(Of Integer, String)
    Private AnoLetivo As Integer
    ''' <summary>
    ''' Full form height, restored by PreencheLV when there are records to show.
    ''' </summary>
    Private AlturaOriginal As Integer
    ''' <summary>
    ''' Form height minus the schools list, used to collapse the form while lst is empty.
    ''' </summary>
    Private AlturaAlterada As Integer
    ''' <summary>
    ''' Switched off during PopulateForm and on again at its end; Load attaches it to btGravar,
    ''' LV_Manuais and chkLstEscolas.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty
    Private AnoLetivoTexto As String = ""

    ''' <summary>
    ''' "Ip » Username", passed to SaveManuaisImportados as the user for its logs.
    ''' </summary>
    Private NomeUtilizadorParaLOGS As String = ""
    Private AnoEconomico As Integer
    Private Prog As Services.TipoPrograma
    Private Ip As String = ""
    Private Username As String = ""

    ''' <summary>
    ''' Call once before the form is shown: the collapsed height is taken from the current height,
    ''' so a second call would subtract the schools list again. For example, a height of 600 with a
    ''' 200-high list gives AlturaAlterada 400.
    ''' </summary>
    Public Sub PopulateForm(ByVal Programa As Services.TipoPrograma, ByVal anoLetivo As Integer, ByVal AnoEconomico As Integer, ByVal AnoLetivoTexto As String, ByVal Ip As String, ByVal Username As String)
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()
        Me.AnoLetivo = anoLetivo
        Me.AnoLetivoTexto = AnoLetivoTexto
        Me.Ip = Ip
        Me.Username = Username
        Me.NomeUtilizadorParaLOGS = Ip & " » " & Username

        
        Me.AnoEconomico = AnoEconomico
        Prog = Programa
        AlturaOriginal = Me.Height
        AlturaAlterada = AlturaOriginal - Me.chkLstEscolas.Height
        Me.Height = AlturaAlterada
        ' The help button is shown only for the SASE program.
        Me.btAjuda.Visible = (Prog = Services.TipoPrograma.SASE)
        dirtyWarning.SetWarningsToEnableTo(True)
    End Sub


    ''' <summary>
    ''' Rebuilds the schools table on every call from the service's ID-to-name dictionary, skipping
    ''' entries with an empty name. AcceptChanges leaves the added rows marked unchanged.
    ''' </summary>
    Private Sub CreateDataSourceEscolas()

        Me.Cursor = Cursors.WaitCursor
        Dim srvE As New Services.Escolas
        Me.DTEscolas = New DataTable
        Me.DTEscolas.Columns.Add("ID", GetType(Integer))
        Me.DTEscolas.Columns.Add("Valor", GetType(String))

        Me.DicEscolas = srvE.DaDicIdNomeEscolaAgrupamento

        For Each par In Me.DicEscolas
            If par.Value = "" Then Continue For

            Me.DTEscolas.Rows.Add(par.Key, par.Value)
        Next
        Me.DTEscolas.AcceptChanges()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs as the async task's completion action after Iniciar. It shows any collected errors,
    ''' rebinds the schools list, then adds one row per record with a checkbox column first and the
    ''' record in the row's Tag.
    ''' </summary>
    Private Sub PreencheLV()
        Me.FillChkLstEscolas()

        If _ErroBarraProgresso <> "" Or ErrosImportar <> "" Then
            Utils.OpenPopupErrosProgressBar(_ErroBarraProgresso & ErrosImportar, "")
        End If

        Dim colorBackGround As Color
        Me.Cursor = Cursors.WaitCursor
        Me.LV_Manuais.Items.Clear()
        Dim Intvar As Integer = 1
        Dim cor As Color = Color.DimGray
        For Each man As Models.Manual In Me.lst
            ' Stripes by the number of rows already added: row 1 (count 0) is white, row 2 (count
            ' 1) light grey.
            colorBackGround = If(Me.LV_Manuais.Items.Count Mod 2 = 0, Color.White, Color.FromArgb(240, 240, 240))


            Dim chk = New Gizmox.WebGUI.Forms.CheckBox()
            chk.BorderColor = Color.Transparent
            chk.CheckAlign = ContentAlignment.MiddleCenter
            chk.Checked = False
            Dim item = New Gizmox.WebGUI.Forms.ListViewItem()
            cor = Color.DimGray
            ' Invalid records are painted red with white text and a disabled, unchecked checkbox,
            ' so they can never be selected for saving.
            If man.TemCamposInvalidos Then
                colorBackGround = System.Drawing.Color.Red
                chk.Checked = False
                chk.Enabled = False

                chk.BackColor = colorBackGround
                cor = Color.White
            End If

            item.SubItems.Add(chk)
            item.SubItems.AddRange(New String() {man.Disciplina, man.DescAno, man.ISBN, man.Titulo, man.Editora, man.Autores, man.PrecoStr})

            ' VerificarVistos and AtivarVistos read the record back from this Tag.
            item.Tag = man

            item.BackColor = colorBackGround
            item.Font = New Font(Me.Font, FontStyle.Regular)
            item.ForeColor = cor

            Me.LV_Manuais.Items.Add(item)
            item.Update()
            Intvar += 1
        Next

        ' With nothing imported, saving, select-all and the schools list are hidden or disabled
        ' and the form collapses; otherwise all are shown at full height.
        If lst.Count = 0 Then
            Me.btGravar.Enabled = False
            Me.chkSeleccionar.Visible = False
            Me.chkLstEscolas.Visible = False
            Me.Height = AlturaAlterada
        Else
            Me.btGravar.Enabled = True
            Me.chkSeleccionar.Visible = True
            Me.chkLstEscolas.Visible = True
            Me.Height = AlturaOriginal
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FillChkLstEscolas()


        Me.CreateDataSourceEscolas()
        Me.chkLstEscolas.DataSource = Me.DTEscolas
        Me.chkLstEscolas.DisplayMember = "Valor"
        Me.chkLstEscolas.ValueMember = "ID"
    End Sub

    Private Sub btGravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btGravar.Click
        ' ConfirmaImportar is passed as the callback of the yes/no prompt.
        MyMsg.YN("Deseja Guardar Manuais para o Ano Letivo " & Me.AnoLetivoTexto & "  ?", AddressOf Me.ConfirmaImportar)
    End Sub

    ''' <summary>
    ''' Returns the records whose row checkbox, found in the subitem at column cImp's index, is
    ''' checked, in display order.
    ''' </summary>
    Function VerificarVistos() As List(Of Models.Manual)
        Dim lst As New List(Of Models.Manual)
        For Each x As Gizmox.WebGUI.Forms.ListViewItem In Me.LV_Manuais.Items
            Dim man As Models.Manual = x.Tag
            Dim cont As Gizmox.WebGUI.Forms.Control = TryCast(x.SubItems(Me.cImp.Index), Gizmox.WebGUI.Forms.ListViewItem.ListViewSubControlItem).Control
            Dim ChkBox As Gizmox.WebGUI.Forms.CheckBox = TryCast(cont, Gizmox.WebGUI.Forms.CheckBox)

            If ChkBox.Checked Then
                lst.Add(man)
            Else
                Continue For
            End If
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Sets every valid row's checkbox to activar while invalid rows stay unchecked. Clearing the
    ''' selection also unchecks every school; selecting all leaves the schools as they were.
    ''' </summary>
    Public Sub AtivarVistos(ByVal activar As Boolean)
        For Each x As Gizmox.WebGUI.Forms.ListViewItem In Me.LV_Manuais.Items
            Dim Man As Models.Manual = x.Tag
            If Man IsNot Nothing Then
                Dim cont As Gizmox.WebGUI.Forms.Control = TryCast(x.SubItems(Me.cImp.Index), Gizmox.WebGUI.Forms.ListViewItem.ListViewSubControlItem).Control
                Dim ChkBox As Gizmox.WebGUI.Forms.CheckBox = TryCast(cont, Gizmox.WebGUI.Forms.CheckBox)

                If Man.TemCamposInvalidos Then
                    ChkBox.Checked = False
                Else
                    ChkBox.Checked = activar
                End If
            End If
        Next
        If Not activar Then
            Me.AtivarTodasChkBoxDaLista(False)
        End If
    End Sub

    ''' <summary>
    ''' Stops with a warning if no row or no school is checked. It then reads the uploaded file's
    ''' bytes for the audit log, saves through the service and writes the log. On returned errors
    ''' the form stays open with Sucesso False; otherwise it closes and disposes itself.
    ''' </summary>
    Public Sub ConfirmaImportar()
        Dim lst As List(Of Models.Manual) = Me.VerificarVistos()
        If lst.Count = 0 Then
            MyMsg.W("Não há nada a importar")
            Exit Sub
        End If

        Dim lstEscolas As List(Of Integer) = Me.GetEscolasSelecionadas

        If lstEscolas.Count = 0 Then
            MyMsg.W("Indique no minimo uma escola para os manuais selecionados")
            Exit Sub
        End If

        Dim Prof As Boolean = Me.rdProfissional.Checked
        ' rec is fixed at False here and passed to the service as is.
        Dim rec As Boolean = False
        Dim Erros As String = ""

        Dim File As String = Me.OpenFileDialog1.FileName
        Dim NomeImp As String = Me.OpenFileDialog1.File.OriginalFileName
        ' The whole file is read again by its dialog path, so that file must still exist when Save
        ' is pressed.
        Dim Tamanho() As Byte = System.IO.File.ReadAllBytes(File)

        Dim DadosLOG As New Models.DadosLog("", "Importacoes de Manuais", NomeImp, Tamanho)

        Erros = Me.sManuais.SaveManuaisImportados(lst, lstEscolas, Prof, rec, NomeUtilizadorParaLOGS)
        Dim srvAuditoria As New Services.ManuaisLog(Me.Prog, DadosLOG, Me.AnoEconomico, CStr(Me.AnoLetivo), Ip, Username)
        ' The audit entry is written after the save whether or not the save returned errors.
        srvAuditoria.SaveLog("Registo de Importação/Alteração de Manuais")

        If Erros <> "" Then
            Utils.OpenPopupErrosProgressBar(Erros, "")
            Guardado = True
            Sucesso = False
        Else
            Sucesso = True
            Guardado = True
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Handles both import buttons. Each button's Tag ("CSV" or "Excel", the values FileOk checks)
    ''' becomes the dialog's Tag and names the expected file type in its title.
    ''' </summary>
    Private Sub btImportar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btImportarExcel.Click, btImportar.Click
        Dim BtSender As Gizmox.WebGUI.Forms.Button = TryCast(sender, Gizmox.WebGUI.Forms.Button)
        If BtSender Is Nothing Then
            Return
        End If
        Me.totalLidas = 0
        Me.totalProcessadas = 0
        Me.OpenFileDialog1.Tag = BtSender.Tag
        Dim tipoFicheiro As String = BtSender.Tag
        Me.OpenFileDialog1.Title = ("Manuais para o Ano Letivo - " & Me.AnoLetivoTexto) & " (" & tipoFicheiro & ")"
        Dim result As Gizmox.WebGUI.Forms.DialogResult = Me.OpenFileDialog1.ShowDialog
    End Sub

    ''' <summary>
    ''' The last dot-separated part of the uploaded name must match the expected type. For example,
    ''' "lista.final.xlsx" gives "XLSX", which passes for Excel but fails for CSV. A name with no
    ''' dot is rejected. Only then is the import started asynchronously, with PreencheLV run after
    ''' Iniciar.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim FileName As String = Me.OpenFileDialog1.File.OriginalFileName
        Dim PartesNome() As String = FileName.Split("."c)
        Dim Extension As String = CStr(Me.OpenFileDialog1.Tag)
        If PartesNome.Length < 2 Then
            MyMsg.W("São permitidos apenas Ficheiros do tipo " & Extension)
            Exit Sub
        End If

        Dim extFile As String = PartesNome(PartesNome.Length - 1).ToUpper

        If extFile <> "CSV" And Extension = "CSV" Then
            MyMsg.W("São permitidos apenas Ficheiros do tipo CSV")
            Exit Sub
        End If
        If Extension = "Excel" Then
            If extFile <> "XLS" And extFile <> "XLSX" Then
                MyMsg.W("São permitidos apenas Ficheiros do tipo Excel")
                Exit Sub
            End If
        End If
        Me.StartAsyncTask(New Action(AddressOf Me.Iniciar), New Action(AddressOf Me.PreencheLV), 300, "", Nothing)

    End Sub

    ''' <summary>
    ''' Chooses the importer from the file's own extension: CSV goes to ImportarManuaisCSV and
    ''' anything else to ImportarDeExcel. An exception is stored for PreencheLV, and Finally marks
    ''' the task finished so the completion step runs even after a failure.
    ''' </summary>
    Private Sub Iniciar()

        ' Cleared first so an earlier run's error is not shown again.
        Me._ErroBarraProgresso = ""

        Try

            Dim Extension As String = ""
            Dim FileName As String = Me.OpenFileDialog1.File.OriginalFileName
            Dim PartesNome() As String = FileName.Split("."c)
            Extension = PartesNome(PartesNome.Length - 1).ToUpper
            If Extension = "CSV" Then
                Me.ImportarManuaisCSV()
            Else
                Me.ImportarDeExcel()
            End If

        Catch ex As Exception
            Me._ErroBarraProgresso = ex.Message.ToString & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace.ToString
        Finally
            Me.SetAsyncTaskAsFinished()
        End Try

    End Sub

    ''' <summary>
    ''' Layout for regular files: column 0 holds year and subject, then title, ISBN, authors,
    ''' publisher and price, with at least six columns. Column 0 is split on ".º Ano - " or else "º
    ''' Ano - ", so "7.º Ano - Matemática" gives year "7" and subject "Matemática". If neither
    ''' splits into two parts, both become "Desconhecido". A False return after the split still
    ''' leaves the text fields filled for the caller's messages.
    ''' </summary>
    Private Function LinhaCSV_ValidaRegular(ByVal Colunas() As String, ByRef Disciplina As String, ByRef Ano As String, _
                                  ByRef ISBN As String, ByRef Titulo As String, _
                                  ByRef Editora As String, ByRef Autores As String, _
                                  ByRef RPreco As Double, ByRef StrPreco As String) As Boolean

        If Colunas.Length < 6 Then Return False
        Dim aux() As String = Colunas(0).Split(New String() {".º Ano - "}, StringSplitOptions.None)
        If aux.Length <> 2 Then
            aux = Colunas(0).Split(New String() {"º Ano - "}, StringSplitOptions.None)
        End If
        If aux.Length <> 2 Then
            Ano = "Desconhecido"
            Disciplina = "Desconhecido"
            Return False
        End If
        ' Keeps only the first run of digits in the year part, such as "10" from "10".
        Ano = System.Text.RegularExpressions.Regex.Match(aux(0), "\d+").Value
        Disciplina = aux(1).Trim
        ISBN = Colunas(2)
        Titulo = Colunas(1)
        Editora = Colunas(4)
        Autores = Colunas(3)

        Dim newtxt As String = Colunas(5).Replace("€", "").Trim

        ' "12.50 €" becomes "12,50". Both IsNumeric and CDbl use the current culture, so the comma
        ' must be its decimal separator for the value to parse as 12.5.
        newtxt = newtxt.Replace(".", ",")
        StrPreco = newtxt
        If Not IsNumeric(newtxt) Then
            Return False
        End If

        RPreco = CDbl(newtxt)
        Return True
    End Function

    ''' <summary>
    ''' Layout for professional files: subject, an unread column, ISBN, title, publisher, authors
    ''' and price, with at least seven columns. Ano is never set here, so the caller's year lookup
    ''' uses whatever Ano held before the call.
    ''' </summary>
    Private Function LinhaCSV_ValidaProfissionalRecorrente(ByVal Colunas() As String, ByRef Disciplina As String, ByRef Ano As String, _
                                 ByRef ISBN As String, ByRef Titulo As String, _
                                 ByRef Editora As String, ByRef Autores As String, _
                                 ByRef RPreco As Double, ByRef StrPreco As String) As Boolean

        If Colunas.Length < 7 Then Return False

        Disciplina = Colunas(0).Trim()
        ISBN = Colunas(2)
        Titulo = Colunas(3)
        Editora = Colunas(4)
        Autores = Colunas(5)


        Dim newtxt As String = Colunas(6).Replace("€", "").Trim

        newtxt = newtxt.Replace(".", ",")
        StrPreco = newtxt
        If Not IsNumeric(newtxt) Then
            Return False
        End If

        RPreco = CDbl(newtxt)

        Return True

    End Function


    ''' <summary>
    ''' Makes three copies of the record with school-year ids 14, 15 and 16 and DescAno "10", "11"
    ''' and "12". For example, i = 0 gives id 14 and "10". Price text, availability and the valid
    ''' flag are copied, and Prof and Rec come from the arguments.
    ''' </summary>
    Public Function CriarLinhasPorAnoProfissionalRecorrente(ByVal Manual As Models.Manual, ByVal Prof As Boolean, ByVal Rec As Boolean) As List(Of Models.Manual)

        Dim lst As New List(Of Models.Manual)
        For i As Integer = 0 To 2

            Dim idAno As Integer = 14 + i
            Dim Desc As Integer = 10 + i

            Dim Man As New Models.Manual(0, Manual.Titulo, Manual.Editora, Manual.ISBN, Manual.Autores, "", Manual.PrecoReferencia, Manual.Disciplina, idAno, Manual.IDEscola, Manual.AnoLetivo, 0, True, 0, Prof, Rec, idAno, Manual.Preco, True)
            Man.DescAno = Desc.ToString
            Man.PrecoStr = Manual.PrecoStr
            Man.Disponivel = True
            Man.TemCamposInvalidos = False
            lst.Add(Man)

        Next
        Return lst
    End Function

    ''' <summary>
    ''' Reads a semicolon-delimited file with quoted fields, in the system's default encoding. Each
    ''' row goes to the validator for the chosen mode (regular when rdRegular is checked). Accepted
    ''' rows become valid records; rejected ones stay as invalid records with messages in
    ''' ErrosImportar.
    ''' </summary>
    Public Sub ImportarManuaisCSV()
        Dim srvAnos As New Services.AnosEscolares()
        Dim DIcAnos As Dictionary(Of String, Integer)

        Dim File As String = Me.OpenFileDialog1.FileName
        Dim Separador As String = ";"

        DIcAnos = srvAnos.DaDicionarioAnosEscolaresIds

        Dim MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(File, System.Text.Encoding.Default)

        MyReader.TextFieldType = FileIO.FieldType.Delimited
        MyReader.Delimiters = New String() {Separador}
        MyReader.HasFieldsEnclosedInQuotes = True
        Dim currentRow As String()
        Me.totalLidas = 0
        Me.totalProcessadas = 0
        Dim IdEscola As Integer = 0
        Dim rec As Boolean = Me.rdRegular.Checked
        Dim ListaMan As New List(Of Models.Manual)
        Me.ErrosImportar = ""
        While Not MyReader.EndOfData
            Try
                Dim Cod As String = ""
                Dim ano As String = ""
                Dim ISBN As String = ""
                Dim Titulo As String = ""
                Dim Editora As String = ""
                Dim Autores As String = ""
                Dim preco As Double = 0
                Dim StrPreco As String = ""
                currentRow = MyReader.ReadFields()

                Dim ValidaLinha As Boolean = False

                If rec Then
                    ValidaLinha = Me.LinhaCSV_ValidaRegular(currentRow, Cod, ano, ISBN, Titulo, Editora, Autores, preco, StrPreco)
                Else
                    ValidaLinha = Me.LinhaCSV_ValidaProfissionalRecorrente(currentRow, Cod, ano, ISBN, Titulo, Editora, Autores, preco, StrPreco)
                End If

                ' totalLidas counts only the rows before this one, so the abort happens when the
                ' second row fails. The whole list is cleared and only the structure message
                ' remains. A failing first row is kept as an invalid record instead.
                If Not ValidaLinha And Me.totalLidas = 1 Then

                    Me.ErrosImportar = "A Estrutura do Ficheiro Não é Válida para a Importação."
                    ListaMan.Clear()
                    Exit While
                End If
                Dim IdAno As Integer = 0
                ' A year text not in the dictionary leaves IdAno at 0.
                DIcAnos.TryGetValue(ano, IdAno)
                ' A regular row needs a known year id. In professional mode the year is not read,
                ' so any valid row is accepted and expanded.
                If ValidaLinha And (IdAno > 0 Or Not rec) Then

                    Dim Man As New Models.Manual(0, Titulo, Editora, ISBN, Autores, "", preco, Cod, IdAno, IdEscola, Me.AnoLetivo, 0, True, 0, False, False, IdAno, preco, True)
                    Man.DescAno = ano
                    Man.PrecoStr = StrPreco
                    Man.Disponivel = True
                    Man.TemCamposInvalidos = False
                    Me.totalProcessadas += 1


                    ' Regular rows, whose school year is known here, are added once. Professional rows
                    ' are expanded into three copies for years 10 to 12.
                    If rec And IdAno > 0 Then
                        ListaMan.Add(Man)
                    Else
                        ListaMan.AddRange(Me.CriarLinhasPorAnoProfissionalRecorrente(Man, Me.rdProfissional.Checked, False))
                    End If
                Else
                    ' Rejected rows, and regular rows with an unknown school year, are still kept,
                    ' flagged invalid, so PreencheLV paints them red and disables their checkbox. A
                    ' row whose year and subject could not be read gets the year message alone.
                    Dim Man As New Models.Manual(0, Titulo, Editora, ISBN, Autores, "", 0, Cod, 0, IdEscola, Me.AnoLetivo, 0, True, 0, False, False, IdAno, preco, True)
                    Man.DescAno = ano
                    Man.PrecoStr = StrPreco

                    Man.TemCamposInvalidos = True
                    ListaMan.Add(Man)
                    If Not ValidaLinha And ano <> "Desconhecido" Then
                        Me.ErrosImportar &= "O Manual '" & Titulo & "', tem preço " & StrPreco & " inválido" & System.Environment.NewLine
                    End If
                    If IdAno = 0 Then
                        Me.ErrosImportar &= "O Manual '" & Titulo & "', o ano escolar " & ano & " não é válido" & System.Environment.NewLine
                    End If
                End If

            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                ' A malformed line adds nothing to the list but its error, and the line counter
                ' below still advances.
                Debugger.Break()
                Me.ErrosImportar &= "A linha " & ex.LineNumber & " do ficheiro não é válida" & System.Environment.NewLine
            End Try
            Me.totalLidas += 1
        End While
        MyReader.Close()
        ' Reached only when the loop ends normally; an exception other than a malformed line goes
        ' to Iniciar and leaves the previous lst in place.
        Me.lst = ListaMan
    End Sub

    Private Sub chkSeleccionar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSeleccionar.Click
        Me.AtivarVistos(Me.chkSeleccionar.Checked)
    End Sub

    Private Sub chkLstEscolas_ItemCheck(ByVal objSender As Object, ByVal objArgs As Gizmox.WebGUI.Forms.ItemCheckEventArgs) Handles chkLstEscolas.ItemCheck

    End Sub

    ''' <summary>
    ''' Checks or unchecks every school in the list by index.
    ''' </summary>
    Private Sub AtivarTodasChkBoxDaLista(ByVal Estado As Boolean)

        For i As Integer = 0 To Me.chkLstEscolas.Items.Count - 1

            Me.chkLstEscolas.SetItemChecked(i, Estado)
        Next
    End Sub

    Private Sub LV_Manuais_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Manuais.Click


    End Sub

    ''' <summary>
    ''' Takes the ID from the first field of each checked row's DataRowView, following DTEscolas'
    ''' column order.
    ''' </summary>
    Private Function GetEscolasSelecionadas() As List(Of Integer)
        Dim od As Gizmox.WebGUI.Forms.CheckedListBox.CheckedItemCollection = Me.chkLstEscolas.CheckedItems
        Dim lst As New List(Of Integer)
        For Each r As System.Data.DataRowView In od
            Dim x As Integer = CInt(r.Row.ItemArray(0))
            lst.Add(x)

        Next
        Return lst
    End Function

    ''' <summary>
    ''' Selects the records whose DescAno is "10", "11" or "12", as set on the expanded professional
    ''' copies.
    ''' </summary>
    Private Function ListaComAnosProfRecorrente() As List(Of Models.Manual)
        Return Me.lst.FindAll(Function(x) x.DescAno = "10" Or x.DescAno = "11" Or x.DescAno = "12")
    End Function

    ''' <summary>
    ''' Opens the file read-only and uses the OpenXml reader for XLSX and the binary reader for
    ''' anything else. The first sheet row becomes column names, not data. The stream is closed in
    ''' Finally on both paths.
    ''' </summary>
    Private Function LerExcel(ByVal filePath As String, ByVal Ext As String) As DataTable
        'Open file and returns as Stream
        Dim stream As IO.FileStream = IO.File.Open(filePath, IO.FileMode.Open, IO.FileAccess.Read)

        'Exceldatareader works with streams
        'this declares is generic so it can be either .xls or .xlsx format
        Dim excelReader As Excel.IExcelDataReader
        Try
            If (Ext.ToUpper = "XLSX") Then
                excelReader = Excel.ExcelReaderFactory.CreateOpenXmlReader(stream)
            Else
                excelReader = Excel.ExcelReaderFactory.CreateBinaryReader(stream)
            End If

            'treats the first rows as column names
            excelReader.IsFirstRowAsColumnNames = True

            'creates a new dataset
            Dim result As DataSet = excelReader.AsDataSet()

            excelReader.Close()

            ' Only the first worksheet is read. Any failure returns Nothing, its message kept for
            ' PreencheLV as Iniciar keeps one, and ImportarDeExcel then exits leaving lst unchanged.
            Return result.Tables(0)
        Catch ex As Exception
            Me._ErroBarraProgresso = ex.Message.ToString & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace.ToString
            Return Nothing
        Finally
            stream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Turns each row of the first sheet into a string array and runs it through the same
    ''' validators and record-building rules as the CSV import. The differences are that
    ''' professional mode skips leading rows, per-row exceptions are swallowed, and the structure
    ''' check looks at the first record already kept.
    ''' </summary>
    Public Sub ImportarDeExcel()


        Dim srvAnos As New Services.AnosEscolares()
        Dim DIcAnos As Dictionary(Of String, Integer)

        Dim File As String = Me.OpenFileDialog1.FileName
        Dim FileName As String = Me.OpenFileDialog1.File.OriginalFileName
        Dim PartesNome() As String = FileName.Split("."c)
        ' A file name without an extension leaves lst unchanged.
        If PartesNome.Length < 2 Then Exit Sub
        Dim Extension As String = PartesNome(PartesNome.Length - 1).ToUpper
        Dim DT As DataTable = Me.LerExcel(File, Extension)
        If DT Is Nothing Then Exit Sub

        DIcAnos = srvAnos.DaDicionarioAnosEscolaresIds

        ' VB array bounds give Columns.Count + 1 slots. The array is reused for every row, and its
        ' last slot is never filled.
        Dim lItemCsv() As String = New String(DT.Columns.Count) {}
        Me.totalLidas = 0
        Me.totalProcessadas = 0
        Dim IdEscola As Integer = 0
        Dim rec As Boolean = Me.rdRegular.Checked
        Dim ListaMan As New List(Of Models.Manual)
        Me.ErrosImportar = ""
        For Each row As System.Data.DataRow In DT.Rows

            Try

                ' In professional mode the first three data rows are skipped: rows counted 0, 1
                ' and 2 are passed over and the fourth is the first validated.
                If Me.totalLidas < 3 And Not rec Then
                    Me.totalLidas += 1
                    Continue For
                End If

                Dim Cod As String = ""
                Dim ano As String = ""
                Dim ISBN As String = ""
                Dim Titulo As String = ""
                Dim Editora As String = ""
                Dim Autores As String = ""
                Dim preco As Double = 0
                Dim StrPreco As String = ""

                For i As Integer = 0 To row.ItemArray.Length - 1


                    ' Empty cells become empty strings so the validators receive text for every
                    ' column.
                    If row(i) Is DBNull.Value Then
                        lItemCsv(i) = ""
                        Continue For
                    End If
                    lItemCsv(i) = CStr(row(i))

                Next
                Dim ValidaLinha As Boolean = False
                If rec Then
                    ValidaLinha = Me.LinhaCSV_ValidaRegular(lItemCsv, Cod, ano, ISBN, Titulo, Editora, Autores, preco, StrPreco)
                Else
                    ValidaLinha = Me.LinhaCSV_ValidaProfissionalRecorrente(lItemCsv, Cod, ano, ISBN, Titulo, Editora, Autores, preco, StrPreco)
                End If

                ' Checked before each later row: if the first kept record is invalid, everything
                ' is cleared and only the structure message remains. A sheet with a single invalid
                ' row therefore keeps that row.
                If ListaMan.Count > 0 Then
                    If ListaMan.FirstOrDefault.TemCamposInvalidos Then
                        Me.ErrosImportar = "A Estrutura do Ficheiro Não é Válida para a Importação."
                        ListaMan.Clear()
                        Exit For
                    End If
                End If

                Dim IdAno As Integer = 0
                DIcAnos.TryGetValue(ano, IdAno)

                ' Same acceptance rule as the CSV import: a known year id in regular mode, or any
                ' valid row in professional mode.
                If ValidaLinha And (IdAno > 0 Or Not rec) Then

                    Dim Man As New Models.Manual(0, Titulo, Editora, ISBN, Autores, "", preco, Cod, IdAno, IdEscola, Me.AnoLetivo, 0, True, 0, False, False, IdAno, preco, True)
                    Man.DescAno = ano
                    Man.PrecoStr = StrPreco
                    Man.Disponivel = True
                    Man.TemCamposInvalidos = False

                    Me.totalProcessadas += 1


                    If rec And IdAno > 0 Then
                        ListaMan.Add(Man)
                    Else
                        ListaMan.AddRange(Me.CriarLinhasPorAnoProfissionalRecorrente(Man, Me.rdProfissional.Checked, False))
                    End If
                Else

                    Dim Man As New Models.Manual(0, Titulo, Editora, ISBN, Autores, "", 0, Cod, 0, IdEscola, Me.AnoLetivo, 0, True, 0, False, False, IdAno, preco, True)
                    Man.DescAno = ano
                    Man.PrecoStr = StrPreco
                    Man.TemCamposInvalidos = True
                    ListaMan.Add(Man)
                    If Not ValidaLinha And ano <> "Desconhecido" Then
                        Me.ErrosImportar &= "O Manual '" & Titulo & "', tem preço " & StrPreco & " inválido" & System.Environment.NewLine
                    End If
                    If IdAno = 0 Then
                        Me.ErrosImportar &= "O Manual '" & Titulo & "', o ano escolar " & ano & " não é válido" & System.Environment.NewLine
                    End If
                End If

            Catch ex As Exception
                ' An exception on a row adds nothing to the list or to the messages, and the row
                ' counter still advances.
                Debugger.Break()
            End Try
            Me.totalLidas += 1
        Next


        ' Replaces the records for PreencheLV, including when the structure check cleared the
        ' list.
        Me.lst = ListaMan



    End Sub

    Private Sub btAjuda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAjuda.Click
        ' The help form is shown modally after it is populated.
        Dim FormAjuda As New JAjudaImportarManuais
        FormAjuda.PopulateForm()
        FormAjuda.ShowDialog()
    End Sub

    Private Sub JManuaisImportarV2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Changes in the list view or the schools list mark the form dirty, with btGravar as the
        ' warning control.
        Me.dirtyWarning.SetWarningControl(btGravar)
        Me.dirtyWarning.SetControlsToHandlerWhenDirty(LV_Manuais, chkLstEscolas)
    End Sub


End Class
