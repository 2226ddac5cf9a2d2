' Lets the user review and maintain generated eSocial records of two event kinds, S-2210 (work
' accident communication) and S-2230 (temporary leave), listed in GridHeader. Form_Load points
' every data object at the same database connection, reads a global parameter, fills lookup tables
' and loads the filter lists. The toolbar handler then edits the return receipt of the selected
' grid row, or deletes that row or a whole generation chosen in lstLista, and writes an audit
' entry when the operation succeeds. mTipoEvento picks which data object is used (1 for o77AcTrab,
' 2 for o77AfTemp). iExclGeracao decides whether a delete takes its key from lstLista or from the
' grid row at GridHeader.RowSel. The matrícula selector control adds collaborators to list 3 only
' if their person type appears in list 2, and skips anyone already listed.
Imports VBLibrary.VB6Methods

Partial Class f77ESOSAfastLegais

    Inherits VBLibrary.VB6Form

#Region "Variaveis utilizadas pela rotina de seleção de matrícula"

#End Region

    ''' <summary>
    ''' Copies the key columns of the selected grid row (1, 2, 3, 4, 9 and 10), the matrícula from
    ''' column 8 and the worker name from column 32 into the agent-causer form, then opens it
    ''' modally. Because of On Error Resume Next, any failed cell read is skipped and the form still
    ''' opens with whatever values were set.
    ''' </summary>
    Private Sub cmdagentecausador_Click() Handles cmdAgenteCausador.Click

        On Error Resume Next

        f77ESOSAfastLegaisAgCausador.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOSAfastLegaisAgCausador.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)

        f77ESOSAfastLegaisAgCausador.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOSAfastLegaisAgCausador.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)

        f77ESOSAfastLegaisAgCausador.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOSAfastLegaisAgCausador.CR_DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)

        f77ESOSAfastLegaisAgCausador.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOSAfastLegaisAgCausador.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 32)

        'Abertura do Form:
        f77ESOSAfastLegaisAgCausador.Show(1)

    End Sub

    ''' <summary>
    ''' Marks column 0 of each eligible row with the picOk picture. Rows are visited through the
    ''' grid's current Row and Col, so the current cell is left on the last row visited.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim i As Int16
        Dim bMsgCrit As Boolean = False
        Dim sCrit As String


        ' sCrit holds the return-receipt cell of the current row and is overwritten on every pass.
        sCrit = ""

        ' Row 0 is the header row, so data rows start at 1; with a grid of only a header row the
        ' loop body never runs.
        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i

            ' Column positions differ by event. S-2210 keeps the receipt in column 79 and the flag
            ' in column 18, while S-2230 uses columns 63 and 20.
            If mTipoEvento = 1 Then 'S-2210
                GridHeader.Col = 79
                sCrit = GridHeader.Text

                GridHeader.Col = 18
            Else 'S-2230
                GridHeader.Col = 63
                sCrit = GridHeader.Text

                GridHeader.Col = 20
            End If

            ' A row is selectable only when the flag column reads exactly "S" and the receipt is
            ' not empty. For example, flag "S" with an empty receipt falls to the Else branch.
            If GridHeader.Text = "S" And sCrit <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = Me.picOk.Picture
            Else
                ' Rejected rows with an empty column 1 produce no warning.
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    ' bMsgCrit limits the warning to one message per click, however many rows are
                    ' rejected.
                    If Not bMsgCrit Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                        bMsgCrit = True
                    End If
                End If
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Works on whichever lstDados list Index selects, not only the company list, by passing False
    ''' to sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        '====================================================================================================================
        ' Rotina....: cmdTodDes_Click
        ' Objetivo..: Desmarca Todas as Empresas
        ' Data......: 06/08/2005
        ' Parametros: Index As Short
        '====================================================================================================================
        Call sMarcaDesmarcaTodos(lstDados.Item(Index), False)
    End Sub

    ''' <summary>
    ''' Same as cmdTodDes_Click but passes True, so every item of the lstDados list at Index is
    ''' selected.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        '====================================================================================================================
        ' Rotina....: cmdTodSel_Click
        ' Objetivo..: Seleciona todas as Empresas
        ' Data......: 06/08/2005
        ' Parametros: Index As Short
        '====================================================================================================================
        Call sMarcaDesmarcaTodos(lstDados.Item(Index), True)
    End Sub

    ''' <summary>
    ''' Forwards errors raised by the matrícula selector to oErr.CR_ExibeErros, with the selector's
    ''' own type code and a fixed caption.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

        Dim iRet As Short

        iRet = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' Handles a person picked in the selector. The person is added to list 3 only if their type
    ''' code matches an entry of list 2 and they are not already in list 3.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        On Error Resume Next

        ' Lets pending window messages run before the selector's result properties are read.
        DoEvents6()

        If Status Then

            Dim i As Short
            Dim bAchou As Boolean

            With CRMATR1

                bAchou = False

                ' Each list 2 entry starts with a type code followed by "-". The code is the
                ' trimmed text before the first dash, so "01 - Empregado" compares as "01".
                For i = 0 To lstDados.Item(2).ListCount - 1
                    If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados.Item(2).List(i), InStr(lstDados.Item(2).List(i), "-") - 1)) Then
                        bAchou = True
                        Exit For
                    End If
                Next i

                ' A type not found in list 2 only shows a warning; nothing is added.
                If Not bAchou Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical, "Crítica")
                Else
                    ' Duplicate check. The last 10 characters of each list 3 entry hold the person
                    ' code, and Val turns them back into a number to compare with CR_oCodPessoa.
                    For i = 0 To lstDados.Item(3).ListCount - 1
                        If .CR_oCodPessoa = Val(Strings.Right(lstDados.Item(3).List(i), 10)) Then
                            Exit Sub
                        End If
                    Next i

                    ' The 200 spaces push the code out of the visible text. The check above
                    ' depends on CR_fAjustaDireita producing a 10-character field, so a code of
                    ' 123 comes back as 123 from Right(...,10).
                    lstDados.Item(3).AddItem(CStr(.CR_oMatricula) & "  -  " & .CR_oNomePessoa & "  (Filial: " & CStr(.CR_oNroFilial) & ")" & Space(200) & oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10, ""))
                End If

            End With

        End If

    End Sub

#Region "Controles da Barra de Ferramentas"

    ''' <summary>
    ''' Dispatches toolbar buttons by key. Errors jump to Trata_Erro, and every path that reaches
    ''' Fim_Sub restores the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado


        Dim sMsgAuditoria As String

        On Error GoTo Trata_Erro

        sMsgAuditoria = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"                                    'Quando clicado Botão Editar/Incluir da Barra de Ferramentas do Browser

                Call sBloqueiaCampos(False)
                ' Edit mode unlocks the fields and switches the toolbar pattern; CANCELA and
                ' Form_Load restore "2222200".
                CRTBAR1.CR_SetBarra("2211100")              'Habilitando Botões da Barra de Ferramentas
                ' Clears the whole-generation flag, so a later EXCLUI deletes only the selected
                ' grid row.
                iExclGeracao = False

                SSTab1.Tab = 1

            Case "CANCELA"

                Call sLimpaCampos()
                Call sBloqueiaCampos(True)

                CRTBAR1.CR_SetBarra("2222200")              'Habilitando Botões da Barra de Ferramentas

            Case "SALVA"

                ' Without alteration privilege the handler returns before anything is saved.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvAlt, 0) = False Then Exit Sub

                If mTipoEvento = 1 Then 'S-2210

                    With o77AcTrab
                        ' The key comes from the grid row at RowSel; S-2210 takes its occurrence
                        ' date from column 10, while S-2230 uses column 11.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        .IndExportacao = txCampo.Item(0).Text
                        .Exportado = txCampo.Item(1).Text
                        .indRetificacao = txCampo.Item(8).Text

                        .nrRecibo = txCampo.Item(9).Text
                        .Exportado = txCampo.Item(1).Text

                        If .nrReciboRetorno <> txCampo.Item(4).Text Then
                            sMsgAuditoria = " *Recibo Retorno Informado: " & txCampo.Item(4).Text
                        Else
                            sMsgAuditoria = ""
                        End If

                        .nrReciboRetorno = txCampo.Item(4).Text

                        ' Salva(2) runs with the key fields just assigned. Only Retorno = 0 counts
                        ' as success and leads to the audit entry, the refresh and the close.
                        .BuscaChave()
                        .Salva(2)

                        If .Retorno = 0 Then

                            oAudit.CR_Registra("S-2210 Comunicação de Acidente de Trabalho/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & sMsgAuditoria)

                            ' Reloads the grid and then closes the edit through the toolbar's
                            ' close button.
                            Call CmdBusca_Click()
                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBFechar)

                        End If

                    End With

                    ' Runs whether or not the save succeeded.
                    SSTab1.Tab = 0
                ElseIf mTipoEvento = 2 Then 'S-2230

                    With o77AfTemp
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                        ' S-2230 adds a motive and an occurrence type to the key. A column 12
                        ' value like "01-..." gives CodMotivo "01", and column 13 "2-..." gives
                        ' TpOcrAfast 2.
                        .CodMotivo = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                        .TpOcrAfast = Val(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))
                        .IndExportacao = txCampo.Item(0).Text
                        .Exportado = txCampo.Item(1).Text
                        .indRetificacao = txCampo.Item(8).Text

                        .nrRecibo = txCampo.Item(9).Text
                        .Exportado = txCampo.Item(1).Text

                        ' As with S-2210, the old receipt is compared before it is replaced, so
                        ' the audit suffix appears only when the receipt changed.
                        If .nrReciboRetorno <> txCampo.Item(4).Text Then
                            sMsgAuditoria = " *Recibo Retorno Informado: " & txCampo.Item(4).Text
                        Else
                            sMsgAuditoria = ""
                        End If

                        .nrReciboRetorno = txCampo.Item(4).Text

                        .BuscaChave()
                        .Salva(2)

                        If .Retorno = 0 Then

                            oAudit.CR_Registra("S-2230 Afastamento Temporário/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & sMsgAuditoria)

                            Call CmdBusca_Click()
                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBFechar)

                        End If

                    End With

                End If

            ' Deletion needs the exclusion privilege and a Yes answer; any other answer jumps to
            ' Fim_Sub.
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvExc, 0) = False Then Exit Sub

                ' For a whole generation, lstLista.Text is read as date then time: the first 10
                ' characters are the date and characters 14 to 21 the time. For example,
                ' "dd/mm/aaaa - hh:mm:ss" gives the date and "hh:mm:ss".
                If iExclGeracao = True Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & _
                               "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes Then
                        GoTo Fim_Sub
                    End If
                ElseIf oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                    GoTo Fim_Sub
                End If

                ' The hourglass is reset at Fim_Sub, including after an error, since Trata_Erro
                ' resumes there.
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                If mTipoEvento = 1 Then 'S-2210
                    With o77AcTrab

                        ' A whole-generation delete uses the generation's date and time with the
                        ' session company, filial 0 and an empty identification key instead of a
                        ' row's values.
                        If iExclGeracao = True Then
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                            .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        End If

                        ' Only Retorno = 0 leads to the audit entry, the close, the field reset
                        ' and the grid rebuild inside this block.
                        .Exclui()
                        If .Retorno = 0 Then

                            oAudit.CR_Registra("S-2210 Comunicação de Acidente de Trabalho/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBFechar)

                            sLimpaCampos()
                            sMontaGridCAT()
                        End If

                    End With

                    ' Runs whatever Exclui returned. A generation delete reloads lstLista, clears
                    ' the flag and rebuilds the grid, while a row delete repeats the search.
                    If iExclGeracao = True Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        sMontaGridCAT()
                    Else
                        Call CmdBusca_Click()
                    End If
                ElseIf mTipoEvento = 2 Then 'S-2230

                    With o77AfTemp

                        ' Same split as S-2210; a row delete also carries the motive and
                        ' occurrence type parsed from columns 12 and 13.
                        If iExclGeracao = True Then
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                            .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                            .CodMotivo = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                            .TpOcrAfast = Val(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))
                        End If

                        .Exclui()
                        If .Retorno = 0 Then

                            oAudit.CR_Registra("S-2230 Afastamento Temporário/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBFechar)

                            sLimpaCampos()
                            sMontaGridAfastTemp()
                        End If

                    End With

                    ' Mirrors the S-2210 follow-up, rebuilding with sMontaGridAfastTemp.
                    If iExclGeracao = True Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        sMontaGridAfastTemp()
                    Else
                        Call CmdBusca_Click()
                    End If

                End If

        End Select


' Common exit for cancelled prompts, completed branches and handled errors; it restores the
' default pointer.
Fim_Sub:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Any runtime error in the handler is shown through CR_ExibeErros, and execution resumes at
' Fim_Sub.
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim_Sub

    End Sub
#End Region



#Region "Rotinas Relacionadas ao Programa"

    ''' <summary>
    ''' Load order matters here. Connections are set on every data object before any of them is
    ''' queried (oParGlo first), and the selector is configured before it is started.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        '====================================================================================================================
        ' Rotina....: Form_Load
        ' Objetivo..: Rotina de Inicialização do Programa
        ' Data......: 03/08/2005
        '====================================================================================================================

        Call setaHelpContextID(Me)

        Me.Icon = FMDI.Icon                                  'Definindo Icone MDI para o Form
        Me.Top = 0
        Me.Left = 0
        ' Privilege index later passed to CR_f76ChecaUsrPriv by SALVA and EXCLUI.
        lsUsrPrivInd = P_Priv.CatAfEst

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Each data object gets the session's connection and database class. Some use BD/TipoBanco
        ' and others BDConexao/BDClasse.
        oHstAfa.BD = HSIS.BDConexao
        oHstAfa.TipoBanco = HSIS.BDClasse

        oHstADO.BD = HSIS.BDConexao
        oHstADO.TipoBanco = HSIS.BDClasse

        With oSauCslt
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With o77AcTrab
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With o77AcTrabAgCaus
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With o77AcTrabPAtg
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With Me.o77AfTemp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' Reads global parameter 9 as a single record. sNaoInfAtestado is set to its trimmed
        ' content only when Retorno = 0; otherwise it keeps its earlier value.
        oParGlo.GloNroSequencial = 9
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            sNaoInfAtestado = Trim(oParGlo.GloConteudoParam)
        End If

        'Atributo Tipo de Categoria
        ReDim vtESTipoCategoria(11)
        ' Element 0 is left unset. Element n holds code n-2 from element 2 on, so element 2 is
        ' code 1 and element 11 is code 10, and element 1 is the blank code 0.
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        'Atributo Tipo de Vinculo
        ReDim vtESTipoVinculo(10)
        ' Only elements 1 to 5 are filled, and the codes jump from 3 to 9, so position no longer
        ' follows the code after element 4.
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' All selector filters are Nulo, so no cadastro, person type or situation restriction is
        ' set before CR_fStartMATRIC starts the control.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.Nulo
            .Pessoa = CRSelMat80.crEnumTipoPessoa.Nulo
            .Situacao = CRSelMat80.crEnumUltimaSituacao.Nulo
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(Me.CRMATR1)

        ' All four tabs are made visible, so the three sCarregaDados calls below always run.
        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True 'Filtros
        SSTab2.TabVisible(1) = True 'ListaGeracao
        SSTab2.TabVisible(2) = True 'CAT S-2210
        SSTab2.TabVisible(3) = True 'Afastamenos Temporários S-2230

        ' Both event types are listed and both start selected.
        lstDados.Item(4).AddItem("Comunicação de Acidente de Trabalho (S-2210)")
        lstDados.Item(4).Selected(0) = True

        lstDados.Item(4).AddItem("Afastamentos Temporários (S-2230)")
        lstDados.Item(4).Selected(1) = True

        If SSTab2.TabVisible(0) Then
            'Mostra Empresas
            Call sCarregaDados(0)
        End If

        If SSTab2.TabVisible(1) Then
            'Mostra Grupo Afastamentos
            Call sCarregaDados(1)
        End If

        If SSTab2.TabVisible(2) Then
            'Mostra Tipo de Pessoa
            Call sCarregaDados(2)
        End If

        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()
        ' Competence is year followed by a two-digit month; Format6 with "0#" turns month 3 into
        ' "03".
        txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#")

        ' Choosing the first event-type option is the last load step, after the lists and field
        ' sizes are set up.
        opTipoEvento.Item(0).Value = True

    End Sub


    ''' <summary>
    ''' Clears midEvento when the form closes, with errors ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        On Error Resume Next

        midEvento = ""

    End Sub
#End Region

End Class
