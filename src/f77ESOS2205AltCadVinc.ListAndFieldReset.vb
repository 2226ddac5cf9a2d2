' Handles the form's list selection, change-type option buttons and competence field, and resets
' both the on-screen fields and the in-memory `oEsoS2100` record. `opAlter_Click` stores the
' chosen change type in `mTipoAlteracao`, and `txeCompet_Change` reads it to reload the same kind
' of list. Picking an item in `lstLista` clears the fields and runs `CmdBusca_Click` to fill them.
' Every path that reloads or searches sets the toolbar to "2212200" and sets `iExclGeracao` to
' True. `sLimpaPropriedades` empties the record object field by field, using "" for text and 0 for
' numbers.
Imports vb = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Math
Imports HAssinaXML.clsAssinaXML
Imports HGeraXML2_5

Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VB6Form

#Region "   procedimentos click botÃµes, checkbox, tab ..."
    ''' <summary>
    ''' Resets the screen before loading the picked item: clears the fields, returns to the first
    ''' tab, clears `idEvExcl` and disables the delete, select-all, clear-all, generate-delete and
    ''' export buttons. Only after that does it run `CmdBusca_Click`, so the search result lands on
    ''' a clean form.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        SSTab1.Tab = 0
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        ' If the list is empty, the search does not run and the toolbar is not touched.
        ' `iExclGeracao` keeps its old value, and the buttons disabled above stay disabled.
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub


    ''' <summary>
    ''' Maps the option index to `mTipoAlteracao`: 0 gives 1, 1 gives 2, and anything else gives 3.
    ''' For example, Index 2 gives 3 and loads the list without vínculos. Each branch reloads its
    ''' list, sets the same toolbar string, sets `iExclGeracao` to True and disables
    ''' `cmdDependentes`.
    ''' </summary>
    Private Sub opAlter_Click(ByRef Index As Short)
        Select Case Index

            Case 0

                ' `mTipoAlteracao` is kept so that `txeCompet_Change` reloads this same list type
                ' when the competence changes.
                mTipoAlteracao = 1
                sCarregaListaAltCad()
                CRTBAR1.CR_SetBarra("2212200")
                iExclGeracao = True
                cmdDependentes.Enabled = False

            Case 1
                mTipoAlteracao = 2
                'monta a lista das alteraÃ§Ãµes contratuais (inclui lista de vinculos - sem titular !!!! - )
                sCarregaListaAltContrComVinc()
                CRTBAR1.CR_SetBarra("2212200")
                iExclGeracao = True
                cmdDependentes.Enabled = False

            ' Index 2, and any other index not caught above, falls here, so an unexpected index
            ' still loads the list without vínculos instead of doing nothing.
            Case Else
                mTipoAlteracao = 3
                'monta a lista das alteraÃ§Ãµes contratuais    (nÃ£o inclui lista de vinculos !!!! - )
                sCarregaListaAltContrSemVinc()
                CRTBAR1.CR_SetBarra("2212200")
                iExclGeracao = True
                cmdDependentes.Enabled = False

        End Select

    End Sub

#End Region

#Region "  procedimentos auxiliares"

    ''' <summary>
    ''' Passing True makes `txCampo(0)` to `txCampo(3)` read-only and False makes them editable
    ''' again. `txCampo(4)` is outside the loop and keeps its current Locked state.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)

        Dim Indice As Short

        For Indice = 0 To 3
            txCampo(Indice).Locked = pTipo
        Next Indice

    End Sub

    ''' <summary>
    ''' Sets input limits per field: indexes 0, 1 and 3 accept a single character, while 2 and 4
    ''' accept up to 40. The indexes here must stay in step with the controls in the `txCampo`
    ''' array.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 40
        txCampo(3).MaxLength = 1
        txCampo(4).MaxLength = 40
    End Sub


    ''' <summary>
    ''' Empties only `txCampo(0)` to `txCampo(3)`, so `txCampo(4)` keeps its text. It also disables
    ''' `cmdDependentes`, because no loaded record is in place once the fields are cleared.
    ''' </summary>
    Private Sub sLimpaCampos()

        Dim Indice As Short

        For Indice = 0 To 3
            txCampo(Indice).Text = ""
        Next Indice

        cmdDependentes.Enabled = False

    End Sub

#End Region

#Region "rotinas gerais"

    ''' <summary>
    ''' Resets every property listed below on `oEsoS2100`, setting text properties to "" and numeric
    ''' ones to 0. This stops values from a previously loaded worker carrying into the next event
    ''' when only some properties are refilled. A property added to the record must also be added
    ''' here, or it keeps its old value between records.
    ''' </summary>
    Private Sub sLimpaPropriedades()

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

            'DADOS GERADOS
            .versao = "" 'provavelmente nÃ£o serÃ¡ utilizado ...
            ' `indRetificacao` returns to 0 and `nrRecibo` is emptied, so the next record starts
            ' without a receipt number from the previous one.
            .idEvento = ""
            .indRetificacao = 0
            .nrRecibo = ""

            'DADOS IDE
            .tpAmb = 0
            .procEmi = 0
            .verProc = ""

            'identificaÃ§Ã£o do declarante
            .tpInscricao = 0
            .nrInscricao = ""

            '  dadosTrab
            .nomeTrab = ""
            .dtAlteracao = ""
            .Sexo = ""
            .RacaCor = 0
            .EstadoCivil = 0
            .grauInstrucao = 0

            '  dadosNasc

            .dtNascto = ""
            .codMunicipioNascto = ""
            .ufNascto = ""
            .paisNascto = ""
            .paisNacionalidade = ""
            .NomeMae = ""
            .nomePai = ""

            '  documentos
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

            '   endereByrasil
            .tpLogradouroEndBR = ""
            .descLogradouroEndBR = ""
            .nrLogradouroEndBR = ""
            .complementoEndBR = ""
            .bairroEndBR = ""
            .cepEndBR = ""
            .codMunicipioEndBR = ""
            .ufEndBR = ""
            '  endereExterior
            .paisResidenciaEndExt = ""
            .descLogradouroEndExt = ""
            .nrLogradouroEndExt = ""
            .complementoEndExt = ""
            .bairroEndExt = ""
            .nomeCidadeEndExt = ""
            .codPostalEndExt = ""


            '  trabEstrangeiro
            .dtChegadaEstrang = ""
            .classTrabEstrang = 0
            .casadoBrEstrang = ""
            .filhosBrEstrang = ""

            '  infoDeficiencia
            .defMotoraInfoDefic = ""
            .defVisualInfoDefic = ""
            .defAuditivaInfoDefic = ""
            .defMentalInfoDefic = ""
            .defIntelectualInfoDefic = ""
            .reabilitacaoInfoDefic = ""
            .ObservacaoInfoDefic = ""


            '  trabAposentado
            .trabAposentado = ""


            '  contato
            .fonePrincipalContato = ""
            .foneAlternativoContato = ""
            .emaiPrincipalContato = ""
            .emaiAlternativoContato = ""


            '   vinculo

            .tpRegimeTrab = 0
            .tpRegimePrev = 0

            '  infoRegimeTrab
            '  infoCeletista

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

            ' Fim infoCeletista

            ' infoEstatutario
            .indProvimEstat = 0
            .tpProvEstat = 0
            .dtNomeacaoEstat = ""
            .dtPosseEstat = ""
            .dtExercicioEstat = ""

            .CodCargo = ""
            .CodFuncao = ""
            .codCateg = ""
            ' fim - Estatut ...

            .vlrSalFixo = 0
            .unidSalFixo = 0
            .descSalVariavel = ""

            .TpContrato = 0
            .dtTermino = ""

            '  localTrabGeral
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

            '   infoTSVVinculoAntecessor
            .cnpjEmpregadorAnterior = ""
            .dtInicioVinculoEmprAnterior = ""
            .matriculaEmpregadorAnterior = ""
            .observacaoEmprAnterior = ""

            '   infoVinculoOrigem
            .codCategOrigemTSVDS = ""
            .cnpjOrigemTSVDS = ""
            .dtAdmissaoOrigemTSVDS = ""
            .matricOrigemTSVDS = ""

            '   infoCessao
            .categOrigemCedente = ""
            .cnpjCedente = ""
            .matriculaCedente = ""
            .dtAdmissaoCedente = ""
            .infoOnusCedente = 0

            '   infoEstagio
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

            ' These trailing properties, including `dtEf`, `dscAlt`, `mtvAlter` and `objDet`
            ' further down, are reset like the grouped ones above, so a whole record is emptied in
            ' one call.
            .nrReciboRetorno = ""
            .dtIniAfast = ""
            .dtDeslig = ""
            .nmSoc = ""

            '   infoCota
            .infoCota = ""

            .dtEf = ""
            .dscAlt = ""
            .mtvAlter = 0
            .objDet = ""

        End With


    End Sub

    ''' <summary>
    ''' Runs on every change to the competence text, so each edit reloads the list for the change
    ''' type last chosen. Any `mTipoAlteracao` value other than 1 or 2 takes the last branch and
    ''' loads the list without vínculos, matching the Case Else in `opAlter_Click`.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If mTipoAlteracao = 1 Then
            sCarregaListaAltCad()

        ElseIf mTipoAlteracao = 2 Then
            sCarregaListaAltContrComVinc()
        Else
            sCarregaListaAltContrSemVinc()
        End If
    End Sub

#End Region

End Class
