' Reads students' textbook records and manual stock entries and exits from the database, and
' regroups them into lists and dictionaries for stock views. Student rows are joined to their
' candidatura, and each row gets its Manual from a single batched GetManuaisEscolares call, not a
' query per row. Movement data is merged across several manuals, either by date or by manuals
' judged equal, so one book shared between manuals or school years shows one combined history.
' Manual stock rows become InfoManuaisStock items marked by fixed description strings, which
' IsRegManual checks.
Imports ManuaisEscolares.Models
Imports InovarMais.Core
Imports InovarMais.Core.[Shared]
Imports InovarMais.Core.Extensions.Data
Imports InovarDal.DALSASE

Namespace Services

    Partial Public Class ManuaisGeral

        ''' <summary>
        ''' Returns every student-manual row that has a matching candidatura, because the inner join
        ''' drops rows without one. An empty table gives an empty list, and GetManuaisEscolares is
        ''' then not called. After UnNullify, missing values fall back to 0, "", False or 1900-01-01
        ''' through Try.
        ''' </summary>
        Public Function GetManuaisAlunos() As List(Of ManuaisAlunos)
            Dim LstManualAluno As New List(Of ManuaisAlunos)
            Dim dt As DataTable = DB.Select(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, _
                                            ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, _
                                            ManualEscolarAluno.Columns.Data, _
                                            ManualEscolarAluno.Columns.Turma, _
                                            ManualEscolarAluno.Columns.Fk_Estado, _
                                            ManualEscolarAluno.Columns.Valor, _
                                            ManualEscolarAluno.Columns.Subsidio, _
                                            ManualEscolarAluno.Columns.Devolucao, _
                                            ManualEscolarAluno.Columns.NRegisto, _
                                            Candidatura.Columns.Fk_Turma, _
                                            Candidatura.Columns.Fk_Ano, _
                                            Candidatura.Columns.Fk_Aluno, _
                                            ManualEscolarAluno.Columns.Fk_Candidatura, _
                                            ManualEscolarAluno.Columns.Bolsa _
                                                        ).From(ManualEscolarAluno.Schema).InnerJoin(Candidatura.Pk_CandidaturaColumn, ManualEscolarAluno.Fk_CandidaturaColumn).ExecuteDataSet.Tables(0)
            dt.UnNullify()

            If dt.Rows.Count > 0 Then
                ' Collects the distinct manual ids so all manuals load in one call; each row is
                ' then matched in memory.
                Dim LstIds As List(Of Integer) = dt.Select.Distinct(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList
                Dim LstMan As List(Of Manual) = Me.GetManuaisEscolares(LstIds)
                Dim Manual As Manual

                For Each e As DataRow In dt.Rows
                    Manual = LstMan.Find(Function(f) f.ID_ManualEscolarAnoLetivo = e.Try(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, 0))
                    ' A row whose manual was not returned still yields a record, built on an empty
                    ' Manual.
                    If Manual Is Nothing Then
                        Manual = New Manual
                    End If

                    Dim ManAl As ManuaisAlunos
                    ' The manual id passed in near the end comes from the matched Manual, not from
                    ' the row. A row whose manual was not found therefore carries the empty
                    ' Manual's id instead of its stored foreign key.
                    ManAl = New ManuaisAlunos(e.Try(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0), _
                                              e.Try(ManualEscolarAluno.Columns.NRegisto, 0), _
                                              e.Try(ManualEscolarAluno.Columns.Data, New Date(1900, 1, 1)), _
                                              Manual, _
                                              e.Try(Of String)(ManualEscolarAluno.Columns.Turma, ""), _
                                              e.Try(ManualEscolarAluno.Columns.Fk_Estado, 0), _
                                              e.Try(Of Double)(ManualEscolarAluno.Columns.Valor, 0), _
                                              e.Try(Of Boolean)(ManualEscolarAluno.Columns.Subsidio, False), _
                                              e.Try(ManualEscolarAluno.Columns.Devolucao, New Date(1900, 1, 1)), _
                                              e.Try(ManualEscolarAluno.Columns.Fk_Candidatura, 0), _
                                              Manual.ID_ManualEscolarAnoLetivo, _
                                              e.Try(Of Boolean)(ManualEscolarAluno.Columns.Bolsa, False))

                    ' Class, year and student come from the joined Candidatura columns and are not
                    ' constructor arguments, so they are set after construction.
                    ManAl.FK_Turma = e.Try(Candidatura.Columns.Fk_Turma, 0)
                    ManAl.FK_Ano = e.Try(Candidatura.Columns.Fk_Ano, 0)
                    ManAl.FK_Aluno = e.Try(Candidatura.Columns.Fk_Aluno, 0)

                    LstManualAluno.Add(ManAl)
                Next
            End If
            Return LstManualAluno
        End Function

        ''' <summary>
        ''' Works like GetManuaisAlunos, but the Where clause limits rows to one manual id.
        ''' </summary>
        Public Function GetManuaisAlunosIdManual(ByVal IdManualEscolarAnoLetivo As Integer) As List(Of ManuaisAlunos)
            Dim LstManualAluno As New List(Of ManuaisAlunos)
            Dim dt As DataTable = DB.Select(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, _
                                            ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo, _
                                            ManualEscolarAluno.Columns.Data, _
                                            ManualEscolarAluno.Columns.Turma, _
                                            ManualEscolarAluno.Columns.Fk_Estado, _
                                            ManualEscolarAluno.Columns.Valor, _
                                            ManualEscolarAluno.Columns.Subsidio, _
                                            ManualEscolarAluno.Columns.Devolucao, _
                                            ManualEscolarAluno.Columns.NRegisto, _
                                            Candidatura.Columns.Fk_Turma, _
                                            Candidatura.Columns.Fk_Ano, _
                                            Candidatura.Columns.Fk_Aluno, _
                                            ManualEscolarAluno.Columns.Fk_Candidatura, _
                                            ManualEscolarAluno.Columns.Bolsa _
                                                        ).From(ManualEscolarAluno.Schema).InnerJoin(Candidatura.Pk_CandidaturaColumn, ManualEscolarAluno.Fk_CandidaturaColumn).Where(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(IdManualEscolarAnoLetivo).ExecuteDataSet.Tables(0)
            dt.UnNullify()

            If dt.Rows.Count > 0 Then
                Dim LstIds As List(Of Integer) = dt.Select.Distinct(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).ToList
                Dim LstMan As List(Of Manual) = Me.GetManuaisEscolares(LstIds)
                Dim Manual As Manual

                For Each e As DataRow In dt.Rows
                    ' The Where clause gives every row the same manual id, so each row matches the
                    ' parameter. If that manual is not returned, every record gets an empty
                    ' Manual.
                    Manual = LstMan.Find(Function(f) f.ID_ManualEscolarAnoLetivo = IdManualEscolarAnoLetivo)
                    If Manual Is Nothing Then
                        Manual = New Manual
                    End If

                    Dim ManAl As ManuaisAlunos
                    ManAl = New ManuaisAlunos(e.Try(ManualEscolarAluno.Columns.Pk_ManualEscolarAluno, 0), _
                                              e.Try(ManualEscolarAluno.Columns.NRegisto, 0), _
                                              e.Try(ManualEscolarAluno.Columns.Data, New Date(1900, 1, 1)), _
                                              Manual, _
                                              e.Try(Of String)(ManualEscolarAluno.Columns.Turma, ""), _
                                              e.Try(ManualEscolarAluno.Columns.Fk_Estado, 0), _
                                              e.Try(Of Double)(ManualEscolarAluno.Columns.Valor, 0), _
                                              e.Try(Of Boolean)(ManualEscolarAluno.Columns.Subsidio, False), _
                                              e.Try(ManualEscolarAluno.Columns.Devolucao, New Date(1900, 1, 1)), _
                                              e.Try(ManualEscolarAluno.Columns.Fk_Candidatura, 0), _
                                              Manual.ID_ManualEscolarAnoLetivo, _
                                              e.Try(Of Boolean)(ManualEscolarAluno.Columns.Bolsa, False))

                    ManAl.FK_Turma = e.Try(Candidatura.Columns.Fk_Turma, 0)
                    ManAl.FK_Ano = e.Try(Candidatura.Columns.Fk_Ano, 0)
                    ManAl.FK_Aluno = e.Try(Candidatura.Columns.Fk_Aluno, 0)

                    LstManualAluno.Add(ManAl)
                Next
            End If
            Return LstManualAluno
        End Function


        ''' <summary>
        ''' Merges the per-date movement lists of several manuals into one dictionary. For example,
        ''' X giving {1 Mar: [a]} and Y giving {1 Mar: [b], 5 Mar: [c]} yields {1 Mar: [a, b], 5
        ''' Mar: [c]}. Keys are full DateTime values, so entries merge only when date and time both
        ''' match.
        ''' </summary>
        Public Function DevMovimentosGlobal(ByVal LstMan As List(Of Models.Manual)) As Dictionary(Of DateTime, List(Of InfoManuaisStock))

            Dim DicRes As New Dictionary(Of DateTime, List(Of InfoManuaisStock))
            For Each Manual As Manual In LstMan
                Dim r = DevMovimentos(Manual)

                For Each p In r

                    Dim pk As DateTime = p.Key
                    Dim lo As List(Of InfoManuaisStock) = p.Value

                    If Not DicRes.ContainsKey(pk) Then
                        ' The first list for a date is stored as the same object that
                        ' DevMovimentos returned. Later lists for that date are appended into it.
                        DicRes.Add(pk, lo)
                    Else

                        DicRes.Item(pk).AddRange(lo)

                    End If

                Next

            Next


            ' Rebuilds the dictionary by inserting the pairs in ascending date order.
            DicRes = DicRes.OrderBy(Function(F) F.Key).ToDictionary(Function(F) F.Key, Function(f) f.Value)

            Return DicRes

        End Function

        ''' <summary>
        ''' Loads every student-manual record, then keeps those whose manual id is in the set of
        ''' equal manuals from ProcuraManuaisIguais. Results are grouped in that set's order.
        ''' </summary>
        Public Function DevListaManuaisAlunoIguais(ByVal PK_ManualEscolarAnoLetivo As Int32) As List(Of ManuaisAlunos)
            Dim r = GetManuaisAlunos()
            Dim LstRes As New List(Of ManuaisAlunos)
            Dim LstManIguais = ProcuraManuaisIguais(PK_ManualEscolarAnoLetivo)

            For i = 0 To LstManIguais.Count - 1

                Dim ManIgual As Manual = LstManIguais(i)

                Dim LstManAlunos = r.FindAll(Function(F) F.FK_ManualEscolarAnoLetivo = ManIgual.ID_ManualEscolarAnoLetivo)

                LstRes.AddRange(LstManAlunos)
            Next

            Return LstRes
        End Function

        ''' <summary>
        ''' Builds, for each manual, one list of entry/exit records pooled from all manuals with the
        ''' same Codigo, ISBN and school. For example, if manuals 5 and 9 match, keys 5 and 9 each
        ''' hold the records of both. A record can therefore appear under several keys.
        ''' </summary>
        Public Function DevDicRegistoManuaisIguais() As Dictionary(Of Integer, List(Of RegEntradaSaidaMan))

            ' The manual list and every entry/exit record are loaded once up front; all matching
            ' below is done in memory.
            Dim LstMan As List(Of Models.Manual) = Me.GetManuaisEscolares(New List(Of Integer))
            Dim LstRegSaidaEntradaMan As List(Of Models.RegEntradaSaidaMan) = Me.ListarRegEntradasSaidasMan

            Dim dicRes As New Dictionary(Of Integer, List(Of RegEntradaSaidaMan))

            For Each man As Models.Manual In LstMan

                ' Books count as equal when Codigo, ISBN and school all match. The match
                ' includes man itself, so every key gets at least its own records.
                Dim LstSameMan = LstMan.FindAll(Function(F) F.Codigo = man.Codigo AndAlso F.ISBN = man.ISBN AndAlso F.IDEscola = man.IDEscola)


                ' FindAll returns a new list even when nothing matches, so each manual gets a key,
                ' possibly with an empty list.
                For h = 0 To LstSameMan.Count - 1

                    Dim manIgual As Models.Manual = LstSameMan(h)

                    Dim l = LstRegSaidaEntradaMan.FindAll(Function(F) F.FK_ManualEscolarAnoLetivo = manIgual.ID_ManualEscolarAnoLetivo)

                    ' The first equal manual's records start the list, and the records of each
                    ' further equal manual are appended under the same key.
                    If Not dicRes.ContainsKey(man.ID_ManualEscolarAnoLetivo) Then
                        dicRes.Add(man.ID_ManualEscolarAnoLetivo, l)
                    Else
                        dicRes.Item(man.ID_ManualEscolarAnoLetivo).AddRange(l)
                    End If

                Next

            Next

            Return dicRes

        End Function

        ''' <summary>
        ''' Turns stored manual entry/exit rows for the given manual ids into stock items, newest
        ''' movement first. An empty id list returns an empty list at once, before any SQL is built.
        ''' </summary>
        Public Function DevListaMovimentosEntradasSaidasMan(ByVal LidsManualEscolarAnoLetivo As List(Of Int32)) As List(Of InfoManuaisStock)

            Dim lstMovManuais As New List(Of InfoManuaisStock)

            If LidsManualEscolarAnoLetivo.Count = 0 Then
                Return lstMovManuais
            End If

            ' The base SELECT comes from the query builder. The IN filter and ORDER BY are
            ' appended as text because the id list has variable length.
            Dim StrSql As String = DB.Select().From(RegistoManualEntradaSaida.Schema).BuildSqlStatement

            StrSql = StrSql & " Where " & RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo _
                & " in " & Utils.BuildIN(LidsManualEscolarAnoLetivo, "")

            StrSql = StrSql & " Order by " & RegistoManualEntradaSaida.Columns.DataMovimento & " desc"

            Dim dtResults As DataTable = SQL.Q(BdItem.Sase, StrSql)

            Dim DataMovimento As DateTime
            ' This value is never reassigned in the loop, so it is the fixed 1900-01-01 filler for
            ' whichever date field a movement does not use.
            Dim Devolucao As DateTime = New Date(1900, 1, 1)
            Dim TipoMovimento As String
            Dim Quantidade As Integer

            For Each r As DataRow In dtResults.Rows

                Dim fkManEscAnoLetivo As Integer = r.Try(RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo, 0)
                DataMovimento = r.Try(RegistoManualEntradaSaida.Columns.DataMovimento, New Date(1900, 1, 1))

                TipoMovimento = r.Try(Of String)(RegistoManualEntradaSaida.Columns.TipoMovimento, "")
                Quantidade = r.Try(RegistoManualEntradaSaida.Columns.Quantidade, 0)

                ' Quantities start at zero. A row whose type is neither entry nor exit is still
                ' added, with zero quantities and no description.
                Dim m As New InfoManuaisStock
                m.QtEntrada = 0
                m.QtSaida = 0

                ' For an entry, the movement date goes into Devolucao and Data gets the 1900-01-01
                ' filler. This mirrors how exits store their date.
                If TipoMovimento = "Entrada" Then

                    m.QtEntrada = Quantidade
                    m.Devolucao = DataMovimento
                    m.Data = Devolucao
                    m.NomeAlunoOuDescricao = "Entrada Manual"

                End If

                ' Both the unaccented and accented spellings are accepted as an exit.
                If TipoMovimento = "Saida" Or TipoMovimento = "Saída" Then

                    m.QtSaida = Quantidade
                    m.Data = DataMovimento
                    m.Devolucao = Devolucao
                    m.NomeAlunoOuDescricao = "Saída Manual"

                End If

                lstMovManuais.Add(m)

            Next

            Return lstMovManuais

        End Function

        ''' <summary>
        ''' Tells the manual entry/exit items built above apart from other InfoManuaisStock items,
        ''' using only their fixed description text.
        ''' </summary>
        Private Function IsRegManual(ByVal obj As InfoManuaisStock) As Boolean
            Return obj.NomeAlunoOuDescricao = "Entrada Manual" Or obj.NomeAlunoOuDescricao = "Saída Manual"
        End Function

    End Class

End Namespace
