''' <summary>The service calls, through ManuaisGeral, against PostgreSQL.</summary>
Public Class ServicosTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the constructor runs before every test.
    ''' </summary>
    Private ReadOnly s As New ManuaisGeral
    Private ReadOnly escolaA As Integer
    Private ReadOnly escolaB As Integer

    Public Sub New()
        ' The database is emptied first so that row counts and Single() calls see only this test's
        ' data. Then two schools are created, and their ids are kept.
        BaseLimpa()
        escolaA = Escola("Escola Básica n.º 1")
        escolaB = Escola("Escola Secundária")
    End Sub

    <Fact>
    Public Sub GravaLeEApagaManual()
        ' Another school is a new relation of the same textbook.
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        ' Same title and ISBN at another school: the next assertion expects the same IDManual, so
        ' there is one textbook with two school relations.
        Dim outra As Manual = NovoManual("Alfa", "111", escolaB)
        Assert.Equal(m.IDManual, s.GetManuaisEscolares(11, escolaB, True).Single().IDManual)
        ' Both relations belong to school year 2026.
        Assert.Equal(2, s.GetManuaisAnoLetivo(2026).Count)
        Assert.Single(s.GetManuaisEscolares(11, True, 2026).Where(Function(x) x.IDEscola = escolaA))

        ' Deleting one of its two schools keeps the textbook. No id list means all textbooks.
        Assert.True(s.DeleteManual(m.IDManual, m.ID_ManualEscolarAnoLetivo))
        ' Passing Nothing as the id list returns every relation, so only school B's relation is
        ' left.
        Assert.Equal(outra.ID_ManualEscolarAnoLetivo, s.GetManuaisEscolares(Nothing).Single().ID_ManualEscolarAnoLetivo)
        Assert.Equal(1, Linhas("SELECT * FROM ManualEscolar").Rows.Count)
    End Sub

    <Fact>
    Public Sub ImportadosPorEscolaSoSecundarioGuardaProf()
        ' Compared with m1, m2 has school year 14 and its Boolean flag set. The assertions read
        ' that flag as Profissional.
        Dim m1 As New Manual(0, "Beta", "", "222", "", "", 8, "Inglês", 11, 0, 2026, 0, True, 0, False, False, 11, 8, True)
        Dim m2 As New Manual(0, "Gama", "", "333", "", "", 9, "Física", 14, 0, 2026, 0, True, 0, True, False, 14, 9, True)
        ' Two textbooks imported for two schools give one relation per pair, which is four
        ' relations. The ManualEscolar table still holds only two rows.
        s.SaveManuaisImportados(New List(Of Manual) From {m1, m2}, New List(Of Integer) From {escolaA, escolaB}, True, False, "teste")
        ' An empty id list also returns all relations.
        Dim todos = s.GetManuaisEscolares(New List(Of Integer))
        Assert.Equal(4, todos.Count)
        Assert.True(todos.Where(Function(x) x.ISBN = "333").All(Function(x) x.Profissional))
        Assert.True(todos.Where(Function(x) x.ISBN = "222").All(Function(x) Not x.Profissional))
        Assert.Equal(2, Linhas("SELECT * FROM ManualEscolar").Rows.Count)
    End Sub

    ''' <summary>
    ''' Creates a student and a 2026 year-11 application, saves one loan through SaveManuaisAlunos,
    ''' and returns the application id. A return date of 1 January 1900 is how these tests mark a
    ''' loan still out.
    ''' </summary>
    Private Function Emprestimo(ByVal m As Manual, ByVal aluno As String, ByVal data As Date, ByVal devolucao As Date) As Integer
        Dim a As New InovarDal.DALIDENT.IdentAluno With {.Nome = aluno, .NumeroProcesso = 7}
        a.Save()
        Dim c As New InovarDal.DALSASE.Candidatura With {.Fk_Aluno = a.Pk_IdentAluno, .AnoLectivo = 2026, .Fk_Ano = 11}
        c.Save()
        ' The loan is saved with a price of 0. CorrigePrecoManuaisDistribuidos later fills it in.
        s.SaveManuaisAlunos(New List(Of ManuaisAlunos) From {New ManuaisAlunos(0, 0, data, m, "7A", s.TentaEncontrarEstadoNovo(), 0, False, devolucao, c.Pk_Candidatura, m.ID_ManualEscolarAnoLetivo, False)}, "teste")
        Return c.Pk_Candidatura
    End Function

    <Fact>
    Public Sub StockEEntradasMenosSaidasEEmprestimos()
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        Dim outro As Manual = NovoManual("Alfa", "111", escolaB)
        Dim hoje As Date = New Date(2026, 9, 15)
        s.GravaRegistoEntradaSaidaManual(hoje, "Entrada", 10, m.ID_ManualEscolarAnoLetivo)
        s.GravaRegistoEntradaSaidaManual(hoje.AddDays(1), "Saida", 3, m.ID_ManualEscolarAnoLetivo)
        s.GravaRegistoEntradaSaidaManual(hoje, "Entrada", 4, outro.ID_ManualEscolarAnoLetivo)
        Emprestimo(m, "Ana Silva", New Date(2026, 9, 20), New Date(1900, 1, 1))
        Emprestimo(m, "Rui Costa", New Date(2026, 9, 21), New Date(2026, 9, 25))

        ' Stock is keyed by relation id. For school A: entry 10 minus exit 3 minus the open loan
        ' gives 6. The returned loan is not subtracted.
        Dim stock = s.GetQtStockManuais()
        Assert.Equal(10 - 3 - 1, stock(m.ID_ManualEscolarAnoLetivo))
        ' School B's relation keeps its own stock of 4, so stock is counted per school relation,
        ' not per textbook.
        Assert.Equal(4, stock(outro.ID_ManualEscolarAnoLetivo))

        ' A returned loan comes back as an entry on its return date.
        Assert.Equal(1.0, s.DevMovimentos(m)(New Date(2026, 9, 25)).Single().QtEntrada)
    End Sub

    <Fact>
    Public Sub EmprestimosDeAlunos()
        ' The fourth argument is the price, 15, which the price correction later copies to the
        ' loan.
        Dim m As Manual = NovoManual("Alfa", "111", escolaA, 15)
        Dim cand As Integer = Emprestimo(m, "Ana Silva", New Date(2026, 9, 20), New Date(1900, 1, 1))
        Assert.True(s.AlunoTemManual(cand, m.ID_ManualEscolarAnoLetivo))
        ' Saving a loan sets EmprestimoLivros on the application.
        Assert.True(New InovarDal.DALSASE.Candidatura(cand).EmprestimoLivros)
        Dim doAluno = s.GetManuaisAlunoPelaCandidatura(cand)
        Assert.Equal("Alfa", doAluno.Single().Manual.Titulo)
        ' After one loan, the highest register number for this application is 1.
        Assert.Equal(1, s.DevMaxNRegistoManualAluno(cand))
        Assert.Single(s.GetManuaisAlunos(2026))
        Assert.Single(s.GetManuaisAlunoPeloAluno(s.GetManuaisAlunos().Single().FK_Aluno))
        Assert.Equal({cand}, s.GetListaIdsCandidaturasRequisitantesManual(m.ID_ManualEscolarAnoLetivo, 2026))
        Assert.Equal({"Ana Silva"}, s.DevAlunosComEsteManual(m.ID_ManualEscolarAnoLetivo).Values)
        Assert.Equal(7, s.DevDadosAlunosComEsteManual(m.ID_ManualEscolarAnoLetivo).Values.Single().NumeroProcessoInt)
        Assert.Equal("Ana Silva", s.GetNomeAlunoCandidatura(cand))
        ' The totals count only school year 11 here, so year 12 gives nothing.
        Assert.Single(s.GetManuaisTotaisEmAnoLectivo(2026, 11))
        Assert.Empty(s.GetManuaisTotaisEmAnoLectivo(2026, 12))

        ' A loan saved with no price takes the textbook's price.
        s.CorrigePrecoManuaisDistribuidos(2026)
        Assert.Equal(15.0, s.GetManuaisAlunos().Single().Valor)

        ' Removing the loan clears both the link and the application's EmprestimoLivros flag.
        s.RetiraLigacaoAlunoManual(doAluno.Single().IdManualAluno, True, cand)
        Assert.False(s.AlunoTemManual(cand, m.ID_ManualEscolarAnoLetivo))
        Assert.False(New InovarDal.DALSASE.Candidatura(cand).EmprestimoLivros)
    End Sub

    <Fact>
    Public Sub DistribuicaoPorEscalao()
        Dim m As Manual = NovoManual("Alfa", "111", escolaA)
        ' The flags are read back as EscalaoA true, EscalaoB false and EscalaoPOPHA true, stored
        ' under 2026.
        s.GravaRegistosDistribuicaoManuaisPorEscalao(New List(Of DistribuicaoManualEscaloes) From {New DistribuicaoManualEscaloes(0, m, m.IDManual, True, False, True, False)}, 2026)
        Dim d = s.GetDistribuicaoManuaisEscolaresPorAnoLectivo(2026).Single()
        Assert.Equal("Alfa", d.Manual.Titulo)
        Assert.True(d.EscalaoA)
        Assert.False(d.EscalaoB)
        Assert.True(d.EscalaoPOPHA)
        ' Nothing is stored under another school year.
        Assert.Empty(s.GetDistribuicaoManuaisEscolaresPorAnoLectivo(2025))
    End Sub

    <Fact>
    Public Sub AnosEEscolas()
        ' The year table maps description "7" to id 11 and "10" to id 14. These match the
        ' school-year ids used in the textbook constructors.
        Dim anos = New AnosEscolares().DaDicionarioAnosEscolaresIds()
        Assert.Equal(11, anos("7"))
        Assert.Equal(14, anos("10"))
        Assert.Equal("Pré-Escolar", New AnosEscolares().DaDicionarioAnosEscolares()(1))
        Assert.Equal(2, New Escolas().DaListaIdsEscolaAgrupamento(1, True).Count)
    End Sub

    <Fact>
    Public Sub LogSaseEAlunos()
        ' Holds the before text, the after text, a file name and the file bytes.
        Dim dados As New DadosLog("inicial", "alterado", "f.csv", New Byte() {1, 2})
        ' The SASE constructor takes an extra number and writes to Log. It keeps the after text
        ' and file bytes, and records CreatedBy as the IP and user joined by " » ".
        Call New ManuaisLog(TipoPrograma.SASE, 5, dados, 2026, "2026", "10.0.0.1", "ana").SaveLog("SASE")
        Call New ManuaisLog(TipoPrograma.ALUNOS, dados, 2026, "2026", "10.0.0.1", "ana").SaveLog("ALUNOS")
        Dim sase As DataRow = Linhas("SELECT * FROM Log").Rows(0)
        Assert.Equal("alterado", sase("Alteracoes"))
        Assert.Equal("10.0.0.1 » ana", sase("CreatedBy"))
        Assert.Equal(New Byte() {1, 2}, sase("Ficheiro"))
        Dim alunos As DataRow = Linhas("SELECT * FROM LogEnsinoBasico").Rows(0)
        ' The ALUNOS log writes to LogEnsinoBasico. It puts the changes in Descricao as a
        ' JSON-style pair, and CreatedBy holds only the user.
        Assert.Contains("""Alteracoes"":""alterado""", CStr(alunos("Descricao")))
        Assert.Equal("ana", alunos("CreatedBy"))
    End Sub
End Class
