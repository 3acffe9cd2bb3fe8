' Reads EscolasAgrupamento data through SubSonic queries on the DALIDENT tables and reshapes it
' into lists and dictionaries keyed by Pk_EscolaAgrupamento or Fk_EscolaAgrupamento. One method
' groups teaching levels per grouping key. One lists the grouping keys of a school, optionally
' keeping only active rows. One maps every grouping key to its school name. The methods share no
' state, and each builds and runs its own query, so they can be called in any order.
Imports InovarMais.Core.Extensions.Data

Namespace Services
    Public Class Escolas
        ''' <summary>
        ''' Devolve as escolas com os respectivos niveis de Ensino
        ''' </summary>
        ''' <param k="pksEscAgrp">Chaves das escolas desejadas</param>
        ''' <returns>Dicionário KeyValue </returns>
        ''' <remarks></remarks>
        Public Function DaListaNiveisEnsinoEscolasAgrupamento(pksEscAgrp As List(Of Integer)) As Dictionary(Of Integer, List(Of Integer))
            Dim dic As New Dictionary(Of Integer, List(Of Integer))

            ' A single query with an IN filter fetches the level rows for all requested keys at
            ' once, and a requested key with no rows gets no dictionary entry.
            Dim rows As InovarDal.DALIDENT.EscolasAgrupamentoNivelEnsinoCollection = InovarDal.DALIDENT.DB.Select _
                .From(InovarDal.DALIDENT.EscolasAgrupamentoNivelEnsino.Schema) _
                .Where(InovarDal.DALIDENT.EscolasAgrupamentoNivelEnsino.Columns.Fk_EscolaAgrupamento).In(pksEscAgrp).ExecuteAsCollection(Of InovarDal.DALIDENT.EscolasAgrupamentoNivelEnsinoCollection)()
            For Each ealt As InovarDal.DALIDENT.EscolasAgrupamentoNivelEnsino In rows
                ' Groups rows by Fk_EscolaAgrupamento: the first row for a key creates its list
                ' and later rows append to it. For example, rows (7,1) and (7,3) yield 7 -> [1,3],
                ' and duplicate levels are kept.
                If dic.ContainsKey(ealt.Fk_EscolaAgrupamento) Then
                    dic(ealt.Fk_EscolaAgrupamento).Add(ealt.Fk_NivelEnsino)
                Else
                    dic(ealt.Fk_EscolaAgrupamento) = ({ealt.Fk_NivelEnsino}).ToList
                End If
            Next

            Return dic
        End Function

        ''' <summary>
        ''' Devolve as chaves das escolas de um agrupamento
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DaListaIdsEscolaAgrupamento(pkEscola As Integer, soactivo As Boolean) As List(Of Integer)
            Dim particulares As New List(Of Integer)

            Dim q As SubSonic.SqlQuery = _
                InovarDal.DALIDENT.DB.Select _
                .From(InovarDal.DALIDENT.EscolasAgrupamento.Schema) _
                .Where(InovarDal.DALIDENT.EscolasAgrupamento.Columns.Fk_Escola).IsEqualTo(pkEscola)
            ' The active filter keeps rows whose Activa is not 0, so any non-zero value counts as
            ' active.
            If soactivo Then q.And(InovarDal.DALIDENT.EscolasAgrupamento.Columns.Activa).IsNotEqualTo(0)
            Dim rows As System.Data.DataTable = q.ExecuteDataSet.Tables(0)

            For Each row As System.Data.DataRow In rows.Rows
                ' Each returned row adds one entry in query order, with 0 passed as the fallback
                ' value to Try.
                particulares.Add(row.Try(InovarDal.DALIDENT.EscolasAgrupamento.Columns.Pk_EscolaAgrupamento, 0))
            Next

            Return particulares
        End Function

        ''' <summary>
        ''' Devolve um Dicionário id, nome das escolas de agrupamento
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DaDicIdNomeEscolaAgrupamento() As Dictionary(Of Integer, String)
            ' DISTINCT is prefixed to the first column name so the select drops repeated key and
            ' name pairs before ToDictionary builds the result.
            Dim cols = New String() {"DISTINCT " & InovarDal.DALIDENT.EscolasAgrupamento.Columns.Pk_EscolaAgrupamento,
                                     InovarDal.DALIDENT.EscolasAgrupamento.Columns.NomeEscola}
            Return (InovarDal.DALIDENT.DB.Select(cols).From(InovarDal.DALIDENT.EscolasAgrupamento.Schema).ExecuteDataSet.Tables(0)) _
                                            .ToDictionary(Of Integer, String)(InovarDal.DALIDENT.EscolasAgrupamento.Columns.Pk_EscolaAgrupamento,
                                                                              InovarDal.DALIDENT.EscolasAgrupamento.Columns.NomeEscola)
        End Function

    End Class
End Namespace
