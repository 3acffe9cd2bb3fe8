Namespace Models
    ''' <summary>
    ''' Which support tiers a textbook is given to in a school year.
    ''' </summary>
    Public Class DistribuicaoManualEscaloes

        ''' <summary>
        ''' GravaRegistosDistribuicaoManuaisPorEscalao opens the stored record by this id before
        ''' writing, so this id decides which record is saved over.
        ''' </summary>
        Public Property ID_LigacaoManualEscaloes() As Integer
            Get
                Return m_ID_LigacaoManualEscaloes
            End Get
            Set(ByVal value As Integer)
                m_ID_LigacaoManualEscaloes = value
            End Set
        End Property
        Private m_ID_LigacaoManualEscaloes As Integer

        ''' <summary>
        ''' GetDistribuicaoManuaisEscolaresPorAnoLectivo fills Manual and sets IdManual from its
        ''' IDManual. Saving writes only IdManual, so changing Manual alone does not change what is
        ''' stored.
        ''' </summary>
        Public Property Manual() As Manual
            Get
                Return m_Manual
            End Get
            Set(ByVal value As Manual)
                m_Manual = value
            End Set
        End Property
        Private m_Manual As Manual

        Public Property IdManual() As Integer
            Get
                Return m_IdManual
            End Get
            Set(ByVal value As Integer)
                m_IdManual = value
            End Set
        End Property
        Private m_IdManual As Integer

        ''' <summary>
        ''' Each flag is written to the column of the same name when saved. When read, a missing
        ''' value becomes False.
        ''' </summary>
        Public Property EscalaoA() As Boolean
            Get
                Return m_EscalaoA
            End Get
            Set(ByVal value As Boolean)
                m_EscalaoA = value
            End Set
        End Property
        Private m_EscalaoA As Boolean

        Public Property EscalaoB() As Boolean
            Get
                Return m_EscalaoB
            End Get
            Set(ByVal value As Boolean)
                m_EscalaoB = value
            End Set
        End Property
        Private m_EscalaoB As Boolean

        Public Property EscalaoPOPHA() As Boolean
            Get
                Return m_EscalaoPOPHA
            End Get
            Set(ByVal value As Boolean)
                m_EscalaoPOPHA = value
            End Set
        End Property
        Private m_EscalaoPOPHA As Boolean

        Public Property EscalaoPOPHB() As Boolean
            Get
                Return m_EscalaoPOPHB
            End Get
            Set(ByVal value As Boolean)
                m_EscalaoPOPHB = value
            End Set
        End Property
        Private m_EscalaoPOPHB As Boolean

        ''' <summary>
        ''' Four positional Booleans follow the two ids, in the order A, B, POPHA, POPHB. Swapping
        ''' arguments silently assigns a textbook to the wrong tier.
        ''' </summary>
        Public Sub New(ByVal ID_LigacaoManualEscaloes As Integer, ByVal Manual As Manual, ByVal IdManual As Integer, ByVal EscalaoA As Boolean, ByVal EscalaoB As Boolean, ByVal EscalaoPOPHA As Boolean, ByVal EscalaoPOPHB As Boolean)
            Me.ID_LigacaoManualEscaloes = ID_LigacaoManualEscaloes
            Me.Manual = Manual
            Me.IdManual = IdManual
            Me.EscalaoA = EscalaoA
            Me.EscalaoB = EscalaoB
            Me.EscalaoPOPHA = EscalaoPOPHA
            Me.EscalaoPOPHB = EscalaoPOPHB
        End Sub
    End Class
End Namespace
