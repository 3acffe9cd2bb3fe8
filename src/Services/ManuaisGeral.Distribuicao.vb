' Reads and writes student textbook loan rows and per-escalão distribution settings for a school
' year. It uses the generated DALSASE, DALIDENT and Turma data classes, plus SQL strings built by
' hand. The read methods first query the rows and collect the distinct manual ids. They then load
' the matching Manual objects in one call and pair each row with its Manual in memory, dropping
' rows whose manual was not loaded. The write methods copy model objects onto data records one at
' a time, and keep the candidatura's EmprestimoLivros flag in step: SaveManuaisAlunos sets it to
' True, and RetiraLigacaoAlunoManual can set it back to False once no loan rows remain.
Imports ManuaisEscolares.Models
Imports InovarMais.Core
Imports InovarMais.Core.Shared
Imports SubSonic
Imports InovarDal
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Data
Namespace Services
Partial Public Class ManuaisGeral

    ''' <summary>
    ''' Joins ManualEscolarAluno to Candidatura so that the school year filter applies to the
    ''' candidatura and not to the loan row. The manuals are then loaded once, through
    ''' GetManuaisEscolares, for the distinct Fk_ManualEscolarAnoLetivo values found, rather than
    ''' once per row.
    ''' </summary>
    Public Function GetManuaisTotaisEmAnoLectivo(ByVal anolectivo As Integer, ByVal idanoescolarfiltro As Integer) As List(Of ManuaisAlunos)
        Dim result As New List(Of ManuaisAlunos)
        'Buscar os manuais emprestados por cada aluno
        ' so manuais do ano em causa
        Dim strSql As String = DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo,
                                      DALSASE.ManualEscolarAluno.Columns.Data, DALSASE.ManualEscolarAluno.Columns.Turma, DALSASE.ManualEscolarAluno.Columns.Fk_Estado,
                                      DALSASE.ManualEscolarAluno.Columns.Valor, DALSASE.ManualEscolarAluno.Columns.Subsidio, DALSASE.ManualEscolarAluno.Columns.Devolucao, DALSASE.ManualEscolarAluno.Columns.NRegisto, DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura, DALSASE.ManualEscolarAluno.Columns.Bolsa).From(DALSASE.ManualEscolarAluno.Schema).InnerJoin(DALSASE.Candidatura.Pk_CandidaturaColumn, DALSASE.ManualEscolarAluno.Fk_CandidaturaColumn).BuildSqlStatement & " WHERE " & DALSASE.Candidatura.Columns.AnoLectivo & " = " & anolectivo

        ' filtra pelo ano escolar
        If idanoescolarfiltro <> 0 Then
            ' A filter of 0 means all years. Any other value appends an AND condition on
            ' Candidatura.Fk_Ano, after the WHERE clause that was added to the built statement.
            strSql &= " AND " & DALSASE.Candidatura.Columns.Fk_Ano & " = " & idanoescolarfiltro
        End If

        ' The statement is run as plain text against BdItem.Ensino_Secundario, because the WHERE
        ' clause was appended as a string after BuildSqlStatement.
        Dim dt As DataTable = SQL.Q(BdItem.Ensino_Secundario, strSql)
        dt.UnNullify()
        'se dirvolveu alguma coisa
        If dt.Rows.Count > 0 Then

            'devolve todos os manuais distintos
            Dim lidsmanuais As List(Of Integer) = dt.Select.Distinct(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList
            'Buscar os manuais escolares que foram emprestados
            Dim lmanuaisescolares As List(Of Manual) = GetManuaisEscolares(lidsmanuais)
            ' Rows whose manual is not among the loaded manuals are skipped, so the result can
            ' hold fewer items than dt has rows.
            For Each drow As DataRow In dt.Rows
                Dim IdAnoLectivoManual As Integer = drow.Try(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0)
                Dim manualEscolar As Manual = lmanuaisescolares.Find(Function(x) x.ID_ManualEscolarAnoLetivo = IdAnoLectivoManual)
                If manualEscolar Is Nothing Then Continue For
                ' The defaults given to Try are 1900-01-01 for both dates, 0 for ids and Valor,
                ' False for Subsidio and Bolsa, and an empty Turma. The manual-year id is taken
                ' from the found Manual, and the Find condition guarantees it equals the row's own
                ' key.
                result.Add(New ManuaisAlunos(drow.Try(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0), drow.Try(DALSASE.ManualEscolarAluno.Columns.NRegisto, 0), drow.Try(DALSASE.ManualEscolarAluno.Columns.Data, New Date(1900, 1, 1)), manualEscolar, drow.Try(DALSASE.ManualEscolarAluno.Columns.Turma, ""),
                                           drow.Try(DALSASE.ManualEscolarAluno.Columns.Fk_Estado, 0), drow.Try(DALSASE.ManualEscolarAluno.Columns.Valor, 0.0), drow.Try(DALSASE.ManualEscolarAluno.Columns.Subsidio, False), drow.Try(DALSASE.ManualEscolarAluno.Columns.Devolucao, New Date(1900, 1, 1)), drow.Try(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura, 0),
                                           manualEscolar.ID_ManualEscolarAnoLetivo, drow.Try(DALSASE.ManualEscolarAluno.Columns.Bolsa, False)))
            Next
        End If
        ' Stays empty when the query returns no rows.
        Return result
    End Function

    ''' <summary>
    ''' Loads catalogue records from BdItem.Identificacao by Pk_ManualEscolar. With an empty id list
    ''' no WHERE clause is added, so every catalogue row is read and returned.
    ''' </summary>
    Public Function GetManuaisIdManuais(ByVal lidsManualEscolar As List(Of Integer)) As List(Of Manual)
        Dim result As New List(Of Manual)
        Dim strSql As String = DALIDENT.DB.Select(DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar, DALIDENT.ManualEscolar.Columns.Titulo, DALIDENT.ManualEscolar.Columns.Editora, DALIDENT.ManualEscolar.Columns.Isbn, DALIDENT.ManualEscolar.Columns.Autores, DALIDENT.ManualEscolar.Columns.Codigo, DALIDENT.ManualEscolar.Columns.PrecoReferencia, DALIDENT.ManualEscolar.Columns.Disciplina, DALIDENT.ManualEscolar.Columns.Fk_AnoEscolarRefer).From(DALIDENT.ManualEscolar.Schema).BuildSqlStatement
        If lidsManualEscolar.Count > 0 Then strSql &= "WHERE " & DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar & " IN " & Utils.BuildIN(lidsManualEscolar, "")


        Dim dt As DataTable = SQL.Q(BdItem.Identificacao, strSql)
        dt.UnNullify()
        'se tem resultados
        For Each drow As DataRow In dt.Rows
            Dim idmanual As Integer = drow.Try(DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar, 0)
            ' Repeats the IN filter in memory. With an empty list every row is kept.
            If lidsManualEscolar.Count > 0 AndAlso Not lidsManualEscolar.Contains(idmanual) Then Continue For
            ' Only catalogue columns are read here, so every constructor argument after
            ' Fk_AnoEscolarRefer is given a constant 0, 0.0 or False.
            Dim manual As Manual = New Manual(drow.Try(DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar, 0), drow.Try(DALIDENT.ManualEscolar.Columns.Titulo, ""), drow.Try(DALIDENT.ManualEscolar.Columns.Editora, ""), drow.Try(DALIDENT.ManualEscolar.Columns.Isbn, ""), drow.Try(DALIDENT.ManualEscolar.Columns.Autores, ""), drow.Try(DALIDENT.ManualEscolar.Columns.Codigo, ""), drow.Try(DALIDENT.ManualEscolar.Columns.PrecoReferencia, 0.0), drow.Try(DALIDENT.ManualEscolar.Columns.Disciplina, ""), drow.Try(DALIDENT.ManualEscolar.Columns.Fk_AnoEscolarRefer, 0), 0, 0, 0.0, False, 0, False, False, 0, 0.0, False)
            result.Add(manual)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the escalão flags (A, B, POPHA, POPHB) for each manual in a school year. Fk_Manual
    ''' is passed to GetManuaisIdManuais, which filters on Pk_ManualEscolar, and rows are matched
    ''' back to their Manual through IDManual.
    ''' </summary>
    Public Function GetDistribuicaoManuaisEscolaresPorAnoLectivo(ByVal anolectivo As Integer) As List(Of DistribuicaoManualEscaloes)
        Dim result As New List(Of DistribuicaoManualEscaloes)
        Dim dt As DataTable = DALSASE.DB.Select(DALSASE.DistribuicaoManuaisPorEscalo.Columns.Pk_DistribuicaoManuaisPorEscaloes, DALSASE.DistribuicaoManuaisPorEscalo.Columns.Fk_Manual, DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoA, DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoB, DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoPOPHA, DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoPOPHB).From(DALSASE.DistribuicaoManuaisPorEscalo.Schema).Where(DALSASE.DistribuicaoManuaisPorEscalo.Columns.AnoLectivo).IsEqualTo(anolectivo).ExecuteDataSet.Tables(0)
        dt.UnNullify()
        ' Returning here avoids calling GetManuaisIdManuais with an empty list, which would read
        ' the whole catalogue.
        If dt.Rows.Count = 0 Then Return result
        'Buscar os registos
        Dim lmanuais As List(Of Integer) = dt.Select.Distinct(DALSASE.DistribuicaoManuaisPorEscalo.Columns.Fk_Manual).ToList
        Dim lmanuaisescolares As List(Of Manual) = GetManuaisIdManuais(lmanuais)
        For Each drow As DataRow In dt.Rows
            Dim mid As Integer = drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.Fk_Manual, 0)
            Dim manualescolar As Manual = lmanuaisescolares.Find(Function(x) x.IDManual = mid)
            ' A distribution row whose manual is missing from the catalogue is left out of the
            ' result.
            If manualescolar Is Nothing Then Continue For
            result.Add(New DistribuicaoManualEscaloes(drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.Pk_DistribuicaoManuaisPorEscaloes, 0), manualescolar, manualescolar.IDManual, drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoA, False), drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoB, False), drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoPOPHA, False), drow.Try(DALSASE.DistribuicaoManuaisPorEscalo.Columns.EscalaoPOPHB, False)))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns the candidaturas that hold a given manual-year record, limited by the join to
    ''' candidaturas of that school year. Distinct collapses several loan rows of the same
    ''' candidatura into a single id.
    ''' </summary>
    Public Function GetListaIdsCandidaturasRequisitantesManual(ByVal IdManualEscolarAnoLetivo As Integer, ByVal anolectivo As Integer) As List(Of Integer)
        Return DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura).From(DALSASE.ManualEscolarAluno.Schema).InnerJoin(DALSASE.Candidatura.Pk_CandidaturaColumn, DALSASE.ManualEscolarAluno.Fk_CandidaturaColumn).Where(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(IdManualEscolarAnoLetivo).And(DALSASE.Candidatura.Columns.AnoLectivo).IsEqualTo(anolectivo).ExecuteDataSet.Tables(0).Distinct(Of Integer)(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura).ToList
    End Function

    ''' <summary>
    ''' True when at least one loan row links the two ids. No school year condition is applied.
    ''' </summary>
    Public Function AlunoTemManual(ByVal IdCandidatura As Integer, ByVal IdManualEscolarAnoLetivo As Integer) As Boolean
        Return DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno).From(DALSASE.ManualEscolarAluno.Schema).Where(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(IdManualEscolarAnoLetivo).And(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura).IsEqualTo(IdCandidatura).ExecuteDataSet.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Deletes the loan row first. Only afterwards, and only on request, does it check whether the
    ''' candidatura still has loans.
    ''' </summary>
    Public Sub RetiraLigacaoAlunoManual(ByVal idalunomanual As Integer, ByVal verificaTiraEmprestimo As Boolean, ByVal idcandidatura As Integer)
        DALSASE.ManualEscolarAluno.Delete(idalunomanual)
        ' An id of 0 returns right after the Delete call, so the candidatura flag is never
        ' examined for it.
        If idalunomanual = 0 Then Exit Sub
        ' When verificaTiraEmprestimo is False, EmprestimoLivros stays as it is even if the last
        ' manual was just removed.
        If verificaTiraEmprestimo Then
            RetiraEmprestimoLivrosCandidatura(idcandidatura)
        End If
    End Sub

    ''' <summary>
    ''' Inserts or updates one loan row per item, by building the record from IdManualAluno. It
    ''' writes the saved key back to the model, so calling it again with the same list updates those
    ''' rows instead of inserting new ones. It expects a non-empty list, and only the first item's
    ''' candidatura gets EmprestimoLivros = True.
    ''' </summary>
    Public Sub SaveManuaisAlunos(ByVal lmanuais As List(Of ManuaisAlunos), ByVal Utilizador As String)
        Dim ncontrolo As Integer = 0
        For Each manual As ManuaisAlunos In lmanuais
            Dim dal As New DALSASE.ManualEscolarAluno(manual.IdManualAluno)
            Dim nrgisto As Integer = manual.NRegisto
            ' ncontrolo starts at 0 on every call and advances only for unnumbered items. For
            ' example, NRegisto values 0, 5, 0 become 1, 5, 2, and items already numbered keep
            ' their value.
            If nrgisto = 0 Then
                nrgisto = ncontrolo + 1
                ncontrolo = nrgisto
                manual.NRegisto = nrgisto
            End If
            dal.NRegisto = nrgisto
            dal.Data = manual.Data
            dal.Fk_Candidatura = manual.IdCandidatura
            dal.Fk_ManualEscolarAnoLetivo = manual.FK_ManualEscolarAnoLetivo
            dal.Turma = manual.Turma
            dal.Fk_Estado = manual.IdEstado
            dal.Valor = manual.Valor
            dal.Subsidio = manual.Subsidio
            dal.Devolucao = manual.Devolucao
            dal.Save(Utilizador)
            ' Copies the key from the saved record back into the model.
            manual.IdManualAluno = dal.Pk_ManualEscolarAluno
        Next
        Dim candidatura As New DALSASE.Candidatura(lmanuais(0).IdCandidatura)
        ' With SubSonic, IsNew here means no candidatura with that id was loaded, so nothing is
        ' saved.
        If candidatura.IsNew Then Exit Sub
        candidatura.EmprestimoLivros = True
        candidatura.Save(Utilizador)
    End Sub

    ''' <summary>
    ''' Returns the school id of a turma. A professional turma is read from InovarProfissionalDAL
    ''' (Fk_EscolaAgrupamento), and any other turma from DALENSINOBASICO (Fk_Escola). The result is
    ''' 0 when no row is found.
    ''' </summary>
    Public Function DevIdEscolaPelaTurma(ByVal IdTurma As Integer, ByVal Profissional As Boolean) As Integer
        Dim result As Integer = 0
        Dim dt As New DataTable
        If Profissional Then
            Try
                ' An exception here is swallowed. dt then stays the empty table created above, so
                ' the method returns 0. The other branch has no such handler.
                dt = InovarProfissionalDAL.DAL.DB.Select(InovarProfissionalDAL.DAL.Turma.Columns.Fk_EscolaAgrupamento).From(InovarProfissionalDAL.DAL.Turma.Schema).Where(InovarProfissionalDAL.DAL.Turma.Columns.Pk_Turma).IsEqualTo(IdTurma).ExecuteDataSet.Tables(0)
            Catch ex As Exception

            End Try
        Else
            dt = DALENSINOBASICO.DB.Select(DALENSINOBASICO.Turma.Columns.Fk_Escola).From(DALENSINOBASICO.Turma.Schema).Where(DALENSINOBASICO.Turma.Columns.Pk_Turma).IsEqualTo(IdTurma).ExecuteDataSet.Tables(0)
        End If
        ' Takes the first column of the first row, which is the only column selected.
        If dt.Rows.Count > 0 Then result = dt.Rows(0)(0)
        Return result
    End Function

    ''' <summary>
    ''' Returns the highest NRegisto for the candidatura, or 0 if it has none.
    ''' </summary>
    Public Function DevMaxNRegistoManualAluno(ByVal IdCandidatura As Integer) As Integer
        Dim dt As DataTable = DALSASE.DB.Select("MAX(" & DALSASE.ManualEscolarAluno.Columns.NRegisto & ")").From(DALSASE.ManualEscolarAluno.Schema).Where(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura).IsEqualTo(IdCandidatura).ExecuteDataSet.Tables(0)
        Dim result As Integer = 0
        If dt.Rows.Count > 0 Then
            ' MAX over no matching rows still yields one row, holding NULL. IsNumeric rejects that
            ' DBNull, so result stays 0.
            If IsNumeric(dt.Rows(0)(0)) Then
                result = dt.Rows(0)(0)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Sets EmprestimoLivros to False only when the candidatura exists and has no loan rows left.
    ''' Unlike SaveManuaisAlunos, Save is called without a user name here.
    ''' </summary>
    Private Sub RetiraEmprestimoLivrosCandidatura(ByVal idcandidatura As Integer)
        If AlunoTemManuais(idcandidatura) Then Exit Sub
        Dim dal As New DALSASE.Candidatura(idcandidatura)
        If dal.IsNew Then Exit Sub
        dal.EmprestimoLivros = False
        dal.Save()
    End Sub

    ''' <summary>
    ''' Any loan row for the candidatura counts, whatever its manual or school year.
    ''' </summary>
    Private Function AlunoTemManuais(ByVal idcandidatura As Integer) As Boolean
        Return DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).From(DALSASE.ManualEscolarAluno.Schema).Where(DALSASE.ManualEscolarAluno.Columns.Fk_Candidatura).IsEqualTo(idcandidatura).ExecuteDataSet.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Returns the raw candidatura rows for one year (Fk_Ano) and school year. The selected columns
    ''' include escalão, turma, school and the SemLivros flag.
    ''' </summary>
    Public Function DaCandidaturasParaDistribuicaoManuais(ByVal anolectivo As Integer, ByVal idano As Integer) As DataTable
        Return DALSASE.DB.Select(DALSASE.Candidatura.Columns.Pk_Candidatura, DALSASE.Candidatura.Columns.Fk_Escalao, DALSASE.Candidatura.Columns.NomeTurma, DALSASE.Candidatura.Columns.Repetente, DALSASE.Candidatura.Columns.Fk_Turma, DALSASE.Candidatura.Columns.Fk_Aluno, DALSASE.Candidatura.Columns.Fk_Matricula, DALSASE.Candidatura.Columns.MatriculaInovarProfissional, DALSASE.Candidatura.Columns.Fk_Escola, DALSASE.Candidatura.Columns.SemLivros).From(DALSASE.Candidatura.Schema).Where(DALSASE.Candidatura.Columns.Fk_Ano).IsEqualTo(idano).And(DALSASE.Candidatura.Columns.AnoLectivo).IsEqualTo(anolectivo).ExecuteDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Loads the EstadoManual whose Descricao equals "Novo" and returns its key.
    ''' </summary>
    Public Function TentaEncontrarEstadoNovo() As Integer
        Return New DALSASE.EstadoManual(DALSASE.EstadoManual.Columns.Descricao, "Novo").Pk_EstadoManual
    End Function

    ''' <summary>
    ''' Builds one record per item from ID_LigacaoManualEscaloes and stamps each with the given
    ''' school year. All records are then saved together in a single BatchSave call.
    ''' </summary>
    Public Sub GravaRegistosDistribuicaoManuaisPorEscalao(ByVal ldistribuicao As List(Of DistribuicaoManualEscaloes), ByVal anolectivo As Integer)
        Dim lbatch As New DALSASE.DistribuicaoManuaisPorEscaloCollection
        For Each distribuicao As DistribuicaoManualEscaloes In ldistribuicao
            Dim dal As New DALSASE.DistribuicaoManuaisPorEscalo(distribuicao.ID_LigacaoManualEscaloes)
            dal.AnoLectivo = anolectivo
            dal.Fk_Manual = distribuicao.IdManual
            dal.EscalaoA = distribuicao.EscalaoA
            dal.EscalaoB = distribuicao.EscalaoB
            dal.EscalaoPOPHA = distribuicao.EscalaoPOPHA
            dal.EscalaoPOPHB = distribuicao.EscalaoPOPHB
            lbatch.Add(dal)
        Next
        lbatch.BatchSave()
    End Sub

    ''' <summary>
    ''' Fills in Valor for this school year's loan rows that still have Valor = 0. Prices come from
    ''' GetPrecosLivros, looked up by manual-year id, and each row gets its own UPDATE.
    ''' </summary>
    Public Sub CorrigePrecoManuaisDistribuidos(ByVal anolectivo As Integer)
        Dim strSql As String = ""
        Dim dt As DataTable = DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).From(DALSASE.ManualEscolarAluno.Schema).InnerJoin(DALSASE.Candidatura.Pk_CandidaturaColumn, DALSASE.ManualEscolarAluno.Fk_CandidaturaColumn).Where(DALSASE.ManualEscolarAluno.Columns.Valor).IsEqualTo(0).And(DALSASE.Candidatura.Columns.AnoLectivo).IsEqualTo(anolectivo).ExecuteDataSet.Tables(0)
        dt.UnNullify()

        If dt.Rows.Count = 0 Then Exit Sub
        Dim lids As List(Of Integer) = dt.Select.Distinct(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList
        Dim dprecos As IDictionary(Of Integer, Double) = GetPrecosLivros(lids)

        For Each drow As DataRow In dt.Rows
            Dim idalunomanual As Integer = drow.Try(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0)
            Dim idalv As Integer = drow.Try(DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0)
            ' A manual with no known price is written as 0.0, so its row still matches Valor = 0
            ' on the next call.
            Dim preco As Double = If(dprecos.ContainsKey(idalv), dprecos(idalv), 0.0)
            ' Replace turns the Double into text and swaps a decimal comma for a dot, so the SQL
            ' literal stays numeric under comma locales. For example, 12,5 becomes 12.5.
            strSql = "UPDATE " & DALSASE.Tables.ManualEscolarAluno & " SET " & DALSASE.ManualEscolarAluno.Columns.Valor & " = " & Replace(preco, ",", ".") & " WHERE (" & DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno & " = " & idalunomanual & ")"
            SQL.X(BdItem.Ensino_Secundario, strSql)
        Next
    End Sub
End Class
End Namespace
