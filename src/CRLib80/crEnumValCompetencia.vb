Namespace Global.CRLib80

    ''' <summary>
    ''' Result of CRLib.CR_fValidaCompetencia: 0 for a valid competence, 1 for an invalid one.
    ''' The callers name the two values in several ways; each name is kept here.
    ''' </summary>
    Public Enum crEnumValCompetencia
        CR_CompetenciaValida = 0
        crCOMPETValida = 0
        ceCompOK = 0
        Competencia_Valida = 0
        CR_CMP_OK = 0
        crValCompetenciaOk = 0
        crValCompetenciaValida = 0
        crValCompOK = 0
        VAL_COMPETENCIA_OK = 0
        ValCompOK = 0
        crInvalido = 1
        crCompetInvalida = 1
        crValCompInvalida = 1
        valCompetInvalida = 1
        CR_VALCOMP_NAOEXISTE = 1
    End Enum

End Namespace
