Namespace Global.CRPLst80

    ''' <summary>
    ''' What a pick list (PL) lists. A generic table: PL.Sql names one of the code tables, read as
    ''' code (cadCodDetAssunto) and denomination (cadDenominacao). A query: PL.Sql holds the table
    ''' and its WHERE, and Campo1/Campo2 name the two columns shown. A characteristic: PL.Sql names
    ''' one of the characteristics of CARACTERISTICA (carCodCarac), listed as code and description.
    ''' </summary>
    Public Enum crEnumTipoPickList
        crNenhum = 0
        crPLTabelaGenerica = 1
        crPLConsulta = 2
        crPLCaracteristica = 3

        crCRPLGenerica = crPLTabelaGenerica
        crChaveEstrangeira = crPLTabelaGenerica

        crCRPLCampos = crPLConsulta
        crPLConsultaSql = crPLConsulta
        crPLstCodigo = crPLConsulta

        pkProp = crPLCaracteristica
    End Enum

End Namespace
