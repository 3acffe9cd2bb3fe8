' Reads textbook data from the database and maps each row into Manual or ManuaisAlunos models for
' the partial ManuaisGeral class. GetManuaisEscolares builds a SQL string that joins the manual,
' its per-year record and the grade name, filtered by academic year and optionally by grade. The
' three student-manual methods each query ManualEscolarAluno rows, filtered by application, by
' academic year or by student. Each collects the distinct year-manual ids, passes them in one call
' to a GetManuaisEscolares overload that takes the id list, and attaches the matching Manual to
' each row in memory. A row whose year-manual id has no match gets a blank placeholder Manual
' instead of being dropped.
Imports ManuaisEscolares.Services
Imports InovarMais.Core
Imports InovarMais.Core.Extensions.Data
Imports ManuaisEscolares.Models
Imports InovarDal
Imports InovarDal.DALSASE
Imports InovarMais.Core.Shared
Namespace Services
Partial Public Class ManuaisGeral

    ''' <summary>
    ''' Lists every manual offered in an academic year, one entry per ManualEscolarAnoLetivo row, so
    ''' a manual offered for several grades appears once per grade. The filter is built by string
    ''' concatenation after BuildSqlStatement, so it is appended to the generated SELECT rather than
    ''' passed through the query builder.
    ''' </summary>
    Public Function GetManuaisEscolares(FKAno As Integer, AnoLetivo As Integer) As List(Of Models.Manual)
        Dim retorno As New List(Of Models.Manual)
        Dim wh As String = ""

        ' Any FKAno of zero or less turns off the grade filter, and only the academic-year
        ' condition below applies.
        If FKAno > 0 Then
            wh = " where " & DALIDENT.ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar & " = " & FKAno
        End If

        Dim consulta As String = DALIDENT.DB.Select(DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar,
                              DALIDENT.ManualEscolar.Columns.Titulo,
                              DALIDENT.ManualEscolar.Columns.Editora,
                              DALIDENT.ManualEscolar.Columns.Isbn,
                              DALIDENT.ManualEscolar.Columns.Autores,
                              DALIDENT.ManualEscolar.Columns.Codigo,
                              DALIDENT.ManualEscolar.Columns.PrecoReferencia,
                              DALIDENT.ManualEscolar.Columns.Disciplina,
                              DALIDENT.ManualEscolar.Columns.Fk_AnoEscolarRefer,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.AnoLectivo,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.UnidadesIniciais,
                              DALIDENT.ManualEscolar.Columns.EstaDisponivel,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Profissional,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Recorrente,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo,
                              DALIDENT.NomeAnoEscolar.Columns.Designacao,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Preco,
                              DALIDENT.ManualEscolarAnoLetivo.Columns.Ativo) _
                            .From(DALIDENT.ManualEscolar.Schema) _
                            .InnerJoin(DALIDENT.ManualEscolarAnoLetivo.Fk_ManualEscolarColumn,
                                       DALIDENT.ManualEscolar.Pk_ManualEscolarColumn) _
                            .InnerJoin(DALIDENT.NomeAnoEscolar.Pk_NomeAnoEscolarColumn,
                                       DALIDENT.ManualEscolarAnoLetivo.Fk_AnoEscolarColumn).BuildSqlStatement()
        consulta = consulta & wh
        ' The year condition is always added, so the keyword depends on whether a grade clause
        ' came first. With FKAno = 3 and AnoLetivo = 7 the tail reads " where <Fk_AnoEscolar> = 3
        ' and <AnoLectivo>=7". With FKAno = 0 it reads " where <AnoLectivo>=7".
        consulta = consulta & If(wh = "", " where ", " and ") & DALIDENT.ManualEscolarAnoLetivo.Columns.AnoLectivo & "=" & AnoLetivo
        ' ORDER BY must come after every WHERE condition, which is why it is appended last. Rows
        ' are sorted by title, and by subject where titles are equal.
        consulta = consulta & " ORDER BY " & DALIDENT.ManualEscolar.Columns.Titulo & " asc, " & DALIDENT.ManualEscolar.Columns.Disciplina & " asc"

        Dim dtmanuaisAnoletivo = SQL.Q(BdItem.IdentServicos, consulta)
        ' UnNullify runs on the whole table before any row is read.
        dtmanuaisAnoletivo.UnNullify()
        For Each rowmanuaisAnoletivo As DataRow In dtmanuaisAnoletivo.Rows
            ' The constructor arguments are positional, and their order differs from the SELECT
            ' list. The Pk_ManualEscolarAnoLetivo argument comes before Profissional and
            ' Recorrente here. Any change to the constructor must follow this argument order, not
            ' the column order.
            Dim m As New Models.Manual(rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Pk_ManualEscolar, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Titulo, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Editora, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Isbn, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Autores, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Codigo, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.PrecoReferencia, 0.0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Disciplina, ""),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.Fk_AnoEscolarRefer, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Fk_EscolaAgrupamento, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.AnoLectivo, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.UnidadesIniciais, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolar.Columns.EstaDisponivel, False),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Profissional, False),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Recorrente, False),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Fk_AnoEscolar, 0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Preco, 0.0),
                                       rowmanuaisAnoletivo.Try(DALIDENT.ManualEscolarAnoLetivo.Columns.Ativo, False))
            ' DescAno is read without a default, unlike the constructor fields, and comes from the
            ' grade-name table through the second join.
            m.DescAno = rowmanuaisAnoletivo.Try(DALIDENT.NomeAnoEscolar.Columns.Designacao)

            retorno.Add(m)

        Next
        Return retorno
    End Function

    ''' <summary>
    ''' Returns the student-manual records of one application. Each record carries the full Manual
    ''' it refers to, and the list is empty when the application has none.
    ''' </summary>
    Public Function GetManuaisAlunoPelaCandidatura(idcandidatura As Integer) As List(Of Models.ManuaisAlunos)

        Dim retorno As New List(Of Models.ManuaisAlunos)
        Dim dtmanuaisaluno As DataTable = DB.Select(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno,
                                                    ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo,
                                                    ManualEscolarAluno.Columns.Data,
                                                    ManualEscolarAluno.Columns.Turma,
                                                    ManualEscolarAluno.Columns.Fk_Estado,
                                                    ManualEscolarAluno.Columns.Valor,
                                                    ManualEscolarAluno.Columns.Subsidio,
                                                    ManualEscolarAluno.Columns.Devolucao,
                                                    ManualEscolarAluno.Columns.NRegisto,
                                                    ManualEscolarAluno.Columns.Bolsa) _
                                             .From(ManualEscolarAluno.Schema) _
                                             .Where(ManualEscolarAluno.Columns.Fk_Candidatura).IsEqualTo(idcandidatura) _
                                             .ExecuteDataSet().Tables(0)
        dtmanuaisaluno.UnNullify()
        ' An empty result skips the manual lookup entirely, so an application with no rows costs a
        ' single query.
        If dtmanuaisaluno.Rows.Count > 0 Then
            ' Duplicate year-manual ids are collapsed, so a manual shared by several rows is
            ' requested only once.
            Dim manuais As List(Of Integer) = dtmanuaisaluno.Select.Distinct(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList()
            Dim listaManuaisAnoLetivo = GetManuaisEscolares(manuais)
            'facilmente um ciclo de 15 elementos aqui se torna um ciclo de 5 com uma consulta dentro
            'do ciclo, resultado 3 consultas pior ainda 3 ciclos com listas de 15 elementos
            For Each x As DataRow In dtmanuaisaluno.Rows
                Dim codeManual As Integer = x.Try(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0)
                ' The match is on the per-year id, not the manual id, because the stored foreign
                ' key points at ManualEscolarAnoLetivo. Find scans the list once for each row.
                Dim manual = listaManuaisAnoLetivo.Find(Function(j) j.ID_ManualEscolarAnoLetivo = codeManual)
                If manual Is Nothing Then
                    ' The placeholder has zero ids, empty text and zero prices, with the
                    ' availability and active flags set to True. The row is still returned, so
                    ' callers can see a record whose manual could not be resolved.
                    manual = New Manual(0, "", "", "", "", "", 0, "", 0, 0, 0, 0, True, 0, False, False, 0, 0, True)
                End If
                ' The application id comes from the method argument, because Fk_Candidatura is not
                ' among the selected columns in this query.
                retorno.Add(New ManuaisAlunos(x.Try(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0),
                                              x.Try(ManualEscolarAluno.Columns.NRegisto, 0),
                                              x.Try(ManualEscolarAluno.Columns.Data, New DateTime(1900, 1, 1)),
                                              manual,
                                              x.Try(ManualEscolarAluno.Columns.Turma, ""),
                                              x.Try(ManualEscolarAluno.Columns.Fk_Estado, 0),
                                              x.Try(ManualEscolarAluno.Columns.Valor, 0.0),
                                              x.Try(ManualEscolarAluno.Columns.Subsidio, False),
                                              x.Try(ManualEscolarAluno.Columns.Devolucao, New DateTime(1900, 1, 1)),
                                              idcandidatura,
                                              manual.ID_ManualEscolarAnoLetivo,
                                              x.Try(ManualEscolarAluno.Columns.Bolsa, False)))
            Next
        End If
        Return retorno
    End Function
    ''' <summary>
    ''' Returns the student-manual records of every application in one academic year. Each record
    ''' also carries class, grade and student ids taken from the application.
    ''' </summary>
    Public Function GetManuaisAlunos(AnoLetivo As Integer) As List(Of Models.ManuaisAlunos)

        Dim retorno As New List(Of Models.ManuaisAlunos)
        ' The inner join drops any ManualEscolarAluno row whose application is missing. The year
        ' filter applies to the application's AnoLectivo, not to the manual's year record.
        Dim dtmanuaisaluno As DataTable =
            DB.Select(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno,
                      ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo,
                      ManualEscolarAluno.Columns.Data,
                      ManualEscolarAluno.Columns.Turma,
                      ManualEscolarAluno.Columns.Fk_Estado,
                      ManualEscolarAluno.Columns.Valor,
                      ManualEscolarAluno.Columns.Subsidio,
                      ManualEscolarAluno.Columns.Devolucao,
                      ManualEscolarAluno.Columns.NRegisto,
                      Candidatura.Columns.Fk_Turma,
                      Candidatura.Columns.Fk_Ano,
                      Candidatura.Columns.Fk_Aluno,
                      ManualEscolarAluno.Columns.Fk_Candidatura,
                      ManualEscolarAluno.Columns.Bolsa) _
        .From(ManualEscolarAluno.Schema) _
        .InnerJoin(Candidatura.Pk_CandidaturaColumn,
                   ManualEscolarAluno.Fk_CandidaturaColumn) _
        .Where(Candidatura.Columns.AnoLectivo).IsEqualTo(AnoLetivo) _
        .ExecuteDataSet().Tables(0)
        dtmanuaisaluno.UnNullify()
        If dtmanuaisaluno.Rows.Count > 0 Then
            ' The same distinct-id pattern is used here, so a whole year of records costs two
            ' lookups however many rows come back.
            Dim manuais As List(Of Integer) = dtmanuaisaluno.Select.Distinct(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList()
            Dim listaManuaisAnoLetivo = GetManuaisEscolares(manuais)
            For Each x As DataRow In dtmanuaisaluno.Rows
                Dim codeManual As Integer = x.Try(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0)
                Dim manual = listaManuaisAnoLetivo.Find(Function(j) j.ID_ManualEscolarAnoLetivo = codeManual)
                If manual Is Nothing Then
                    manual = New Manual(0, "", "", "", "", "", 0, "", 0, 0, 0, 0, True, 0, False, False, 0, 0, True)
                End If
                Dim manualaluno As Models.ManuaisAlunos = New ManuaisAlunos(x.Try(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0),
                                              x.Try(ManualEscolarAluno.Columns.NRegisto, 0),
                                              x.Try(ManualEscolarAluno.Columns.Data, New DateTime(1900, 1, 1)),
                                              manual,
                                              x.Try(ManualEscolarAluno.Columns.Turma, ""),
                                              x.Try(ManualEscolarAluno.Columns.Fk_Estado, 0),
                                              x.Try(ManualEscolarAluno.Columns.Valor, 0.0),
                                              x.Try(ManualEscolarAluno.Columns.Subsidio, False),
                                              x.Try(ManualEscolarAluno.Columns.Devolucao, New DateTime(1900, 1, 1)),
                                              x.Try(ManualEscolarAluno.Columns.Fk_Candidatura, 0),
                                              manual.ID_ManualEscolarAnoLetivo,
                                              x.Try(ManualEscolarAluno.Columns.Bolsa, False))

                ' These three values exist only through the Candidatura join and are not
                ' constructor parameters, so they are set after the object is built.
                manualaluno.FK_Turma = x.Try(Candidatura.Columns.Fk_Turma, 0)
                manualaluno.FK_Ano = x.Try(Candidatura.Columns.Fk_Ano, 0)
                manualaluno.FK_Aluno = x.Try(Candidatura.Columns.Fk_Aluno, 0)
                retorno.Add(manualaluno)
            Next
        End If
        Return retorno
    End Function

    ''' <summary>
    ''' Returns every student-manual record across all of a student's applications, through the
    ''' Candidatura join on Fk_Aluno.
    ''' </summary>
    Public Function GetManuaisAlunoPeloAluno(idAluno As Integer) As List(Of Models.ManuaisAlunos)

        Dim retorno As New List(Of Models.ManuaisAlunos)
        Dim dtmanuaisaluno As DataTable = DB.Select(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno,
                                                    ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo,
                                                    ManualEscolarAluno.Columns.Data,
                                                    ManualEscolarAluno.Columns.Turma,
                                                    ManualEscolarAluno.Columns.Fk_Estado,
                                                    ManualEscolarAluno.Columns.Valor,
                                                    ManualEscolarAluno.Columns.Subsidio,
                                                    ManualEscolarAluno.Columns.Devolucao,
                                                    ManualEscolarAluno.Columns.NRegisto,
                                                    ManualEscolarAluno.Columns.Fk_Candidatura,
                                                    Candidatura.Columns.Fk_Aluno,
                                                    ManualEscolarAluno.Columns.Bolsa) _
                                            .From(ManualEscolarAluno.Schema) _
                                            .InnerJoin(Candidatura.Pk_CandidaturaColumn,
                                                       ManualEscolarAluno.Fk_CandidaturaColumn) _
                                            .Where(Candidatura.Columns.Fk_Aluno).IsEqualTo(idAluno) _
                                            .ExecuteDataSet().Tables(0)
        dtmanuaisaluno.UnNullify()
        If dtmanuaisaluno.Rows.Count > 0 Then
            Dim manuais As List(Of Integer) = dtmanuaisaluno.Select.Distinct(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList()
            Dim listaManuaisAnoLetivo = GetManuaisEscolares(manuais)
            For Each x As DataRow In dtmanuaisaluno.Rows
                Dim codeManual As Integer = x.Try(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0)
                Dim manual = listaManuaisAnoLetivo.Find(Function(j) j.ID_ManualEscolarAnoLetivo = codeManual)
                If manual Is Nothing Then
                    manual = New Manual(0, "", "", "", "", "", 0, "", 0, 0, 0, 0, True, 0, False, False, 0, 0, True)
                End If
                Dim manualaluno As Models.ManuaisAlunos = New ManuaisAlunos(x.Try(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0),
                                              x.Try(ManualEscolarAluno.Columns.NRegisto, 0),
                                              x.Try(ManualEscolarAluno.Columns.Data, New DateTime(1900, 1, 1)),
                                              manual,
                                              x.Try(ManualEscolarAluno.Columns.Turma, ""),
                                              x.Try(ManualEscolarAluno.Columns.Fk_Estado, 0),
                                              x.Try(ManualEscolarAluno.Columns.Valor, 0.0),
                                              x.Try(ManualEscolarAluno.Columns.Subsidio, False),
                                              x.Try(ManualEscolarAluno.Columns.Devolucao, New DateTime(1900, 1, 1)),
                                              x.Try(ManualEscolarAluno.Columns.Fk_Candidatura, 0),
                                              manual.ID_ManualEscolarAnoLetivo,
                                              x.Try(ManualEscolarAluno.Columns.Bolsa, False))
                ' Only FK_Aluno is filled in here. FK_Turma and FK_Ano are not selected by this
                ' query and keep whatever value the constructor gives them.
                manualaluno.FK_Aluno = x.Try(Candidatura.Columns.Fk_Aluno, 0)
                retorno.Add(manualaluno)
            Next
        End If
        ' The list is empty when the student has no application with textbook records.
        Return retorno
    End Function

End Class
End Namespace
