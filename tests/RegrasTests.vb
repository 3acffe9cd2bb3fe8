''' <summary>The rules the jobs rest on that need no database.</summary>
Public Class RegrasTests

    <Fact>
    Public Sub CodigoDoAnoIdaEVolta()
        Dim m As New Manual()
        ' The code 99915 is expected to give year id 15, set Recorrente, leave Profissional false,
        ' and come back unchanged from DevCodigoIdAno.
        m.AtualizaAnoTipoEnsinoPeloCodigoAno(99915)
        Assert.Equal(15, m.Fk_AnoEscolar)
        Assert.True(m.Recorrente)
        Assert.False(m.Profissional)
        Assert.Equal(99915, m.DevCodigoIdAno())
        ' A second call overwrites the flags from the first, so 99014 clears Recorrente and still
        ' round-trips.
        m.AtualizaAnoTipoEnsinoPeloCodigoAno(99014)
        Assert.Equal(99014, m.DevCodigoIdAno())
        Assert.False(m.Recorrente)
        ' A bare year id with no prefix also round-trips as itself.
        m.AtualizaAnoTipoEnsinoPeloCodigoAno(11)
        Assert.Equal(11, m.DevCodigoIdAno())
        Assert.Equal(14, New ManuaisGeral().DevIdAnoPeloCodigo(99914))
    End Sub

    <Fact>
    Public Sub NomeDoAnoLevaProfERec()
        Dim m As New Manual() With {.DescAno = "12"}
        ' With both flags true, the description gets "-PROF" and then "-REC" appended.
        m.DefineNomeAno(True, True)
        Assert.Equal("12-PROF-REC", m.DescAno)
        Dim vazio As New Manual()
        ' A description that is Nothing stays Nothing instead of becoming a suffix on its own.
        vazio.DefineNomeAno(True, False)
        Assert.Null(vazio.DescAno)
    End Sub

    ''' <summary>
    ''' Only ISBN, school year, school, active flag, title and subject vary. Every row has
    ''' school-year 11, which the Movimentos filter below matches.
    ''' </summary>
    Private Shared Function M(ByVal isbn As String, ByVal ano As Integer, ByVal escola As Integer, ByVal ativo As Boolean, Optional ByVal titulo As String = "Alfa", Optional ByVal disciplina As String = "Português") As Manual
        Return New Manual(1, titulo, "", isbn, "", "", 10, disciplina, 11, escola, ano, 0, True, escola, False, False, 11, 10, ativo)
    End Function

    <Fact>
    Public Sub AgrupaPorIsbnEAnoPreferindoOAnoLetivo()
        ' ISBN "1" appears in 2025 and in 2026, so its two rows form one group. That group's main
        ' row is the 2026 row, the year passed in.
        Dim g As New ManuaisAgrupados(New List(Of Manual) From {M("1", 2025, 1, True), M("1", 2026, 2, True), M("2", 2026, 1, True, "Beta", "Matemática")})
        g.AgrupaManuaisISBN_Ano(2026)
        Assert.Equal(2, g.ListaAgrupada.Count)
        Assert.Equal(2026, g.ListaAgrupada(0).LinhaPrincipal.AnoLetivo)
        Assert.Equal(2, g.ListaAgrupada(0).ListaManuais.Count)
    End Sub

    <Fact>
    Public Sub FiltrarPorTituloDisciplinaEAtivos()
        Dim g As New ManuaisAgrupados(New List(Of Manual) From {M("1", 2026, 1, True, "Alfa"), M("2", 2026, 1, False, "Beta", "Matemática"), M("3", 2026, 2, True, "Gama", "Matemática")})
        g.AgrupaManuaisISBN_Ano(2026)
        ' Beta is the only inactive row, so True keeps Alfa and Gama in list order, and False
        ' returns Beta alone.
        Assert.Equal({"Alfa", "Gama"}, g.Filtrar("", "", True).Select(Function(x) x.LinhaPrincipal.Titulo))
        Assert.Equal({"Beta"}, g.Filtrar("", "", False).Select(Function(x) x.LinhaPrincipal.Titulo))
        ' Title and subject match as case-insensitive fragments: "ga" finds Gama and "mate" finds
        ' Matemática.
        Assert.Equal({"Gama"}, g.Filtrar("ga", "mate", True).Select(Function(x) x.LinhaPrincipal.Titulo))
        ' The Movimentos filter: subject exactly, year, school (-1 any) and title.
        Assert.Equal({"Gama"}, g.Filtrar("MATEMÁTICA", 11, 2, "").Select(Function(x) x.LinhaPrincipal.Titulo))
        ' "<Disciplina>" and year 0 mean no filter, and this overload ignores the active flag, so
        ' all three groups, Beta included, come back.
        Assert.Equal(3, g.Filtrar("<Disciplina>", 0, -1, "").Count)
        Assert.Empty(g.Filtrar("", 12, -1, ""))
    End Sub

    <Fact>
    Public Sub Utilitarios()
        ' Extra string values follow the list items.
        Assert.Equal("(3, 5, 7)", Utils.BuildIN({3, 5}, "7"))
        ' An empty list gives "(-1)", so a SQL IN clause stays valid.
        Assert.Equal("(-1)", Utils.BuildIN(New List(Of Integer)))
        ' Each string is single-quoted, and inner quotes are doubled.
        Assert.Equal("('a', 'O''x')", Utils.BuildIN({"a", "O'x"}))
        ' When the flag is true, the minor number is padded to three digits after a dot. When it
        ' is false, the same padding follows the major number directly: 4 and 25 give "4025".
        Assert.Equal("4.007", Utils.ConstroiVersaoDoPrograma(4, 7, True))
        Assert.Equal("4025", Utils.ConstroiVersaoDoPrograma(4, 25, False))
        Assert.Equal("2023/24", Utils.DaAnoLectivoTexto(2023))
        ' When X is greater than Y, the sequence counts down, and both ends are included.
        Assert.Equal({3, 2, 1}, Utils.ForXtoY(3, 1))
    End Sub
End Class
