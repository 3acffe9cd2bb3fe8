' Computes textbook stock for ManualEscolarAnoLetivo records from two sources: entry and exit rows
' in the RegistoManualEntradaSaida table, and per-student ManuaisAlunos rows, each with a hand-out
' date and a return date. DevMovimentos merges both sources into a date-keyed timeline for one
' manual. GetQtStockManuais folds them into one stock figure per textbook id. The three
' ListarRegEntradasSaidasMan overloads read the register rows newest first, and student names come
' from the Identidade database by IdentAluno key. The remaining methods read, check, save and
' delete EstadoManual rows, and delete register rows.
Imports System.Data.SqlClient
Imports InovarMais.Core.Sql
Imports InovarDal
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Data
Imports InovarMais.Core.Extensions.Collections

Namespace Services
Partial Public Class ManuaisGeral


    ''' <summary>
    ''' Builds a timeline for one manual: each dated event becomes an InfoManuaisStock entry under
    ''' its date key, with its stock effect in Stock. Student rows come from
    ''' DevListaManuaisAlunoIguais and register rows from DevListaMovimentosEntradasSaidasMan, both
    ''' found through the manual's ID_ManualEscolarAnoLetivo. The keys are returned in ascending
    ''' date order.
    ''' </summary>
    Public Function DevMovimentos(Manual As Models.Manual) As Dictionary(Of DateTime, List(Of Models.InfoManuaisStock))

        Dim ldados As New List(Of Models.InfoManuaisStock)
        ' 1900-01-01 marks a missing date, the same default that ListarRegEntradasSaidasMan reads
        ' into DataMovimento and that GetQtStockManuais tests for.
        Dim dataMinimo As New DateTime(1900, 1, 1)
        'Os manuais de um manual destes ja estao ligados a Candidaturas
        Dim dadosmanuaisalunos As List(Of Models.ManuaisAlunos) = DevListaManuaisAlunoIguais(Manual.ID_ManualEscolarAnoLetivo)
        'Devolve todos os Alunos com estes Manuais mas queremos saber os alunos de cada turma

        Dim lalunos As List(Of Integer) = dadosmanuaisalunos.Select(Function(f) f.FK_Aluno).Distinct.ToList
        ' Names are fetched in one lookup for all distinct students rather than per row; a student
        ' absent from the result falls back to an empty name below.
        Dim Dic_Alunos As Dictionary(Of Integer, String) = GetDicNomeAlunosPorCandidaturas(lalunos)

        If dadosmanuaisalunos.Count > 0 Then
            For Each dadosmanuais In dadosmanuaisalunos
                'Preciso da Candidatura para identificar o aluno,Data,Data devolucao,turma,Letivo

                Dim idcandidatura As Integer = dadosmanuais.IdCandidatura
                Dim data As DateTime = dadosmanuais.Data
                Dim dataDevolvido As DateTime = dadosmanuais.Devolucao
                Dim IdManualEscolarAnoLetivo As Integer = dadosmanuais.Manual.ID_ManualEscolarAnoLetivo
                Dim IDaluno As Integer = dadosmanuais.FK_Aluno
                Dim nomeAluno As String = Dic_Alunos.Try(IDaluno, "")
                Dim isProfissional As Boolean = dadosmanuais.Manual.Profissional
                ' Quantities are passed as zero here; the grouping loop below sets entry and exit
                ' for student rows and derives Stock.
                Dim MDados As New Models.InfoManuaisStock(IdManualEscolarAnoLetivo, idcandidatura, IDaluno, nomeAluno, data, 0, 0, 0, dataDevolvido)
                ldados.Add(MDados)
            Next
        End If

        'Devolve dic de RegmanualMovimentos se ja não estiver ligado a candidatura
        Dim diccManSaidaManual As Dictionary(Of Integer, List(Of Models.RegEntradaSaidaMan)) = DevDicRegistoManuaisIguais()
        'Manuais ainda sem ligação com candidaturas
        Dim dmovmanuais As List(Of Models.RegEntradaSaidaMan) = diccManSaidaManual.Try(Manual.ID_ManualEscolarAnoLetivo, Nothing)

        ' Nothing means the manual has no entry in the register dictionary, so only student rows
        ' are grouped.
        If dmovmanuais IsNot Nothing Then
            ' The textbook-year ids of these register rows, each once: every register row of each
            ' id is loaded below.
            Dim lidsMovimentos As List(Of Integer) = dmovmanuais.Select(Function(f) f.FK_ManualEscolarAnoLetivo).Distinct.ToList

            Dim ldadosMovimentos As List(Of Models.InfoManuaisStock) = DevListaMovimentosEntradasSaidasMan(lidsMovimentos)
            ldados.AddRange(ldadosMovimentos)
        End If


        'Neste momento tenho todos os dados que preciso
        'Para os agrupar por data
        ldados = ldados.OrderBy(Function(fo) fo.Data).ToList
        Dim d As New Dictionary(Of DateTime, List(Of Models.InfoManuaisStock))

        ' Sorting by Data first means hand-out keys are created in date order. A row can land in
        ' up to two buckets, its Data and its Devolucao. Example: Data on day 5 and Devolucao on
        ' day 30 give a copy with Stock -1 under day 5 and a copy with Stock +1 under day 30.
        For Each md As Models.InfoManuaisStock In ldados
            ' A row whose Data is the 1900-01-01 sentinel gets no bucket of its own, so its exit
            ' is recorded only if that key already exists.
            If d.ContainsKey(md.Data) = False And md.Data <> dataMinimo Then
                Dim l As New List(Of Models.InfoManuaisStock)
                d.Add(md.Data, l)
            End If
            ' A return key is added only when it falls after Data. A loan still at 1900-01-01 (not
            ' returned) fails this test, so from this row alone it shows just its exit.
            If d.ContainsKey(md.Devolucao) = False And md.Devolucao > md.Data Then
                Dim l As New List(Of Models.InfoManuaisStock)
                d.Add(md.Devolucao, l)
            End If
            ' A copy is made because the same row may go into two buckets with opposite
            ' quantities. A student row counts here as one copy out: QtEntrada 0, QtSaida 1, Stock
            ' -1. Where IsRegManual is true, the quantities the row came with are kept.
            If d.ContainsKey(md.Data) And md.Devolucao <> md.Data Then
                Dim mdplus As New Models.InfoManuaisStock(md)
                If Not IsRegManual(md) Then
                    mdplus.QtEntrada = 0
                    mdplus.QtSaida = 1
                End If

                mdplus.Stock = mdplus.QtEntrada - mdplus.QtSaida
                d(md.Data).Add(mdplus)
            End If
            ' Only key presence is tested, so a Devolucao earlier than Data still lands in its
            ' bucket when another row created that date. The student copy counts as one copy in:
            ' QtEntrada 1, QtSaida 0, Stock +1.
            If d.ContainsKey(md.Devolucao) And md.Devolucao <> md.Data Then
                Dim mdplus As New Models.InfoManuaisStock(md)
                If Not IsRegManual(md) Then
                    mdplus.QtEntrada = 1
                    mdplus.QtSaida = 0
                End If

                mdplus.Stock = mdplus.QtEntrada - mdplus.QtSaida
                d(md.Devolucao).Add(mdplus)
            End If
            ' Hand-out and return on the same day: the row itself, not a copy, is added once with
            ' entry 1 and exit 1, giving Stock 0, so the day shows the event with no net change.
            If d.ContainsKey(md.Data) And md.Data = md.Devolucao Then

                If Not IsRegManual(md) Then
                    md.QtSaida = 1
                    md.QtEntrada = 1
                End If

                md.Stock = md.QtEntrada - md.QtSaida
                d(md.Data).Add(md)
            End If

        Next

        ' Devolucao keys are created as rows are met, so insertion order is not date order. This
        ' rebuilds the dictionary with keys inserted in ascending order. Example: keys added as
        ' day 5, day 30, day 12 come back as 5, 12, 30.
        d = d.OrderBy(Function(x) x.Key).ToDictionary(Function(x) x.Key, Function(y) y.Value)
        Return d


    End Function

    ''' <summary>
    ''' Stock of every textbook-year record, by its id: its entries less its exits and less its loans
    ''' not yet returned (no return date), read in one pass.
    ''' </summary>
    Public Function GetQtStockManuais() As Dictionary(Of Integer, Integer)
        Dim d As New Dictionary(Of Integer, Integer)
        For Each r As Models.RegEntradaSaidaMan In ListarRegEntradasSaidasMan()
            ' Entrada adds Quant, Saída subtracts it, and any other TipoMov adds 0. Example:
            ' Entrada 10 and Saída 2 give 8.
            d(r.FK_ManualEscolarAnoLetivo) = d.Try(r.FK_ManualEscolarAnoLetivo, 0) + CInt(If(r.TipoMov = "Entrada", r.Quant, If(r.TipoMov = "Saída", -r.Quant, 0)))
        Next
        For Each l As Models.ManuaisAlunos In GetManuaisAlunos()
            ' A student row with Devolucao at or before 1900-01-01 counts as still out and takes
            ' one copy off; one such row turns the 8 above into 7. An id with only student rows
            ' starts from 0 and can go negative.
            If l.Devolucao <= New DateTime(1900, 1, 1) Then d(l.FK_ManualEscolarAnoLetivo) = d.Try(l.FK_ManualEscolarAnoLetivo, 0) - 1
        Next
        Return d
    End Function

    ''' <summary>
    ''' Lista os registos de entrada ou saida de manuais
    ''' </summary>
    Public Function ListarRegEntradasSaidasMan() As List(Of Models.RegEntradaSaidaMan)
        ' Reads every register row, newest DataMovimento first. Absent values take the defaults
        ' given to Try: 0, an empty string, or the 1900-01-01 sentinel.
        Dim qry = DALSASE.DB.Select().From(DALSASE.RegistoManualEntradaSaida.Schema).OrderDesc(DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento)
        Dim dt As DataTable = qry.ExecuteDataSet().Tables(0)
        Dim Movimentos As New List(Of Models.RegEntradaSaidaMan)
        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Pk_RegistoManualEntradaSaida, 0)
            Dim FkManualEscolarAnoLetivo As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo, 0)
            ' 1900-01-01 is the default for a missing date, matching the sentinel that
            ' DevMovimentos uses.
            Dim dtMov As DateTime = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento, New DateTime(1900, 1, 1))
            Dim TypeMov As String = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.TipoMovimento, "")
            Dim qt As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Quantidade, 0)
            Dim regant As New Models.RegEntradaSaidaMan(Pk, dtMov, qt, TypeMov, FkManualEscolarAnoLetivo)
            Movimentos.Add(regant)
        Next

        Return Movimentos
    End Function

    ''' <summary>
    ''' Devolve os Registos das entradas e saidas de Manuais
    ''' Segundo um Manual concreto
    ''' </summary>
    ''' <param name="Manual"></param>
    ''' <returns></returns>
    Public Function ListarRegEntradasSaidasMan(Manual As Models.Manual) As List(Of Models.RegEntradaSaidaMan)
        ' Same read and defaults as the parameterless overload, filtered to the one
        ' ID_ManualEscolarAnoLetivo and still newest first.
        Dim qry = DALSASE.DB.Select().From(DALSASE.RegistoManualEntradaSaida.Schema).Where(DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(Manual.ID_ManualEscolarAnoLetivo).OrderDesc(DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento)
        Dim dt As DataTable = qry.ExecuteDataSet().Tables(0)
        Dim Movimentos As New List(Of Models.RegEntradaSaidaMan)
        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Pk_RegistoManualEntradaSaida, 0)
            Dim FkManualEscolarAnoLetivo As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo, 0)
            Dim dtMov As DateTime = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento, New DateTime(1900, 1, 1))
            Dim TypeMov As String = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.TipoMovimento, "")
            Dim qt As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Quantidade, 0)
            Dim regant As New Models.RegEntradaSaidaMan(Pk, dtMov, qt, TypeMov, FkManualEscolarAnoLetivo)
            Movimentos.Add(regant)
        Next

        Return Movimentos
    End Function


    ''' <summary>
    ''' Lista Registos de entrada e saida de manuais
    ''' Devolve lista ordenada descendente por data 
    ''' de registo
    ''' </summary>
    ''' <param name="LidsManuaisEcolarAnoLetivo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListarRegEntradasSaidasMan(LidsManuaisEcolarAnoLetivo As List(Of Integer)) As List(Of Models.RegEntradaSaidaMan)
        Dim Movimentos As New List(Of Models.RegEntradaSaidaMan)
        ' An empty id list returns at once, before any SQL is built, so BuildIN is not called with
        ' an empty list here.
        If LidsManuaisEcolarAnoLetivo.Count = 0 Then
            Return Movimentos
        End If
        Dim strSql As String = DALSASE.DB.Select().From(DALSASE.RegistoManualEntradaSaida.Schema).BuildSqlStatement()
        ' The IN filter and ordering are appended as text to the generated SELECT, then run
        ' against the SaseLight database through SQL.Q.
        strSql &= " Where " & DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo & " in " & Utils.BuildIN(LidsManuaisEcolarAnoLetivo, "")
        strSql &= " Order by " & DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento & " desc"
        Dim dt As DataTable = SQL.Q([Shared].BdItem.SaseLight, strSql)
        For Each dr As DataRow In dt.Rows
            Dim Pk As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Pk_RegistoManualEntradaSaida, 0)
            Dim FkManualEscolarAnoLetivo As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo, 0)
            Dim dtMov As DateTime = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.DataMovimento, New DateTime(1900, 1, 1))
            Dim TypeMov As String = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.TipoMovimento, "")
            Dim qt As Integer = dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Quantidade, 0)
            Dim regant As New Models.RegEntradaSaidaMan(Pk, dtMov, qt, TypeMov, FkManualEscolarAnoLetivo)
            Movimentos.Add(regant)
        Next
        Return Movimentos
    End Function


    ''' <summary>
    ''' Devolve uma lista dos estados dos Manuais criados
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEstados() As List(Of Models.EstadoManuais)
        Dim ldados As New List(Of Models.EstadoManuais)
        Dim dt As DataTable
        dt = DALSASE.DB.Select(DALSASE.EstadoManual.Columns.Pk_EstadoManual, DALSASE.EstadoManual.Columns.Descricao, DALSASE.EstadoManual.Columns.Activo).From(DALSASE.EstadoManual.Schema).ExecuteDataSet().Tables(0)
        ' UnNullify is applied to the table before reading. Defaults are Activo True, Descricao
        ' empty and key 0.
        dt.UnNullify()
        For Each dr As DataRow In dt.Rows
            ldados.Add(New Models.EstadoManuais(dr.Try(DALSASE.EstadoManual.Columns.Pk_EstadoManual, 0), dr.Try(DALSASE.EstadoManual.Columns.Descricao, ""), dr.Try(DALSASE.EstadoManual.Columns.Activo, True)))
        Next
        Return ldados
    End Function

    ''' <summary>
    ''' Verifica se o estado pode ser apagado
    ''' </summary>
    ''' <param name="idestado"></param>
    ''' <returns></returns>
    Public Function CheckPodeApagarEstadoManual(idestado As Integer) As Boolean
        ' Returns True only when no ManualEscolarAluno row points at the state through Fk_Estado;
        ' one such row is enough to block deletion.
        Dim dt As DataTable = DALSASE.DB.Select(DALSASE.ManualEscolarAluno.Columns.Pk_ManualEscolarAluno).From(DALSASE.ManualEscolarAluno.Schema).Where(DALSASE.ManualEscolarAluno.Columns.Fk_Estado).IsEqualTo(idestado).ExecuteDataSet().Tables(0)
        If dt.Rows.Count = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Deletes the EstadoManual row by key without checking whether it is in use;
    ''' CheckPodeApagarEstadoManual is the check for that.
    ''' </summary>
    Public Sub ApagaEstado(idestado As Integer)
        DALSASE.EstadoManual.Delete(idestado)
    End Sub
    ''' <summary>
    ''' Guarda uma lista de estados para os Manuais
    ''' </summary>
    ''' <param name="lestados"></param>
    Public Sub SaveEstados(lestados As List(Of Models.EstadoManuais))
        ' Each state is mapped onto an EstadoManual built from its IdEstado. The whole collection
        ' is written in a single BatchSave call, so an empty list gives an empty batch.
        Dim lResult As New DALSASE.EstadoManualCollection
        For Each em As Models.EstadoManuais In lestados
            Dim ln As New DALSASE.EstadoManual(em.IdEstado)
            ln.Descricao = em.Descricao
            ln.Activo = em.Activo
            lResult.Add(ln)
        Next
        lResult.BatchSave()

    End Sub

    ''' <summary>
    ''' Remove Ligações entre RegistoManualEntradaSaida e ManualEscolar
    ''' </summary>
    ''' <param name="Man"></param>
    ''' <returns></returns>
    Public Function RemomeLigacaoRegEntradaSaidaManual(Man As Models.Manual) As Boolean
        ' Deletes the manual's register rows themselves, one Delete per key, rather than clearing
        ' a link column. Any exception returns False; rows deleted before it stay deleted, as no
        ' transaction is opened here.
        Try

            Dim dt As DataTable = DALSASE.DB.Select(DALSASE.RegistoManualEntradaSaida.Columns.Pk_RegistoManualEntradaSaida).From(DALSASE.RegistoManualEntradaSaida.Schema).Where(DALSASE.RegistoManualEntradaSaida.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(Man.ID_ManualEscolarAnoLetivo).ExecuteDataSet().Tables(0)
            For Each dr As DataRow In dt.Rows
                DALSASE.RegistoManualEntradaSaida.Delete(dr.Try(DALSASE.RegistoManualEntradaSaida.Columns.Pk_RegistoManualEntradaSaida, 0))

            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dado um determinado manual procura outros manuais iguais
    ''' Para se puderem juntar
    ''' </summary>
    ''' <param name="PK_ManualEscolarAnoLetivo"></param>
    ''' <returns></returns>
    Public Function ProcuraManuaisIguais(PK_ManualEscolarAnoLetivo As Integer) As List(Of Models.Manual)
        Dim lresult As New List(Of Models.Manual)
        ' All manuals are loaded and filtered in memory. An id not found in that list gives an
        ' empty result.
        Dim lmanuais As List(Of Models.Manual) = GetManuaisEscolares(New List(Of Integer))
        'Dentro da lista de manuais procuro o manual por ID
        Dim manual As Models.Manual = lmanuais.Find(Function(f) f.ID_ManualEscolarAnoLetivo = PK_ManualEscolarAnoLetivo)
        If manual Is Nothing Then
            Return lresult
        End If

        ' A match is the same textbook (ISBN, reference year, subject, Profissional flag) at the same
        ' school, active, the manual itself included.
        lresult = lmanuais.FindAll(Function(f) f.Profissional = manual.Profissional And
                                       f.IDEscola = manual.IDEscola And
                                       f.ISBN = manual.ISBN And
                                       f.Fk_AnoEscolarRef = manual.Fk_AnoEscolarRef _
                              And f.Disciplina = manual.Disciplina And f.Ativo = True)

        Return lresult

    End Function

    ''' <summary>
    ''' The ids are IdentAluno primary keys read from the Identidade database, and the result maps
    ''' each student found to Nome. Ids with no row are simply absent, and an empty list returns
    ''' without a query.
    ''' </summary>
    Public Function GetDicNomeAlunosPorCandidaturas(lids As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim d As New Dictionary(Of Integer, String)
        If lids.Count = 0 Then
            Return d
        End If
        Dim strSql As String = DALIDENT.DB.Select(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, DALIDENT.IdentAluno.Columns.Nome).From(DALIDENT.IdentAluno.Schema).BuildSqlStatement
        If lids.Count > 0 Then
            strSql &= "WHERE " & DALIDENT.IdentAluno.Columns.Pk_IdentAluno & " IN " & Utils.BuildIN(lids, "")
        End If
        Dim ld As DataTable = SQL.Q([Shared].BdItem.Identidade, strSql)
        Dim dado As Models.DadosAluno
        For Each dr As DataRow In ld.Rows
            dado = New Models.DadosAluno
            dado.Nome = dr.Try(DALIDENT.IdentAluno.Columns.Nome, "")
            dado.Pk_Aluno = dr.Try(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, 0)
            d.Add(dado.Pk_Aluno, dado.Nome)
        Next
        Return d
    End Function
    ''' <summary>
    ''' Same lookup as GetDicNomeAlunosPorCandidaturas, but keeps the whole DadosAluno, with
    ''' NumeroProcesso read into NumeroProcessoInt (0 when absent).
    ''' </summary>
    Public Function GetDicDadosAlunosPorCandidaturas(lids As List(Of Integer)) As Dictionary(Of Integer, Models.DadosAluno)
        Dim d As New Dictionary(Of Integer, Models.DadosAluno)
        If lids.Count = 0 Then
            Return d
        End If
        Dim strSql As String = DALIDENT.DB.Select(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, DALIDENT.IdentAluno.Columns.Nome, DALIDENT.IdentAluno.Columns.NumeroProcesso).From(DALIDENT.IdentAluno.Schema).BuildSqlStatement
        If lids.Count > 0 Then
            strSql &= "WHERE " & DALIDENT.IdentAluno.Columns.Pk_IdentAluno & " IN " & Utils.BuildIN(lids, "")
        End If
        Dim ld As DataTable = SQL.Q([Shared].BdItem.Identidade, strSql)
        Dim dado As Models.DadosAluno
        For Each dr As DataRow In ld.Rows
            dado = New Models.DadosAluno
            dado.Nome = dr.Try(DALIDENT.IdentAluno.Columns.Nome, "")
            dado.Pk_Aluno = dr.Try(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, 0)
            dado.NumeroProcessoInt = dr.Try(DALIDENT.IdentAluno.Columns.NumeroProcesso, 0)
            d.Add(dado.Pk_Aluno, dado)
        Next
        Return d
    End Function
    ''' <summary>
    ''' Devolve Nome dos Alunos que recebera manuais com uma determinada lista de manuais
    ''' </summary>
    ''' <param name="LidsManualEscolarAnoLetivo"></param>
    ''' <returns></returns>
    Public Function GetAlunosComEstesManuais(LidsManualEscolarAnoLetivo As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim dNomes As New Dictionary(Of Integer, String)
        ' Joins ManualEscolarAluno to Candidatura on the Candidatura key, to find the students who
        ' received any of the given manuals.
        Dim strSql As String = DALSASE.DB.Select(DALSASE.Candidatura.Columns.Fk_Aluno, DALSASE.Candidatura.Columns.Fk_Turma, DALSASE.Candidatura.Columns.MatriculaInovarAlunos, DALSASE.Candidatura.Columns.MatriculaInovarProfissional) _
            .From(DALSASE.ManualEscolarAluno.Schema).InnerJoin(DALSASE.Candidatura.Pk_CandidaturaColumn, DALSASE.ManualEscolarAluno.Fk_CandidaturaColumn).BuildSqlStatement
        If LidsManualEscolarAnoLetivo.Count = 0 Then
            Return dNomes
        End If
        strSql &= " Where " & DALSASE.ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo & " in " & Utils.BuildIN(LidsManualEscolarAnoLetivo, "")
        Dim dt As DataTable = SQL.Q([Shared].BdItem.SaseLight, strSql)
        Dim ALunos As New List(Of Integer)
        Dim Aluno As Integer
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                Aluno = dr.Try(DALSASE.Candidatura.Columns.Fk_Aluno, 0)
                ' A student with several matching rows is added only once, so the name lookup
                ' receives distinct ids.
                If Not ALunos.Contains(Aluno) Then
                    ALunos.Add(Aluno)
                End If
            Next
        End If
        'Como podemos ter mais do que uma candidatura para o mesmo input, Ao chamar a proxima função temos de ter atençao que ela so aceita uma candidatura por aluno
        Return GetDicNomeAlunosPorCandidaturas(ALunos)
    End Function


End Class
End Namespace
