' Manages school textbook records kept in two tables: a ManualEscolar row holding the book's
' catalogue data, and ManualEscolarAnoLetivo rows linking that book to a school, school year and
' academic year with price, stock and flags. Saves go through SaveManual, which writes the book
' row first so its key exists, then SaveRelacaoAnoManual inserts or updates the matching link.
' Imports fan one book out into a copy per chosen school and reuse an existing book found by ISBN
' and year reference. Deletion removes a link and drops the book once no links remain, and
' GetManuaisEscolares reads the joined rows back into Manual models.
Imports InovarDal.DALIDENT
Imports ManuaisEscolares.Models
Imports InovarDal
Imports ManuaisEscolares.Enumerados

Namespace Services
Partial Public Class ManuaisGeral

    ''' <summary>
    ''' Builds a lookup from book key to one of its link rows with a single IN query. When a book
    ''' has several links, the one enumerated last overwrites the earlier ones, so each value is a
    ''' single link and not all of them. Ids with no link are absent from the result.
    ''' </summary>
    Function HashManuaisAnosLetivos(ByVal IDsManuais As IEnumerable(Of Integer)) As Dictionary(Of Integer, ManualEscolarAnoLetivo)
        Dim d As New Dictionary(Of Integer, ManualEscolarAnoLetivo)
        Dim rs = DB.Select().From(ManualEscolarAnoLetivo.Schema).Where(ManualEscolarAnoLetivo.Columns.Fk_ManualEscolar).In(IDsManuais).ExecuteAsCollection(Of ManualEscolarAnoLetivoCollection)()

        For Each r In rs
            d(r.Fk_ManualEscolar) = r
        Next
        Return d
    End Function

    ''' <summary>
    ''' Writes the book row, then its link row, and returns the same Manual with IDManual filled in.
    ''' Callers set IDManual to an existing key to update that book, or to 0 to insert one.
    ''' </summary>
    Function SaveManual(ByVal Manual As Manual, ByVal Utilizador As String) As Manual

        Dim manualescolar As ManualEscolar = New ManualEscolar(Manual.IDManual)
        manualescolar.Fk_AnoEscolarRefer = Manual.Fk_AnoEscolarRef
        manualescolar.Autores = Manual.Autores
        manualescolar.Codigo = Manual.Codigo
        manualescolar.Disciplina = Manual.Disciplina
        manualescolar.Editora = Manual.Editora
        manualescolar.Isbn = Manual.ISBN
        manualescolar.PrecoReferencia = Manual.PrecoReferencia
        manualescolar.Titulo = Manual.Titulo

        ' A new book with no price takes its reference price for the link. For example, Preco 0
        ' and PrecoReferencia 12.5 give a link price of 12.5, while an existing book keeps Preco 0
        ' as given.
        If manualescolar.IsNew And Manual.Preco = 0 Then
            Manual.Preco = manualescolar.PrecoReferencia
        End If

        ' New books start available on both the model and the row. Existing ones keep whatever
        ' availability the row holds, since Disponivel is not copied onto the row.
        If manualescolar.IsNew Then
            Manual.Disponivel = True
            manualescolar.EstaDisponivel = True
        End If
        ' Saves only when a field changed, so an unchanged existing book is not written again.
        If manualescolar.IsDirty Then
            manualescolar.Save(Utilizador)
        End If
        ' Read after the save so that a new book's generated key reaches both the link row and the
        ' caller.
        Manual.IDManual = manualescolar.Pk_ManualEscolar

        ' Must run after the key is known, because the link lookup and the link's foreign key both
        ' use Manual.IDManual.
        SaveRelacaoAnoManual(Manual)

        Return Manual
    End Function

    Private Sub SaveRelacaoAnoManual(ByVal Manual As Manual)
        ' Looks for an existing link of this same book with the same ISBN, school, academic year
        ' and flags. A result of 0 means none was found, and the row built from it is then new.
        Dim idRelacao As Integer = GetIdManualRelacaoEscolaAnoLetivo(Manual.IDManual, Manual.ISBN, Manual.IDEscola, Manual.Fk_AnoEscolar, Manual.AnoLetivo, Manual.Profissional, Manual.Recorrente, True)
        'se existir, ja la esta o manual para o ano lectivo, e para a escola..vamos actulizar com os dados novos.. 
        Dim relacaoEscolaAL As New ManualEscolarAnoLetivo(idRelacao)
        relacaoEscolaAL.Fk_ManualEscolar = Manual.IDManual
        relacaoEscolaAL.AnoLectivo = Manual.AnoLetivo
        relacaoEscolaAL.Fk_EscolaAgrupamento = Manual.IDEscola
        relacaoEscolaAL.Fk_AnoEscolar = Manual.Fk_AnoEscolar

        relacaoEscolaAL.Recorrente = Manual.Recorrente
        relacaoEscolaAL.Profissional = Manual.Profissional

        relacaoEscolaAL.Preco = Manual.Preco

        relacaoEscolaAL.UnidadesIniciais = Manual.UnidadesIniciais
        relacaoEscolaAL.Ativo = Manual.Ativo

        ' A new link is always active, overriding the Ativo just copied from the model, while an
        ' existing link takes the model's value.
        If relacaoEscolaAL.IsNew Then
            'new 
            relacaoEscolaAL.Ativo = True

        End If
        ' Unlike the book row, the link is saved without a user name.
        If relacaoEscolaAL.IsDirty Then
            relacaoEscolaAL.Save()
        End If

    End Sub

    ''' <summary>
    ''' Removes one link, then removes the book itself if that was its last link. Any exception is
    ''' caught and reported as False, so a failure after the link delete still returns False with
    ''' the link already gone.
    ''' </summary>
    Public Function DeleteManual(ByVal IDManual As Integer, IDManualEscolarAnoLetivo As Integer) As Boolean

        Try

            Me.DeleteManualAnoLetivo(IDManualEscolarAnoLetivo)
            'verificar se não existem mais manuais para apagar o registo da BD Manual
            Dim dtManuais As Data.DataTable
            ' Reads the book's remaining links after the delete. This must follow
            ' DeleteManualAnoLetivo, or the link just removed would still be counted and the book
            ' would be kept.
            dtManuais = DB.Select(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo).From(ManualEscolarAnoLetivo.Schema).Where(ManualEscolarAnoLetivo.Columns.Fk_ManualEscolar).IsEqualTo(IDManual).ExecuteDataSet.Tables.Item(0)

            If dtManuais.Rows.Count = 0 Then
                'pode apagar da BD de manuais escolares
                ManualEscolar.Delete(IDManual)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Queries by primary key, so at most one row matches, and no match means nothing is deleted.
    ''' </summary>
    Private Sub DeleteManualAnoLetivo(IDManualEscolarAnoLetivo As Integer)
        'ir buscar todos os registos com o Pk da Tabela de Relação

        Dim dtManuais As Data.DataTable = DB.Select(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo).From(ManualEscolarAnoLetivo.Schema).Where(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo).IsEqualTo(IDManualEscolarAnoLetivo).ExecuteDataSet.Tables.Item(0)
        For Each r As Data.DataRow In dtManuais.Rows
            'houver registos apagar os registos que tem os dados da relação entre ano letivo, escola e manual escolar
            ManualEscolarAnoLetivo.Delete(InovarMais.Core.Extensions.Data.DataRows.Try(r, "Pk_ManualEscolarAnoLetivo", 0))
        Next

    End Sub


    ''' <summary>
    ''' Flattens the per-school copies of every imported book into one list. For example, 3 books
    ''' and 2 schools give 6 entries, ordered book by book. A null school list yields no copies, so
    ''' the result is then empty.
    ''' </summary>
    Private Function ImportarGerarListaFinalManuais(ByVal l As List(Of Manual), lstIdsEscolas As List(Of Integer)) As List(Of Manual)
        'fazer o insert normal de todos. Para todos os selecionados
        'nos selcionados, criar tantos manuais quantos os agrupamentos selecionados.
        Dim listaTeste As List(Of Manual) = New List(Of Manual)
        Dim ct As Integer = 0

        For ct = 0 To l.Count - 1
            Dim lresult As List(Of Manual) = ImportarGerarManualPorEscola(l(ct), lstIdsEscolas)
            If lresult IsNot Nothing AndAlso lresult.Count > 0 Then
                listaTeste.AddRange(lresult)
            End If

        Next
        ImportarGerarListaFinalManuais = listaTeste
    End Function

    ''' <summary>
    ''' Each copy carries the source book's fields with the school swapped in and IDManual left at
    ''' 0, so the save path decides between insert and reuse. Returns Nothing for a null list and an
    ''' empty list for an empty one.
    ''' </summary>
    Private Function ImportarGerarManualPorEscola(ByVal Man As Manual, lstIdsEscolas As List(Of Integer)) As List(Of Manual)
        'com um manual, gerar a lista de objectos manuais por cada escola selecionada
        Dim tSP As List(Of Manual) = New List(Of Manual)
        If lstIdsEscolas Is Nothing Then
            Return Nothing
        Else
            For ct = 0 To lstIdsEscolas.Count - 1
                Dim idescola As Integer = lstIdsEscolas.Item(ct)
                tSP.Add(New Manual With {
                                    .IDManual = Nothing,
                                    .Titulo = Man.Titulo,
                                        .Editora = Man.Editora,
                                        .ISBN = Man.ISBN,
                                        .Autores = Man.Autores,
                                        .Codigo = Man.Codigo,
                                        .Preco = Man.Preco,
                                        .Disciplina = Man.Disciplina,
                                        .Fk_AnoEscolarRef = Man.Fk_AnoEscolarRef,
                                    .IDEscola = idescola,
                                    .AnoLetivo = Man.AnoLetivo,
                                        .Disponivel = Man.Disponivel,
                                        .Profissional = Man.Profissional,
                                        .Recorrente = Man.Recorrente,
                                        .Ativo = Man.Ativo,
                                        .PrecoReferencia = Man.PrecoReferencia,
                                        .Fk_AnoEscolar = Man.Fk_AnoEscolar
                                    })
            Next
        End If
        Return tSP

    End Function


    ''' <summary>
    ''' Finds a book by ISBN and year reference. The inner join means only books with at least one
    ''' link are found, so a book without links returns 0 just like a missing one. When several rows
    ''' match, the key from the first row is used.
    ''' </summary>
    Function GetIDManual(ByVal isbn As String, ByVal IdAnoEscolar As Integer) As Integer
        Dim dt As Data.DataTable = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar).From(ManualEscolar.Schema) _
            .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn) _
             .Where(ManualEscolar.Columns.Isbn).IsEqualTo(isbn).And(ManualEscolar.Columns.Fk_AnoEscolarRefer).IsEqualTo(IdAnoEscolar).ExecuteDataSet.Tables.Item(0)
        If (dt.Rows.Count = 0) Then
            Return 0
        Else
            Return InovarMais.Core.Extensions.Data.DataRows.Try(dt.Rows(0), ManualEscolar.Columns.Pk_ManualEscolar, 0)
        End If
    End Function
    ''' <summary>
    ''' True whenever GetIDManual finds a key above 0.
    ''' </summary>
    Function VerificaLivroExiste(isbn As String, IdAnoEscolar As Integer) As Boolean
        Return GetIDManual(isbn, IdAnoEscolar) > 0
    End Function

    ''' <summary>
    ''' Finds a link key by ISBN, academic year and school. When IncluirIdManual is True the search
    ''' is narrowed to this book, and when False it covers any other book with the same ISBN.
    ''' Returns the key of the first matching link, or 0.
    ''' </summary>
    Function GetIdManualRelacaoEscolaAnoLetivo(ByVal idManual As Integer, ByVal isbn As String, idescolaagr As Integer, ByVal IdAnoEscolar As Integer, ByVal anoLetivo As Integer, ByVal prof As Boolean, ByVal rec As Boolean, ByVal IncluirIdManual As Boolean) As Integer
        'por ano lectivo, ano escolar(alinea f), escola, manual(titulo, autors, editora, próprio), profissional ou recorrente(final).

        Dim dt2 As Data.DataTable
        Dim sql2 As String = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar, ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo) _
            .From(ManualEscolar.Schema) _
            .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn) _
            .BuildSqlStatement
        ' Single quotes in the ISBN are doubled so the value stays inside the string literal, and
        ' Nothing is treated as an empty ISBN.
        sql2 &= (" Where " & ManualEscolar.Columns.Isbn & "='" & If(isbn, "").Replace("'", "''") & "'")
        If IncluirIdManual Then
            sql2 &= (" And " & ManualEscolarAnoLetivo.Columns.Fk_ManualEscolar & "=" & idManual)
        Else
            sql2 &= (" And " & ManualEscolarAnoLetivo.Columns.Fk_ManualEscolar & "<>" & idManual)
        End If

        sql2 &= (" And " & ManualEscolarAnoLetivo.Columns.AnoLectivo & "=" & anoLetivo)
        sql2 &= (" And " & ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento & "=" & idescolaagr)

        ' A null flag column matches either value, so for prof True the condition reads
        ' Profissional=1 or Profissional is null. The same holds for Recorrente and for the school
        ' year below.
        sql2 &= (" And (" & ManualEscolarAnoLetivo.Columns.Profissional & "=" & If(prof, 1, 0) & " or " & ManualEscolarAnoLetivo.Columns.Profissional & " is null)")
        sql2 &= (" And (" & ManualEscolarAnoLetivo.Columns.Recorrente & "=" & If(rec, 1, 0) & " or " & ManualEscolarAnoLetivo.Columns.Recorrente & " is null)")
        sql2 &= (" And (" & ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar & "=" & IdAnoEscolar & " or " & ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar & " is null)")
        dt2 = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.InovarIdent, sql2)

        If dt2.Rows.Count = 0 Then
            Return 0
        Else
            Return InovarMais.Core.Extensions.Data.DataRows.Try(dt2.Rows(0), ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo, 0)
        End If
    End Function
    ''' <summary>
    ''' Preco is accepted but plays no part in the lookup.
    ''' </summary>
    Function VerificaLivroExisteRelacao(idManual As Integer, ByVal isbn As String, idescolaagr As Integer, ByVal IdAnoEscolar As Integer, ByVal anoLetivo As Integer, ByVal prof As Boolean, ByVal rec As Boolean, ByVal Preco As Double, ByVal IncluirIdManual As Boolean) As Boolean
        Return GetIdManualRelacaoEscolaAnoLetivo(idManual, isbn, idescolaagr, IdAnoEscolar, anoLetivo, prof, rec, IncluirIdManual) > 0

    End Function
    ''' <summary>
    ''' Saves every per-school copy and returns an empty string. Because GetIDManual only finds
    ''' books that already have a link, the first copy of a new ISBN inserts the book and its link.
    ''' Each later copy for another school then finds that book and adds only a new link.
    ''' </summary>
    Function SaveManuaisImportados(ByVal lmanuais As List(Of Manual), ListaEscolas As List(Of Integer), ByVal prof As Boolean, ByVal rec As Boolean, ByVal Utilizador As String) As String
        Dim l As List(Of Manual) = ImportarGerarListaFinalManuais(lmanuais, ListaEscolas)
        Dim ct As Integer = 0

        For Each t As Manual In l
            ' Only for Fk_AnoEscolarRef 14, 15 and 16 do the Profissional/Recorrente flags pass
            ' through unchanged; any other value sets both to False on that manual alone.
            t.Profissional = prof
            t.Recorrente = rec
            If t.Fk_AnoEscolarRef <> 14 And t.Fk_AnoEscolarRef <> 15 _
                And t.Fk_AnoEscolarRef <> 16 Then 'apenas se os anosencolares forem secundário
                t.Recorrente = False
                t.Profissional = False
            End If
            'verificar se já existe o ISBN
            Dim idManual As Integer = GetIDManual(t.ISBN, t.Fk_AnoEscolarRef)
            Dim vTem As Boolean = idManual <> 0
            ' A found book keeps its key, so SaveManual updates it. Otherwise IDManual stays 0 and
            ' a new book is inserted.
            If (vTem) Then t.IDManual = idManual
            SaveManual(t, Utilizador)
        Next

        Return ""

    End Function
    ''' <summary>
    ''' Saves a single book and returns an empty string on success. It returns a message instead
    ''' when the ISBN and year reference match a book and another book key than Manual.IDManual
    ''' already holds a link for this school, academic year, school year and flags.
    ''' </summary>
    Function VerificaGravaManual(ByVal Manual As Models.Manual, Utilizador As String) As String
        Dim msg As String = ""

        'verificar se já existe o ISBN
        Dim idManual As Integer = GetIDManual(Manual.ISBN, Manual.Fk_AnoEscolarRef)
        Dim vTem As Boolean = idManual <> 0
        If (vTem) Then
            'ver se existe ralação com a escola/agrupamento
            If VerificaLivroExisteRelacao(Manual.IDManual, Manual.ISBN, Manual.IDEscola, Manual.Fk_AnoEscolar, Manual.AnoLetivo, Manual.Profissional, Manual.Recorrente, Manual.Preco, False) Then
                msg &= ("Problema ao gravar o manual " & Manual.Titulo & ". Já existe um registo com o ISBN " & Manual.ISBN & " com o mesmo ano Escolar, Escola, Ano Lectivo" & vbNewLine)
            Else
                ' Reuses the found book key, so the book row is updated and its link is added or
                ' updated.
                Manual.IDManual = idManual
                SaveManual(Manual, Utilizador)
            End If
        Else
            ' No book was found, so an insert is forced whatever key the caller had set.
            Manual.IDManual = 0
            SaveManual(Manual, Utilizador)

        End If

        Return msg
    End Function

    ''' <param name="lids">Quando não for nulo, devolve apenas os manuais correspondentes aos ids passados no parêmtro. Para todos os restantes casos deixar o parêmtro como nulo</param>
    Function GetManuaisEscolares(ByVal lids As List(Of Integer)) As List(Of Manual)


        Dim msg As String
        Dim dtManuais As Data.DataTable
        Dim lRes As New List(Of Manual)
        Dim anos1 As New AnosEscolares
        Dim dAnos1 As Dictionary(Of Integer, String) = anos1.DaDicionarioAnosEscolares
        ' Builds the joined query text, taking catalogue columns from the book and school, stock,
        ' price and flag columns from the link, so there is one result row per link.
        msg = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar _
                        , ManualEscolar.Columns.Titulo _
                        , ManualEscolar.Columns.Editora _
                        , ManualEscolar.Columns.Isbn _
                        , ManualEscolar.Columns.Autores _
                        , ManualEscolar.Columns.Codigo _
                        , ManualEscolar.Columns.PrecoReferencia _
                        , ManualEscolar.Columns.Disciplina _
                        , ManualEscolar.Columns.Fk_AnoEscolarRefer _
                        , ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento _
                        , ManualEscolarAnoLetivo.Columns.AnoLectivo _
                        , ManualEscolarAnoLetivo.Columns.UnidadesIniciais _
                        , ManualEscolar.Columns.EstaDisponivel _
                        , ManualEscolarAnoLetivo.Columns.Profissional _
                        , ManualEscolarAnoLetivo.Columns.Recorrente _
                        , ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo _
                        , ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar _
                        , ManualEscolarAnoLetivo.Columns.Preco _
                        , ManualEscolarAnoLetivo.Columns.Ativo _
                                        ) _
                    .From(ManualEscolar.Schema) _
                    .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn).BuildSqlStatement()
        ' Nothing or an empty list returns every relation.
        If lids IsNot Nothing AndAlso lids.Count > 0 Then
            msg &= "WHERE " & ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo & " IN " & Utils.BuildIN(lids, "")
        End If
        ' Rows come back sorted by title, then by subject.
        msg &= " ORDER BY " & ManualEscolar.Columns.Titulo & " asc, " & ManualEscolar.Columns.Disciplina & " asc"

        dtManuais = InovarMais.Core.SQL.Q(InovarMais.Core.Shared.BdItem.InovarIdent, msg)
        InovarMais.Core.Extensions.Data.DataTables.UnNullify(dtManuais)
        For Each row As Data.DataRow In dtManuais.Rows
            Dim idAnoLetivo As Integer = InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo, 0)
            ' Repeats the id filter on each row, so a row outside lids is skipped even though the
            ' WHERE clause already limits the rows.
            If lids IsNot Nothing AndAlso lids.Count > 0 AndAlso Not lids.Contains(idAnoLetivo) Then : Continue For : End If
            ' The values are passed by position, so their order must match the Manual constructor.
            ' Unreadable values fall back to the defaults given in each Try call.
            Dim Manual As New Manual(InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolar.Columns.Pk_ManualEscolar, 0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Titulo, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Editora, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Isbn, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Autores, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Codigo, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Double)(row, ManualEscolar.Columns.PrecoReferencia, 0.0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of String)(row, ManualEscolar.Columns.Disciplina, "") _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolar.Columns.Fk_AnoEscolarRefer, 0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento, 0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.AnoLectivo, 0) _
                               , CDbl(InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.UnidadesIniciais, 0)) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Boolean)(row, ManualEscolar.Columns.EstaDisponivel, False) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo, 0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Boolean)(row, ManualEscolarAnoLetivo.Columns.Profissional, False) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Boolean)(row, ManualEscolarAnoLetivo.Columns.Recorrente, False) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(row, ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar, 0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Double)(row, ManualEscolarAnoLetivo.Columns.Preco, 0.0) _
                               , InovarMais.Core.Extensions.Data.DataRows.Try(Of Boolean)(row, ManualEscolarAnoLetivo.Columns.Ativo, False))
            'inicializa anos escolares primeiro_ciclo,segundo_ciclo,terceiro_ciclo,pre_escolar
            Manual.DescAno = InovarMais.Core.Extensions.Collections.Dictionaries.Try(Of Integer, String)(dAnos1, Manual.Fk_AnoEscolar, "")
            ' Called after DescAno is set from the link's school year, which is an empty name for
            ' keys not in the dictionary. It receives the link's Profissional and Recorrente
            ' flags.
            Manual.DefineNomeAno(Manual.Profissional, Manual.Recorrente)
            lRes.Add(Manual)
        Next

        ' Returns an empty list when no rows match.
        Return lRes
    End Function


End Class
End Namespace
