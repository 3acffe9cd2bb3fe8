' Stand-in for InovarDal and InovarProfissionalDAL, the maker's data layers (SubSonic 2 active
' records): each class is a table of the program's PostgreSQL database (src/BaseDados/schema.sql),
' its properties are the columns, and records are read, saved and deleted for real.
Imports Npgsql
Imports SubSonic

Namespace InovarDal

    ''' <summary>A row of a table; the public properties other than the key are its columns.</summary>
    Public MustInherit Class ActiveRecord
        Private original As New Dictionary(Of String, Object)
        Private mIsNew As Boolean = True

        Private Shared ReadOnly esquemas As New Dictionary(Of Type, TableSchema.Table)

        Protected Shared Function EsquemaDe(ByVal tipo As Type, Optional ByVal nome As String = Nothing) As TableSchema.Table
            SyncLock esquemas
                If Not esquemas.ContainsKey(tipo) Then
                    Dim t As New TableSchema.Table(If(nome, tipo.Name))
                    ' Columns come from the type's own writable properties by reflection, not from
                    ' a declared schema. A property whose name starts with Pk_ is moved to the
                    ' front, and column 0 is taken as the key.
                    For Each p In tipo.GetProperties().Where(Function(x) x.DeclaringType = tipo AndAlso x.CanWrite).OrderBy(Function(x) If(x.Name.StartsWith("Pk_"), 0, 1))
                        t.Columns.Add(New TableSchema.TableColumn(t, p.Name, p.PropertyType))
                    Next
                    esquemas(tipo) = t
                End If
                Return esquemas(tipo)
            End SyncLock
        End Function

        Public MustOverride ReadOnly Property Esquema As TableSchema.Table

        Private ReadOnly Property Chave As TableSchema.TableColumn
            Get
                Return Esquema.Columns(0)
            End Get
        End Property

        Private Function Valor(ByVal c As TableSchema.TableColumn) As Object
            Return Me.GetType().GetProperty(c.ColumnName).GetValue(Me)
        End Function

        Protected Sub CarregaPor(ByVal column As String, ByVal value As Object)
            Dim q As SqlQuery = Query.Select().From(Esquema).Where(column).IsEqualTo(value)
            Dim dt As DataTable = q.ExecuteDataSet().Tables(0)
            If dt.Rows.Count > 0 Then Preenche(dt.Rows(0))
        End Sub

        Friend Sub Preenche(ByVal r As DataRow)
            For Each c In Esquema.Columns
                Dim v As Object = If(r.Table.Columns.Contains(c.ColumnName) AndAlso Not r.IsNull(c.ColumnName), Convert.ChangeType(r(c.ColumnName), c.DataType), Nothing)
                If v IsNot Nothing Then Me.GetType().GetProperty(c.ColumnName).SetValue(Me, v)
            Next
            mIsNew = False
            original = Esquema.Columns.ToDictionary(Function(c) c.ColumnName, Function(c) Valor(c))
        End Sub

        Public ReadOnly Property IsNew As Boolean
            Get
                Return mIsNew
            End Get
        End Property

        Public ReadOnly Property IsDirty As Boolean
            Get
                Return mIsNew OrElse Esquema.Columns.Any(Function(c) Not Equals(Valor(c), original(c.ColumnName)))
            End Get
        End Property

        Public Sub Save()
            Save("")
        End Sub

        ''' <summary>Inserts a new record (taking its generated key) or updates a loaded one.</summary>
        Public Sub Save(ByVal userName As String)
            ' Only CreatedBy or ModifiedBy is stamped, and only when a user name is given.
            ' CreatedOn and ModifiedOn are never filled, unlike SubSonic 2, which sets those audit
            ' columns on save when the table has them.
            Dim quem = Me.GetType().GetProperty(If(mIsNew, "CreatedBy", "ModifiedBy"))
            If quem IsNot Nothing AndAlso userName <> "" Then quem.SetValue(Me, userName)
            Dim colunas = Esquema.Columns.Skip(1).ToList
            Dim ps As New List(Of NpgsqlParameter)
            For Each c In colunas
                ps.Add(New NpgsqlParameter("@" & c.ColumnName, SqlQuery.TipoPostgres(c.DataType)) With {.Value = If(Valor(c), DBNull.Value)})
            Next
            Dim sql As String
            If mIsNew Then
                sql = "INSERT INTO " & Esquema.Name & " (" & String.Join(", ", colunas.Select(Function(c) c.ColumnName)) & ") VALUES (" &
                      String.Join(", ", ps.Select(Function(p) p.ParameterName)) & ") RETURNING " & Chave.ColumnName
            Else
                ps.Add(New NpgsqlParameter("@chave", Valor(Chave)))
                sql = "UPDATE " & Esquema.Name & " SET " & String.Join(", ", colunas.Select(Function(c) c.ColumnName & " = @" & c.ColumnName)) &
                      " WHERE " & Chave.ColumnName & " = @chave RETURNING " & Chave.ColumnName
            End If
            Dim id As Object = InovarMais.Core.SQL.Escalar(sql, ps)
            Me.GetType().GetProperty(Chave.ColumnName).SetValue(Me, CInt(id))
            mIsNew = False
            original = Esquema.Columns.ToDictionary(Function(c) c.ColumnName, Function(c) Valor(c))
        End Sub

        Protected Shared Sub Apaga(ByVal tabela As TableSchema.Table, ByVal pk As Object)
            ' This is always a hard DELETE of the row, with the key converted to an integer.
            ' SubSonic 2 instead marks the row as deleted when the table has a Deleted or
            ' IsDeleted column.
            Dim ps As New List(Of NpgsqlParameter) From {New NpgsqlParameter("@chave", CInt(pk))}
            InovarMais.Core.SQL.Escalar("DELETE FROM " & tabela.Name & " WHERE " & tabela.Columns(0).ColumnName & " = @chave", ps)
        End Sub
    End Class

    ''' <summary>The SubSonic record of one table, with its schema, loading and delete.</summary>
    Public MustInherit Class ActiveRecord(Of T As {ActiveRecord(Of T), New})
        Inherits ActiveRecord

        Public Shared ReadOnly Property Schema As TableSchema.Table
            Get
                Return EsquemaDe(GetType(T), New T().NomeTabela)
            End Get
        End Property

        Public Overrides ReadOnly Property Esquema As TableSchema.Table
            Get
                Return Schema
            End Get
        End Property

        Protected Overridable ReadOnly Property NomeTabela As String
            Get
                Return GetType(T).Name
            End Get
        End Property

        Protected Shared Function Coluna(ByVal nome As String) As TableSchema.TableColumn
            Return Schema.GetColumn(nome)
        End Function

        Public Sub New()
        End Sub

        Public Sub New(ByVal pk As Object)
            ' Only keys convertible to an integer work here. Nothing or 0 loads nothing and leaves
            ' a new record, whereas SubSonic 2 accepts keys of other types.
            If pk IsNot Nothing AndAlso CInt(pk) <> 0 Then CarregaPor(Schema.Columns(0).ColumnName, pk)
        End Sub

        Public Sub New(ByVal column As String, ByVal value As Object)
            CarregaPor(column, value)
        End Sub

        Public Shared Sub Delete(ByVal pk As Object)
            Apaga(Schema, pk)
        End Sub
    End Class

    ''' <summary>A list of records that loads the whole table and saves its records together.</summary>
    Public Class ActiveList(Of T As {ActiveRecord(Of T), New})
        Inherits List(Of T)

        Public Function Load() As ActiveList(Of T)
            For Each r As DataRow In Query.Select().From(ActiveRecord(Of T).Schema).ExecuteDataSet().Tables(0).Rows
                Dim registo As New T
                registo.Preenche(r)
                Add(registo)
            Next
            Return Me
        End Function

        Public Function GetList() As List(Of T)
            Return Me
        End Function

        Public Sub BatchSave()
            ' Each dirty record is saved with its own command and without a transaction, so a
            ' failure part-way leaves the earlier records saved. SubSonic 2 runs a batch save in
            ' one transaction.
            For Each registo In Me
                If registo.IsDirty Then registo.Save()
            Next
        End Sub
    End Class

End Namespace

Namespace InovarDal.DALIDENT
    Public Class DB : Inherits Query : End Class

    Public Class ManualEscolar : Inherits ActiveRecord(Of ManualEscolar)
        Public Class Columns
            Public Const Pk_ManualEscolar = "Pk_ManualEscolar", Titulo = "Titulo", Editora = "Editora", Isbn = "Isbn", Autores = "Autores", Codigo = "Codigo",
                         PrecoReferencia = "PrecoReferencia", Disciplina = "Disciplina", Fk_AnoEscolarRefer = "Fk_AnoEscolarRefer", EstaDisponivel = "EstaDisponivel"
        End Class
        Public Property Pk_ManualEscolar As Integer
        Public Property Titulo As String
        Public Property Editora As String
        Public Property Isbn As String
        Public Property Autores As String
        Public Property Codigo As String
        Public Property PrecoReferencia As Double
        Public Property Disciplina As String
        Public Property Fk_AnoEscolarRefer As Integer
        Public Property EstaDisponivel As Boolean
        Public Shared ReadOnly Property Pk_ManualEscolarColumn As TableSchema.TableColumn = Coluna(Columns.Pk_ManualEscolar)
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class

    Public Class ManualEscolarAnoLetivo : Inherits ActiveRecord(Of ManualEscolarAnoLetivo)
        Public Class Columns
            Public Const Pk_ManualEscolarAnoLetivo = "Pk_ManualEscolarAnoLetivo", Fk_ManualEscolar = "Fk_ManualEscolar", AnoLectivo = "AnoLectivo",
                         Fk_EscolaAgrupamento = "Fk_EscolaAgrupamento", Fk_AnoEscolar = "Fk_AnoEscolar", Recorrente = "Recorrente", Profissional = "Profissional",
                         Preco = "Preco", UnidadesIniciais = "UnidadesIniciais", Ativo = "Ativo"
        End Class
        Public Property Pk_ManualEscolarAnoLetivo As Integer
        Public Property Fk_ManualEscolar As Integer
        Public Property AnoLectivo As Integer
        Public Property Fk_EscolaAgrupamento As Integer
        Public Property Fk_AnoEscolar As Integer
        Public Property Recorrente As Boolean
        Public Property Profissional As Boolean
        Public Property Preco As Double
        Public Property UnidadesIniciais As Double
        Public Property Ativo As Boolean
        Public Shared ReadOnly Property Fk_ManualEscolarColumn As TableSchema.TableColumn = Coluna(Columns.Fk_ManualEscolar)
        Public Shared ReadOnly Property Fk_AnoEscolarColumn As TableSchema.TableColumn = Coluna(Columns.Fk_AnoEscolar)
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class
    Public Class ManualEscolarAnoLetivoCollection : Inherits ActiveList(Of ManualEscolarAnoLetivo) : End Class

    Public Class NomeAnoEscolar : Inherits ActiveRecord(Of NomeAnoEscolar)
        Public Class Columns
            Public Const Pk_NomeAnoEscolar = "Pk_NomeAnoEscolar", Designacao = "Designacao", NomeAbreviadoParaTurma = "NomeAbreviadoParaTurma", Fk_NivelEnsino = "Fk_NivelEnsino"
        End Class
        Public Property Pk_NomeAnoEscolar As Integer
        Public Property Designacao As String
        Public Property NomeAbreviadoParaTurma As String
        Public Property Fk_NivelEnsino As Integer
        Public Shared ReadOnly Property Pk_NomeAnoEscolarColumn As TableSchema.TableColumn = Coluna(Columns.Pk_NomeAnoEscolar)
    End Class
    Public Class NomeAnoEscolarCollection : Inherits ActiveList(Of NomeAnoEscolar) : End Class

    Public Class EscolasAgrupamento : Inherits ActiveRecord(Of EscolasAgrupamento)
        Public Class Columns
            Public Const Pk_EscolaAgrupamento = "Pk_EscolaAgrupamento", Fk_Escola = "Fk_Escola", NomeEscola = "NomeEscola", Activa = "Activa"
        End Class
        Public Property Pk_EscolaAgrupamento As Integer
        Public Property Fk_Escola As Integer
        Public Property NomeEscola As String
        Public Property Activa As Boolean
    End Class

    Public Class EscolasAgrupamentoNivelEnsino : Inherits ActiveRecord(Of EscolasAgrupamentoNivelEnsino)
        Public Class Columns
            Public Const Fk_EscolaAgrupamento = "Fk_EscolaAgrupamento", Fk_NivelEnsino = "Fk_NivelEnsino"
        End Class
        Public Property Pk_EscolasAgrupamentoNivelEnsino As Integer
        Public Property Fk_EscolaAgrupamento As Integer
        Public Property Fk_NivelEnsino As Integer
    End Class
    Public Class EscolasAgrupamentoNivelEnsinoCollection : Inherits ActiveList(Of EscolasAgrupamentoNivelEnsino) : End Class

    Public Class IdentAluno : Inherits ActiveRecord(Of IdentAluno)
        Public Class Columns
            Public Const Pk_IdentAluno = "Pk_IdentAluno", Nome = "Nome", NumeroProcesso = "NumeroProcesso"
        End Class
        Public Property Pk_IdentAluno As Integer
        Public Property Nome As String
        Public Property NumeroProcesso As Integer
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class
End Namespace

Namespace InovarDal.DALSASE
    Public Class DB : Inherits Query : End Class

    Public Class Tables
        Public Const ManualEscolarAluno = "ManualEscolarAluno"
    End Class

    Public Class ManualEscolarAluno : Inherits ActiveRecord(Of ManualEscolarAluno)
        Public Class Columns
            Public Const Pk_ManualEscolarAluno = "Pk_ManualEscolarAluno", Fk_ManualEscolarAnoLetivo = "Fk_ManualEscolarAnoLetivo", Data = "Data", Turma = "Turma",
                         Fk_Estado = "Fk_Estado", Valor = "Valor", Subsidio = "Subsidio", Devolucao = "Devolucao", NRegisto = "NRegisto",
                         Fk_Candidatura = "Fk_Candidatura", Bolsa = "Bolsa"
        End Class
        Public Property Pk_ManualEscolarAluno As Integer
        Public Property Fk_ManualEscolarAnoLetivo As Integer
        Public Property Data As Date
        Public Property Turma As String
        Public Property Fk_Estado As Integer
        Public Property Valor As Double
        Public Property Subsidio As Boolean
        Public Property Devolucao As Date
        Public Property NRegisto As Integer
        Public Property Fk_Candidatura As Integer
        Public Property Bolsa As Boolean
        Public Shared ReadOnly Property Fk_CandidaturaColumn As TableSchema.TableColumn = Coluna(Columns.Fk_Candidatura)
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class

    Public Class Candidatura : Inherits ActiveRecord(Of Candidatura)
        Public Class Columns
            Public Const Pk_Candidatura = "Pk_Candidatura", AnoLectivo = "AnoLectivo", Fk_Aluno = "Fk_Aluno", Fk_Ano = "Fk_Ano", Fk_Escalao = "Fk_Escalao",
                         Fk_Escola = "Fk_Escola", Fk_Matricula = "Fk_Matricula", Fk_Turma = "Fk_Turma", MatriculaInovarAlunos = "MatriculaInovarAlunos",
                         MatriculaInovarProfissional = "MatriculaInovarProfissional", NomeTurma = "NomeTurma", Repetente = "Repetente",
                         SemLivros = "SemLivros"
        End Class
        Public Property Pk_Candidatura As Integer
        Public Property AnoLectivo As Integer
        Public Property Fk_Aluno As Integer
        Public Property Fk_Ano As Integer
        Public Property Fk_Escalao As Integer
        Public Property Fk_Escola As Integer
        Public Property Fk_Matricula As Integer
        Public Property Fk_Turma As Integer
        Public Property MatriculaInovarAlunos As Boolean
        Public Property MatriculaInovarProfissional As Boolean
        Public Property NomeTurma As String
        Public Property Repetente As Boolean
        Public Property SemLivros As Boolean
        Public Property EmprestimoLivros As Boolean
        Public Shared ReadOnly Property Pk_CandidaturaColumn As TableSchema.TableColumn = Coluna(Columns.Pk_Candidatura)
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class

    Public Class RegistoManualEntradaSaida : Inherits ActiveRecord(Of RegistoManualEntradaSaida)
        Public Class Columns
            Public Const Pk_RegistoManualEntradaSaida = "Pk_RegistoManualEntradaSaida", Fk_ManualEscolarAnoLetivo = "Fk_ManualEscolarAnoLetivo",
                         DataMovimento = "DataMovimento", TipoMovimento = "TipoMovimento", Quantidade = "Quantidade"
        End Class
        Public Property Pk_RegistoManualEntradaSaida As Integer
        Public Property Fk_ManualEscolarAnoLetivo As Integer
        Public Property DataMovimento As Date
        Public Property TipoMovimento As String
        Public Property Quantidade As Integer
    End Class

    Public Class EstadoManual : Inherits ActiveRecord(Of EstadoManual)
        Public Class Columns
            Public Const Pk_EstadoManual = "Pk_EstadoManual", Descricao = "Descricao", Activo = "Activo"
        End Class
        Public Property Pk_EstadoManual As Integer
        Public Property Descricao As String
        Public Property Activo As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
        Public Sub New(ByVal column As String, ByVal value As Object)
            MyBase.New(column, value)
        End Sub
    End Class
    Public Class EstadoManualCollection : Inherits ActiveList(Of EstadoManual) : End Class

    Public Class DistribuicaoManuaisPorEscalo : Inherits ActiveRecord(Of DistribuicaoManuaisPorEscalo)
        Public Class Columns
            Public Const Pk_DistribuicaoManuaisPorEscaloes = "Pk_DistribuicaoManuaisPorEscaloes", AnoLectivo = "AnoLectivo", Fk_Manual = "Fk_Manual",
                         EscalaoA = "EscalaoA", EscalaoB = "EscalaoB", EscalaoPOPHA = "EscalaoPOPHA", EscalaoPOPHB = "EscalaoPOPHB"
        End Class
        Public Property Pk_DistribuicaoManuaisPorEscaloes As Integer
        Public Property AnoLectivo As Integer
        Public Property Fk_Manual As Integer
        Public Property EscalaoA As Boolean
        Public Property EscalaoB As Boolean
        Public Property EscalaoPOPHA As Boolean
        Public Property EscalaoPOPHB As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class
    Public Class DistribuicaoManuaisPorEscaloCollection : Inherits ActiveList(Of DistribuicaoManuaisPorEscalo) : End Class

    Public Class Log : Inherits ActiveRecord(Of Log)
        Public Property Pk_Log As Integer
        Public Property DescricaoLog As String
        Public Property Fk_TabelaRegisto As Integer
        Public Property ValorInicial As String
        Public Property Alteracoes As String
        Public Property AnoEconomcio As Integer
        Public Property AnoLetivo As String
        Public Property NomeFicheiro As String
        Public Property Ficheiro As Byte()
        Public Property CreatedBy As String
        Public Sub New()
        End Sub
        Public Sub New(ByVal pk As Object)
            MyBase.New(pk)
        End Sub
    End Class
End Namespace

Namespace InovarDal.DALENSINOBASICO
    Public Class DB : Inherits Query : End Class

    Public Class Turma : Inherits ActiveRecord(Of Turma)
        Public Class Columns
            Public Const Pk_Turma = "Pk_Turma", Fk_Escola = "Fk_Escola"
        End Class
        Public Property Pk_Turma As Integer
        Public Property Fk_Escola As Integer
    End Class

    Public Class Log : Inherits ActiveRecord(Of Log)
        Public Property Pk_Log As Integer
        Public Property Ip As String
        Public Property Tipo As String
        Public Property Descricao As String
        Public Property Ficheiro As Byte()
        Public Property NomeFicheiro As String
        Public Property CreatedBy As String
        Protected Overrides ReadOnly Property NomeTabela As String
            Get
                Return "LogEnsinoBasico"
            End Get
        End Property
    End Class
End Namespace

Namespace InovarProfissionalDAL.DAL
    Public Class DB : Inherits SubSonic.Query : End Class

    Public Class Turma : Inherits InovarDal.ActiveRecord(Of Turma)
        Public Class Columns
            Public Const Pk_Turma = "Pk_Turma", Fk_EscolaAgrupamento = "Fk_EscolaAgrupamento"
        End Class
        Public Property Pk_Turma As Integer
        Public Property Fk_EscolaAgrupamento As Integer
        Protected Overrides ReadOnly Property NomeTabela As String
            Get
                Return "TurmaProfissional"
            End Get
        End Property
    End Class
End Namespace
