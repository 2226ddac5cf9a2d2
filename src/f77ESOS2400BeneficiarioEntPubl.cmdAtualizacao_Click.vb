' Generates beneficiary event records of two kinds, S-2400 for people with no earlier history and
' S-2405 for people whose data changed since the last stored history, when the update button is
' clicked. It first checks privileges and pending earlier events, reads the filters picked in the
' four lstDados lists, validates the reference date and loads company and branch parameters. It
' then makes two passes over every branch. Each pass queries the beneficiaries active on the
' reference date, compares each person's current data and dependants with the stored history
' through oEsoS2400, and saves an event only when something differs. Totals go to an oResumo log
' shown at the end, and all exits that get past the first checks meet at one cleanup label that
' closes the recordset, ends the progress window and re-enables the button.
Imports VBLibrary

Partial Class f77ESOS2400BeneficiarioEntPubl
    Inherits VBLibrary.VB6Form

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        ' Starts as Nothing so the cleanup label can tell whether a recordset was ever opened
        ' before closing it.
        Dim rs As ADODB.Recordset = Nothing

        ' Any runtime error from here on jumps to Erro, which shows the message and resumes at the
        ' cleanup label.
        On Error GoTo Erro

        ' Without the change privilege the handler leaves at once; nothing has been changed yet,
        ' so no cleanup is needed.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub

        ' All the processing sits in the Else branch, so it runs only when this check returns
        ' False; a True result falls straight through to the cleanup label with no records
        ' generated.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2400") Then
        Else
            ' A True result for the S-2504 check also aborts through the cleanup label before any
            ' parameter is read.
            If oModObj.CR_f77CtrGerEventoPrevio("S-2504") Then
                GoTo Fim_Fecha_Arquivos
            End If


        ' The four filter arrays below are filled from index 1; index 0 is created empty and never
        ' read, so UBound equals the number of entries taken.
        Dim iFili() As Short
        Dim lsFuncao() As String
        Dim lsTipoPess() As String
        Dim iTipoPessoa() As Integer
        Dim wTotal As Double
        Dim iTot As Integer
        Dim iCont As Integer
        Dim iFiliais As Short
        Dim iTipoMatr_Envia As Integer
        Dim iAno, iMes, iDia As Short

        Dim sSelect As String = ""
        Dim lsNrRecibo As String = ""

        Dim bAchouAlteracao, bItemAlterado As Boolean
        Dim vDtUltAlteracao As Object = Nothing
        Dim vHrUltAlteracao As Object = Nothing
        Dim vtpAmb As Object = Nothing
        Dim vDtGeracao As Object = Nothing
        Dim vDtInicioVinc As Object = Nothing
        Dim vDtFimVinc As Object = Nothing
        Dim bAchouDep As Boolean
        Dim bDependAlterado As Boolean


        Dim iCont1 As Integer
        Dim i, iLacoDep As Short
        Dim vDataFinal As Object = Nothing
        ' Change flags, one per compared field, indexed 0 to 100; positions 1 to 100 become the
        ' characters of ChaveAlteracao.
        Dim iItem(100) As Short
        Dim tTimer As Double
        Dim wArqLogRelato As Short
        Dim iQtdeFuncRegistrados As Integer
        Dim wTipo_Alteracao As Short
        Dim Resposta_Retificadora As Boolean
        Dim iQtdeS2400, iQtdeS2405 As Integer


        '========================================================================
        ' GERA OS REGISTROS DE INCLUSAO DO BENEFICIARIO
        '========================================================================

        ReDim Preserve iFili(0)
        ' Branch filter: each selected item's text before its first "-" is read as a number, e.g.
        ' "12 - Centro" gives InStr 4, Left of 3 chars "12 ", then 12.
        If lstDados(0).SelCount > 0 Then
            iFiliais = 0
            For i = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(i) Then
                    iFiliais = iFiliais + 1
                    ReDim Preserve iFili(iFiliais)
                    ' Every list item must contain "-" here; with no "-" InStr returns 0 and Left
                    ' gets a negative length, which raises an error caught by Erro.
                    iFili(iFiliais) = CShort(Val(Trim(Strings.Left(lstDados(0).List(i), (InStr(lstDados(0).List(i), "-", CompareMethod.Binary) - 1)))))
                End If
            Next
        End If

        ' Lotação filter, kept as text because it is later quoted inside the SQL IN list.
        ReDim Preserve lsFuncao(0)
        If lstDados(1).SelCount > 0 Then
            iFiliais = 0
            For i = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(i) Then
                    iFiliais = iFiliais + 1
                    ReDim Preserve lsFuncao(iFiliais)
                    lsFuncao(iFiliais) = Trim(Strings.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-", CompareMethod.Binary) - 1))
                End If
            Next
        End If

        ReDim Preserve lsTipoPess(0)
        ' Person-type filter; unlike the other lists, taking no selection means every item in the
        ' list is taken, so the type IN clause always carries the whole list.
        If lstDados(2).SelCount > 0 Then
            iFiliais = 0
            For i = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(i) Then
                    iFiliais = iFiliais + 1
                    ReDim Preserve lsTipoPess(iFiliais)
                    lsTipoPess(iFiliais) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-", CompareMethod.Binary) - 1))
                End If
            Next
        Else
            iFiliais = 0
            For i = 0 To lstDados(2).ListCount - 1
                iFiliais = iFiliais + 1
                ReDim Preserve lsTipoPess(iFiliais)
                lsTipoPess(iFiliais) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-", CompareMethod.Binary) - 1))
            Next
        End If

        ReDim Preserve iTipoPessoa(0)
        ' Person filter: the last 10 characters of each selected item are read as the person code,
        ' e.g. an item ending in "      1234" gives 1234.
        If lstDados(3).SelCount > 0 Then
            iFiliais = 0
            For i = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(i) Then
                    iFiliais = iFiliais + 1
                    ReDim Preserve iTipoPessoa(iFiliais)
                    iTipoPessoa(iFiliais) = CInt(Val(Strings.Right(lstDados(3).List(i), 10)))
                End If
            Next
        End If

        ' Checked before the hourglass and the button state change, so this early Exit Sub leaves
        ' nothing to restore.
        If Not VB6Methods.IsDate6(txeDataReferencia.FormattedText) Then
            Call oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataReferencia.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Progress window is set as not interruptible, so the two passes always run to their end
        ' or to an error.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Cadastro de Beneficiários - Início/Alteração"
            .CR_iTituloProcesso = "Processando..."
            If .CR_SetProgresso("", 0) Then
            End If
        End With

        ' Loads the current company; its type decides below whether the CNPJ or CPF number is used
        ' as the registration number and feeds tpInscricao.
        With oEmp
            .CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .CR_TotalSet = False
            Call .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo Fim_Fecha_Arquivos
            Else
                sTipoEmpresa = .CR_TipoEmpresa
            End If
        End With

        ' Parameter 1 names the responsible branch; every later branch parameter lookup uses this
        ' branch, so zero stops the run.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))

        If iFilialResp = 0 Then
            Call VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical + vbOKOnly, "Crítica")
            GoTo Fim_Fecha_Arquivos
        End If

        '29/06/2022 - Passa a pegar a data de alteração a partir do Parâmetro de Empresa eSocial nro.4
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 4
            .MontaSet()
            If .Retorno = 0 Then

                'pega a data do parâmetro de empresa eSocial
                vDataFinal = .FilConteudoParam

                ' The first four characters are read as the year and the last two as the month,
                ' with day fixed at 1, e.g. first four "2022" and last two "06" give 01/06/2022.
                iAno = CShort(Strings.Left(vDataFinal, 4))
                iMes = CShort(Strings.Right(vDataFinal, 2))
                iDia = 1

                ' vDataFinal becomes the lowest date allowed for events and, for S-2400, the
                ' earliest dtAlteracao.
                vDataFinal = VB6Methods.Format6(iDia, "0#") & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno

                vDataFinal = VB6Methods.Format6(vDataFinal, "dd/mm/yyyy")

            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 4", vbInformation)
                GoTo Fim_Fecha_Arquivos
            End If
        End With

        '10/05/18-Alteração para evitar a geração de eventos de Alteração com data inferior a data do parâmetro N.4
        If VB6Methods.IsDate6(txeDataReferencia.FormattedText) Then
            ' Both dates are formatted as yyyy/mm/dd so a plain string comparison orders them by
            ' date, e.g. "2022/05/31" < "2022/06/01" rejects 31/05/2022 when the limit is
            ' 01/06/2022.
            If VB6Methods.Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd") < VB6Methods.Format6(vDataFinal, "yyyy/mm/dd") Then
                VB6Methods.MsgBox6("ATENÇÃO - Eventos de Alteração não podem ser gerados com data inferior a " & vDataFinal & "!", vbCritical + vbOKOnly, "Crítica")
                GoTo Fim_Fecha_Arquivos
            End If
        End If

        '14/06/18-Alteração para evitar a geração de eventos enquanto o botão está acessível
        cmdAtualizacao.Enabled = False

        ' Reads the responsible branch for its registration number; company type 1 takes the
        ' CGC/CNPJ, any other the CPF. If the lookup fails, sNrInEmpresa keeps its earlier value.
        With oFilial
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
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

        '07/02/19 - Passa a buscar parâmetro global do sistema para definir qual o formato do campo matrícula para eSocial
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            Call .MontaSet()

            If .Retorno = 0 Then
                iTipoMatr_Envia = Val(.GloConteudoParam)
            End If
        End With

        ' Parameter 20 holds the legal nature, passed with the company type and number to
        ' ESO_NrInsc_NatJur to build nrInscricao.
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        'Atribui o tipo de ambiente ao qual será transmitido o evento
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", vbInformation)
                GoTo Fim_Fecha_Arquivos
            End If
        End With

        ' Per-event totals for the closing summary; each pass copies its own count in after its
        ' branch loop ends.
        iQtdeS2400 = 0
        iQtdeS2405 = 0

        If wArqLogRelato <> 0 Then
            VB6FileMethods.FileClose6(wArqLogRelato)
        End If

        ' A fresh log object per click, so totals and lines from a previous run do not carry over.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2400_S2405_"              'Nome do Arquivo
            .CR_Formato = 0
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao     'Numero da Estacao
            .CR_Titulo = "Resumo de Geração do Evento S-2400 S-2405 "

            .CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today())
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay())
            ' The file name shown pads the station number to four digits, e.g. station 7 gives
            ' "Log_S2400_S2405_0007.txt" under the temp directory.
            .CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S2400_S2405_" & Strings.Right("0000" & CR77LibLogin.HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        '
        'Total de registros processados
        '
        For wTipo_Alteracao = 1 To 2

            ' Reset per pass because it counts only records actually saved in this pass.
            iQtdeFuncRegistrados = 0
            mTipoAlteracao = wTipo_Alteracao

            ' Busy-waits until more than one second has passed, or until Timer goes backwards at
            ' midnight, so this pass's seconds-resolution HoraChave is later than the previous
            ' pass's key.
            tTimer = VB6Methods.Timer6()
            Do
                If VB6Methods.Timer6() > tTimer + 1 Or VB6Methods.Timer6() < tTimer Then
                    Exit Do
                End If
            Loop

            ' DataChave and HoraChave stamp every record of this pass as DataGeracao and
            ' HoraGeracao and head the summary.
            DataChave = VB6Methods.Format6(Today(), "dd/mm/yyyy")
            HoraChave = VB6Methods.Format6(TimeOfDay(), "hh:mm:ss")

            vDtGeracao = txeDataReferencia.FormattedText
            ' vDtUltAlteracao keeps the date as typed and is the dtAlteracao for S-2405;
            ' vDtGeracao is moved to the last day of that month for the dependants routine.
            vDtUltAlteracao = vDtGeracao
            iAno = CShort(Year(vDtGeracao))
            iMes = CShort(Month(vDtGeracao))
            ' The day comes from oLib.CR_fUltimoDiaMes for the typed month and year, and the three
            ' parts are rebuilt as dd/mm/yyyy.
            iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)

            vDtGeracao = VB6Methods.Format6(VB6Methods.Format6(iDia, "0#") & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

            '
            'Faz a leitura do cadastro de filiais p/o processamento
            '
            With oFilial
                ' First scan only counts the enabled and disabled branches to size the progress
                ' steps.
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .Habilitado = eStatus.Todos
                .TotalSet = True
                .MontaSet()

                iTot = 0
                Do While .Retorno = 0
                    iTot = iTot + 1
                    .LeProximo()
                Loop

                If iTot <> 0 Then
                    ' Each finished branch adds wTotal percent, e.g. 4 branches give 25 per
                    ' branch; with no branches wTotal is not recomputed and the main loop below
                    ' does not run.
                    wTotal = 100 / iTot
                    iCont = 0
                End If

                ' Re-initialised on each pass; counts distinct persons reached across all branches
                ' in the pass, including those later skipped.
                Dim iTotalEmpregados As Integer = 0

                ' The set is opened again because the counting scan above has already read it to
                ' the end.
                With oFilial
                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                    .Habilitado = eStatus.Todos
                    .TotalSet = True
                    .MontaSet()
                    Do While .Retorno = 0
                        '--------------------------------------------------------------------------------------
                        ' GERA OS EVENTOS S-2400/S-2405
                        '--------------------------------------------------------------------------------------
                        '
                        ' Le tabela de historicos (CAD_BENEF_PREVIDENCIA)
                        '
                        'Monta o select que buscará o evento a ser gerado
                        sSelect = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*, CAD_BENEF_PREVIDENCIA.*"
                        sSelect = sSelect & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, CAD_BENEF_PREVIDENCIA"
                        ' Quotes in the company code are doubled so the value stays one SQL string
                        ' literal.
                        sSelect = sSelect & " WHERE mteCodEmpresa = " & "'" & Replace(.CodEmpresa, "'", "''") & "'"
                        sSelect = sSelect & " AND mteNroFilial = " & .NroFilial
                        sSelect = sSelect & " AND mteCodPessoa =  pesCodPessoa"
                        sSelect = sSelect & " AND mteCodPessoa =  pfuCodPessoa"
                        sSelect = sSelect & " AND mteCodPessoa =  cbpCodPessoa"
                        sSelect = sSelect & " AND pesTipoPessoa =  tppCodTipoPessoa"
                        ' Candidates are excluded, and the two date conditions below keep only
                        ' benefits that started on or before the reference date and have no end or
                        ' end on or after it.
                        sSelect = sSelect & " AND mteCandidato = 0"

                        '10/05/18-Reincluído para identificar quem esteve ativo no período 01/MM/AAAA à DD/MM/AAAA"
                        sSelect = sSelect & " AND cbpDataInicio <= " & oLib.CR_FormatData(txeDataReferencia.FormattedText, CR77LibLogin.HSIS.BDClasse)
                        sSelect = sSelect & " AND (cbpDataFim Is Null OR cbpDataFim >= " & oLib.CR_FormatData(txeDataReferencia.FormattedText, CR77LibLogin.HSIS.BDClasse) & ")"

                        ' The current branch is already fixed above, so when branches were
                        ' selected a branch outside the list matches no row and is passed over.
                        If lstDados(0).SelCount > 0 Then
                            For i = 1 To VB6ArrayMethods.UBound6(iFili, 1)
                                If i = 1 Then
                                    sSelect = sSelect & " AND mteNroFilial In (" & iFili(i)
                                Else
                                    sSelect = sSelect & "," & iFili(i)
                                End If
                            Next
                            sSelect = sSelect & ")"
                        End If

                        If lstDados(1).SelCount > 0 Then
                            For i = 1 To VB6ArrayMethods.UBound6(lsFuncao, 1)
                                If i = 1 Then
                                    sSelect = sSelect & " AND pfuCodLotacao In ('" & Replace(lsFuncao(i), "'", "''") & "'"
                                Else
                                    sSelect = sSelect & ",'" & Replace(lsFuncao(i), "'", "''") & "'"
                                End If
                            Next
                            sSelect = sSelect & ")"
                        End If

                        ' This clause has no selection test because lsTipoPess always holds either
                        ' the selected types or the whole list.
                        For i = 1 To VB6ArrayMethods.UBound6(lsTipoPess, 1)
                            If i = 1 Then
                                sSelect = sSelect & " AND pesTipoPessoa In ('" & Replace(lsTipoPess(i), "'", "''") & "'"
                            Else
                                sSelect = sSelect & ",'" & Replace(lsTipoPess(i), "'", "''") & "'"
                            End If
                        Next
                        sSelect = sSelect & ")"

                        ' Restricts to the persons picked in the fourth list; these are the codes
                        ' whose count can end the branch loop early.
                        If lstDados(3).SelCount > 0 Then
                            For i = 1 To VB6ArrayMethods.UBound6(iTipoPessoa, 1)
                                If i = 1 Then
                                    sSelect = sSelect & " AND mteCodPessoa In (" & iTipoPessoa(i)
                                Else
                                    sSelect = sSelect & "," & iTipoPessoa(i)
                                End If
                            Next
                            sSelect = sSelect & ")"
                        End If

                        ' Ordering by person then start date puts each person's earliest active
                        ' benefit first, which the duplicate skip below relies on.
                        sSelect = sSelect & " ORDER BY mteCodPessoa ASC, cbpDataInicio ASC"

                        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSelect)
                        With rs
                            ' A branch with no rows still goes through Prox_Filial so its progress
                            ' step is counted and the recordset closed.
                            If .EOF Then
                                GoTo Prox_Filial
                            End If

                            '
                            ' Função que Gera os segmentos 
                            '
                            iCont1 = 0
                            Do While Not .EOF
                                If iCont1 = .Fields("mteCodPessoa").Value Then
                                    GoTo Prox_Reg_CadBenef
                                End If
                                iCont1 = .Fields("mteCodPessoa").Value
                                ' Counted before the personal-data check, so persons skipped below
                                ' still count toward the early stop test.
                                iTotalEmpregados = iTotalEmpregados + 1

                                ' Loads the person's registered data into F_LEGAIS.oCadPes, which
                                ' supplies every compared field below.
                                With F_LEGAIS.oCadPes
                                    .CR_iPessoaFisica = True
                                    .CR_EEMCodEmpresa = oFilial.CodEmpresa
                                    .CR_EEMCodPessoa = rs.Fields("mteCodPessoa").Value
                                    Call .CR_BuscaDadosPessoais()
                                    If .CR_oRetorno <> 0 Then
                                        ' When the application path ends in "\PRJ" a missing
                                        ' person is skipped silently; otherwise a message names
                                        ' the matricula, name and code before skipping.
                                        If Strings.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then
                                            GoTo Prox_Reg_CadBenef
                                        End If
                                        Call VB6Methods.MsgBox6("Colaborador inexistente no cadastro! " & rs.Fields("mteNroMatrExterno").Value & "-" & rs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rs.Fields("mteCodPessoa").Value & ")", vbCritical, "Crítica")
                                        GoTo Prox_Reg_CadBenef
                                    End If
                                End With

                                '
                                'Limpa vetor com tamanho 100
                                '
                                For i = 0 To 100
                                    iItem(i) = 0
                                Next

                                '
                                'Carrega o objeto p/inclusão no arquivo de envio
                                '
                                With oEsoS2400

                                    ' Properties are cleared first so nothing from the previous
                                    ' person or pass leaks into this record.
                                    Call sLimpaPropriedades()

                                    .DataGeracao = DataChave
                                    .HoraGeracao = HoraChave
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial

                                    .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito  'Roteiro gravação do Evento  
                                    .CodPessoa = rs.Fields("mteNroMatrExterno").Value
                                    .chvIdentificacao = rs.Fields("mteCodPessoa").Value

                                    ' Matricula source from global parameter 1, e.g. option 3 with
                                    ' company "01" and person 345 gives "01000000000345"; any
                                    ' other value asks oModObj.CR_f77GetMatrESocial.
                                    Select Case iTipoMatr_Envia
                                        Case 1 'Pega do Cadastro de Trabalhadores
                                            .matricula = rs.Fields("mteNroMatrExterno").Value
                                        Case 2 'Pega do Cadastro de Pessoas
                                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                        Case 3 'Monta codEmpresa + código da pessoa
                                            .matricula = oFilial.CodEmpresa & VB6Methods.Format6(rs.Fields("mteCodPessoa").Value, "000000000000")
                                        Case Else
                                            .matricula = oModObj.CR_f77GetMatrESocial(rs.Fields("mteCodPessoa").Value)
                                    End Select

                                    ' Prefixing "0" turns a null or empty field into "0" before
                                    ' conversion, e.g. 0 & 101 gives "0101", which converts to
                                    ' 101.
                                    .ESTipoCategoria = CShort(0 & rs.Fields("tppESTipoCategoria").Value)
                                    .ESTipoVinculo = CShort(0 & rs.Fields("tppESTipoVinculo").Value)
                                    .DtInicioIntervGeracao = ""
                                    .DtFinalIntervGeracao = ""
                                    .DtGeracao = txeDataReferencia.FormattedText
                                    .IndExportacao = "S"
                                    .Exportado = ""

                                    'Grava o tipo de alteração que está sendo gerada
                                    If mTipoAlteracao = 1 Then
                                        .Evento = "S-2400"
                                    ElseIf mTipoAlteracao = 2 Then
                                        .Evento = "S-2405"
                                    End If

                                    'Busca a existencia de histórico do projeto para o Associado e Tipo do registro 
                                    '(Pode ser uma include ou alteração)
                                    Call .sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, rs.Fields("mteCodPessoa").Value, .Evento)
                                    ' Retorno 0 means history exists and Retorno 1 means none:
                                    ' pass 1 skips persons already having history, pass 2 skips
                                    ' persons with none, so a person gets only one of the two
                                    ' events.
                                    If mTipoAlteracao = 1 And .Retorno = 0 Then
                                        'Só entra aqui se é gerado o evento de início
                                        GoTo Prox_Reg_CadBenef
                                    ElseIf mTipoAlteracao = 2 And .Retorno = 1 Then
                                        'Só entra aqui se é gerado o evento de alteração
                                        'Quando a linha do histórico anterior não existe então é percorrido
                                        'o próximo registro, na busca de alguma linha que indique alteração.
                                        GoTo Prox_Reg_CadBenef
                                    End If

                                    'Verifica se tem o histórico anterior
                                    'Caso verdadeiro, o sistema já gerou o evento anteriormente e irá 
                                    'ser verificado se existe, ou não, variações com relação ao último evento enviado.
                                    If .Retorno = 1 Then
                                        bHistAnterior = False
                                    Else
                                        bHistAnterior = True
                                    End If


                                    .versao = ""
                                    .tpAmb = iIdentifAmbiente
                                    .procEmi = 1
                                    .verProc = "Humanus_" & CR77LibLogin.HSIS.VERSAO
                                    .tpInscricao = CShort(Val(sTipoEmpresa))
                                    ' Registration number built from company type, legal nature
                                    ' parameter and the responsible branch number.
                                    .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), CShort(Val(sNatJuridica)), sNrInEmpresa)

                                    ' A person without history is treated as changed from the
                                    ' start, so pass 1 always goes on to save unless skipped
                                    ' earlier.
                                    If bHistAnterior = False Then
                                        bItemAlterado = True
                                        bAchouAlteracao = True
                                    Else
                                        bItemAlterado = False
                                        bAchouAlteracao = False
                                    End If

                                    ' Each field below follows the same pattern: build the value
                                    ' sent, compare it with the H history value, and on difference
                                    ' mark bItemAlterado and that field's flag position.
                                    .nomeTrab = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 70)

                                    .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                    ' Flag 7 marks the NIS; e.g. a new NIS against the stored one
                                    ' puts '1' at the seventh character of ChaveAlteracao.
                                    If .nisTrab <> .HnisTrab Then
                                        bItemAlterado = True
                                        iItem(7) = 1
                                    End If

                                    If .nomeTrab <> .HnomeTrab Then
                                        bItemAlterado = True
                                        iItem(29) = 1
                                    End If

                                    ' Stored sex "0" is sent as "F" and any other value as "M".
                                    .Sexo = If(F_LEGAIS.oCadPes.CR_PFISexo = "0", "F", "M")
                                    If .Sexo <> .HSexo Then
                                        bItemAlterado = True
                                        iItem(31) = 1
                                    End If

                                    ' Race, marital status, nationality and street type are
                                    ' translated through oModObj.CR_fGetCodPteCarac tables before
                                    ' comparison, so the codes compared are the translated ones.
                                    .RacaCor = CShort(Val(oModObj.CR_fGetCodPteCarac("RACACOR", VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFFRacaCor), 0)))
                                    If .RacaCor <> .HRacaCor Then
                                        bItemAlterado = True
                                        iItem(32) = 1
                                    End If

                                    .EstadoCivil = CShort(Val(oModObj.CR_fGetCodPteCarac("ESTCIVIL", VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoCivil), 0)))
                                    If .EstadoCivil <> .HEstadoCivil Then
                                        bItemAlterado = True
                                        iItem(33) = 1
                                    End If

                                    .incFisMen = If(F_LEGAIS.oCadPes.CR_PFIESIncFisMen = "0", "N", "S")
                                    If .incFisMen <> .HincFisMen Then
                                        bItemAlterado = True
                                        iItem(34) = 1
                                    End If

                                    .dtIncFisMen = F_LEGAIS.oCadPes.CR_PFIESDtIncFisMen
                                    ' Dates are compared as text: with no history the H value is "", which
                                    ' is no date.
                                    If CStr(.dtIncFisMen) <> CStr(.HdtIncFisMen) Then
                                        bItemAlterado = True
                                        iItem(35) = 1
                                    End If

                                    .dtNascto = F_LEGAIS.oCadPes.CR_PFIDataNascimento
                                    If CStr(.dtNascto) <> CStr(.HdtNascto) Then
                                        bItemAlterado = True
                                        iItem(36) = 1
                                    End If

                                    .codMunicipioNascto = F_LEGAIS.oCadPes.CR_PFIESNascCodMunicipio

                                    If .codMunicipioNascto <> .HcodMunicipioNascto Then
                                        bItemAlterado = True
                                        iItem(37) = 1
                                    End If


                                    'Sanitização do Estado onde foi efetuado o nascimento.
                                    .ufNascto = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoNascimento), 2)

                                    If .ufNascto <> .HufNascto Then
                                        bItemAlterado = True
                                        iItem(38) = 1
                                    End If

                                    'Sanitização do País de nascimento
                                    .paisNascto = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFIESNascCodPaisNascto), 3)

                                    If .paisNascto <> .HpaisNascto Then
                                        bItemAlterado = True
                                        iItem(39) = 1
                                    End If

                                    'Sanitização da Nacionalidade
                                    .paisNacionalidade = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFINacionalidade), 0), 3)

                                    If .paisNacionalidade <> .HpaisNacionalidade Then
                                        bItemAlterado = True
                                        iItem(40) = 1
                                    End If

                                    'Sanitização do Nome da Mãe
                                    .NomeMae = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFINomeMae), 60)

                                    If .NomeMae <> .HNomeMae Then
                                        bItemAlterado = True
                                        iItem(41) = 1
                                    End If

                                    'Sanitização do Nome do Pai
                                    .nomePai = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFINomePai), 60)

                                    If .nomePai <> .HnomePai Then
                                        bItemAlterado = True
                                        iItem(42) = 1
                                    End If

                                    ' Zero means residence in the country: Brazilian address
                                    ' fields are filled and compared (flags 43 to 50) and foreign
                                    ' fields are blanked without comparison; otherwise the
                                    ' opposite (flags 51 to 57).
                                    If F_LEGAIS.oCadPes.CR_PESESResidExterior = 0 Then

                                        'Sanitização do Tipo de Logradouro (código)
                                        .tpLogradouroEndBR = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESEndTpLogradouro), 0), 4)

                                        If .tpLogradouroEndBR <> .HtpLogradouroEndBR Then
                                            bItemAlterado = True
                                            iItem(43) = 1
                                        End If

                                        'Sanitização do Tipo de Logradouro (descrição)
                                        .descLogradouroEndBR = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESEndRua), 80)

                                        If .descLogradouroEndBR <> .HdescLogradouroEndBR Then
                                            bItemAlterado = True
                                            iItem(44) = 1
                                        End If

                                        'Sanitização do número do logradouro quando existente
                                        .nrLogradouroEndBR = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESEndNumero), 10)

                                        If .nrLogradouroEndBR <> .HnrLogradouroEndBR Then
                                            bItemAlterado = True
                                            iItem(45) = 1
                                        End If

                                        'Sanitização do complemento quando existente
                                        .complementoEndBR = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESEndComplem), 30)

                                        If .complementoEndBR <> .HcomplementoEndBR Then
                                            bItemAlterado = True
                                            iItem(46) = 1
                                        End If

                                        'Sanitização do bairro
                                        .bairroEndBR = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESEndBairro), 30)

                                        If .bairroEndBR <> .HbairroEndBR Then
                                            bItemAlterado = True
                                            iItem(47) = 1
                                        End If

                                        ' CEP and municipality code go through as read, without
                                        ' the length limiting applied to the text fields.
                                        .cepEndBR = F_LEGAIS.oCadPes.CR_PESEndCEP

                                        If .cepEndBR <> .HcepEndBR Then
                                            bItemAlterado = True
                                            iItem(48) = 1
                                        End If

                                        .codMunicipioEndBR = F_LEGAIS.oCadPes.CR_PESESEndCodMunicipio

                                        If .codMunicipioEndBR <> .HcodMunicipioEndBR Then
                                            bItemAlterado = True
                                            iItem(49) = 1
                                        End If

                                        'Sanitização do Estado
                                        .ufEndBR = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESEndEstado), 2)

                                        If .ufEndBR <> .HufEndBR Then
                                            bItemAlterado = True
                                            iItem(50) = 1
                                        End If

                                        'país de residência exterior
                                        .paisResidenciaEndExt = ""  'paisResidenciaEndExt text 3 null ,

                                        'descrição de logradouro no exterior
                                        .descLogradouroEndExt = ""  'descLogradouroEndExt text 80 null ,

                                        'número do logradouro no exterior
                                        .nrLogradouroEndExt = ""    'nrLogradouroEndExt text 10 null ,

                                        'complemento do logradouro no exterior
                                        .complementoEndExt = ""     'complementoEndExt text 30 null ,

                                        'bairro do logradouro no exterior
                                        .bairroEndExt = ""          'bairroEndExt text 60 null ,

                                        'nome da cidade no logradouro do exterior
                                        .nomeCidadeEndExt = ""      'nomeCidadeEndExt text 50 null ,

                                        'Código postal do logradouro no exterior
                                        .codPostalEndExt = ""       'codPostalEndExt text 12 null

                                    Else
                                        'Caso trabalhador com residência no exterior

                                        'Sanitização do país de residência exterior
                                        .paisResidenciaEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtPaisResidencia), 3)

                                        If .paisResidenciaEndExt <> .HpaisResidenciaEndExt Then
                                            bItemAlterado = True
                                            iItem(51) = 1
                                        End If

                                        'descrição de logradouro no exterior
                                        .descLogradouroEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtDescLogradouro), 80)

                                        If .descLogradouroEndExt <> .HdescLogradouroEndExt Then
                                            bItemAlterado = True
                                            iItem(52) = 1
                                        End If

                                        'número do logradouro no exterior
                                        .nrLogradouroEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNrLogradouro), 10)

                                        If .nrLogradouroEndExt <> .HnrLogradouroEndExt Then
                                            bItemAlterado = True
                                            iItem(53) = 1
                                        End If

                                        'complemento do logradouro no exterior
                                        .complementoEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtComplemento), 30)

                                        If .complementoEndExt <> .HcomplementoEndExt Then
                                            bItemAlterado = True
                                            iItem(54) = 1
                                        End If

                                        'bairro do logradouro no exterior
                                        .bairroEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtBairro), 60)

                                        If .bairroEndExt <> .HbairroEndExt Then
                                            bItemAlterado = True
                                            iItem(55) = 1
                                        End If

                                        'nome da cidade no logradouro do exterior
                                        .nomeCidadeEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNomeCidade), 50)

                                        If .nomeCidadeEndExt <> .HnomeCidadeEndExt Then
                                            bItemAlterado = True
                                            iItem(56) = 1
                                        End If

                                        'Código postal do logradouro no exterior
                                        .codPostalEndExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtCodPostal), 10)

                                        If .codPostalEndExt <> .HcodPostalEndExt Then
                                            bItemAlterado = True
                                            iItem(57) = 1
                                        End If

                                        'Os campos do endereço no país ficam vazios
                                        .tpLogradouroEndBR = ""
                                        .descLogradouroEndBR = ""
                                        .nrLogradouroEndBR = ""
                                        .complementoEndBR = ""
                                        .bairroEndBR = ""
                                        .cepEndBR = ""
                                        .codMunicipioEndBR = ""
                                        .ufEndBR = ""

                                    End If

                                    ' With no history every field differs from the empty H values,
                                    ' so the flags are cleared and the key for such a record is
                                    ' all zeros.
                                    If bHistAnterior = False Then
                                        For i = 0 To 100
                                            iItem(i) = 0
                                        Next
                                    End If

                                    ' bAchouAlteracao follows bItemAlterado here so the key is
                                    ' built whenever any field changed.
                                    If bItemAlterado = True Then
                                        bAchouAlteracao = True
                                    End If

                                    '10/05/21 - Verifica se neste vínculo financiado existe dependentes
                                    bDependAlterado = False
                                    Call Dependentes(rs, bAchouDep, iLacoDep, vHrUltAlteracao, vDtGeracao, vDtInicioVinc, vtpAmb, vDtFimVinc, bDependAlterado)

                                    'Se achou alteração nos dependentes que financiam este vínculo então irá gerar um evento de alteração
                                    If bAchouDep = True Then
                                        bItemAlterado = True
                                        bAchouAlteracao = True
                                        'Preencho o vetor indicando que houve alteração em algum dos dependentes
                                        iItem(60) = 1
                                    End If

                                    ' Called for every person reaching this point, before the
                                    ' decision whether to save.
                                    .ExcluiVinc()

                                    'Verifica se algum item foi alterado, caso tenha sido incluindo eventos de dependentes então irá gerar um arquivo de inclusão 
                                    If bItemAlterado = False Then
                                        GoTo Prox_Reg_CadBenef
                                    Else

                                        If bItemAlterado = True Then
                                            'Cria a chave de alteração baseada nas posições do vetor
                                            If bAchouAlteracao = True Then
                                                ' Second call with bDependAlterado True, made only
                                                ' when the record will be saved, to take the
                                                ' dependants' changes into this record.
                                                bDependAlterado = True
                                                'Atribuição coletando as alterações ocorridas em dependentes que 
                                                'afetariam o valor calculado do benefício
                                                Call Dependentes(rs, bAchouDep, iLacoDep, vHrUltAlteracao, vDtGeracao, vDtInicioVinc, vtpAmb, vDtFimVinc, bDependAlterado)

                                                ' Builds a 100-character key from flags 1 to 100,
                                                ' e.g. only the name and sex changed gives '1' at
                                                ' positions 29 and 31 and '0' elsewhere; flag 0 is
                                                ' not part of the key.
                                                .ChaveAlteracao = ""
                                                For i = 1 To 100
                                                    If bItemAlterado = False Then
                                                        .ChaveAlteracao = .ChaveAlteracao & 0
                                                    Else
                                                        .ChaveAlteracao = .ChaveAlteracao & iItem(i)
                                                    End If
                                                Next

                                                '21/05/19 - Com a permissão de gerar a geração retificadora é necessário criar uma 
                                                'variável para testar essa variável antes de chamar a função e gerar uma geração retificadora 
                                                If opRet_001.Value = True Then
                                                    Resposta_Retificadora = .BuscaRetificacao(lsNrRecibo, "")
                                                    If Resposta_Retificadora = True Then
                                                        .indRetificacao = 2
                                                        .nrRecibo = lsNrRecibo
                                                    Else
                                                        .indRetificacao = 1
                                                        .nrRecibo = ""
                                                    End If
                                                Else
                                                    .indRetificacao = 1
                                                    .nrRecibo = ""
                                                End If

                                                ' S-2400 uses the later of the parameter 4 date and
                                                ' the benefit start, e.g. limit 01/06/2022 and start
                                                ' 10/03/2020 give a negative DateDiff, so 01/06/2022
                                                ' is used; S-2405 uses the typed reference date.
                                                If mTipoAlteracao = 1 Then
                                                    If VB6VariantMethods.DateDiff6("d", vDataFinal, rs.Fields("cbpDataInicio").Value) < 0 Then
                                                        .dtAlteracao = vDataFinal
                                                    Else
                                                        .dtAlteracao = rs.Fields("cbpDataInicio").Value
                                                    End If
                                                Else
                                                    .dtAlteracao = vDtUltAlteracao
                                                End If


                                                ' Set again just before BuscaChave and the event id
                                                ' lookup, which build the record's key from the
                                                ' current properties.
                                                .chvIdentificacao = rs.Fields("mteCodPessoa").Value

                                                'Busca o Identificador Único do Evento
                                                .BuscaChave()

                                                ' The event id is built from company type,
                                                ' registration number and event code.
                                                .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                                                ' Counted only here, so the totals report saved
                                                ' records, not persons read.
                                                iQtdeFuncRegistrados = iQtdeFuncRegistrados + 1

                                                .nrReciboRetorno = ""

                                                'Executa a gravação das informações dos segmentos
                                                .Salva(1)

                                            End If
                                        End If
                                    End If


                                End With

' Every skipped person lands here, so the recordset always advances and the duplicate test sees
' the next row.
Prox_Reg_CadBenef:
                                .MoveNext()

                            Loop
                        End With


' Reached after the last row or directly for an empty result; the recordset is closed and released
' before the next branch opens a new one.
Prox_Filial:
                        rs.Close()
                        rs = Nothing
                        iCont = iCont + 1

                        oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial

                        If mTipoAlteracao = 1 Then
                            ' Progress is the finished branch count times wTotal, e.g. 3 of 4
                            ' branches gives 3 × 25 = 75.
                            Call oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2400)...", CShort((iCont * wTotal)))
                        ElseIf mTipoAlteracao = 2 Then
                            Call oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2405)...", CShort((iCont * wTotal)))
                        End If

                        ' When persons were picked in the fourth list and as many distinct persons
                        ' have been reached as were picked, the remaining branches are not read;
                        ' with no picks UBound is 0 and this never triggers.
                        If iTotalEmpregados <> 0 And iTotalEmpregados = VB6ArrayMethods.UBound6(iTipoPessoa, 1) Then
                            If mTipoAlteracao = 1 Then
                                Call oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2400)...", 100)
                            ElseIf mTipoAlteracao = 2 Then
                                Call oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2405)...", 100)
                            End If

                            Exit Do
                        End If

                        ' Advances to the next branch; DoEvents lets the form repaint between
                        ' branches.
                        .LeProximo()

                        'FAZ A CHAMADA PARA QUE O APLICATIVO NÃO PAREÇA PARADO
                        Call VB6Methods.DoEvents6()

                    Loop

                End With

            End With

            ' Keeps each pass's total separately for the two summary lines.
            If mTipoAlteracao = 1 Then
                iQtdeS2400 = iQtdeFuncRegistrados
            ElseIf mTipoAlteracao = 2 Then
                iQtdeS2405 = iQtdeFuncRegistrados
            End If

        Next

        'Aqui carrega a lista de excluidos se a opção nova for selecionada
        If opAlter(0).Value = True Then

            opAlter(0).Value = True
            mTipoAlteracao = 1

            Call sCarregaListaAltCad()

            'Exibe o tipo de filtro, quando selecionado
            CRTBAR1.CR_SetBarra("2212200")

            iExclGeracao = True

        Else
            opAlter(0).Value = True
        End If

        'Vai para a primeira aba do formulário
        SSTab1.Tab = 0

        ' The generation stamp heads the summary only when something was saved; the totals are
        ' written in every case.
        If iQtdeS2400 + iQtdeS2405 <> 0 Then
            Call oResumo.CR_GravaTexto("Geração " & DataChave & " - " & HoraChave)
            Call oResumo.CR_GravaTexto(" ")
        End If

        Call oResumo.CR_GravaTexto("Total de Registros S-2400......................: " & iQtdeS2400)
        Call oResumo.CR_GravaTexto("Total de Registros S-2405......................: " & iQtdeS2405)

        ' + binds tighter than &, so the two counts are added before joining the text, e.g. 3 and
        ' 2 print as 5.
        Call oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iQtdeS2400 + iQtdeS2405)


        Call oResumo.CR_GravaTexto(" ")
        Call oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today() & " - " & TimeOfDay())

        ' Shows the log built during the run; the object is released right after.
        Call oResumo.CR_ExibeResumo(True)

        If wArqLogRelato <> 0 Then
            VB6FileMethods.FileClose6(wArqLogRelato)
        End If

        oResumo = Nothing

    End If

' Common exit for normal completion, parameter failures and the early skip at the top; an open
' recordset is closed first so an error inside the branch loop does not leave it open.
Fim_Fecha_Arquivos:
    If Not rs Is Nothing Then
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        rs = Nothing
    End If
    ' Ends the progress window, restores the button disabled before the passes and resets the
    ' hourglass cursor.
    oProgresso.CR_Termina()

    'liga botão para permitir clicar
    cmdAtualizacao.Enabled = True

    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' The message names the pass that failed from mTipoAlteracao; when it holds neither 1 nor 2 no
' message is shown and control still goes to the cleanup label.
Erro:
    If mTipoAlteracao = 1 Then
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16,
                        "Início de Dados Cadastrais do Trabalhador (S-2400)...", 0)
    ElseIf mTipoAlteracao = 2 Then
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16,
                        "Alteração de Contrato de Trabalho (S-2405)...", 0)
    End If
    Resume Fim_Fecha_Arquivos
    Resume

End Sub

End Class
