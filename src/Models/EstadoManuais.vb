Namespace Models
    ''' <summary>
    ''' A state a lent textbook can be in (e.g. Novo).
    ''' </summary>
    Public Class EstadoManuais

        ''' <summary>
        ''' The properties only store their values, with no checks.
        ''' </summary>
        Public Property IdEstado() As Integer
            Get
                Return m_IdEstado
            End Get
            Set(ByVal value As Integer)
                m_IdEstado = value
            End Set
        End Property
        Private m_IdEstado As Integer

        Public Property Descricao() As String
            Get
                Return m_Descricao
            End Get
            Set(ByVal value As String)
                m_Descricao = value
            End Set
        End Property
        Private m_Descricao As String

        ''' <summary>
        ''' Activo is kept as given; nothing in this class filters out inactive states.
        ''' </summary>
        Public Property Activo() As Boolean
            Get
                Return m_Activo
            End Get
            Set(ByVal value As Boolean)
                m_Activo = value
            End Set
        End Property
        Private m_Activo As Boolean

        ''' <summary>
        ''' Arguments are taken in the order IdEstado, Descricao, Activo.
        ''' </summary>
        Public Sub New(ByVal IdEstado As Integer, ByVal Descricao As String, ByVal Activo As Boolean)
            Me.IdEstado = IdEstado
            Me.Descricao = Descricao
            Me.Activo = Activo
        End Sub
    End Class
End Namespace
