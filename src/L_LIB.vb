''' <summary>
''' Module-level state shared across the filing module. It holds the login results, selection fields
''' for the group, history, GPS and eSocial screens, the option flags, and the per-resource
''' privileges.
''' </summary>
Module L_LIB

    ''' <summary>
    ''' Filled by L_fVerificaAcesso for non-master users. Fields whose gating menu or option is
    ''' disabled are not written.
    ''' </summary>
    Public P_Priv As TD_Privilegio
    ''' <summary>
    ''' Holds data only while L_fVerificaAcesso runs and is erased when it exits.
    ''' </summary>
    Public P_Rec() As TD_Recurso      'Vetor de acesso aos recursos do Sistema

    Public P_ModoOperacao As Short  'Modo de operação do Sistema (1-Processamento e 2-Analista)
    Public P_CodRetorno As Short    'Código de retorno da rotina de Login


    '***************************************************'
    '** Campos OPÇÕES do GRUPO **'
    '***************************************************'
    Public P_ListNrPrEmp As Short   'Empresa Analista
    Public P_ListNrPrGlo As Short   'Global Analista
    Public P_ListNrPrFil As Short   'Filial Analista

    ''' <summary>
    ''' Numeric fields in this block have no initializer, so they hold 0 until a screen assigns
    ''' them. Nothing in this module writes them.
    ''' </summary>
    Public P_grpCodGRPS As Short    'Código do GRPS
    Public P_grpNroSeql As Short
    Public P_grpCompet As Integer
    ''' <summary>
    ''' The text fields here start as "" rather than Nothing, so string members can be called on
    ''' them before any screen sets them. P_grpCompet and P_grpCompetTx are separate fields, and
    ''' nothing in this module keeps them in step.
    ''' </summary>
    Public P_grpCompetTx As String = ""
    Public P_grpNomeParam As String = ""
    Public P_grpContParam As String = ""

    '***************************************************'
    '** Campos Gerente de Histórico - Empresa/Filial **'
    '***************************************************'
    Public P_hcgCodAgrupMatr As String = "" 'Código Agrupador de Matrículas
    ''' <summary>
    ''' This Integer, like the numeric fields around it, starts at 0. It keeps its last value
    ''' between uses because a module field lives for the whole run.
    ''' </summary>
    Public P_hcgCodPessoa As Integer 'Código da Pessoa
    ''' <summary>
    ''' Unlike the string fields around it, this one has no initializer. It holds Nothing until
    ''' first assigned, so a String member called on it before then raises an error.
    ''' </summary>
    Public P_hcgDataCodigo As String 'Data Código
    Public P_hcgNroFilial As Short 'Nro Filial
    Public P_hcgNroMatricula As Integer 'Nro Matricula
    '***************************************************'
    '** Histórico de Afastamentos **'
    '***************************************************'
    Public P_hafFilial As Short 'Nro Filial
    '***************************************************'
    '** Campos GPS-Manter **'
    '***************************************************'
    Public P_MpModoAbre As Short
    ''' <summary>
    ''' These GPS fields are only declared here. Their values come from the screens that set them,
    ''' and each keeps whatever was last assigned until something overwrites it.
    ''' </summary>
    Public P_MpCodGPS As Short
    Public P_MpNroFilial As Short
    Public P_MpOperacao As Short
    Public P_MpDenomGPS As String = ""
    ''' <summary>
    ''' Starts as "" like the other text fields in this block, so it is never Nothing before its
    ''' first assignment.
    ''' </summary>
    Public P_MpCodLotacao As String = ""

    ''' <summary>
    ''' Module-wide text that starts as "" and stays so until some caller assigns it.
    ''' </summary>
    Public gsDiretorio As String = ""

    '****************************************************************************************************
    '*** Campos Econsignado / Processos ***
    '****************************************************************************************************
    Public P_eprNroFilial As Short
    ''' <summary>
    ''' The process number is held as text while its branch number beside it is a Short, so no
    ''' numeric conversion happens when it is stored.
    ''' </summary>
    Public P_eprNrProcesso As String = ""
    Public P_eprModoAbre As Short

    '****************************************************************************************************
    '*** Campos Efeitos Financeiros ES / Empregador ***
    '****************************************************************************************************
    Public P_EmpESNomeParam As String = ""
    ''' <summary>
    ''' The employer, branch and global parameter groups each have their own name, content and
    ''' sequence fields. Setting one group leaves the other two unchanged.
    ''' </summary>
    Public P_EmpESContParam As String = ""
    Public P_EmpESNroSeql As Short

    '****************************************************************************************************
    '*** Campos Efeitos Financeiros ES / Filial ***
    '****************************************************************************************************
    Public P_ListNrPrFilES As Short
    ''' <summary>
    ''' The branch group's sequence number is separate from P_ListNrPrFilES above it, and nothing
    ''' here ties the two together.
    ''' </summary>
    Public P_FilESNroSeql As Short
    Public P_FilESNomeParam As String = ""
    Public P_FilESContParam As String = ""

    '****************************************************************************************************
    '*** Campos Efeitos Financeiros ES / Global ***
    '****************************************************************************************************
    Public P_GloESNomeParam As String = ""
    Public P_GloESContParam As String = ""
    ''' <summary>
    ''' Like the other sequence fields, this starts at 0 until assigned.
    ''' </summary>
    Public P_GloESNroSeql As Short


    Public I_sPrivilegiosCustom As String = "" 'Privilegios Customizados

    ''' <summary>
    ''' Created once, the first time the module is used, and shared by every caller for the rest of
    ''' the run. Because it is declared with New, it is never Nothing unless code assigns Nothing to
    ''' it.
    ''' </summary>
    Public oOpcMgr As New CROpcMgr80.CRGerenciadorOpcoes

    ''' <summary>
    ''' Filled by L_sCarregaOpcoes, and each call overwrites both flags.
    ''' </summary>
    Public F_Opcoes As TD_Opcoes

    ''' <summary>
    ''' Reads two module options into F_Opcoes. An empty or "0" value means off and any other value
    ''' means on, so "0" gives False while "1" gives True.
    ''' </summary>
    Public Sub L_sCarregaOpcoes()

        ' >>> VARIÁVEIS::INÍCIO >>>
        Dim sRetOpc As String
        ' <<< VARIÁVEIS::FIM <<<

        On Error Resume Next

        ' Starting empty means a failed first read is mapped to False.
        sRetOpc = ""
        'Processamento da Folha se encerrada
        F_Opcoes.ProcGfipFolhaEncerrada = False
        ' Both flags are reset before any read. A call whose reads fail therefore leaves them
        ' False instead of keeping values from an earlier call.
        F_Opcoes.RetencaoGpsCompet = False

        ' Asks for option 3 of module 6, and the answer comes back through sRetOpc. Under On Error
        ' Resume Next, a failing call leaves sRetOpc at "", so the flag falls to False.
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 3, sRetOpc)
        ' The match is on exact text: only "" and "0" mean off. A stored " 0", "00" or "N" makes
        ' ProcGfipFolhaEncerrada True.
        Select Case sRetOpc
            ' An empty answer is treated like "0", so a module with no stored value reads as off.
            Case "", "0"
                F_Opcoes.ProcGfipFolhaEncerrada = False
            Case Else
                F_Opcoes.ProcGfipFolhaEncerrada = True
        End Select

        ' The reset is needed because the second read shares sRetOpc. If the first read returned
        ' "1" and the second call failed, the stale "1" would turn RetencaoGpsCompet on.
        sRetOpc = ""
        ' Option 7 of the same module 6 is read the same way and decoded with the same rule.
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 7, sRetOpc)
        Select Case sRetOpc
            Case "", "0"
                F_Opcoes.RetencaoGpsCompet = False
            Case Else
                F_Opcoes.RetencaoGpsCompet = True
        End Select


    End Sub

    ''' <summary>
    ''' Returns False only when the privilege search reports 2. It returns True otherwise, including
    ''' for the master user and after runtime errors.
    ''' </summary>
    Public Function L_fVerificaAcesso() As Boolean

        ' >>> VARIÁVEIS::INÍCIO >>>
        Dim oRec As CRSegMgr80.RecursoSistema

        ' A Short easily covers the 0 to 70 range of P_Rec.
        Dim i As Short
        ' Both gate flags start False because locals take their default value. The first entries
        ' are therefore checked until a parent entry sets a flag.
        Dim FL_Flag As Boolean
        Dim FL_ImprimeOp As Boolean

        ' <<< VARIÁVEIS::FIM <<<

        On Error GoTo L283

        ' A fresh search object is made on each call and released at Fim on every path.
        oRec = New CRSegMgr80.RecursoSistema

        ' Set before anything else, so every path that does not assign False returns True. That
        ' covers the master exit and any statement skipped by an error.
        L_fVerificaAcesso = True

        'Verifica Usuário Master
        If CR77LibLogin.HSIS.UsrNivel = 0 Then
            ' Level 0 skips the whole table. No menu is disabled and P_Priv keeps its old
            ' contents, so the master user sees every menu as it already was.
            GoTo Fim
        End If

        ' This gives indices 0 to 70, but only 0 to 69 are filled and read. A new resource needs
        ' both For bounds raised and a Case added in each Select.
        ReDim P_Rec(70)

        'Inicializa vetor de Recursos
        For i = 0 To 69
            ' This is the default for every resource that the privilege search does not return.
            P_Rec(i).Privilegio = CR77LibLogin.HSIS.UsrPrivilegioNivel
            ' DoEvents lets pending window messages run between iterations, which keeps the window
            ' responsive. Any event code that runs meanwhile can see P_Rec only partly filled.
            VBLibrary.VB6Methods.DoEvents6()
        Next i
        ' One more pass of pending messages before the table of codes is written.
        VBLibrary.VB6Methods.DoEvents6()

        ' The order of this table drives the second loop. The top-level menu resources CADASTRO,
        ' OPERACAO, ESOCIAL, HISTORICO and RELAT set FL_Flag for the entries that follow them.
        ' RESCISAO, TABELAS, EVETRAB and MENSAL set FL_ImprimeOp for theirs. An entry moved to
        ' another position is therefore gated by a different parent.
        P_Rec(0).CodRecurso = "CADASTRO"
        ' GRPS through REGPRELIM, at indices 1 to 9, form the Cadastros group and depend on the
        ' FL_Flag value left by CADASTRO at index 0.
        P_Rec(1).CodRecurso = "GRPS"
        P_Rec(2).CodRecurso = "PROCESOC"
        P_Rec(3).CodRecurso = "PARAMES"
        P_Rec(4).CodRecurso = "PAGDIVER"
        P_Rec(5).CodRecurso = "CTSINDPATR"
        P_Rec(6).CodRecurso = "TRABAVNP"
        P_Rec(7).CodRecurso = "SANEAMEN"
        P_Rec(8).CodRecurso = "QUALICAD"
        P_Rec(9).CodRecurso = "REGPRELIM"
        P_Rec(10).CodRecurso = "OPERACAO"
        ' CAGED through RESCISAO, at indices 11 to 14, are the Operação group under OPERACAO at
        ' index 10.
        P_Rec(11).CodRecurso = "CAGED"
        P_Rec(12).CodRecurso = "HSTEXTOX"
        P_Rec(13).CodRecurso = "SEFIP8"
        P_Rec(14).CodRecurso = "RESCISAO"
        ' GRFC, GRRF and HMLGNET, at indices 15 to 17, sit under RESCISAO and are gated by
        ' FL_ImprimeOp rather than FL_Flag.
        P_Rec(15).CodRecurso = "GRFC"
        P_Rec(16).CodRecurso = "GRRF"
        P_Rec(17).CodRecurso = "HMLGNET"
        ' ESOCIAL at index 18 decides FL_Flag for everything through index 64, because no other
        ' top-level entry appears until HISTORICO at index 65.
        P_Rec(18).CodRecurso = "ESOCIAL"
        ' TABELAS at index 19 gates indices 20 to 30 through FL_ImprimeOp.
        P_Rec(19).CodRecurso = "TABELAS"
        P_Rec(20).CodRecurso = "INFEMPREG"
        P_Rec(21).CodRecurso = "ESTABEL"
        P_Rec(22).CodRecurso = "RUBRICA"
        P_Rec(23).CodRecurso = "LOTACAO"
        P_Rec(24).CodRecurso = "CARGO"
        P_Rec(25).CodRecurso = "CARRPUBL"
        P_Rec(26).CodRecurso = "FUNCAO"
        P_Rec(27).CodRecurso = "HORARIO"
        P_Rec(28).CodRecurso = "AMBTRAB"
        P_Rec(29).CodRecurso = "PROCESSO"
        P_Rec(30).CodRecurso = "OPERPORT"
        ' EVETRAB at index 31 gates indices 32 to 44 through FL_ImprimeOp.
        P_Rec(31).CodRecurso = "EVETRAB"
        P_Rec(32).CodRecurso = "ADMPRELIM"
        P_Rec(33).CodRecurso = "ADMISSAO"
        P_Rec(34).CodRecurso = "TRABSVINC"
        P_Rec(35).CodRecurso = "ALTCAD"
        P_Rec(36).CodRecurso = "CATAFEST"
        P_Rec(37).CodRecurso = "ATSAUOCUP"
        P_Rec(38).CodRecurso = "CONDAMBTRA"
        P_Rec(39).CodRecurso = "TREINCAP"
        P_Rec(40).CodRecurso = "AVPREVIO"
        P_Rec(41).CodRecurso = "CONTRBIN"
        P_Rec(42).CodRecurso = "REINTEGR"
        P_Rec(43).CodRecurso = "DESLIGAM"
        P_Rec(44).CodRecurso = "TSVTERMINO"
        ' MENSAL at index 45 gates indices 46 to 57 through FL_ImprimeOp.
        P_Rec(45).CodRecurso = "MENSAL"
        P_Rec(46).CodRecurso = "REMUNER"
        P_Rec(47).CodRecurso = "REMRPPS"
        P_Rec(48).CodRecurso = "BENPREVID"
        P_Rec(49).CodRecurso = "PAGRDTRAB"
        P_Rec(50).CodRecurso = "AQUIPROD"
        P_Rec(51).CodRecurso = "COMPROD"
        P_Rec(52).CodRecurso = "CTRTRAAVNP"
        P_Rec(53).CodRecurso = "INFCOMPLPE"
        P_Rec(54).CodRecurso = "SOLTTCNT"
        P_Rec(55).CodRecurso = "REABEVPER"
        P_Rec(56).CodRecurso = "FECHAMENTO"
        P_Rec(57).CodRecurso = "CONTRSINPT"
        ' Indices 58 to 64 go back to FL_Flag, so they depend only on ESOCIAL and not on any
        ' sub-group head.
        P_Rec(58).CodRecurso = "CADBENPREV"
        P_Rec(59).CodRecurso = "GERMATRES"
        P_Rec(60).CodRecurso = "CADINIVINC"
        P_Rec(61).CodRecurso = "EXCLEVENTO"
        P_Rec(62).CodRecurso = "PAINELCOM"
        P_Rec(63).CodRecurso = "CTRLGEREV"
        P_Rec(64).CodRecurso = "INTEVSST"
        ' HISTORICO at index 65 sets FL_Flag for index 66, and RELAT at index 67 sets it for
        ' indices 68 and 69.
        P_Rec(65).CodRecurso = "HISTORICO"
        P_Rec(66).CodRecurso = "HCODGFIP"
        P_Rec(67).CodRecurso = "RELAT"
        P_Rec(68).CodRecurso = "RELGPS"
        ' Index 69 is the last entry that either loop visits.
        P_Rec(69).CodRecurso = "RELESP"

        With oRec
            ' The search is keyed by the login's custom ID, module number and user name, all
            ' copied from CR77LibLogin.HSIS. This call must come after login has filled HSIS.
            .CustomID = CR77LibLogin.HSIS.CustomID
            ' NroModulo is copied from the login record, while BuscaRecurso and BuscaProximo are
            ' called with the fixed value 6.
            .NroModulo = CR77LibLogin.HSIS.NroModulo
            .CodUsuario = CR77LibLogin.HSIS.UsrNome
            ' This searches the resources of module 6 for the logged user. Each further result is
            ' read with BuscaProximo, and Retorno reports whether one was found.
            .BuscaRecurso(6)
        End With

        ' Retorno 2 makes the function return False with no menu touched. The Fim block still
        ' runs.
        If oRec.Retorno = 2 Then
            L_fVerificaAcesso = False
            GoTo Fim
        End If

        ' Only Retorno = 0 continues the walk, and any other value ends it. Resources not returned
        ' before that point keep the default level set above.
        Do While oRec.Retorno = 0
            ' ItemID must match a CodRecurso string exactly, and each index here must agree with
            ' the table above. An ItemID with no Case is ignored.
            Select Case oRec.ItemID
                ' If the search returns the same ItemID twice, the later result overwrites the
                ' earlier one in P_Rec.
                Case "CADASTRO"
                    ' Example: with a user level of 3 and CADASTRO returned at level 1, P_Rec(0)
                    ' ends at 1, while each entry the search did not return stays at 3.
                    P_Rec(0).Privilegio = oRec.PrivilegioIndividual
                Case "GRPS"
                    P_Rec(1).Privilegio = oRec.PrivilegioIndividual
                Case "PROCESOC"
                    P_Rec(2).Privilegio = oRec.PrivilegioIndividual
                Case "PARAMES"
                    P_Rec(3).Privilegio = oRec.PrivilegioIndividual
                Case "PAGDIVER"
                    P_Rec(4).Privilegio = oRec.PrivilegioIndividual
                Case "CTSINDPATR"
                    P_Rec(5).Privilegio = oRec.PrivilegioIndividual
                Case "TRABAVNP"
                    P_Rec(6).Privilegio = oRec.PrivilegioIndividual
                Case "SANEAMEN"
                    P_Rec(7).Privilegio = oRec.PrivilegioIndividual
                Case "QUALICAD"
                    P_Rec(8).Privilegio = oRec.PrivilegioIndividual
                Case "REGPRELIM"
                    P_Rec(9).Privilegio = oRec.PrivilegioIndividual
                Case "OPERACAO"
                    P_Rec(10).Privilegio = oRec.PrivilegioIndividual
                Case "CAGED"
                    P_Rec(11).Privilegio = oRec.PrivilegioIndividual
                Case "HSTEXTOX"
                    P_Rec(12).Privilegio = oRec.PrivilegioIndividual
                Case "SEFIP8"
                    P_Rec(13).Privilegio = oRec.PrivilegioIndividual
                Case "RESCISAO"
                    P_Rec(14).Privilegio = oRec.PrivilegioIndividual
                Case "GRFC"
                    P_Rec(15).Privilegio = oRec.PrivilegioIndividual
                Case "GRRF"
                    P_Rec(16).Privilegio = oRec.PrivilegioIndividual
                Case "HMLGNET"
                    P_Rec(17).Privilegio = oRec.PrivilegioIndividual
                Case "ESOCIAL"
                    P_Rec(18).Privilegio = oRec.PrivilegioIndividual
                Case "TABELAS"
                    P_Rec(19).Privilegio = oRec.PrivilegioIndividual
                Case "INFEMPREG"
                    P_Rec(20).Privilegio = oRec.PrivilegioIndividual
                Case "ESTABEL"
                    P_Rec(21).Privilegio = oRec.PrivilegioIndividual
                Case "RUBRICA"
                    P_Rec(22).Privilegio = oRec.PrivilegioIndividual
                Case "LOTACAO"
                    P_Rec(23).Privilegio = oRec.PrivilegioIndividual
                Case "CARGO"
                    P_Rec(24).Privilegio = oRec.PrivilegioIndividual
                Case "CARRPUBL"
                    P_Rec(25).Privilegio = oRec.PrivilegioIndividual
                Case "FUNCAO"
                    P_Rec(26).Privilegio = oRec.PrivilegioIndividual
                Case "HORARIO"
                    P_Rec(27).Privilegio = oRec.PrivilegioIndividual
                Case "AMBTRAB"
                    P_Rec(28).Privilegio = oRec.PrivilegioIndividual
                Case "PROCESSO"
                    P_Rec(29).Privilegio = oRec.PrivilegioIndividual
                Case "OPERPORT"
                    P_Rec(30).Privilegio = oRec.PrivilegioIndividual
                Case "EVETRAB"
                    P_Rec(31).Privilegio = oRec.PrivilegioIndividual
                Case "ADMPRELIM"
                    P_Rec(32).Privilegio = oRec.PrivilegioIndividual
                Case "ADMISSAO"
                    P_Rec(33).Privilegio = oRec.PrivilegioIndividual
                Case "TRABSVINC"
                    P_Rec(34).Privilegio = oRec.PrivilegioIndividual
                Case "ALTCAD"
                    P_Rec(35).Privilegio = oRec.PrivilegioIndividual
                Case "CATAFEST"
                    P_Rec(36).Privilegio = oRec.PrivilegioIndividual
                Case "ATSAUOCUP"
                    P_Rec(37).Privilegio = oRec.PrivilegioIndividual
                Case "CONDAMBTRA"
                    P_Rec(38).Privilegio = oRec.PrivilegioIndividual
                Case "TREINCAP"
                    P_Rec(39).Privilegio = oRec.PrivilegioIndividual
                Case "AVPREVIO"
                    P_Rec(40).Privilegio = oRec.PrivilegioIndividual
                Case "CONTRBIN"
                    P_Rec(41).Privilegio = oRec.PrivilegioIndividual
                Case "REINTEGR"
                    P_Rec(42).Privilegio = oRec.PrivilegioIndividual
                Case "DESLIGAM"
                    P_Rec(43).Privilegio = oRec.PrivilegioIndividual
                Case "TSVTERMINO"
                    P_Rec(44).Privilegio = oRec.PrivilegioIndividual
                Case "MENSAL"
                    P_Rec(45).Privilegio = oRec.PrivilegioIndividual
                Case "REMUNER"
                    P_Rec(46).Privilegio = oRec.PrivilegioIndividual
                Case "REMRPPS"
                    P_Rec(47).Privilegio = oRec.PrivilegioIndividual
                Case "BENPREVID"
                    P_Rec(48).Privilegio = oRec.PrivilegioIndividual
                Case "PAGRDTRAB"
                    P_Rec(49).Privilegio = oRec.PrivilegioIndividual
                Case "AQUIPROD"
                    P_Rec(50).Privilegio = oRec.PrivilegioIndividual
                Case "COMPROD"
                    P_Rec(51).Privilegio = oRec.PrivilegioIndividual
                Case "CTRTRAAVNP"
                    P_Rec(52).Privilegio = oRec.PrivilegioIndividual
                Case "INFCOMPLPE"
                    P_Rec(53).Privilegio = oRec.PrivilegioIndividual
                Case "SOLTTCNT"
                    P_Rec(54).Privilegio = oRec.PrivilegioIndividual
                Case "REABEVPER"
                    P_Rec(55).Privilegio = oRec.PrivilegioIndividual
                Case "FECHAMENTO"
                    P_Rec(56).Privilegio = oRec.PrivilegioIndividual
                Case "CONTRSINPT"
                    P_Rec(57).Privilegio = oRec.PrivilegioIndividual
                Case "CADBENPREV"
                    P_Rec(58).Privilegio = oRec.PrivilegioIndividual
                Case "GERMATRES"
                    P_Rec(59).Privilegio = oRec.PrivilegioIndividual
                Case "CADINIVINC"
                    P_Rec(60).Privilegio = oRec.PrivilegioIndividual
                Case "EXCLEVENTO"
                    P_Rec(61).Privilegio = oRec.PrivilegioIndividual
                Case "PAINELCOM"
                    P_Rec(62).Privilegio = oRec.PrivilegioIndividual
                Case "CTRLGEREV"
                    P_Rec(63).Privilegio = oRec.PrivilegioIndividual
                Case "INTEVSST"
                    P_Rec(64).Privilegio = oRec.PrivilegioIndividual
                Case "HISTORICO"
                    P_Rec(65).Privilegio = oRec.PrivilegioIndividual
                Case "HCODGFIP"
                    P_Rec(66).Privilegio = oRec.PrivilegioIndividual
                Case "RELAT"
                    P_Rec(67).Privilegio = oRec.PrivilegioIndividual
                Case "RELGPS"
                    P_Rec(68).Privilegio = oRec.PrivilegioIndividual
                Case "RELESP"
                    ' Index 69 is the highest one written here. The extra slot at index 70 gets no
                    ' code and no privilege.
                    P_Rec(69).Privilegio = oRec.PrivilegioIndividual
            End Select
            ' BuscaProximo advances the search and updates Retorno. It must stay inside the loop,
            ' because the loop condition reads only Retorno and would otherwise never change.
            oRec.BuscaProximo(6)
            ' Pending window messages are processed once per search result.
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        ' Entries are walked in index order, and both flags carry over from one iteration to the
        ' next. FL_Flag and FL_ImprimeOp start as False, so an entry's gate is whatever the
        ' nearest parent before it decided.
        For i = 0 To 69
            ' The Select tests the code stored in the table, not the search result. Each entry is
            ' therefore visited once, in table order, whether or not the search returned it.
            Select Case P_Rec(i).CodRecurso
                ' Example: CADASTRO fails and OPERACAO passes. mnuCadastros is disabled and
                ' entries 1 to 9 are skipped. OPERACAO then sets FL_Flag back to False, so CAGED
                ' through RESCISAO are each checked.
                Case "CADASTRO"
                    ' A False result disables the whole Cadastros menu. The next nine entries then
                    ' skip both their own check and their P_Priv assignment.
                    If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                        ' Menu items are only ever switched off in this function, never on. An
                        ' item already disabled before the call stays disabled whatever the
                        ' privileges now say.
                        CR77LibView.FMDI.mnuCadastros.Enabled = False
                        ' FL_Flag stays True until the next top-level entry assigns it again.
                        FL_Flag = True
                    Else
                        FL_Flag = False
                    End If
                ' Every check in this loop passes the same 1, 1 arguments, so entries differ only
                ' in the stored level they pass.
                Case "GRPS"
                    If FL_Flag = False Then
                        ' P_Priv fields are written only when their gate flag is False. Otherwise
                        ' they keep whatever they held before this call.
                        P_Priv.CadGRPS = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CadGRPS, 1, 1) Then
                            ' This group sets mnuCadOpc indices 0, 1, 2, 4, 5, 6, 8, 9 and 11.
                            ' Indices 3, 7 and 10 are never touched by this function.
                            CR77LibView.FMDI.mnuCadOpc(0).Enabled = False
                        End If
                    End If
                Case "PROCESOC"
                    If FL_Flag = False Then
                        P_Priv.CadProcES = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CadProcES, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(1).Enabled = False
                        End If
                    End If
                Case "PARAMES"
                    If FL_Flag = False Then
                        P_Priv.CadParamES = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CadParamES, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(2).Enabled = False
                        End If
                    End If
                Case "PAGDIVER"
                    If FL_Flag = False Then
                        P_Priv.PagDiver = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(4).Enabled = False
                        End If
                    End If
                Case "CTSINDPATR"
                    If FL_Flag = False Then
                        P_Priv.CtSindPatr = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CtSindPatr, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(5).Enabled = False
                        End If
                    End If
                Case "TRABAVNP"
                    If FL_Flag = False Then
                        P_Priv.TrabAvNP = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.TrabAvNP, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(6).Enabled = False
                        End If
                    End If
                Case "SANEAMEN"
                    If FL_Flag = False Then
                        P_Priv.Saneamen = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.Saneamen, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(8).Enabled = False
                        End If
                    End If
                Case "QUALICAD"
                    If FL_Flag = False Then
                        P_Priv.Qualicad = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.Qualicad, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(9).Enabled = False
                        End If
                    End If
                Case "REGPRELIM"
                    If FL_Flag = False Then
                        P_Priv.RegPrelim = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.RegPrelim, 1, 1) Then
                            CR77LibView.FMDI.mnuCadOpc(11).Enabled = False
                        End If
                    End If
                ' OPERACAO assigns FL_Flag on both branches, so the CADASTRO result never reaches
                ' the Operação entries.
                Case "OPERACAO"
                    ' A False result disables the Operação menu, and CAGED through RESCISAO then
                    ' skip their own checks.
                    If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                        CR77LibView.FMDI.mnuOperacao.Enabled = False
                        FL_Flag = True
                    Else
                        FL_Flag = False
                    End If
                Case "CAGED"
                    If FL_Flag = False Then
                        P_Priv.Caged = P_Rec(i).Privilegio
                        ' The check reads P_Rec(i).Privilegio, which holds the same value just
                        ' copied into P_Priv.Caged, so either source gives the same result.
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' CAGED disables three Operação entries, and index 2 is also disabled
                            ' by HSTEXTOX when that privilege fails.
                            CR77LibView.FMDI.mnuOperOpc(0).Enabled = False
                            CR77LibView.FMDI.mnuOperOpc(1).Enabled = False
                            CR77LibView.FMDI.mnuOperOpc(2).Enabled = False
                            ' The toolbar button is found by name at run time. If the control or
                            ' key is missing, the error handler resumes at the next statement, so
                            ' the remaining entries are still processed.
                            CType(CR77LibView.FMDI, VBLibrary.VB6Form).Controls6("Toolbar").Buttons("CAGED").Enabled = False
                        End If
                    Else
                        ' The toolbar button is not part of the menu, so it is disabled here even
                        ' when the Operação menu is already off.
                        CType(CR77LibView.FMDI, VBLibrary.VB6Form).Controls6("Toolbar").Buttons("CAGED").Enabled = False
                    End If
                Case "HSTEXTOX"
                    If FL_Flag = False Then
                        P_Priv.HstExTox = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' mnuOperOpc(2) can be disabled by either CAGED or HSTEXTOX. It stays
                            ' enabled only when both privileges pass.
                            CR77LibView.FMDI.mnuOperOpc(2).Enabled = False
                        End If
                    End If
                Case "SEFIP8"
                    If FL_Flag = False Then
                        ' SEFIP8 stores no P_Priv field, so only the menu entries and the toolbar
                        ' button reflect it.
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' SEFIP8 controls mnuOperOpc indices 4 and 8 together with the SEFIP
                            ' toolbar button.
                            CR77LibView.FMDI.mnuOperOpc(4).Enabled = False
                            CR77LibView.FMDI.mnuOperOpc(8).Enabled = False
                            CType(CR77LibView.FMDI, VBLibrary.VB6Form).Controls6("Toolbar").Buttons("SEFIP").Enabled = False
                        End If
                    Else
                        ' As with CAGED, the toolbar button is disabled separately because turning
                        ' off the menu does not reach it.
                        CType(CR77LibView.FMDI, VBLibrary.VB6Form).Controls6("Toolbar").Buttons("SEFIP").Enabled = False
                    End If
                Case "RESCISAO"
                    If FL_Flag = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' RESCISAO controls mnuOperOpc(6). Its outcome also decides whether
                            ' the three mnuRescOpc entries that follow are checked.
                            CR77LibView.FMDI.mnuOperOpc(6).Enabled = False
                            ' True makes GRFC, GRRF and HMLGNET skip their checks, leaving them as
                            ' they are under the disabled option.
                            FL_ImprimeOp = True
                        Else
                            FL_ImprimeOp = False
                        End If
                    Else
                        ' With the Operação menu off, FL_ImprimeOp is cleared, so GRFC, GRRF and
                        ' HMLGNET are still checked against their own privilege.
                        FL_ImprimeOp = False
                    End If
                ' GRFC, GRRF and HMLGNET store nothing in P_Priv. Their result shows only in
                ' mnuRescOpc 0, 1 and 2.
                Case "GRFC"
                    If FL_ImprimeOp = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnuRescOpc(0).Enabled = False
                        End If
                    End If
                Case "GRRF"
                    If FL_ImprimeOp = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnuRescOpc(1).Enabled = False
                        End If
                    End If
                Case "HMLGNET"
                    If FL_ImprimeOp = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnuRescOpc(2).Enabled = False
                        End If
                    End If
                ' ESOCIAL leaves FL_ImprimeOp as RESCISAO set it, but TABELAS overwrites it right
                ' after, so that value does not reach the eSocial entries.
                Case "ESOCIAL"
                    ' A False result disables the eSocial menu, and every entry from TABELAS
                    ' through INTEVSST that tests FL_Flag then skips its check.
                    If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                        CR77LibView.FMDI.mnueSocial.Enabled = False
                        FL_Flag = True
                    Else
                        FL_Flag = False
                    End If
                ' TABELAS, EVETRAB and MENSAL each assign FL_ImprimeOp on every branch. A True
                ' left by RESCISAO or by the group before therefore never carries into the next
                ' group.
                Case "TABELAS"
                    If FL_Flag = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' Example: ESOCIAL passes and TABELAS fails. mnueSocialTipoEventos(0)
                            ' goes off, and INFEMPREG through OPERPORT leave both their menu
                            ' entries and their P_Priv fields as they were.
                            CR77LibView.FMDI.mnueSocialTipoEventos(0).Enabled = False
                            ' True makes INFEMPREG through OPERPORT skip their checks and their
                            ' P_Priv assignments.
                            FL_ImprimeOp = True
                        Else
                            FL_ImprimeOp = False
                        End If
                    Else
                        ' With the eSocial menu off, FL_ImprimeOp is cleared, so the table entries
                        ' below are still checked one by one.
                        FL_ImprimeOp = False
                    End If
                Case "INFEMPREG"
                    If FL_ImprimeOp = False Then
                        ' The P_Priv field is written before the check, so it holds the level even
                        ' when the menu entry ends up disabled.
                        P_Priv.InfEmpreg = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(0).Enabled = False
                        End If
                    End If
                Case "ESTABEL"
                    If FL_ImprimeOp = False Then
                        P_Priv.Estabel = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(1).Enabled = False
                        End If
                    End If
                Case "RUBRICA"
                    If FL_ImprimeOp = False Then
                        P_Priv.Rubrica = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(2).Enabled = False
                        End If
                    End If
                Case "LOTACAO"
                    If FL_ImprimeOp = False Then
                        ' Visual Basic names are not case-sensitive, so the capitalised LOTACAO
                        ' refers to the same member however it is spelled elsewhere.
                        P_Priv.LOTACAO = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(3).Enabled = False
                        End If
                    End If
                Case "CARGO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Cargo = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(4).Enabled = False
                        End If
                    End If
                Case "CARRPUBL"
                    If FL_ImprimeOp = False Then
                        P_Priv.CarrPubl = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(5).Enabled = False
                        End If
                    End If
                Case "FUNCAO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Funcao = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(6).Enabled = False
                        End If
                    End If
                Case "HORARIO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Horario = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(7).Enabled = False
                        End If
                    End If
                Case "AMBTRAB"
                    If FL_ImprimeOp = False Then
                        P_Priv.AmbTrab = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' mnueSocTabelas index 9 is not touched here: AMBTRAB uses index 8 and
                            ' PROCESSO uses index 10.
                            CR77LibView.FMDI.mnueSocTabelas(8).Enabled = False
                        End If
                    End If
                Case "PROCESSO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Processo = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(10).Enabled = False
                        End If
                    End If
                Case "OPERPORT"
                    If FL_ImprimeOp = False Then
                        P_Priv.OperPort = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocTabelas(11).Enabled = False
                        End If
                    End If
                ' EVETRAB tests FL_Flag, which still holds the ESOCIAL result because TABELAS
                ' changes only FL_ImprimeOp.
                Case "EVETRAB"
                    If FL_Flag = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(1).Enabled = False
                            ' True makes ADMPRELIM through TSVTERMINO skip their checks and their
                            ' P_Priv assignments.
                            FL_ImprimeOp = True
                        Else
                            FL_ImprimeOp = False
                        End If
                    Else
                        ' With the eSocial menu off, FL_ImprimeOp is cleared, so the event entries
                        ' below are still checked one by one.
                        FL_ImprimeOp = False
                    End If
                Case "ADMPRELIM"
                    If FL_ImprimeOp = False Then
                        P_Priv.AdmPrelim = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' The event entries use mnueSocEventos indices 0, 1, 2 and then every
                            ' even index from 4 to 22. The odd indices from 3 upward are not
                            ' touched here.
                            CR77LibView.FMDI.mnueSocEventos(0).Enabled = False
                        End If
                    End If
                Case "ADMISSAO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Admissao = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(1).Enabled = False
                        End If
                    End If
                Case "TRABSVINC"
                    If FL_ImprimeOp = False Then
                        P_Priv.TrabSVinc = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(2).Enabled = False
                        End If
                    End If
                Case "ALTCAD"
                    If FL_ImprimeOp = False Then
                        P_Priv.AltCad = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(4).Enabled = False
                        End If
                    End If
                Case "CATAFEST"
                    If FL_ImprimeOp = False Then
                        P_Priv.CatAfEst = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(6).Enabled = False
                        End If
                    End If
                Case "ATSAUOCUP"
                    If FL_ImprimeOp = False Then
                        P_Priv.AtSauOcup = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(8).Enabled = False
                        End If
                    End If
                Case "CONDAMBTRA"
                    If FL_ImprimeOp = False Then
                        P_Priv.CondAmbTra = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(10).Enabled = False
                        End If
                    End If
                Case "TREINCAP"
                    If FL_ImprimeOp = False Then
                        P_Priv.TreinCap = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(12).Enabled = False
                        End If
                    End If
                Case "AVPREVIO"
                    If FL_ImprimeOp = False Then
                        P_Priv.AvPrevio = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(14).Enabled = False
                        End If
                    End If
                Case "CONTRBIN"
                    If FL_ImprimeOp = False Then
                        ' The P_Priv field for CONTRBIN is named ConvTrabInterm, so a search of
                        ' P_Priv by the resource code will not find it.
                        P_Priv.ConvTrabInterm = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(16).Enabled = False
                        End If
                    End If
                Case "REINTEGR"
                    If FL_ImprimeOp = False Then
                        P_Priv.Reintegr = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(18).Enabled = False
                        End If
                    End If
                Case "DESLIGAM"
                    If FL_ImprimeOp = False Then
                        P_Priv.Desligam = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(20).Enabled = False
                        End If
                    End If
                Case "TSVTERMINO"
                    If FL_ImprimeOp = False Then
                        P_Priv.TSVTermino = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocEventos(22).Enabled = False
                        End If
                    End If
                Case "MENSAL"
                    ' MENSAL, like EVETRAB, reads the FL_Flag value left by ESOCIAL. The results
                    ' of TABELAS and EVETRAB do not affect whether MENSAL is checked.
                    If FL_Flag = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(2).Enabled = False
                            ' True makes REMUNER through CONTRSINPT skip their checks and their
                            ' P_Priv assignments.
                            FL_ImprimeOp = True
                        Else
                            FL_ImprimeOp = False
                        End If
                    Else
                        ' With the eSocial menu off, FL_ImprimeOp is cleared, so the monthly
                        ' entries below are still checked one by one.
                        FL_ImprimeOp = False
                    End If
                Case "REMUNER"
                    If FL_ImprimeOp = False Then
                        P_Priv.Remuner = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            ' The monthly entries use mnueSocMensal indices 0 to 7, then 9, 11, 13
                            ' and 15.
                            CR77LibView.FMDI.mnueSocMensal(0).Enabled = False
                        End If
                    End If
                Case "REMRPPS"
                    If FL_ImprimeOp = False Then
                        P_Priv.RemRPPS = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(1).Enabled = False
                        End If
                    End If
                Case "BENPREVID"
                    If FL_ImprimeOp = False Then
                        P_Priv.BenPrevid = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(2).Enabled = False
                        End If
                    End If
                Case "PAGRDTRAB"
                    If FL_ImprimeOp = False Then
                        P_Priv.PagRdTrab = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(3).Enabled = False
                        End If
                    End If
                Case "AQUIPROD"
                    If FL_ImprimeOp = False Then
                        P_Priv.AquiProd = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(4).Enabled = False
                        End If
                    End If
                Case "COMPROD"
                    If FL_ImprimeOp = False Then
                        P_Priv.ComProd = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(5).Enabled = False
                        End If
                    End If
                Case "CTRTRAAVNP"
                    If FL_ImprimeOp = False Then
                        P_Priv.CtrTraAvNP = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(6).Enabled = False
                        End If
                    End If
                Case "INFCOMPLPE"
                    If FL_ImprimeOp = False Then
                        P_Priv.InfComplPe = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(7).Enabled = False
                        End If
                    End If
                Case "SOLTTCNT"
                    If FL_ImprimeOp = False Then
                        P_Priv.SolTtCnt = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(9).Enabled = False
                        End If
                    End If
                Case "REABEVPER"
                    If FL_ImprimeOp = False Then
                        P_Priv.ReabEvPer = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(11).Enabled = False
                        End If
                    End If
                Case "FECHAMENTO"
                    If FL_ImprimeOp = False Then
                        P_Priv.Fechamento = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(13).Enabled = False
                        End If
                    End If
                Case "CONTRSINPT"
                    If FL_ImprimeOp = False Then
                        P_Priv.ContrSinPT = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnueSocMensal(15).Enabled = False
                        End If
                    End If
                Case "CADBENPREV"
                    ' CADBENPREV through INTEVSST follow FL_Flag from ESOCIAL, not FL_ImprimeOp
                    ' from MENSAL. They are checked whenever the eSocial menu is on, even if the
                    ' MENSAL option was disabled.
                    If FL_Flag = False Then
                        ' Example: ESOCIAL passes and MENSAL fails. FL_ImprimeOp is then True, but
                        ' CADBENPREV is still assigned and checked because it reads FL_Flag.
                        P_Priv.CadBenPrev = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CadBenPrev, 1, 1) Then
                            ' These seven entries use mnueSocialTipoEventos indices 4, 6, 7, 9,
                            ' 11, 13 and 15. Indices 0, 1 and 2 belong to TABELAS, EVETRAB and
                            ' MENSAL.
                            CR77LibView.FMDI.mnueSocialTipoEventos(4).Enabled = False
                        End If
                    End If
                Case "GERMATRES"
                    If FL_Flag = False Then
                        P_Priv.GerMatrES = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.GerMatrES, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(6).Enabled = False
                        End If
                    End If
                Case "CADINIVINC"
                    If FL_Flag = False Then
                        P_Priv.CadIniVinc = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CadIniVinc, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(7).Enabled = False
                        End If
                    End If
                Case "EXCLEVENTO"
                    If FL_Flag = False Then
                        P_Priv.ExclEvento = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.ExclEvento, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(9).Enabled = False
                        End If
                    End If
                Case "PAINELCOM"
                    If FL_Flag = False Then
                        P_Priv.PainelCom = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PainelCom, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(11).Enabled = False
                            ' Unlike CAGED and SEFIP, this toolbar button is left as it is when
                            ' the eSocial menu is off, because this branch only runs with FL_Flag
                            ' False.
                            CType(CR77LibView.FMDI, VBLibrary.VB6Form).Controls6("Toolbar").Buttons("PAINEL").Enabled = False
                        End If
                    End If
                Case "CTRLGEREV"
                    If FL_Flag = False Then
                        P_Priv.CtrlGerEv = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CtrlGerEv, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(13).Enabled = False
                        End If
                    End If
                Case "INTEVSST"
                    If FL_Flag = False Then
                        P_Priv.IntEvSST = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.IntEvSST, 1, 1) Then
                            CR77LibView.FMDI.mnueSocialTipoEventos(15).Enabled = False
                        End If
                    End If
                ' HISTORICO sets FL_Flag afresh and ends the eSocial gate, so a failed ESOCIAL no
                ' longer affects HCODGFIP.
                Case "HISTORICO"
                    'Menu de Consulta a Históricos
                    If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                        CR77LibView.FMDI.mnuHistoricos.Enabled = False
                        FL_Flag = True
                    Else
                        FL_Flag = False
                    End If
                Case "HCODGFIP"
                    If FL_Flag = False Then
                        ' HCODGFIP is the only entry under HISTORICO, and its level is kept in
                        ' P_Priv.HistCodGfip.
                        P_Priv.HistCodGfip = P_Rec(i).Privilegio
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.HistCodGfip, 1, 1) Then
                            CR77LibView.FMDI.mnuHistOpc(0).Enabled = False
                        End If
                    End If
                ' RELAT resets FL_Flag in the same way for the report entry that follows it.
                Case "RELAT"
                    'Menu de Geração de Relatórios
                    If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                        CR77LibView.FMDI.mnuRelat.Enabled = False
                        FL_Flag = True
                    Else
                        FL_Flag = False
                    End If
                ' RELGPS stores nothing in P_Priv, so its result shows only in mnuRelatOpc(0).
                Case "RELGPS"
                    If FL_Flag = False Then
                        If Not CR77Lib.CR_f76ChecaUsrPriv(P_Rec(i).Privilegio, 1, 1) Then
                            CR77LibView.FMDI.mnuRelatOpc(0).Enabled = False
                        End If
                    End If
            End Select
            ' Pending window messages are processed once per table entry while the menus are being
            ' switched off.
            VBLibrary.VB6Methods.DoEvents6()
        Next i

' This point is reached from the master-user exit and the Retorno 2 exit as well as from the
' normal end.
Fim:
        ' Dropping the reference here means no search object outlives the call on any path.
        oRec = Nothing
        ' P_Rec is erased on every exit, so nothing can read it after this function. The lasting
        ' results are P_Priv and the Enabled state of the main window's menus and buttons.
        VBLibrary.VB6ArrayMethods.Erase6(P_Rec)
        ' Exit Function keeps the normal path from falling into L283. Resume Next is valid only
        ' while an error is being handled and would raise a new error otherwise.
        Exit Function

' A runtime error raised anywhere after On Error GoTo transfers control here.
L283:
        ' Resume Next continues at the statement after the one that failed, so one failing lookup
        ' or call does not stop the walk. The return value is left as it was before the error.
        Resume Next
    End Function

End Module
