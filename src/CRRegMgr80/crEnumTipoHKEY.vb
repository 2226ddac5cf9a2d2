Namespace Global.CRRegMgr80

    ''' <summary>The registry hive that CRGerenciadorRegistro works in.</summary>
    Public Enum crEnumTipoHKEY
        chHKEY_LOCAL_MACHINE = &H80000002
    End Enum

End Namespace
