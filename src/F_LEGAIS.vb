Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

''' <summary>
''' Globals of the legal-obligations side of the program. The screens read the personnel register
''' through oCadPes, bare or as F_LEGAIS.oCadPes; MDIPrevSocial's Load creates it, gives it the
''' database class and connection string, and connects it.
''' </summary>
Module F_LEGAIS

    ''' <summary>
    ''' Personnel register shared by the legal-obligations screens; it is Nothing until
    ''' MDIPrevSocial's Load has created and connected it, so code that runs earlier must not use
    ''' it.
    ''' </summary>
    Public oCadPes As CRCadPes80.CRCadastroDePessoal


    ''' <summary>
    ''' Builds the eSocial risk map of the company in use for a period: clears its
    ''' ESO_SAU_LOT_CARGO_RISCO and ESO_SAU_LOT_CARGO_RS_EPI rows and copies into them every row of
    ''' the health register's risk map (SAU_LOT_CARGO_RISCO of company pEmpExMed) registered by the
    ''' end of the period and not eliminated before its start, with the row's equipment
    ''' (SAU_LOT_CARGO_RISCO_EQP). A work environment is the branch (four digits) and lotação, and
    ''' with module option 7/15 other than "", "0" or "1" also "_" and the cargo, as the S-2240
    ''' generation keys it. pTipoEmpresa (1 CNPJ, 2 CPF) gives the inscription of the branch the
    ''' environment lies in; pEvento names the event that asked for the map in the error messages.
    ''' </summary>
    Public Sub CR_sGeraMapaRiscos_eSocial_25Detalhado(ByVal pEmpExMed As String, ByVal pDataInicial As Object, ByVal pDataFinal As Object, ByVal pTipoEmpresa As String, ByVal pEvento As String)
        Dim sSql As String
        ' Starts as "", which is one of the values that selects the environment key without the
        ' cargo.
        Dim sOpcao As String = ""
        Dim sAmbiente As String
        Dim sNomeAmb As String
        Dim sNrInscr As String
        Dim sDscFatRisc As String
        Dim sDescrEqp As String
        Dim rsMapa As ADODB.Recordset
        Dim rsEqp As ADODB.Recordset
        Dim rsAux As ADODB.Recordset

        ' Any runtime error in the routine jumps to TrataErro, which shows the message with
        ' pEvento in its title and ends the routine; rows already deleted or inserted stay as they
        ' are here.
        On Error GoTo TrataErro

        ' The option is read once, so every environment built in this run uses the same key
        ' format.
        Call oFAD.CR_fGetOpcaoModulo(7, 15, sOpcao)

        ' Both generated tables are cleared for the company in use (HSIS.CodEmpresa), while the
        ' source rows are read from pEmpExMed. The two companies can differ, and the generated
        ' rows take the code of the company in use.
        sSql = "DELETE FROM ESO_SAU_LOT_CARGO_RS_EPI WHERE ereCodEmpresa = $[" & HSIS.CodEmpresa & "]"
        If Not CR_fExecuta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado") Then Exit Sub
        sSql = "DELETE FROM ESO_SAU_LOT_CARGO_RISCO WHERE emrCodEmpresa = $[" & HSIS.CodEmpresa & "]"
        If Not CR_fExecuta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado") Then Exit Sub

        sSql = "SELECT * FROM SAU_LOT_CARGO_RISCO"
        sSql = sSql & " WHERE lcrCodEmpresa = $[" & pEmpExMed & "]"
        ' The period filter works like this: a row registered after the end of the period is left
        ' out, and so is one eliminated before its start. A row with no elimination date, or one
        ' eliminated inside the period, is copied.
        sSql = sSql & " AND lcrDataRegistro <= @" & Format6(pDataFinal, "dd/mm/yyyy")
        sSql = sSql & " AND (lcrDataEliminacao Is Null OR lcrDataEliminacao >= @" & Format6(pDataInicial, "dd/mm/yyyy") & ")"
        ' Sorting by branch, lotação and cargo keeps the rows of one environment together; the
        ' duplicate test on equipment does not depend on this order.
        sSql = sSql & " ORDER BY lcrNroFilial, lcrCodLotacao, lcrCodCargo, lcrCodGrupoRisco, lcrCodRisco, lcrDataRegistro"
        rsMapa = CR_fConsulta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado")
        If rsMapa Is Nothing Then Exit Sub

        Do While Not rsMapa.EOF
            If sOpcao = "" Or sOpcao = "0" Or sOpcao = "1" Then
                ' Format "000#" pads the branch to four digits. Branch 3 with lotação ADM gives
                ' 0003ADM, and with cargo 12 the other branch gives 0003ADM_12. With the short
                ' key, every cargo of a branch and lotação shares one environment.
                sAmbiente = Format6(rsMapa.Fields("lcrNroFilial").Value, "000#") & rsMapa.Fields("lcrCodLotacao").Value
            Else
                sAmbiente = Format6(rsMapa.Fields("lcrNroFilial").Value, "000#") & rsMapa.Fields("lcrCodLotacao").Value & "_" & rsMapa.Fields("lcrCodCargo").Value
            End If

            ' The environment is named after its lotação; its inscription is its branch's.
            sNomeAmb = ""
            ' The name comes from the lotação register of company P_EmpLotac; when no row is
            ' found, the name stays "".
            rsAux = CR_fConsulta("SELECT lotDenominacao FROM LOTACAO WHERE lotCodEmpresa = $[" & P_EmpLotac & "] AND lotCodLotacao = $[" & rsMapa.Fields("lcrCodLotacao").Value & "]", "CR_sGeraMapaRiscos_eSocial_25Detalhado")
            If Not rsAux Is Nothing Then
                If Not rsAux.EOF Then sNomeAmb = "" & rsAux.Fields("lotDenominacao").Value
            End If
            sNrInscr = ""
            ' The branch is looked up under the company in use, not pEmpExMed. When it is missing,
            ' the inscription stays "".
            rsAux = CR_fConsulta("SELECT filCGCCompleto, filCPFNumero FROM FILIAL WHERE filCodEmpresa = $[" & HSIS.CodEmpresa & "] AND filNroFilial = %" & rsMapa.Fields("lcrNroFilial").Value, "CR_sGeraMapaRiscos_eSocial_25Detalhado")
            If Not rsAux Is Nothing Then
                If Not rsAux.EOF Then
                    ' Only a pTipoEmpresa of 1 takes the CNPJ column; any other value, ""
                    ' included, takes the CPF column.
                    If Val(pTipoEmpresa) = 1 Then
                        sNrInscr = "" & rsAux.Fields("filCGCCompleto").Value
                    Else
                        sNrInscr = "" & rsAux.Fields("filCPFNumero").Value
                    End If
                End If
            End If
            ' Held in a variable so it can be split over four columns below.
            sDscFatRisc = "" & rsMapa.Fields("lcrDscFatRisc").Value

            sSql = "INSERT INTO ESO_SAU_LOT_CARGO_RISCO (emrCodEmpresa, emrCodAmbiente, emrNroFilial, emrCodLotacao, emrCodLotacaoAmbiente,"
            sSql = sSql & " emrNomeAmbiente, emrLocalAmbiente, emrTpInscr, emrNrInscr, emrDescrAmbiente0, emrDataRegistro, emrCodFtRiscoAmb,"
            sSql = sSql & " emrTpAval, emrIntConcVlrDbl, emrGerLimiteTolerancia, emrUnMed, emrTecMedicao, emrInsalubridade, emrPericulosidade,"
            sSql = sSql & " emrAposentEsp, emrUtilizaEPC, emrEficaciaEpc, emrUtilizaEPI, emrCodGrupoRisco, emrCodRisco, emrDataEliminacaoRisco,"
            sSql = sSql & " emrDscFatRisc1, emrDscFatRisc2, emrDscFatRisc3, emrDscFatRisc4, emrCodEmpresaOrig, emrNroFilialOrig, emrCodLotacaoOrig,"
            sSql = sSql & " emrCodCargoOrig, emrCodGrupoRiscoOrig, emrCodRiscoOrig, emrDataRegistroOrig) VALUES ("
            ' Text values go inside $[ ], numbers after %, and dates after @ as dd/mm/yyyy. The
            ' lotação code fills both emrCodLotacao and emrCodLotacaoAmbiente.
            sSql = sSql & "$[" & HSIS.CodEmpresa & "], $[" & sAmbiente & "], %" & rsMapa.Fields("lcrNroFilial").Value & ", $[" & rsMapa.Fields("lcrCodLotacao").Value & "], $[" & rsMapa.Fields("lcrCodLotacao").Value & "],"
            ' The same name is cut to 100 characters for the name column and to 50 for the
            ' description column. The local column is always 1, and the inscription type is the
            ' numeric value of pTipoEmpresa.
            sSql = sSql & " $[" & VB.Left(sNomeAmb, 100) & "], %1, %" & Val(pTipoEmpresa) & ", $[" & sNrInscr & "], $[" & VB.Left(sNomeAmb, 50) & "], @" & Format6(rsMapa.Fields("lcrDataRegistro").Value, "dd/mm/yyyy") & ","
            sSql = sSql & " $[" & rsMapa.Fields("lcrCodFtRiscoAmb").Value & "], %" & fNumero(rsMapa.Fields("lcrTpAval").Value) & ", %" & fNumero(rsMapa.Fields("lcrIntConc").Value) & ", %" & fNumero(rsMapa.Fields("lcrLimiteTolerancia").Value) & ","
            sSql = sSql & " %" & fNumero(rsMapa.Fields("lcrUnMed").Value) & ", $[" & rsMapa.Fields("lcrTecMedicao").Value & "], %" & fNumero(rsMapa.Fields("lcrInsalubridade").Value) & ", %" & fNumero(rsMapa.Fields("lcrPericulosidade").Value) & ","
            sSql = sSql & " %" & fNumero(rsMapa.Fields("lcrAposentEsp").Value) & ", %" & fNumero(rsMapa.Fields("lcrUtilizaEPC").Value) & ", $[" & rsMapa.Fields("lcrEficaciaEpc").Value & "], %" & fNumero(rsMapa.Fields("lcrUtilizaEPI").Value) & ","
            ' The elimination date of the source row is carried over as it is.
            sSql = sSql & " %" & rsMapa.Fields("lcrCodGrupoRisco").Value & ", %" & rsMapa.Fields("lcrCodRisco").Value & ", @" & Format6(rsMapa.Fields("lcrDataEliminacao").Value, "dd/mm/yyyy") & ","
            ' The text is split into pieces of 250, 250, 250 and 249 characters, so up to 999 are
            ' kept. A 600-character text gives 250, 250, 100 and "", and anything past 999 is
            ' dropped.
            sSql = sSql & " $[" & Mid(sDscFatRisc, 1, 250) & "], $[" & Mid(sDscFatRisc, 251, 250) & "], $[" & Mid(sDscFatRisc, 501, 250) & "], $[" & Mid(sDscFatRisc, 751, 249) & "],"
            ' The Orig columns keep the full source key (company pEmpExMed, branch, lotação,
            ' cargo, group, risk and registration date), which links each generated row back to
            ' its source row.
            sSql = sSql & " $[" & rsMapa.Fields("lcrCodEmpresa").Value & "], %" & rsMapa.Fields("lcrNroFilial").Value & ", $[" & rsMapa.Fields("lcrCodLotacao").Value & "], $[" & rsMapa.Fields("lcrCodCargo").Value & "],"
            sSql = sSql & " %" & rsMapa.Fields("lcrCodGrupoRisco").Value & ", %" & rsMapa.Fields("lcrCodRisco").Value & ", @" & Format6(rsMapa.Fields("lcrDataRegistro").Value, "dd/mm/yyyy") & ")"
            If Not CR_fExecuta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado") Then Exit Sub

            ' The equipment of the map row, once an environment and risk: the requirement flags
            ' stay 1 yes, 2 no, the efficacy becomes S or N.
            sSql = "SELECT * FROM SAU_LOT_CARGO_RISCO_EQP"
            ' The equipment is selected by the complete key of the current source row, so only
            ' that row's equipment is taken, not that of other cargos or registrations in the same
            ' environment.
            sSql = sSql & " WHERE lceCodEmpresa = $[" & rsMapa.Fields("lcrCodEmpresa").Value & "]"
            sSql = sSql & " AND lceNroFilial = %" & rsMapa.Fields("lcrNroFilial").Value
            sSql = sSql & " AND lceCodLotacao = $[" & rsMapa.Fields("lcrCodLotacao").Value & "]"
            sSql = sSql & " AND lceCodCargo = $[" & rsMapa.Fields("lcrCodCargo").Value & "]"
            sSql = sSql & " AND lceCodGrupoRisco = %" & rsMapa.Fields("lcrCodGrupoRisco").Value
            sSql = sSql & " AND lceCodRisco = %" & rsMapa.Fields("lcrCodRisco").Value
            sSql = sSql & " AND lceDataRegistro = @" & Format6(rsMapa.Fields("lcrDataRegistro").Value, "dd/mm/yyyy")
            rsEqp = CR_fConsulta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado")
            ' A failed query ends the whole routine, and the rows inserted up to this point stay
            ' in place.
            If rsEqp Is Nothing Then Exit Sub
            Do While Not rsEqp.EOF
                ' Counts the rows already stored for this environment, group, risk and equipment.
                ' When several source rows share an environment (other cargos, or other
                ' registration dates), each equipment is stored only once for each risk.
                rsAux = CR_fConsulta("SELECT COUNT(*) AS Qtde FROM ESO_SAU_LOT_CARGO_RS_EPI WHERE ereCodEmpresa = $[" & HSIS.CodEmpresa & "] AND ereCodAmbiente = $[" & sAmbiente & "]" &
                                     " AND ereCodGrupoRisco = %" & rsMapa.Fields("lcrCodGrupoRisco").Value & " AND ereCodRisco = %" & rsMapa.Fields("lcrCodRisco").Value &
                                     " AND ereCodEquipamento = $[" & rsEqp.Fields("lceCodEquipamento").Value & "]", "CR_sGeraMapaRiscos_eSocial_25Detalhado")
                If CInt(rsAux.Fields("Qtde").Value) = 0 Then
                    sDescrEqp = "" & rsEqp.Fields("lceDescrEquipamento").Value
                    sSql = "INSERT INTO ESO_SAU_LOT_CARGO_RS_EPI (ereCodEmpresa, ereCodAmbiente, ereCodGrupoRisco, ereCodRisco, ereCodEquipamento, ereESTpEpiEpc,"
                    sSql = sSql & " ereNroCA, ereESDscEpi1, ereESDscEpi2, ereESDscEpi3, ereESDscEpi4, ereESEficaciaEpi, ereESReqEPIMedProtecao, ereESReqEPICodFuncionamento,"
                    sSql = sSql & " ereESReqEPIPrazoValidade, ereESReqEPIPeriodoTroca, ereESReqEPIHigienizacao, ereESReqEPIUsoIninterrupto) VALUES ("
                    sSql = sSql & "$[" & HSIS.CodEmpresa & "], $[" & sAmbiente & "], %" & rsMapa.Fields("lcrCodGrupoRisco").Value & ", %" & rsMapa.Fields("lcrCodRisco").Value & ","
                    ' The EPI/EPC type comes from the equipment register of company P_EmpEquip;
                    ' Val turns a non-numeric answer into 0.
                    sSql = sSql & " $[" & rsEqp.Fields("lceCodEquipamento").Value & "], %" & Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, rsEqp.Fields("lceCodEquipamento").Value)) & ","
                    sSql = sSql & " $[" & rsEqp.Fields("lceNroCA").Value & "], $[" & Mid(sDescrEqp, 1, 250) & "], $[" & Mid(sDescrEqp, 251, 250) & "], $[" & Mid(sDescrEqp, 501, 250) & "], $[" & Mid(sDescrEqp, 751, 249) & "],"
                    ' An efficacy of 1 becomes S and 2 becomes N; any other value, including NULL
                    ' (read as 0), gives "".
                    sSql = sSql & " $[" & If(fNumero(rsEqp.Fields("lceESEficaciaEpiEpc").Value) = 1, "S", If(fNumero(rsEqp.Fields("lceESEficaciaEpiEpc").Value) = 2, "N", "")) & "],"
                    sSql = sSql & " %" & fNumero(rsEqp.Fields("lceESReqEPIMedProtecao").Value) & ", %" & fNumero(rsEqp.Fields("lceESReqEPICodFuncionamento").Value) & ", %" & fNumero(rsEqp.Fields("lceESReqEPIPrazoValidade").Value) & ","
                    sSql = sSql & " %" & fNumero(rsEqp.Fields("lceESReqEPIPeriodoTroca").Value) & ", %" & fNumero(rsEqp.Fields("lceESReqEPIHigienizacao").Value) & ", %" & fNumero(rsEqp.Fields("lceESReqEPIUsoIninterrupto").Value) & ")"
                    ' On failure the routine ends; the equipment and map rows that are left are
                    ' not processed.
                    If Not CR_fExecuta(sSql, "CR_sGeraMapaRiscos_eSocial_25Detalhado") Then Exit Sub
                End If
                rsEqp.MoveNext()
            Loop

            rsMapa.MoveNext()
        Loop
        ' Keeps the normal path from falling into the error handler.
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Mapa de Riscos eSocial (" & pEvento & ")", 0)
    End Sub

    ' A number column of the risk map as text for CR_Traduz: 0 when NULL.
    Private Function fNumero(ByVal pValor As Object) As Object
        ' DBNull becomes 0, and any other value is returned unchanged. Because of this, a NULL
        ' column still writes a number after %, never an empty value.
        fNumero = If(IsDBNull(pValor), 0, pValor)
    End Function

End Module
