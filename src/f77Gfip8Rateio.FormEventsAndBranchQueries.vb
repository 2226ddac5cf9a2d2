' Event handlers and database lookups for a form that prepares SEFIP generation. Form_Load
' connects the data-access objects to the shared HSIS connection, reads the apportionment method,
' and fills the lists and the grCot grid. It also disables cmdGeraSefip if the branch groups
' cannot be loaded. Form_Unload undoes the menu lock and the I_ProcGeracaoAtivo increment that
' Form_Load makes. The fPesq functions load company, branch and branch-group data from FILIAL,
' PARAMETRO_EMPRESA and PARAMETRO_FILIAL into form-level fields, returning 0 on success and -1 on
' failure. fPesqFil's registration choice reads tipo_inscr, which fPesqPrRmgEmp fills.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    Private Sub cmdSelLotacTodos_Click() Handles cmdSelLotacTodos.Click

        Dim iCont As Short

        ' The list is hidden while the loop runs, so it is redrawn once when shown again rather
        ' than once per selected item. An empty list skips the loop.
        lstLotac.Visible = False

        For iCont = 0 To lstLotac.ListCount - 1
            lstLotac.Selected(iCont) = True
        Next iCont

        lstLotac.Visible = True

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Only the "SAI" key does anything, and it closes the form. Any other key falls through to
        ' L0, which just restores the default pointer.
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case Else

        End Select

L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)

        ' Resuming at L0 clears the error state and still resets the pointer after the message is
        ' shown.
        Resume L0

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Dim sMetodoRateio As String = ""

        Call CR77Lib.setaHelpContextID(Me)

        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' Menu option 4 stays disabled and I_ProcGeracaoAtivo stays incremented while the form is
        ' open. Form_Unload reverses both, so the two must stay paired.
        MDIPrevSocial.mnuOperOpc(4).Enabled = False
        CR77Lib.I_ProcGeracaoAtivo += 1
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios

        Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)

        CRTBAR1.CR_MostraTitulo(False)
        CRTBAR1.CR_SetBarra("0")

        IdInicio = 0

        ' Each data object gets the same connection and database class. o77RemagTrabLotac takes
        ' them through differently named properties, BDConexao and BDClasse.
        oRmgOcor = New oRemagOcorr
        With oRmgOcor
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oRmgTrab = New oRemagTrabRateio
        With oRmgTrab
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oRmgTrabLot = New o77RemagTrabLotac
        With oRmgTrabLot
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oRmgLog = New oRemagLog
        With oRmgLog
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oSefip = New oSefip
        With oSefip
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        'Pega o tipo de Rateio escolhido
        Call CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 8, sMetodoRateio)

        ' Val of the trimmed option chooses the method. 1 adds " - Lotação" to the caption. 2 adds
        ' " - GPS" and hides tab 7. Any other value, including an empty option read as 0, leaves
        ' the caption and all tabs unchanged.
        iMetodoRateio = Val(VB.Trim(sMetodoRateio))


        If iMetodoRateio = 1 Then
            lblTipoRateio.Caption = lblTipoRateio.Caption & " - Lotação"
        ElseIf iMetodoRateio = 2 Then
            lblTipoRateio.Caption = lblTipoRateio.Caption & " - GPS"
            SSTab1.TabVisible(7) = False
        End If

        ' chkGlobal can be used only when the security manager reports restriction 0.
        If CR77Lib.oSegMgr.CR_Restricao = 0 Then
            chkGlobal.Enabled = True
        Else
            chkGlobal.Enabled = False
        End If

        ' Kept on the form because the fPesq functions below build their WHERE clauses from
        ' Me.sCodEmp.
        sCodEmp = HSIS.CodEmpresa


        Call sListaFilial()
        Call sListaLotacao()

        lbCodRec.Caption = ""

        grCot.Cols = 8
        ' The row count comes from the control height at 230 units per row. For example, a height
        ' of 2300 gives 10 rows.
        grCot.Rows = grCot.Height / 230

        grCot.FixedAlignment(0) = 2
        grCot.FixedAlignment(1) = 2
        grCot.FixedAlignment(2) = 2
        grCot.FixedAlignment(3) = 2
        grCot.FixedAlignment(4) = 2
        grCot.FixedAlignment(5) = 2
        grCot.FixedAlignment(6) = 2
        grCot.FixedAlignment(7) = 2


        ' The eight widths add up to 9735 units.
        grCot.ColWidth(0) = 750
        grCot.ColWidth(1) = 3100
        grCot.ColWidth(2) = 625
        grCot.ColWidth(3) = 875
        grCot.ColWidth(4) = 1000
        grCot.ColWidth(5) = 1245
        grCot.ColWidth(6) = 1245
        grCot.ColWidth(7) = 895

        Call sMontaCabec()

        Call sCarregaCdRec(lstCdRec)

        ' A -1 result shows message 260 and disables only cmdGeraSefip. The rest of the form stays
        ' usable.
        If fCarregaGrpFilSefip(cbGrpFil) = -1 Then
            Call CR77Lib.oErr.CR_Msg(260, vbCritical, "Crítica")
            cmdGeraSefip.Enabled = False
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored so every teardown step runs, in particular the final decrement of
        ' I_ProcGeracaoAtivo.
        On Error Resume Next

        MDIPrevSocial.mnuOperOpc(4).Enabled = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ChDrive(HSIS.Drive)

        dsetext = Nothing
        dsetmteI = Nothing
        dsetmteG = Nothing
        dsetrml = Nothing
        dsetrmo = Nothing
        dsetpff = Nothing

        Report1 = Nothing
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        CR77Lib.I_ProcGeracaoAtivo -= 1
    End Sub

    ''' <summary>
    ''' Looks up one branch of the current company and fills the registration and address fields.
    ''' pTpFl 1 marks the responsible branch: its number goes to inscr_empr_resp and a missing
    ''' branch shows message 378. Any other pTpFl writes inscr_empr, and a missing branch gets a
    ''' message naming the company and branch. Returns 0 when found and -1 when not found or on
    ''' error.
    ''' </summary>
    Private Function fPesqFil(ByVal pTpFl As Short, ByVal pNroFilial As Short) As Short
        Dim sSql As String = ""
        Dim I_Erro As Short
        ' The local copy shadows the form field so the error text at L1 can include the company
        ' code.
        Dim sCodEmp As String = ""

        On Error GoTo L1

        ' Clearing first means a branch that is not found leaves these fields empty instead of
        ' holding the previous branch's values.
        NomeFilial = ""
        tipoFilial = ""
        rua = ""
        numero = ""
        complem = ""
        bairro = ""
        cidade = ""
        estado = ""
        cep = ""

        sCodEmp = Me.sCodEmp

        ' Single quotes in the company code are doubled to keep the SQL literal intact. The branch
        ' number goes through CShort.
        sSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND filNroFilial = " & CShort(pNroFilial)

        Dim oRs As ADODB.Recordset

        oRs = HSIS.BDConexao.Execute(sSql)

        If oRs.EOF Then
            If pTpFl = 1 Then
                I_Erro = CR77Lib.oErr.CR_Msg(378, vbCritical, "Crítica")
                fPesqFil = -1
            Else
                Call VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & sCodEmp & "-" & CStr(pNroFilial), vbCritical, "Crítica")
                fPesqFil = -1
            End If
            GoTo L0
        Else
            If oRs.EOF = False Then
                ' With opTpProc(0) selected, the column comes from the company-level tipo_inscr:
                ' "1" uses filCGCCompleto, anything else uses filCEINumero. tipoFilial stays blank
                ' on this path.
                If opTpProc(0).Value = True Then

                    If tipo_inscr = "1" Then
                        If pTpFl = 1 Then
                            inscr_empr_resp = oRs.Fields("filCGCCompleto").Value
                        Else
                            inscr_empr = oRs.Fields("filCGCCompleto").Value
                        End If
                    Else
                        If pTpFl = 1 Then
                            inscr_empr_resp = oRs.Fields("filCEINumero").Value
                        Else
                            inscr_empr = oRs.Fields("filCEINumero").Value
                        End If
                    End If

                Else

                    ' Otherwise the choice is made per branch. A non-null, non-blank
                    ' filCGCCompleto is used and sets tipoFilial to "1". A null or blank one, such
                    ' as "  " trimmed to "", falls back to filCEINumero and sets "2".
                    If Not IsDBNull(oRs.Fields("filCGCCompleto").Value) Then

                        If Trim(oRs.Fields("filCGCCompleto").Value) <> "" Then

                            If pTpFl = 1 Then
                                inscr_empr_resp = oRs.Fields("filCGCCompleto").Value
                            Else
                                inscr_empr = oRs.Fields("filCGCCompleto").Value
                            End If
                            tipoFilial = "1"
                        Else

                            If pTpFl = 1 Then
                                inscr_empr_resp = oRs.Fields("filCEINumero").Value
                            Else
                                inscr_empr = oRs.Fields("filCEINumero").Value
                            End If
                            tipoFilial = "2"
                        End If
                    Else
                        If pTpFl = 1 Then
                            inscr_empr_resp = oRs.Fields("filCEINumero").Value
                        Else
                            inscr_empr = oRs.Fields("filCEINumero").Value
                        End If
                        tipoFilial = "2"
                    End If
                End If

                NomeFilial = VB.Trim(oRs.Fields("filNomeFilial").Value)

                ' The street line is the TPLOGRAD description for the branch's street-type code,
                ' then a space, then filEndRua. Prefixing "" turns a null code into a string.
                rua = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & oRs.Fields("filCodTipoLogradouro").Value, 0)
                rua &= " " & oRs.Fields("filEndRua").Value
                numero = VB.Trim(oRs.Fields("filEndNumero").Value)
                complem = VB.Trim(oRs.Fields("filEndComplem").Value)
                bairro = VB.Trim(oRs.Fields("filEndBairro").Value)
                cidade = VB.Trim(oRs.Fields("filEndCidade").Value)
                estado = VB.Trim(oRs.Fields("filEndEstado").Value)
                cep = VB.Trim(oRs.Fields("filEndCEP").Value)
            End If
            fPesqFil = 0
        End If

L0:
        ' The success, not-found and error paths all end here to release the recordset.
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing
        sSql = ""

        Exit Function

L1:
        ' A CR_TrataErros result of 4 retries the failing statement and 5 skips it. Any other
        ' result returns -1 through L0.
        I_Erro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & sCodEmp & "-" & pNroFilial)
        Select Case I_Erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqFil = -1

        Resume L0
    End Function

    ''' <summary>
    ''' Fills vtFilial with the numbers of branches whose parameter 6 equals pGrpFil, in ascending
    ''' order. A count query sizes the array first, then a second query lists the branches. Returns
    ''' 0, or -1 on error.
    ''' </summary>
    Private Function fPesqFilGrp(ByVal pGrpFil As String) As Short
        Dim sSql As String = ""
        Dim I_Erro As Short

        On Error GoTo L1

        sSql = "SELECT count(parFilNroFilial) AS NrFil FROM PARAMETRO_FILIAL WHERE"
        sSql = sSql & " parFilCodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parFilNroSequencial = 6"
        sSql = sSql & " AND parFilConteudoParam ='" & VB.Replace(pGrpFil, "'", "''") & "'"

        Dim oRs As ADODB.Recordset

        Dim iNrFil As Short = 0

        oRs = HSIS.BDConexao.Execute(sSql)

        If oRs.EOF = False Then
            iNrFil = oRs.Fields("NrFil").Value
        End If

        ' ReDim(iNrFil) creates slots 0 to iNrFil, and filling starts at 1. For example, three
        ' branches land in vtFilial(1) to vtFilial(3) and slot 0 is left unused. With no match,
        ' only slot 0 exists.
        ReDim vtFilial(iNrFil)

        sSql = "SELECT parFilNroFilial FROM PARAMETRO_FILIAL WHERE"
        sSql = sSql & " parFilCodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parFilNroSequencial = 6"
        sSql = sSql & " AND parFilConteudoParam ='" & VB.Replace(pGrpFil, "'", "''") & "'"
        sSql = sSql & " ORDER BY parFilNroFilial"

        oRs.Close()
        oRs = HSIS.BDConexao.Execute(sSql)

        Dim iCont As Short = 0
        While oRs.EOF = False
            iCont = iCont + 1
            vtFilial(iCont) = oRs.Fields("parFilNroFilial").Value
            oRs.MoveNext()
        End While

        fPesqFilGrp = 0
L0:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing
        sSql = ""

        Exit Function

L1:
        I_Erro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "PesqGrupoFiliais")
        Select Case I_Erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqFilGrp = -1

        Resume L0
    End Function

    ''' <summary>
    ''' Reads company parameters 2 to 13 (the bounds 1 and 14 are excluded). It keeps sequences 3,
    ''' 4, 5, 6, 10, 11, 12 and 13, and rows 2, 7, 8 and 9 are passed over.
    ''' </summary>
    Private Function fPesqPrRmgEmp() As Short
        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim I_Erro As Short

        On Error GoTo L1

        ' Cleared so a parameter row that does not exist shows up as blank in the check below.
        tipo_inscr = ""
        filial_resp = ""
        contato = ""
        telefone = ""
        endEMail = ""
        simples = ""
        TpInscrFornecFolha = ""
        InscrFornecFolha = ""

        sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parEmpNroSequencial > 1 AND parEmpNroSequencial < 14"

        oRs = HSIS.BDConexao.Execute(sSql)

        While oRs.EOF = False
            Select Case oRs.Fields("parEmpNroSequencial").Value
                Case 3
                    tipo_inscr = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 4
                    filial_resp = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 5
                    contato = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 6
                    telefone = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 10
                    endEMail = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 11
                    simples = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 12
                    TpInscrFornecFolha = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
                Case 13
                    InscrFornecFolha = VB.Trim(oRs.Fields("parEmpConteudoParam").Value)
            End Select
            oRs.MoveNext()
        End While

        ' Every kept parameter except endEMail is required. If any is blank, message 262 is shown
        ' and -1 is returned. An empty e-mail is accepted.
        If tipo_inscr = "" Or filial_resp = "" Or contato = "" Or telefone = "" Or simples = "" Or TpInscrFornecFolha = "" Or InscrFornecFolha = "" Then
            I_Erro = CR77Lib.oErr.CR_Msg(262, vbCritical, "SEFIP")

            fPesqPrRmgEmp = -1

            If oRs Is Nothing = False Then
                oRs.Close()
            End If
            oRs = Nothing
            sSql = ""
            Exit Function
        End If

        fPesqPrRmgEmp = 0
L0:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing
        sSql = ""

        Exit Function

L1:
        I_Erro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaParEmp " & sCodEmp)
        Select Case I_Erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqPrRmgEmp = -1

        Resume L0
    End Function

    ''' <summary>
    ''' pNroFilial is untyped and is concatenated into the SQL as is. Parameters 1 to 8 are read,
    ''' and sequences 1, 2, 3, 7 and 8 are kept.
    ''' </summary>
    Private Function fPesqPrRmgFil(ByVal pNroFilial) As Short
        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim I_Erro As Short
        Dim sCodEmp As String = ""

        On Error GoTo L1

        cod_empcef = ""
        cod_central = ""
        cod_ativ = ""
        alt_ender = ""
        alt_CNAE = ""

        sCodEmp = Me.sCodEmp

        sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & VB.Replace(sCodEmp, "'", "''") & "'"
        sSql = sSql & " AND parFilNroFilial = " & pNroFilial
        sSql = sSql & " AND parFilNroSequencial > 0 AND parFilNroSequencial < 9"

        oRs = HSIS.BDConexao.Execute(sSql)

        While oRs.EOF = False
            Select Case oRs.Fields("ParFilNroSequencial").Value
                Case 1
                    cod_empcef = VB.Trim(oRs.Fields("parFilConteudoParam").Value)
                Case 2
                    cod_central = VB.Trim(oRs.Fields("parFilConteudoParam").Value)
                Case 3
                    cod_ativ = VB.Trim(oRs.Fields("parFilConteudoParam").Value)
                Case 7
                    alt_ender = VB.Trim(oRs.Fields("parFilConteudoParam").Value)
                Case 8
                    alt_CNAE = VB.Trim(oRs.Fields("parFilConteudoParam").Value)
            End Select
            oRs.MoveNext()
        End While

        ' All five kept branch parameters are required. If any is blank, message 261 is shown and
        ' -1 is returned.
        If cod_empcef = "" Or cod_central = "" Or cod_ativ = "" Or alt_ender = "" Or alt_CNAE = "" Then
            I_Erro = CR77Lib.oErr.CR_Msg(261, vbCritical, "SEFIP")
            fPesqPrRmgFil = -1

            If oRs Is Nothing = False Then
                oRs.Close()
            End If
            oRs = Nothing
            sSql = ""

            Exit Function
        End If

        fPesqPrRmgFil = 0
L0:
        If oRs Is Nothing = False Then
            oRs.Close()
        End If
        oRs = Nothing
        sSql = ""

        Exit Function

L1:
        I_Erro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaParFilial  " & sCodEmp & "-" & pNroFilial)
        Select Case I_Erro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqPrRmgFil = -1

        Resume L0
    End Function

    ''' <summary>
    ''' Toggles an "X" in columns 2 to 4 of a row whose first column is not blank. Col is moved to 0
    ''' to read that cell, then restored to the clicked column.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim linha As Short
        Dim Coluna As Short

        linha = grCot.Row
        Coluna = grCot.Col

        grCot.Col = 0

        If VB.Trim(grCot.Text) = "" Then
            Exit Sub
        End If

        grCot.Col = Coluna

        ' Columns 0, 1 and 5 to 7 are not editable. A filled cell in columns 2 to 4 is cleared at
        ' once, so unmarking never reaches the check below and the later test only sees blank
        ' cells.
        If Coluna < 2 Or Coluna > 4 Then
            Exit Sub
        Else
            If VB.Trim(grCot.Text) <> "" Then
                grCot.Text = ""
                Exit Sub
            End If
        End If

        '29/05/2017 - JOB REINF: não podem ser marcado as contribruições  13 Salário se o valor for funcionarios
        If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Or chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If Coluna >= 3 And Coluna <= 4 Then
                Call CR77Lib.oErr.CR_Msg(549, vbCritical, "Crítica")
                Exit Sub
            End If
        End If

        If VB.Trim(grCot.Text) <> "" Then
            grCot.Text = ""
            Exit Sub
        Else
            ' The mark is drawn in bold using QBColor(12).
            grCot.CellFontBold = True
            grCot.CellForeColor = VB6Support.FromOleColor6(QBColor(12))
            grCot.Text = "X"
        End If

    End Sub

    ''' <summary>
    ''' Index 1 enables the late-payment frame and moves focus to its date. Any other index clears
    ''' the date's mask and text and disables the frame.
    ''' </summary>
    Private Sub opIndRecFgts_Click(ByRef Index As Short)

        Select Case Index
            Case 1
                frFgtsAtraso.Enabled = True
                txeDtRecFgts.SetFocus()
            Case Else
                txeDtRecFgts.Mask = ""
                txeDtRecFgts.Text = ""
                frFgtsAtraso.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Same pattern for the GRPS late-payment frame and date.
    ''' </summary>
    Private Sub opIndRecGrps_Click(ByRef Index As Short)

        Select Case Index
            Case 1
                frGrpsAtraso.Enabled = True
                txeDtRecGrps.SetFocus()
            Case Else
                txeDtRecGrps.Mask = ""
                txeDtRecGrps.Text = ""
                frGrpsAtraso.Enabled = False
        End Select

    End Sub

    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        ' Picklist results are applied only when Status is True. Index 0 also fills lbCodRec from
        ' Retorno2. The pointer is reset either way.
        If Status = True Then
            Select Case Indice

                Case 0 'CODIGOS DE RECOLHIMENTO

                    txCodRec.Text = PL1.Retorno1
                    lbCodRec.Caption = PL1.Retorno2

                Case 1 'CATEGORIAS DO TRABALHADOR

                    txCategTra.Text = PL1.Retorno1

                Case 2 'OCORRENCIAS

                    txOcorrencia.Text = PL1.Retorno1

            End Select
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        ' Picklist errors are passed to the shared handler and its return value is not used.
        ' Resetting the pointer keeps the form from staying busy after a failure.
        Call CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, vbCritical, "Picklist")
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub


End Class
