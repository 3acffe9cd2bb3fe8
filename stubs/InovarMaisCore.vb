' Stand-in for InovarMais.Core, the maker's core library: SQL on the program's database (every
' BdItem is the one PostgreSQL database named by the connection string "ManuaisEscolares" of the
' program's settings), and the DataRow, DataTable, Dictionary, array and Enum extensions the files call.
Imports System.Runtime.CompilerServices
Imports Npgsql

Namespace InovarMais.Core

    Public Class SQL
        ''' <summary>Read once, before a request's HttpContext would send settings to web.config.</summary>
        Public Shared ReadOnly Property Ligacao As String = Configuration.ConfigurationManager.ConnectionStrings("ManuaisEscolares").ConnectionString

        Public Shared Function Q(ByVal bd As [Shared].BdItem, ByVal sql As String) As DataTable
            Return Q(sql, New List(Of NpgsqlParameter))
        End Function

        Public Shared Sub X(ByVal bd As [Shared].BdItem, ByVal sql As String)
            Escalar(sql, New List(Of NpgsqlParameter))
        End Sub

        Friend Shared Function Q(ByVal sql As String, ByVal parametros As IEnumerable(Of NpgsqlParameter)) As DataTable
            Using c As New NpgsqlConnection(Ligacao), cmd As New NpgsqlCommand(sql, c)
                cmd.Parameters.AddRange(parametros.ToArray)
                Dim dt As New DataTable
                Using a As New NpgsqlDataAdapter(cmd)
                    a.Fill(dt)
                End Using
                cmd.Parameters.Clear()
                Return dt
            End Using
        End Function

        Friend Shared Function Escalar(ByVal sql As String, ByVal parametros As IEnumerable(Of NpgsqlParameter)) As Object
            Using c As New NpgsqlConnection(Ligacao), cmd As New NpgsqlCommand(sql, c)
                cmd.Parameters.AddRange(parametros.ToArray)
                c.Open()
                Dim r As Object = cmd.ExecuteScalar()
                cmd.Parameters.Clear()
                Return r
            End Using
        End Function
    End Class

End Namespace

Namespace InovarMais.Core.Shared
    ''' <summary>The host's databases; here all of them are the one database of the settings.</summary>
    Public Enum BdItem
        InovarIdent
        IDENT
        IdentServicos
        Identificacao
        Identidade
        SASE
        SaseLight
        Ensino_Secundario
    End Enum
End Namespace

Namespace InovarMais.Core.Extensions.Data

    Public Module DataRows
        <Extension()>
        Public Function [Try](ByVal row As DataRow, ByVal column As String) As Object
            If Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return Nothing
            Return row(column)
        End Function

        <Extension()>
        Public Function [Try](Of T)(ByVal row As DataRow, ByVal column As String) As T
            Return [Try](Of T)(row, column, Nothing)
        End Function

        ''' <summary>The column's value as T, or the default when it is missing, null or not convertible.</summary>
        <Extension()>
        Public Function [Try](Of T)(ByVal row As DataRow, ByVal column As String, ByVal [default] As T) As T
            Dim v As Object = [Try](row, column)
            If v Is Nothing Then Return [default]
            Try
                If GetType(T) = GetType(Object) Then Return CType(v, T)
                Return CType(Convert.ChangeType(v, GetType(T)), T)
            Catch ex As Exception
                Return [default]
            End Try
        End Function

        ''' <summary>The distinct whole numbers of one column of these rows.</summary>
        <Extension()>
        Public Function Distinct(ByVal rows As DataRow(), ByVal column As String) As IEnumerable(Of Integer)
            Return rows.Select(Function(r) [Try](r, column, 0)).Distinct().ToList
        End Function
    End Module

    Public Module DataTables
        ''' <summary>Replaces every null with its column's empty value: "", 0, False or 1900-01-01.</summary>
        <Extension()>
        Public Sub UnNullify(ByVal table As DataTable)
            For Each r As DataRow In table.Rows
                For Each c As DataColumn In table.Columns
                    If Not r.IsNull(c) Then Continue For
                    c.ReadOnly = False
                    If c.DataType = GetType(String) Then
                        r(c) = ""
                    ElseIf c.DataType = GetType(Boolean) Then
                        r(c) = False
                    ElseIf c.DataType = GetType(Date) Then
                        r(c) = New Date(1900, 1, 1)
                    ElseIf c.DataType.IsPrimitive OrElse c.DataType = GetType(Decimal) Then
                        r(c) = Convert.ChangeType(0, c.DataType)
                    End If
                Next
            Next
        End Sub

        <Extension()>
        Public Function Distinct(Of T)(ByVal table As DataTable, ByVal column As String) As IEnumerable(Of T)
            Return table.Rows.Cast(Of DataRow).Select(Function(r) DataRows.Try(Of T)(r, column)).Distinct().ToList
        End Function

        ''' <summary>Key column to value column; a repeated key keeps its first value.</summary>
        <Extension()>
        Public Function ToDictionary(Of TKey, TValue)(ByVal table As DataTable, ByVal keyColumn As String, ByVal valueColumn As String) As Dictionary(Of TKey, TValue)
            Dim d As New Dictionary(Of TKey, TValue)
            For Each r As DataRow In table.Rows
                Dim k As TKey = DataRows.Try(Of TKey)(r, keyColumn)
                If Not d.ContainsKey(k) Then d.Add(k, DataRows.Try(Of TValue)(r, valueColumn))
            Next
            Return d
        End Function
    End Module

End Namespace

Namespace InovarMais.Core.Extensions.Collections
    Public Module Dictionaries
        <Extension()>
        Public Function [Try](Of TKey, TValue)(ByVal d As IDictionary(Of TKey, TValue), ByVal key As TKey, ByVal [default] As TValue) As TValue
            Dim v As TValue = Nothing
            If d IsNot Nothing AndAlso d.TryGetValue(key, v) Then Return v
            Return [default]
        End Function
    End Module
End Namespace

Namespace InovarMais.Core.Extensions
    Public Module Values
        <Extension()>
        Public Function IsIn(Of T)(ByVal value As T, ByVal ParamArray list As T()) As Boolean
            Return list.Contains(value)
        End Function

        ''' <summary>The text of the enum value's Description attribute, or its name.</summary>
        <Extension()>
        Public Function GetDescription(ByVal value As [Enum]) As String
            Dim campo = value.GetType().GetField(value.ToString())
            Dim d = CType(Attribute.GetCustomAttribute(campo, GetType(ComponentModel.DescriptionAttribute)), ComponentModel.DescriptionAttribute)
            Return If(d Is Nothing, value.ToString(), d.Description)
        End Function
    End Module
End Namespace
