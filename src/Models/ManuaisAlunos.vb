' Holds one student-manual record as a plain data object: each property is a getter and setter
' over a private field, with no validation and no derived values. The two constructors fill
' different subsets of the fields, so which properties carry data depends on the constructor used.
' Every field left unset keeps its type default: 0, False, Nothing, or Date.MinValue for the
' dates.
Namespace Models
    Public Class ManuaisAlunos

        Public Property IdManualAluno() As Integer
            Get
                Return m_IdManualAluno
            End Get
            Set(ByVal value As Integer)
                m_IdManualAluno = value
            End Set
        End Property
        Private m_IdManualAluno As Integer

        Public Property NRegisto() As Integer
            Get
                Return m_NRegisto
            End Get
            Set(ByVal value As Integer)
                m_NRegisto = value
            End Set
        End Property
        Private m_NRegisto As Integer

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
        ''' Stores the Manual reference it is given, so changes made later to that Manual object are
        ''' also seen through this record.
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

        ''' <summary>
        ''' Turma (text) and FK_Turma (integer) are separate fields; setting one never updates the
        ''' other.
        ''' </summary>
        Public Property Turma() As String
            Get
                Return m_Turma
            End Get
            Set(ByVal value As String)
                m_Turma = value
            End Set
        End Property
        Private m_Turma As String

        Public Property IdEstado() As Integer
            Get
                Return m_IdEstado
            End Get
            Set(ByVal value As Integer)
                m_IdEstado = value
            End Set
        End Property
        Private m_IdEstado As Integer

        Public Property Valor() As Double
            Get
                Return m_Valor
            End Get
            Set(ByVal value As Double)
                m_Valor = value
            End Set
        End Property
        Private m_Valor As Double

        Public Property Subsidio() As Boolean
            Get
                Return m_Subsidio
            End Get
            Set(ByVal value As Boolean)
                m_Subsidio = value
            End Set
        End Property
        Private m_Subsidio As Boolean

        Public Property Devolucao() As Date
            Get
                Return m_Devolucao
            End Get
            Set(ByVal value As Date)
                m_Devolucao = value
            End Set
        End Property
        Private m_devolucao As Date

        Public Property IdCandidatura() As Integer
            Get
                Return m_IdCandidatura
            End Get
            Set(ByVal value As Integer)
                m_IdCandidatura = value
            End Set
        End Property
        Private m_IdCandidatura As Integer

        ''' <summary>
        ''' Filled by both constructors from their idManualEscolarAnoLetivo argument.
        ''' </summary>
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
        ''' FK_Aluno, FK_Turma and FK_Ano are not set by either constructor, so they stay 0 until a
        ''' caller assigns them through the setters.
        ''' </summary>
        Public Property FK_Aluno() As Integer
            Get
                Return m_FK_Aluno
            End Get
            Set(ByVal value As Integer)
                m_FK_Aluno = value
            End Set
        End Property
        Private m_FK_Aluno As Integer

        Public Property FK_Turma() As Integer
            Get
                Return m_FK_Turma
            End Get
            Set(ByVal value As Integer)
                m_FK_Turma = value
            End Set
        End Property
        Private m_FK_Turma As Integer

        Public Property FK_Ano() As Integer
            Get
                Return m_FK_Ano
            End Get
            Set(ByVal value As Integer)
                m_FK_Ano = value
            End Set
        End Property
        Private m_FK_Ano As Integer

        Public Property Bolsa() As Boolean
            Get
                Return m_Bolsa
            End Get
            Set(ByVal value As Boolean)
                m_Bolsa = value
            End Set
        End Property
        Private m_Bolsa As Boolean

        ''' <summary>
        ''' Para devolução
        ''' </summary>
        ''' <param name="idmanualaluno"></param>
        ''' <param name="nregisto"></param>
        ''' <param name="data"></param>
        ''' <param name="manual"></param>
        ''' <param name="turma"></param>
        ''' <param name="idestado"></param>
        ''' <param name="valor"></param>
        ''' <param name="subsidio"></param>
        ''' <param name="devolucao"></param>
        ''' <param name="idcandidatura"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal idmanualaluno As Integer, ByVal nregisto As Integer, ByVal data As Date, ByVal manual As Manual, ByVal turma As String, ByVal idestado As Integer, ByVal valor As Double, ByVal subsidio As Boolean, ByVal devolucao As Date, ByVal idcandidatura As Integer, ByVal idManualEscolarAnoLetivo As Integer, ByRef Bolsa As Boolean)
            ' Fills every field except FK_Aluno, FK_Turma and FK_Ano. The idManualEscolarAnoLetivo
            ' argument goes into FK_ManualEscolarAnoLetivo. Bolsa is declared ByRef but is only
            ' read here, so the caller's variable keeps its value.
            Me.IdManualAluno = idmanualaluno
            Me.NRegisto = nregisto
            Me.Data = data
            Me.Manual = manual
            Me.Turma = turma
            Me.IdEstado = idestado
            Me.Valor = valor
            Me.Subsidio = subsidio
            Me.Devolucao = devolucao
            Me.IdCandidatura = idcandidatura
            Me.FK_ManualEscolarAnoLetivo = idManualEscolarAnoLetivo
            Me.Bolsa = Bolsa
        End Sub

        ''' <summary>
        ''' Para Enviar matricula manual
        ''' </summary>
        ''' <param name="idmanualaluno"></param>
        ''' <param name="nregisto"></param>
        ''' <param name="data"></param>
        ''' <param name="manual"></param>
        ''' <param name="idManualEscolarAnoLetivo"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal idmanualaluno As Integer, ByVal nregisto As Integer, ByVal data As Date, ByVal manual As Manual, ByVal devolucao As Date, ByVal idManualEscolarAnoLetivo As Integer)
            ' Sets only six fields. Turma stays Nothing; IdEstado, Valor and IdCandidatura stay 0;
            ' Subsidio and Bolsa stay False. For example, code that reads Valor from a record
            ' built this way gets 0.
            Me.IdManualAluno = idmanualaluno
            Me.NRegisto = nregisto
            Me.Data = data
            Me.Manual = manual
            Me.Devolucao = devolucao
            Me.FK_ManualEscolarAnoLetivo = idManualEscolarAnoLetivo
        End Sub

    End Class
End Namespace
