' Stand-in for SubSonic 2, the query builder the data layer is made with: it builds real SQL for
' PostgreSQL with the values as parameters typed by their column, and runs it through InovarMais.Core.SQL.
Imports Npgsql
Imports NpgsqlTypes

Namespace SubSonic

    Public Class TableSchema
        Public Class Table
            Public ReadOnly Property Name As String
            Public ReadOnly Property Columns As New List(Of TableColumn)
            Public Sub New(ByVal name As String)
                Me.Name = name
            End Sub
            Public Function GetColumn(ByVal name As String) As TableColumn
                Return Columns.Find(Function(c) String.Equals(c.ColumnName, name, StringComparison.OrdinalIgnoreCase))
            End Function
        End Class

        Public Class TableColumn
            Public ReadOnly Property Table As Table
            Public ReadOnly Property ColumnName As String
            Public ReadOnly Property DataType As Type
            Public Sub New(ByVal table As Table, ByVal name As String, ByVal type As Type)
                Me.Table = table
                ColumnName = name
                DataType = type
            End Sub
        End Class
    End Class

    ''' <summary>DB.Select(...) of every data layer.</summary>
    Public Class Query
        Public Shared Function [Select](ByVal ParamArray columns As String()) As SqlQuery
            Return New SqlQuery(columns)
        End Function
    End Class

    Public Class SqlQuery
        Private ReadOnly colunas As String()
        Private ReadOnly tabelas As New List(Of TableSchema.Table)
        Private origem As String = ""
        Private ReadOnly juncoes As New Text.StringBuilder
        Private ReadOnly condicoes As New List(Of String)
        Private ordem As String = ""
        Friend ReadOnly Parametros As New List(Of NpgsqlParameter)

        Public Sub New(ByVal columns As String())
            colunas = columns
        End Sub

        Public Function From(ByVal table As TableSchema.Table) As SqlQuery
            tabelas.Add(table)
            origem = table.Name
            Return Me
        End Function

        ''' <summary>Joins the table of the first column on equality with the second.</summary>
        Public Function InnerJoin(ByVal fromColumn As TableSchema.TableColumn, ByVal toColumn As TableSchema.TableColumn) As SqlQuery
            tabelas.Add(fromColumn.Table)
            juncoes.Append(" INNER JOIN " & fromColumn.Table.Name & " ON " & fromColumn.Table.Name & "." & fromColumn.ColumnName & " = " & toColumn.Table.Name & "." & toColumn.ColumnName)
            Return Me
        End Function

        Public Function Where(ByVal column As String) As Constraint
            Return New Constraint(Me, column)
        End Function

        Public Function [And](ByVal column As String) As Constraint
            Return New Constraint(Me, column)
        End Function

        Public Function OrderDesc(ByVal column As String) As SqlQuery
            ' A later OrderDesc call replaces the earlier ordering and takes a single column here,
            ' while in SubSonic 2 OrderDesc takes several columns and adds them to the query's
            ' orderings.
            ordem = " ORDER BY " & column & " DESC"
            Return Me
        End Function

        Friend Function Coluna(ByVal name As String) As TableSchema.TableColumn
            Return tabelas.Select(Function(t) t.GetColumn(name)).FirstOrDefault(Function(c) c IsNot Nothing)
        End Function

        Friend Sub AddCondition(ByVal text As String)
            condicoes.Add(text)
        End Sub

        Friend Function Parametro(ByVal column As String, ByVal value As Object) As String
            Dim col As TableSchema.TableColumn = Coluna(column)
            Dim p As New NpgsqlParameter("@p" & Parametros.Count, If(value, DBNull.Value))
            If col IsNot Nothing AndAlso value IsNot Nothing Then
                p.Value = Convert.ChangeType(value, col.DataType)
                p.NpgsqlDbType = TipoPostgres(col.DataType)
            End If
            Parametros.Add(p)
            Return p.ParameterName
        End Function

        Friend Shared Function TipoPostgres(ByVal tipo As Type) As NpgsqlDbType
            Select Case tipo
                Case GetType(Integer) : Return NpgsqlDbType.Integer
                Case GetType(Boolean) : Return NpgsqlDbType.Boolean
                Case GetType(Double) : Return NpgsqlDbType.Double
                Case GetType(Date) : Return NpgsqlDbType.Timestamp
                Case GetType(Byte()) : Return NpgsqlDbType.Bytea
                Case Else : Return NpgsqlDbType.Varchar
            End Select
        End Function

        ''' <summary>The statement without its conditions, ending in white space for a WHERE to follow.</summary>
        Public Function BuildSqlStatement() As String
            ' Unlike SubSonic 2, whose BuildSqlStatement returns the whole statement with its
            ' WHERE and ORDER BY, this stub returns only the SELECT, FROM and joins.
            Dim lista As String = If(colunas.Length = 0, "*", String.Join(", ", colunas))
            Return "SELECT " & lista & " FROM " & origem & juncoes.ToString & " "
        End Function

        Private Function Texto() As String
            Dim sql As String = BuildSqlStatement()
            If condicoes.Count > 0 Then sql &= "WHERE " & String.Join(" AND ", condicoes)
            Return sql & ordem
        End Function

        Public Function ExecuteDataSet() As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(InovarMais.Core.SQL.Q(Texto(), Parametros))
            Return ds
        End Function

        ''' <summary>Fills a record collection of the data layer with the rows found.</summary>
        Public Function ExecuteAsCollection(Of TList As {New, IList})() As TList
            Dim lista As New TList
            Dim tipo As Type = GetType(TList)
            While Not tipo.IsGenericType
                tipo = tipo.BaseType
            End While
            For Each r As DataRow In ExecuteDataSet().Tables(0).Rows
                Dim registo = CType(Activator.CreateInstance(tipo.GetGenericArguments()(0)), InovarDal.ActiveRecord)
                registo.Preenche(r)
                lista.Add(registo)
            Next
            Return lista
        End Function
    End Class

    Public Class Constraint
        Private ReadOnly query As SqlQuery
        Private ReadOnly column As String
        Public Sub New(ByVal query As SqlQuery, ByVal column As String)
            Me.query = query
            Me.column = column
        End Sub
        Public Function IsEqualTo(ByVal value As Object) As SqlQuery
            query.AddCondition(column & " = " & query.Parametro(column, value))
            Return query
        End Function
        Public Function IsNotEqualTo(ByVal value As Object) As SqlQuery
            query.AddCondition(column & " <> " & query.Parametro(column, value))
            Return query
        End Function
        Public Function [In](ByVal values As IEnumerable) As SqlQuery
            Dim nomes As New List(Of String)
            For Each v As Object In values
                nomes.Add(query.Parametro(column, v))
            Next
            query.AddCondition(column & " IN (" & If(nomes.Count = 0, "NULL", String.Join(", ", nomes)) & ")")
            Return query
        End Function
    End Class

End Namespace
