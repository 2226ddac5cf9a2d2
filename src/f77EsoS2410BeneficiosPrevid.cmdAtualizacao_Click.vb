' Generates benefit start, change and end records (S-2410, S-2416, S-2420) for one competence
' month when the update button is clicked. The handler first checks the user's privilege and any
' pending events. It then turns the four list selections into branch, location, person-type and
' person filters, and loads company and branch parameters into form-level fields. For each branch
' of the company it queries people whose benefit is active in the month. It fills the three event
' objects with shared header data, picks per row which events the start, change and end dates call
' for, and saves them. Per-event counts go to a summary log shown at the end, and the Saida label
' restores the button, progress bar and cursor for every path that reaches it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Partial Friend Class f77EsoS2410BeneficiosPrevid
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' The competence is taken from txeCompetFiltro as year then month. The record date and time
    ''' are captured once, so every record saved in one click carries the same generation stamp. The
    ''' result is not returned: it is the set of Salva calls on the three event objects plus the
    ''' summary written through oResumo. Form-level fields such as sTipoEmpresa, iFilialResp,
    ''' sNrInEmpresa, iTipoMatricula, sNatJuridica and iIdentifAmbiente are set here before the
    ''' branch loop reads them.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim sSqlRecord As String
        Dim oRs As ADODB.Recordset
        Dim iCont As Short
        Dim iDia As Short
        Dim iRes As Short
        ' Reused for every lookup of an earlier receipt, across all three events and all rows.
        ' After each VerifExistenciaRecAnterior call, an empty value is read as "no earlier record
        ' found".
        Dim sRecAnterior As String = ""

        ' Despite its name, this holds the generation time as hh:mm:ss. It is written into
        ' HoraGeracao of every record and into the summary header.
        Dim sTelaAjuda As String
        ' Holds today's date. It is stored as DataGeracao of every record produced in this run.
        Dim tHoraRef As Date
        Dim iAno, iMes As Short
        ' vVolta becomes the first day of the competence month. vVoltaX becomes the first day of
        ' the month read from branch parameter 4, which is used only to decide cadIni.
        Dim vVolta, vVoltaX As Object

        Dim iNumStatus As Integer
        Dim vPercAtu As Double
        Dim iNroSets As Integer
        Dim aEmpresas() As Integer
        Dim aFiliais() As Short
        Dim aTipoLotacao() As String
        Dim aTiposPessoa() As String
        Dim iNroEmpresas, iNroFiliais, iNroLotacoes, iNroTiposPessoa As Short

        Dim sCompet As String
        Dim iArq As Short

        Dim dtLimExec As Double

        Dim iCompet As Integer
        Dim iFimMesRef As Short

        Dim iCont001, iCont002, iCont003 As Integer
        Dim iContReg As Integer
        ' A semicolon-delimited list of person codes already counted, started with ";" so each
        ' code can be matched as ";code;". After codes 12 and 7 the list is ";12;7;". Searching
        ' for ";7;" finds a match, while ";1;" does not, so code 1 is not mistaken for part of 12.
        Dim sPessVistas As String = ";"
        Dim vDtBaseFim As Object


        On Error GoTo TrataErro

        '   Verifica privilégios do usuário
        If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_PODE_GERAR, 0) Then Exit Sub

        '   Controle do Gerenciador de Eventos
        If oModObj.CR_f77CtrGerEventoPrevio("S-2410") Then
            ' The three events are checked in order, S-2410, S-2416 and S-2420, and the first one
            ' reported by CR_f77CtrGerEventoPrevio stops the run through Saida, before any filter
            ' or parameter is read.
            GoTo Saida
        Else
            If oModObj.CR_f77CtrGerEventoPrevio("S-2416") Then
                GoTo Saida
            Else
                If oModObj.CR_f77CtrGerEventoPrevio("S-2420") Then
                    GoTo Saida
                End If
            End If
        End If

        ' Index 0 of each filter array is left unused and entries start at 1, so UBound6 later
        ' gives the number of selected items. A branch item such as "12 - Matriz" keeps the text
        ' before the first "-", trimmed and converted, giving 12. An item without "-" makes InStr
        ' return 0, and Left with length -1 raises an error that goes to TrataErro.
        ReDim Preserve aFiliais(0)
        If lstDados(0).SelCount > 0 Then
            iNroFiliais = 0
            For iCont = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCont) Then
                    iNroFiliais = iNroFiliais + 1
                    ReDim Preserve aFiliais(iNroFiliais)
                    aFiliais(iNroFiliais) = CType(Val(Trim(VB.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-", CompareMethod.Binary) - 1))), Short)
                End If
            Next
        End If

        '   Inicializa array de lotações
        ReDim Preserve aTipoLotacao(0)

        '   Carrega array de lotações
        If lstDados(1).SelCount > 0 Then
            ' Locations are kept as text, not numbers, because they are quoted when placed into
            ' the SQL IN list.
            iNroLotacoes = 0
            For iCont = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCont) Then
                    iNroLotacoes = iNroLotacoes + 1
                    ReDim Preserve aTipoLotacao(iNroLotacoes)
                    aTipoLotacao(iNroLotacoes) = Trim(VB.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-", CompareMethod.Binary) - 1))
                End If
            Next
        End If

        '   Inicializa array de tipos de pessoa
        ReDim Preserve aTiposPessoa(0)

        '   Carrega array de tipos de pessoa
        If lstDados(2).SelCount > 0 Then
            ' Person types are taken from the part of each item before the first "-", just like
            ' branches and locations.
            iNroTiposPessoa = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCont) Then
                    iNroTiposPessoa = iNroTiposPessoa + 1
                    ReDim Preserve aTiposPessoa(iNroTiposPessoa)
                    aTiposPessoa(iNroTiposPessoa) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-", CompareMethod.Binary) - 1))
                End If
            Next
        Else
            ' When no person type is selected, every item in the list is taken. The person-type IN
            ' clause is therefore built whether or not the user picked any type.
            iNroTiposPessoa = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                iNroTiposPessoa = iNroTiposPessoa + 1
                ReDim Preserve aTiposPessoa(iNroTiposPessoa)
                aTiposPessoa(iNroTiposPessoa) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-", CompareMethod.Binary) - 1))
            Next
        End If

        '   Inicializa array de pessoas
        ReDim Preserve aEmpresas(0)

        '   Carrega array de pessoas
        If lstDados(3).SelCount > 0 Then
            ' The person code is read from the last ten characters of each item. An item ending in
            ' "0000001234" gives 1234. The count of selected people is also what the early exit at
            ' the end of each branch compares against.
            iNroEmpresas = 0
            For iCont = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCont) Then
                    iNroEmpresas = iNroEmpresas + 1
                    ReDim Preserve aEmpresas(iNroEmpresas)
                    aEmpresas(iNroEmpresas) = CType(Val(VB.Right(lstDados(3).List(iCont), 10)), Integer)
                End If
            Next
        End If

        '   Verificações dos campos da tela
        If Len6(oModObj.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            ' The competence is validated only when the box value is six characters long, for
            ' example "202405" gives "2024" & "05". A value of any other length skips this check.
            sCompet = VB.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4) & VB.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.CR_CMP_OK Then

                ' An invalid competence shows message 535 and leaves through Exit Sub. This
                ' happens before the cursor, progress bar or button are touched, so no cleanup
                ' through Saida is needed.
                oErr.CR_Msg(535, 16, "Crítica")

                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sCompet = oModObj.GetTextBoxValue(txeCompetFiltro)
        ' The numeric competence, for example 202405, is stored as Competencia on all three event
        ' objects.
        iCompet = CInt(sCompet)

        '   Atribui os valores de ano competência fim técnico
        iAno = CType(VB.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4), Short)
        iMes = CType(VB.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2), Short)

        ' First day of the competence month, for example "01/05/2024". It is the lower bound of
        ' the month for the SQL filter and for the per-row date tests.
        vVolta = Format6("01/" & Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)

        ' Last day of the month from the library, for example 31 for May 2024. This gives
        ' "31/05/2024" as the upper bound.
        iFimMesRef = oLib.CR_fUltimoDiaMes(iMes, iAno)
        vDtBaseFim = Format6(iFimMesRef & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

        '   Seta objeto da barra de progresso
        With oProgresso
            ' The progress window is set up so it cannot be interrupted and starts at 0. It is
            ' later advanced once per branch.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Cad. Benefícios Previdenciários - Início/Alteração/Término"
            .CR_iTituloProcesso = "Processando..."
            iRes = .CR_SetProgresso("", 0)
        End With

        '   Busca tipo de empresa   
        With oEmp
            ' The company type read here is kept in sTipoEmpresa. It later becomes the inscription
            ' type of every record and chooses between CGC and CPF for the inscription number. A
            ' lookup failure aborts the run.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno = 0 Then
                sTipoEmpresa = .CR_TipoEmpresa
            Else
                GoTo Saida
            End If
        End With

        ' Company eSocial parameter 1 names the responsible branch. Val turns an empty or
        ' non-numeric value into 0, which aborts with a message.
        iFilialResp = CType(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)), Short)
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            GoTo Saida
        End If

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Branch parameter 4 of the responsible branch is read as year then month, for example
            ' "202301", and turned into "01/01/2023" in vVoltaX. Without it the run stops, because
            ' cadIni of S-2410 depends on this date.
            .FilNroSequencial = 4
            .MontaSet()
            If .Retorno = 0 Then
                vVoltaX = oParFil.FilConteudoParam
                iAno = CShort(VB.Left(vVoltaX, 4))
                iMes = CShort(VB.Right(vVoltaX, 2))
                iDia = 1
                vVoltaX = Format6(Format6(iDia, "0#", 0, 0) & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            Else
                MsgBox6("Informe o parametro de Filial nº 4", MsgBoxStyle.Information, Nothing)
                GoTo Saida
            End If
        End With

        '   Desabilita cmdAtualizacao
        cmdAtualizacao.Enabled = False

        '   Buscar o tipo de inscrição Filial Principal
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CType(iFilialResp, Short)
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' A company type of 1 uses the branch's full CGC, and any other value uses its
                ' CPF. If the branch is not found, sNrInEmpresa keeps whatever value it already
                ' had.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        '   Código da matrícula
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' iTipoMatricula chooses how the matricula of each record is built, with cases 1,
                ' 2, 3 and a default. If the global parameter is missing, the field keeps its
                ' previous value.
                iTipoMatricula = CType(Val(.GloConteudoParam), Short)
            End If
        End With

        '   Código da natureza jurídica
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = oParFil.FilConteudoParam
            End If
        End With

        '   Identificação do ambiente
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                ' The environment identification is converted with CShort into tpAmb of every
                ' record. A non-numeric value would raise an error there, inside the row loop.
                iIdentifAmbiente = oParFil.FilConteudoParam
            End If
        End With

        '   Inicializa as variáveis de contadores
        iCont001 = 0
        ' One counter per event. Each counts the records passed to Salva and feeds the totals in
        ' the summary.
        iCont002 = 0
        iCont003 = 0

        ' Elimina possíveis referências anteriores
        If iArq Then
            FileClose6(iArq)
        End If
        ' A fresh summary manager is created for each run, so the log holds only this generation.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2410_Log_S2416_Log_S2420_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_RES_SEM_DATA
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2410 S-2416 S-2420"

            .CR_GravaTexto(HSIS.CodEmpresa + " - " + HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " + CStr(Today))
            .CR_GravaTexto("Hora Corrente: " + CStr(TimeOfDay))
            ' The log file name shown ends with the station number padded to four digits, for
            ' example station 7 gives "0007".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2410_Log_S2416_Log_S2420_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        '   Espera de 1 segundo...
        dtLimExec = Timer6()

        ' Busy-waits for about one second before the generation timestamp is taken. The second
        ' condition ends the wait if Timer6 drops below the start value, which is what a
        ' seconds-since-midnight timer does when it passes midnight.
        Do
            If Timer6() > dtLimExec + 1 Or Timer6() < dtLimExec Then
                Exit Do
            End If
        Loop

        ' Both stamps are captured once here, so every S-2410, S-2416 and S-2420 record of this
        ' run shares the same date and time.
        tHoraRef = Format6(Today, "dd/mm/yyyy", 0, 0)
        sTelaAjuda = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            .MontaSet()
            ' The first pass only counts branches, to size the progress step. With 4 branches
            ' vPercAtu is 25, so each finished branch adds 25 percent. With no branches the loop
            ' below does not run.
            iNumStatus = 0
            Do While .Retorno = 0
                iNumStatus = iNumStatus + 1
                .LeProximo()
            Loop

            If iNumStatus Then
                vPercAtu = 100 / iNumStatus
                iNroSets = 0
            End If

            ' iContReg counts distinct people over every branch and is never reset per branch, which the
            ' early exit below relies on.
            iContReg = 0
            ' MontaSet is called again to restart the branch reading from the first branch, since
            ' the counting pass consumed the set.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0

                ' Verifica filiais
                sSqlRecord = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*, CAD_BENEF_PREVIDENCIA.*"
                ' People are joined to their external registration, personal and functional data,
                ' person type and benefit records, with candidates excluded. The benefit record
                ' drives the row: one person with two benefits yields two rows.
                sSqlRecord = sSqlRecord & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                sSqlRecord = sSqlRecord & " CAD_BENEF_PREVIDENCIA"
                sSqlRecord = sSqlRecord & " WHERE mteCodEmpresa = '" & Replace(CStr(oFilial.CodEmpresa), "'", "''") & "'"
                sSqlRecord = sSqlRecord & " AND mteNroFilial = " & oFilial.NroFilial
                sSqlRecord = sSqlRecord & " AND mteCodPessoa =  pesCodPessoa"
                sSqlRecord = sSqlRecord & " AND mteCodPessoa =  pfuCodPessoa"
                sSqlRecord = sSqlRecord & " AND mteCodPessoa =  cbpCodPessoa"
                sSqlRecord = sSqlRecord & " AND pesTipoPessoa =  tppCodTipoPessoa"
                sSqlRecord = sSqlRecord & " AND mteCandidato = 0"
                ' The two date conditions keep benefits that overlap the month. They started on or
                ' before the last day and either have no end or end on or after the first day. A
                ' benefit started 10/03/2024 with no end is kept for May 2024.
                sSqlRecord = sSqlRecord & " AND cbpDataInicio <= " & oLib.CR_FormatData(CStr(vDtBaseFim), HSIS.BDClasse)
                sSqlRecord = sSqlRecord & " AND (cbpDataFim Is Null OR cbpDataFim >= " & oLib.CR_FormatData(CStr(vVolta), HSIS.BDClasse) & ")"

                '   Utiliza somente as filiais selecionadas pelo usuário
                If lstDados(0).SelCount > 0 Then
                    ' The current branch is already fixed by mteNroFilial above. This IN list, for
                    ' example " AND mteNroFilial In (1,3)", only makes unselected branches return
                    ' no rows.
                    For iCont = 1 To UBound6(aFiliais, 1)
                        If iCont = 1 Then
                            sSqlRecord = sSqlRecord & " AND mteNroFilial In (" & aFiliais(iCont)
                        Else
                            sSqlRecord = sSqlRecord & "," & aFiliais(iCont)
                        End If
                    Next
                    sSqlRecord = sSqlRecord & ")"
                End If

                '   Utiliza somente as lotações selecionadas pelo usuário
                If lstDados(1).SelCount > 0 Then
                    For iCont = 1 To UBound6(aTipoLotacao, 1)
                        If iCont = 1 Then
                            ' Single quotes inside location codes are doubled so each value stays
                            ' one SQL string literal.
                            sSqlRecord = sSqlRecord & " AND pfuCodLotacao In (" & "'" & Replace(aTipoLotacao(iCont), "'", "''") & "'"
                        Else
                            sSqlRecord = sSqlRecord & "," & "'" & Replace(aTipoLotacao(iCont), "'", "''") & "'"
                        End If
                    Next
                    sSqlRecord = sSqlRecord & ")"
                End If

                '   Utiliza somente os tipos de pessoa selecionados pelo usuário
                For iCont = 1 To UBound6(aTiposPessoa, 1)
                    If iCont = 1 Then
                        sSqlRecord = sSqlRecord & " AND pesTipoPessoa In (" & "'" & Replace(aTiposPessoa(iCont), "'", "''") & "'"
                    Else
                        sSqlRecord = sSqlRecord & "," & "'" & Replace(aTiposPessoa(iCont), "'", "''") & "'"
                    End If
                Next
                sSqlRecord = sSqlRecord & ")"

                '   Utiliza somente as pessoas selecionadas pelo usuário
                If lstDados(3).SelCount > 0 Then
                    For iCont = 1 To UBound6(aEmpresas, 1)
                        If iCont = 1 Then
                            sSqlRecord = sSqlRecord & " AND mteCodPessoa In (" & aEmpresas(iCont)
                        Else
                            sSqlRecord = sSqlRecord & "," & aEmpresas(iCont)
                        End If
                    Next
                    sSqlRecord = sSqlRecord & ")"
                End If

                ' Ordering by person and then benefit sequence keeps all benefit rows of one
                ' person together in sequence order.
                sSqlRecord = sSqlRecord & " ORDER BY mteCodPessoa ASC, cbpNroSeqlBenef ASC"

                oRs = HSIS.BDConexao.Execute(sSqlRecord, , 0)
                ' A branch with no matching rows jumps to ProxFilial. The recordset is still
                ' closed there and progress still advances for that branch.
                If oRs.EOF Then
                    GoTo ProxFilial
                End If
                Do While Not oRs.EOF

                    ' Each person is counted once across all branches, however many benefit rows
                    ' or branches they appear in.
                    If InStr(sPessVistas, ";" & CStr(oRs.Fields("mteCodPessoa").Value) & ";") = 0 Then
                        iContReg += 1
                        sPessVistas = sPessVistas & CStr(oRs.Fields("mteCodPessoa").Value) & ";"
                    End If

                    ' Personal data is loaded into the shared F_LEGAIS.oCadPes, which all three
                    ' event objects read for CPF, NIS, name, registry number and retirement flag.
                    ' A missing person is reported and that row is skipped.
                    With F_LEGAIS.oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = oFilial.CodEmpresa
                        .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value
                        .CR_BuscaDadosPessoais()
                        If .CR_oRetorno <> 0 Then
                            MsgBox6("Colaborador inexistente no cadastro! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Crítica")
                            GoTo Proximo
                        End If
                    End With

                    '   Dados para gravação do registro S-2410
                    With oEsoS2410BnPrv
                        ' All three event objects receive the same header fields for every row,
                        ' before it is known which events the row needs. The event-specific fields
                        ' are filled only for the events chosen below.
                        .DataGeracao = tHoraRef
                        .HoraGeracao = sTelaAjuda
                        .CodEmpresa = oFilial.CodEmpresa
                        .Competencia = iCompet
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = oRs.Fields("mteNroMatrExterno").Value
                        .chvIdentificacao = oRs.Fields("mteCodPessoa").Value
                        ' For case 3, company "01" and person code 123 give "01000000000123": the
                        ' person code is zero-padded to twelve digits after the company code.
                        If iTipoMatricula = 1 Then
                            '   código atribuído pela empresa
                            .matricula = oRs.Fields("mteNroMatrExterno").Value
                        ElseIf iTipoMatricula = 2 Then
                            '   número da ficha/registro do funcionário
                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            '   código da empresa + código da pessoa (completar com zeros a esquerda até dar 12 posições
                            '   sem contar com o código da empresa)
                            .matricula = CStr(oFilial.CodEmpresa) & Format6(oRs.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                        Else
                            '   número de matrícula do eSocial
                            .matricula = oModObj.CR_f77GetMatrESocial(oRs.Fields("mteCodPessoa").Value)
                        End If
                        ' A "0" is prefixed to the category value, so an empty database value
                        ' still yields "0".
                        .ESTipoCategoria = "0" & oRs.Fields("tppESTipoCategoria").Value
                        .ESTipoVinculo = oRs.Fields("tppESTipoVinculo").Value
                        .IndExportacao = "S"
                        .Exportado = ""
                        .tpAmb = CShort(iIdentifAmbiente)
                        .procEmi = 1
                        .verProc = "Humanus_" & CStr(HSIS.VERSAO)
                        .tpInscricao = CType(Val(sTipoEmpresa), Short)
                        ' The inscription number is derived from the company type, the legal
                        ' nature read from branch parameter 20 and the responsible branch's CGC or
                        ' CPF.
                        .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(Of Short)(.tpInscricao), CType(Val(sNatJuridica), Short), sNrInEmpresa)
                        .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                        .cpfBenef = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                    End With

                    '   Dados para gravação do registro S-2416
                    With oEsoS2416BnPrv
                        .DataGeracao = tHoraRef
                        .HoraGeracao = sTelaAjuda
                        .CodEmpresa = oFilial.CodEmpresa
                        .Competencia = iCompet
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = oRs.Fields("mteNroMatrExterno").Value
                        .chvIdentificacao = oRs.Fields("mteCodPessoa").Value
                        If iTipoMatricula = 1 Then
                            '   código atribuído pela empresa
                            .matricula = oRs.Fields("mteNroMatrExterno").Value
                        ElseIf iTipoMatricula = 2 Then
                            '   número da ficha/registro do funcionário
                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            '   código da empresa + código da pessoa (completar com zeros a esquerda até dar 12 posições
                            '   sem contar com o código da empresa)
                            .matricula = CStr(oFilial.CodEmpresa) & Format6(oRs.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                        Else
                            '   número de matrícula do eSocial
                            .matricula = oModObj.CR_f77GetMatrESocial(oRs.Fields("mteCodPessoa").Value)
                        End If
                        .ESTipoCategoria = "0" & oRs.Fields("tppESTipoCategoria").Value
                        .ESTipoVinculo = oRs.Fields("tppESTipoVinculo").Value
                        .IndExportacao = "S"
                        .Exportado = ""
                        .tpAmb = CShort(iIdentifAmbiente)
                        .procEmi = 1
                        .verProc = "Humanus_" & CStr(HSIS.VERSAO)
                        .tpInscricao = CType(Val(sTipoEmpresa), Short)
                        .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(Of Short)(.tpInscricao), CType(Val(sNatJuridica), Short), sNrInEmpresa)
                        .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                        .cpfBenef = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                    End With

                    '   Dados para gravação do registro S-2420
                    With oEsoS2420BnPrv
                        .DataGeracao = tHoraRef
                        .HoraGeracao = sTelaAjuda
                        .CodEmpresa = oFilial.CodEmpresa
                        .Competencia = iCompet
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = oRs.Fields("mteNroMatrExterno").Value
                        .chvIdentificacao = oRs.Fields("mteCodPessoa").Value
                        If iTipoMatricula = 1 Then
                            '   código atribuído pela empresa
                            .matricula = oRs.Fields("mteNroMatrExterno").Value
                        ElseIf iTipoMatricula = 2 Then
                            '   número da ficha/registro do funcionário
                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            '   código da empresa + código da pessoa (completar com zeros a esquerda até dar 12 posições
                            '   sem contar com o código da empresa)
                            .matricula = CStr(oFilial.CodEmpresa) & Format6(oRs.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                        Else
                            '   número de matrícula do eSocial
                            .matricula = oModObj.CR_f77GetMatrESocial(oRs.Fields("mteCodPessoa").Value)
                        End If
                        .ESTipoCategoria = "0" & oRs.Fields("tppESTipoCategoria").Value
                        .ESTipoVinculo = oRs.Fields("tppESTipoVinculo").Value
                        .IndExportacao = "S"
                        .Exportado = ""
                        .tpAmb = CShort(iIdentifAmbiente)
                        .procEmi = 1
                        .verProc = "Humanus_" & CStr(HSIS.VERSAO)
                        .tpInscricao = CType(Val(sTipoEmpresa), Short)
                        .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(Of Short)(.tpInscricao), CType(Val(sNatJuridica), Short), sNrInEmpresa)
                        .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                        .cpfBenef = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                    End With

                    Dim iIncluirS2410 As Short

                    Dim iIncluirS2416 As Short
                    Dim iIncluirS2420 As Short

                    ' The three flags are reset for each row, so a decision made for one benefit
                    ' row does not carry over to the next.
                    iIncluirS2410 = 0
                    iIncluirS2416 = 0
                    iIncluirS2420 = 0

                    ' Verifica se os períodos são válidos, para saber em qual período o registro se encaixa...
                    If IsDate6(oRs.Fields("cbpDataInicio").Value) Then
                        ' Dates are compared as "yyyy/mm/dd" text, where text order matches date
                        ' order. A start of 2024/05/10 lies between 2024/05/01 and 2024/05/31, so
                        ' S-2410 is chosen.
                        If Format6(oRs.Fields("cbpDataInicio").Value, "yyyy/mm/dd", 0, 0) >= Format6(vVolta, "yyyy/mm/dd", 0, 0) And Format6(oRs.Fields("cbpDataInicio").Value, "yyyy/mm/dd", 0, 0) <= Format6(vDtBaseFim, "yyyy/mm/dd", 0, 0) Then
                            iIncluirS2410 = 1
                        End If
                        ' A benefit that started before this month still gets an S-2410 when no
                        ' earlier S-2410 is found. The benefit type and number are set before the
                        ' lookup, and Competencia is set to 0 for the lookup only, then restored
                        ' to iCompet for the save.
                        If iIncluirS2410 = 0 Then
                            oEsoS2410BnPrv.tpBenef = "" & oRs.Fields("cbpTipoBenef").Value
                            oEsoS2410BnPrv.nrBenef = "" & oRs.Fields("cbpNroBenef").Value
                            ' Verifica se já existe o S-2410 para a matrícula... desde que não foi gerado inicialmente na competência atual (será gerada a retificação)...
                            oEsoS2410BnPrv.Competencia = 0
                            oEsoS2410BnPrv.VerifExistenciaRecAnterior(sRecAnterior)
                            oEsoS2410BnPrv.Competencia = iCompet
                            If sRecAnterior = "" Then
                                iIncluirS2410 = 1
                            End If
                        End If
                    End If
                    ' A change date inside the month selects S-2416 and an end date inside the
                    ' month selects S-2420. One row can therefore produce all three events.
                    If IsDate6(oRs.Fields("cbpDataAlteracao").Value) Then
                        If Format6(oRs.Fields("cbpDataAlteracao").Value, "yyyy/mm/dd", 0, 0) >= Format6(vVolta, "yyyy/mm/dd", 0, 0) And Format6(oRs.Fields("cbpDataAlteracao").Value, "yyyy/mm/dd", 0, 0) <= Format6(vDtBaseFim, "yyyy/mm/dd", 0, 0) Then
                            iIncluirS2416 = 1
                        End If
                    End If
                    If IsDate6(oRs.Fields("cbpDataFim").Value) Then
                        If Format6(oRs.Fields("cbpDataFim").Value, "yyyy/mm/dd", 0, 0) >= Format6(vVolta, "yyyy/mm/dd", 0, 0) And Format6(oRs.Fields("cbpDataFim").Value, "yyyy/mm/dd", 0, 0) <= Format6(vDtBaseFim, "yyyy/mm/dd", 0, 0) Then
                            iIncluirS2420 = 1
                        End If
                    End If

                    ' Rows that need none of the three events go straight to the next row without
                    ' saving anything.
                    If iIncluirS2410 = 0 And iIncluirS2416 = 0 And iIncluirS2420 = 0 Then
                        GoTo Proximo
                    End If

                    ' Gera o S-2410
                    If iIncluirS2410 = 1 Then
                        With oEsoS2410BnPrv
                            .tpBenef = "" & oRs.Fields("cbpTipoBenef").Value
                            .nrBenef = "" & oRs.Fields("cbpNroBenef").Value
                            .Evento = "S-2410"
                            .matrOrigem = "" & oRs.Fields("cbpMatrESocial").Value
                            .CnpjOrigem = "" & oRs.Fields("cbpCnpjOrigem").Value
                            If IsDate6(oRs.Fields("cbpDataInicio").Value) Then
                                ' cadIni is "S" when the benefit began before the month in branch
                                ' parameter 4. With a parameter of 202301, a start of 15/06/2022
                                ' gives "S" and a start of 10/02/2023 gives "N".
                                If Format6(oRs.Fields("cbpDataInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(vVoltaX, "yyyy/mm/dd", 0, 0) Then
                                    .cadIni = "S"
                                Else
                                    .cadIni = "N"
                                End If
                            End If
                            .dtBenef = "" & oRs.Fields("cbpDataInicio").Value
                            .vrBenef = oLib.CR_fFormataValor(oRs.Fields("cbpVlrBenef").Value)
                            .tpPlanRP = "0" & oRs.Fields("cbpTpPlanRP").Value
                            .dscSit = "" & oRs.Fields("cbpDescrSitOrigem").Value
                            ' Prefixing "0" and comparing with 0 turns an empty field into "0",
                            ' which gives "N". A value of 1 becomes "01", which gives "S".
                            .indDecJud = If(("0" & oRs.Fields("cbpIndDecJud").Value) = 0, "N", "S")
                            .indHomologTC = If(("0" & oRs.Fields("cbpIndHomologTC").Value) = 0, "N", "S")

                            .tpPenMorte = "0" & oRs.Fields("cbpTpPenMorte").Value
                            .cpfInst = "" & oRs.Fields("cbpPenMorteCpfInst").Value
                            .dtInst = "" & oRs.Fields("cbpPenMorteDtObito").Value

                            .indAposentado = If(F_LEGAIS.oCadPes.CR_PFFEStrabAposentado = 0, "N", "S")
                            .dtHomol = "" & oRs.Fields("cbpDtHomologTC").Value
                            .nrAtoLegal = "" & oRs.Fields("cbpNrAtoLegal").Value

                            ' When opRet_001 is selected, an earlier receipt for this record is
                            ' looked up. If one is found, the record becomes a rectification
                            ' (indRetificacao 2) carrying that receipt. Otherwise, and whenever
                            ' the option is off, it is saved as an original (1) with no receipt.
                            If (opRet_001.Value) Then
                                ' Verifica se já existe o S-2410 para a matrícula/mês/ano de competência...
                                oEsoS2410BnPrv.VerifExistenciaRecAnterior(sRecAnterior)
                                If sRecAnterior <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sRecAnterior
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            ' idEvento is built from the company type, the nrInscricao and Evento
                            ' already set on the object. So those assignments must come before
                            ' this call, and Salva comes last.
                            .ExcluiVinc()
                            .BuscaChave()
                            .idEvento = oModObj.CR_f77GetIdEvento(CType(Val(sTipoEmpresa), Short), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                            .nrReciboRetorno = ""

                            ' The counter is increased before Salva, so it counts save attempts.
                            ' An error raised inside Salva jumps to TrataErro and the summary is
                            ' not shown.
                            iCont001 += 1
                            .nrReciboRetorno = ""
                            .Salva(1)
                        End With
                    End If

                    ' Gera o S-2416
                    If iIncluirS2416 = 1 Then
                        With oEsoS2416BnPrv
                            .tpBenef = "" & oRs.Fields("cbpTipoBenef").Value
                            .nrBenef = "" & oRs.Fields("cbpNroBenef").Value
                            .Evento = "S-2416"
                            ' S-2416 uses the change date as its benefit date and also carries the
                            ' suspension flag, motive and description.
                            .dtBenef = "" & oRs.Fields("cbpDataAlteracao").Value
                            .tpPlanRP = "0" & oRs.Fields("cbpTpPlanRP").Value
                            .dscSit = "" & oRs.Fields("cbpDescrSitOrigem").Value
                            .indDecJud = If(("0" & oRs.Fields("cbpIndDecJud").Value) = 0, "N", "S")
                            .indHomologTC = If(("0" & oRs.Fields("cbpIndHomologTC").Value) = 0, "N", "S")
                            .indSuspensao = If(("0" & oRs.Fields("cbpIndSuspensao").Value) = 0, "N", "S")
                            .tpPenMorte = "0" & oRs.Fields("cbpTpPenMorte").Value
                            .nrAtoLegal = "" & oRs.Fields("cbpNrAtoLegal").Value
                            .mtvSuspensao = "0" & oRs.Fields("cbpMtvSuspensao").Value
                            .dscSuspensao = "" & oRs.Fields("cbpDescrSuspensao").Value

                            If (opRet_001.Value) Then
                                ' Verifica se já existe o S-2416 para a matrícula/mês/ano de competência...
                                .VerifExistenciaRecAnterior(sRecAnterior)
                                If sRecAnterior <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sRecAnterior
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            .ExcluiVinc()
                            .BuscaChave()
                            .idEvento = oModObj.CR_f77GetIdEvento(CType(Val(sTipoEmpresa), Short), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                            .nrReciboRetorno = ""

                            iCont002 += 1
                            .nrReciboRetorno = ""
                            .Salva(1)
                        End With
                    End If

                    ' Gera o S-2420
                    If iIncluirS2420 = 1 Then
                        With oEsoS2420BnPrv
                            .tpBenef = "" & oRs.Fields("cbpTipoBenef").Value
                            .nrBenef = "" & oRs.Fields("cbpNroBenef").Value
                            .Evento = "S-2420"
                            ' The end date is assigned directly. This branch is reached only when
                            ' IsDate6 accepted cbpDataFim, so the field holds a date here.
                            .dtBenef = oRs.Fields("cbpDataFim").Value
                            .mtvTermino = "" & oRs.Fields("cbpMotivoFim").Value

                            If (opRet_001.Value) Then
                                ' Verifica se já existe o S-2420 para a matrícula/mês/ano de competência...
                                .VerifExistenciaRecAnterior(sRecAnterior)
                                If sRecAnterior <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sRecAnterior
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If

                            .ExcluiVinc()
                            .BuscaChave()
                            .idEvento = oModObj.CR_f77GetIdEvento(CType(Val(sTipoEmpresa), Short), .nrInscricao, VB6SpecialMethods.ByVal6(Of String)(.Evento))
                            .nrReciboRetorno = ""

                            iCont003 += 1
                            .nrReciboRetorno = ""
                            .Salva(1)
                        End With
                    End If

' Reached after a missing person, after a row needing no event, or after the chosen events were
' saved.
Proximo:
                    oRs.MoveNext()
                Loop

ProxFilial:
                ' The recordset is closed once per branch, whether or not it had rows.
                oRs.Close()

                iNroSets = iNroSets + 1
                ' Progress is the number of finished branches times the step. With 4 branches, the
                ' third finished branch sets 75.
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
                oProgresso.CR_SetProgresso("Cad. Benefícios Previdenciários...", iNroSets * vPercAtu)

                ' Once the count of distinct people found over all branches equals the number of selected
                ' people, the progress bar jumps to 100 and the remaining branches are not read.
                ' With no person selected the count is compared to 0, so this exit never happens.
                If iContReg <> 0 And iContReg = UBound6(aEmpresas, 1) Then
                    oProgresso.CR_SetProgresso("Cad. Benefícios Previdenciários...", 100)
                    Exit Do
                End If
                ' DoEvents6 lets the window repaint between branches. The button was disabled
                ' earlier, so this cannot start a second run of the handler.
                oFilial.LeProximo()
                DoEvents6()
            Loop
        End With

        ' The generation header is written only when at least one record was saved, because a
        ' nonzero sum counts as True.
        If iCont001 + iCont002 + iCont003 Then
            oResumo.CR_GravaTexto("Geração " + CStr(tHoraRef) + " - " + CStr(sTelaAjuda))
            oResumo.CR_GravaTexto(" ")
        End If

        ' The totals are written even when they are all zero, so the summary always states how
        ' many records of each event were produced.
        oResumo.CR_GravaTexto("Total de Registros S-2410......................: " + CStr(iCont001))
        oResumo.CR_GravaTexto("Total de Registros S-2416......................: " + CStr(iCont002))
        oResumo.CR_GravaTexto("Total de Registros S-2420......................: " + CStr(iCont003))

        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " + CStr(iCont001 + iCont002 + iCont003))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " + CStr(Today) + " - " & TimeOfDay)

        ' The summary is shown only at the end of a complete run, not when the run stops early
        ' through GoTo Saida.
        oResumo.CR_ExibeResumo(True)

        If iArq Then
            FileClose6(iArq)
        End If
        oResumo = Nothing

        ' Sobe a competencia na tela
        txeCompet.Text = ""
        ' The processed competence is copied into txeCompet for display.
        txeCompet.Text = txeCompetFiltro.Text

' Reached by the normal end, by every GoTo Saida abort and by Resume Saida after an error. The
' button, progress bar and cursor are restored here.
Saida:

        ' oRs is Nothing when the run stopped before the first query. It can still be open when an
        ' error interrupted a branch, so it is closed only in that state.
        If Not oRs Is Nothing AndAlso oRs.State = ADODB.ObjectStateEnum.adStateOpen Then
            oRs.Close()
        End If

        '   Habilita cmdAtualizacao
        cmdAtualizacao.Enabled = True

        '   Finaliza barra de progresso
        oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' The error number and description are shown through oErr, and Resume Saida then clears
        ' the error and continues at the cleanup.
        iRes = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Início Benefícios Previdenciários...", 0)
        Resume Saida
        Resume
    End Sub
End Class
