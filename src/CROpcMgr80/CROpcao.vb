Namespace Global.CROpcMgr80

    ''' <summary>
    ''' The save modes a screen hands to a data class's Salva: 1 inserts a new row (the S-3000
    ''' exclusion event), any other value updates the row that BuscaChave found (the event marked
    ''' as excluded).
    ''' </summary>
    Public Enum CROpcao As Short
        crOpcAlteracao = 1
        crOpcExclusao = 2
    End Enum

End Namespace
