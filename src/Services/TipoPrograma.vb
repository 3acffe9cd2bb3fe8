' Defines the two program kinds, SASE and ALUNOS, as an enumeration.
Namespace Services
    Public Enum TipoPrograma
        SASE
        ALUNOS
    End Enum
End Namespace
