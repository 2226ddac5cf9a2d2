' Lists S-2299 worker termination records ("Desligamento Trabalhador - RGPS/RPPS") and lets the
' user edit, save, delete and print them through a toolbar, a list of generations (lstLista) and a
' header grid (GridHeader). Form_Load gives every data object the session's database connection,
' lays out both grids, fills the category and link-type tables and loads the first data. Clicking
' a grid row copies that row's key columns into oEsoS2299Rem, loads the record and fills four
' editable text boxes; SALVA and EXCLUI read the same grid columns back as the key. The shared
' flag iExclGeracao chooses the delete scope: lstLista_Click sets it for deleting a whole
' generation, and EDITA and a double-click clear it for deleting one record. Toolbar states are
' passed to CR_SetBarra as digit strings, and each action resets them.
Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Chooses the action by the button's Key. Any exception goes to the shared error display, and
    ''' the Finally block restores the default mouse pointer on every exit, including the early Exit
    ''' Sub after a failed privilege check or a declined confirmation.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Try
            Select Case Button.Key 'verifica o botao que foi pressionado
                Case "SAI" '&Sair
                    Me.Close()
                Case "EDITA" 'Alterar
                    sBloqueiaCampos(False)
                    CRTBAR1.CR_SetBarra("2211101")
                    ' Editing always works on a single grid row, so this clears the
                    ' whole-generation delete mode that lstLista_Click may have set.
                    iExclGeracao = False

                    SSTab1.Tab = 1

                Case "CANCELA" 'Cancelar
                    ' Cancel clears the fields, disables the detail buttons, locks the fields
                    ' again, returns to the first tab and puts the toolbar back in the same state
                    ' Form_Load sets.
                    sLimpaCampos()

                    sBloqueiaCampos(True)
                    SSTab1.Tab = 0

                    CRTBAR1.CR_SetBarra("2222201")
                Case "SALVA" 'Salvar
                    ' Uses the privilege index set in Form_Load. Without write permission the
                    ' handler returns and nothing is saved.
                    If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivGravar, 0) Then Exit Sub


                    With oEsoS2299Rem

                        ' Key columns of the selected grid row: 1 date, 2 time, 3 company, 4
                        ' competência, 5 filial, 7 CPF, 10 identification key. EXCLUI and
                        ' GridHeader_Click use the same mapping, so a change to the grid layout
                        ' must be made in all three places.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                        ' txCampo indexes 0, 1, 8 and 9 map to IndExportacao, Exportado,
                        ' indRetificacao and nrRecibo. sBloqueiaCampos, sDefineTamCampo,
                        ' sLimpaCampos and GridHeader_Click use the same four indexes.
                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = txCampo(8).Text
                        .nrRecibo = txCampo(9).Text

                        ' BuscaChave runs after the key fields are set. Exportado is then assigned
                        ' again from the text box, so Salva receives the value on screen whatever
                        ' BuscaChave left in the property.
                        .BuscaChave()

                        .Exportado = txCampo(1).Text
                        .Salva(2)
                        ' Retorno 0 counts as success. Only then is the audit entry written and
                        ' the grid reloaded, followed by a simulated click on the Localiza button.
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2299 Desligamento Trabalhador - RGPS/RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLocaliza)
                        End If
                    End With
                Case "EXCLUI" 'Excluir
                    If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivApagar, 0) Then Exit Sub

                    ' In generation mode the prompt shows the date from the first 10 characters of
                    ' the list entry and the time from the 8 characters starting at position 14.
                    ' Entries loaded into lstLista must keep that layout.
                    If iExclGeracao Then
                        If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & _
                                       "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then Exit Sub
                    Else
                        ' The single-record path continues only when the stored message returns 6,
                        ' which is the value of MsgBoxResult.Yes.
                        If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then Exit Sub
                    End If

                    ' The Finally block resets the hourglass even when Exclui throws.
                    Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                    With oEsoS2299Rem

                        If iExclGeracao Then
                            ' For a whole generation the key is the date and time from the list,
                            ' the session's company, filial 0, and an empty CPF and identification
                            ' key. Only generation-level fields identify the rows passed to
                            ' Exclui.
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .NroFilial = 0
                            .cpfTrab = ""
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        End If
                        ' Success is judged by Retorno as in SALVA. Fields are cleared and the
                        ' grid is rebuilt only when Retorno is 0.
                        .Exclui()

                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2299 Desligamento Trabalhador - RGPS/RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLocaliza)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With

                    ' The mode flag is cleared here whether or not Exclui succeeded. Both paths
                    ' then reload the list on the line after the If block.
                    If iExclGeracao Then
                        sCarregaLista()
                        iExclGeracao = False
                        sMontaGrid()
                    Else
                        CmdBusca_Click()
                    End If
                    sCarregaLista()
                Case "IMPRIME" 'Imprimir
                    ' Opens the print form modelessly. DoEvents lets it paint before this form
                    ' refreshes.
                    f77ESOS2299ImpressaoFecham.Show(0, Nothing)
                    VBLibrary.VB6Methods.DoEvents6()
                    Me.Refresh()
            End Select

            Exit Sub

        Catch ex As Exception
            X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Finally
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: every data object gets its connection before sCarregaDados and sMontaGrid
    ''' query data at the end of this handler.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon

        Me.Top = 0
        Me.Left = 0

        ' This privilege index is what SALVA and EXCLUI check before writing.
        lsUsrPrivInd = L_LIB.P_Priv.Desligam

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222201")

        ' Each object takes the session's connection and database class. Some objects name these
        ' properties BD/TipoBanco and others BDConexao/BDClasse.
        With oParCalc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oEstCUs
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoS2299Rem

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoS2299RemMV

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoS2299RemPJ

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoS2299RemRec

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecIt

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecPlSauOp

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecPlSauOpDep

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecPAnt

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoS2299RemRecItPAnt

            .BDConexao = CR77LibLogin.HSIS.BDConexao

            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oDep
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With


        With CR77Lib.oEmp
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao

            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
        End With


        With oFilial
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oParGlo
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        With oParFil
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With


        ' Selects the second tab once and leaves the first tab showing.
        SSTab1.Tab = 1
        SSTab1.Tab = 0
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        ' Val of the trimmed module option becomes iMetodoRateio. Text that does not start with a
        ' number gives 0.
        iMetodoRateio = Val(Trim(sParam))
        With GridHeader
            ' The visible row count is derived from the control height at 230 twips per row, so a
            ' height of 4600 gives 20 rows.
            .Rows = .Height / 230
            ' Columns run from 0 to 46. Column 0 has width 0 but holds the check picture toggled
            ' in GridHeader_Click, and column 17 is also hidden. Column 15 is the return-receipt
            ' flag, 18 the S-2299 key and 46 the receipt read by GridHeader_Click.
            .Cols = 47
            .ColWidth(0) = 0
            .ColWidth(1) = 1000
            .ColWidth(2) = 1000
            .ColWidth(3) = 1000
            .ColWidth(4) = 1000
            .ColWidth(5) = 1000
            .ColWidth(6) = 2500
            .ColWidth(7) = 1300
            .ColWidth(8) = 1300
            .ColWidth(9) = 1300
            .ColWidth(10) = 1800
            .ColWidth(11) = 1500
            .ColWidth(12) = 1500
            .ColWidth(13) = 2500
            .ColWidth(14) = 1300
            .ColWidth(15) = 1300
            .ColWidth(16) = 1000
            .ColWidth(17) = 0
            .ColWidth(18) = 3500
            .ColWidth(19) = 1400
            .ColWidth(20) = 4000
            .ColWidth(21) = 1400
            .ColWidth(22) = 1400
            .ColWidth(23) = 2500
            .ColWidth(24) = 1200
            .ColWidth(25) = 1500
            .ColWidth(26) = 3500
            .ColWidth(27) = 1800
            .ColWidth(28) = 3000
            .ColWidth(29) = 1500
            .ColWidth(30) = 1500
            .ColWidth(31) = 1500
            .ColWidth(32) = 1800
            .ColWidth(33) = 1600
            .ColWidth(34) = 1600
            .ColWidth(35) = 1600
            .ColWidth(36) = 1600
            .ColWidth(37) = 2000
            .ColWidth(38) = 5000
            .ColWidth(39) = 1600
            .ColWidth(40) = 1400
            .ColWidth(41) = 1400
            .ColWidth(42) = 1400
            .ColWidth(43) = 1400
            .ColWidth(44) = 2000
            .ColWidth(45) = 1800
            .ColWidth(46) = 4000
            Dim iCol As Int16
            For iCol = 0 To 46
                .FixedAlignment(iCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            Next
        End With

        ' ReDim(11) gives indexes 0 to 11. Filling starts at 1, so each code is its index minus 1,
        ' and entry 1 is the blank choice with code 0.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Entries 1 to 5 hold codes 0, 1, 2, 3 and 9, with entry 1 again the blank choice.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crCadFunc
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crPessoaFis
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTodas
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"

            ' CRMATR1 is copied to a local for the call and then assigned back, so any replacement
            ' made through the parameter reaches the field.
            Dim tMATRIC As CRSelMat80.CRMATR = CRMATR1
            Dim RetSelMat As Boolean = CRLibMatric.CR_fStartMATRIC(tMATRIC)
            CRMATR1 = tMATRIC

        End With


        With grCot
            ' Row count uses 235 twips per row. Column 2, headed "?", is the marker column toggled
            ' in grCot_Click, and column 6 is hidden.
            .Rows = grCot.Height / 235
            .Cols = 7
            .ColWidth(0) = 700
            .ColWidth(1) = 3420
            .ColWidth(2) = 375
            .ColWidth(3) = 1100
            .ColWidth(4) = 1100
            .ColWidth(5) = 895
            .ColWidth(6) = 0

            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Row = 0
            .Col = 0
            .Text = "Folha"
            .Col = 1
            .Text = "Denominação"
            .Col = 2
            .Text = "?"
            .Col = 3
            .Text = "Inic. Vig."
            .Col = 4
            .Text = "Fim Vig."
            .Col = 5
            .Text = "Carac."
        End With

        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        ' All three tabs were just made visible, so data for tabs 0, 1 and 2 is always loaded. Tab
        ' 3 has no load call.
        If SSTab2.TabVisible(0) Then sCarregaDados(0)
        If SSTab2.TabVisible(1) Then sCarregaDados(1)
        If SSTab2.TabVisible(2) Then sCarregaDados(2)

        sMontaGrid()
        ' The fields start locked until EDITA or a double-click unlocks them.
        sBloqueiaCampos(True)

        sDefineTamCampo()

        ' Competência is the four-digit year followed by the month padded to two digits, so month
        ' 3 appends "03".
        txeCompet.Text = Year(Today()) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)
        txeCompetFiltro.Text = Year(Today()) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next

        ' On Error Resume Next lets the form close even if clearing midEvento fails.
        midEvento = ""
    End Sub

    ''' <summary>
    ''' Toggles the picOk marker in column 2 of the clicked row, but only for rows with text in
    ''' column 0. Markers are compared by object identity (Is), so only that exact picture counts as
    ''' marked.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim iR As Int16
        Dim i As Int16
        Dim iCont As Int16
        iR = grCot.Row

        grCot.Col = 0
        If grCot.Text <> "" Then

            grCot.Col = 2 'indicador desconto
            If grCot.CellPicture Is picOk.Picture Then
                grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                grCot.CellPicture = picOk.Picture
            End If

            'verifica quantos foram marcados
            iCont = 0
            ' Starts at 1 to skip the header row. Moving Row during the count changes the current
            ' cell, so the clicked row is restored afterwards.
            For i = 1 To grCot.Rows - 1 Step 1
                grCot.Row = i
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    iCont = iCont + 1
                End If
            Next i
            grCot.Row = iR
        End If

    End Sub

    ''' <summary>
    ''' Setting .Col picks a column of the clicked row. A blank date in column 1 means an empty row,
    ''' so the handler triggers Localiza instead of loading a record.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        Dim sRecibo As String = ""

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLocaliza)
                Exit Sub
            Else
                cmd5001.Enabled = True
                cmd5003.Enabled = True
            End If
        End With

        ' In event-deletion mode a row can be checked only if column 15 is "S" and column 46 holds
        ' a receipt. Other rows get an error message and their check picture cleared.
        If idEvExcl And cmdExcluiEvento.Enabled = True Then
            With GridHeader
                .Col = 1  'DataGeração
                If .Text = "" Then Exit Sub

                'existe pelo menos um bloco de remuneração
                .Col = 46
                sRecibo = .Text

                .Col = 15 ' recibo retorno
                If .Text <> "S" Or sRecibo = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else

                    .Col = 0
                    If .CellPicture Is picOk.Picture Then
                        .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .CellPicture = picOk.Picture
                    End If

                End If


            End With
        End If

        'inclusao
        cmdExcluiEvento.Enabled = True

        'alteração

        With oEsoS2299Rem

            ' MontaSet loads the record for these key columns with TotalSet False. When Retorno is
            ' nonzero the handler returns and the text boxes keep their previous contents.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False
            .MontaSet()

            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo

            ' Toolbar state for a row that has been loaded but is not yet being edited.
            CRTBAR1.CR_SetBarra("2122201")
        End With

        ' These detail buttons stay enabled until sLimpaCampos disables them again.
        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdOutrosVinc.Enabled = True
        cmdRemPerAnt.Enabled = True

Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Shows the error, then Resume Saida restores the mouse pointer and leaves.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Saida
        Resume
    End Sub

    ''' <summary>
    ''' A blank row triggers Localiza. Otherwise the trimmed S-2299 key from column 18 is given to
    ''' the summary panel before it opens modelessly, and the form then enters edit mode exactly as
    ''' EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbLocaliza)
                Exit Sub
            Else
                .Col = 18 'chave S-2299
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 1
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End With


        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211101")
        SSTab1.Tab = 1
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Choosing a generation clears the fields, disables export and, when the list has entries,
    ''' reruns the search and switches on whole-generation delete mode.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click


        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212201")
            iExclGeracao = True
            cmd5001.Enabled = True
            cmd5003.Enabled = True
        End If

        ' Row 0 is the fixed header, so no data row stays selected until the user clicks one.
        GridHeader.RowSel = 0

    End Sub

    ''' <summary>
    ''' True locks the four editable fields and False unlocks them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub
    Public Sub sDefineTamCampo()
        ' Three of the fields take one character each; the receipt number takes up to 40.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40

    End Sub
    ''' <summary>
    ''' Clears the four fields and disables every detail button that GridHeader_Click enables.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        'Processo Judicial
        cmdProcJud.Enabled = False
        'Remuneração de Periodo Apuração 51003
        cmdRemPerApur.Enabled = False
        'Outro Vínculo
        cmdOutrosVinc.Enabled = False
        cmdRemPerAnt.Enabled = False
        cmd5001.Enabled = False
        cmd5003.Enabled = False

    End Sub

End Class
