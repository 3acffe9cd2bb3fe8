Namespace Models
    ''' <summary>
    ''' What a window of the module needs to know of the program, the user and the school year.
    ''' </summary>
    Public Class DadosInformativosJanela

        ''' <summary>
        ''' EditarManual passes Prog, IP, Username, TipoUtilizadorProgramaInovar and the three year
        ''' values from this object straight to the manual editor.
        ''' </summary>
        Public Property Prog() As Services.TipoPrograma
            Get
                Return m_Prog
            End Get
            Set(ByVal value As Services.TipoPrograma)
                m_Prog = value
            End Set
        End Property
        Private m_Prog As Services.TipoPrograma

        Public Property IP() As String
            Get
                Return m_IP
            End Get
            Set(ByVal value As String)
                m_IP = value
            End Set
        End Property
        Private m_IP As String

        Public Property Username() As String
            Get
                Return m_Username
            End Get
            Set(ByVal value As String)
                m_Username = value
            End Set
        End Property
        Private m_Username As String

        ''' <summary>
        ''' A plain flag stored as given and passed on unchanged.
        ''' </summary>
        Public Property TipoUtilizadorProgramaInovar() As Boolean
            Get
                Return m_TipoUtilizadorProgramaInovar
            End Get
            Set(ByVal value As Boolean)
                m_TipoUtilizadorProgramaInovar = value
            End Set
        End Property
        Private m_TipoUtilizadorProgramaInovar As Boolean

        ''' <summary>
        ''' AnoLetivo is the numeric year and AnoLetivoTexto its display form. Programa builds the
        ''' text from the same number with Utils.DaAnoLectivoTexto, so the two agree unless one is
        ''' later set alone.
        ''' </summary>
        Public Property AnoLetivo() As Integer
            Get
                Return m_AnoLetivo
            End Get
            Set(ByVal value As Integer)
                m_AnoLetivo = value
            End Set
        End Property
        Private m_AnoLetivo As Integer

        Public Property AnoLetivoTexto() As String
            Get
                Return m_AnoLetivoTexto
            End Get
            Set(ByVal value As String)
                m_AnoLetivoTexto = value
            End Set
        End Property
        Private m_AnoLetivoTexto As String

        Public Property AnoEconomico() As Integer
            Get
                Return m_AnoEconomico
            End Get
            Set(ByVal value As Integer)
                m_AnoEconomico = value
            End Set
        End Property
        Private m_AnoEconomico As Integer

        ''' <summary>
        ''' This can be Nothing, because Programa passes Nothing. Code that reads it should check
        ''' before iterating.
        ''' </summary>
        Public Property ListaIdsAnos() As List(Of Integer)
            Get
                Return m_ListaIdsAnos
            End Get
            Set(ByVal value As List(Of Integer))
                m_ListaIdsAnos = value
            End Set
        End Property
        Private m_ListaIdsAnos As List(Of Integer)

        ''' <summary>
        ''' Copies each argument into its property, with no defaults or validation. ListaIdsAnos
        ''' keeps the caller's list itself, so later changes to that list show here.
        ''' </summary>
        Public Sub New(ByVal Prog As Services.TipoPrograma, ByVal IP As String, ByVal Username As String, ByVal TipoUtilizadorProgramaInovar As Boolean, ByVal AnoLetivo As Integer, ByVal AnoLetivoTexto As String, ByVal AnoEconomico As Integer, ByVal ListaIdsAnos As List(Of Integer))
            Me.Prog = Prog
            Me.IP = IP
            Me.Username = Username
            Me.TipoUtilizadorProgramaInovar = TipoUtilizadorProgramaInovar
            Me.AnoLetivo = AnoLetivo
            Me.AnoLetivoTexto = AnoLetivoTexto
            Me.AnoEconomico = AnoEconomico
            Me.ListaIdsAnos = ListaIdsAnos
        End Sub
    End Class
End Namespace
