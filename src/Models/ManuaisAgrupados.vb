' Groups school manual records into InfoGrupo entries, one per ISBN and reference school year, and
' then narrows what each group shows through filters. ManuaisAgrupados sorts its input by
' AnoLetivo descending, and AgrupaManuaisISBN_Ano fills ListaAgrupada. Each InfoGrupo keeps its
' full record list as DefaultList and exposes a current view in ListaManuais. The filter methods
' rebuild that view from DefaultList, so filters never stack. The same InfoGrupo objects are
' changed in place, so each filter call also changes groups that an earlier call returned.
Namespace Models
Public Class InfoManuaisStock
    Public Property Data As Date
    Public Property Devolucao As Date
    Public Property QtEntrada As Double
    Public Property QtSaida As Double
    Public Property Stock As Double
    Public Property idaluno As Integer
    Public Property idmanual As Integer
    Public Property NomeAlunoOuDescricao As String
    Public Property idCandidatura As Integer

    Sub New()

    End Sub

    ''' <summary>
    ''' The parameter order differs from the property order: idmanual comes first, and the dates are
    ''' split by the three quantities.
    ''' </summary>
    Sub New(ByVal idmanual As Integer, ByVal idcanditatura As Integer, ByVal idaluno As Integer, ByVal nome As String, ByVal data As Date, ByVal entrada As Double, ByVal saida As Double, ByVal stock As Double, ByVal Devolucao As Date)
        Me.Data = data
        Me.QtEntrada = entrada
        Me.QtSaida = saida
        Me.Stock = stock
        Me.Devolucao = Devolucao
        Me.idmanual = idmanual
        Me.idCandidatura = idcanditatura
        Me.idaluno = idaluno
        Me.NomeAlunoOuDescricao = nome


    End Sub

    ''' <summary>
    ''' Copies each property one by one from s.
    ''' </summary>
    Sub New(ByVal s As InfoManuaisStock)
        Me.Data = s.Data
        Me.QtEntrada = s.QtEntrada
        Me.QtSaida = s.QtSaida
        Me.Stock = s.Stock
        Me.Devolucao = s.Devolucao
        Me.idmanual = s.idmanual
        Me.idCandidatura = s.idCandidatura
        Me.idaluno = s.idaluno
        Me.NomeAlunoOuDescricao = s.NomeAlunoOuDescricao
    End Sub

End Class

Public Class ManuaisAgrupados
    Private Manuais As List(Of Manual)
    Public Property ListaAgrupada As List(Of InfoGrupo)
    Sub New(ByVal Manuais As List(Of Manual))
        Me.Manuais = Manuais
        ' The sort is stable, so records of the same year keep their input order, and the most
        ' recent year comes first.
        Me.Manuais = Me.Manuais.OrderByDescending(Function(x) x.AnoLetivo).ToList
        ListaAgrupada = New List(Of InfoGrupo)
    End Sub
    Public Sub AgrupaManuaisISBN_Ano(ByVal AnoLetivo As Integer)
        Dim Dc As New Dictionary(Of String, String)
        ' The requested year goes first and the other years follow in descending order. The first
        ' record seen for a key becomes LinhaPrincipal. For example, with records in 2023 and 2022
        ' and AnoLetivo 2022, the 2022 record is the main line.
        Dim ListaAno As List(Of Manual) = Me.Manuais.FindAll(Function(x) x.AnoLetivo = AnoLetivo)
        Dim ListaAnoInferior As List(Of Manual) = Me.Manuais.FindAll(Function(x) x.AnoLetivo <> AnoLetivo)

        ListaAno.AddRange(ListaAnoInferior)
        For Each itm As Manual In ListaAno
            Dim Id As String = itm.ISBN & "#" & itm.Fk_AnoEscolarRef
            If Not Dc.ContainsKey(Id) Then
                Dc.Add(Id, Id)
                ' Ln takes every year's records for the key from the sorted Manuais, not from
                ' ListaAno.
                Dim Ln As List(Of Manual) = Me.Manuais.FindAll(Function(x) x.ISBN = itm.ISBN And x.Fk_AnoEscolarRef = itm.Fk_AnoEscolarRef)
                Dim IG As New InfoGrupo(itm, Ln)
                IG.AgrupaListaManuaisRespeitaAnoLetivo(AnoLetivo)
                ' Each call appends to ListaAgrupada and does not clear it first.
                Me.ListaAgrupada.Add(IG)
            End If
        Next
        Dc.Clear()
        Dc = Nothing

    End Sub
    ''' <summary>
    ''' Matching ignores case because both sides are upper-cased. An empty Titulo or Disciplina
    ''' matches every group.
    ''' </summary>
    Public Function Filtrar(ByVal Titulo As String, ByVal Disciplina As String, ByVal Ativos As Boolean) As List(Of InfoGrupo)
        Titulo = Titulo.ToUpper
        Disciplina = Disciplina.ToUpper
        Dim ListaTemp As New List(Of InfoGrupo)
        For Each itm As InfoGrupo In Me.ListaAgrupada
            If (itm.LinhaPrincipal.Titulo.ToUpper.Contains(Titulo) Or Titulo = "") And (itm.LinhaPrincipal.Disciplina.ToUpper.Contains(Disciplina) Or Disciplina = "") Then
                If Ativos Then
                    itm.ListaManuais = itm.GetDefaultList

                    If Not itm.TodosInativos Then
                        ListaTemp.Add(itm)

                    End If
                Else

                    itm.ListaManuais = itm.Inativos
                    If itm.TodosInativos And itm.ListaManuais.Count > 0 Then
                        ListaTemp.Add(itm)
                    End If
                End If
            End If
        Next
        Return ListaTemp

    End Function

    ''' <summary>
    ''' Disc must equal the whole discipline name, while Titulo only needs to be contained in the
    ''' title. "&lt;DISCIPLINA&gt;" or "" matches any discipline, Ano 0 matches any reference year,
    ''' and Escola -1 keeps all schools.
    ''' </summary>
    Public Function Filtrar(ByVal Disc As String, ByVal Ano As Integer, ByVal Escola As Integer, ByVal Titulo As String) As List(Of InfoGrupo)
        Dim ListaTemp As New List(Of InfoGrupo)
        Disc = Disc.ToUpper
        Titulo = Titulo.ToUpper

        For Each itm As InfoGrupo In Me.ListaAgrupada
            If ((itm.LinhaPrincipal.Disciplina.ToUpper = Disc Or Disc = "<DISCIPLINA>" Or Disc = "") And ((itm.LinhaPrincipal.Fk_AnoEscolarRef) = Ano Or Ano = 0)) And (itm.LinhaPrincipal.Titulo.ToUpper.Contains(Titulo) Or Titulo = "") Then
                If Escola <> -1 Then
                    itm.ListaManuais = itm.FiltrarEscolas(Escola)
                    If itm.ListaManuais.Count > 0 Then ListaTemp.Add(itm)
                Else
                    itm.ListaManuais = itm.GetDefaultList
                    If itm.ListaManuais.Count > 0 Then ListaTemp.Add(itm)
                End If
            End If
        Next
        Return ListaTemp
    End Function

    ''' <summary>
    ''' Removes records whose ID_ManualEscolarAnoLetivo is in the list. Groups left with no records
    ''' are dropped from the result but stay in ListaAgrupada.
    ''' </summary>
    Public Function ExcluirIds(ByVal LidsManualAnoLetivo As List(Of Integer)) As List(Of InfoGrupo)
        Dim ListaTemp As New List(Of InfoGrupo)

        For Each itm As InfoGrupo In Me.ListaAgrupada

            itm.ListaManuais = itm.ExcluirIds(LidsManualAnoLetivo)
            If itm.ListaManuais.Count > 0 Then ListaTemp.Add(itm)

        Next
        Return ListaTemp
    End Function

    ''' <summary>
    ''' Compares Fk_AnoEscolar, not the grouping key Fk_AnoEscolarRef, so a group is kept if any of
    ''' its records has that school year.
    ''' </summary>
    Public Function FiltarAnoEscolar(ByVal FkAno As Integer) As List(Of InfoGrupo)
        Dim ListaTemp As New List(Of InfoGrupo)

        For Each itm As InfoGrupo In Me.ListaAgrupada

            itm.ListaManuais = itm.FiltrarAnoEscolar(FkAno)
            If itm.ListaManuais.Count > 0 Then ListaTemp.Add(itm)

        Next
        Return ListaTemp

    End Function
    ''' <summary>
    ''' Passing Nothing leaves the stock values unchanged. Otherwise every item in Manuais is
    ''' updated through Dictionaries.Try, with 0 passed as the default.
    ''' </summary>
    Public Sub CalculaStock(ByVal DcIdsTotaisStock As Dictionary(Of Integer, Integer))
        If DcIdsTotaisStock Is Nothing Then Exit Sub

        For Each itm As Manual In Me.Manuais
            itm.Stock = InovarMais.Core.Extensions.Collections.Dictionaries.Try(DcIdsTotaisStock, itm.ID_ManualEscolarAnoLetivo, 0)
        Next

    End Sub


    ''' <summary>
    ''' LinhaPrincipal is the record that stands for the group, DefaultList holds all the group's
    ''' records, and ListaManuais is the view that the filters replace.
    ''' </summary>
    Public Class InfoGrupo
        Public Property LinhaPrincipal As Manual
        Public Property ListaManuais As List(Of Manual)
        Private ListaManuaisAtivos As List(Of Manual)
        Private ListaManuaisInativos As List(Of Manual)
        Private DefaultList As List(Of Manual)
        Public Property ListaManuaisAgrupada As List(Of Manual)


        Sub New(ByVal Man As Manual, ByVal Lista As List(Of Manual))
            Me.LinhaPrincipal = Man
            Me.ListaManuais = Lista
            ' DefaultList is taken before the Nothing substitution below. It is the same list
            ' object as the starting ListaManuais.
            Me.DefaultList = Me.ListaManuais
            If Me.ListaManuais Is Nothing Then Me.ListaManuais = New List(Of Manual)

            Me.ListaManuaisAgrupada = New List(Of Manual)
            If Me.ListaManuaisAtivos Is Nothing Then Me.ListaManuaisAtivos = New List(Of Manual)
            If Me.ListaManuaisInativos Is Nothing Then Me.ListaManuaisInativos = New List(Of Manual)
        End Sub
        ''' <summary>
        ''' Keeps one record for each combination of seven fields, the same way the outer grouping
        ''' keeps one per key. For example, if two records differ only in AnoLetivo and one of them
        ''' is in the requested year, only that one is added to ListaManuaisAgrupada.
        ''' </summary>
        Public Sub AgrupaListaManuaisRespeitaAnoLetivo(ByVal AnoLetivo As Integer)
            Dim ListaAno As List(Of Manual) = Me.ListaManuais.FindAll(Function(x) x.AnoLetivo = AnoLetivo)
            Dim ListaAnoInferior As List(Of Manual) = Me.ListaManuais.FindAll(Function(x) x.AnoLetivo <> AnoLetivo)

            ListaAno.AddRange(ListaAnoInferior)
            Dim Dc As New Dictionary(Of String, String)
            For Each itm As Manual In ListaAno

                Dim Id As String = itm.Fk_AnoEscolarRef & "#" & itm.ISBN & "#" & itm.Fk_AnoEscolar & "#" & itm.IDEscola & "#" & itm.Profissional & "#" & itm.Recorrente & "#" & itm.Preco
                If Not Dc.ContainsKey(Id) Then
                    Dc.Add(Id, Id)
                    Me.ListaManuaisAgrupada.Add(itm)
                End If
            Next
            Dc.Clear()
            Dc = Nothing
        End Sub

        ''' <summary>
        ''' Lists the distinct Fk_AnoEscolar values of the current view. The main line's
        ''' Fk_AnoEscolarRef is added if it is not already there.
        ''' </summary>
        Public Function GetListaIdsAnosInfo() As List(Of Integer)
            Dim Fk As Integer = Me.LinhaPrincipal.Fk_AnoEscolarRef
            Dim ListaAnos As List(Of Integer) = (From c In Me.ListaManuais Select c.Fk_AnoEscolar).Distinct.ToList
            If Not ListaAnos.Contains(Fk) Then ListaAnos.Add(Fk)
            Return ListaAnos

        End Function

        ''' <summary>
        ''' The DescAno version of the list above. It is used by TemAnosDiferentes and by the
        ''' tooltip text.
        ''' </summary>
        Public Function GetListaNomeAnosInfo() As List(Of String)
            Dim Fk As String = Me.LinhaPrincipal.DescAno
            Dim ListaAnos As List(Of String) = (From c In Me.ListaManuais Select c.DescAno).Distinct.ToList
            If Not ListaAnos.Contains(Fk) Then ListaAnos.Add(Fk)
            Return ListaAnos

        End Function


        Public Function TemAnosDiferentes() As Boolean
            ' Returns true when the current view, counted together with the main line's DescAno,
            ' covers more than one year name.
            Return GetListaNomeAnosInfo.Count > 1
        End Function

        Public Function ConvertInfoAnosParaInfoTooltip() As String
            ' Joins the names with a comma and no space, so two names A and B give "A,B".
            Dim Total As String = String.Join(",", Me.GetListaNomeAnosInfo)
            Return Total

        End Function
        Public Function GetTotalStock() As Integer
            ' Adds up only the current filtered view. GetTotalStockSemFiltragem uses the full
            ' DefaultList instead.
            Return Me.ListaManuais.Sum(Function(x) x.Stock)
        End Function

        Public Function GetTotalStockSemFiltragem() As Integer
            Return Me.DefaultList.Sum(Function(x) x.Stock)
        End Function

        ''' <summary>
        ''' Only records in the current view are updated, unlike the outer CalculaStock, which goes
        ''' over every manual.
        ''' </summary>
        Public Sub CalculaStock(ByVal DcIdsTotaisStock As Dictionary(Of Integer, Integer))
            If DcIdsTotaisStock Is Nothing Then Exit Sub

            For Each itm As Manual In Me.ListaManuais
                itm.Stock = InovarMais.Core.Extensions.Collections.Dictionaries.Try(DcIdsTotaisStock, itm.ID_ManualEscolarAnoLetivo, 0)
            Next

        End Sub

        Public Function TodosInativos() As Boolean
            Return Me.DefaultList.FindAll(Function(f) f.Ativo = False).Count = Me.DefaultList.Count

        End Function
        Public Function Inativos() As List(Of Manual)
            ' Besides returning the list, this also stores it in the private field.
            Me.ListaManuaisInativos = Me.DefaultList.FindAll(Function(f) f.Ativo = False)

            Return Me.ListaManuaisInativos
        End Function

        Public Function Ativos() As List(Of Manual)
            Me.ListaManuaisAtivos = Me.DefaultList.FindAll(Function(f) f.Ativo = True)

            Return Me.ListaManuaisAtivos
        End Function
        Public Function GetDefaultList() As List(Of Manual)
            Return Me.DefaultList
        End Function
        Public Function FiltrarEscolas(ByVal IdEscola As Integer) As List(Of Manual)
            ' Each of these filters starts from DefaultList, so the result ignores any earlier
            ' filter.
            Dim ListaRes As List(Of Manual) = Me.DefaultList.FindAll(Function(f) f.IDEscola = IdEscola)

            Return ListaRes
        End Function

        Public Function ExcluirIds(ByVal LidsManualAnoLetivo As List(Of Integer)) As List(Of Manual)
            Dim ListaRes As List(Of Manual) = Me.DefaultList.FindAll(Function(f) LidsManualAnoLetivo.Contains(f.ID_ManualEscolarAnoLetivo) = False)
            Return ListaRes
        End Function
        Public Function FiltrarAnoEscolar(ByVal FkAno As Integer) As List(Of Manual)
            Dim ListaRes As List(Of Manual) = Me.DefaultList.FindAll(Function(f) f.Fk_AnoEscolar = FkAno)
            Return ListaRes

        End Function
    End Class

End Class
End Namespace
