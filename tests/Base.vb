Imports SWF = System.Windows.Forms

''' <summary>What every test of the database and the windows begins with.</summary>
Public Module Base

    ''' <summary>Empties the tables the tests write (the reference rows stay) and sets up the host's request.</summary>
    Public Sub BaseLimpa()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-PT")
        InovarMais.Core.Web.Anfitriao.Inicia("http://localhost/ManuaisEscolares/Form.wgx")
        InovarMais.Core.SQL.X(InovarMais.Core.Shared.BdItem.SASE, "TRUNCATE ManualEscolar, ManualEscolarAnoLetivo, ManualEscolarAluno, Candidatura, IdentAluno, RegistoManualEntradaSaida, DistribuicaoManuaisPorEscalo, EstadoManual, Log, LogEnsinoBasico RESTART IDENTITY")
        Call New ManuaisGeral().SaveEstados(New List(Of EstadoManuais) From {New EstadoManuais(0, "Novo", True)})
    End Sub

    ''' <summary>Opens the main window as the start does and returns its Manuais tab.</summary>
    Public Function Abre() As TabManuaisEscolares
        Dim principal As SWF.Form = Programa.AbreJanelaPrincipal()
        principal.Show()
        Return Controlo(Of TabManuaisEscolares)(principal, "TabManuaisEscolares1")
    End Function

    Public Sub Invoca(ByVal c As SWF.Control, ByVal metodo As String, ByVal e As EventArgs)
        GetType(SWF.Control).GetMethod(metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Public Sub Clica(ByVal c As SWF.Control)
        Invoca(c, "OnClick", EventArgs.Empty)
    End Sub

    Public Sub Enter(ByVal c As SWF.Control)
        Invoca(c, "OnKeyDown", New SWF.KeyEventArgs(SWF.Keys.Enter))
    End Sub

    Public Sub Responde(ByVal sim As Boolean)
        Controlo(Of SWF.Button)(Janela(Of MyYesOrNoMessageBox)(), If(sim, "BtSim", "BtNao")).PerformClick()
    End Sub

    Public Function Mensagem() As String
        Return Controlo(Of SWF.Label)(Janela(Of MyOwnMessageBox)(), "LblMessageText").Text
    End Function

    Public Function Escola(ByVal nome As String) As Integer
        Return New Escolas().DaDicIdNomeEscolaAgrupamento().First(Function(p) p.Value = nome).Key
    End Function

    ''' <summary>Saves a textbook of year 7 (id 11) at a school in 2026, as the editor does.</summary>
    Public Function NovoManual(ByVal titulo As String, ByVal isbn As String, ByVal idEscola As Integer, Optional ByVal preco As Double = 10) As Manual
        Dim m As New Manual(0, titulo, "Editora", isbn, "Autor", "", preco, "Português", 11, idEscola, 2026, 0, True, 0, False, False, 11, preco, True)
        Assert.Equal("", New ManuaisGeral().VerificaGravaManual(m, "teste"))
        Return New ManuaisGeral().GetManuaisEscolares(New List(Of Integer)).Last(Function(x) x.ISBN = isbn And x.IDEscola = idEscola)
    End Function

    Public Function Linhas(ByVal sql As String) As DataTable
        Return InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.SASE, sql)
    End Function

    ''' <summary>The control of this name nearest to pai (panels under list rows hold their own lists).</summary>
    Public Function Controlo(Of T As SWF.Control)(ByVal pai As SWF.Control, ByVal nome As String) As T
        Return CType(pai.Controls.Find(nome, True).OrderBy(Function(c) Profundidade(c, pai)).First(), T)
    End Function

    Private Function Profundidade(ByVal c As SWF.Control, ByVal pai As SWF.Control) As Integer
        Return If(c Is pai OrElse c Is Nothing, 0, 1 + Profundidade(c.Parent, pai))
    End Function

    ''' <summary>The newest open window of this type.</summary>
    Public Function Janela(Of T As SWF.Form)() As T
        Return SWF.Application.OpenForms.OfType(Of T).LastOrDefault()
    End Function

    Public Sub FechaJanelas()
        For Each f As SWF.Form In SWF.Application.OpenForms.Cast(Of SWF.Form).ToList
            f.Close()
        Next
    End Sub
End Module
