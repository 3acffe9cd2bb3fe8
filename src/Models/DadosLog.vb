Namespace Models
    ''' <summary>
    ''' The content of an audit log row: initial value, changes and an attached file.
    ''' </summary>
    Public Class DadosLog

        ''' <summary>
        ''' All four properties store whatever they are given, and any of them may be Nothing.
        ''' </summary>
        Public Property ValorInicial() As String
            Get
                Return m_ValorInicial
            End Get
            Set(ByVal value As String)
                m_ValorInicial = value
            End Set
        End Property
        Private m_ValorInicial As String

        Public Property Alteracoes() As String
            Get
                Return m_Alteracoes
            End Get
            Set(ByVal value As String)
                m_Alteracoes = value
            End Set
        End Property
        Private m_Alteracoes As String

        ''' <summary>
        ''' Nothing ties NomeFicheiro to Ficheiro, so a name can be set without bytes, or bytes
        ''' without a name.
        ''' </summary>
        Public Property NomeFicheiro() As String
            Get
                Return m_NomeFicheiro
            End Get
            Set(ByVal value As String)
                m_NomeFicheiro = value
            End Set
        End Property
        Private m_NomeFicheiro As String

        ''' <summary>
        ''' The array is kept by reference, so changes the caller makes to it after construction are
        ''' visible here.
        ''' </summary>
        Public Property Ficheiro() As Byte()
            Get
                Return m_Ficheiro
            End Get
            Set(ByVal value As Byte())
                m_Ficheiro = value
            End Set
        End Property
        Private m_Ficheiro As Byte()

        ''' <summary>
        ''' Arguments are taken in the order ValorInicial, Alteracoes, NomeFicheiro, Ficheiro.
        ''' </summary>
        Public Sub New(ByVal ValorInicial As String, ByVal Alteracoes As String, ByVal NomeFicheiro As String, ByVal Ficheiro As Byte())
            Me.ValorInicial = ValorInicial
            Me.Alteracoes = Alteracoes
            Me.NomeFicheiro = NomeFicheiro
            Me.Ficheiro = Ficheiro
        End Sub
    End Class
End Namespace
