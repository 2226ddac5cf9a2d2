' Handlers for the search and event buttons of the form that reviews worker registration changes.
' CmdBusca_Click reads the records of the generation selected in lstLista through oEsoS2100 and
' fills GridHeader with one row per record, highlighting the cells its change key flags. The other
' buttons work on that grid: they open dependants for the selected row, show or hide the mark
' column used for event exclusion and clear its marks, and start XML generation for the chosen
' change type. cmdDependentes_Click and cmdDesmarcaTodos_Click rely on the column order that
' CmdBusca_Click builds, so the search must run first.
Imports VB = Microsoft.VisualBasic
Imports CR77Lib.CR_77LibEnumeracoes
Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Reads the selected generation in two passes over oEsoS2100. The first pass only counts
    ''' records to size the progress steps. The second rebuilds the set, this time filtered by
    ''' midEvento, and adds one grid row per record. Each row gets formatted codes, extra columns
    ''' and change highlighting.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        ' Progress percent added per record. For 4 records it is 100 / 4 = 25, so record 3 reports
        ' 75. It stays 0 when the count is 0.
        Dim mPercAdic As Double
        Dim I As Short
        Dim J As Short
        Dim mPos As Integer

        Dim mCodTipoCategoria As String = ""
        Dim mCodTipoVinculo As String = ""
        Dim mOnusCedente As String = ""
        Dim mSubsTempSVP As String = ""
        Dim mCorRaca As String = ""
        Dim mEstadoCivil As String = ""
        Dim mGrauInstrucao As String = ""
        Dim mClassTrabEstr As String = ""
        Dim mMotAlter As String = ""
        Dim mTpPlan As String = ""

        On Error GoTo LbErro

        I = 0

        ' With nothing selected in the list, the grid is left as it was and only the mouse pointer
        ' is reset.
        If lstLista.Text = "" Then GoTo LbFim

        ' Carrega estrutura para leitura
        With oEsoS2100
            ' The list entry is read by fixed positions. Characters 1-10 give the generation date,
            ' 14-21 the time and 25-28 the branch number. Entries built in another layout would
            ' give the wrong keys.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = VB.Mid(lstLista.Text, 25, 4)
            .TotalSet = True

            ' mTipoAlteracao 1, 2 or 3 maps to TipoEvento 5, 6 or 7. Any other value leaves
            ' TipoEvento as it was on oEsoS2100.
            If mTipoAlteracao = 1 Then
                .TipoEvento = 5
            ElseIf mTipoAlteracao = 2 Then
                .TipoEvento = 6
            ElseIf mTipoAlteracao = 3 Then
                .TipoEvento = 7
            End If

            ' MontaSet opens the set. A nonzero Retorno means no records or a failure, and the
            ' search ends without touching the grid.
            .MontaSet()
            If .Retorno <> 0 Then GoTo LbFim

            mPos = 0
            ' LeProximo advances the set until Retorno becomes nonzero, so mPos ends as the record
            ' count.
            Do While .Retorno = 0 ' enquanto nao chegar ao fim do arquivo
                mPos = mPos + 1
                .LeProximo()
            Loop

            ' Guarding on mPos avoids dividing by zero when the set is empty.
            If mPos Then mPercAdic = 100 / mPos
        End With

        ' Carrega estrutura para leitura
        With oEsoS2100
            ' The same keys are set again before rebuilding the set, because the first pass
            ' consumed it. This pass also filters by idEvento.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = VB.Mid(lstLista.Text, 25, 4)
            .idEvento = midEvento
            .TotalSet = True
            If mTipoAlteracao = 1 Then
                .TipoEvento = 5
            ElseIf mTipoAlteracao = 2 Then
                .TipoEvento = 6
            ElseIf mTipoAlteracao = 3 Then
                .TipoEvento = 7
            End If
            .MontaSet()
            ' The flag is cleared once the set is built, whatever MontaSet returned.
            gAbrirSomenteEvento = False

            If .Retorno <> 0 Then GoTo LbFim

            sMontaGrid()

            GridHeader.Redraw = False
            GridHeader.Rows = 1

            ' Lista Codigos Trabalhador
            Do While .Retorno = 0 ' enquanto nao chegar ao fim do arquivo
                I = I + 1

                ' These descriptions are reset per record, so a code that matches no table entry
                ' shows an empty cell instead of the previous worker's text.
                mCodTipoCategoria = ""
                mCodTipoVinculo = ""
                mOnusCedente = ""
                mSubsTempSVP = ""
                ' Only entries 1 to 15 of the category table are searched, and the first matching
                ' code wins.
                For J = 1 To 15
                    If .ESTipoCategoria = vtESTipoCategoria(J).CodTipo Then
                        mCodTipoCategoria = vtESTipoCategoria(J).DenTipo
                        Exit For
                    End If
                Next J
                ' Only entries 1 to 10 of the bond type table are searched. With no match the cell
                ' stays empty.
                For J = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(J).CodTipo Then
                        mCodTipoVinculo = vtESTipoVinculo(J).DenTipo
                        Exit For
                    End If
                Next J
                ' onus cedente
                If .infoOnusCedente = 1 Then
                    mOnusCedente = "1-Cedente"
                ElseIf .infoOnusCedente = 2 Then
                    mOnusCedente = "2-Cessionário"
                ElseIf .infoOnusCedente = 3 Then
                    mOnusCedente = "3-Cedente e Cessionário"
                End If

                'Hipotese legal Subst Temp S-2306
                If .hipLeg = 1 Then
                    mSubsTempSVP = "1-Necessidade Trans. Subst.Pessoal Regular"
                ElseIf .hipLeg = 2 Then
                    mSubsTempSVP = "2-Acréscimo Extraordinário de Serviço"
                End If

                ' Any race/colour code outside 1-5, including 0, is shown as "6 - Não Informado",
                ' so this cell is never blank.
                Select Case .RacaCor
                    Case 1
                        mCorRaca = "1 - Branca"
                    Case 2
                        mCorRaca = "2 - Negra"
                    Case 3
                        mCorRaca = "3 - Parda"
                    Case 4
                        mCorRaca = "4 - Amarela"
                    Case 5
                        mCorRaca = "5 - Indígena"
                    Case Else
                        mCorRaca = "6 - Não Informado"
                End Select

                mEstadoCivil = ""
                ' Codes outside 1-5 leave the marital status empty because of the reset above.
                Select Case .EstadoCivil
                    Case 1
                        mEstadoCivil = "1 - Solteiro"
                    Case 2
                        mEstadoCivil = "2 - Casado"
                    Case 3
                        mEstadoCivil = "3 - Divorciado"
                    Case 4
                        mEstadoCivil = "4 - Separado"
                    Case 5
                        mEstadoCivil = "5 - Viúvo"
                End Select

                mGrauInstrucao = ""
                Select Case .grauInstrucao
                    Case 1
                        mGrauInstrucao = "01 - Analfabeto, inclusive o que, embora tenha "
                        mGrauInstrucao = mGrauInstrucao & "recebido instrução, não se alfabetizou"
                    Case 2
                        mGrauInstrucao = "02 - Até o 5º ano incompleto do Ensino Fundamental "
                        mGrauInstrucao = mGrauInstrucao & "(antiga 4ªsérie) ou que se tenha "
                        mGrauInstrucao = mGrauInstrucao & "alfabetizado sem ter frequentado escolaregular"
                    Case 3
                        mGrauInstrucao = "03 - 5º ano completo do Ensino Fundamental"
                    Case 4
                        mGrauInstrucao = "04 - Do 6º ao 9º ano do Ensino Fundamental "
                        mGrauInstrucao = mGrauInstrucao & "incompleto (antiga 5ª a 8ª série)"
                    Case 5
                        mGrauInstrucao = "05 - Ensino Fundamental Completo"
                    Case 6
                        mGrauInstrucao = "06 - Ensino Médio incompleto"
                    Case 7
                        mGrauInstrucao = "07 - Ensino Médio completo"
                    Case 8
                        mGrauInstrucao = "08 - Educação Superior incompleta"
                    Case 9
                        mGrauInstrucao = "09 - Educação Superior completa"
                    Case 10
                        mGrauInstrucao = "10 - Pós-Graduação completa"
                    Case 11
                        mGrauInstrucao = "11 - Mestrado completo"
                    Case 12
                        mGrauInstrucao = "12 - Doutorado completo"
                End Select

                ' No reset precedes this Select, but Case Else clears the value for any unlisted
                ' code, so nothing carries over between records.
                Select Case .classTrabEstrang
                    Case 1
                        mClassTrabEstr = "1 - Visto permanente"
                    Case 2
                        mClassTrabEstr = "2 - Visto temporário"
                    Case 3
                        mClassTrabEstr = "3 - Asilado"
                    Case 4
                        mClassTrabEstr = "4 - Refugiado"
                    Case 5
                        mClassTrabEstr = "5 - Solicitante de Refúgio"
                    Case 6
                        mClassTrabEstr = "6 - Residente fora do Brasil"
                    Case 7
                        mClassTrabEstr = "7 - Deficiente físico e com mais de 51 anos"
                    Case 8
                        mClassTrabEstr = "8 - Com residência provisória e anistiado, em situação irregular"
                    Case 9
                        mClassTrabEstr = "9 - Permanência no Brasil em razão de filhos ou cônjuge brasileiros"
                    Case 10
                        mClassTrabEstr = "10 - Beneficiado pelo acordo entre países do Mercosul;"
                    Case 11
                        mClassTrabEstr = "11 - Dependente de agente diplomático e/ou consular "
                        mClassTrabEstr = mClassTrabEstr & "de países que mantém convênio de reciprocidade "
                        mClassTrabEstr = mClassTrabEstr & "para o exercício de atividade remunerada no Brasil"
                    Case 12
                        mClassTrabEstr = "12 - Beneficiado pelo Tratado de Amizade, Cooperação e Consulta "
                        mClassTrabEstr = mClassTrabEstr & "entre a República Federativa do Brasil e a República Portuguesa"
                    Case Else
                        mClassTrabEstr = ""
                End Select

                mMotAlter = ""
                ' Only codes 1, 2, 3, 8 and 9 have a description. Any other code leaves the cell
                ' empty.
                Select Case .mtvAlter
                    Case 1
                        mMotAlter = "1 - Promoção"
                    Case 2
                        mMotAlter = "2 - Readaptação"
                    Case 3
                        mMotAlter = "3 - Aproveitamento"
                    Case 8
                        mMotAlter = "8 - Outros"
                    Case 9
                        mMotAlter = "9 - Não alterado"
                End Select

                ' The leading vbTab leaves column 0 empty for the exclusion mark, so DataGeracao
                ' is column 1 and nomeTrab column 29. The double vbTab pairs leave blank columns.
                ' The four obsContrTrab parts are joined into one cell without separators. Dates
                ' use dd/mm/yyyy and amounts use #,##0.00.
                GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & mCodTipoCategoria & vbTab & mCodTipoVinculo & vbTab & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .versao & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .Sexo & vbTab & mCorRaca & vbTab & mEstadoCivil & vbTab & mGrauInstrucao & vbTab & .nmSoc & vbTab & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0) & vbTab & .codMunicipioNascto & vbTab & .ufNascto & vbTab & .paisNascto & vbTab & .paisNacionalidade & vbTab & .NomeMae & vbTab & .nomePai & vbTab & .nrCtps & vbTab & .serieCtps & vbTab & .ufCtps & vbTab & .nrRIC & vbTab & .orgaoEmissorRIC & vbTab & VB6Methods.Format6(.dtExpedicaoRIC, "dd/mm/yyyy", 0, 0) & vbTab & .nrRG & vbTab & .orgaoEmissorRG & vbTab & VB6Methods.Format6(.dtExpedicaoRG, "dd/mm/yyyy", 0, 0) & vbTab & .nrRNE & vbTab & .orgaoEmissorRNE & vbTab & VB6Methods.Format6(.dtExpedicaoRNE, "dd/mm/yyyy", 0, 0) & vbTab & .nrOC & vbTab & .orgaoEmissorOC & vbTab & VB6Methods.Format6(.dtExpedicaoOC, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtValidadeOC, "dd/mm/yyyy", 0, 0) & vbTab & .nrCNH & vbTab & vbTab & VB6Methods.Format6(.dtExpedicaoCNH, "dd/mm/yyyy", 0, 0) & vbTab & .ufCNH & vbTab & VB6Methods.Format6(.dtValidadeCNH, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtPriHab, "dd/mm/yyyy", 0, 0) & vbTab & .categoriaCNH & vbTab & .tpLogradouroEndBR & vbTab & .descLogradouroEndBR & vbTab & .nrLogradouroEndBR & vbTab & .complementoEndBR & vbTab & .bairroEndBR & vbTab & .cepEndBR & vbTab & .codMunicipioEndBR & vbTab & .ufEndBR & vbTab & .paisResidenciaEndExt & vbTab & .descLogradouroEndExt & vbTab & .nrLogradouroEndExt & vbTab & .complementoEndExt & vbTab & .bairroEndExt & vbTab & .nomeCidadeEndExt & vbTab & .codPostalEndExt & vbTab & VB6Methods.Format6(.dtChegadaEstrang, "dd/mm/yyyy", 0, 0) & vbTab & mClassTrabEstr & vbTab & .casadoBrEstrang & vbTab & .filhosBrEstrang & vbTab & .defMotoraInfoDefic & vbTab & .defVisualInfoDefic & vbTab & .defAuditivaInfoDefic & vbTab & .defMentalInfoDefic & vbTab & .defIntelectualInfoDefic & vbTab & .reabilitacaoInfoDefic & vbTab & If(.infoCota = "S", "S", "N") & vbTab & .ObservacaoInfoDefic & vbTab & .trabAposentado & vbTab & .fonePrincipalContato & vbTab & .foneAlternativoContato & vbTab & .emaiPrincipalContato & vbTab & .emaiAlternativoContato & vbTab & .tpRegimeTrab & vbTab & .tpRegimePrev & vbTab & .nrRecINfPrelim & vbTab & VB6Methods.Format6(.DtAdmissao, "dd/mm/yyyy", 0, 0) & vbTab & .tpAdmissao & vbTab & .indAdmissao & vbTab & .indPrimeiroEmprego & vbTab & .tpRegimeJor & vbTab & .natAtividade & vbTab & .mesdataBase & vbTab & .cnpjSindCategProf & vbTab & .optanteFGTS & vbTab & VB6Methods.Format6(.dtOpcaoFGTS, "dd/mm/yyyy", 0, 0) & vbTab & mSubsTempSVP & vbTab & .tpInscrAlocTemp & vbTab & .nrInscrAlocTemp & vbTab & .cpfTrabSubstituidoTemp & vbTab & .matricTrabSubstituidoTemp & vbTab & .indProvimEstat & vbTab & .tpProvEstat & vbTab & VB6Methods.Format6(.dtNomeacaoEstat, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtPosseEstat, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtExercicioEstat, "dd/mm/yyyy", 0, 0) & vbTab & .CodCargo & vbTab & .CodFuncao & vbTab & .codCateg & vbTab & VB6Methods.Format6(.vlrSalFixo, "#,##0.00", 0, 0) & vbTab & .unidSalFixo & vbTab & .descSalVariavel & vbTab & .TpContrato & vbTab & VB6Methods.Format6(.dtTermino, "dd/mm/yyyy", 0, 0) & vbTab & .tpInscricaoLocTrab & vbTab & .nrInscricaoLocTrab & vbTab & .tpLogradLocTrabDom & vbTab & .dscLogradLocTrabDom & vbTab & .nrLogradLocTrabDom & vbTab & .complementoLocTrabDom & vbTab & .bairroLocTrabDom & vbTab & .cepLocTrabDom & vbTab & .codMunicLocTrabDom & vbTab & .ufLocTrabDom & vbTab & .qtdHorasTF & vbTab & .tpJornadaTF & vbTab & .dscTpJornadaTF & vbTab & vbTab & .codJornadaSegTFix & vbTab & .codJornadaTerTFix & vbTab & .codJornadaQuaTFix & vbTab & .codJornadaQuiTFix & vbTab & .codJornadaSexTFix & vbTab & .codJornadaSabTFix & vbTab & .codJornadaDomTFix & vbTab & .codJornadaDiaVarTFix & vbTab & .cnpjSindTrabalhador & vbTab & .nrProcJudAlvJud & vbTab & .cnpjEmpregadorAnterior & vbTab & VB6Methods.Format6(.dtInicioVinculoEmprAnterior, "dd/mm/yyyy", 0, 0) & vbTab & .matriculaEmpregadorAnterior & vbTab & .observacaoEmprAnterior & vbTab & .obsContrTrab0 & .obsContrTrab1 & .obsContrTrab2 & .obsContrTrab3 & vbTab & mMotAlter & vbTab & vbTab & .codCategOrigemTSVDS & vbTab & .cnpjOrigemTSVDS & vbTab & VB6Methods.Format6(.dtAdmissaoOrigemTSVDS, "dd/mm/yyyy", 0, 0) & vbTab & .matricOrigemTSVDS & vbTab & .categOrigemCedente & vbTab & .cnpjCedente & vbTab & .matriculaCedente & vbTab & VB6Methods.Format6(.dtAdmissaoCedente, "dd/mm/yyyy", 0, 0) & vbTab & mOnusCedente & vbTab & .natEstagioTSVES & vbTab & .nivEstagioTSVES & vbTab & .areaAtuacaoTSVES & vbTab & .nrApoliceTSVES & vbTab & VB6Methods.Format6(.vlrBolsaTSVES, "#,##0.00", 0, 0) & vbTab & VB6Methods.Format6(.dtPrevistoTerminoTSVES, "dd/mm/yyyy", 0, 0) & vbTab & .cnpjInstEnsinoTSVES & vbTab & .nomeRazaoInstEnsTSVES & vbTab & .descLogradouroInstEnsTSVES & vbTab & .nrLogradouroInstEnsTSVES & vbTab & .bairroInstEnsTSVES & vbTab & .cepInstEnsTSVES & vbTab & .codMunicipioInstEnsTSVES & vbTab & .ufInstEnsTSVES & vbTab & .cnpjAgIntTSVES & vbTab & .nomeRazaoAgIntTSVES & vbTab & .descLogradouroAgIntTSVES & vbTab & .nrLogradouroAgIntTSVES & vbTab & .bairroAgIntTSVES & vbTab & .cepAgIntTSVES & vbTab & .codMunicipioAgIntTSVES & vbTab & .ufAgIntTSVES & vbTab & .cpfCoordenadorTSVES & vbTab & .nomeCoordenadorTSVES & vbTab & .nrReciboRetorno & vbTab & .ChaveAlteracao, -1)

                ' Columns 195-205 are written by index in the row just added, after the last
                ' column filled by AddItem.
                GridHeader.TextMatrix(I, 195) = .indTetoRGPS
                GridHeader.TextMatrix(I, 196) = .indAbonoPerm
                GridHeader.TextMatrix(I, 197) = .indParcRemun
                GridHeader.TextMatrix(I, 198) = .indRemunCargo
                GridHeader.TextMatrix(I, 199) = VB6Methods.Format6(.dtIngSvPub, "dd/mm/yyyy", 0, 0)
                GridHeader.TextMatrix(I, 200) = VB6Methods.Format6(.dtIniAbono, "dd/mm/yyyy", 0, 0)
                GridHeader.TextMatrix(I, 201) = VB6Methods.Format6(.dtIniParc, "dd/mm/yyyy", 0, 0)
                GridHeader.TextMatrix(I, 202) = VB6Methods.Format6(.dtIngrCargo, "dd/mm/yyyy", 0, 0)
                GridHeader.TextMatrix(I, 203) = VB6Methods.Format6(.dtIniCessao, "dd/mm/yyyy", 0, 0)

                ' Plan type codes 0-3 get a description. Any other value writes an empty cell.
                If .tpPlanRP = 0 Then
                    mTpPlan = "0-Sem segregação da massa"
                ElseIf .tpPlanRP = 1 Then
                    mTpPlan = "1-Fundo em capitalização"
                ElseIf .tpPlanRP = 2 Then
                    mTpPlan = "2-Fundo em repartição"
                ElseIf .tpPlanRP = 3 Then
                    mTpPlan = "3-Mantido pelo Tesouro"
                Else
                    mTpPlan = ""
                End If

                GridHeader.TextMatrix(I, 204) = mTpPlan

                GridHeader.TextMatrix(I, 205) = .objDet

                ' ChaveAlteracao holds one flag character per column. A "1" at position J
                ' highlights column J of this row. Positions past the end of the key return an
                ' empty string, so a short key leaves later columns plain.
                For J = 1 To 205
                    If Mid(.ChaveAlteracao, J, 1) = "1" Then

                        'MARCA COLUNAS ALTERADAS COM COR DIFERENTE
                        GridHeader.Col = J
                        GridHeader.Row = I
                        GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF&)

                    End If

                    'COLUNA "ALTEROU"
                    If J = 194 Then
                        If Mid(.ChaveAlteracao, J, 1) = "1" Then
                            GridHeader.Col = J
                            GridHeader.Row = I

                            GridHeader.Text = "Alterou"

                            GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF&)
                        Else
                            GridHeader.Col = J
                            GridHeader.Row = I

                            GridHeader.Text = "Não Alterou"
                        End If

                    End If

                Next J

                CR77Lib.oProgresso.CR_iTituloProcesso = "Carregando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Lendo informações"
                CR77Lib.oProgresso.CR_SetProgresso("Processando Registros...", (I * mPercAdic))

                .LeProximo()
            Loop

            ' Thirty empty rows follow the data. Their column 1 is empty, which
            ' cmdDesmarcaTodos_Click uses to skip them.
            For J = 1 To 30
                GridHeader.AddItem("", -1)
            Next J

            ' With fewer than 14 records, the row count is recomputed from the grid height at 230
            ' per row. For example, a height of 4600 gives 20 rows, which can drop some of the
            ' padding rows just added.
            If I < 14 Then GridHeader.Rows = GridHeader.Height / 230
            ' Export is only possible after at least one record was loaded.
            If I > 0 Then cmdExportacao.Enabled = True Else cmdExportacao.Enabled = False
        End With

        CR77Lib.oProgresso.CR_SetProgresso("Processando Registros......", 100)
        CR77Lib.oProgresso.CR_Termina()
        ' Redraw was turned off while rows were added, and is restored here so the grid repaints
        ' once.
        GridHeader.Redraw = True

LbFim:
        ' Every exit passes here, including an empty selection, an empty set and the error path.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

LbErro:
        ' Redraw and the progress window are restored before the error is shown, so the grid is
        ' not left frozen after a failure.
        GridHeader.Redraw = True
        CR77Lib.oProgresso.CR_Termina()
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "CmdBusca_Click", 0)
        Resume LbFim
        Resume
    End Sub

    ''' <summary>
    ''' Passes the selected row's key columns to the dependants form and opens it modally. The
    ''' columns follow the order built in CmdBusca_Click, so 1-4 are date, time, company and branch.
    ''' Because of On Error Resume Next, a failing assignment is skipped and the form still opens
    ''' with the values set so far.
    ''' </summary>
    Private Sub cmdDependentes_Click() Handles cmdDependentes.Click
        On Error Resume Next
        f77ESOS2100CadInicialVincDep.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2100CadInicialVincDep.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2100CadInicialVincDep.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2100CadInicialVincDep.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2100CadInicialVincDep.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2100CadInicialVincDep.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOS2100CadInicialVincDep.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 29)

        f77ESOS2100CadInicialVincDep.Show(1, Nothing)
    End Sub

    ''' <summary>
    ''' Clears the mark picture in column 0 for every row whose column 1 has text. This covers the
    ''' loaded records and skips the empty padding rows.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim I As Short

        For I = 1 To GridHeader.Rows - 1
            GridHeader.Row = I
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' LoadPicture with no file returns an empty picture, which removes the mark.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next I
    End Sub
	
    ''' <summary>
    ''' Toggles exclusion mode with idEvExcl. Width 0 hides the mark column and disables the
    ''' selection and exclusion buttons. Width 500 shows the column and enables them again.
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

    ''' <summary>
    ''' Generates XML only for the change type whose option is selected, after telling the user
    ''' which event will be produced. With no option selected, nothing happens.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        If opAlter(0).Value Then
            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2205", MsgBoxStyle.Information, Nothing)
            Call pGeraXML2205()
        ElseIf opAlter(1).Value Then
            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2206", MsgBoxStyle.Information, Nothing)
            Call pGeraXML2206()
        ElseIf opAlter(2).Value Then
            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2306", MsgBoxStyle.Information, Nothing)
            ' The third option shows the S-2306 message and calls pGeraXML2305.
            Call pGeraXML2305()
        End If

    End Sub
End Class
