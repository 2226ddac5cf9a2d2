' Clears the shared S-2100 record held in oEsoS2100 and looks up the receipt number of an S-2190
' event that was already exported for the same worker. pLimpaPropriedades resets the worker,
' contract and event fields of that object to empty strings or zero before another worker is
' loaded. BuscaReciboInfPrelim reads CodEmpresa, chvIdentificacao and cpfTrab from the same
' object, so those must be filled before it is called. It queries ESO_CAD_TRABALHADOR through the
' CR77Lib translator and the HSIS connection, first for a worker with a link and then for one
' without.
Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Text fields become empty strings and numeric codes become zero. CodEmpresa is not reset
    ''' here, so BuscaReciboInfPrelim can still filter by company after a reset.
    ''' </summary>
    Private Sub pLimpaPropriedades()
        With oEsoS2100
            .cpfTrab = ""
            .nisTrab = ""
            .CodPessoa = 0
            .chvIdentificacao = ""
            .matricula = ""
            .ESTipoCategoria = 0
            .ESTipoVinculo = 0
            .DtInicioIntervGeracao = ""
            .DtFinalIntervGeracao = ""
            .DtGeracao = ""
            .IndExportacao = ""
            .Exportado = ""
            .Evento = ""
            .versao = ""
            .idEvento = ""
            .indRetificacao = 0
            .nrRecibo = ""
            .tpAmb = 0
            .procEmi = 0
            .verProc = ""
            .tpInscricao = 0
            .nrInscricao = ""
            .nomeTrab = ""
            .dtAlteracao = ""
            .Sexo = ""
            .RacaCor = 0
            .EstadoCivil = 0
            .grauInstrucao = 0
            .dtNascto = ""
            .codMunicipioNascto = ""
            .ufNascto = ""
            .paisNascto = ""
            .paisNacionalidade = ""
            .NomeMae = ""
            .nomePai = ""
            .nrCtps = ""
            .serieCtps = ""
            .ufCtps = ""
            .nrRIC = ""
            .orgaoEmissorRIC = ""
            .dtExpedicaoRIC = ""
            .nrRG = ""
            .orgaoEmissorRG = ""
            .dtExpedicaoRG = ""
            .nrRNE = ""
            .orgaoEmissorRNE = ""
            .dtExpedicaoRNE = ""
            .nrOC = ""
            .orgaoEmissorOC = ""
            .dtExpedicaoOC = ""
            .dtValidadeOC = ""
            .nrCNH = ""
            .dtExpedicaoCNH = ""
            .ufCNH = ""
            .dtValidadeCNH = ""
            .dtPriHab = ""
            .categoriaCNH = ""
            .tpLogradouroEndBR = ""
            .descLogradouroEndBR = ""
            .nrLogradouroEndBR = ""
            .complementoEndBR = ""
            .bairroEndBR = ""
            .cepEndBR = ""
            .codMunicipioEndBR = ""
            .ufEndBR = ""
            .paisResidenciaEndExt = ""
            .descLogradouroEndExt = ""
            .nrLogradouroEndExt = ""
            .complementoEndExt = ""
            .bairroEndExt = ""
            .nomeCidadeEndExt = ""
            .codPostalEndExt = ""
            .dtChegadaEstrang = ""
            .classTrabEstrang = 0
            .casadoBrEstrang = ""
            .filhosBrEstrang = ""
            .defMotoraInfoDefic = ""
            .defVisualInfoDefic = ""
            .defAuditivaInfoDefic = ""
            .defMentalInfoDefic = ""
            .defIntelectualInfoDefic = ""
            .reabilitacaoInfoDefic = ""
            .ObservacaoInfoDefic = ""
            .trabAposentado = ""
            .fonePrincipalContato = ""
            .foneAlternativoContato = ""
            .emaiPrincipalContato = ""
            .emaiAlternativoContato = ""
            .tpRegimeTrab = 0
            .tpRegimePrev = 0
            .nrRecINfPrelim = ""
            .DtAdmissao = ""
            .tpAdmissao = 0
            .indAdmissao = 0
            .indPrimeiroEmprego = ""
            .tpRegimeJor = 0
            .natAtividade = 0
            .mesdataBase = 0
            .cnpjSindCategProf = ""
            .optanteFGTS = 0
            .dtOpcaoFGTS = ""
            .hipLeg = 0
            .tpInscrAlocTemp = 0
            .nrInscrAlocTemp = ""
            .cpfTrabSubstituidoTemp = ""
            .matricTrabSubstituidoTemp = ""
            .indProvimEstat = 0
            .tpProvEstat = 0
            .dtNomeacaoEstat = ""
            .dtPosseEstat = ""
            .dtExercicioEstat = ""
            .CodCargo = ""
            .CodFuncao = ""
            .codCateg = ""
            .vlrSalFixo = 0
            .unidSalFixo = 0
            .descSalVariavel = ""
            .TpContrato = 0
            .dtTermino = ""
            .tpInscricaoLocTrab = 0
            .nrInscricaoLocTrab = ""
            .tpLogradLocTrabDom = ""
            .dscLogradLocTrabDom = ""
            .nrLogradLocTrabDom = ""
            .complementoLocTrabDom = ""
            .bairroLocTrabDom = ""
            .cepLocTrabDom = ""
            .codMunicLocTrabDom = ""
            .ufLocTrabDom = ""
            .cpfSubstituidoDom = ""
            .matricAntDom = ""
            .dtTransfDom = ""
            .qtdHorasTF = 0
            .tpJornadaTF = 0
            .dscTpJornadaTF = ""
            .codJornadaSegTFix = ""
            .codJornadaTerTFix = ""
            .codJornadaQuaTFix = ""
            .codJornadaQuiTFix = ""
            .codJornadaSexTFix = ""
            .codJornadaSabTFix = ""
            .codJornadaDomTFix = ""
            .codJornadaDiaVarTFix = ""
            .cnpjSindTrabalhador = ""
            .nrProcJudAlvJud = ""
            .cnpjEmpregadorAnterior = ""
            .dtInicioVinculoEmprAnterior = ""
            .matriculaEmpregadorAnterior = ""
            .observacaoEmprAnterior = ""
            .codCategOrigemTSVDS = ""
            .cnpjOrigemTSVDS = ""
            .dtAdmissaoOrigemTSVDS = ""
            .matricOrigemTSVDS = ""
            .categOrigemCedente = ""
            .cnpjCedente = ""
            .matriculaCedente = ""
            .dtAdmissaoCedente = ""
            .infoOnusCedente = 0
            .natEstagioTSVES = ""
            .nivEstagioTSVES = ""
            .areaAtuacaoTSVES = ""
            .nrApoliceTSVES = ""
            .vlrBolsaTSVES = 0
            .dtPrevistoTerminoTSVES = ""
            .cnpjInstEnsinoTSVES = ""
            .nomeRazaoInstEnsTSVES = ""
            .descLogradouroInstEnsTSVES = ""
            .nrLogradouroInstEnsTSVES = ""
            .bairroInstEnsTSVES = ""
            .cepInstEnsTSVES = ""
            .codMunicipioInstEnsTSVES = ""
            .ufInstEnsTSVES = ""
            .cnpjAgIntTSVES = ""
            .nomeRazaoAgIntTSVES = ""
            .descLogradouroAgIntTSVES = ""
            .nrLogradouroAgIntTSVES = ""
            .bairroAgIntTSVES = ""
            .cepAgIntTSVES = ""
            .codMunicipioAgIntTSVES = ""
            .ufAgIntTSVES = ""
            .cpfCoordenadorTSVES = ""
            .nomeCoordenadorTSVES = ""
            .nrReciboRetorno = ""
            .dtIniAfast = ""
            .dtDeslig = ""
            .nmSoc = ""
            .infoCota = ""
            .hipLeg = 0
            .justContr = ""
            .tpInscrTomaServ = 0
            .nrInscrTomaServ = ""
            .tpPlanRP = 0
            .nrProcJud = ""
            .codCateg = ""
            .codCarreira = ""
            .dtIngrCarr = ""
            .indTetoRGPS = ""
            .indAbonoPerm = ""
            .indParcRemun = ""
            .indRemunCargo = ""
            .dtIngSvPub = ""
            .dtIniAbono = ""
            .dtIniParc = ""
            .dtIngrCargo = ""
            .dtIniCessao = ""
        End With

    End Sub

    ''' <summary>
    ''' Returns the receipt of the newest exported S-2190 row, but only when that row's DtAdmissao
    ''' equals pDtAdmissao; otherwise it returns an empty string. Each query compares only its first
    ''' ordered row. For example, if the newest row has another admission date and an older row
    ''' matches, the first query gives empty and the search moves on to the second query.
    ''' </summary>
    Private Function BuscaReciboInfPrelim(ByVal pDtAdmissao As String) As String

        ' Any runtime error jumps to TrataErro, which shows the message and then goes through the
        ' same cleanup as a normal exit.
        On Error GoTo TrataErro

        Dim Sql As String
        Dim rs As ADODB.Recordset
        ' Empty is the default, so every path that finds no matching row returns an empty string.
        BuscaReciboInfPrelim = ""

        Sql = "SELECT * FROM ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE "
        ' Values are placed inside $[...] and % markers, which CR_Traduz converts into the SQL
        ' that is finally executed.
        Sql = Sql & " CodEmpresa =$[" & oEsoS2100.CodEmpresa & "]"
        Sql = Sql & " AND chvIdentificacao =$[" & oEsoS2100.chvIdentificacao & "]"

        Sql = Sql & " AND Exportado = $[S]"
        Sql = Sql & " AND Evento = $[S-2190]"
        ' Only rows generated for the current environment in gTipoAmbAtualeSocial qualify, so a
        ' receipt from another environment is never reused.
        Sql = Sql & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' A nonzero category and link select the rows of a worker with a link, matched by
        ' chvIdentificacao.
        Sql = Sql & " AND ESTipoCategoria <> %0"
        Sql = Sql & " AND EsTipoVinculo <> %0"
        Sql = Sql & " AND nrReciboRetorno Is not Null"
        ' When BDClasse is not 1, rows whose receipt equals this literal are also excluded. When
        ' BDClasse is 1, only the null check applies.
        If HSIS.BDClasse <> 1 Then
            Sql = Sql & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Rows come newest first, with ties on date and time broken by the largest receipt. Only
        ' this first row is read below.
        Sql = Sql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With CR77Lib.oSQL
            ' If translation fails, the error is shown with the generated text and control jumps
            ' to the exit. rs is still Nothing at that point, which is why the exit checks for
            ' Nothing.
            If .CR_Traduz(Sql, False) Then
                rs = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo TrataSaida
            End If
        End With

        If Not rs.EOF Then
            If IsDBNull(rs.Fields("nrReciboRetorno").Value) Then
                BuscaReciboInfPrelim = ""
            Else
                ' A different admission date means the S-2190 row belongs to another admission, so
                ' its receipt is not returned.
                If rs.Fields("DtAdmissao").Value = pDtAdmissao Then
                    BuscaReciboInfPrelim = rs.Fields("nrReciboRetorno").Value
                Else
                    BuscaReciboInfPrelim = ""
                End If
            End If
        End If

        ' A receipt found for the worker with a link ends the search, and the second query is
        ' skipped.
        If Trim(BuscaReciboInfPrelim) <> "" Then
            GoTo TrataSaida
        End If

        ''Para empregados sem vinculo, mesmo que ele já tenha sido aumado para um evento 2200, ou seja, com vinculo, deve-se sempre enviar
        ''o evento 2190 para ele.
        Sql = "SELECT * FROM ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE "
        Sql = Sql & " CodEmpresa =$[" & oEsoS2100.CodEmpresa & "]"
        ' The search now matches by cpfTrab instead of chvIdentificacao, because the rows sought
        ' are those without a link.
        Sql = Sql & " AND cpfTrab =$[" & oEsoS2100.cpfTrab & "]"

        Sql = Sql & " AND Exportado = $[S]"
        Sql = Sql & " AND Evento = $[S-2190]"
        Sql = Sql & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' A zero category and link select only rows registered without a link.
        Sql = Sql & " AND ESTipoCategoria = %0"
        Sql = Sql & " AND EsTipoVinculo = %0"
        Sql = Sql & " AND nrReciboRetorno Is not Null"
        If HSIS.BDClasse <> 1 Then
            Sql = Sql & " AND nrReciboRetorno <> $[@@] "
        End If
        Sql = Sql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                ' The first recordset is closed before the variable is replaced by the second
                ' result.
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
                rs = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo TrataSaida
            End If
        End With

        ' The same rule as in the first query applies: the newest row counts only if its admission
        ' date matches.
        If Not rs.EOF Then
            If IsDBNull(rs.Fields("nrReciboRetorno").Value) Then
                BuscaReciboInfPrelim = ""
            Else
                If rs.Fields("DtAdmissao").Value = pDtAdmissao Then
                    BuscaReciboInfPrelim = rs.Fields("nrReciboRetorno").Value
                Else
                    BuscaReciboInfPrelim = ""
                End If
            End If
        End If

' Normal completion, a translation failure and an error all pass through here. rs is closed only
' if it was created and is still open.
TrataSaida:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        End If
        rs = Nothing
        Exit Function

' After the message is shown, execution resumes at TrataSaida, so the recordset is still closed.
' The caller receives whatever was assigned before the failure, which is empty unless a receipt
' had already been set.
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume TrataSaida
        Resume
    End Function

End Class
