' Lists social-security benefit records in a tree grouped by person and handles the form's
' toolbar, picklist and field events to add, show, delete and cancel those records.
' o_CarregaMatriculas checks the date filter, sets the filters on oCadBnfPrev, runs MontaSet and
' then walks the rows with LeProximo. It adds one person node for each new CodPessoa and one child
' benefit node for each row. A node click decodes the benefit tag into iNroSeql and lCodPessoa and
' then clicks the Edit button. Two shared flags control the field handlers: while lfLoading is
' True, changes are ignored, and otherwise lfModoEdicao moves to 2 unless an inclusion (1) is in
' progress.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Partial Friend Class f77CadBenefPrevid
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Business object shared by the listing, the next-sequence lookup and the delete; Form_Load
    ''' gives it its connection, and every later call needs that connection.
    ''' </summary>
    Private oCadBnfPrev As New o77CadBenefPrevid
    ''' <summary>
    ''' Key of the current person node ("P" followed by the person code); it survives loop
    ''' iterations so that each benefit row attaches to its person's node.
    ''' </summary>
    Dim K As String = ""
    ''' <summary>
    ''' Holds the first ten characters of the current person's name during the tree load; it is
    ''' cleared at the start of each load.
    ''' </summary>
    Dim L As String = ""
    ''' <summary>
    ''' The four mask and format strings are filled by CR_fGetMascEdicao in Form_Load; the masks are
    ''' then applied to the CNPJ and CPF inputs.
    ''' </summary>
    Private CPFFormat As String = ""
    Private CPFMask As String = ""
    Private CGCFormat As String = ""
    Private CGCMask As String = ""

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub o_CarregaMatriculas()
        ' Rebuilds the whole tree from the database using the date range, branch, ordering and
        ' classification options on screen.
        Dim sProx01 As String = ""
        Dim sProx02 As String = ""
        Dim lCodPessoaAnterior As Integer

        On Error GoTo TrataErro

        ' Both dates must be valid or both empty; Not binds only to the first IsDate6, so an empty
        ' start with a valid end lands here and focus goes to the start field.
        If Not IsDate6(Me.txeDataSelInicio.Text) And IsDate6(Me.txeDataSelFinal.Text) Then
            X = oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataSelInicio.SetFocus()
            Exit Sub
        End If

        If IsDate6(Me.txeDataSelInicio.Text) And Not IsDate6(Me.txeDataSelFinal.Text) Then
            X = oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataSelFinal.SetFocus()
            Exit Sub
        End If

        ' Both dates are known valid at this point, so a negative day difference means the end
        ' date is before the start date.
        If IsDate6(Me.txeDataSelInicio.Text) Then
            If DateDiff6("d", Me.txeDataSelInicio.Text, Me.txeDataSelFinal.Text) < 0 Then
                X = oErr.CR_Msg(238, 16, "Crítica")
                Me.txeDataSelInicio.SetFocus()
                Exit Sub
            End If
        End If

        Me.MousePointer = MousePointerConstants.vbHourglass
        ' Clears the detail fields so nothing from the previous selection stays on screen.
        Call sLimpaTela()

        ' The tree is cleared and rebuilt; the root key "R" is the parent for every person node
        ' added below.
        With LWMatr
            Call .Nodes.Clear()
            .Style = VBLibrary.MSComctlLib.TreeStyleConstants.tvwTreelinesPlusMinusPictureText
            .Indentation = 2
            .LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
            .ImageList = CR77LibView.FMDI.ImageList1
            'Cria o nó Raiz
            LWMatrItem = .Nodes.Add(Nothing, 2, "R", "Beneficiários", 0, 0)
            LWMatrItem.Image = 10
            LWMatrItem.Expanded = True
        End With

        With oCadBnfPrev
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iNroFilial
            ' The first order option sends 1, and any other state sends 2.
            If Me.opOrdem.Item(0).Value Then
                .OrdemSet = 1
            Else
                .OrdemSet = 2
            End If
            ' A field whose value reads empty is sent as an empty string rather than as the masked
            ' text.
            .DataSelInicio = If(CR77Lib.oModObj.GetTextBoxValue(Me.txeDataSelInicio) = "", "", Me.txeDataSelInicio.FormattedText)
            .DataSelFinal = If(CR77Lib.oModObj.GetTextBoxValue(Me.txeDataSelFinal) = "", "", Me.txeDataSelFinal.Text)
            ' Sends 1 or 2 for the first two option buttons and 3 when neither is set.
            If Me.opDtEnq(0).Value Then
                .TipoEnquadramento = 1
            ElseIf Me.opDtEnq(1).Value Then
                .TipoEnquadramento = 2
            Else
                .TipoEnquadramento = 3
            End If
            .TotalSet = True
            .MontaSet()
            ' A true Retorno after MontaSet ends the load, leaving only the root node in the tree.
            If .Retorno Then
                Me.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
        End With

        L = ""
        ' Starting from 0 makes the first row create a person node. Grouping relies on each
        ' person's rows arriving one after another.
        lCodPessoaAnterior = 0
        Do
            ' Se for uma nova pessoa coloca dados da mesma
            If oCadBnfPrev.CodPessoa <> lCodPessoaAnterior Then
                ' For example, CodPessoa 57 gives the key "P57".
                K = "P" & oCadBnfPrev.CodPessoa
                'inclui no TreeView a matrícula
                LWMatrItem = LWMatr.Nodes.Add("R", 4, K, oCadBnfPrev.NroMatrExterno & " - " & oCadBnfPrev.NomeExtenso, 0, 0)
                LWMatrItem.Tag = CStr(oCadBnfPrev.CodPessoa)
                LWMatrItem.Image = 11
                LWMatrItem.Expanded = True
                L = VB.Left(oCadBnfPrev.NomeExtenso, 10)
                lCodPessoaAnterior = oCadBnfPrev.CodPessoa
            End If
            sProx01 = K
            ' The child key joins the person key and the sequence, e.g. "P57@3" for benefit 3 of
            ' person 57, which keeps keys unique per person and sequence.
            sProx02 = sProx01 & "@" & CStr(oCadBnfPrev.NroSeqlBenef)

            'inclui um nó a partir do código da pessoa, incluindo o nome e o tipo de benefício
            LWMatrItem = LWMatr.Nodes.Add(sProx01, 4, sProx02, CStr(oCadBnfPrev.NroSeqlBenef) & "   " & oCadBnfPrev.TipoBenef & "-" & CR77Lib.oModObj.CR_fGetDescrCarac("TPBNPRPP", VBLibrary.VB6SpecialMethods.ByVal6(oCadBnfPrev.TipoBenef)), 0, 0)
            ' The tag format "%seq$person", e.g. "%3$57", is what LWMatr_NodeClick parses. Person
            ' nodes carry a plain code without "%", so clicks on them are ignored.
            LWMatrItem.Tag = "%" & CStr(oCadBnfPrev.NroSeqlBenef) & "$" & CStr(oCadBnfPrev.CodPessoa)
            LWMatrItem.Image = 12
            LWMatrItem.Expanded = True
            ' Advances to the next row; Retorno turns true once the rows are exhausted, which ends
            ' the loop.
            oCadBnfPrev.LeProximo()
            If oCadBnfPrev.Retorno Then
                Exit Do
            End If
        Loop

        ' Form_Load calls this with lfLoading set, so focus is moved to the tree only on later
        ' searches.
        If Not lfLoading Then
            Me.LWMatr.SetFocus()
        End If

        ' After a reload no record is being edited, so the save and cancel buttons are switched
        ' off.
        Call Me.sSetBotoesEdit(False)

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' A handler result of 5 resumes at the statement after the failing one; any other result
        ' abandons the load with the normal cursor.
        X = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Lista Beneficiários")
        If X = 5 Then
            Resume Next
        End If
        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' "TODAS" maps to branch 0; otherwise the branch number comes from ItemData. The value is only
    ''' used on the next search.
    ''' </summary>
    Private Sub cbFilial_Click() Handles cbFilial.Click
        If Me.cbFilial.Text = "TODAS" Then
            iNroFilial = 0
        Else
            iNroFilial = Me.cbFilial.ItemData(Me.cbFilial.ListIndex)
        End If
    End Sub

    ''' <summary>
    ''' All the field change handlers follow this pattern: ignored while loading, an inclusion keeps
    ''' mode 1, any other mode becomes 2 (alteration), and the edit buttons are enabled.
    ''' </summary>
    Private Sub cbTpPlanRP_Click() Handles cbTpPlanRP.Click
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub chkIndDecJud_Click() Handles chkIndDecJud.Click
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub chkIndHomologTC_Click() Handles chkIndHomologTC.Click
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub chkIndSuspensao_Click() Handles chkIndSuspensao.Click
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub chkPenMorteAposentado_Click() Handles chkPenMorteAposentado.Click
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' The search button simply reloads the tree with the current filters.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles cmdBusca.Click
        Call o_CarregaMatriculas()
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub cmdPlst_Click(ByRef Index As Short)
        ' Index 0 opens the benefit-type list and 1 opens the cessation-motive list. PL1.Indice
        ' carries that index back to PL1_Change, which resets the hourglass cursor.
        Me.MousePointer = MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Indice = Index
        Select Case Index
            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.pkProp
                PL1.Titulo = "Tipos de Benefícios"
                PL1.Sql = "TPBNPRPP"
            Case 1
                PL1.Tipo = CRPLst80.crEnumTipoPickList.pkProp
                PL1.Titulo = "Motivos de Cessação de Benefícios"
                PL1.Sql = "TPCEBNPR"
        End Select
        Call PL1.Ativa()
    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Call oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' DoEvents lets the selection control settle before its person code is read.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Call DoEvents6()
        If Status Then
            lCodPessoa = Me.CRMATR1.CR_oCodPessoa
            ' Only a new record takes its sequence number and eSocial registration from the chosen
            ' person; an existing record keeps its own.
            If lfModoEdicao = 1 Then
                oCadBnfPrev.CodPessoa = Me.lCodPessoa
                ' ProximoRegistro depends on the CodPessoa assigned on the line before.
                txNroSeq.Text = CStr(oCadBnfPrev.ProximoRegistro())
                txMatrESocial.Text = CR77Lib.oModObj.CR_f77GetMatrESocial(lCodPessoa)
            End If
        Else
            ' A cancelled or failed selection leaves no person chosen.
            lCodPessoa = 0
        End If
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Receives the external registration number used in the delete audit text.
        Dim lNroMatr As Integer
        On Error GoTo trata_erro
        ' Dispatches on the toolbar button key; an error in any branch is shown and the cursor
        ' reset through ClearLeave.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                ' Without the include privilege the click does nothing.
                If CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.prIncluir, CRSegMgr80.crSubTipoPrivilegioConst.pr_SemSubTipo) = False Then Exit Sub

                ' lfLoading is raised while the fields are cleared so that their change handlers
                ' do not flag an alteration; it is lowered only after mode 1 is set.
                lfLoading = True
                Me.frBenef.Enabled = True
                Me.CRMATR1.CR_Reset()
                Me.CRMATR1.CR_iBloqueado = False

                Me.lCodPessoa = 0

                Me.txNroSeq.Text = ""
                Me.txMatrESocial.Text = ""
                Me.txeCNPJOrigem.Text = ""
                Me.txNroBenef.Text = ""
                Me.txTipoBenef.Text = ""
                Me.lblNomeBenef.Caption = ""
                Me.txeDataInicio.Text = ""
                Me.txVlrBenef.Text = ""
                ' Index 0 is the "0-Sem segregação da massa" entry added in Form_Load.
                Me.cbTpPlanRP.ListIndex = 0
                Me.txDescrSitOrigem.Text = ""
                chkIndDecJud.Value = 0
                chkIndHomologTC.Value = 0
                txeDtHomologTC.Text = ""
                txNroAtoLegal.Text = ""
                opTpPenMorte(0).Value = False
                opTpPenMorte(1).Value = False
                txePenMorteCpfInst.Text = ""
                txePenMorteDtObito.Text = ""
                chkPenMorteAposentado.Value = 0
                chkIndSuspensao.Value = 0
                opMtvSuspensao(0).Value = False
                opMtvSuspensao(1).Value = False
                txDescrSuspensao.Text = ""
                txeDataAlteracao.Text = ""
                txeDataFim.Text = ""
                txMotivoFim.Text = ""
                lblMotivoCessacao.Caption = ""

                Me.frBenef.Enabled = True
                SSTab1.Tab = 0

                ' Mode 1 marks an inclusion, which the change handlers keep instead of switching
                ' to 2.
                lfModoEdicao = 1
                Call Me.sSetBotoesEdit(True)
                lfLoading = False

            Case "EDITA"
                If CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.prAlterar, CRSegMgr80.crSubTipoPrivilegioConst.pr_SemSubTipo) = False Then Exit Sub

                ' Shows the record chosen by the last node click, using iNroSeql and lCodPessoa.
                Call sMostraTela()

            Case "SALVA"
                Call sSalva()

            Case "EXCLUI"
                If CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.prApagar, CRSegMgr80.crSubTipoPrivilegioConst.pr_SemSubTipo) = False Then Exit Sub

                ' Cancel is disabled before the confirmation, and it stays disabled if the user
                ' declines.
                Call Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbCancela, CRToolBar80.crEnumTBBotaoStatus.tbEstadoDesabilitado)
                If oErr.CR_Msg(12, 292, "Confirmação") <> vbYes Then Exit Sub

                Me.MousePointer = MousePointerConstants.vbHourglass

                With oCadBnfPrev
                    .CodPessoa = Me.lCodPessoa
                    ' Val turns an empty sequence field into 0.
                    .NroSeqlBenef = Val(txNroSeq.Text)
                    Call .Exclui()
                    ' Retorno 0 means the delete succeeded. The audit text reads txNroSeq and
                    ' txTipoBenef before the reload and sLimpaTela clear them, so this order must
                    ' be kept.
                    If .Retorno = 0 Then
                        lNroMatr = CR77Lib.oModObj.CR_fGetMatrExterna(lCodPessoa)
                        Call CR77Lib.oAudit.CR_Registra("Cad.Benefícios Previdenciários/Individual/Exclui/Matr:" & lNroMatr & " Nro.Seql.Benef./TipoBenef.: " & Me.txNroSeq.Text & "/" & txTipoBenef.Text)
                        Call o_CarregaMatriculas()
                        Call sLimpaTela()
                    End If
                End With

                ' The S-2400 event control call runs whether or not the delete succeeded.
                Call CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-2400")

                Me.MousePointer = MousePointerConstants.vbDefault

            Case "CANCELA"
                ' Cancelling an alteration reloads the stored record, while cancelling an
                ' inclusion just clears the fields. The mode returns to 0 in both cases.
                If lfModoEdicao <> 1 Then
                    Call sMostraTela()
                Else
                    Call sLimpaTela()
                End If
                Call Me.sSetBotoesEdit(False)
                lfModoEdicao = 0

            Case "IMPRIME"
                If CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.prImprimir, CRSegMgr80.crSubTipoPrivilegioConst.pr_SemSubTipo) = False Then Exit Sub

                Me.MousePointer = MousePointerConstants.vbHourglass
                Call DoEvents6()

                Call Me.Refresh()
                Me.MousePointer = MousePointerConstants.vbDefault
        End Select

' Shared exit that every path and the error handler pass through to restore the cursor.
ClearLeave:
        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

trata_erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        ' Resume clears the error state before leaving through ClearLeave.
        Resume ClearLeave

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call setaHelpContextID(Me)
        Me.Icon = CType(CR77LibView.FMDI, VBLibrary.VB6Form).Icon
        Me.Top = 45
        Me.Left = 45
        Call Me.CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        Call Me.CRTBAR1.CR_SetBarra("1222200")

        ' lfLoading stays True through setup so that filling controls is not taken as user edits;
        ' it is cleared only after the first search.
        lfLoading = True
        With oCadBnfPrev
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        lblNomeBenef.Caption = ""
        lblMotivoCessacao.Caption = ""
        ' The third tab is hidden for this form.
        SSTab1.TabVisible(2) = False

        ' The branch combo goes through an Object variable for the call and is assigned back
        ' afterwards.
        Dim oFLial As Object = cbFilial
        Call CR77Lib.oModObj.CR_sCarregaFiliais(oFLial, 3)
        cbFilial = oFLial

        'Formata as máscaras de entrada/saída de CNPJ
        If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat) > 0 Then
            Call oErr.CR_Msg(30, 64, "Crítica")
            Call CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        Me.txeCNPJOrigem.Mask = CGCMask

        'Formata as máscaras de entrada/saída de CPF
        If CR77Lib.oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
            Call oErr.CR_Msg(32, 64, "Crítica")
            Call CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If
        Me.txePenMorteCpfInst.Mask = CPFMask

        ' Each plan-type entry's ItemData equals its leading digit, 0 to 3.
        Me.cbTpPlanRP.Clear()

        cbTpPlanRP.AddItem("0-Sem segregação da massa")
        cbTpPlanRP.ItemData(Me.cbTpPlanRP.NewIndex) = 0

        cbTpPlanRP.AddItem("1-Fundo em capitalização")
        cbTpPlanRP.ItemData(Me.cbTpPlanRP.NewIndex) = 1

        cbTpPlanRP.AddItem("2-Fundo em repartição")
        cbTpPlanRP.ItemData(Me.cbTpPlanRP.NewIndex) = 2

        cbTpPlanRP.AddItem("3-Mantido pelo Tesouro")
        cbTpPlanRP.ItemData(Me.cbTpPlanRP.NewIndex) = 3

        cbTpPlanRP.ListIndex = 0

        ' Sets up person selection for active individual employees; if the selection control
        ' cannot start, the form closes.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.tcServidores
            .Pessoa = CRSelMat80.crEnumTipoPessoa.tpFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.SAtiva
            .PermiteSelecao = True
            If CR_fStartMATRIC(Me.CRMATR1) Then
                With Me
                    ' The detail frame stays disabled until INCLUI enables it.
                    .frBenef.Enabled = False
                    .Show()
                    Call DoEvents6()
                    ' The first search runs while lfLoading is still True, so field events are
                    ' ignored and focus is not moved.
                    Call Me.CmdBusca_Click()
                    lfLoading = False
                    Call DoEvents6()
                End With
            Else
                Call Me.Close()
            End If
        End With

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next ' Ignorar erros de fechamento do formulário.

        ' On unload the code only switches the cursor to hourglass and back.
        Me.MousePointer = MousePointerConstants.vbHourglass
        Me.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Private Sub LWMatr_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles LWMatr.NodeClick
        Dim nAux01, nAux02 As Short

        On Error Resume Next ' Ignorar erros de picklist inativa

        ' Every click first clears the details and the edit mode, even on the root or a person
        ' node.
        Call sLimpaTela()
        Call sSetBotoesEdit(False)
        lfModoEdicao = 0

        ' Only benefit nodes, whose tag starts with "%", go on to load a record.
        If VB.Left(Node.Tag, 1) <> "%" Then
            Exit Sub
        End If

        If VB.Left(Node.Tag, 1) = "%" Then
            nAux01 = 1
            ' For the tag "%3$57": "$" is at position 3, Mid(tag, 2, 1) = "3" gives iNroSeql 3,
            ' and Mid(tag, 4) = "57" gives lCodPessoa 57.
            nAux02 = InStr(2, Node.Tag, "$")
            iNroSeql = CShort(Val(Mid(Node.Tag, nAux01 + 1, nAux02 - 1 - nAux01)))
            nAux01 = nAux02
            lCodPessoa = CInt(Val(Mid(Node.Tag, nAux01 + 1)))
            Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbCancela, CRToolBar80.crEnumTBBotaoStatus.tbEstadoHabilitado)
            Me.CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.tbEdita, CRToolBar80.crEnumTBBotaoStatus.tbEstadoHabilitado)
            ' Clicking Edit in code sends the selection through the EDITA branch, so its privilege
            ' check and sMostraTela apply to every node click.
            If CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.tbEdita) Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbEdita)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option-button clicks flag an edit the same way the field change handlers do.
    ''' </summary>
    Private Sub opMtvSuspensao_Click(ByRef Index As Short)
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' A double click clears the option again, so neither suspension motive is selected.
    ''' </summary>
    Private Sub opMtvSuspensao_DblClick(ByRef Index As Short)
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call sSetBotoesEdit(True)
            opMtvSuspensao(Index).Value = False
        End If
    End Sub

    Private Sub opTpPenMorte_Click(ByRef Index As Short)
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' A double click clears the chosen death-pension type, so neither type is selected.
    ''' </summary>
    Private Sub opTpPenMorte_DblClick(ByRef Index As Short)
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
            opTpPenMorte(Index).Value = False
        End If
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        ' Indice 0 fills the benefit type and its name, and 1 fills the cessation motive and its
        ' description. If nothing was chosen, the matching pair is cleared.
        If Status Then
            Select Case Indice
                Case 0
                    Me.txTipoBenef.Text = PL1.Retorno1
                    Me.lblNomeBenef.Caption = PL1.Retorno2
                Case 1
                    Me.txMotivoFim.Text = PL1.Retorno1
                    Me.lblMotivoCessacao.Caption = PL1.Retorno2
            End Select
        Else
            Select Case Indice
                Case 0
                    Me.txTipoBenef.Text = ""
                    Me.lblNomeBenef.Caption = ""
                Case 1
                    Me.txMotivoFim.Text = ""
                    Me.lblMotivoCessacao.Caption = ""
            End Select
        End If
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' A picklist error is reported and the cursor that cmdPlst_Click set to hourglass is restored.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        Call oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub txDescrSitOrigem_Change() Handles txDescrSitOrigem.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txDescrSuspensao_Change() Handles txDescrSuspensao.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txeCNPJOrigem_Change() Handles txeCNPJOrigem.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txeDataAlteracao_Change() Handles txeDataAlteracao.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txeDataFim_Change() Handles txeDataFim.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txeDataInicio_Change() Handles txeDataInicio.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txeDtHomologTC_Change() Handles txeDtHomologTC.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txePenMorteCpfInst_Change() Handles txePenMorteCpfInst.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter checks the CPF check digits; an invalid CPF shows a message and keeps focus
    ''' in the field.
    ''' </summary>
    Private Sub txePenMorteCpfInst_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txePenMorteCpfInst.KeyDown
        If KeyCode = 13 Then
            If Not CR77Lib.oLib.CR_fCalcDgCPF(CR77Lib.oModObj.GetTextBoxValue(Me.txePenMorteCpfInst)) Then
                Call oErr.CR_Msg(275, 64, "Crítica")
                Me.txePenMorteCpfInst.SetFocus()
            End If
        End If
    End Sub

    Private Sub txMatrESocial_Change() Handles txMatrESocial.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txMotivoFim_Change() Handles txMotivoFim.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txNroAtoLegal_Change() Handles txNroAtoLegal.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txNroBenef_Change() Handles txNroBenef.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole sequence text on entry so typing replaces it.
    ''' </summary>
    Private Sub txNroSeq_GotFocus() Handles txNroSeq.GotFocus
        On Error Resume Next ' Ignorar o erro que ocorre quando o foco recai em um objeto não visível
        Me.txNroSeq.SelStart = 0
        Me.txNroSeq.SelLength = Len6(Me.txNroSeq.Text)
    End Sub

    Private Sub txNroSeq_KeyPress(ByRef KeyAscii As Short) Handles txNroSeq.KeyPress
        ' Converts each typed character to upper case.
        KeyAscii = Asc(UCase(Chr6(KeyAscii)))
    End Sub

    Private Sub txTipoBenef_Change() Handles txTipoBenef.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    Private Sub txVlrBenef_Change() Handles txVlrBenef.Change
        If Not lfLoading Then
            If lfModoEdicao <> 1 Then lfModoEdicao = 2
            Call Me.sSetBotoesEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole value on entry so typing replaces it.
    ''' </summary>
    Private Sub txVlrBenef_GotFocus() Handles txVlrBenef.GotFocus
        Me.txVlrBenef.SelStart = 0
        Me.txVlrBenef.SelLength = Len6(Me.txVlrBenef.Text)
    End Sub

    Private Sub txVlrBenef_KeyPress(ByRef KeyAscii As Short) Handles txVlrBenef.KeyPress
        ' A typed "." (46) becomes "," (44), the decimal separator. On Enter a numeric value is
        ' formatted, e.g. "1234,5" shows as "1.234,50" under a culture that uses comma decimals.
        If KeyAscii = 46 Then KeyAscii = 44
        If KeyAscii = 13 Then
            If IsNumeric6(Me.txVlrBenef.Text) Then
                Me.txVlrBenef.Text = Format6(Me.txVlrBenef.Text, "###,###,###,##0.00")
            End If
        End If
    End Sub

    Private Sub txVlrBenef_LostFocus() Handles txVlrBenef.LostFocus
        ' Leaving the field always reformats the text, even when it is not numeric.
        Me.txVlrBenef.Text = Format6(Me.txVlrBenef.Text, "###,###,###,##0.00")
    End Sub

    ''' <summary>
    ''' Auto-sizing is switched on only after the form is first shown.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        With Me
            .AutoSize = True
            .AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        End With
    End Sub

End Class
