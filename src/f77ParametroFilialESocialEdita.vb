' Edits or adds one eSocial branch parameter (number, denomination, content) in a form that the
' caller fills and reads back through L_LIB properties. Form_Load picks edit or include mode from
' L_LIB.P_ModoOperacao and preloads the fields. The number field's events fill the denomination
' and help panel through sDescrParam and sDescrPnl. The toolbar's SALVA runs the basic checks and
' then pCriticaParametros, which closes the form only when the content fits that number's rule.
' Form_Unload returns the values and a return code unless lfCancela is set or the number is blank.
Imports VBLibrary

Partial Class f77ParametroFilialESocialEdita

    ''' <summary>
    ''' Cancel flag read by Form_Unload. It is a Short, so assigning True stores -1, and any nonzero
    ''' value makes the unload report code 0 and skip the write-back.
    ''' </summary>
    Dim lfCancela As Short
    ''' <summary>
    ''' True only while Form_Load fills the fields in edit mode, so that loading txContParam does
    ''' not switch the toolbar to its edited state in txContParam_Change.
    ''' </summary>
    Dim lfLoading As Boolean
    Dim oParFil As New  o77ParametroFilialEsocial

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents builds the designer controls and the cmdPList array between the
        ' ObjectIsInitializing flags; the handlers below index cmdPList(0) and cmdPList(1), so the
        ' array must exist before Form_Load runs.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdPList_001, cmdPList_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Handles the two lookup buttons by index. Index 0 picks a parameter number from a modal list
    ''' form. Index 1 configures PL1 for a query over processes, and the chosen value comes back
    ''' later through PL1_Change.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        Dim sSql As String = ""

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Both branches need the session's database class and connection on PL1, so they are set
        ' before the branch is chosen. Case 1 sets them again.
        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao

        PL1.Indice = Index

        Select Case Index
            Case 0
                MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Show with 1 is modal, so the next line runs only after the list form closes; the
                ' chosen number is read from L_LIB.P_ListNrPrFilES, which that form is expected to
                ' have set.
                My.Forms.f77ParametroFilialESocialLista.Show(1, Nothing) 'Modal
                txNroParam.Text = CStr(L_LIB.P_ListNrPrFilES)
                ' Lets pending paint messages run after the modal form closes, so this form is
                ' redrawn before the descriptions are filled.
                VB6Methods.DoEvents6()
                Me.Refresh()
                ' Val returns 0 for a blank or non-numeric number, so sDescrParam and sDescrPnl
                ' fall to their Case Else branches and clear the denomination and the panel.
                sDescrParam(CShort(Val(txNroParam.Text)))
                sDescrPnl(CShort(Val(txNroParam.Text)))
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case 1  'Processos

                PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
                PL1.DBConexao = CR77LibLogin.HSIS.BDConexao

                PL1.Indice = Index
                ' The query is passed in parts: Sql holds the table and WHERE clause, and the two
                ' ORDER BY clauses are set separately. Both orders sort by process number.
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLConsultaSql
                PL1.Titulo = "Processos"
                PL1.Campo1 = "eprTpProcesso"
                PL1.Campo2 = "eprNrProcesso"
                PL1.TituloCol1 = "Tipo"
                PL1.TituloCol2 = "Nro Processo"

                ' Single quotes in the company code are doubled so that the value stays inside the
                ' SQL string literal. For example, a code of O'X becomes 'O''X'.
                sSql = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & "AND eprHabilitado <> 1 "
                PL1.Sql = sSql
                PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
                PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"

                ' Starts the lookup with the properties above. PL1.Indice is 1 here, which is the
                ' value PL1_Change tests before it copies the result into txContParam.
                PL1.Ativa()

                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Toolbar dispatcher. SAI and CANCELA close as a cancel. SALVA checks the fields in order and
    ''' stops at the first failure, with focus on the offending field, leaving the form open.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error in the branches jumps to TrataErro, which shows it through oErr and
        ' resumes at Sair so the mouse pointer is always reset.
        On Error GoTo TrataErro
        Select Case Button.Key
            Case "SAI"

                ' A plain exit is a cancel in both modes, so leaving through SAI writes nothing
                ' back: only SALVA, after pCriticaParametros, does.
                lfCancela = True

                ' Closing raises Form_Unload, which sees lfCancela set and returns code 0.
                Me.Close()
                Exit Sub

            Case "SALVA"

                ' Number and denomination must be non-blank before any content check. The
                ' denomination is usually filled by sDescrParam, but numbers with no case there,
                ' such as 760 or 790, leave it blank, so the user has to type one.
                If Trim$(txNroParam.Text) = "" Then
                    oErr.CR_Msg(13, vbInformation, "Crítica")  'Parâmetro de Filial inválido!
                    txNroParam.SetFocus()
                    Exit Sub
                End If


                If Trim$(txDenom.Text) = "" Then
                    oErr.CR_Msg(14, vbInformation, "Crítica")  'A denominação do parâmetro deve ser informada!
                    txDenom.SetFocus()
                    Exit Sub
                End If


                ' Parameter 1 gets an extra date check here before pCriticaParametros. In
                ' production (gTipoAmbAtualeSocial = 1) the year must also be at least 2018, which
                ' is stricter than the 2016 floor applied later. So 2017-06, if IsDate6 accepts
                ' it, is rejected here only in production.
                If Trim$(txNroParam.Text) = "1" Then
                    If Not VB6Methods.IsDate6(Trim$(txContParam.Text)) Then
                        oErr.CR_Msg(22, vbInformation, "Crítica")  'Preencher com a data de início dos eventos de tabela gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.
                        txContParam.SetFocus()
                        Exit Sub
                    ElseIf gTipoAmbAtualeSocial = 1 Then  'Produção 
                        If Val(Trim$(Strings.Left(txContParam.Text, 4))) < 2018 Then 'Data inválida
                            oErr.CR_Msg(22, vbInformation, "Crítica")  'Preencher com a data de início dos eventos de tabela gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.
                            txContParam.SetFocus()
                            Exit Sub
                        End If
                    End If
                End If

                ' Changing parameter 630 is refused while XML files are counted in
                ' gCaminhoGeraXMLeSocial. Processing still goes on to pCriticaParametros, but with
                ' lfCancela set any close reports code 0, so the value is not returned to the
                ' caller.
                If Trim$(txNroParam.Text) = "630" Then
                    If CR77LibWS_eSocial.CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial) <> 0 Then
                        VB6Methods.MsgBox6("ATENÇÃO - O Ambiente do eSocial não pode ser alterado enquanto existir pendência de envio no Painel de Comunicação!", vbCritical, Nothing)
                        txNroParam.SetFocus()
                        ' Nothing on this form clears lfCancela again, so after this point every
                        ' later close of the form also reports code 0.
                        lfCancela = True
                    End If
                End If

                ' pCriticaParametros closes the form only when the content passes; on failure it
                ' leaves the form open with focus on txContParam.
                Call pCriticaParametros()

            Case "CANCELA"
                ' Same outcome as SAI: the unload returns code 0 and leaves the L_LIB values as
                ' they were.
                lfCancela = True
                Me.Close()
                Exit Sub

            Case Else
        End Select

Sair:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Shows the error number and description through the shared error helper; Resume Sair then
        ' clears the error state and restores the default pointer.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Sair

    End Sub

    ''' <summary>
    ''' Checks txContParam against a rule chosen by the parameter number and closes the form only if
    ''' it passes. A number that matches no branch, for example 830, skips every check and closes at
    ''' once, so its content is returned unchecked.
    ''' </summary>
    Private Sub pCriticaParametros()
        'Críticas
        If Trim$(txNroParam.Text) = "1" Then  'Preencher com a data de início dos eventos de tabela gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.

            ' Parameters 1 to 4 need exactly 7 characters, a first-four year of at least 2016, and
            ' a last-two month from 1 to 12. For 2019-05: length 7, year 2019, month 5, so it
            ' passes. 2015-12 fails on the year, and 2019-13 fails on the month.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 7) Or Val(Strings.Left(txContParam.Text, 4)) < 2016 Or (Val(Strings.Right(txContParam.Text, 2)) < 1 Or Val(Strings.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "2" Then  'Preencher com a data de início dos eventos periódicos gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.

            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 7) Or Val(Strings.Left(txContParam.Text, 4)) < 2016 Or (Val(Strings.Right(txContParam.Text, 2)) < 1 Or Val(Strings.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "3" Then  'Preencher com a data de início dos eventos de SST gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.

            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 7) Or Val(Strings.Left(txContParam.Text, 4)) < 2016 Or (Val(Strings.Right(txContParam.Text, 2)) < 1 Or Val(Strings.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "4" Then  'Preencher com a data de início dos eventos não periódicos gerados para este estabelecimento, utilizar o formato AAAA-MM para o preenchimento.

            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 7) Or Val(Strings.Left(txContParam.Text, 4)) < 2016 Or (Val(Strings.Right(txContParam.Text, 2)) < 1 Or Val(Strings.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "10" Then  'Inteiro de 2

            ' Parameter 10 needs a two-character numeric value, so 01 passes and 1 fails the
            ' length test.
            If Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 2) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "20" Then  'Inteiro de 4

            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 4) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "40" Or Trim$(txNroParam.Text) = "630" Then  'Inteiro de 1

            ' For 40 and 630, the content must be a single numeric character with a value from 0
            ' through 3. For example, 3 passes and 4 fails; 0 also passes this test.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Val(Trim$(txContParam.Text)) > 3 Or Val(Trim$(txContParam.Text)) < 0 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "50" Or Trim$(txNroParam.Text) = "540" Or Trim$(txNroParam.Text) = "550" Then  'Inteiro de 1

            ' For 50, 540 and 550, a single numeric character no greater than 1, so only 0 or 1
            ' pass.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Val(Trim$(txContParam.Text)) > 1 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "150" Or Trim$(txNroParam.Text) = "160" Or Trim$(txNroParam.Text) = "180" Or Trim$(txNroParam.Text) = "190" Then  'data de 10

            ' Full dates of 10 characters, as in the dd/mm/aaaa help text. The length is checked
            ' on the trimmed text, while IsDate6 receives the raw text.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 10) Or Not VB6Methods.IsDate6(txContParam.Text) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "200" Or Trim$(txNroParam.Text) = "220" Or Trim$(txNroParam.Text) = "230" Or Trim$(txNroParam.Text) = "240" Or Trim$(txNroParam.Text) = "480" Or Trim$(txNroParam.Text) = "490" Or Trim$(txNroParam.Text) = "500" Or Trim$(txNroParam.Text) = "510" Or Trim$(txNroParam.Text) = "640" Or Trim$(txNroParam.Text) = "670" Or Trim$(txNroParam.Text) = "700" Or Trim$(txNroParam.Text) = "740" Or Trim$(txNroParam.Text) = "770" Or Trim$(txNroParam.Text) = "800" Then 'Inteiro portanto 0 é válido

            ' Only IsNumeric6 is applied here, with no length or range limit, so 0 and multi-digit
            ' values both pass.
            If Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If


        ElseIf Trim$(txNroParam.Text) = "470" Then  'Inteiro de 1

            ' Parameter 470 accepts only 1 or 2; 0 fails the lower bound.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Val(Trim$(txContParam.Text)) < 1 Or Val(Trim$(txContParam.Text)) > 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "580" Then  'Inteiro de 1

            ' Parameter 580 accepts a single digit from 0 to 2; parameter 620 below accepts 0 to
            ' 4, matching the values listed in their help panels.
            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Val(Trim$(txContParam.Text)) > 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "620" Then  'Inteiro de 1

            If Not (VB6Methods.Len6(Trim$(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim$(txContParam.Text)) Or Val(Trim$(txContParam.Text)) > 4 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If


        ElseIf Trim$(txNroParam.Text) = "650" Or Trim$(txNroParam.Text) = "660" Then  'inteiro de 1

            ' Exact text comparison, so only 1 or 2 pass. Something like 01 fails, even though it
            ' is numerically 1.
            If Not (Trim$(txContParam.Text) = "1") And Not (Trim$(txContParam.Text) = "2") Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "680" Or Trim$(txNroParam.Text) = "690" Or Trim$(txNroParam.Text) = "730" Or Trim$(txNroParam.Text) = "780" Or Trim$(txNroParam.Text) = "910" Then  'SN de 1

            ' Only the literal texts S or N pass; any other text, including a blank, fails.
            If Not (Trim$(txContParam.Text) = "S") And Not (Trim$(txContParam.Text) = "N") Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "760" Then

            ' Parameter 760 is checked only for a trimmed length of 2; the characters themselves
            ' are not checked.
            If VB6Methods.Len6(Trim$(txContParam.Text)) <> 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        ElseIf Trim$(txNroParam.Text) = "790" Then  'Numérico com 1

            ' Parameter 790 takes one of four literal values, 1, 2, 3 or 9; any other text fails,
            ' including 4.
            If Trim$(txContParam.Text) <> "1" And Trim$(txContParam.Text) <> "2" And Trim$(txContParam.Text) <> "3" And Trim$(txContParam.Text) <> "9" Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If

        End If

        ' Reached only after the matching rule passes or no rule applies. Form_Unload then returns
        ' the values with code -1 unless lfCancela was set earlier.
        Me.Close()

    End Sub


    ''' <summary>
    ''' Sets help context, icon, centering and the toolbar title, then fills the fields for the mode
    ''' in L_LIB.P_ModoOperacao. The toolbar state string set here differs from the one
    ''' txContParam_Change sets after an edit.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(CType(Me, VB6Form))

        Me.Icon = FMDI.Icon

        CR77LibView.CR_s76CenterForm(CType(Me, VB6Form))

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        'Se para parametros de filial esta fechando o form sem marcar SAVE então está em modo de alteração
        CRTBAR1.CR_SetBarra("0002100")

        ' Mode 0 edits an existing parameter. The number is locked, and the number lookup button
        ' is disabled, so only denomination and content can change.
        If L_LIB.P_ModoOperacao = 0 Then
            lfLoading = True
            lblTitulo.Caption = "Edita Parâmetros Filial"
            txNroParam.Enabled = False
            cmdPList(0).Enabled = False

            ' Assigning txNroParam.Text raises txNroParam_Change, which sets the content field's
            ' width and enabled state for special numbers such as 120 before the stored values are
            ' shown.
            txNroParam.Text = CStr(L_LIB.P_FilESNroSeql)
            txDenom.Text = L_LIB.P_FilESNomeParam
            txContParam.Text = L_LIB.P_FilESContParam
            ' Only the help panel is rebuilt; the denomination keeps the stored name from L_LIB
            ' instead of the fixed text sDescrParam would give.
            sDescrPnl(L_LIB.P_FilESNroSeql)

        Else  'IN_CST
            ' Any other mode adds a parameter. All fields start empty, and the number can be typed
            ' or picked with cmdPList(0).
            lblTitulo.Caption = "Inclui Parâmetros Filial"
            txNroParam.Enabled = True
            cmdPList(0).Enabled = True
            txNroParam.Text = ""
            txDenom.Text = ""
            txContParam.Text = ""

        End If

        ' Both flags are reset in either mode, so the later edits to txContParam update the
        ' toolbar and a close starts as a non-cancel.
        lfCancela = False
        lfLoading = False

    End Sub

    ''' <summary>
    ''' Return path to the caller. P_CodRetorno is 0 on cancel or a blank number; otherwise the
    ''' three field values are copied into L_LIB and the code is -1.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' A blank number also counts as cancel, so a form closed before a number was entered
        ' returns code 0 even without lfCancela.
        If lfCancela Or Trim$(txNroParam.Text) = "" Then
            L_LIB.P_CodRetorno = 0
        Else

            ' CShort converts the number text, so P_FilESNroSeql receives the numeric parameter
            ' number, not the text as typed.
            L_LIB.P_FilESNroSeql = CShort(txNroParam.Text)
            L_LIB.P_FilESNomeParam = txDenom.Text
            L_LIB.P_FilESContParam = txContParam.Text
            ' -1 tells the caller that the L_LIB values now hold the edited parameter.
            L_LIB.P_CodRetorno = -1
        End If
    End Sub

    ''' <summary>
    ''' Fills txDenom with the fixed denomination for the parameter number. Every case returns at
    ''' once; numbers without a case clear the field.
    ''' </summary>
    Private Sub sDescrParam(ByVal pNroParam As Short)

        Select Case pNroParam
            Case 1
                txDenom.Text = "Data de Início da Validade dos Eventos de Tabela"   'Validade exclusiva: A data informada deve ser
                Exit Sub                                                            'maior ou igual à data de implantação do
                'eSocial no estabelecimento.

            Case 2
                txDenom.Text = "Data de Início da Validade dos Eventos Periódicos"
                Exit Sub
            Case 3
                txDenom.Text = "Data de Início da Validade dos Eventos de SST"
                Exit Sub
            Case 4
                txDenom.Text = "Data de Início da Validade dos Eventos Não Periódicos"
                Exit Sub
            Case 10
                txDenom.Text = "Classificação Tributária"
                Exit Sub
            Case 20
                txDenom.Text = "Natureza Jurídica"
                Exit Sub
            Case 40
                txDenom.Text = "Indicativo de Cooperativa"
                Exit Sub
            Case 50
                txDenom.Text = "Indicativo de Construtora"
                Exit Sub
            Case 140
                txDenom.Text = "Isenção - Número do Certificado"
                Exit Sub
            Case 150
                txDenom.Text = "Isenção - Data Emissão Certificado"
                Exit Sub
            Case 160
                txDenom.Text = "Isenção - Data Vencimento Certificado"
                Exit Sub
            Case 170
                txDenom.Text = "Isenção - Protocolo Pedido Renovação"
                Exit Sub
            Case 180
                txDenom.Text = "Isenção - Data Protocolo Renovação"
                Exit Sub
            Case 190
                txDenom.Text = "Isenção - Data Publicação Diário Oficial da União (DOU)"
                Exit Sub
            Case 200
                txDenom.Text = "Isenção - Número da Página  Diário Oficial da União (DOU)"
                Exit Sub
            Case 210
                txDenom.Text = "Contato - Nome Contato Empresa "
                Exit Sub
            Case 220
                txDenom.Text = "Contato - CPF"
                Exit Sub
            Case 230
                txDenom.Text = "Contato - Telefone"
                Exit Sub
            Case 240
                txDenom.Text = "Contato - Telefone Celular"
                Exit Sub
            Case 260
                txDenom.Text = "Contato - Email"
                Exit Sub
            Case 420
                txDenom.Text = "Resp.Remuneração Mensal - Nome"
                Exit Sub
            Case 430
                txDenom.Text = "Resp.Remuneração Mensal - CPF"
                Exit Sub
            Case 440
                txDenom.Text = "Resp.Remuneração Mensal - Telefone"
                Exit Sub
            Case 460
                txDenom.Text = "Resp.Remuneração Mensal - Email"
                Exit Sub
            Case 470
                txDenom.Text = "Subs.Contrib.Patronal - Ind.Substituição"
                Exit Sub
            Case 480
                txDenom.Text = "Subs.Contrib.Patronal - Alíq.Patronal"
                Exit Sub
            Case 490
                txDenom.Text = "Ind. Existência de Ac. Internacional p/Isencão de Multa"
                Exit Sub
            Case 500
                txDenom.Text = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal Mês"
                Exit Sub
            Case 510
                txDenom.Text = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal 13º"
                Exit Sub
            Case 540
                txDenom.Text = "Indicativo de Desoneração da Folha"
                Exit Sub
            Case 550
                txDenom.Text = "Indicativo de Opção Pelo Registro Eletrônico de Empregados"
                Exit Sub
            Case 580
                txDenom.Text = "Indicativo de Situação da Pessoa Física"
                Exit Sub
            Case 620
                txDenom.Text = "Indicativo de Situação da Pessoa Jurídica"
                Exit Sub
            Case 630
                txDenom.Text = "eSocial(Identificação do Ambiente)"
                Exit Sub
            Case 640
                txDenom.Text = "Rubrica Qtde.Dias Trab. por C.Ind. contratado por Seg.Esp."
                Exit Sub
            Case 650
                txDenom.Text = "Eventos de Remuneração baseados no Rateio por Lotação"
                Exit Sub
            Case 660
                txDenom.Text = "Transmissor - Tipo de inscrição"
                Exit Sub
            Case 670
                txDenom.Text = "Transmissor - Número de inscrição"
                Exit Sub
            Case 680
                txDenom.Text = "Indicativo de entidade educativa sem fins lucrativos"
                Exit Sub
            Case 690
                txDenom.Text = "Indicativo de Empresa de Trabalho Temporário"
                Exit Sub
            Case 700
                txDenom.Text = "Número do registro da Empresa de Trabalho Temporário"
                Exit Sub
            Case 710
                txDenom.Text = "Sigla e nome do Ministério"
                Exit Sub
            Case 730
                txDenom.Text = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR"
                Exit Sub
            Case 740
                txDenom.Text = "CNPJ do Ente Federativo Responsável - EFR"
                Exit Sub
            Case 780
                txDenom.Text = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS"
                Exit Sub
            Case 810
                txDenom.Text = "Rubrica qtde.dias trabalhados por trabalhador avulso no tomador"
                Exit Sub
            Case 820
                txDenom.Text = "Órgão Público é uma Unidade Gestora do Regime Próprio de Previdência Social"
                Exit Sub
            Case 830
                txDenom.Text = "Esfera administrativa do Órgão Público"
                Exit Sub
            Case 840
                txDenom.Text = "Poder/instituição do Órgão Público"
                Exit Sub
            Case 850
                txDenom.Text = "Valor do teto remuneratório específico (art. 37, XI, da CF/1988)"
                Exit Sub
            Case 860
                txDenom.Text = "EFR instituiu regime de previdência complementar"
                Exit Sub
            Case 870
                txDenom.Text = "Indicativo da opção pelo produtor rural pela forma de tributação"
                Exit Sub
            Case 900
                txDenom.Text = "Caminho da aplicação no servidor do certificado digital"
                Exit Sub
            Case 910
                txDenom.Text = "Indicativo de microempresa (ME) ou empresa de pequeno porte (EPP)"
                Exit Sub
            ' Unknown numbers, and 0 from a blank or non-numeric entry, leave the denomination
            ' empty, which the SALVA check then rejects until the user types one.
            Case Else
                txDenom.Text = ""
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Fills the help panel with the format and valid values for the parameter number. Multi-part
    ''' texts are built by appending to pnlMsg.Caption, so each case must start with a plain
    ''' assignment to discard the previous parameter's text.
    ''' </summary>
    Private Sub sDescrPnl(ByVal pNroParam As Short)

        Select Case pNroParam
            Case 1
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos de tabela gerados para este"   'Validade exclusiva: A data informada deve ser
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento." 'maior ou igual à data de implantação do
                'eSocial no estabelecimento.

            Case 2
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos periódicos gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."
            Case 3
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos de SST gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."
            Case 4
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos não periódicos gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."
            Case 10
                pnlMsg.Caption = "Preencher com o código correspondente à classificação"
                pnlMsg.Caption = pnlMsg.Caption & " tributária do contribuinte, conforme tabela 8"
                pnlMsg.Caption = pnlMsg.Caption & " do Manual do eSocial (2 caracteres). Ex. 01"
            Case 20
                pnlMsg.Caption = "Preencher com o código da Natureza Jurídica do Contribuinte, conforme tabela 21. "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: O preenchimento do campo é obrigatório e exclusivo para "
                pnlMsg.Caption = pnlMsg.Caption & "empregador PJ. Neste caso, deve ser um código existente na tabela 21 e "
                pnlMsg.Caption = pnlMsg.Caption & "compatível com a informação constante no CNPJ. Se {classtrib} = "
                pnlMsg.Caption = pnlMsg.Caption & "[85], o número da {natJurid} deve iniciar por 1 (exemplo: 1015, 1120, etc.)."
                Exit Sub
            Case 40

                pnlMsg.Caption = "Indicativo de Cooperativa (0-Não é Cooperativa, 1-Cooperativa de Trabalho,"
                pnlMsg.Caption = pnlMsg.Caption & " 2-Cooperativa de Produção, 3-Outras Cooperativas)."
            Case 50
                pnlMsg.Caption = "Indicativo de Construtora (0-Não é Construtora, 1-Empresa Construtora)."
            Case 140
                pnlMsg.Caption = "Isenção - Número do Certificado."
                pnlMsg.Caption = pnlMsg.Caption & " Número do Certificado de Entidade Beneficente de Assistência"
                pnlMsg.Caption = pnlMsg.Caption & " Social, número da portaria de concessão do Certificado, ou, no"
                pnlMsg.Caption = pnlMsg.Caption & " caso de concessão através de Lei específica, o número da Lei."

            Case 150
                pnlMsg.Caption = "Isenção - Data de Emissão do Certificado/publicação da Lei, preencher no format dd/mm/aaaa."
            Case 160
                pnlMsg.Caption = "Isenção - Data Vencimento do Certificado, preencher no format dd/mm/aaaa."
            Case 170
                pnlMsg.Caption = "Isenção - Número do protocolo do pedido de renovação."
            Case 180
                pnlMsg.Caption = "Isenção - Data do Protocolo de Renovação, preencher no format dd/mm/aaaa."
            Case 190
                pnlMsg.Caption = "Isenção - Data Publicação no Diário Oficial da União (DOU), preencher no format dd/mm/aaaa."
            Case 200
                pnlMsg.Caption = "Isenção - Número da Página no Diário Oficial da União (DOU)"
                pnlMsg.Caption = pnlMsg.Caption & " referente à publicação do documento de concessão do certificado."
            Case 210
                pnlMsg.Caption = "Contato - Nome do Contato na Empresa."
            Case 220
                pnlMsg.Caption = "Contato - CPF do Contato na Empresa (Somente números, sem caracteres de edição)."
            Case 230
                pnlMsg.Caption = "Contato - Telefone do Contato na Empresa, com 3 dígitos para o DDD"
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."
            Case 240
                pnlMsg.Caption = "Contato - Telefone Celular do Contato na Empresa."
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."
            Case 260
                pnlMsg.Caption = "Contato - Endereço eletrônico do Contato na Empresa."
            Case 420
                pnlMsg.Caption = "Resp.Remuneração Mensal - Nome do Responsável na Empresa."
            Case 430
                pnlMsg.Caption = "Resp.Remuneração Mensal - CPF do Responsável na Empresa (Somente números, sem caracteres de edição)."
            Case 440
                pnlMsg.Caption = "Resp.Remuneração Mensal - Telefone do Responsável na Empresa, com 3 dígitos para o DDD"
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."
            Case 460
                pnlMsg.Caption = "Resp.Remuneração Mensal - Endereço eletrônico do Responsável na Empresa."
            Case 470
                pnlMsg.Caption = "Subs.Contrib.Patronal - Indicativo de Substituição: (1 - Contrib. Patronal integralmente substituída"
                pnlMsg.Caption = pnlMsg.Caption & " 2 - Contribuição Patronal parcialmente substituída)."
            Case 480
                pnlMsg.Caption = "Subs.Contrib.Patronal - Informar ZERO se Indicativo de Substituição = 1. Caso contrário,"
                pnlMsg.Caption = pnlMsg.Caption & "preencher com o percentual correspondente a razão entre a"
                pnlMsg.Caption = pnlMsg.Caption & "receita de atividades não relacionadas nos artigos 7 e 8 da Lei"
                pnlMsg.Caption = pnlMsg.Caption & "12.546/2011 e a receita bruta total, preencher no formato 999.99."

            Case 490
                pnlMsg.Caption = "Indicativo da existência de acordo internacional para isenção de multa."
                pnlMsg.Caption = pnlMsg.Caption & " Informe o conteúdo com 0-Sem Acordo 1-Com Acordo."
            Case 500
                pnlMsg.Caption = "Informe o fator a ser utilizado para cálculo da contribuição"
                pnlMsg.Caption = pnlMsg.Caption & " patronal do mês dos trabalhadores envolvidos na execução das"
                pnlMsg.Caption = pnlMsg.Caption & " atividades enquadradas no Anexo IV em conjunto com as dos"
                pnlMsg.Caption = pnlMsg.Caption & " Anexos I a III e V da Lei Complementar nº 123/2006.."
                pnlMsg.Caption = pnlMsg.Caption & " Informe no máximo com 1 inteiro e 2 decimais ex.: 2,54"
            Case 510
                pnlMsg.Caption = "Informe o fator a ser utilizado para cálculo da contribuição"
                pnlMsg.Caption = pnlMsg.Caption & " patronal do décimo terceiro dos trabalhadores envolvidos na"
                pnlMsg.Caption = pnlMsg.Caption & " execução das atividades enquadradas no Anexo IV em conjunto"
                pnlMsg.Caption = pnlMsg.Caption & " com as dos Anexos I a III e V da Lei Complementar nº"
                pnlMsg.Caption = pnlMsg.Caption & " 123/2006."
                pnlMsg.Caption = pnlMsg.Caption & " Informe com 3 inteiros e 2 decimais ex.: 123,54"
            Case 540
                pnlMsg.Caption = "Indicativo de Desoneração da Folha: 0 - Não Aplicável; 1 - Empresa enquadrada nos art. 7º a 9º da Lei 12.546/2011. "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Pode ser igual a [1] apenas se a classificação tributária for igual a [02,03,99]. Nos demais casos, deve ser igual a [0]. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1."

            Case 550
                pnlMsg.Caption = "Indica se houve opção pelo registro eletrônico de empregados: "
                pnlMsg.Caption = pnlMsg.Caption & "0 - Não optou pelo registro eletrônico de empregados; "
                pnlMsg.Caption = pnlMsg.Caption & "1 - Optou pelo registro eletrônico de empregados. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1. "
            Case 580
                pnlMsg.Caption = "Indicativo da Situação da Pessoa Física: "
                pnlMsg.Caption = pnlMsg.Caption & "0 - Situação Normal; 1 - Encerramento de espólio; "
                pnlMsg.Caption = pnlMsg.Caption & "2 - Saída do país em caráter permanente. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1, 2 "
            Case 620
                pnlMsg.Caption = "Indicativo da Situação da Pessoa Jurídica: 0 - Situação Normal; "
                pnlMsg.Caption = pnlMsg.Caption & "1 - Extinção; 2 - Fusão; 3 - Cisão; "
                pnlMsg.Caption = pnlMsg.Caption & "4 - Incorporação. Valores Válidos: 0, 1, 2, 3, 4 "

            Case 630
                pnlMsg.Caption = "Informe a identificação do ambiente:" & vbNewLine
                pnlMsg.Caption = pnlMsg.Caption & " 1 - Produção" & vbNewLine
                pnlMsg.Caption = pnlMsg.Caption & " 2 - Produção restrita - dados reais" & vbNewLine
                pnlMsg.Caption = pnlMsg.Caption & " 3 - Testes Humanus (não aceito pelo eSocial)"

            Case 640
                pnlMsg.Caption = "Rubrica informada pelo Segurado Especial em caso de contratação de  "
                pnlMsg.Caption = pnlMsg.Caption & "contribuinde individual onde está informado a quantidade  "
                pnlMsg.Caption = pnlMsg.Caption & "de dias trabalhados pelo contribuinte individual."
            Case 650
                pnlMsg.Caption = "Informe neste parâmetro se os eventos de remuneração (S-1200 e S-1202) "
                pnlMsg.Caption = pnlMsg.Caption & "são gerados com base na ficha financeira original gerada pelo cálculo,  "
                pnlMsg.Caption = pnlMsg.Caption & "ou com base no rateio por lotação ou gps que é utilizado para demonstrar "
                pnlMsg.Caption = pnlMsg.Caption & "as remunerações por local de trabalho quando necessário. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 1-Ficha Financeira 2-Rateio."
            Case 660

                pnlMsg.Caption = "Informe neste parâmetro o Tipo de inscrição do transmissor do evento "
                pnlMsg.Caption = pnlMsg.Caption & "1-CNPJ, 2-CPF "

            Case 670
                pnlMsg.Caption = "Informe neste parâmetro o número de inscrição do transmissor do evento, CPF ou CNPJ "
            Case 680
                pnlMsg.Caption = "Indicativo de entidade educativa sem fins lucrativos que tenha por objetivo a "
                pnlMsg.Caption = pnlMsg.Caption & "assistência ao adolescente e à educação profissional (art. 430, inciso II, CLT):"
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é entidade educativa sem fins lucrativos;"
                pnlMsg.Caption = pnlMsg.Caption & "S - É entidade educativa sem fins lucrativos."
                pnlMsg.Caption = pnlMsg.Caption & "Validação: O preenchimento é exclusivo e obrigatório para Pessoa Jurídica."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 690
                pnlMsg.Caption = "Indicativo de Empresa de Trabalho Temporário (Lei n° 6.019/1974), com "
                pnlMsg.Caption = pnlMsg.Caption & "registro no Ministério do Trabalho: "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é Empresa de Trabalho Temporário; "
                pnlMsg.Caption = pnlMsg.Caption & "S - Empresa de Trabalho Temporário."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S,N."
            Case 700
                pnlMsg.Caption = "Número do registro da Empresa de Trabalho Temporário no Ministério do"
                pnlMsg.Caption = pnlMsg.Caption & "Trabalho. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: Preenchimento obrigatório se {indEtt} = [S]. Não pode ser "
                pnlMsg.Caption = pnlMsg.Caption & "informado nos demais casos."
            Case 710
                pnlMsg.Caption = "Sigla e nome do Ministério ou Lei que concedeu o Certificado"

            Case 730
                pnlMsg.Caption = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR ou se é "
                pnlMsg.Caption = pnlMsg.Caption & "uma unidade administrativa autônoma vinculado a um EFR; "
                pnlMsg.Caption = pnlMsg.Caption & "S - É EFR; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é EFR."
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Essa informação é validada no cadastro do CNPJ na RFB. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N."
            Case 740
                pnlMsg.Caption = "CNPJ do Ente Federativo Responsável - EFR "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Preenchimento obrigatório se {ideEFR} = [N]. Informação "
                pnlMsg.Caption = pnlMsg.Caption & "validada no cadastro do CNPJ da RFB."
            Case 780
                pnlMsg.Caption = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS. "
                pnlMsg.Caption = pnlMsg.Caption & "S - Sim; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 810
                pnlMsg.Caption = "Preencher com a rubrica de quantidade de dias trabalhados no mês pelo trabalhador avulso no tomador de serviços "
                pnlMsg.Caption = pnlMsg.Caption & "identificado em {codLotacao}. Cada dia, total ou parcial, em que o trabalhador "
                pnlMsg.Caption = pnlMsg.Caption & "tenha prestado serviços ao tomador deve ser considerado. Por exemplo, se num mesmo "
                pnlMsg.Caption = pnlMsg.Caption & "mês o trabalhador prestou serviços durante uma hora num dia e, em outro dia, "
                pnlMsg.Caption = pnlMsg.Caption & "durante mais uma hora, deve-se informar 2 dias. Validação: Informação obrigatória "
                pnlMsg.Caption = pnlMsg.Caption & "se {codLotacao} (campo anterior) possuir {tpLotacao} em S-1020 = [08, 09]. "
                pnlMsg.Caption = pnlMsg.Caption & "Se informado deve ser um número maior que zero."

            Case 820
                pnlMsg.Caption = "Informar se o Órgão Público é uma Unidade Gestora do Regime Próprio de Previdência Social - RPPS."
                pnlMsg.Caption = pnlMsg.Caption & "S - Sim; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 830
                pnlMsg.Caption = "Preencher com a esfera administrativa do Órgão Público"
                pnlMsg.Caption = pnlMsg.Caption & "1 - Federal;"
                pnlMsg.Caption = pnlMsg.Caption & "2 - Estadual ou distrital;"
                pnlMsg.Caption = pnlMsg.Caption & "3 - Municipal."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 1, 2, 3."

            Case 840
                pnlMsg.Caption = "Preencher com o poder/instituição do Órgão Público"
                pnlMsg.Caption = pnlMsg.Caption & "1 - Executivo;"
                pnlMsg.Caption = pnlMsg.Caption & "2 - Judiciário;"
                pnlMsg.Caption = pnlMsg.Caption & "3 - Legislativo;"
                pnlMsg.Caption = pnlMsg.Caption & "4 - Ministério Público;"
                pnlMsg.Caption = pnlMsg.Caption & "5 - Tribunal de Contas;"
                pnlMsg.Caption = pnlMsg.Caption & "6 - Defensoria Pública."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 1, 2, 3, 4, 5, 6."

            Case 850
                pnlMsg.Caption = "Informar o valor do teto remuneratório específico (art. 37, XI, da CF/1988)."
                pnlMsg.Caption = pnlMsg.Caption & "ex.: 123,54"

            Case 860
                pnlMsg.Caption = "Informar se o EFR instituiu regime de previdência complementar"
                pnlMsg.Caption = pnlMsg.Caption & "S - Sim; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 870
                pnlMsg.Caption = "Indicativo da opção pelo produtor rural pela forma de tributação da contribuição previdenciária"
                pnlMsg.Caption = pnlMsg.Caption & " nos termos do art. 25, §13, da Lei 8.212/1991 e do art. 25, §7°, da Lei 8.870/1994."
                pnlMsg.Caption = pnlMsg.Caption & " O não preenchimento deste campo por parte do produtor rural implica opção pela comercialização da sua produção."
                pnlMsg.Caption = pnlMsg.Caption & " 1 - Sobre a comercialização da sua produção;"
                pnlMsg.Caption = pnlMsg.Caption & " 2 - Sobre a folha de pagamento."

            Case 900
                pnlMsg.Caption = "Exemplo: http://servidor/pasta da aplicação ou http://192.168.0.1/hws/"
                pnlMsg.Caption = pnlMsg.Caption & ""
                pnlMsg.Caption = pnlMsg.Caption & ""
                pnlMsg.Caption = pnlMsg.Caption & ""

            Case 910
                pnlMsg.Caption = "Indicativo de microempresa (ME) ou empresa de pequeno porte (EPP) para permissão de acesso ao"
                pnlMsg.Caption = pnlMsg.Caption & " módulo simplificado. Não preencher se classificação Tributária = [21, 22]. Valores Válidos: S ou N."
            ' Numbers without help text, and 0 from a blank entry, clear the panel so text for an
            ' earlier number does not remain.
            Case Else
                pnlMsg.Caption = ""

        End Select

    End Sub

    ''' <summary>
    ''' Receives the lookup result. Indice is the value placed in PL1.Indice by cmdPlist_Click, and
    ''' Status False means no value came back, so only the pointer is reset.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Status = False Then
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 1
                ' Only the process lookup (index 1) writes back; it fills txContParam, which
                ' txNroParam_Change disables for parameter 120, so that lookup is how parameter
                ' 120 gets its content.
                txContParam.Text = CStr(PL1.Retorno2)
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' While Form_Load fills the field, lfLoading skips the toolbar update; afterwards each change
    ''' switches the toolbar to the edited state string.
    ''' </summary>
    Private Sub txContParam_Change() Handles txContParam.Change
        If lfLoading Then GoTo Aqui
        CRTBAR1.CR_SetBarra("0001100")
Aqui:
    End Sub

    ''' <summary>
    ''' Runs on every keystroke and on code assignment. Parameter 120 gets the process lookup button
    ''' and a read-only content field. Parameter 110 is refused and its number cleared. Any other
    ''' number restores the normal layout and re-enables the fields.
    ''' </summary>
    Private Sub txNroParam_Change() Handles txNroParam.Change

        'Chumbado para obter descrição no parâmetro nº 120 que, na verdade é um pai.  Os filhos é que têm ss 1º digito 2 ou 3
        If txNroParam.Text = "120" Then 'Processos

            ' The field is narrowed to make room for the process lookup button, and both text
            ' fields are disabled, so content for 120 comes only from PL1_Change.
            cmdPList(1).Visible = True
            txContParam.Width = 8310
            txContParam.Enabled = False
            txDenom.Enabled = False

        ElseIf txNroParam.Text = "110" Then
            cmdPList(1).Visible = False
            txContParam.Width = 8670
            txContParam.Enabled = False
            txDenom.Enabled = False
            ' Clearing the number puts the field back in its blank state. If Save is used later,
            ' the blank-number check stops it, and a close with the number still blank reports
            ' code 0.
            txNroParam.Text = ""

            VB6Methods.MsgBox6("O parâmetro nº 110 FAP - Número do Processo é preenchido automáticamente", vbInformation, Nothing)
        Else
            ' Undoes the 120 and 110 layouts for any other value, including partial entries such
            ' as 12 typed on the way to 120.
            cmdPList(1).Visible = False
            txContParam.Width = 8670
            txContParam.Enabled = True
            txDenom.Enabled = True
            txNroParam.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter confirms the number. KeyAscii is set to 0 so the key is swallowed and not passed on as
    ''' a character.
    ''' </summary>
    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress
        ' Entering 110 closes the form as a cancel (code 0). A numeric entry fills the
        ' denomination and help panel and moves focus to the content field; anything else does
        ' nothing.
        If KeyAscii = 13 Then
            KeyAscii = 0
            If txNroParam.Text = "110" Then
                cmdPList(1).Visible = False
                txContParam.Width = 8670
                txContParam.Enabled = False
                txDenom.Enabled = False
                txNroParam.Enabled = False
                VB6Methods.MsgBox6("O parâmetro nº 110 FAP - Número do Processo é preenchido automáticamente", vbInformation, Nothing)
                lfCancela = True
                Me.Close()
            ElseIf VB6Methods.IsNumeric6(txNroParam.Text) Then
                sDescrParam(CShort(Val(txNroParam.Text)))
                sDescrPnl(CShort(Val(txNroParam.Text)))
                ' For 120 the content field is disabled, and SetFocus on a disabled control raises
                ' a runtime error in VB6-style forms. Resume Next lets the handler finish without
                ' an error dialog.
                On Error Resume Next
                txContParam.SetFocus()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Enter handling for a numeric entry when focus leaves by mouse or Tab, so the
    ''' denomination and panel follow the number either way. It has no 110 branch, because
    ''' txNroParam_Change has already cleared that number.
    ''' </summary>
    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus

        If VB6Methods.IsNumeric6(txNroParam.Text) Then
            sDescrParam(CShort(Val(txNroParam.Text)))
            sDescrPnl(CShort(Val(txNroParam.Text)))
            On Error Resume Next
            txContParam.SetFocus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Auto-sizing is switched on only after the form is first shown, so the form grows and shrinks
    ''' to fit its controls.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
