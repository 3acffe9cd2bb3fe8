Namespace Models
    ''' <summary>
    ''' A student's key, name and process number.
    ''' </summary>
    Public Class DadosAluno

        ''' <summary>
        ''' Each property only reads and writes its backing field, with no checks. A new instance
        ''' has 0 for both integers and Nothing for Nome.
        ''' </summary>
        Public Property Pk_Aluno() As Integer
            Get
                Return m_Pk_Aluno
            End Get
            Set(ByVal value As Integer)
                m_Pk_Aluno = value
            End Set
        End Property
        Private m_Pk_Aluno As Integer

        Public Property Nome() As String
            Get
                Return m_Nome
            End Get
            Set(ByVal value As String)
                m_Nome = value
            End Set
        End Property
        Private m_Nome As String

        ''' <summary>
        ''' Being an Integer, the process number cannot keep leading zeros or non-digit characters.
        ''' </summary>
        Public Property NumeroProcessoInt() As Integer
            Get
                Return m_NumeroProcessoInt
            End Get
            Set(ByVal value As Integer)
                m_NumeroProcessoInt = value
            End Set
        End Property
        Private m_NumeroProcessoInt As Integer
    End Class
End Namespace
