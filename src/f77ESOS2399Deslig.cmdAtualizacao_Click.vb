' Generates eSocial S-2399 (desligamento) records for one competence and date range, writes them
' through the oEsoS2399 objects and keeps a text summary of the run. The click handler first
' checks the privilege, the filters and the payroll sheets marked in grid grCot. It then loads the
' company, filial and global parameters that the later steps read. When chkVerifMudancaCPF is
' checked, it writes only records for CPF changes in the range. Otherwise it walks each rescinded
' worker's financial header and writes the main record, then the multiple-vínculo,
' judicial-process, remuneration-item and health-plan child records. Every exit after the busy
' cursor is set passes through Sai_Sub, which turns the button back on and restores the cursor.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' The steps run in a fixed order: validate the input, collect the selections, read the
    ''' parameters, take one date and time stamp, then write records. Later steps depend on values
    ''' set by earlier ones, such as iCompetFolha, sNrInEmpresa, iIdentifAmbiente, idUtlFichaRateio
    ''' and the vtCodFolha arrays.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' oRs drives the main loop, oRs1 holds the item rows of the current header, oRs0 holds the
        ' GRPS/FILIAL row of the current rateio lotação and oRsRat lists the distinct rateio
        ' lotações. oRsResc holds the rescission row, oRsPrs the health-plan operators and oRsPS
        ' the grouped amounts of one operator.
        Dim oRs As ADODB.Recordset, oRs1 As ADODB.Recordset
        Dim oRs0 As ADODB.Recordset, oRsPS As ADODB.Recordset
        Dim oRsResc As ADODB.Recordset, oRsRat As ADODB.Recordset, oRsPrs As ADODB.Recordset

        Dim sSql As String = ""
        Dim sSqlComp As String = ""
        Dim dData As Date
        Dim sHora As String = ""
        Dim iCont As Short
        Dim iTotReg As Integer, iProc As Integer
        Dim iFunc As Integer
        Dim dPerc As Double
        Dim iCont2 As Short
        Dim iPos As Short
        Dim iAux As Short
        Dim NroCols As Short
        Dim sRecAnterior As String = ""
        Dim sCompetFiltro As String = ""
        Dim iCompetFolha As Integer
        Dim AuxStr1, AuxStr2 As String
        Dim NomeArqTmp1 As String = ""
        Dim vtDtInicA As Object = Nothing
        Dim vtDtFinalA As Object = Nothing
        Dim sngAux As Double
        Dim sngAuxVinc As Double
        Dim sngAuxVlrRef As Double
        ' vtQtVlrAux holds the comma-separated list of user field numbers read for multiple
        ' vínculos. vtQtVlrVinc holds the four dash-separated parts of one entry in that list.
        Dim vtQtVlrAux() As String, vtQtVlrVinc() As String
        ' The four selection arrays are 1-based. Element 0 is always allocated and never filled,
        ' so UBound6 equals the number of items collected, and a result of 0 means nothing was
        ' selected.
        Dim ValEmp() As Short
        Dim ValLot() As String, ValTpPes() As String
        Dim ValMatric() As Integer
        Dim hArq As Short

        On Error GoTo Trata_Erro

        ' Without privilege 2 the handler leaves before anything is created or shown.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) = False Then Exit Sub

        ' When the earlier-event control returns True, the jump to Sai_Sub skips all generation
        ' but still re-enables the button and ends the progress window.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2399") Then GoTo Sai_Sub

        If hArq <> 0 Then
            FileClose6(hArq)
        End If

        ' A new summary manager is created on each click, so the log of a run starts empty and
        ' gets the header lines below before any record is written.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2399_"
            .CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2399"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The displayed file name pads the station number to four digits. For example, station
            ' 7 gives Log_S2399_0007.txt in the temporary directory.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2399_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' FolhaAberta is cleared before the grid scan below, which can only set it to True.
        FolhaAberta = False

        ' The filter is checked only when it has exactly six characters. For a six-character
        ' value, joining the first four and the last two characters rebuilds the same string, and
        ' that string is what CR_fValidaCompetencia checks.
        If Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            sCompetFiltro = _
            Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sCompetFiltro) <> 0 Then
                oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If
        ' Both dates must parse before they are compared. Each failure shows message 22 and puts
        ' focus on the field at fault.
        If Not IsDate6(txeDataInicial.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        If Not IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If
        ' A negative day difference means the final date comes before the initial date. For
        ' example, an initial day 10 and a final day 3 of the same month give -7.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            oErr.CR_Msg(238, vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        ' The range must lie inside one month of one year. A range from the 25th of one month to
        ' the 5th of the next is rejected even though its dates are in order.
        If Month(CDate(txeDataInicial.FormattedText)) <> _
           Month(CDate(txeDataFinal.FormattedText)) Or _
           (Year(CDate(txeDataInicial.FormattedText)) <> _
           Year(CDate(txeDataFinal.FormattedText))) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", vbCritical, "Crítica")
            Exit Sub
        End If
        ' Each selected filial item contributes the number written before its first "-". For
        ' example, "3 - Matriz" gives 3.
        ReDim Preserve ValEmp(0)
        If lstDados(0).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve ValEmp(iCont2)
                    ValEmp(iCont2) = Val(Trim(Strings.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-") - 1)))
                End If
            Next iCont
        End If

        ' Lotação codes are kept as trimmed text because the query later quotes them.
        ReDim Preserve ValLot(0)
        If lstDados(1).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve ValLot(iCont2)
                    ValLot(iCont2) = Trim(Strings.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-") - 1))
                End If
            Next iCont
        End If

        ' When no tipo pessoa is selected, every list item is taken. The main query therefore
        ' always filters by tipo pessoa, and an empty selection works as "all types".
        ReDim Preserve ValTpPes(0)
        If lstDados(2).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve ValTpPes(iCont2)
                    ValTpPes(iCont2) = Trim(Strings.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
                End If
            Next iCont
        Else
            iCont2 = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                iCont2 = iCont2 + 1
                ReDim Preserve ValTpPes(iCont2)
                ValTpPes(iCont2) = Trim(Strings.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
            Next iCont
        End If

        ' The matrícula is read from the last ten characters of the item with Val. For example, an
        ' item ending in "0000001234" gives 1234.
        ReDim Preserve ValMatric(0)
        If lstDados(3).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve ValMatric(iCont2)
                    ValMatric(iCont2) = Val(Strings.Right(lstDados(3).List(iCont), 10))
                End If
            Next iCont
        End If
        ' iCompetFolha is the numeric form of the filter. It filters fihDataCompet in the main
        ' query and is stored as Competencia on every record.
        iCompetFolha = sCompetFiltro
        NroCols = 0
        ' First grid pass: a row is examined only when column 0 holds a code and
        ' CR_f77GetFolhaProcesso does not return 2 for it. Any such row whose column 6 does not
        ' start with "1" sets FolhaAberta to True, and nothing in this loop sets it back to False.
        For iCont = 1 To grCot.Rows - 1
            grCot.Row = iCont
            grCot.Col = 0
            If grCot.Text <> "" Then
                ' The code passed here joins the first two and the last two characters of column
                ' 0. For example, "12.34" gives "1234".
                If oModObj.CR_f77GetFolhaProcesso( _
                                            61, _
                                            "000", _
                                            Strings.Left(grCot.Text, 2) & Strings.Right(grCot.Text, 2)) <> 2 Then
                    grCot.Col = 6
                    If Strings.Left(grCot.Text, 1) = "1" Then
                        If Not FolhaAberta Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If
            End If
        Next iCont
        NroCols = 0
        ' Second pass: only rows whose column 2 picture is picOk.Picture are taken. Each one grows
        ' the six parallel vt arrays at the same 1-based index NroCols, so these arrays always
        ' stay the same length.
        For iCont = 1 To grCot.Rows - 1
            grCot.Row = iCont
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                NroCols = NroCols + 1
                ReDim Preserve vtCodFolha(NroCols)
                ReDim Preserve vtCompetFolha(NroCols)
                ReDim Preserve vtDtInicVigencia(NroCols)
                ReDim Preserve vtDtFimVigencia(NroCols)
                ReDim Preserve vtTpFol(NroCols)
                ReDim Preserve vtCaracFolha(NroCols)
                grCot.Col = 0
                iPos = InStr(grCot.Text, ".")
                ' The folha code is the text before the "." followed by the last two characters.
                ' For example, "123.45" gives "12345".
                vtCodFolha(NroCols) = Strings.Left(grCot.Text, iPos - 1) & Strings.Right(grCot.Text, 2)
                grCot.Col = 3
                vtDtInicVigencia(NroCols) = grCot.Text
                ' The competence of the folha comes from its vigência start date as year plus
                ' two-digit month, so a start date in March of year Y gives Y followed by "03".
                vtCompetFolha(NroCols) = Year(CDate(grCot.Text)) & Format6(Month(CDate(grCot.Text)), "0#")
                grCot.Col = 4
                vtDtFimVigencia(NroCols) = grCot.Text
                grCot.Col = 5
                ' vtTpFol keeps the folha type, and type 2 folhas are later matched without their
                ' vigência dates. vtCaracFolha is derived from column 5 together with that type.
                iAux = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(NroCols))
                vtTpFol(NroCols) = iAux
                vtCaracFolha(NroCols) = CR_fCaracFolhaNum(grCot.Text, iAux)
                ' A marked folha whose process status is 2 asks for confirmation. Answering No
                ' leaves before the cursor changes, so nothing needs to be restored.
                If oModObj.CR_f77GetFolhaProcesso(61, _
                                            "000", _
                                             vtCodFolha(NroCols)) = 2 Then
                    grCot.Col = 0
                    AuxStr1 = grCot.Text
                    grCot.Col = 1
                    AuxStr2 = grCot.Text
                    AuxStr1 = "A folha " & AuxStr1 & " - " & AuxStr2 & " NÃO está assinalada no Cadastro de Folhas"
                    AuxStr1 = AuxStr1 & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    If MsgBox6(AuxStr1, vbYesNo + vbQuestion, "Aviso") <> vbYes Then
                        Exit Sub
                    End If
                End If
                ' Continue For keeps marked rows out of the unmarked-row check below.
                Continue For
            End If
            ' An unmarked row whose status is 1 produces a warning that it will be left out.
            ' Answering No cancels the click.
            grCot.Col = 0
            If grCot.Text <> "" Then
                iPos = InStr(grCot.Text, ".")
                AuxStr1 = Strings.Left(grCot.Text, iPos - 1) & Strings.Right(grCot.Text, 2)
                If oModObj.CR_f77GetFolhaProcesso(61, _
                                            "000", _
                                            AuxStr1) = 1 Then
                    grCot.Col = 0
                    AuxStr1 = grCot.Text
                    grCot.Col = 1
                    AuxStr2 = grCot.Text
                    AuxStr1 = "A folha " & AuxStr1 & " - " & AuxStr2 & " está assinalada no Cadastro de Folhas"
                    AuxStr1 = AuxStr1 & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    If MsgBox6(AuxStr1, vbYesNo + vbQuestion, "Aviso") <> vbYes Then
                        Exit Sub
                    End If
                End If
            End If
        Next iCont
        ' At least one marked folha is required. Without one the OR group of the main query would
        ' be empty.
        If NroCols = 0 Then
            oErr.CR_Msg(267, vbCritical, "Crítica")
            Exit Sub
        End If

        ' Module options 6/33 and 6/38 give the rubric group and the user field used for multiple
        ' vínculos. Val of a blank value gives 0, and 0 turns the multiple-vínculo block off
        ' because that block requires both to be non-zero.
        iAux = oFAD.CR_fGetOpcaoModulo( _
            6, 33, _
            sParam)
        iGrpRubMVinc = Val(Trim(sParam))
        iAux = oFAD.CR_fGetOpcaoModulo( _
            6, 38, _
            sParam)
        iCmpUsrMVinc = Val(Trim(sParam))

        ' The loop spins until Timer is more than one second past its start, or drops below it
        ' when Timer wraps to 0 at midnight. The generation stamp below is therefore taken at
        ' least about one second after this point.
        sngAux = Timer6()
        Do While True
            If Timer6() > sngAux + 1 Or Timer6() < sngAux Then
                Exit Do
            End If
        Loop
        ' dData and sHora are fixed once here. Every record written in this run carries the same
        ' pair, and the summary prints it.
        dData = Format6(Today, "dd/mm/yyyy")
        sHora = Format6(TimeOfDay, "hh:mm:ss")

        iFunc = 0
        ' The company lookup gives sTipoEmpresa. If it fails, the jump to Sai_Sub ends the run
        ' with nothing written.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo Sai_Sub
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With
        ' Filial parameter 1 names the filial whose data identifies the employer. A blank or zero
        ' value stops the run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical, "Crítica")
            Exit Sub
        End If
        ' Type "1" companies are identified by the full CGC of that filial, and the others by its
        ' CPF. If the lookup fails, sNrInEmpresa keeps whatever value it already had.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        ' Filial parameters are read one at a time by reusing oParFil with a new sequence number.
        ' Only parameter 630, which gives the environment stored in tpAmb, stops the run when it
        ' is missing.
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1 'Data inicio obrigação
            .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
        End With
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20 'Natureza Juridica
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If
        End With
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 640
            .MontaSet()
            If .Retorno = 0 Then
                ' Parameter 640 is read with Val, so a blank value gives 0.
                idRubDiasTrabCI = Val(.FilConteudoParam)
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 650
            .MontaSet()
            If .Retorno = 0 Then
                idUtlFichaRateio = Val(.FilConteudoParam)
            End If
        End With
        ' Parameter 650 must be 1 (items read from the financial detail) or 2 (items read from the
        ' rateio tables). Mode 2 also requires iMetodoRateio to be 1 (GPS map lookup) or 2 (direct
        ' GRPS lookup), which are the two branches at Prx_Prx0.
        If idUtlFichaRateio <> 1 And idUtlFichaRateio <> 2 Then
            MsgBox6("Informe o parametro de Filial nº 630!", vbCritical, "Crítica")
            Exit Sub
        ElseIf idUtlFichaRateio = 2 Then
            If iMetodoRateio <> 1 And iMetodoRateio <> 2 Then
                MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. " & _
                    "Método: (" & CStr(iMetodoRateio) & ")", vbCritical, "Crítica")
                Exit Sub
            End If
        End If

        ' Global parameter 1 picks how the matrícula is built in the main loop.
        With oParGlo
            .GloNroSequencial = 1 'Tipo de Matricula
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' Global parameter 2 picks whether the lotação in the item records comes from
        ' fihCodLotacao (1) or fihCodGRPS. It defaults to 1 when the parameter is missing.
        With oParGlo
            .GloNroSequencial = 2 'Origem Lotacao Tributaria
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iOrigLotacTrib = Val(.GloConteudoParam)
            Else
                iOrigLotacTrib = 1 'Cadastro
            End If
        End With

        ' From here on, every exit goes through Sai_Sub, directly or through the error handler, so
        ' the cursor and the button are always restored.
        Me.MousePointer = 11
        cmdAtualizacao.Enabled = False
        ' The formatted date texts are kept so that both the CPF-change query and the rescission
        ' query use the same range through CR_FormatData.
        vtDtInicA = txeDataInicial.FormattedText
        vtDtFinalA = txeDataFinal.FormattedText
        If chkVerifMudancaCPF.Value = 1 Then
            ' CPF-change mode selects the company's people whose recorded CPF change date falls
            ' inside the range, oldest change first, together with their old CPF and old
            ' matrícula.
            sSql = "SELECT mteCodPessoa, pffEScpfAntMdCpf, pffESmatricAntMdCpf, pffESdtAltCPFMdCpf, pffESobservacaoMdCpf, tppESTipoCategoria, tppESTipoVinculo"
            sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
            sSql = sSql & " WHERE mteCodPessoa=pffCodPessoa"
            sSql = sSql & " AND pffCodPessoa=pesCodPessoa"
            sSql = sSql & " AND pesTipoPessoa=tppCodTipoPessoa"
            sSql = sSql & " AND mteCodEmpresa ='" & HSIS.CodEmpresa & "'"
            sSql = sSql & " AND pffESdtAltCPFMdCpf <= " & oLib.CR_FormatData(vtDtFinalA, HSIS.BDClasse)
            sSql = sSql & " AND pffESdtAltCPFMdCpf >=" & oLib.CR_FormatData(vtDtInicA, HSIS.BDClasse)
            sSql = sSql & " ORDER BY pffESdtAltCPFMdCpf ASC"

            oRs = HSIS.BDConexao.Execute(sSql)
            Do While oRs.EOF = False
                With oEsoS2399Rem
                    .DataGeracao = dData
                    .HoraGeracao = sHora
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iCompetFolha
                    With oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        ' oCadPes is reloaded for each person, and the filial, NIS, name and new
                        ' CPF below are read from it.
                        .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                    End With
                    .NroFilial = oCadPes.CR_EEMNroFilial
                    ' The event is built from the old CPF and the old matrícula of the change
                    ' record. The current CPF goes to novoCPF, and the reason is fixed at "07".
                    .cpfTrab = oRs.Fields("pffEScpfAntMdCpf").Value
                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                    .CodPessoa = oCadPes.CR_EEMNroMatricula
                    .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                    .matricula = "" & oRs.Fields("pffESmatricAntMdCpf").Value
                    ' Prefixing 0 turns a Null field into "0" and leaves a number's value
                    ' unchanged. For example, 5 becomes "05".
                    .ESTipoCategoria = 0 & oRs.Fields("tppESTipoCategoria").Value
                    .ESTipoVinculo = 0 & oRs.Fields("tppESTipoVinculo").Value
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-2399"

                    ' In this mode the retification option decides who is written. Retificação
                    ' writes only people with an earlier receipt, as type 2 with that receipt.
                    ' Original writes only people without one, as type 1. Skipped people do not
                    ' count in iFunc.
                    .VerifExistenciaRecAnterior(sRecAnterior)
                    If opRet_000.Value = True Then
                        'Retificação
                        If sRecAnterior <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = sRecAnterior
                        Else
                            GoTo Prox_Desl
                        End If
                    Else
                        'Original
                        If sRecAnterior <> "" Then
                            GoTo Prox_Desl
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    End If

                    .tpAmb = iIdentifAmbiente
                    .procEmi = 1
                    .verProc = "Humanus_" & HSIS.VERSAO
                    .tpInscricao = Val(sTipoEmpresa)
                    ' The inscription number comes from ESO_NrInsc_NatJur, using the company type,
                    ' the legal nature read from parameter 20 and the employer number chosen
                    ' above.
                    .nrInscricao = _
                        ESO_NrInsc_NatJur(ByVal6(.tpInscricao), _
                            Val(sNatJuridica), sNrInEmpresa)
                    .nomeTrab = oCadPes.CR_EEMNomeExtenso
                    .indMV = 0
                    .mtvDeslig = "07"
                    .dtDeslig = "" & oRs.Fields("pffESdtAltCPFMdCpf").Value

                    .idPensaoAlim = 0
                    .percAliment = 0
                    .vrPensaoAlim = 0
                    .dtFimQuar = ""
                    .novoCPF = oCadPes.CR_PFICPFNumeroDigito
                    ' ExcluiVinc and BuscaChave run before Salva(1), in the same order as in the
                    ' rescission loop below.
                    .ExcluiVinc()

                    .BuscaChave()

                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                    .nrReciboRetorno = ""
                    ' iFunc counts the main records saved. It is the total printed in the summary.
                    iFunc = iFunc + 1
                    .Salva(1)
                End With
Prox_Desl:
                oRs.MoveNext()
            Loop
        End If
        ' CPF-change mode ends here and skips the rescission query completely.
        If chkVerifMudancaCPF.Value = 1 Then
            GoTo Fim_MudanCPF
        End If
        ' The main query takes the financial headers of non-candidates whose last situation is '3'
        ' and whose rescission date is in the range, limited to the chosen competence. It joins
        ' filial, GRPS and tipo pessoa data so later steps can read them from the same row.
        sSql = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*,  "
        sSql = sSql & " TIPO_PESSOA.*, GPRS.*, FILIAL.*"
        sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
        sSql = sSql & " FICHAFINANC_HEADER, TIPOFOLHA, PESSOA_FIS_FUNC"
        sSql = sSql & ",FILIAL, GPRS, TIPO_PESSOA"
        sSql = sSql & " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSql = sSql & " AND fihCodPessoa =  pfiCodPessoa"      'INNER JOIN
        sSql = sSql & " AND fihCodPessoa = pffCodPessoa"       'INNER JOIN
        sSql = sSql & " AND  pffDtRescisao BETWEEN " & oLib.CR_FormatData(vtDtInicA, HSIS.BDClasse)
        sSql = sSql & " AND " & oLib.CR_FormatData(vtDtFinalA, HSIS.BDClasse)
        sSql = sSql & " AND mteCandidato = 0"
        sSql = sSql & " AND mteUltSituacao = '3'"

        sSql = sSql & " AND mteCodEmpresa = fihCodEmpresa"      'INNER JOIN
        sSql = sSql & " AND mteCodPessoa =  fihCodPessoa"     'INNER JOIN
        sSql = sSql & " AND fihTipoFolhaSecund = tflCodFolha"    'INNER JOIN
        sSql = sSql & " AND fihDataCompet = " & iCompetFolha
        sSql = sSql & " AND mteCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
        sSql = sSql & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
        sSql = sSql & " AND tppCodTipoPessoa=fihTipoPessoa"
        sSqlComp = sSqlComp & " AND tflTipoFolha = 2"
        ' The marked folhas become one OR group. For example, folha A of type 1 and folha B of
        ' type 2 give AND ((code A with both vigência dates and carac) OR (code B with carac
        ' only)), and the closing parenthesis is added right after the loop.
        For iCont = 1 To UBound6(vtCodFolha)
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & _
                        " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & _
                        " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & _
                        " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & _
                        " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & _
                        " AND fihDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iCont)), HSIS.BDClasse) & _
                        " AND fihDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iCont)), HSIS.BDClasse) & _
                        " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & _
                        " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next iCont
        If UBound6(vtCodFolha) > 0 Then sSql = sSql & ") "
        ' The optional IN lists use the 1-based arrays. Filial and person codes are written
        ' unquoted, while lotação and tipo pessoa codes are quoted.
        If lstDados(0).SelCount > 0 Then
            For iCont = 1 To UBound6(ValEmp)
                If iCont = 1 Then
                    sSql = sSql & " AND fihNroFilial In (" & ValEmp(iCont)
                Else
                    sSql = sSql & "," & ValEmp(iCont)
                End If
            Next iCont
            sSql = sSql & ")"
        End If
        If lstDados(1).SelCount > 0 Then
            For iCont = 1 To UBound6(ValLot)
                If iCont = 1 Then
                    sSql = sSql & " AND fihCodLotacao In ('" & ValLot(iCont) & "'"
                Else
                    sSql = sSql & ",'" & ValLot(iCont) & "'"
                End If
            Next iCont
            sSql = sSql & ")"
        End If
        For iCont = 1 To UBound6(ValTpPes)
            If iCont = 1 Then
                sSql = sSql & " AND fihTipoPessoa In ('" & ValTpPes(iCont) & "'"
            Else
                sSql = sSql & ",'" & ValTpPes(iCont) & "'"
            End If
        Next iCont
        sSql = sSql & ")"
        If lstDados(3).SelCount > 0 Then
            For iCont = 1 To UBound6(ValMatric)
                If iCont = 1 Then
                    sSql = sSql & " AND fihCodPessoa In (" & ValMatric(iCont)
                Else
                    sSql = sSql & "," & ValMatric(iCont)
                End If
            Next iCont
            sSql = sSql & ")"
        End If
        ' Ordering by person keeps all headers of one worker together.
        sSql = sSql & " ORDER BY fihCodPessoa ASC"

        oRs = HSIS.BDConexao.Execute(sSql)
        ' When no header matches, message 289 is shown and the run ends through Sai_Sub.
        If oRs.EOF Then
            oErr.CR_Msg(289, vbCritical, "Crítica")
            GoTo Sai_Sub
        End If

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Desligamento (S-2399)"
            .CR_iTituloProcesso = "Processando..."
            iAux = .CR_SetProgresso("", 0)
        End With

        ' The first pass only counts the rows, and the query is executed again below to start from
        ' the first row. dPerc is each row's share of 100, so 8 rows give 12.5 each and the last
        ' row reaches 100.
        iTotReg = 0
        Do While oRs.EOF = False
            iTotReg = iTotReg + 1
            oRs.MoveNext()
        Loop
        If iTotReg <> 0 Then
            dPerc = 100 / iTotReg
            iProc = 0
        End If

        iProc = 0
        oRs = HSIS.BDConexao.Execute(sSql)
        Do While oRs.EOF = False

            ' The main S-2399 record is written only for headers whose secondary folha is of type
            ' 3. Headers of other types still go on to the remuneration and health-plan records.
            If oModObj.CR_fGetTipoFolha(P_EmpTpFolha, oRs.Fields("fihTipoFolhaSecund").Value) = 3 Then
                With oEsoS2399Rem
                    .DataGeracao = dData
                    .HoraGeracao = sHora
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iCompetFolha
                    With oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                    End With
                    ' In environment "2", a worker whose vínculo is not 3 (Null counts as 0) must
                    ' pass CR_f77VerificaCadeSocial on the CPF. Otherwise the jump to Prox_Desl2
                    ' skips every record for this header.
                    If iIdentifAmbiente = "2" Then
                        If If(IsDBNull(oRs.Fields("tppESTipoVinculo").Value), 0, oRs.Fields("tppESTipoVinculo").Value) <> 3 Then
                            If CR_f77VerificaCadeSocial(ByVal6(oCadPes.CR_PFICPFNumeroDigito)) = False Then
                                GoTo Prox_Desl2
                            End If
                        End If
                    End If
                    .NroFilial = oCadPes.CR_EEMNroFilial
                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                    .CodPessoa = oCadPes.CR_EEMNroMatricula
                    .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                    ' With option 3, the company code is followed by the person code padded to
                    ' twelve digits. For example, company "001" and person 42 give
                    ' "001000000000042".
                    If iTipoMatricula = 1 Then 'Numero Matricula
                        .matricula = CStr(oCadPes.CR_EEMNroMatricula)
                    ElseIf iTipoMatricula = 2 Then 'Num. Registro Emprg no estab
                        .matricula = CStr(oCadPes.CR_PFFNroRegistro)
                    ElseIf iTipoMatricula = 3 Then 'Num. Registro Emprg - Unico
                        .matricula = oCadPes.CR_EEMCodEmpresa & _
                                       Format6(oCadPes.CR_EEMCodPessoa, "000000000000")
                    Else
                        .matricula = oModObj.CR_f77GetMatrESocial(ByVal6(oCadPes.CR_EEMCodPessoa))
                        ' With any other option, the matrícula comes from CR_f77GetMatrESocial. It
                        ' is then replaced by "0" or "" when the vínculo is not 1, depending on
                        ' I_TpMatrESocial.
                        If oRs.Fields("tppESTipoVinculo").Value <> 1 Then
                            If I_TpMatrESocial = 1 Then
                                .matricula = "0"
                            Else
                                .matricula = ""
                            End If
                        End If
                    End If

                    .ESTipoCategoria = 0 & oRs.Fields("tppESTipoCategoria").Value
                    .ESTipoVinculo = 0 & oRs.Fields("tppESTipoVinculo").Value
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-2399"

                    ' Unlike CPF-change mode, both options behave the same here: an earlier
                    ' receipt gives type 2 with that receipt, otherwise type 1. No worker is
                    ' skipped for this reason.
                    .VerifExistenciaRecAnterior(sRecAnterior)
                    If opRet_000.Value = True Then
                        'Retificação
                        If sRecAnterior <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = sRecAnterior
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    Else
                        'Original
                        If sRecAnterior <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = sRecAnterior
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    End If

                    .tpAmb = iIdentifAmbiente
                    .procEmi = 1
                    .verProc = "Humanus_" & HSIS.VERSAO
                    .tpInscricao = Val(sTipoEmpresa)

                    .nrInscricao = _
                        ESO_NrInsc_NatJur(ByVal6(.tpInscricao), _
                            Val(sNatJuridica), sNrInEmpresa)

                    .nomeTrab = oCadPes.CR_EEMNomeExtenso

                    ' fBuscaInfDepMV fills idMltVinc for the worker and competence, and that value
                    ' becomes indMV.
                    fBuscaInfDepMV(oCadPes.CR_EEMNroMatricula, _
                            CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), _
                            idMltVinc)
                    .indMV = idMltVinc
                    .CodCateg = oCadPes.CR_PFUESCodCateg

                    ' The reason, date and quarantine end are taken from the first
                    ' SELECAO_RESCISAO row of the person. Joining with "" turns a Null into an
                    ' empty text.
                    sSql = "SELECT * FROM SELECAO_RESCISAO"
                    sSql = sSql & " WHERE rscCodPessoa = " & oCadPes.CR_EEMCodPessoa

                    oRsResc = HSIS.BDConexao.Execute(sSql)

                    .mtvDeslig = "" & oRsResc.Fields("rscESDiretorNaoEmpregado").Value
                    .dtDeslig = "" & oRsResc.Fields("rscDataRescisao").Value
                    .dtFimQuar = "" & oRsResc.Fields("rscESDtFimQuarentena").Value
                    .idPensaoAlim = 0
                    .vrPensaoAlim = 0
                    .percAliment = 0
                    ' Global parameter 45 names the user field that holds the pension type text.
                    ' The percentage and the value come from the user fields named by global
                    ' parameters 10 and 46, using the Double value first and the Integer value
                    ' only when the Double is 0.
                    sNroCmpUs = oModObj.CR_fGetParamGlobal(45)
                    If IsNumeric6(Trim(sNroCmpUs)) Then
                        If oEstCUs.BuscaValorCmpUsr( _
                                oCadPes.CR_EEMCodPessoa, _
                                Val(Trim(sNroCmpUs))) Then
                            Dim sTpPensao As String = UCase(oEstCUs.VcuString)
                            If InStr(sTpPensao, "P") <> 0 Then
                                .idPensaoAlim = 1
                                sNroCmpUs = oModObj.CR_fGetParamGlobal(10)
                                If IsNumeric6(Trim(sNroCmpUs)) Then
                                    If oEstCUs.BuscaValorCmpUsr( _
                                            oCadPes.CR_EEMCodPessoa, _
                                            Val(Trim(sNroCmpUs))) Then
                                        If oEstCUs.VcuValorDbl <> 0 Then
                                            .percAliment = Format6(oEstCUs.VcuValorDbl, "0.00")
                                        ElseIf oEstCUs.VcuValorInt <> 0 Then
                                            .percAliment = Format6(oEstCUs.VcuValorInt, "0.00")
                                        End If
                                    End If
                                End If
                            End If
                            ' The checks run in order P, V, PV, and the last match wins. "P" gives
                            ' 1, "V" or "VP" gives 2, and any text containing "PV" gives 3.
                            If InStr(sTpPensao, "V") <> 0 Then
                                .idPensaoAlim = 2
                                sNroCmpUs = oModObj.CR_fGetParamGlobal(46)
                                If IsNumeric6(Trim(sNroCmpUs)) Then
                                    If oEstCUs.BuscaValorCmpUsr( _
                                            oCadPes.CR_EEMCodPessoa, _
                                            Val(Trim(sNroCmpUs))) Then
                                        If oEstCUs.VcuValorDbl <> 0 Then
                                            .vrPensaoAlim = Format6(oEstCUs.VcuValorDbl, "0.00")
                                        ElseIf oEstCUs.VcuValorInt <> 0 Then
                                            .vrPensaoAlim = Format6(oEstCUs.VcuValorInt, "0.00")
                                        End If
                                    End If
                                End If
                            End If
                            If InStr(sTpPensao, "PV") <> 0 Then
                                .idPensaoAlim = 3
                            End If
                        End If
                    End If
                    ' novoCPF stays blank here because only CPF-change records carry a new CPF.
                    .novoCPF = ""
                    .ExcluiVinc()

                    .BuscaChave()
                    .nrReciboRetorno = ""
                    ' idEvento is requested after BuscaChave, from the company type, the
                    ' inscription number and the event code.
                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                    .nrReciboRetorno = ""
                    iFunc = iFunc + 1
                    .Salva(1)
                End With
            End If

            ' This block uses the oCadPes data loaded for the current worker in the type-3 block
            ' above.
            If oModObj.CR_fGetTipoFolha(P_EmpTpFolha, CStr(oRs.Fields("fihTipoFolhaSecund").Value)) = 3 Then
                With oEsoS2399RemMV
                    ' The user field iCmpUsrMVinc lists other user field numbers separated by
                    ' commas. Each of those holds "tpInsc-nrInsc-subgroup-categ". For example,
                    ' "12,13" reads fields 12 and 13, and an entry "1-999-5-101" stores tpInsc 1,
                    ' nrInsc 999, the subgroup 5 value from fBuscaVlrSubGrupo and category 101.
                    If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 Then
                        If oEstCUs.BuscaValorCmpUsr( _
                                oCadPes.CR_EEMCodPessoa, _
                                iCmpUsrMVinc) Then
                            vtQtVlrAux = Split6(Trim(oEstCUs.VcuString), ",")
                            For iCont = 0 To UBound6(vtQtVlrAux)
                                oEstCUs.BuscaValorCmpUsr( _
                                        oCadPes.CR_EEMCodPessoa, _
                                        vtQtVlrAux(iCont))
                                vtQtVlrVinc = Split6(Trim(oEstCUs.VcuString), "-")
                                fBuscaVlrSubGrupo(oCadPes.CR_EEMCodPessoa, _
                                    iCompetFolha, iGrpRubMVinc, vtQtVlrVinc(2), sngAuxVinc)
                                .DataGeracao = dData
                                .HoraGeracao = sHora
                                .CodEmpresa = HSIS.CodEmpresa
                                .Competencia = iCompetFolha
                                .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                                .OutrRemTpInsc = vtQtVlrVinc(0)
                                .OutrRemNrInsc = vtQtVlrVinc(1)
                                .OutrRemVlrRemunOE = sngAuxVinc
                                .CodCateg = vtQtVlrVinc(3)
                                ' Child records are saved only when BuscaChave finds no existing
                                ' key, so running again for the same stamp adds no duplicates.
                                If Not .BuscaChave() Then
                                    .Salva(1)
                                End If
                            Next iCont
                        End If
                    End If
                End With
                With oEsoS2399RemPJ
                    ' Each judicial process needs its flag set to 1 and a non-empty number. IRRF
                    ' is stored with tpTrib 1, while INSS, FGTS and the union contribution are all
                    ' stored with tpTrib 2. The suspension code is looked up for each process
                    ' number.
                    If oCadPes.CR_PFFESProcJudIRRF = 1 And oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                        .ProcJudTpTrib = 1
                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudIRRFNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                    If oCadPes.CR_PFFESProcJudINSS = 1 And oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                        .ProcJudTpTrib = 2
                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudINSSNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                    If oCadPes.CR_PFFESProcJudFGTS = 1 And oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                        .ProcJudTpTrib = 2
                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudFGTSNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                    If oCadPes.CR_PFFESProcJudCSind = 1 And oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = CStr(oCadPes.CR_EEMCodPessoa)
                        .ProcJudTpTrib = 2
                        .ProcJudNrProcJud = oCadPes.CR_PFFESProcJudCSindNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                End With
            End If
            ' ideRecPgto joins folha code, competence text, vigência start, carac and tipo pessoa
            ' with "_". The same string links this header's remuneration, items and health-plan
            ' records.
            NomeArqTmp1 = oRs.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & _
                    oRs.Fields("fihDtInicVigencia").Value & "_" & oRs.Fields("fihCaracFolha").Value & "_" & _
                    oRs.Fields("fihTipoPessoa").Value
            ' The remuneration record is filled here but saved only after the items, because a
            ' liquid rubric among them sets vrRec.
            With oEsoS2399RemRec
                .DataGeracao = dData
                .HoraGeracao = sHora
                .CodEmpresa = HSIS.CodEmpresa
                .Competencia = iCompetFolha
                .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                .ideRecPgto = NomeArqTmp1
                .vrRec = 0
                .indSimples = oRs.Fields("fihESIndSimples").Value
                ' grauExp is taken from the header only for categories 201, 202, 731, 734 and 738,
                ' and is 0 for all others.
                If oCadPes.CR_PFUESCodCateg = "201" Or _
                   oCadPes.CR_PFUESCodCateg = "202" Or _
                   oCadPes.CR_PFUESCodCateg = "731" Or _
                   oCadPes.CR_PFUESCodCateg = "734" Or _
                   oCadPes.CR_PFUESCodCateg = "738" Then
                    .grauExp = oRs.Fields("fihESGrauExp").Value
                Else
                    .grauExp = 0
                End If
                .dtPgto = oRs.Fields("fihDataPagto").Value
            End With

            ' Parameter 650 chooses the item source: 1 reads the financial detail of this header,
            ' any other value reads the rateio tables per lotação.
            If idUtlFichaRateio = 1 Then

                sSql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                sSql = sSql & " AND finDataCompet = " & oRs.Fields("fihDataCompet").Value
                sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                sSql = sSql & " AND finDtInicVigencia = " & _
                    oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                sSql = sSql & " AND finCodigoRubrica = rubCodigoRubrica"
                ' A rubric passes when it has a non-null, non-zero nature and is marked for the
                ' event. A rubric whose vinculação is 'Liquido' or 'LIQUIDO' passes regardless.
                ' Only positive values are read.
                sSql = sSql & " AND (rubESNatRub Is Not Null " & _
                    " or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND (rubESNatRub <> 0 " & _
                    "or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND (rubESCompEvento = 1 " & _
                    " or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND finValorMonetario > 0 "

                oRs1 = HSIS.BDConexao.Execute(sSql)
                Do While oRs1.EOF = False
                    With oEsoS2399RemRecIt
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                        .ideRecPgto = NomeArqTmp1

                        ' The GRPS collection type chooses the establishment inscription. Types
                        ' 11, 21, 22 and 23 give 3 with the CAEPF, 24 gives 2 with the filial CPF,
                        ' 3 gives 4 with the CEI, and all others give 1 with the filial CGC. A
                        ' Null type becomes 0 and falls into the last case.
                        Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                            Case 11, 21, 22, 23
                                .ideEstabLotTpInsc = 3
                                .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                            Case 24
                                .ideEstabLotTpInsc = 2
                                .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                            Case 3
                                .ideEstabLotTpInsc = 4
                                .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                            Case Else
                                .ideEstabLotTpInsc = 1
                                .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                        End Select
                        If iOrigLotacTrib = 1 Then
                            .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                        Else
                            .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                        End If
                        ' ideChaveLocal joins type, number and lotação. For example, type 1,
                        ' number "X" and lotação "L1" give "1XL1".
                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & _
                                .ideEstabLotNrInsc & _
                                .ideEstabLotCodLotacao
                        .codRubr = oRs1.Fields("finCodigoRubrica").Value
                        .ideTabRubr = "HUMARUBR"
                        ' When rubESRefDivCHDia is 1, the reference is divided by the header's
                        ' hours per day. For example, 88 hours over 8 gives 11.00, then the value
                        ' is truncated to two decimals.
                        If IsDBNullToDouble(oRs1.Fields("rubESRefDivCHDia").Value) = 1 Then
                            sngAuxVlrRef = oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value)
                            sngAuxVlrRef = oLib.CR_fTrunca(Format6(sngAuxVlrRef / _
                                oRs.Fields("fihHorasDia").Value, "##0.00"), 2)
                        Else
                            sngAuxVlrRef = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value), "##0.00"), 2)
                        End If

                        ' The reference goes to one of three fields. If rubESAlimFator is 1 it
                        ' becomes the factor, else if rubESAlimVlUnit is 1 it becomes the unit
                        ' value, else it becomes the quantity. The other fields come from the
                        ' rubric's own factor and unit value.
                        If IsDBNullToDouble(oRs1.Fields("rubESAlimFator").Value) = 1 Then
                            .fatorRubr = sngAuxVlrRef
                            .vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                        ElseIf IsDBNullToDouble(oRs1.Fields("rubESAlimVlUnit").Value) = 1 Then
                            .vrUnit = sngAuxVlrRef
                            .fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000"), 2)
                        Else
                            .qtdRubr = sngAuxVlrRef
                            .fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000"), 2)
                            .vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                        End If
                        .vrRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("finValorMonetario").Value), "##0.0000"), 2)
                        ' A liquid rubric is not written as an item; its value becomes vrRec. In
                        ' this branch each liquid row replaces vrRec, so the last one read is
                        ' kept.
                        If UCase("" & oRs1.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                            oEsoS2399RemRec.vrRec = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("finValorMonetario").Value), "##0.0000"), 2)
                        Else
                            .SalvaDireto(1)
                        End If
                    End With
                    oRs1.MoveNext()
                Loop

                ' SalvaDireto(9) is called once after all items of the header, then the
                ' remuneration record is saved if its key is not found.
                With oEsoS2399RemRecIt
                    .SalvaDireto(9)
                End With
                With oEsoS2399RemRec
                    If Not .BuscaChave Then
                        .Salva(1)
                    End If
                End With
            Else

                ' Each distinct empresa, filial and lotação in the worker's rateio for this header
                ' is processed in turn by the labeled loop below.
                sSql = "SELECT DISTINCT  rtlCodEmpresa, rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                sSql = sSql & " WHERE rtlCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                sSql = sSql & " AND rtlCodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                sSql = sSql & " AND rtlNroFilial = " & oRs.Fields("fihNroFilial").Value
                sSql = sSql & " AND rtlDataCompet = " & oRs.Fields("fihDataCompet").Value
                sSql = sSql & " AND rtlTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                sSql = sSql & " AND rtlDtInicVigencia = " & _
                    oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSql = sSql & " AND rtlCaracFolha = " & oRs.Fields("fihCaracFolha").Value

                oRsRat = HSIS.BDConexao.Execute(sSql)
Prx_Prx0:
                If oRsRat.EOF = False Then
                    ' Method 1 finds the GRPS and filial through GPS_MAPA. A missing map row shows
                    ' a message and jumps to Prox_Desl2, which skips SalvaDireto(9), the
                    ' remuneration record and the health-plan records for this header.
                    If iMetodoRateio = 1 Then
                        sSql = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"

                        sSql = sSql & " WHERE GPS_MAPA.CodEmpresa = '" & oRsRat.Fields("rtlCodEmpresa").Value & "'"
                        sSql = sSql & " AND GPS_MAPA.NroFilial = " & oRsRat.Fields("rtlNroFilial").Value
                        sSql = sSql & " AND GPS_MAPA.CodLotacao = '" & oRsRat.Fields("rtlCodLotacao").Value & "'"
                        sSql = sSql & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                        sSql = sSql & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                        sSql = sSql & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                        sSql = sSql & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                        oRs0 = HSIS.BDConexao.Execute(sSql)
                        If oRs0.EOF Then
                            MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & _
                                oRsRat.Fields("rtlCodEmpresa").Value & "/" & _
                                oRsRat.Fields("rtlNroFilial").Value & "/" & _
                                oRsRat.Fields("rtlCodLotacao").Value & ")", vbCritical, "Crítica")
                            GoTo Prox_Desl2
                        End If
                        GoTo Prx_Prx1
                    End If
                    ' Method 2 looks up the GRPS whose code equals the rateio lotação, with the
                    ' filial of the rateio row. A missing one also jumps to Prox_Desl2.
                    sSql = "SELECT * FROM GPRS, FILIAL "
                    sSql = sSql & " WHERE GPRS.grpCodEmpresa = '" & oRsRat.Fields("rtlCodEmpresa").Value & "'"
                    sSql = sSql & " AND GPRS.grpCodGRPS = " & oRsRat.Fields("rtlCodLotacao").Value
                    sSql = sSql & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
                    sSql = sSql & " AND FILIAL.filNroFilial = " & oRsRat.Fields("rtlNroFilial").Value
                    oRs0 = HSIS.BDConexao.Execute(sSql)
                    If oRs0.EOF Then
                        MsgBox6("GPS inexistente! Empresa/filial/lotação (" & _
                            oRsRat.Fields("rtlCodEmpresa").Value & "/" & _
                            oRsRat.Fields("rtlNroFilial").Value & "/" & _
                            oRsRat.Fields("rtlCodLotacao").Value & ")", vbCritical, "Crítica")
                        GoTo Prox_Desl2
                    End If
                    GoTo Prx_Prx2
                End If
                GoTo Prx_Prx2
Prx_Prx1:
                ' Items of the current lotação come from the rateio rows, using the same rubric
                ' filter as the financial-detail branch.
                sSql = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                sSql = sSql & " WHERE rtlCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                sSql = sSql & " AND rtlCodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                sSql = sSql & " AND rtlNroFilial = " & oRsRat.Fields("rtlNroFilial").Value
                sSql = sSql & " AND rtlCodLotacao = '" & oRsRat.Fields("rtlCodLotacao").Value & "'"
                sSql = sSql & " AND rtlDataCompet = " & oRs.Fields("fihDataCompet").Value
                sSql = sSql & " AND rtlTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                sSql = sSql & " AND rtlDtInicVigencia = " & _
                    oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSql = sSql & " AND rtlCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                sSql = sSql & " AND rtlCodigoRubrica = rubCodigoRubrica"
                sSql = sSql & " AND (rubESNatRub Is Not Null " & _
                    " or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND (rubESNatRub <> 0 " & _
                    "or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND (rubESCompEvento = 1 " & _
                    " or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                sSql = sSql & " AND rtlValorMonetario > 0 "

                oRs1 = HSIS.BDConexao.Execute(sSql)
                Do While oRs1.EOF = False
                    With oEsoS2399RemRecIt
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                        .ideRecPgto = NomeArqTmp1
                        ' The establishment here comes from oRs0, the GRPS and filial of the
                        ' rateio lotação, not from the header. The lotação always comes from the
                        ' rateio row, whatever iOrigLotacTrib says.
                        Select Case Val(0 & oRs0.Fields("grpESTipoRecolhimento").Value)
                            Case 11, 21, 22, 23
                                .ideEstabLotTpInsc = 3
                                .ideEstabLotNrInsc = oRs0.Fields("grpCodCAEPF").Value
                            Case 24
                                .ideEstabLotTpInsc = 2
                                .ideEstabLotNrInsc = oRs0.Fields("filCPFNumero").Value
                            Case 3
                                .ideEstabLotTpInsc = 4
                                .ideEstabLotNrInsc = oRs0.Fields("grpCodCEIRecolhCEI").Value
                            Case Else
                                .ideEstabLotTpInsc = 1
                                .ideEstabLotNrInsc = oRs0.Fields("filCGCCompleto").Value
                        End Select

                        .ideEstabLotCodLotacao = oRs1.Fields("rtlCodLotacao").Value
                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & _
                                .ideEstabLotNrInsc & _
                                .ideEstabLotCodLotacao
                        .codRubr = oRs1.Fields("rtlCodigoRubrica").Value
                        .ideTabRubr = "HUMARUBR"
                        If IsDBNullToDouble(oRs1.Fields("rubESRefDivCHDia").Value) = 1 Then
                            sngAuxVlrRef = oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value)
                            sngAuxVlrRef = oLib.CR_fTrunca(Format6(sngAuxVlrRef / _
                                oRs.Fields("fihHorasDia").Value, "##0.00"), 2)
                        Else
                            sngAuxVlrRef = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value), "##0.00"), 2)
                        End If

                        If IsDBNullToDouble(oRs1.Fields("rubESAlimFator").Value) = 1 Then
                            .fatorRubr = sngAuxVlrRef
                            .vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                        ElseIf IsDBNullToDouble(oRs1.Fields("rubESAlimVlUnit").Value) = 1 Then
                            .vrUnit = sngAuxVlrRef
                            .fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000"), 2)
                        Else
                            .qtdRubr = sngAuxVlrRef
                            .fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000"), 2)
                            .vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                        End If
                        .vrRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                        If UCase("" & oRs1.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                            ' In this branch liquid values are summed across lotações. For
                            ' example, 600 in one lotação and 400 in another give a vrRec of 1000.
                            oEsoS2399RemRec.vrRec = _
                                oEsoS2399RemRec.vrRec + _
                                oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(oRs1.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                        Else
                            .SalvaDireto(1)
                        End If
                    End With
                    oRs1.MoveNext()
                Loop
                oRsRat.MoveNext()
                GoTo Prx_Prx0
Prx_Prx2:
                ' This loop is built with labels: Prx_Prx0 looks up each lotação, Prx_Prx1 writes
                ' the items for the current lotação and Prx_Prx2 repeats while rows remain.
                If oRsRat.EOF = False Then GoTo Prx_Prx1

                With oEsoS2399RemRecIt
                    .SalvaDireto(9)
                End With
                With oEsoS2399RemRec
                    If Not .BuscaChave Then
                        .Salva(1)
                    End If
                End With
            End If

            ' Health-plan amounts are grouped by operator CGC, counting only rows with a positive
            ' value or a positive co-participation.
            sSql = "SELECT DISTINCT prsCGCCompleto"
            sSql = sSql & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
            sSql = sSql & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
            sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
            sSql = sSql & " AND finDataCompet =  " & oRs.Fields("fihDataCompet").Value
            sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
            sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
            sSql = sSql & " AND finDtInicVigencia = " & _
                oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
            sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
            sSql = sSql & " AND fihCodPessoa = finCodPessoa"
            sSql = sSql & " AND fihDataCompet = finDataCompet"
            sSql = sSql & " AND fihTipoFolha = finTipoFolha"
            sSql = sSql & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
            sSql = sSql & " AND fihDtInicVigencia = finDtInicVigencia"
            sSql = sSql & " AND fihCaracFolha = finCaracFolha"
            sSql = sSql & " AND fihCodEmpresa = dcrCodEmpresa"
            sSql = sSql & " AND finCodFornecedor = prsCodPrestador"
            sSql = sSql & " AND prsCodEmpresa = dcrCodEmpPrest"
            sSql = sSql & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
            sSql = sSql & " ORDER BY prsCGCCompleto ASC"
            oRsPrs = HSIS.BDConexao.Execute(sSql)

            Do While oRsPrs.EOF = False
                ' For one operator, the sums are grouped by ANS register and dependent number.
                ' Ordering by dependent number puts the titular row (0) before the dependents of
                ' the same register.
                sSql = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                sSql = sSql & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                sSql = sSql & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                sSql = sSql & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                sSql = sSql & " AND finDataCompet =  " & oRs.Fields("fihDataCompet").Value
                sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                sSql = sSql & " AND finDtInicVigencia = " & _
                    oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                sSql = sSql & " AND fihCodPessoa = finCodPessoa"
                sSql = sSql & " AND fihDataCompet = finDataCompet"
                sSql = sSql & " AND fihTipoFolha = finTipoFolha"
                sSql = sSql & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                sSql = sSql & " AND fihDtInicVigencia = finDtInicVigencia"
                sSql = sSql & " AND fihCaracFolha = finCaracFolha"
                sSql = sSql & " AND fihCodEmpresa = dcrCodEmpresa"
                sSql = sSql & " AND finCodFornecedor = prsCodPrestador"
                sSql = sSql & " AND prsCodEmpresa = dcrCodEmpPrest"
                sSql = sSql & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"

                sSql = sSql & " AND prsCGCCompleto =  '" & oRsPrs.Fields("prsCGCCompleto").Value & "'"
                sSql = sSql & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                sSql = sSql & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"

                oRsPS = HSIS.BDConexao.Execute(sSql)
                If oRsPS.EOF = False Then
                    With oEsoS2399RemRecPlSauOp
                        .DataGeracao = dData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolha
                        .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                        .ideRecPgto = NomeArqTmp1
                        Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                            Case 11, 21, 22, 23
                                .ideEstabLotTpInsc = 3
                                .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                            Case 24
                                .ideEstabLotTpInsc = 2
                                .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                            Case 3
                                .ideEstabLotTpInsc = 4
                                .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                            Case Else
                                .ideEstabLotTpInsc = 1
                                .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                        End Select
                        If iOrigLotacTrib = 1 Then
                            .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                        Else
                            .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                        End If
                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & _
                                .ideEstabLotNrInsc & _
                                .ideEstabLotCodLotacao
                        .cnpjOper = "" & oRsPS.Fields("prsCGCCompleto").Value
                        .regANS = "" & oRsPS.Fields("prsRegistroANS").Value
                        ' The operator record gets the titular's value plus co-participation. When
                        ' the first row belongs to a dependent, vrPgTit is 0 and that row is read
                        ' again by the dependent loop.
                        If oRsPS.Fields("finNroDependente").Value = 0 Then
                            .vrPgTit = oLib.CR_fTrunca(Format6( _
                                        oLib.CR_fFormataValor(oRsPS.Fields("ValorMonetario").Value) + _
                                        oLib.CR_fFormataValor(oRsPS.Fields("VlrCoParticipacao").Value), _
                                        "##0.0000"), 2)
                        Else
                            .vrPgTit = 0
                        End If
                        If Not .BuscaChave Then
                            .Salva(1)
                        End If
                    End With

                    ' The cursor moves past the first row only when it is the titular's, so the
                    ' dependent loop starts on the first dependent row.
                    If oRsPS.Fields("finNroDependente").Value = 0 Then
                        oRsPS.MoveNext()
                    End If
                    Do While oRsPS.EOF = False
                        With oDep
                            .CodPessoa = oRs.Fields("fihCodPessoa").Value
                            .NroDepend = oRsPS.Fields("finNroDependente").Value
                            .TotalSet = False
                            .MontaSet()
                        End With
                        ' A dependent is written only when its eSocial dependent type is neither
                        ' blank nor "00" and ESPlanPrivSaude is 0. Rows that fail this are passed
                        ' over.
                        If oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then
                            With oEsoS2399RemRecPlSauOpDep
                                .DataGeracao = dData
                                .HoraGeracao = sHora
                                .CodEmpresa = HSIS.CodEmpresa
                                .Competencia = iCompetFolha
                                .ideRecPgto = NomeArqTmp1
                                Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                                    Case 11, 21, 22, 23
                                        .ideEstabLotTpInsc = 3
                                        .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                                    Case 24
                                        .ideEstabLotTpInsc = 2
                                        .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                                    Case 3
                                        .ideEstabLotTpInsc = 4
                                        .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                                    Case Else
                                        .ideEstabLotTpInsc = 1
                                        .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                                End Select
                                If iOrigLotacTrib = 1 Then
                                    .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                                Else
                                    .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                                End If
                                .ideChaveLocal = CStr(.ideEstabLotTpInsc) & _
                                        .ideEstabLotNrInsc & _
                                        .ideEstabLotCodLotacao
                                .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                .cnpjOper = "" & oRsPS.Fields("prsCGCCompleto").Value
                                .NroSeq = oRsPS.Fields("finNroDependente").Value
                                .dtNasctoDep = oDep.DataNascDep
                                .cpfDep = oDep.CPFNumeroDigito
                                .tpDep = oDep.ESTpDepESocial
                                ' The name is passed through ESO_Valida_Texto with the limit 60.
                                .nmDep = ESO_Valida_Texto(ByVal6(oDep.NomeDepend), 60)
                                .vlrPgDep = oLib.CR_fTrunca(Format6( _
                                            oLib.CR_fFormataValor(oRsPS.Fields("ValorMonetario").Value) + _
                                            oLib.CR_fFormataValor(oRsPS.Fields("VlrCoParticipacao").Value), _
                                            "##0.0000"), 2)
                                If Not .BuscaChave Then
                                    .Salva(1)
                                End If
                            End With
                        End If
                        oRsPS.MoveNext()
                    Loop
                End If
                ' Each operator's recordset is closed before the next operator is read.
                oRsPS.Close()
                oRsPrs.MoveNext()
            Loop
            oRsPrs.Close()
Prox_Desl2:
            ' Skipped headers still count toward progress, so the bar reaches 100 on the last row.
            iProc = iProc + 1
            oProgresso.CR_iTituloProcesso = "Processando ..."
            oProgresso.CR_SetProgresso("Desligamento (S-2399)...", iProc * dPerc)
            ' DoEvents6 lets the form repaint the progress window while the loop runs.
            DoEvents6()
            oRs.MoveNext()
        Loop
Fim_MudanCPF:
        ' The processed competence is copied to txeCompet after the field is cleared. Both
        ' CPF-change mode and rescission mode reach this point.
        txeCompet.Text = ""
        txeCompet.Text = txeCompetFiltro.Text

        ' The generation stamp line is written only when at least one main record was saved, while
        ' the total line is always written.
        If iFunc <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dData & " - " & sHora)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto( _
            "Total de Registros Processados...........: " & CStr(iFunc))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        ' The summary is shown before the labeled cleanup below runs.
        oResumo.CR_ExibeResumo(True)
        If hArq <> 0 Then
            FileClose6(hArq)
        End If
        oResumo = Nothing
' Shared exit: the button is enabled again, the progress window ends and the cursor is restored,
' whichever path led here.
Sai_Sub:
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        Me.MousePointer = 0
        Exit Sub

' Any runtime error is shown with the event title and then resumes at Sai_Sub, so the form is
' never left disabled or busy.
Trata_Erro:
        iAux = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Desligamento (S-2399)", 0)
        Resume Sai_Sub
        Resume

    End Sub

End Class
