' Builds the fixed-width CAGED header (A) and establishment (B) records from the TD_Caged40_A and
' TD_Caged40_B fields, writes matching summary rows through oCagEsp, and passes each record string
' to fGravaCAGED, which slices it into Parte1/Parte2 for oCagApoio and counts B and C records. All
' of these routines share form-level state: vrNrSeq numbers every generated row, vr_TpB_Tot and
' vr_TpC_Tot count saved B and C records, and the vrTot* fields accumulate one establishment's
' movements until fGeraRegSB clears them. Form_Load must run first, because it creates the
' persistence objects on the HSIS connection. fGeraRegSA reports B and C totals counted only from
' records saved before it is called. Most helpers return -1 on failure and otherwise keep the
' default 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Caged40Port768
	Inherits VBLibrary.VB6Form

	'Objetos das classes usadas para persistência e regras de negócio
    Private Function fGetCodRAIS(ByVal pAssunto As String, ByVal pCodAssunto As String) As String
        ' Returns the trimmed cadCodRAIS of the first row in table pAssunto whose cadCodDetAssunto
        ' equals pCodAssunto, or "" when no row matches or any error occurs.
        On Error GoTo L1
        fGetCodRAIS = ""
        Dim rs As ADODB.Recordset
        Dim szCMD As String
        ' Single quotes in the code are doubled, so O'X becomes O''X inside the literal.
        szCMD = "SELECT * FROM " & pAssunto & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto, "'", "''") & "'"
        rs = HSIS.BDConexao.Execute(szCMD)

        If rs.EOF Then
            fGetCodRAIS = ""
        Else
            fGetCodRAIS = Trim(rs.Fields("cadCodRAIS").Value)
        End If

' Cleanup shared by the success and error paths; the Nothing check covers a failure before rs was
' assigned.
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        szCMD = ""
        Exit Function
L1:
        fGetCodRAIS = ""
        Resume L0
    End Function

    Private Function fGeraRegSA() As Short
        On Error GoTo L0

        'Incrementar contador de linha
        vrNrSeq = vrNrSeq + 1

        'Registro SA
        TD_Caged40_A.cgaTotRegB.Value = VB6Methods.Format6(vr_TpB_Tot, "00000", 0, 0)
        ' B and C counts are written as five zero-padded digits, for example 7 becomes "00007",
        ' and they include only records already saved by fGravaCAGED.
        TD_Caged40_A.cgaTotRegC.Value = VB6Methods.Format6(vr_TpC_Tot, "00000", 0, 0)

        ' Concatenation order defines the record layout; fGravaCAGED stores characters 1-16 and
        ' 22-150 of this string, so resizing or reordering fields shifts what is stored.
        RegAtx = TD_Caged40_A.cgaTpReg.Value & TD_Caged40_A.cgaTpLayout.Value & TD_Caged40_A.cgaFiller0.Value & TD_Caged40_A.cgaMeio.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaMes.Value & TD_Caged40_A.cgaAno.Value & TD_Caged40_A.cgaAltera.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaNumSeq.Value & TD_Caged40_A.cgaTpIdent.Value & TD_Caged40_A.cgaIdentif.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaNomEmp.Value & TD_Caged40_A.cgaEndEmp.Value & TD_Caged40_A.cgaCEP.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaEstado.Value & TD_Caged40_A.cgaDDD.Value & TD_Caged40_A.cgaFone.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaRamal.Value & TD_Caged40_A.cgaTotRegB.Value & TD_Caged40_A.cgaTotRegC.Value
        RegAtx = RegAtx & TD_Caged40_A.cgaFiller1.Value

        ' Company-level summary row (TipoRegistro 5, filial 0); TotTipo40 repeats the B count.
        With oCagEsp
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = 0
            .DataCompet = lsDtCompet
            .TipoRegistro = 5
            .NumSeq = vrNrSeq
            .Reg50 = "50"
            .TotEstab = vr_TpB_Tot
            .TotTipo30 = vr_TpC_Tot
            .TotTipo40 = vr_TpB_Tot
            .Salva()
        End With

        ' vrNrSeq was already incremented, so the oCagEsp row and the oCagApoio row share one
        ' sequence number.
        RsFun = fGravaCAGED("A") 'Grava
        If RsFun = -1 Then
            fGeraRegSA = -1
        End If
        Exit Function
L0:
        ' A handler result of 4 retries the failing statement and 5 skips it; any other result
        ' returns -1.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SA")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegSA = -1
    End Function

    ''' <summary>
    ''' Closes one establishment: builds RegBtx, saves its type-4 totals under filial_ant, clears
    ''' the accumulators and stores the record as type B.
    ''' </summary>
    Private Function fGeraRegSB() As Short
        On Error GoTo L0

        'Incrementar contador de linha
        vrNrSeq = vrNrSeq + 1

        Dim vTotMovimenta As Double 'ip 507484
        ' The first-day total is formatted as five zero-padded digits before it enters RegBtx.
        TD_Caged40_B.cgb1Dia.Value = VB6Methods.Format6(vrTot1Dia, "00000", 0, 0)

        RegBtx = TD_Caged40_B.cgbTpReg.Value & TD_Caged40_B.cgbTpIdent.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbIdentif.Value & TD_Caged40_B.cgbNumSeq.Value
        RegBtx = RegBtx & TD_Caged40_B.cgb1aDecla.Value & TD_Caged40_B.cgbAlteracao.Value & TD_Caged40_B.cgbCEP.Value & TD_Caged40_B.cgbFiller0.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbNomEmp.Value & TD_Caged40_B.cgbEndEmp.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbBairro.Value & TD_Caged40_B.cgbEstado.Value
        RegBtx = RegBtx & TD_Caged40_B.cgb1Dia.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbEmprPeqMicro.Value & TD_Caged40_B.cgbAtvEcSubClasse.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbDDD.Value & TD_Caged40_B.cgbFone.Value & TD_Caged40_B.cgbEmail.Value
        RegBtx = RegBtx & TD_Caged40_B.cgbFiller1.Value

        With oCagEsp
            .CodEmpresa = sCodEmp
            .NroFilial = filial_ant
            .DataCompet = lsDtCompet
            .TipoRegistro = 4
            .NumSeq = vrNrSeq
            .Reg40 = "40"
            .PDia = vrTot1Dia
            .PEmpr = vrTot1Empr
            .ReEmpr = vrTotReemp
            .TraEn = vrTotTraEn
            .ReInt = vrTotReInt
            .Reg40A = "40"
            .PrzDet = vrTotPrzDet
            ' TotAdm adds the five admission counters, for example 2 first jobs + 1 re-employment
            ' + 0 + 0 + 1 fixed-term = 4.
            .TotAdm = vrTot1Empr + vrTotReemp + vrTotTraEn + vrTotReInt + vrTotPrzDet
            .SemJu = vrTotSemJu
            .Jusca = vrTotJusCa
            .Espon = vrTotEspon
            .Apose = vrTotApose
            .Morte = vrTotMorte
            .TraSa = vrTotTraSa
            .TerCo = vrTotTerCo
            .TermPrz = vrTotTermPrz
            .CBO = vrTotAcordo

            'Somatorio de desligamentos
            vTotMovimenta = vrTotSemJu + vrTotJusCa + vrTotEspon + vrTotApose + vrTotMorte 'ip 507484
            ' The separation total adds nine counters, including vrTotAcordo, which is also stored
            ' in the CBO field.
            vTotMovimenta = vTotMovimenta + vrTotTraSa + vrTotTerCo + vrTotTermPrz + vrTotAcordo 'ip 507484

            .TotDem = vTotMovimenta
            ' UDia adds the extra count to the first-day total, for example 10 + 3 = 13.
            .UDia = vrTot1Dia + vrTotUDia

            .Salva()
        End With

        'Zerar campos
        vrTot1Dia = 0 : vrTot1Empr = 0
        ' The accumulators are cleared before fGravaCAGED runs, so the next establishment starts
        ' at zero even when the save below fails; RegBtx already holds the formatted values.
        vrTotReemp = 0 : vrTotTraEn = 0
        vrTotReInt = 0 : vrTotPrzDet = 0
        vrTotSemJu = 0 : vrTotJusCa = 0
        vrTotEspon = 0 : vrTotApose = 0
        vrTotMorte = 0 : vrTotTraSa = 0
        vrTotTerCo = 0 : vrTotAcordo = 0
        vrTotTermPrz = 0
        vrTotUDia = 0
        ' fGravaCAGED("B") also increments vr_TpB_Tot, which fGeraRegSA reports later.
        RsFun = fGravaCAGED("B") 'Grava
        If RsFun = -1 Then
            fGeraRegSB = -1
            Exit Function
        End If

        'Terminar de gar a filial
        TD_Caged40_B.cgbTpReg.Value = Space(1)

        ' Reached only after a successful save, once cgbTpReg has been blanked to a single space.
        Exit Function
L0:
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SB")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegSB = -1
    End Function

    ''' <summary>
    ''' Finds the rubric linked to pVinc for company CR77Lib.P_EmpRubrica; only pTpV 1 stores it, in
    ''' rubRemCaged, and other values read the row without using it. Returns -1 after message 251
    ''' when no row exists, or on error.
    ''' </summary>
    Private Function fGetRubVinculo(ByVal pTpV As Short, ByVal pVinc As String) As Short
        Dim ws As String = ""
        On Error GoTo L3
        ws = "SELECT rubCodigoRubrica FROM RUBRICA WHERE "
        ws = ws & " rubCodEmpresa ='" & Replace(CR77Lib.P_EmpRubrica, "'", "''") & "'"
        ws = ws & " AND rubVinculacao ='" & Replace(pVinc, "'", "''") & "'"
        Dim rs As ADODB.Recordset
        rs = HSIS.BDConexao.Execute(ws)

        ' Only the first matching row is read.
        If rs.EOF Then GoTo NaoEncontrou

        Select Case pTpV
            Case 1
                rubRemCaged = rs.Fields("RubCodigoRubrica").Value
        End Select
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        ws = ""
        Exit Function
' The message is shown, then control jumps to the shared cleanup with -1 already set.
NaoEncontrou:
        CR77Lib.oErr.CR_Msg(251, 16, "Vínculo: " & pVinc)
        fGetRubVinculo = -1
        GoTo L0
L3:
        fGetRubVinculo = -1
        Resume L0
    End Function

    ''' <summary>
    ''' Reads the current dsetcgo person's financial rows for competence llCompetencia and rubric
    ''' rubRemCaged, so rubRemCaged must have been set by fGetRubVinculo beforehand; values are
    ''' placed in the SQL unquoted.
    ''' </summary>
    Private Function fGetVlrFicha() As Short
        On Error GoTo L1
        Dim ws As String = ""
        ws = "SELECT * FROM FICHAFINANC_DETALHE WHERE "
        ws = ws & " finCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        ws = ws & " AND finDataCompet=" & llCompetencia
        ws = ws & " AND finCodigoRubrica=" & rubRemCaged
        ws = ws & " ORDER BY finDtInicVigencia DESC"
        Dim rs As ADODB.Recordset
        rs = HSIS.BDConexao.Execute(ws)

        ' Each row overwrites vlrRemCaged, and the rows arrive newest start date first, so the row
        ' with the earliest finDtInicVigencia is the one kept; with no rows, vlrRemCaged keeps its
        ' previous value.
        Do Until rs.EOF
            Select Case rs.Fields("finCodigoRubrica").Value
                Case rubRemCaged
                    vlrRemCaged = CR77Lib.oLib.CR_fFormataValor(rs.Fields("finValorMonetario").Value)
            End Select
            rs.MoveNext()
            ' Lets the form process pending events between rows.
            VB6Methods.DoEvents6()
        Loop

        fGetVlrFicha = 0
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
L1:
        Dim RsFun As Short
        RsFun = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Função: Totaliza")
        ' Result 5 resumes at the next statement; any other result returns -1 after cleanup.
        If RsFun = 5 Then Resume Next
        fGetVlrFicha = -1
        Resume L0
    End Function

    ''' <summary>
    ''' Only the "SAI" key is handled; closing the form triggers Form_Unload.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        '-------------------------------------------------------------------------------------------------------
        '   CRTBAR1_Clicado: evento interligado com os botões da toolbar
        '
        '     Parametros: Button--> botão que foi pressionado
        '-------------------------------------------------------------------------------------------------------
        On Error GoTo L1
        Select Case button.Key 'como é string, sempre usar o .key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select
L0:
        ' Also reached after a displayed error, so the mouse pointer is always restored.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1:
        Dim RsFun As Short
        RsFun = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' Stores a record string in oCagApoio as Parte1, the first 16 characters, and Parte2, selected
    ''' ranges that depend on the record type; returns -1 when Salva reports a nonzero Retorno or
    ''' when an error occurs.
    ''' </summary>
    Private Function fGravaCAGED(ByVal pTpReg As String) As Short
        '------------------------------------------------------------------------------------------------
        'Função: Grava nas tabelas específicas do Caged
        '------------------------------------------------------------------------------------------------
        On Error GoTo L4

        'Grava na tabela de apoio para geração do arquivo do CAGED
        fGravaCAGED = 0

        With oCagApoio
            '- Variáveis da tabela
            .CodEmpresa = sCodEmp
            .TipoReg = pTpReg
            .NumSeq = vrNrSeq
            ' Only "A", "B" and "C" set filial and parts; any other type saves with just company,
            ' type and sequence.
            Select Case pTpReg
                Case "A"
                    'Registro A - Identificação da Empresa(Cabeçalho)
                    .CodEmpresa = HSIS.CodEmpresa
                    .NroFilial = 0
                    ' Type A keeps characters 1-16 and 22-150, dropping 17-21.
                    .Parte1 = VB.Left(RegAtx, 16)
                    .Parte2 = Mid(RegAtx, 22, 129)
                Case "B"
                    'Registro B - Identificação do Estabelecimento
                    .NroFilial = filial_ant
                    .Parte1 = VB.Left(RegBtx, 16)
                    ' Keeps characters 22-31 and 37-213, so 17-21, 32-36 and the closing filler are
                    ' not stored.
                    .Parte2 = Mid(RegBtx, 22, 10) & Mid(RegBtx, 37, 177)
                    ' The B counter grows before Salva, so it counts records even when the save
                    ' then fails.
                    vr_TpB_Tot = vr_TpB_Tot + 1
                Case "C"
                    'Registro C - Identificação do Trabalhador
                    .NroFilial = filial_ant
                    .Parte1 = VB.Left(RegCTx, 16)
                    ' Type C keeps 22-43, 48-121 and 129-213, dropping 17-21, 44-47 and 122-128;
                    ' its counter also grows before Salva.
                    .Parte2 = Mid(RegCTx, 22, 22) & Mid(RegCTx, 48, 74) & Mid(RegCTx, 129, 85)
                    vr_TpC_Tot = vr_TpC_Tot + 1
            End Select

            'Salva e verifica erro
            .Salva()
            ' Callers test for -1, so a nonzero Retorno stops generation.
            If .Retorno <> 0 Then fGravaCAGED = -1

        End With
L3:
        Exit Function
L4:
        ' The handler's result is ignored, and an error always yields -1.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Grava")
        fGravaCAGED = -1
        Resume L3
    End Function

    ''' <summary>
    ''' Records one occurrence with text vrOcorrencia, set by the caller: phase 1 takes person data
    ''' from dsetmte, with the filial from mteNroFilial when pTpOrg is 1 and from hmvNroFilial
    ''' otherwise; any other phase is stored as phase 2 from dsetcgo. lgOcorr becomes 1 only after a
    ''' successful save.
    ''' </summary>
    Private Function fGravaOccor(ByVal pTpOrg As Short) As Short
        On Error GoTo L1
        With oCagOcor
            If vrFaseProc = 1 Then
                .FaseProc = 1
                .CodEmpresa = sCodEmp
                If pTpOrg = 1 Then
                    .NroFilial = dsetmte.Fields("mteNroFilial").Value
                Else
                    .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                End If
                .CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
            Else
                .FaseProc = 2 'Ficha Trabalhador
                .CodEmpresa = sCodEmp
                .NroFilial = dsetcgo.Fields("cgtNroFilial").Value
                .CodTipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetcgo.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
            End If
            ' contOcr gives consecutive NroSeql values across calls, for example 3 on the third
            ' call when it starts at 0; codPessoaAnt keeps the last person recorded.
            contOcr = contOcr + 1
            codPessoaAnt = .CodPessoa
            .NroSeql = contOcr
            .Salva()
        End With
        lgOcorr = 1
L0:
        Exit Function
L1:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
        fGravaOccor = -1
        Resume L0
    End Function

    ''' <summary>
    ''' Prepares the form: attaches every persistence object to the shared HSIS connection, fills
    ''' lstTpPes and disables the drug-test routine when its table is absent.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 50
        Me.Left = 45

        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Geração Caged")

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0")

        ' chkGlobal is usable only when the security manager reports no restriction (0).
        If CR77Lib.oSegMgr.CR_Restricao = 0 Then
            chkGlobal.Enabled = True
        Else
            chkGlobal.Enabled = False
        End If

        sCodEmp = CR77LibLogin.HSIS.CodEmpresa
        'Objetos de Persistência
        With oHstExameCAGED
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' Each persistence object receives the same connection and database type; fGravaCAGED,
        ' fGravaOccor and the generators use these instances.
        oCagApoio = New oCagedApoio
        With oCagApoio
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oCagTrab = New oCagedTrab
        With oCagTrab
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oCagOcor = New oCagedOcor
        With oCagOcor
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oCagEsp = New oCagedEsp
        With oCagEsp
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' Fills lstTpPes with person types, passing 4 to sCarregaTpPess.
        sCarregaTpPess(lstTpPes, 4)

        ' When RGL_HIST_EXM_CAGED is absent, the drug-test routine is unchecked and locked. The
        ' active-generation counter is incremented in either case.
        If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("RGL_HIST_EXM_CAGED", "*") Then
            VB6Methods.MsgBox6(
                "Execute o Serviço de Atualização nº 764! Rotina de exames toxicológicos para motoristas desativada",
                MsgBoxStyle.Information, "Exames Médicos CAGED")
            chkRotExmCaged.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkRotExmCaged.Enabled = False
        End If
        CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo + 1

    End Sub

    ''' <summary>
    ''' Releases the form's recordsets and reverses the active-generation increment made in
    ''' Form_Load.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        '-------------------------------------------------------------------------------------------------
        '   Form_Unload: Quando o formulário vai sair da memória
        '-------------------------------------------------------------------------------------------------
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass 'Coloca a ampulheta durante o código Form_Unload

        ' Errors are ignored from here, so the pointer reset and the counter decrement still run.
        On Error Resume Next

        dsetmte = Nothing
        dsetfil = Nothing
        dsetvr = Nothing

        f77Caged40 = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' Balances the increment in Form_Load, keeping the global count of open generation forms
        ' correct.
        CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo - 1
    End Sub

End Class
