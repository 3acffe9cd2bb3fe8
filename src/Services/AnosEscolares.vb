Namespace Services

    ''' <summary>
    ''' Year lists and id/name maps are loaded fresh from NomeAnoEscolar on every call; nothing is
    ''' cached between calls.
    ''' </summary>
    Public Class AnosEscolares
        ''' <summary>
        ''' Função que devolve a listagem de todos os anos escolares existentes em DALIDENT.NomeAnoEscolar
        ''' excepto "Ano Escolar de Transição, amas e creches" e "Pública de leitura"
        ''' exceptua Acores: 46-Creche a Idade Pre-Escolar e 63-Pré Escolar nas instituições particulares
        ''' </summary>
        ''' <param name="acores"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DaListaAnosEscolares(acores As Boolean) As List(Of InovarDal.DALIDENT.NomeAnoEscolar)
            Dim anosEsc As List(Of InovarDal.DALIDENT.NomeAnoEscolar) = (New InovarDal.DALIDENT.NomeAnoEscolarCollection()).Load().GetList()
            Dim dicColExc As New Dictionary(Of Boolean, List(Of Integer))
            ' Outside the Azores, ids from ForXtoY(24, 38) plus id 17 are removed.
            dicColExc(False) = Utils.ForXtoY(24, 38).Concat({17}).ToList
            ' The Azores set is separate, not a superset: ForXtoY(18, 23) and ForXtoY(42, 45).
            ' Both keys are always filled, so the lookup by acores never throws.
            dicColExc(True) = Utils.ForXtoY(18, 23).Concat(Utils.ForXtoY(42, 45)).ToList
            ' Filters the loaded list in place; the returned list is that same instance.
            anosEsc.RemoveAll(Function(x) dicColExc(acores).Contains(x.Pk_NomeAnoEscolar))

            Return anosEsc
        End Function

        ''' <summary>
        ''' Devolve um Dicionário de anos escolares com a chave=pk e Value=nome
        ''' Filtra pelos anos escolares da lista de inclusão
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DaDicionarioAnosEscolares() As Dictionary(Of Integer, String)
            Dim anosEsc As List(Of InovarDal.DALIDENT.NomeAnoEscolar) = (New InovarDal.DALIDENT.NomeAnoEscolarCollection()).Load().GetList()

            ' Inclusion list: any id not listed here is dropped, so new rows in the table stay
            ' hidden until their id is added.
            Dim colIncluir As List(Of Integer) = { _
                                                    1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16,
                                                    18, 19, 20, 21, 22, 23
                                                   }.ToList()
            colIncluir.AddRange({42, 43, 44, 45, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60, 61, 62})

            anosEsc.RemoveAll(Function(x) Not colIncluir.Contains(x.Pk_NomeAnoEscolar))

            Dim nomeAno As String
            Dim dicretorno As New Dictionary(Of Integer, String)
            For Each anoEsc As InovarDal.DALIDENT.NomeAnoEscolar In anosEsc
                nomeAno = anoEsc.NomeAbreviadoParaTurma
                ' Teaching levels up to 5 show Designacao; higher levels show the short class
                ' name.
                If anoEsc.Fk_NivelEnsino <= 5 Then nomeAno = anoEsc.Designacao
                ' The first row for a given key wins; later rows with the same key are skipped
                ' instead of making Add throw.
                If Not dicretorno.ContainsKey(anoEsc.Pk_NomeAnoEscolar) Then dicretorno.Add(anoEsc.Pk_NomeAnoEscolar, nomeAno)
            Next

            Return dicretorno
        End Function

        ''' <summary>
        ''' Devolve um Dicionário de anos escolares com a chave=nome e Value=pk
        ''' Chama a funçao DaListaAnosEscolares
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DaDicionarioAnosEscolaresIds() As Dictionary(Of String, Integer)
            Dim dicretorno As New Dictionary(Of String, Integer)

            ' Uses the non-Azores exclusion list, not the inclusion list above, so this map and
            ' DaDicionarioAnosEscolares can cover different years.
            Dim anosEsc As List(Of InovarDal.DALIDENT.NomeAnoEscolar) = DaListaAnosEscolares(False)
            Dim nomeAno As String
            For Each anoEsc As InovarDal.DALIDENT.NomeAnoEscolar In anosEsc
                nomeAno = anoEsc.NomeAbreviadoParaTurma
                If anoEsc.Fk_NivelEnsino <= 5 Then nomeAno = anoEsc.Designacao
                ' Two years can share a display name; only the first one's id is kept.
                If Not dicretorno.ContainsKey(nomeAno) Then dicretorno.Add(nomeAno, anoEsc.Pk_NomeAnoEscolar)
            Next

            Return dicretorno
        End Function
    End Class
End Namespace
