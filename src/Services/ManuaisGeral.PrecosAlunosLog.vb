' Adds to the partial ManuaisGeral class a price lookup for textbook-year records, student lookups
' by candidatura or by textbook, and a property-only Helper class, and also defines ManuaisLog for
' writing audit entries. GetAlunosComEsteManual queries candidaturas linked to one textbook-year
' and hands the student ids to GetDicNomeAlunosPorCandidaturas. ManuaisLog is built once with the
' program, log data, years, IP and user. SaveLog then writes the entry to the SASE or the ALUNOS
' log store, chosen by that program.
Imports InovarMais.Core.Common
Imports InovarMais.Core.Extensions.Web.Pages.Forms
Imports InovarMais.Core.Extensions.Web.Pages
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Common.Helpers.DataValidation
Imports InovarMais.Core.Extensions.Filter
Imports InovarMais.Core.Common.Helpers.Conversion
Imports InovarDal
Imports InovarDal.DALIDENT
Imports InovarDal.DALSASE
Imports InovarMais.Core.Common.WebServices.SasDge.Components
Imports ServiceStack.Text
Imports InovarMais.Core.Common.Helpers.Files
Imports InovarMais.Core.Common.Helpers.Web
Imports ManuaisEscolares.InovarMais.Areas.ManuaisEscolares.Code.Components
Imports InovarMais.Core.Extensions.Data
Imports ManuaisEscolares.ManuaisEscolares.Utils
Imports ManuaisEscolares.Models


Namespace Services
Partial Public Class ManuaisGeral

    ''' <summary>
    ''' Maps each ManualEscolarAnoLetivo key found in lidsmanuais to its Preco, reading through the
    ''' join with ManualEscolar; ids that match no row get no entry.
    ''' </summary>
    Private Function GetPrecosLivros(lidsmanuais As Collections.Generic.List(Of Integer)) As IDictionary(Of Integer, Double)
        ' The DISTINCT prefix sits on the first column text, so SQL applies it to the whole select
        ' list and collapses repeated (key, price) pairs that the join produces.
        Dim colsScript = {"DISTINCT " & DALIDENT.ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo, DALIDENT.ManualEscolarAnoLetivo.Columns.Preco}

        Return DALIDENT.DB.Select(colsScript) _
                   .From(DALIDENT.ManualEscolar.Schema) _
                   .InnerJoin(DALIDENT.ManualEscolarAnoLetivo.Fk_ManualEscolarColumn, DALIDENT.ManualEscolar.Pk_ManualEscolarColumn) _
                   .Where(DALIDENT.ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo).In(lidsmanuais).ExecuteDataSet.Tables(0).ToDictionary(Of Integer, Double)(DALIDENT.ManualEscolarAnoLetivo.Columns.Pk_ManualEscolarAnoLetivo,
                                                                                                                                   DALIDENT.ManualEscolarAnoLetivo.Columns.Preco)

    End Function

    ''' <summary>
    ''' Two loads in sequence: the candidatura by its id, then the aluno named by its Fk_Aluno,
    ''' whose Nome is returned.
    ''' </summary>
    Public Function GetNomeAlunoCandidatura(IdCandidatura As Integer) As String
        Dim Candidatura As New DALSASE.Candidatura(IdCandidatura)
        Dim Aluno As New DALIDENT.IdentAluno(Candidatura.Fk_Aluno)
        Return Aluno.Nome
    End Function

    ''' <summary>
    ''' Collects Fk_Aluno from every candidatura that has a ManualEscolarAluno row for the given
    ''' textbook-year, and returns what GetDicNomeAlunosPorCandidaturas gives for that list.
    ''' </summary>
    Public Function GetAlunosComEsteManual(IdManualEscolarAnoLetivo As Integer) As Dictionary(Of Integer, String)


        ' No DISTINCT here, so a student with several matching rows contributes several rows.
        Dim dtAlunosManual As DataTable = DALSASE.DB.Select(Candidatura.Columns.Fk_Aluno, Candidatura.Columns.Fk_Turma, Candidatura.Columns.MatriculaInovarAlunos, Candidatura.Columns.MatriculaInovarProfissional) _
            .From(ManualEscolarAluno.Schema) _
            .InnerJoin(Candidatura.Pk_CandidaturaColumn, ManualEscolarAluno.Fk_CandidaturaColumn) _
            .Where(ManualEscolarAluno.Columns.Fk_ManualEscolarAnoLetivo).IsEqualTo(IdManualEscolarAnoLetivo).ExecuteDataSet.Tables(0)


        Dim List As List(Of Integer) = New List(Of Integer)
        Dim IdAluno As Integer
        Dim IdTurma As Integer
        Dim Profissional As Boolean
        ' With zero rows the list stays empty and is still passed on.
        If dtAlunosManual.Rows.Count > 0 Then


            For Each dr As DataRow In dtAlunosManual.Rows
                ' Try is given 0 as its fallback, and the value is added to the list as read, so
                ' the list can hold 0 or the same id more than once.
                IdAluno = dr.Try(Of Integer)(Candidatura.Columns.Fk_Aluno, 0)
                IdTurma = dr.Try(Of Integer)(Candidatura.Columns.Fk_Turma, 0)
                Profissional = dr.Try(Of Boolean)(Candidatura.Columns.MatriculaInovarProfissional, False)
                List.Add(IdAluno)

            Next

        End If

        Return GetDicNomeAlunosPorCandidaturas(List)

    End Function

    ''' <summary>
    ''' Property bag for one textbook row; PrecoReferencia is kept as text, not as a number.
    ''' </summary>
    Public Class Helper
        Public Property Pk_ManualEscolar As Integer
        Public Property Titulo As String
        Public Property Fk_AnoEscolar As Integer
        Public Property Editora As String
        Public Property Isbn As String
        Public Property Autores As String
        Public Property Codigo As String
        Public Property PrecoReferencia As String
        Public Property Disciplina As String
        Public Property Disponivel As Boolean
    End Class

End Class


''' <summary>
''' Holds one audit entry's context from construction; each SaveLog call writes it according to
''' Prog.
''' </summary>
Public Class ManuaisLog

    Dim Ip As String
    Dim User As String
    Dim Prog As TipoPrograma
    Dim MsgLog As DadosLog
    ''' <summary>
    ''' Serialized once in the constructor with ServiceStack's ToJson, so later changes to MsgLog do
    ''' not reach the ALUNOS description.
    ''' </summary>
    Dim MsgLogJSON As String
    Dim AnoEconomico As Integer
    Dim AnoLetivo As String
    ''' <summary>
    ''' Written as Fk_TabelaRegisto on SASE logs; the constructor without a table id leaves it 0.
    ''' </summary>
    Dim IdTabela As Integer

    Public Sub New(Programa As TipoPrograma, MsgLog As DadosLog, AnoEconomico As Integer, AnoLetivo As String, Ip As String, User As String)
        Me.Prog = Programa
        Me.Ip = Ip
        Me.User = User
        Me.MsgLog = MsgLog
        Me.MsgLogJSON = MsgLog.ToJson()
        Me.AnoEconomico = AnoEconomico
        Me.AnoLetivo = AnoLetivo
        Me.IdTabela = 0
    End Sub

    ''' <summary>
    ''' Same as the other constructor but records which table row the entry concerns.
    ''' </summary>
    Public Sub New(Programa As TipoPrograma, IdTabela As Integer, MsgLog As DadosLog, AnoEconomico As Integer, AnoLetivo As String, Ip As String, User As String)
        Me.Prog = Programa
        Me.Ip = Ip
        Me.User = User
        Me.MsgLog = MsgLog
        Me.MsgLogJSON = MsgLog.ToJson()
        Me.AnoEconomico = AnoEconomico
        Me.AnoLetivo = AnoLetivo
        Me.IdTabela = IdTabela
    End Sub

    Private Sub SaveLogSASE(DescricaoLog As String)
        Dim COD_Suc = ""
        Dim Sessao = ""
        Dim Log As New DALSASE.Log(0)
        Log.DescricaoLog = DescricaoLog
        Log.Fk_TabelaRegisto = IdTabela
        Log.ValorInicial = MsgLog.ValorInicial
        Log.Alteracoes = MsgLog.Alteracoes
        Log.AnoEconomcio = AnoEconomico
        Log.AnoLetivo = AnoLetivo
        Log.NomeFicheiro = MsgLog.NomeFicheiro
        Log.Ficheiro = MsgLog.Ficheiro
        Dim IpUser = Ip & " » " & User
        Log.Save(IpUser)
    End Sub

    ''' <summary>
    ''' Stores the description as Tipo and the full JSON of MsgLog as Descricao. Any exception from
    ''' building or saving is caught here and not passed to the caller.
    ''' </summary>
    Private Sub SaveLogAlunos(DescricaoLog As Object)
        Try
            Dim Log As New DALENSINOBASICO.Log
            Log.Ip = Ip
            Log.Tipo = CStr(DescricaoLog)
            Log.Descricao = Me.MsgLogJSON
            Log.Ficheiro = Me.MsgLog.Ficheiro
            Log.NomeFicheiro = Me.MsgLog.NomeFicheiro
            Log.Save(User)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A Prog other than SASE or ALUNOS writes nothing.
    ''' </summary>
    Public Sub SaveLog(DescricaoLog As String)
        If Me.Prog = TipoPrograma.SASE Then
            SaveLogSASE(DescricaoLog)
        ElseIf Me.Prog = TipoPrograma.ALUNOS Then
            SaveLogAlunos(DescricaoLog)
        End If
    End Sub

End Class

End Namespace
