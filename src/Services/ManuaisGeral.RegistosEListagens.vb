' Reads school textbook data and textbook stock movement records from two databases, one reached
' through BdItem.SASE and one through BdItem.IDENT. The student lookups start from one
' textbook-year id, which ProcuraManuaisIguais expands into a list of related entries. The
' distinct ids from that list are queried against student textbook assignments joined to
' candidatures, and the resulting distinct student ids go to GetDicDadosAlunosPorCandidaturas. The
' listing functions build a SELECT with the DAL query builder, append a hand-written WHERE and
' ORDER BY, run it on the IDENT store, and map each row into a Manual. The movement functions
' check, save or delete single entry/exit records.
Imports ManuaisEscolares.Models
Imports InovarMais.Core.Extensions
Imports InovarMais.Core
Imports InovarMais.Core.[Shared]
Imports InovarDal.DALIDENT
Imports System.Data
Imports Excel
Namespace Services

    Partial Public Class ManuaisGeral


        ''' <summary>
        ''' Looks up every student assigned to any of the given textbook-year ids and returns that
        ''' student's data, keyed as GetDicDadosAlunosPorCandidaturas decides.
        ''' </summary>
        Function GetDadosAlunosComEstesManuais(ByVal LidsManualEscolarAnoLetivo As List(Of Integer)) As Dictionary(Of Integer, DadosAluno)
            Dim dt As DataTable
            Dim dic As New Dictionary(Of Integer, DadosAluno)

            ' obter a lista dos alunos que estão nesta listagem de manuais

            Dim SQL As String
            SQL = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Candidatura.Columns.Fk_Aluno, InovarDal.DALSASE.Candidatura.Columns.Fk_Turma, InovarDal.DALSASE.Candidatura.Columns.MatriculaInovarAlunos, InovarDal.DALSASE.Candidatura.Columns.MatriculaInovarProfissional) _
                             .From(InovarDal.DALSASE.ManualEscolarAluno.Schema) _
                        .InnerJoin(InovarDal.DALSASE.Candidatura.Pk_CandidaturaColumn, InovarDal.DALSASE.ManualEscolarAluno.Fk_CandidaturaColumn).BuildSqlStatement

            ' An empty list returns an empty dictionary before any query runs, so an IN clause
            ' with no values is never sent to the database.
            If (LidsManualEscolarAnoLetivo.Count = 0) Then
                Return dic
            End If

            ' The WHERE clause is appended as raw text to the builder's finished statement, so the
            ' builder call above must not add a filter of its own.
            SQL &= " Where " & InovarDal.DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo & " in " & Utils.BuildIN(LidsManualEscolarAnoLetivo)
            dt = InovarMais.Core.SQL.Q(BdItem.SASE, SQL)

            Dim ListaAlunos As New List(Of Integer)
            ' Removes duplicate student ids, because one student can match several of the given
            ' textbooks. For example, rows with Fk_Aluno 5, 7 and 5 give the list [5, 7].
            If (dt.Rows.Count > 0) Then
                For Each r As DataRow In dt.Rows
                    Dim IdAluno As Integer = r.Try(InovarDal.DALSASE.Candidatura.Columns.Fk_Aluno)
                    If (ListaAlunos.Contains(IdAluno) = False) Then
                        ListaAlunos.Add(IdAluno)
                    End If

                Next
            End If
            ' Only the distinct student ids are passed on. The dictionary returned is exactly what
            ' GetDicDadosAlunosPorCandidaturas builds from them.
            Return GetDicDadosAlunosPorCandidaturas(ListaAlunos)
        End Function

        'devolver todos as idalunos que têm uma chave de candidatura ligados aos manuais escolares selecionados
        Function DevAlunosComEsteManual(ByVal IdManualEscolarAnoLetivo As Integer) As Dictionary(Of Integer, String)
            ' ProcuraManuaisIguais turns the single id into a list of Manual entries. Distinct
            ' drops repeated textbook-year ids before they are used in the IN list.
            Dim Lmanuais As List(Of Manual) = ProcuraManuaisIguais(IdManualEscolarAnoLetivo)
            Dim list As List(Of Integer) = (From p In Lmanuais
                                           Select IdManual = p.ID_ManualEscolarAnoLetivo).Distinct().ToList()
            ' Students are looked up for all of the related textbook-year ids together, not only
            ' for the id passed in.
            Dim dic As Dictionary(Of Integer, String) = GetAlunosComEstesManuais(list)
            Return dic
        End Function

        ''' <summary>
        ''' Works like DevAlunosComEsteManual but returns full DadosAluno records, using
        ''' GetDadosAlunosComEstesManuais in place of the name-only lookup.
        ''' </summary>
        Function DevDadosAlunosComEsteManual(ByVal IdManualEscolarAnoLetivo As Integer) As Dictionary(Of Integer, DadosAluno)
            Dim Lmanuais As List(Of Manual) = ProcuraManuaisIguais(IdManualEscolarAnoLetivo)
            Dim list As List(Of Integer) = (From p In Lmanuais
                                           Select IdManual = p.ID_ManualEscolarAnoLetivo).Distinct().ToList()
            ' If ProcuraManuaisIguais returns no entries, the list is empty and the result is an
            ' empty dictionary with no query run.
            Dim dic As Dictionary(Of Integer, DadosAluno) = GetDadosAlunosComEstesManuais(list)
            Return dic
        End Function


        ''' <summary>
        '''  devolve o id do ano consoante o código na base de dados
        ''' </summary>
        Function DevIdAnoPeloCodigo(ByVal CodigoId As Integer) As Integer
            ' Each pair of codes maps to one id, and any other value passes through unchanged. For
            ' example, 99015 and 99915 both give 15, 10 gives 10, and 99017 gives 99017.
            Select Case CodigoId
                Case 99014, 99914
                    Return 14

                Case 99015, 99915
                    Return 15

                Case 99016, 99916
                    Return 16

                Case Else
                    Return CodigoId
            End Select
        End Function

        ''' <summary>
        ''' Returns True when a movement record already exists for this textbook-year id, movement
        ''' type and date. Data is compared exactly as passed, with no truncation to the date part.
        ''' </summary>
        Function ExisteRegistoManualDataN(ByVal Data As Date, ByVal tipoMov As String, ByVal ID_ManualEscolarAnoLetivo As Integer) As Boolean
            Dim dt As DataTable
            dt = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo) _
                    .From(InovarDal.DALSASE.RegistoManualEntradaSaida.Schema) _
                    .Where(InovarDal.DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(ID_ManualEscolarAnoLetivo) _
                    .And(InovarDal.DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento).IsEqualTo(Data) _
                    .And(InovarDal.DALSASE.RegistoManualEntradaSaida.Columns.TipoMovimento).IsEqualTo(tipoMov).ExecuteDataSet.Tables(0)
            ' One or more matching rows counts as existing, so duplicate records also give True.
            Return dt.Rows.Count > 0

        End Function

        ''' <summary>
        ''' Creates and saves one entry/exit record and returns it. Any exception during
        ''' construction or Save returns Nothing, so callers must check for Nothing before using the
        ''' result.
        ''' </summary>
        Function GravaRegistoEntradaSaidaManual(ByVal Data As Date, ByVal tipo As String, ByVal qt As Double, ByVal ID_ManualEscolarAnoLetivo As Integer) As InovarDal.DALSASE.RegistoManualEntradaSaida
            Try
                Dim sl As New InovarDal.DALSASE.RegistoManualEntradaSaida()
                sl.Fk_ManualEscolarAnoLetivo = ID_ManualEscolarAnoLetivo
                sl.TipoMovimento = tipo
                sl.Quantidade = qt
                ' Only the date part is stored, so a value of 14:30 on a given day is saved as
                ' midnight of that day. ExisteRegistoManualDataN needs a midnight value to match
                ' it.
                sl.DataMovimento = Data.Date

                sl.Save()

                Return sl
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Deletes one movement record by primary key. Any exception is swallowed and reported as
        ''' False, and True means only that Delete did not throw.
        ''' </summary>
        Function RemoveRegEntradaSaidasMan(ByVal PK_RegistoManual As Integer) As Boolean
            Try
                InovarDal.DALSASE.RegistoManualEntradaSaida.Delete(PK_RegistoManual)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lists every textbook-year link for one academic year, across all schools and all year
        ''' levels. Each link joined to its textbook becomes one Manual.
        ''' </summary>
        Function GetManuaisAnoLetivo(ByVal AnoLetivo As Integer) As List(Of Manual)
            Dim sL As New List(Of Manual)
            Dim SQL As String
            SQL = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar,
                ManualEscolar.Columns.Titulo,
                ManualEscolar.Columns.Editora,
                            ManualEscolar.Columns.Isbn,
                ManualEscolar.Columns.Autores,
                ManualEscolar.Columns.Codigo,
                ManualEscolar.Columns.PrecoReferencia,
                ManualEscolar.Columns.Disciplina,
                ManualEscolar.Columns.Fk_AnoEscolarRefer,
                ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento, ManualEscolarAnoLetivo.Columns.AnoLectivo,
                ManualEscolarAnoLetivo.Columns.UnidadesIniciais,
                ManualEscolar.Columns.EstaDisponivel,
                ManualEscolarAnoLetivo.Columns.Profissional,
                ManualEscolarAnoLetivo.Columns.Recorrente,
                ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo,
                ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar,
                ManualEscolarAnoLetivo.Columns.Preco,
                            ManualEscolarAnoLetivo.Columns.Ativo
                    ) _
                         .From(ManualEscolar.Schema) _
                    .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn).BuildSqlStatement
            ' AnoLetivo is an Integer, so it is concatenated as a plain number with no quoting.
            SQL &= " WHERE " & ManualEscolarAnoLetivo.Columns.AnoLectivo & " = " & AnoLetivo

            ' Sorts by title and then by subject, so two links for the same title sit next to each
            ' other in subject order.
            SQL &= " ORDER BY " & ManualEscolar.Columns.Titulo & " asc, " & ManualEscolar.Columns.Disciplina & " asc"

            Dim dttc As DataTable = InovarMais.Core.SQL.Q(BdItem.IDENT, SQL)
            ' Runs the UnNullify extension on the whole table before any column is read through
            ' r.Try.
            dttc.UnNullify
            For Each r As DataRow In dttc.Rows
                Dim idManual As Integer = r.Try(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo)

                ' Arguments are passed by position, so their order must match the Manual
                ' constructor exactly. Columns are read by name, so the order in the SELECT does
                ' not matter.
                Dim manual As New Manual(r.Try(ManualEscolar.Columns.Pk_ManualEscolar), r.Try(Of String)(ManualEscolar.Columns.Titulo),
                r.Try(Of String)(ManualEscolar.Columns.Editora), r.Try(Of String)(ManualEscolar.Columns.Isbn),
                r.Try(Of String)(ManualEscolar.Columns.Autores), r.Try(Of String)(ManualEscolar.Columns.Codigo),
                r.Try(Of Double)(ManualEscolar.Columns.PrecoReferencia), r.Try(Of String)(ManualEscolar.Columns.Disciplina),
                r.Try(ManualEscolar.Columns.Fk_AnoEscolarRefer), r.Try(ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento),
                r.Try(ManualEscolarAnoLetivo.Columns.AnoLectivo),
                r.Try(ManualEscolarAnoLetivo.Columns.UnidadesIniciais), r.Try(Of Boolean)(ManualEscolar.Columns.EstaDisponivel),
                r.Try(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo), r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Profissional),
                r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Recorrente), r.Try(ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar),
                r.Try(Of Double)(ManualEscolarAnoLetivo.Columns.Preco),
                            r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Ativo))
                sL.Add(manual)
            Next

            Return sL
        End Function

        ''' <summary>
        ''' Lists textbook-year links for one year level and one school, keeping only active or only
        ''' inactive ones. This overload has no academic-year condition, so it returns matches from
        ''' every academic year.
        ''' </summary>
        Function GetManuaisEscolares(ByVal FKAno As Integer, ByVal FKEscolaAgrupamento As Integer, ByVal Ativos As Boolean) As List(Of Manual)
            Dim sL As New List(Of Manual)
            Dim SQL As String


            ' The filter starts as the active-only condition and is replaced only when Ativos is
            ' False. Each version ends in a space so that ORDER BY can follow it directly.
            Dim strAtivos As String = "AND " & ManualEscolarAnoLetivo.Columns.Ativo & "='true' "
            If Ativos = True Then

            Else
                strAtivos = "and " & ManualEscolarAnoLetivo.Columns.Ativo & "='false' "
            End If

            SQL = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar,
                ManualEscolar.Columns.Titulo,
                ManualEscolar.Columns.Editora,
                            ManualEscolar.Columns.Isbn,
                ManualEscolar.Columns.Autores,
                ManualEscolar.Columns.Codigo,
                ManualEscolar.Columns.PrecoReferencia,
                ManualEscolar.Columns.Disciplina,
                ManualEscolar.Columns.Fk_AnoEscolarRefer,
                ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento, ManualEscolarAnoLetivo.Columns.AnoLectivo,
                ManualEscolarAnoLetivo.Columns.UnidadesIniciais,
                ManualEscolar.Columns.EstaDisponivel,
                ManualEscolarAnoLetivo.Columns.Profissional,
                ManualEscolarAnoLetivo.Columns.Recorrente,
                 ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo,
                 ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar,
                 ManualEscolarAnoLetivo.Columns.Preco,
                              ManualEscolarAnoLetivo.Columns.Ativo
                    ) _
                         .From(ManualEscolar.Schema) _
                    .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn).BuildSqlStatement

            ' Both ids are Integers concatenated straight into the text. Each condition is wrapped
            ' in parentheses and joined with AND before the active filter.
            SQL &= "WHERE (" & ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar & " = " & FKAno & ") AND (" & ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento & " = " & FKEscolaAgrupamento & ") "
            SQL &= strAtivos
            SQL &= "ORDER BY " & ManualEscolar.Columns.Titulo & " asc , " & ManualEscolar.Columns.Disciplina & " asc"
            Dim dttc As DataTable = InovarMais.Core.SQL.Q(BdItem.IDENT, SQL)

            dttc.UnNullify


            For Each r As DataRow In dttc.Rows
                ' Uses the same positional mapping as GetManuaisAnoLetivo, so a change to the
                ' Manual constructor must be made in all three listing functions.
                sL.Add(New Manual(r.Try(ManualEscolar.Columns.Pk_ManualEscolar), r.Try(Of String)(ManualEscolar.Columns.Titulo),
                r.Try(Of String)(ManualEscolar.Columns.Editora), r.Try(Of String)(ManualEscolar.Columns.Isbn),
                r.Try(Of String)(ManualEscolar.Columns.Autores), r.Try(Of String)(ManualEscolar.Columns.Codigo),
                r.Try(Of Double)(ManualEscolar.Columns.PrecoReferencia), r.Try(Of String)(ManualEscolar.Columns.Disciplina),
                r.Try(ManualEscolar.Columns.Fk_AnoEscolarRefer), r.Try(ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento),
                r.Try(ManualEscolarAnoLetivo.Columns.AnoLectivo),
                r.Try(ManualEscolarAnoLetivo.Columns.UnidadesIniciais), r.Try(Of Boolean)(ManualEscolar.Columns.EstaDisponivel),
                r.Try(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo), r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Profissional),
                r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Recorrente), r.Try(ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar),
                r.Try(Of Double)(ManualEscolarAnoLetivo.Columns.Preco),
                             r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Ativo)))
            Next

            Return sL
        End Function

        ''' <summary>
        ''' Lists textbook-year links for one academic year with the given active flag, optionally
        ''' limited to one year level. It also adds the year level's display name to each Manual.
        ''' </summary>
        Function GetManuaisEscolares(ByVal FKAno As Integer, ByVal Ativos As Boolean, ByVal AnoLetivo As Integer) As List(Of Manual)
            Dim sL As New List(Of Manual)
            Dim SQL As String

            ' Concatenating a Boolean gives the text True or False, so the condition compares
            ' Ativo with 'True' or 'False'.
            Dim strAtivos As String = ManualEscolarAnoLetivo.Columns.Ativo & "='" & Ativos & "'"
            Dim strNivel As String = ""
            ' When FKAno is 0 or negative, the level filter is left out. For example, FKAno = 0
            ' with AnoLetivo = 2 lists the matching links of every level in year 2.
            If FKAno > 0 Then

                strNivel = " and " & ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar & " = " & FKAno
            End If

            ' The second inner join to NomeAnoEscolar leaves out any link whose Fk_AnoEscolar has
            ' no matching name row. This is the only listing function with that restriction.
            SQL = DB.Select(ManualEscolar.Columns.Pk_ManualEscolar,
                ManualEscolar.Columns.Titulo,
                ManualEscolar.Columns.Editora,
                            ManualEscolar.Columns.Isbn,
                ManualEscolar.Columns.Autores,
                ManualEscolar.Columns.Codigo,
                ManualEscolar.Columns.PrecoReferencia,
                ManualEscolar.Columns.Disciplina,
                ManualEscolar.Columns.Fk_AnoEscolarRefer,
                ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento, ManualEscolarAnoLetivo.Columns.AnoLectivo,
                ManualEscolarAnoLetivo.Columns.UnidadesIniciais,
                ManualEscolar.Columns.EstaDisponivel,
                ManualEscolarAnoLetivo.Columns.Profissional,
                ManualEscolarAnoLetivo.Columns.Recorrente,
                 ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo,
                 NomeAnoEscolar.Columns.Designacao,
                 ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar,
                 ManualEscolarAnoLetivo.Columns.Preco,
                              ManualEscolarAnoLetivo.Columns.Ativo
                    ) _
                         .From(ManualEscolar.Schema) _
                    .InnerJoin(ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, ManualEscolar.Pk_ManualEscolarColumn) _
                    .InnerJoin(NomeAnoEscolar.Pk_NomeAnoEscolarColumn, ManualEscolarAnoLetivo.Fk_AnoEscolarColumn).BuildSqlStatement


            ' The active condition always opens the WHERE clause, so strNivel and the
            ' academic-year condition can each start with "and".
            SQL &= "WHERE (" & strAtivos & ")"
            SQL &= strNivel
            SQL &= " and " & ManualEscolarAnoLetivo.Columns.AnoLectivo & "=" & AnoLetivo
            SQL &= " ORDER BY " & ManualEscolar.Columns.Titulo & " asc, " & ManualEscolar.Columns.Disciplina & " asc"
            Dim dttc As DataTable = InovarMais.Core.SQL.Q(BdItem.IDENT, SQL)

            dttc.UnNullify


            For Each r As DataRow In dttc.Rows
                Dim manual As New Manual(r.Try(ManualEscolar.Columns.Pk_ManualEscolar), r.Try(Of String)(ManualEscolar.Columns.Titulo),
                r.Try(Of String)(ManualEscolar.Columns.Editora), r.Try(Of String)(ManualEscolar.Columns.Isbn),
                r.Try(Of String)(ManualEscolar.Columns.Autores), r.Try(Of String)(ManualEscolar.Columns.Codigo),
                r.Try(Of Double)(ManualEscolar.Columns.PrecoReferencia), r.Try(Of String)(ManualEscolar.Columns.Disciplina),
                r.Try(ManualEscolar.Columns.Fk_AnoEscolarRefer), r.Try(ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento),
                r.Try(ManualEscolarAnoLetivo.Columns.AnoLectivo),
                r.Try(ManualEscolarAnoLetivo.Columns.UnidadesIniciais), r.Try(Of Boolean)(ManualEscolar.Columns.EstaDisponivel),
                r.Try(ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo), r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Profissional),
                r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Recorrente), r.Try(ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar),
                r.Try(Of Double)(ManualEscolarAnoLetivo.Columns.Preco),
                           r.Try(Of Boolean)(ManualEscolarAnoLetivo.Columns.Ativo))

                ' DescAno is set after construction because the constructor has no parameter for
                ' the joined Designacao column.
                manual.DescAno = r.Try(NomeAnoEscolar.Columns.Designacao)

                sL.Add(manual)
            Next

            Return sL
        End Function

    End Class
End Namespace
