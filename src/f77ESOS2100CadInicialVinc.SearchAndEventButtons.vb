' Loads eSocial S-2100 records for the generation batch picked in lstLista into GridHeader, and
' handles the buttons that open a row's dependents, clear row marks and switch exclusion mode.
' CmdBusca_Click reads the oEsoS2100 set twice. The first pass counts records and keeps one
' uppercased worker name per block of 1500 in vtEsoTrabNome. The second pass adds rows starting at
' the block chosen by PosVt, turns coded fields into text and reports progress.
' cmdDependentes_Click reads columns by the position CmdBusca_Click writes them, and idEvExcl
' links the exclusion toggle to the width of column 0.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Category code/description table, scanned at indexes 1 to 15 by CmdBusca_Click, so it must
    ''' hold at least 16 elements when a search runs.
    ''' </summary>
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    ''' <summary>
    ''' Link-type code/description table, scanned at indexes 1 to 10, so it needs at least 11
    ''' elements.
    ''' </summary>
    Private vtESTipoVinculo() As TD_ESTipoVinculo

    ''' <summary>
    ''' True while exclusion mode is on, meaning mark column 0 is visible and the mark and exclusion
    ''' buttons are enabled; flipped only by cmdExcluiEvento_Click.
    ''' </summary>
    Private idEvExcl As Boolean

    ''' <summary>
    ''' Starting worker name of each 1500-record block, from index 1; index 0 is unused. PosVt
    ''' selects the block that the grid shows.
    ''' </summary>
    Private vtEsoTrabNome() As String
    ''' <summary>
    ''' Position within the current 1500-record block during the first pass; a value of 1 means a
    ''' new block starts.
    ''' </summary>
    Private lCtReg As Integer
    ''' <summary>
    ''' Number of blocks found, which is the last used index of vtEsoTrabNome; a value of 1 hides
    ''' block navigation.
    ''' </summary>
    Private iCtVet As Short

    ''' <summary>
    ''' Reads the set once to build block boundaries and a record count for progress, then reopens
    ''' it and fills the grid from the selected block. Any runtime error, including a non-numeric
    ''' branch in the list text or a Short counter passing 32767, goes to TrataErro.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim iProgAux As Double
        Dim iReg, iCtEx As Short
        Dim sTipoCateg, sTipoVinc, sIndOnus, sHipoLeg, sRacaCor, sEstadoCivil, sGrInstr, sClassTrab As String
        Dim sClaus, sIndPlanRP, sTpInclContr As String

        On Error GoTo TrataErro

        ' Stops repainting while rows are added; every exit path turns it back on.
        GridHeader.Redraw = False

        ' With nothing selected, the method leaves without touching the grid or the data object.
        If lstLista.Text = "" Then GoTo SaidaSub

        ' Rebuilds the grid before reading so that no rows remain from an earlier search.
        Call sMontaGrid()
        iReg = 0
        lCtReg = 0
        iCtVet = 0
        ' Clears the block names, keeping only the unused slot 0.
        ReDim vtEsoTrabNome(0)
        With oEsoS2100
            ' The list item is read by fixed positions: characters 1-10 are the date, 14-21 the
            ' time, and 25-28 the branch number.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            .idEvento = midEvento
            .TotalSet = True
            .TipoEvento = mTipoEvento
            .MontaSet()
            ' A nonzero Retorno after MontaSet means nothing can be read, so the method exits and
            ' the grid stays cleared.
            If .Retorno <> 0 Then
                GoTo SaidaSub
            End If
            iCtEx = 0
            iCtVet = 0
            ' The first pass only counts records and records block starts. With 3200 records,
            ' names are kept at records 1, 1501 and 3001, giving iCtVet = 3 and iCtEx = 3200.
            Do While .Retorno = 0
                lCtReg = lCtReg + 1
                If lCtReg = 1 Then
                    iCtVet = iCtVet + 1
                    ReDim Preserve vtEsoTrabNome(iCtVet)
                    vtEsoTrabNome(iCtVet) = UCase(.nomeTrab)
                Else
                    ' The counter resets at 1500 so that the next record increments it to 1 and
                    ' opens a new block.
                    If lCtReg = 1500 Then
                        lCtReg = 0
                    End If
                End If
                iCtEx = iCtEx + 1
                Call .LeProximo()

            Loop
            ' Sets the progress percentage per record. For 400 records each record adds 0.25, so
            ' record 200 reports 50. The guard skips the division by zero when no record was read.
            If iCtEx <> 0 Then iProgAux = 100 / iCtEx
            lCtReg = 0
        End With
        ' The first pass used up the set, so the same parameters are assigned again and MontaSet
        ' is called again to read from the start.
        With oEsoS2100
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            .TotalSet = True
            .TipoEvento = mTipoEvento
            .idEvento = midEvento
            .MontaSet()
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
            If .Retorno <> 0 Then
                GoTo SaidaSub
            End If
            GridHeader.Redraw = False
            GridHeader.Rows = 1
            ' Defaults to the first block when no block has been chosen.
            If PosVt = 0 Then PosVt = 1
            ' A single block means 1500 records or fewer, so there is nothing to step through and
            ' the block navigation controls are disabled.
            If iCtVet = 1 Then
                frVisualizacaoBloco.Enabled = False
                cmdAnterior.Enabled = False
                cmpProximo.Enabled = False
            Else
                frVisualizacaoBloco.Enabled = True
                cmdAnterior.Enabled = True
                cmpProximo.Enabled = True
            End If
            Do While .Retorno = 0
                ' Only records whose uppercased name is not below the block's starting name are
                ' shown, so a later block leaves out names before its start.
                If UCase(.nomeTrab) >= vtEsoTrabNome(PosVt) Then
                    iReg = iReg + 1
                    ' After 1500 rows the record is still read but not added. iReg keeps counting,
                    ' and the loop runs to the end of the set.
                    If iReg > 1500 Then GoTo LeProxreg
                    ' These four texts are cleared for every row, so a code with no match shows a
                    ' blank cell and never a value from the previous row.
                    sTipoCateg = ""
                    sTipoVinc = ""
                    sIndOnus = ""
                    sHipoLeg = ""
                    ' The first entry whose code matches gives the description. If no entry
                    ' matches, the cell stays empty.
                    For iCtEx = 1 To 15

                        If .ESTipoCategoria = vtESTipoCategoria(iCtEx).CodTipo Then
                            sTipoCateg = vtESTipoCategoria(iCtEx).DenTipo
                            Exit For
                        End If
                    Next
                    For iCtEx = 1 To 10

                        If .ESTipoVinculo = vtESTipoVinculo(iCtEx).CodTipo Then
                            sTipoVinc = vtESTipoVinculo(iCtEx).DenTipo
                            Exit For
                        End If
                    Next

                    ' Codes other than 1 to 3 leave the cell blank.
                    If .infoOnusCedente = 1 Then
                        sIndOnus = "1-Cedente"
                    ElseIf .infoOnusCedente = 2 Then
                        sIndOnus = "2-Cessionário"
                    ElseIf .infoOnusCedente = 3 Then
                        sIndOnus = "3-Cedente e Cessionário"
                    End If

                    If .hipLeg = 1 Then
                        sHipoLeg = "1-Necessidade Trans. Subst.Pessoal Regular"
                    ElseIf .hipLeg = 2 Then
                        sHipoLeg = "2-Acréscimo Extraordinário de Serviço"
                    End If

                    ' Any value other than 1 to 3, zero included, gives an empty cell.
                    If .tpInclContr = 1 Then
                        sTpInclContr = "1 - Locais sem filiais"
                    ElseIf .tpInclContr = 2 Then
                        sTpInclContr = "2 - Estudo de mercado"
                    ElseIf .tpInclContr = 3 Then
                        sTpInclContr = "3 - Contratação superior a 3 meses"
                    Else
                        sTpInclContr = ""
                    End If

                    ' Every value that is not 1 to 5, including 0, shows as "6 - Não Informado",
                    ' never as blank.
                    Select Case .RacaCor
                        Case 1
                            sRacaCor = "1 - Branca"
                        Case 2
                            sRacaCor = "2 - Negra"
                        Case 3
                            sRacaCor = "3 - Parda"
                        Case 4
                            sRacaCor = "4 - Amarela"
                        Case 5
                            sRacaCor = "5 - Indígena"
                        Case Else
                            sRacaCor = "6 - Não Informado"

                    End Select

                    ' The marital status, education and foreign-worker classification selects
                    ' below show an empty string for unknown codes.
                    Select Case .EstadoCivil
                        Case 1
                            sEstadoCivil = "1 - Solteiro"
                        Case 2
                            sEstadoCivil = "2 - Casado"
                        Case 3
                            sEstadoCivil = "3 - Divorciado"
                        Case 4
                            sEstadoCivil = "4 - Separado"
                        Case 5
                            sEstadoCivil = "5 - Viúvo"
                        Case Else
                            sEstadoCivil = ""
                    End Select

                    Select Case .grauInstrucao
                        Case 1
                            sGrInstr = "01 - Analfabeto, inclusive o que, embora tenha "
                            sGrInstr = sGrInstr & "recebido instrução, não se alfabetizou"
                        Case 2
                            sGrInstr = "02 - Até o 5º ano incompleto do Ensino Fundamental "
                            sGrInstr = sGrInstr & "(antiga 4ªsérie) ou que se tenha "
                            sGrInstr = sGrInstr & "alfabetizado sem ter frequentado escolaregular"
                        Case 3
                            sGrInstr = "03 - 5º ano completo do Ensino Fundamental"
                        Case 4
                            sGrInstr = "04 - Do 6º ao 9º ano do Ensino Fundamental "
                            sGrInstr = sGrInstr & "incompleto (antiga 5ª a 8ª série)"
                        Case 5
                            sGrInstr = "05 - Ensino Fundamental Completo"
                        Case 6
                            sGrInstr = "06 - Ensino Médio incompleto"
                        Case 7
                            sGrInstr = "07 - Ensino Médio completo"
                        Case 8
                            sGrInstr = "08 - Educação Superior incompleta"
                        Case 9
                            sGrInstr = "09 - Educação Superior completa"
                        Case 10
                            sGrInstr = "10 - Pós-Graduação completa"
                        Case 11
                            sGrInstr = "11 - Mestrado completo"
                        Case 12
                            sGrInstr = "12 - Doutorado completo"
                        Case Else
                            sGrInstr = ""
                    End Select

                    Select Case .classTrabEstrang
                        Case 1
                            sClassTrab = "1 - Visto permanente"
                        Case 2
                            sClassTrab = "2 - Visto temporário"
                        Case 3
                            sClassTrab = "3 - Asilado"
                        Case 4
                            sClassTrab = "4 - Refugiado"
                        Case 5
                            sClassTrab = "5 - Solicitante de Refúgio"
                        Case 6
                            sClassTrab = "6 - Residente fora do Brasil"
                        Case 7
                            sClassTrab = "7 - Deficiente físico e com mais de 51 anos"
                        Case 8
                            sClassTrab = "8 - Com residência provisória e anistiado, em situação irregular"
                        Case 9
                            sClassTrab = "9 - Permanência no Brasil em razão de filhos ou cônjuge brasileiros"
                        Case 10
                            sClassTrab = "10 - Beneficiado pelo acordo entre países do Mercosul;"
                        Case 11
                            sClassTrab = "11 - Dependente de agente diplomático e/ou consular "
                            sClassTrab = sClassTrab & "de países que mantém convênio de reciprocidade "
                            sClassTrab = sClassTrab & "para o exercício de atividade remunerada no Brasil"
                        Case 12
                            sClassTrab = "12 - Beneficiado pelo Tratado de Amizade, Cooperação e Consulta "
                            sClassTrab = sClassTrab & "entre a República Federativa do Brasil e a República Portuguesa"

                        Case Else
                            sClassTrab = ""
                    End Select
                    ' Combines contract type and clause when a clause exists. Type "1" with clause
                    ' "X" gives "1 - X", and with no clause the cell holds just the type.
                    sClaus = ""
                    If .clauAsseg <> "" Then
                        sClaus = .TpContrato & " - " & .clauAsseg

                    Else
                        sClaus = .TpContrato
                    End If
                    ' Code 0 has its own text, so a zero plan type does not show as blank.
                    If .tpPlanRP = 0 Then
                        sIndPlanRP = "0-Sem segregação da massa"
                    ElseIf .tpPlanRP = 1 Then
                        sIndPlanRP = "1-Fundo em capitalização"
                    ElseIf .tpPlanRP = 2 Then
                        sIndPlanRP = "2-Fundo em repartição"
                    ElseIf .tpPlanRP = 3 Then
                        sIndPlanRP = "3-Mantido pelo Tesouro"
                    Else
                        sIndPlanRP = ""
                    End If

                    ' The leading vbTab leaves column 0 empty for the mark picture. Data columns
                    ' start at 1: date, time, company, branch, branch name, CPF, NIS, CodPessoa
                    ' (8), chvIdentificacao (9), matricula (10). The worker name lands in column
                    ' 29 because there is an empty column after procEmi. Other handlers read cells
                    ' by these positions, so adding or removing any field shifts them. Event
                    ' "S-2100" is shown as "S-2200". A mesdataBase of 3 appears as "03". A
                    ' previous employer's CNPJ gets a prefix of its inscription type and " - ".
                    ' The four obsContrTrab parts share a single column, and indTetoRGPS appears
                    ' in two columns.
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab _
                                       & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                                       & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa _
                                       & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab _
                                       & sTipoCateg & vbTab & sTipoVinc & vbTab _
                                       & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab _
                                       & .Exportado & vbTab & If(.Evento = "S-2100", "S-2200", .Evento) & vbTab & .versao & vbTab & .idEvento & vbTab _
                                       & .indRetificacao & vbTab _
                                       & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab _
                                       & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab _
                                       & .nomeTrab & vbTab & .Sexo & vbTab & sRacaCor & vbTab _
                                       & sEstadoCivil & vbTab & sGrInstr & vbTab & .nmSoc & vbTab _
                                       & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0) & vbTab & .codMunicipioNascto _
                                       & vbTab & .ufNascto & vbTab & .paisNascto & vbTab & .paisNacionalidade _
                                       & vbTab & .NomeMae & vbTab & .nomePai & vbTab & .nrCtps & vbTab & .serieCtps _
                                       & vbTab & .ufCtps & vbTab & .nrRIC & vbTab & .orgaoEmissorRIC & vbTab _
                                       & VB6Methods.Format6(.dtExpedicaoRIC, "dd/mm/yyyy", 0, 0) & vbTab & .nrRG & vbTab _
                                       & .orgaoEmissorRG & vbTab & VB6Methods.Format6(.dtExpedicaoRG, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & .nrRNE & vbTab & .orgaoEmissorRNE & vbTab & VB6Methods.Format6(.dtExpedicaoRNE, "dd/mm/yyyy", 0, 0) _
                                       & vbTab & .nrOC & vbTab & .orgaoEmissorOC & vbTab & VB6Methods.Format6(.dtExpedicaoOC, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & VB6Methods.Format6(.dtValidadeOC, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & .nrCNH & vbTab & vbTab & VB6Methods.Format6(.dtExpedicaoCNH, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & .ufCNH & vbTab & VB6Methods.Format6(.dtValidadeCNH, "dd/mm/yyyy", 0, 0) & vbTab _
                                       & VB6Methods.Format6(.dtPriHab, "dd/mm/yyyy", 0, 0) & vbTab & .categoriaCNH & vbTab & .tpLogradouroEndBR _
                                       & vbTab & .descLogradouroEndBR & vbTab & .nrLogradouroEndBR & vbTab _
                                       & .complementoEndBR & vbTab & .bairroEndBR & vbTab & .cepEndBR & vbTab _
                                       & .codMunicipioEndBR & vbTab & .ufEndBR & vbTab & .paisResidenciaEndExt & vbTab _
                                       & .descLogradouroEndExt & vbTab & .nrLogradouroEndExt & vbTab & .complementoEndExt & vbTab _
                                       & .bairroEndExt & vbTab & .nomeCidadeEndExt & vbTab & .codPostalEndExt & vbTab _
                                       & VB6Methods.Format6(.dtChegadaEstrang, "dd/mm/yyyy", 0, 0) & vbTab & sClassTrab & vbTab _
                                       & .casadoBrEstrang & vbTab & .filhosBrEstrang & vbTab & .defMotoraInfoDefic _
                                       & vbTab & .defVisualInfoDefic & vbTab & .defAuditivaInfoDefic & vbTab _
                                       & .defMentalInfoDefic & vbTab & .defIntelectualInfoDefic & vbTab _
                                       & .reabilitacaoInfoDefic & vbTab & .ObservacaoInfoDefic & vbTab _
                                       & .trabAposentado & vbTab & .fonePrincipalContato & vbTab _
                                       & .foneAlternativoContato & vbTab & .emaiPrincipalContato & vbTab _
                                       & .emaiAlternativoContato & vbTab & .tpRegimeTrab & vbTab _
                                       & .tpRegimePrev & vbTab & .nrRecINfPrelim & vbTab _
                                       & VB6Methods.Format6(.DtAdmissao, "dd/mm/yyyy", 0, 0) & vbTab & .tpAdmissao & vbTab _
                                       & .indAdmissao & vbTab & .indPrimeiroEmprego & vbTab & .tpRegimeJor _
                        & vbTab & .natAtividade & vbTab & VB.Right("0" & .mesdataBase, 2) & vbTab & .cnpjSindCategProf _
                        & vbTab & .optanteFGTS & vbTab & VB6Methods.Format6(.dtOpcaoFGTS, "dd/mm/yyyy", 0, 0) & vbTab & sHipoLeg _
                        & vbTab & .justContr & vbTab & sTpInclContr & vbTab & .tpInscrAlocTemp & vbTab & .nrInscrAlocTemp _
                        & vbTab & .tpInscrTomaServ & vbTab & .nrInscrTomaServ & vbTab & .cpfTrabSubstituidoTemp & vbTab _
                        & .matricTrabSubstituidoTemp & vbTab & vbTab & vbTab & .indProvimEstat & vbTab & .tpProvEstat & vbTab _
                        & VB6Methods.Format6(.dtNomeacaoEstat, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtPosseEstat, "dd/mm/yyyy", 0, 0) & vbTab _
                        & VB6Methods.Format6(.dtExercicioEstat, "dd/mm/yyyy", 0, 0) & vbTab & .tpPlanRP & vbTab & .nrProcJud & vbTab _
                        & .CodCargo & vbTab & .CodFuncao & vbTab & .codCateg & vbTab & VB6Methods.Format6(.dtIngrCarr, "dd/mm/yyyy", 0, 0) _
                        & vbTab & VB6Methods.Format6(.vlrSalFixo, "#,##0.00", 0, 0) & vbTab & .unidSalFixo & vbTab & .descSalVariavel & vbTab _
                        & sClaus & vbTab & VB6Methods.Format6(.dtTermino, "dd/mm/yyyy", 0, 0) & vbTab & .tpInscricaoLocTrab & vbTab _
                        & .nrInscricaoLocTrab & vbTab & .tpLogradLocTrabDom & vbTab & .dscLogradLocTrabDom & vbTab _
                        & .nrLogradLocTrabDom & vbTab & .complementoLocTrabDom & vbTab & .bairroLocTrabDom & vbTab _
                        & .cepLocTrabDom & vbTab & .codMunicLocTrabDom & vbTab & .ufLocTrabDom & vbTab & .qtdHorasTF _
                        & vbTab & .tpJornadaTF & vbTab & .dscTpJornadaTF & vbTab & .tmpParc & vbTab & .codJornadaSegTFix _
                        & vbTab & .codJornadaTerTFix & vbTab & .codJornadaQuaTFix & vbTab & .codJornadaQuiTFix & vbTab _
                        & .codJornadaSexTFix & vbTab & .codJornadaSabTFix & vbTab & .codJornadaDomTFix & vbTab _
                        & .codJornadaDiaVarTFix & vbTab & .cnpjSindTrabalhador & vbTab & .nrProcJudAlvJud & vbTab _
                        & If(.cnpjEmpregadorAnterior <> "", .tpInscAnt & " - ", "") _
                        & .cnpjEmpregadorAnterior & vbTab _
                        & VB6Methods.Format6(.dtInicioVinculoEmprAnterior, "dd/mm/yyyy", 0, 0) & vbTab _
                        & .matriculaEmpregadorAnterior & vbTab _
                        & .observacaoEmprAnterior & vbTab _
                        & .CodMotAfast & vbTab _
                        & VB6Methods.Format6(.dtIniAfast, "dd/mm/yyyy", 0, 0) & vbTab _
                        & VB6Methods.Format6(.dtDeslig, "dd/mm/yyyy", 0, 0) & vbTab _
                        & .obsContrTrab0 & .obsContrTrab1 & .obsContrTrab2 _
                        & .obsContrTrab3 & vbTab & vbTab & vbTab & .codCategOrigemTSVDS & vbTab _
                        & .cnpjOrigemTSVDS & vbTab & VB6Methods.Format6(.dtAdmissaoOrigemTSVDS, _
                        "dd/mm/yyyy", 0, 0) & vbTab & .matricOrigemTSVDS & vbTab & .categOrigemCedente _
                        & vbTab & .cnpjCedente & vbTab & .matriculaCedente & vbTab _
                        & VB6Methods.Format6(.dtAdmissaoCedente, "dd/mm/yyyy", 0, 0) & vbTab _
                        & sIndOnus & vbTab & .natEstagioTSVES & vbTab & .nivEstagioTSVES _
                        & vbTab & .areaAtuacaoTSVES & vbTab & .nrApoliceTSVES & vbTab _
                        & VB6Methods.Format6(.vlrBolsaTSVES, "#,##0.00", 0, 0) & vbTab _
                        & VB6Methods.Format6(.dtPrevistoTerminoTSVES, "dd/mm/yyyy", 0, 0) & vbTab _
                        & .cnpjInstEnsinoTSVES & vbTab & .nomeRazaoInstEnsTSVES & vbTab _
                        & .descLogradouroInstEnsTSVES & vbTab & .nrLogradouroInstEnsTSVES & vbTab _
                        & .bairroInstEnsTSVES & vbTab & .cepInstEnsTSVES & vbTab _
                        & .codMunicipioInstEnsTSVES & vbTab & .ufInstEnsTSVES & vbTab _
                        & .cnpjAgIntTSVES & vbTab & .nomeRazaoAgIntTSVES & vbTab _
                        & .descLogradouroAgIntTSVES & vbTab & .nrLogradouroAgIntTSVES & vbTab _
                        & .bairroAgIntTSVES & vbTab & .cepAgIntTSVES & vbTab _
                        & .codMunicipioAgIntTSVES & vbTab & .ufAgIntTSVES & vbTab _
                        & .cpfCoordenadorTSVES & vbTab & .nomeCoordenadorTSVES & vbTab & .nrReciboRetorno _
                        & vbTab & .ChaveAlteracao & vbTab & .indTetoRGPS & vbTab & .indAbonoPerm & vbTab _
                        & .indParcRemun & vbTab & .indRemunCargo & vbTab & .indTetoRGPS & vbTab _
                        & .dtIniAbono & vbTab & .dtIniParc & vbTab & .dtIngrCargo & vbTab & .dtIniCessao & vbTab _
                        & sIndPlanRP & vbTab & .objDet)


                    ' Progress updates once per added row. Because it is iReg times the share
                    ' computed from the whole set, a later block starts near zero and does not
                    ' reach 100 here.
                    oProgresso.CR_iTituloProcesso = "Carregando... "
                    oProgresso.CR_iTituloJanela = "Lendo informações"
                    oProgresso.CR_SetProgresso("Processando Registros...", CShort(iReg * iProgAux))
                End If

' The label also receives records past the 1500-row cap, so every path moves to the next record
' and the loop can end.
LeProxreg:
                Call .LeProximo()
            Loop


            ' With fewer than 14 rows, the row count is set from the control height, 230 units per
            ' row, so blank rows fill the visible area.
            If iReg < 14 Then
                GridHeader.Rows = GridHeader.Height / 230
            End If
            ' Export is available only when at least one record was added to the grid.
            If iReg > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
        End With

        ' Adds 30 empty rows. Their column 1 is blank, and the other handlers skip those rows or
        ' treat them as filler.
        For iCtEx = 1 To 30
            GridHeader.AddItem("")
        Next
        ' Forces the bar to 100 before closing it, because the per-row value may stop lower.
        oProgresso.CR_SetProgresso("Processando Registros......", 100)
        oProgresso.CR_Termina()

        GridHeader.Redraw = True
' Shared exit for success, early returns and errors. Restores repainting and the default mouse
' pointer.
SaidaSub:
        GridHeader.Redraw = True
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Shows the error through oErr and then resumes at SaidaSub, so the grid is redrawn even after a
' failure.
TrataErro:
        GridHeader.Redraw = True
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
                               "CmdBusca_Click", 0)
        Resume SaidaSub
        Resume

    End Sub


    ''' <summary>
    ''' Opens the dependents form modally for the selected row. All errors are ignored, so a failed
    ''' cell read leaves that property unset and the form still opens.
    ''' </summary>
    Private Sub cmdDependentes_Click() Handles cmdDependentes.Click
        On Error Resume Next

        With GridHeader
            ' An empty column 1 marks a blank filler row. In that case the toolbar's search-next
            ' button is clicked instead of opening the form.
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CR_TBAR_BUSCA_PROXIMO)
                Exit Sub
            End If
        End With

        With f77ESOS2100CadInicialVincDep
            ' Values come from RowSel by grid position: columns 1-4 are date, time, company and
            ' branch, column 9 is chvIdentificacao, column 8 is the value in position 8 of the row
            ' layout, and column 29 is the worker name.
            .CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
            .CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
            .CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 29)
            ' Mode 1 shows the form modally, so this handler waits until it closes.
            .Show(1, Nothing)
        End With

    End Sub

    ''' <summary>
    ''' Removes the mark picture from column 0 of every data row, meaning every row whose column 1
    ''' has text. Filler rows are skipped.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim iLin As Short

        With GridHeader
            For iLin = 1 To GridHeader.Rows - 1
                .Row = iLin
                .Col = 1
                If .Text <> "" Then
                    .Col = 0
                    ' Calling LoadPicture with no source returns an empty picture, which clears
                    ' the cell's mark.
                    .CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Switches exclusion mode. Going off sets column 0's width to 0, hiding the marks, and
    ''' disables the mark and exclusion buttons. Going on widens column 0 to 500 and enables them.
    ''' Marks already set stay in the cells either way.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

End Class
