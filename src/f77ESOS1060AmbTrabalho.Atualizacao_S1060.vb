' Generates S-1060 work-environment records for one competence month, by comparing each
' environment row from the risk map with its stored history and writing inclusion, alteration or
' exclusion records. Atualizacao_S1060 first checks the user's privilege and validates the date
' interval. It then loads company, filial and filial parameters into shared form fields and builds
' the risk map for the interval. Next it walks every distinct environment code of the company and
' every oEsoSLCRisco row under it, filling oEsoS1060 and saving it. It ends by writing totals to
' the oResumo summary and refreshing the list.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Partial Friend Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form

#Region " Declaração de Objetos e Variáveis "

    'Evento S-1060

    ' Dados Historicos

#End Region

#Region " Atualização Ambientes de Trabalho "

    ''' <summary>
    ''' All early aborts after the progress window is set up jump to PULASAIDA so the window is
    ''' closed; the validation exits before that point return directly because nothing has been
    ''' opened yet.
    ''' </summary>
    Private Sub Atualizacao_S1060()

        Dim lfIntervalo As Double
        Dim iLinha As Integer
        Dim lfPercent As Double
        Dim lsSql As String = ""
        Dim iArqLog As Short
        Dim iConta As Integer
        Dim oRs As Recordset
        Dim lbAlterado As Boolean
        Dim lbNaoGerado As Boolean
        Dim ldDataGeracao As Date
        Dim lsHoraGeracao As String = ""
        ' Change flags, one per field position; only indexes 1 to 40 are turned into the
        ' 40-character ChaveAlteracao, so index 19 becomes the 19th character of the key.
        Dim aCampos(64) As Short
        ' iAno counts inclusions, iMesAlt alterations and iMes exclusions, as the summary lines at
        ' the end report them.
        Dim iAnoAlt, iMesFim, i As Short
        Dim iMesAlt, iAno, iMes As Integer


        On Error GoTo Err_Process

        ' The routine stops silently when this privilege check returns False.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvLeitura, 0) = False Then
            Exit Sub
        End If


        ' A True return skips generation but still passes through PULASAIDA to close the progress
        ' window.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1060") = True Then
            GoTo PULASAIDA
        End If


        If iArqLog <> 0 Then FileClose6(iArqLog)

        'Resumo de Geracao
        oResumo = Nothing
        ' Each run gets a fresh summary; the file name pads the station number to four digits, so
        ' station 7 gives Log_S1060_0007.txt.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1060_"
            .CR_Formato = 0
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1060"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1060_" & Strings.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        'Valida Inicio Intervalo
        If IsDate6(Me.txeDataInicial.FormattedText) = False Then
            Call oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataInicial.SetFocus()
            Exit Sub
        End If

        'Valida Final Intervalo
        If IsDate6(Me.txeDataFinal.FormattedText) = False Then
            Call oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' A negative day difference means the final date comes before the initial date.
        If DateDiff6("d", Me.txeDataInicial.FormattedText, Me.txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call oErr.CR_Msg(238, 16, "Crítica")
            Me.txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Both dates must share month and year; 15/03 to 02/04 of the same year is rejected even
        ' though the interval is valid.
        If Month(CDate(Me.txeDataInicial.FormattedText)) <> Month(CDate(Me.txeDataFinal.FormattedText)) Or Year(CDate(Me.txeDataInicial.FormattedText)) <> Year(CDate(Me.txeDataFinal.FormattedText)) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", 16, "Crítica")
            Exit Sub
        End If

        'cria gerenciador de progresso
        lfIntervalo = Timer6()
        ' Spins until Timer6 has advanced by more than 1 or has dropped below the start value, so
        ' a counter that wraps back to zero cannot keep the loop running.
        Do While Timer6() <= lfIntervalo + 1 AndAlso Timer6() >= lfIntervalo
        Loop

        ' One date and time stamp is captured here and reused for every record written in this
        ' run.
        ldDataGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
        lsHoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iMesAlt = 0
        iMes = 0
        iAno = 0
        lbNaoGerado = True

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Ambientes de Trabalho (S-1060)"
            .CR_iTituloProcesso = "Processando..."
            Call .CR_SetProgresso("", 0)
        End With

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            Call .CR_BuscaEmpresas()
            ' A nonzero return from the company lookup aborts the run.
            If .CR_Retorno <> 0 Then GoTo PULASAIDA
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Val turns an empty or non-numeric parameter into 0, which is treated the same as an
        ' undefined filial.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", 16, "Crítica")
            GoTo PULASAIDA
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            Call .MontaSet()
            If .Retorno = 0 Then
                ' Type 1 takes the full CGC, any other type the CPF; if the filial lookup fails,
                ' sNrInEmpresa keeps whatever value it already held.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        'Data de Início da Obrigação Legal
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 3 (obligation start) is required, parameter 20 is optional, and parameter
            ' 630 is required again below.
            .FilNroSequencial = 3
            Call .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 3", vbInformation, Nothing)
                GoTo PULASAIDA
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            Call .MontaSet()
            If .Retorno = 0 Then sNatJuridica = .FilConteudoParam

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            Call .MontaSet()
            ' In this single-line If, both the message and the GoTo belong to the Else part, so
            ' the run aborts only when parameter 630 is missing.
            If .Retorno = 0 Then iIdentifAmbiente = .FilConteudoParam Else MsgBox6("Informe o parametro de Filial nº 630", vbInformation, Nothing) : GoTo PULASAIDA
        End With

        ' The risk map is built for the chosen interval before the environment codes are queried
        ' below.
        Call CR_sGeraMapaRiscos_eSocial_25Detalhado(P_EmpExMed, txeDataInicial.FormattedText, txeDataFinal.FormattedText, sTipoEmpresa, "S-1060")

        'Monta a SQL
        lsSql = "SELECT DISTINCT  emrCodAmbiente"
        lsSql = lsSql & " FROM ESO_SAU_LOT_CARGO_RISCO"
        lsSql = lsSql & " WHERE "
        ' Single quotes in the company code are doubled so it stays inside the SQL string literal.
        lsSql = lsSql & " emrCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        lsSql = lsSql & " ORDER BY  emrCodAmbiente ASC"

        ' The first pass only counts rows, and the query is run again to iterate. With 4 codes,
        ' lfPercent is 25, and the third code reports (2+1)*25 = 75 percent.
        oRs = HSIS.BDConexao.Execute(lsSql)
        iLinha = 0
        Do While Not oRs.EOF
            iLinha = iLinha + 1
            oRs.MoveNext()
        Loop
        ' A nonzero Integer counts as True here, so this guards the division against a zero count.
        If iLinha Then
            lfPercent = (100 / iLinha)
            iConta = 0
        End If
        If iLinha = 0 Then
            MsgBox6("Não há mapa de riscos a ser processado para esta competência!", 16, "Crítica")
        Else
            oRs.Close()
            oRs = HSIS.BDConexao.Execute(lsSql)
            Do While Not oRs.EOF
                'carrega o gestor
                With oEsoSLCRisco
                    .CodEmpresa = HSIS.CodEmpresa
                    .CodAmbiente = oRs.Fields("emrCodAmbiente").Value
                    .TotalSet = True
                    ' With TotalSet True, MontaSet positions on the first row for this environment
                    ' code, and the inner loop then follows LeProximo until Retorno becomes
                    ' nonzero.
                    Call .MontaSet(P_EmpExMed)
                End With

                Do While oEsoSLCRisco.Retorno = 0

                    ' The H-prefixed values and bHistAnterior that are compared below for this row
                    ' are read right after this call, so it must run before any field is filled.
                    Call sBuscaHistorico(oEsoSLCRisco.CodEmpresa, oEsoSLCRisco.NroFilial, oEsoSLCRisco.CodAmbiente)

                    For i = 0 To 40
                        aCampos(i) = 0
                    Next i
                    lbAlterado = False
                    With oEsoS1060
                        .DataGeracao = ldDataGeracao
                        .HoraGeracao = lsHoraGeracao
                        .CodEmpresa = oEsoSLCRisco.CodEmpresa
                        .NroFilial = oEsoSLCRisco.NroFilial
                        .CodAmbiente = oEsoSLCRisco.CodAmbiente
                        .IdentAmbiente = "0"
                        .Exportado = ""
                        .Evento = "S-1060"
                        .versao = ""

                        .tpAmb = iIdentifAmbiente
                        .procEmi = 1
                        .verProc = "Humanus_" & HSIS.VERSAO

                        .tpInscricao = Val(sTipoEmpresa)
                        .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)

                        ' Without earlier history, the start is the obligation start, or the
                        ' competence if that is later. The fixed-width yyyy-mm strings compare as
                        ' text, so with competence 202405 and a start of 2023-01, the start
                        ' becomes 2024-05.
                        If bHistAnterior = False Then
                            'Data de início do histórico
                            .dtIniValidade = dtIniValidade
                            If Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2) > dtIniValidade Then .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2)
                            .dtFimValidade = ""
                        Else
                            'Data de início do histórico
                            .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2)
                            .dtFimValidade = ""
                        End If
                        ' A start or end whose first four characters are not numeric is blanked
                        ' instead of being stored partially.
                        If IsNumeric6(Strings.Left(.dtIniValidade, 4)) = False Then .dtIniValidade = ""
                        If IsNumeric6(Strings.Left(.dtFimValidade, 4)) = False Then .dtFimValidade = ""

                        'Verifica a data de alteração
                        If Format6(oEsoSLCRisco.DataRegistro, "yyyy/mm/dd", 0, 0) > Format6(.dtIniValidade, "yyyy/mm/dd", 0, 0) Then
                            ' A row registered after this record's start moves the start to its
                            ' registration month. Later rows keep the obligation start.
                            .dtIniValidade = Year(oEsoSLCRisco.DataRegistro) & "-" & Format6(Month(oEsoSLCRisco.DataRegistro), "0#", 0, 0)
                        End If

                        'TIPO DE INSCRIÇÃO DO AMBIENTE
                        .tpInscAmbiente = oEsoSLCRisco.TpInscr
                        ' Each field that differs from history marks the row as changed and sets
                        ' its own key position: 19 type, 20 number, 21 lotação, 22 local, 23
                        ' description, 24 name.
                        If .tpInscAmbiente <> HtpInscAmbiente Then lbAlterado = True : aCampos(19) = 1

                        'NUMERO DE INSCRICAO DO AMBIENTE
                        .nrInscAmbiente = ESO_Valida_Texto(ByVal6(oEsoSLCRisco.NrInscr), 15)
                        If .nrInscAmbiente <> HnrInscAmbiente Then lbAlterado = True : aCampos(20) = 1

                        'LOCAL DO AMBIENTE
                        .LocalAmbiente = oEsoSLCRisco.LocalAmbiente
                        If .LocalAmbiente <> HLocalAmbiente Then lbAlterado = True : aCampos(22) = 1

                        ' The lotação code is filled and compared only when LocalAmbiente is 2;
                        ' otherwise it is cleared and never marks a change.
                        If .LocalAmbiente = 2 Then

                            'CÓDIGO DA LOTAÇÃO PARA O AMBIENTE DE TRABALHO
                            .codLotacaoAmbiente = ESO_Valida_Texto(ByVal6(oEsoSLCRisco.codLotacaoAmbiente), 30)
                            If .codLotacaoAmbiente <> HcodLotacaoAmbiente Then lbAlterado = True : aCampos(21) = 1
                        Else
                            .codLotacaoAmbiente = ""
                        End If

                        'DESCRIÇÃO DO AMBIENTE
                        .DescrAmbiente = ESO_Valida_Texto(oEsoSLCRisco.DescrAmbiente0 & oEsoSLCRisco.DescrAmbiente1 & oEsoSLCRisco.DescrAmbiente2 & oEsoSLCRisco.DescrAmbiente3 & oEsoSLCRisco.DescrAmbiente4 & oEsoSLCRisco.DescrAmbiente5 & oEsoSLCRisco.DescrAmbiente6 & oEsoSLCRisco.DescrAmbiente7 & oEsoSLCRisco.DescrAmbiente8 & oEsoSLCRisco.DescrAmbiente9 & oEsoSLCRisco.DescrAmbiente10 & oEsoSLCRisco.DescrAmbiente11 & oEsoSLCRisco.DescrAmbiente12 & oEsoSLCRisco.DescrAmbiente13 & oEsoSLCRisco.DescrAmbiente14 & oEsoSLCRisco.DescrAmbiente15 & oEsoSLCRisco.DescrAmbiente16 & oEsoSLCRisco.DescrAmbiente17 & oEsoSLCRisco.DescrAmbiente18 & oEsoSLCRisco.DescrAmbiente19 & oEsoSLCRisco.DescrAmbiente20 & oEsoSLCRisco.DescrAmbiente21 & oEsoSLCRisco.DescrAmbiente22 & oEsoSLCRisco.DescrAmbiente23, 6000)
                        If .DescrAmbiente <> HDescrAmbiente Then lbAlterado = True : aCampos(23) = 1

                        'NOME DO AMBIENTE
                        .nmAmb = oEsoSLCRisco.NomeAmbiente
                        If .nmAmb <> HnmAmb Then lbAlterado = True : aCampos(24) = 1

                        .dtIniNovaValidadeAlt = ""
                        .dtFimNovaValidadeAlt = ""

                        ' With no history, each row becomes an inclusion whose change key is forty
                        ' zeros, and it is saved only when BuscaChave returns False.
                        If bHistAnterior = False Then

                            lbNaoGerado = False
                            .Operacao = "I"
                            'Conta Inclusões
                            iAno = iAno + 1
                            .IndExportacao = "S"
                            .ChaveAlteracao = String6(40, "0")
                            .nroRecibo = ""
                            If .BuscaChave = False Then
                                ' The event id comes from the inscription type, the inscription
                                ' number and the event code, and it is fetched only for records
                                ' about to be saved.
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                .Salva(1)
                            End If
                        Else
                            ' With history and no differences, nothing is written for this row and
                            ' lbNaoGerado is left unchanged.
                            If lbAlterado = True Then
                                '===============================================================================================
                                'Insere um registro na tabela histórica com as alterações - Cabeçalho até o sequencial anterior
                                '===============================================================================================
                                Call .BuscaChaveHistorico()
                                lbNaoGerado = False
                                .Operacao = "I"
                                'Conta Inclusões
                                iAno = iAno + 1
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                ' The key spells out the flags: a change to the name only gives a
                                ' 1 at position 24 and zeros everywhere else.
                                For i = 1 To 40
                                    .ChaveAlteracao = .ChaveAlteracao & CStr(aCampos(i))
                                Next i
                                .nroRecibo = ""
                                If .BuscaChave = False Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                    .Salva(1)
                                End If

                                ' If the validity start matches the historical start, the history
                                ' record is reloaded and written as an exclusion. Otherwise it is
                                ' written as an alteration carrying a new validity period.
                                If .dtIniValidade = HdtIniValidade Then

                                    '===============================================================================================
                                    'Insere um registro na tabela histórica com as alterações - Cabeçalho até o sequencial anterior
                                    '===============================================================================================
                                    Call .BuscaRegHistorico()
                                    .DataGeracao = ldDataGeracao
                                    .HoraGeracao = lsHoraGeracao
                                    lbNaoGerado = False
                                    .Operacao = "E"
                                    'Conta Exclusões
                                    iMes = iMes + 1
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .Exportado = ""

                                    .nroRecibo = ""
                                    If .BuscaChave = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                        .Salva(1)
                                    End If

                                Else
                                    'Previne alteraçao de início de validade

                                    '===============================================================================================
                                    'Insere um registro na tabela histórica com as alterações - Cabeçalho até o sequencial anterior
                                    '===============================================================================================
                                    Call .BuscaRegHistorico()
                                    .DataGeracao = ldDataGeracao
                                    .HoraGeracao = lsHoraGeracao
                                    lbNaoGerado = False
                                    .Operacao = "A"
                                    'Conta Alterações
                                    iMesAlt = iMesAlt + 1
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .Exportado = ""
                                    ' The new period starts at whatever dtIniValidade holds after
                                    ' BuscaRegHistorico and ends in the month before the
                                    ' generation date.
                                    .dtIniNovaValidadeAlt = .dtIniValidade
                                    iAnoAlt = Year(ldDataGeracao)
                                    iMesFim = Month(ldDataGeracao)
                                    iMesFim = iMesFim - 1

                                    ' January rolls back to December of the previous year, so a
                                    ' generation in January 2025 gives an end of 2024-12.
                                    If iMesFim = 0 Then
                                        iMesFim = 12
                                        iAnoAlt = iAnoAlt - 1
                                    End If

                                    .dtFimNovaValidadeAlt = Format6(iAnoAlt, "000#", 0, 0) & "-" & Format6(iMesFim, "0#", 0, 0)

                                    For i = 0 To 40
                                        aCampos(i) = 0
                                    Next i
                                    ' An alteration record carries a key whose only set flag is
                                    ' position 30.
                                    aCampos(30) = 1

                                    For i = 1 To 40
                                        .ChaveAlteracao = .ChaveAlteracao & CStr(aCampos(i))
                                    Next i

                                    .nroRecibo = ""
                                    If .BuscaChave = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                        .Salva(1)
                                    End If
                                    ' The key is cleared so the next row does not start from the
                                    ' alteration key.
                                    .ChaveAlteracao = ""

                                End If

                            End If
                        End If

                    End With

                    'INCREMENTA PROGRESSO
                    oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oEsoSLCRisco.NroFilial
                    ' The percentage uses iConta, which advances only once per environment code,
                    ' so every row of the same code reports the same value.
                    Call oProgresso.CR_SetProgresso("Atualização Estabelecimentos (S-1060)...", (iConta + 1) * lfPercent)
                    ' Lets the form repaint and process messages between rows.
                    DoEvents6()

                    oEsoSLCRisco.LeProximo()
                Loop
                iConta = iConta + 1

                oRs.MoveNext()
            Loop
            oRs.Close()
            ' lbNaoGerado stays True only if no row reached any of the save branches.
            If lbNaoGerado = True Then
                oResumo.CR_GravaTexto("O evento S-1060 NÃO foi gerado por não haver alterações nos dados!")
            End If
            ' The list is reloaded after the records have been written.
            Call sCarregaLista()

            ' The generation header is written only when at least one record was counted.
            If iAno + iMesAlt + iMes <> 0 Then
                oResumo.CR_GravaTexto("Geração " & CStr(ldDataGeracao) & " - " & lsHoraGeracao)
                oResumo.CR_GravaTexto(" ")
            End If

            oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iAno)
            oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iMesAlt)
            oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iMes)
            oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iAno + iMesAlt + iMes)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)


            ' Shows the summary; the totals are written whether or not anything was generated.
            oResumo.CR_ExibeResumo(True)

            If iArqLog Then FileClose6(iArqLog)
            oResumo = Nothing
        End If

' Reached by normal completion, by the aborts above and by the error handler, so the progress
' window is always closed here.
PULASAIDA:
        Call oProgresso.CR_Termina()

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Err_Process:
        ' After showing the error, execution resumes at PULASAIDA so the progress window and mouse
        ' pointer are restored.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1060 Atualização Estabelecimentos", 0)
        Resume PULASAIDA
        Resume

    End Sub
#End Region

End Class
