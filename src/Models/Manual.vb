' Models a school manual and the stock movements of manuals. Manual is mostly a data carrier, but
' it also packs a school year and two flags, Profissional and Recorrente, into one integer code.
' AtualizaAnoTipoEnsinoPeloCodigoAno unpacks that code into Fk_AnoEscolar and the flags.
' DevCodigoIdAno packs them back into the code, and DefineNomeAno adds the matching suffixes to
' DescAno. MovimentosManuais loads student-manual records and movement records from
' Services.ManuaisGeral as soon as it is constructed. RegEntradaSaidaMan is a single entry or exit
' record; its constructors supply defaults and rewrite one spelling of the movement type.
Namespace Models
    Public Class Manual

        Public Property IDManual() As Integer
            Get
                Return m_IDManual
            End Get
            Set(ByVal value As Integer)
                m_IDManual = value
            End Set
        End Property
        Private m_IDManual As Integer

        Public Property Titulo() As String
            Get
                Return m_Titulo
            End Get
            Set(ByVal value As String)
                m_Titulo = value
            End Set
        End Property
        Private m_Titulo As String

        Public Property Editora() As String
            Get
                Return m_Editora
            End Get
            Set(ByVal value As String)
                m_Editora = value
            End Set
        End Property
        Private m_Editora As String

        Public Property ISBN() As String
            Get
                Return m_ISBN
            End Get
            Set(ByVal value As String)
                m_ISBN = value
            End Set
        End Property
        Private m_ISBN As String

        Public Property Autores() As String
            Get
                Return m_Autores
            End Get
            Set(ByVal value As String)
                m_Autores = value
            End Set
        End Property
        Private m_Autores As String

        Public Property Codigo() As String
            Get
                Return m_Codigo
            End Get
            Set(ByVal value As String)
                m_Codigo = value
            End Set
        End Property
        Private m_Codigo As String

        ''' <summary>
        ''' Preco, PrecoReferencia and PrecoStr are independent fields. The full constructor fills
        ''' Preco and PrecoReferencia from separate arguments and never sets PrecoStr.
        ''' </summary>
        Public Property Preco() As Double
            Get
                Return m_Preco
            End Get
            Set(ByVal value As Double)
                m_Preco = value
            End Set
        End Property
        Private m_Preco As Double

        Public Property Disciplina() As String
            Get
                Return m_disciplina
            End Get
            Set(ByVal value As String)
                m_disciplina = value
            End Set
        End Property
        Private m_disciplina As String

        ''' <summary>
        ''' Kept apart from Fk_AnoEscolar: the constructor fills each from its own argument, and the
        ''' year-code methods read and write only Fk_AnoEscolar.
        ''' </summary>
        Public Property Fk_AnoEscolarRef() As Integer
            Get
                Return m_Fk_AnoEscolarRef
            End Get
            Set(ByVal value As Integer)
                m_Fk_AnoEscolarRef = value
            End Set
        End Property
        Private m_Fk_AnoEscolarRef As Integer

        Public Property IDEscola() As Integer
            Get
                Return m_idescola
            End Get
            Set(ByVal value As Integer)
                m_idescola = value
            End Set
        End Property
        Private m_idescola As Integer

        ''' <summary>
        ''' No constructor sets DescAno. DefineNomeAno changes it in place and does nothing while it
        ''' is empty.
        ''' </summary>
        Public Property DescAno() As String
            Get
                Return m_DescAno
            End Get
            Set(ByVal value As String)
                m_DescAno = value
            End Set
        End Property
        Private m_DescAno As String

        Public Property UnidadesIniciais() As Double
            Get
                Return m_UnidadesIniciais
            End Get
            Set(ByVal value As Double)
                m_UnidadesIniciais = value
            End Set
        End Property
        Private m_UnidadesIniciais As Double


        Public Property Disponivel() As Boolean
            Get
                Return m_Disponivel
            End Get
            Set(ByVal value As Boolean)
                m_Disponivel = value
            End Set
        End Property
        Private m_Disponivel As Boolean

        Public Property PrecoStr() As String
            Get
                Return m_PrecoStr
            End Get
            Set(ByVal value As String)
                m_PrecoStr = value
            End Set
        End Property
        Private m_PrecoStr As String


        Public Property Recorrente() As Boolean
            Get
                Return m_Recorrente
            End Get
            Set(ByVal value As Boolean)
                m_Recorrente = value
            End Set
        End Property
        Private m_Recorrente As Boolean

        Public Property Profissional() As Boolean
            Get
                Return m_Profissional
            End Get
            Set(ByVal value As Boolean)
                m_Profissional = value
            End Set
        End Property
        Private m_Profissional As Boolean


        Public Property AnoLetivo() As Integer
            Get
                Return m_AnoLetivo
            End Get
            Set(ByVal value As Integer)
                m_AnoLetivo = value
            End Set
        End Property
        Private m_AnoLetivo As Integer


        ''' <summary>
        ''' Holds the same kind of key that ManuaisAlunos and RegEntradaSaidaMan store in their
        ''' FK_ManualEscolarAnoLetivo properties.
        ''' </summary>
        Public Property ID_ManualEscolarAnoLetivo() As Integer
            Get
                Return m_ID_ManualEscolarAnoLetivo
            End Get
            Set(ByVal value As Integer)
                m_ID_ManualEscolarAnoLetivo = value
            End Set
        End Property
        Private m_ID_ManualEscolarAnoLetivo As Integer

        Public Property PrecoReferencia() As Double
            Get
                Return m_PrecoReferencia
            End Get
            Set(ByVal value As Double)
                m_PrecoReferencia = value
            End Set
        End Property
        Private m_PrecoReferencia As Double

        ''' <summary>
        ''' Tem os Ids de ref para ter uma chave na tabela
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Fk_AnoEscolar() As Integer
            Get
                Return m_Fk_AnoEscolar
            End Get
            Set(ByVal value As Integer)
                m_Fk_AnoEscolar = value
            End Set
        End Property
        Private m_Fk_AnoEscolar As Integer

        ''' <summary>
        ''' No constructor sets Stock or TemCamposInvalidos, so they start at 0 and False.
        ''' </summary>
        Public Property Stock() As Integer
            Get
                Return m_Stock
            End Get
            Set(ByVal value As Integer)
                m_Stock = value
            End Set
        End Property
        Private m_Stock As Integer

        Public Property TemCamposInvalidos() As Boolean
            Get
                Return m_TemCamposInvalidos
            End Get
            Set(ByVal value As Boolean)
                m_TemCamposInvalidos = value
            End Set
        End Property
        Private m_TemCamposInvalidos As Boolean

        Public Property Ativo() As Boolean
            Get
                Return m_Ativo
            End Get
            Set(ByVal value As Boolean)
                m_Ativo = value
            End Set
        End Property
        Private m_Ativo As Boolean

        ''' <summary>
        ''' Leaves every property at its type default. Callers fill the object through the setters
        ''' afterwards.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Maps arguments to properties by name, with two exceptions: PrecoRef goes into
        ''' PrecoReferencia, and FK_anoEscolar goes into Fk_AnoEscolar, separate from
        ''' Fk_AnoEscolarRef. DescAno, PrecoStr, Stock and TemCamposInvalidos are left unset.
        ''' </summary>
        Public Sub New(ByVal idmanual As Integer, ByVal titulo As String, ByVal editora As String, ByVal isbn As String, ByVal autores As String, _
                       ByVal codigo As String, ByVal PrecoRef As Double, ByVal disciplina As String, ByVal Fk_AnoEscolarRef As Integer, _
                       ByVal idescola As Integer, ByVal anoLetivo As Integer, ByVal UnidadesIniciais As Double, ByVal Disponivel As Boolean, _
                       ByVal ID_ManualEscolarAnoLetivo As Integer, Profissional As Boolean, Recorrente As Boolean, FK_anoEscolar As Integer, Preco As Double, Ativo As Boolean)
            Me.IDManual = idmanual
            Me.Titulo = titulo
            Me.Editora = editora
            Me.ISBN = isbn
            Me.Autores = autores
            Me.Codigo = codigo
            Me.Preco = Preco
            Me.Disciplina = disciplina
            Me.Fk_AnoEscolar = FK_anoEscolar
            Me.IDEscola = idescola
            Me.UnidadesIniciais = UnidadesIniciais
            Me.Disponivel = Disponivel
            Me.Recorrente = False
            Me.Profissional = False
            Me.AnoLetivo = anoLetivo
            ' These lines overwrite the False values assigned just above, so both flags end up
            ' equal to the Recorrente and Profissional arguments.
            Me.Recorrente = Recorrente
            Me.Profissional = Profissional
            Me.ID_ManualEscolarAnoLetivo = ID_ManualEscolarAnoLetivo
            Me.Fk_AnoEscolarRef = Fk_AnoEscolarRef
            Me.PrecoReferencia = PrecoRef
            Me.Ativo = Ativo
        End Sub

        ''' <summary>
        ''' Retira Props Profissional Recorrente e Ano
        ''' </summary>
        ''' <param name="Id">Id Código do ano</param>
        ''' <remarks></remarks>
        Public Sub AtualizaAnoTipoEnsinoPeloCodigoAno(ByVal Id As Integer)
            ' Clearing both flags first means an ordinary code also removes any flags left over
            ' from an earlier call or from the constructor.
            Me.Profissional = False
            Me.Recorrente = False
            ' This is the default result for any code not listed below. For example, Id 10 leaves
            ' Fk_AnoEscolar = 10 with both flags False.
            Me.Fk_AnoEscolar = Id
            Select Case Id
                ' The six special codes each map to year 14, 15 or 16 plus exactly one flag. For
                ' example, 99015 gives Fk_AnoEscolar = 15 and Profissional = True.
                Case 99014
                    Me.Fk_AnoEscolar = 14
                    Me.Profissional = True
                Case 99015
                    Me.Fk_AnoEscolar = 15
                    Me.Profissional = True
                Case 99016
                    Me.Fk_AnoEscolar = 16
                    Me.Profissional = True
                ' For example, 99914 gives Fk_AnoEscolar = 14 and Recorrente = True, while
                ' Profissional stays False from the reset above.
                Case 99914
                    Me.Fk_AnoEscolar = 14
                    Me.Recorrente = True
                Case 99915
                    Me.Fk_AnoEscolar = 15
                    Me.Recorrente = True
                Case 99916
                    Me.Fk_AnoEscolar = 16
                    Me.Recorrente = True
            End Select
        End Sub

        ''' <summary>
        ''' Retorna codigo de Ano
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DevCodigoIdAno() As Integer
            ' Select Case True runs the first case whose condition is True, so the order of the
            ' cases decides the result when more than one matches. This reverses
            ' AtualizaAnoTipoEnsinoPeloCodigoAno: after that method is called with 99916, this
            ' returns 99916 again.
            Select Case True
                ' When neither flag is set, the plain year is returned, e.g. Fk_AnoEscolar = 10
                ' returns 10.
                Case Profissional = False And Recorrente = False
                    Return Me.Fk_AnoEscolar
                ' Profissional is tested before Recorrente. If both flags are True with year 15,
                ' the result is 99015.
                Case Me.Fk_AnoEscolar = 14 AndAlso Me.Profissional = True
                    Return 99014
                Case Me.Fk_AnoEscolar = 15 AndAlso Me.Profissional = True
                    Return 99015
                Case Me.Fk_AnoEscolar = 16 AndAlso Me.Profissional = True
                    Return 99016
                Case Me.Fk_AnoEscolar = 14 AndAlso Me.Recorrente = True
                    Return 99914
                Case Me.Fk_AnoEscolar = 15 AndAlso Me.Recorrente = True
                    Return 99915
                Case Me.Fk_AnoEscolar = 16 AndAlso Me.Recorrente = True
                    Return 99916
                ' This case is reached when a flag is set but the year is not 14, 15 or 16, e.g.
                ' Profissional = True with year 12. It returns 12, so the flag is not carried in
                ' the returned code.
                Case Else
                    Return Me.Fk_AnoEscolar
            End Select
        End Function

        ''' <summary>
        ''' Tendo descricao e Definindo Recorrente e Profissional define o nome do ano
        ''' </summary>
        ''' <param name="Prof">Props do Ano</param>
        ''' <param name="Rec">Props do Ano</param>
        ''' <remarks></remarks>
        Public Sub DefineNomeAno(ByVal Prof As Boolean, ByVal Rec As Boolean)
            ' In Visual Basic, comparing a string with "" using = is also True for Nothing, so an
            ' unset DescAno leaves the method without change.
            If DescAno = "" Then Exit Sub

            ' PROF is always appended before REC. For example, DescAno "7" with both flags True
            ' becomes "7-PROF-REC". Each call appends again, so a second call on the same object
            ' adds the suffixes a second time.
            If Prof = True Then DescAno = DescAno & "-" & "PROF"
            If Rec = True Then DescAno = DescAno & "-" & "REC"

        End Sub

    End Class


    ''' <summary>
    ''' Classe utilizada na chave (String) nas regras da entrada e saida de manuais 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MovimentosManuais

        ' Lista com os Registos 
        Dim ManuaisAl As List(Of ManuaisAlunos)
        ''' <summary>
        ''' Both lists are private and are filled only once, in the constructor.
        ''' </summary>
        Dim ListaRegMan As List(Of RegEntradaSaidaMan)

        Sub New()
            ' Creating this object makes two calls to ManuaisGeral. There is no exception handling
            ' here, so any exception those calls raise reaches the code that called New.
            Dim l As New Services.ManuaisGeral
            ManuaisAl = l.GetManuaisAlunos()
            ListaRegMan = l.ListarRegEntradasSaidasMan()
        End Sub
    End Class

    ''' <summary>
    ''' Registo de Manuais
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RegEntradaSaidaMan

        ''' <summary>
        ''' Pk Auto Incremento
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PK_RegistoManual() As Integer
            Get
                Return m_PK_RegistoManual
            End Get
            Set(ByVal value As Integer)
                m_PK_RegistoManual = value
            End Set
        End Property
        Private m_PK_RegistoManual As Integer

        ''' <summary>
        ''' Data
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Data() As Date
            Get
                Return m_Data
            End Get
            Set(ByVal value As Date)
                m_Data = value
            End Set
        End Property
        Private m_Data As Date

        ''' <summary>
        ''' Quantidade
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Quant() As Double
            Get
                Return m_Quant
            End Get
            Set(ByVal value As Double)
                m_Quant = value
            End Set
        End Property
        Private m_Quant As Double

        ''' <summary>
        ''' Tipo de Movimento Entrada Saida
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TipoMov() As String
            Get
                Return m_TipoMov
            End Get
            Set(ByVal value As String)
                m_TipoMov = value
            End Set
        End Property
        Private m_TipoMov As String

        ''' <summary>
        ''' Fk Manual a Ter key
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FK_ManualEscolarAnoLetivo() As Integer
            Get
                Return m_FK_ManualEscolarAnoLetivo
            End Get
            Set(ByVal value As Integer)
                m_FK_ManualEscolarAnoLetivo = value
            End Set
        End Property
        Private m_FK_ManualEscolarAnoLetivo As Integer

        ''' <summary>
        ''' Como defaul é para uma entrada de 1 manual
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Defaults describe an entry of one manual, timestamped at creation, with
            ' FK_ManualEscolarAnoLetivo = 0. PK_RegistoManual is not set, so it stays 0.
            Me.Data = Date.Now
            Me.FK_ManualEscolarAnoLetivo = 0
            Me.Quant = 1
            Me.TipoMov = "Entrada"
        End Sub

        ''' <summary>
        ''' Registo para saber a entrada e também a saida do manual da escola
        ''' </summary>
        ''' <param name="Data">Data de Movimento</param>
        ''' <param name="Quant">Quantidade 1</param>
        ''' <param name="TipoMov">Tipo de Movimento</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Data As Date, ByVal Quant As Double, ByVal TipoMov As String, ByVal Fk_ManualEscolarAnoLetivo As Integer)
            Me.Data = Data
            Me.Quant = Quant
            Me.TipoMov = TipoMov
            ' Only the exact unaccented text "Saida" is replaced with the accented "Saída".
            ' "Entrada" and any other value are stored exactly as passed.
            If TipoMov = "Saida" Then Me.TipoMov = "Saída"
            Me.FK_ManualEscolarAnoLetivo = Fk_ManualEscolarAnoLetivo
        End Sub

        ''' <summary>
        ''' Registo para saber a entrada e também a saida do manual da escola (Com Pk )
        ''' </summary>
        ''' <param name="Data">Data de Movimento</param>
        ''' <param name="Quant">Quantidade 1</param>
        ''' <param name="TipoMov">Tipo de Movimento</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Pk_RegistoManual As Integer, ByVal Data As Date, ByVal Quant As Double, ByVal TipoMov As String, ByVal Fk_ManualEscolarAnoLetivo As Integer)
            ' Same as the previous constructor, but it also sets the key. This is useful for
            ' records whose key is already known, such as ones loaded back from storage.
            Me.PK_RegistoManual = Pk_RegistoManual
            Me.Data = Data
            Me.Quant = Quant
            Me.TipoMov = TipoMov
            ' Applies the same rewrite of "Saida" to "Saída" as the constructor without the key,
            ' so both constructors store that movement type with the same spelling.
            If TipoMov = "Saida" Then Me.TipoMov = "Saída"
            Me.FK_ManualEscolarAnoLetivo = Fk_ManualEscolarAnoLetivo
        End Sub

    End Class


End Namespace
