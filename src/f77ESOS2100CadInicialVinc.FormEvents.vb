' Edits and deletes the worker records of the S-2200, S-2300 and S-2190 events held in oEsoS2100,
' and sets up the form for each event type. mTipoEvento picks the variant. Form_Load uses it to
' set the privilege indicator, captions, layout and disabled MDI menu items, and the toolbar
' handler uses it for the audit text and for choosing which list to reload. Form_Load gives every
' data object the HSIS connection before any list or grid is loaded. Save and single-row delete
' take their key from the selected GridHeader row. After a successful change the screen is
' refreshed and the toolbar is returned to its idle state by a programmatic Cancel click.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports CRSegMgr80
Imports CRSelMat80
Imports CRToolBar80

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VB6Form

    ''' <summary>
    ''' Dispatches on Button.Key, and keys not listed do nothing. Any runtime error jumps to
    ''' L_Err_Clicado, which reports it and resumes at L_Exit so the mouse pointer is always reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L_Err_Clicado

        Dim lsMsg As String = ""
        Dim lsObs As String = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA" '---> Edita
                Call sBloqueiaCampos(False)
                ' Puts the toolbar in its editing pattern. CANCELA and Form_Load restore the idle
                ' pattern "2222200".
                CRTBAR1.CR_SetBarra("2211100")
                ' Clearing the flag means a later EXCLUI removes only the selected grid row, not
                ' the whole generation chosen in lstLista.
                iExclGeracao = False
                SSTab1.Tab = 1
            Case "CANCELA"
                ' Also reached without a user click, through CR_ClicaBotao(crTBCancelar) after a
                ' successful save or delete and from F4 on an empty grid cell.
                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA" '---> Persiste os Dados
                ' The privilege indicator was chosen per event type in Form_Load. If the check
                ' fails, nothing is written and the form stays in edit mode.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.crPrivGravar, 0) Then
                    Exit Sub
                End If
                With oEsoS2100
                    ' The key comes from grid columns 1 to 4 and 9 of the selected row. With
                    ' Option Strict Off, the cell text is converted to each property's type
                    ' implicitly, so a malformed cell raises an error that goes to the handler.
                    .DataGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = Me.GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .chvIdentificacao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .IndExportacao = Me.txCampo(0).Text
                    .Exportado = Me.txCampo(1).Text
                    .nrRecibo = Me.txCampo(2).Text
                    .indRetificacao = Me.txCampo(3).Text
                    ' Compares the value already held in oEsoS2100 with the typed one before
                    ' overwriting it. For example, if the stored value is empty and 123 is typed,
                    ' lsObs becomes " *Recibo Retorno Informado: 123" and is appended to the audit
                    ' line. Unchanged values add nothing.
                    If .nrReciboRetorno <> Me.txCampo(4).Text Then
                        lsObs = " *Recibo Retorno Informado: " & Me.txCampo(4).Text
                    Else
                        lsObs = ""
                    End If
                    .nrReciboRetorno = Me.txCampo(4).Text
                    ' The key fields must be assigned before BuscaChaveInteira runs, and that call
                    ' comes before Salva.
                    .BuscaChaveInteira()
                    .Salva(2)

                    ' Returns to the first tab whether or not the save succeeded.
                    SSTab1.Tab = 0

                    ' Retorno 0 is treated as success. Any other value skips the audit, the
                    ' refresh and the Cancel, so the fields stay unlocked for another attempt.
                    If .Retorno = 0 Then
                        If mTipoEvento = 1 Then
                            ' There is no branch for mTipoEvento 8, so a save in that mode writes
                            ' no audit entry.
                            Call oAudit.CR_Registra("S2200 Cadastramento Inicial do Vínculo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsObs)
                        ElseIf mTipoEvento = 2 Then
                            Call oAudit.CR_Registra("S2200 Admissões/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsObs)
                        ElseIf mTipoEvento = 3 Then
                            Call oAudit.CR_Registra("S2300 Trabalhador Sem Vínculo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsObs)
                        ElseIf mTipoEvento = 4 Then
                            Call oAudit.CR_Registra("S2190 Admissões Preliminares/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsObs)
                        End If
                        ' Reloads the grid first, then the Cancel click locks the fields and
                        ' restores the idle toolbar.
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBCancelar)
                    End If

                End With

            Case "EXCLUI" '---> Exclui
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.crPrivExcluir, 0) Then
                    Exit Sub
                End If

                ' When the flag is set, the whole generation selected in lstLista is deleted, and
                ' the user confirms with a custom message instead of the stock one.
                If iExclGeracao Then
                    ' The list text is read by position: characters 1 to 10 are taken as the date
                    ' and 14 to 21 as the time. The list items must keep that layout or the wrong
                    ' key is built.
                    lsMsg = " Você confirma a exclusão de toda geração" & _
                            " Data: " & VB.Left(Me.lstLista.Text, 10) & _
                            "  Hora: " & Mid(Me.lstLista.Text, 14, 8)
                    ' DefaultButton2 makes No the default. Any answer other than Yes leaves the
                    ' Select and ends at L_Exit without deleting.
                    If MsgBox6(lsMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                End If

                ' The hourglass is reset at L_Exit, which every path below reaches after End
                ' Select.
                MousePointer = MousePointerConstants.vbHourglass
                With oEsoS2100
                    If iExclGeracao Then
                        ' A generation delete builds its key from the list text and
                        ' HSIS.CodEmpresa, with filial 0 and an empty identification key, rather
                        ' than from a grid row.
                        .DataGeracao = VB.Left(Me.lstLista.Text, 10)
                        .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        ' Same grid columns as SALVA, so both operations address the same record.
                        .DataGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = Me.GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = Me.GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    End If
                    .Exclui()

                    ' Only on success are the audit written, the fields cleared and the grid
                    ' rebuilt.
                    If .Retorno = 0 Then
                        If mTipoEvento = 1 Then
                            Call oAudit.CR_Registra("S2200 Cadastramento Inicial do Vínculo/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 2 Then
                            Call oAudit.CR_Registra("S2200 Admissões/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 3 Then
                            Call oAudit.CR_Registra("S2300 Trabalhador Sem Vínculo/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 4 Then
                            Call oAudit.CR_Registra("S2190 Admissões Preliminares/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        End If
                        Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBCancelar)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If

                End With

                ' Runs whatever Retorno was. After a generation delete the list for the current
                ' event type is reloaded, with type 4 reusing the admission list. Otherwise the
                ' search is repeated for the single-row case.
                If iExclGeracao Then
                    If mTipoEvento = 1 Then
                        Call sCarregaListaVincInicial()
                    ElseIf mTipoEvento = 2 Then
                        Call sCarregaListaAdmissao()
                    ElseIf mTipoEvento = 3 Then
                        Call sCarregaListaTrabSemVinc()
                    ElseIf mTipoEvento = 4 Then
                        Call sCarregaListaAdmissao()
                    ElseIf mTipoEvento = 8 Then
                        Call sCarregaListaSemVinc()
                    End If
                    ' Resets the mode so the next delete targets a single row unless the flag is
                    ' set again.
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

        End Select

L_Exit:

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

L_Err_Clicado:

        ' Shows the error number and description through oErr. Resume L_Exit then clears the error
        ' state and restores the pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L_Exit
        Resume

    End Sub

    ''' <summary>
    ''' Activate fires each time the form regains focus, so a non-empty midEvento reloads the screen
    ''' for that id on every activation.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        If midEvento <> "" Then
            Call sCarregaTelaId()
        End If

    End Sub

    ''' <summary>
    ''' F4 passes the grid and an event code to GridToXcell. Types 1 and 2 map to S2200 and types 3
    ''' and 8 to S2300. Any other type leaves the code as an empty string.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        Dim iCampo As String = ""

        If mTipoEvento = 1 Then
            iCampo = "S2200"
        ElseIf mTipoEvento = 2 Then
            iCampo = "S2200"
        ElseIf mTipoEvento = 3 Then
            iCampo = "S2300"
        ElseIf mTipoEvento = 4 Then
            iCampo = "S2190"
        ElseIf mTipoEvento = 8 Then
            iCampo = "S2300"
        End If

        If KeyCode = vbKeyF4 Then
            With GridHeader
                ' On an empty current cell it moves the cursor to row 1, column 2, returns the
                ' toolbar to idle and exports nothing.
                If Trim(.Text) = "" Then
                    .Col = 2
                    .Row = 1
                    Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crTBCancelar)
                    Exit Sub
                Else
                    If (KeyCode = vbKeyF4) Then Call GridToXcell(GridHeader, iCampo)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Configures the layout and privileges for mTipoEvento, wires the database into every data
    ''' object, builds the lookup tables and the selector, and then loads the initial data.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call setaHelpContextID(Me)

        ' Uses the MDI parent's icon and docks the form at its top-left corner.
        Me.Icon = CType(CR77LibView.FMDI, VB6Form).Icon
        Me.Top = 0
        Me.Left = 0

        SSTab1.Tab = 0

        ' Types 1 and 8 show the reference-date frame and a taller, higher list. Types 2, 3 and 4
        ' show the competence and generation-interval frames instead. Each branch disables some
        ' MDI menu entries, and nothing in this file turns them back on.
        If mTipoEvento = 1 Then
            lsUsrPrivInd = P_Priv.CadIniVinc
            Me.Caption = "Cadastramento Inicial"
            lblTitulo.Caption = "Cadastramento Inicial (S-2200)"
            lblDescrTitulo.Caption = "Rotina de geração do cadastramento inicial de trabalhador COM vínculo."
            lblTitLista.Top = 1380
            lstLista.Height = 6200
            lstLista.Top = 1600
            frCompetencia.Visible = False
            frIntervaloGeracao.Visible = False
            frDtReferencia.Visible = True
            cmdAtualizacao.Caption = "Geração Cad. Inicial do Vínculo"
            CR77LibView.FMDI.mnueSocEventos(0).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(1).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(2).Enabled = False
            CR77LibView.FMDI.mnueSocialTipoEventosCadINI(2).Enabled = False
            frGeracao.Caption = "Geração Cad. Inicial do Vínculo"
        ElseIf mTipoEvento = 2 Then
            lsUsrPrivInd = P_Priv.Admissao
            Me.Caption = "Admissões"
            lblTitulo.Caption = "Admissões (S-2200)"
            lblDescrTitulo.Caption = "Rotina de geração das admissões."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Geração Admissões"
            CR77LibView.FMDI.mnueSocialTipoEventos(7).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(0).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(2).Enabled = False
            frGeracao.Caption = "Geração Admissões"

        ElseIf mTipoEvento = 3 Then
            lsUsrPrivInd = P_Priv.TrabSVinc
            Me.Caption = "Trabalhador Sem Vínculo - Início"
            lblTitulo.Caption = "Trabalhador Sem Vínculo - Início  (S-2300)"
            lblDescrTitulo.Caption = "Rotina do evento trabalhador sem vínculo - início."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Geração Trabalhador Sem Vínculo"
            CR77LibView.FMDI.mnueSocialTipoEventos(7).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(0).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(1).Enabled = False
            frGeracao.Caption = "Geração Trabalhador Sem Vínculo"

        ElseIf mTipoEvento = 4 Then
            lsUsrPrivInd = P_Priv.AdmPrelim
            Me.Caption = "Registro Preliminar"
            lblTitulo.Caption = "Admissão de Trabalhador - Registro Preliminar (S-2190)"
            lblDescrTitulo.Caption = "Rotina de geração das admissões."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Registro Preliminar"
            CR77LibView.FMDI.mnueSocialTipoEventos(7).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(1).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(2).Enabled = False
            frGeracao.Caption = "Registro Preliminar"

        ElseIf mTipoEvento = 8 Then
            ' Type 8 reuses the CadIniVinc privilege of type 1 but uses its own captions and
            ' S-2300 titles.
            lsUsrPrivInd = P_Priv.CadIniVinc
            Me.Caption = "Cadastramento Inicial"
            lblTitulo.Caption = "Cadastramento Inicial (S-2300)"
            lblDescrTitulo.Caption = "Rotina de geração do cadastramento inicial de trabalhador SEM vínculo."
            lblTitLista.Top = 1380
            lstLista.Height = 6200
            lstLista.Top = 1600
            frCompetencia.Visible = False
            frIntervaloGeracao.Visible = False
            frDtReferencia.Visible = True
            cmdAtualizacao.Caption = "Geração Trabalhador Sem Vínculo"
            CR77LibView.FMDI.mnueSocEventos(0).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(1).Enabled = False
            CR77LibView.FMDI.mnueSocEventos(2).Enabled = False
            CR77LibView.FMDI.mnueSocialTipoEventosCadINI(1).Enabled = False
            frGeracao.Caption = "Geração Trabalhador Sem Vínculo"

        End If

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("2222200")

        ' All data objects share the HSIS connection and class. These assignments must come before
        ' sCarregaDados, sMontaGrid and the list loads further down.
        oEsoS2100.BDConexao = HSIS.BDConexao
        oEsoS2100.BDClasse = HSIS.BDClasse
        oEsoS2100Dep.BDConexao = HSIS.BDConexao
        oEsoS2100Dep.BDClasse = HSIS.BDClasse

        oEmp.CR_BDClasse = HSIS.BDClasse
        oEmp.CR_BDConexao = HSIS.BDConexao

        oEmp.CR_TempPath = HSIS.DiretorioTemp

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oGRPS.BD = HSIS.BDConexao
        oGRPS.TipoBanco = HSIS.BDClasse

        oHorar.BDConexao = HSIS.BDConexao
        oHorar.BDClasse = HSIS.BDClasse

        oHorarDia.BDConexao = HSIS.BDConexao
        oHorarDia.BDClasse = HSIS.BDClasse

        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse

        oSauASO.BD = HSIS.BDConexao
        oSauASO.TipoBanco = HSIS.BDClasse

        oAgInt.BDConexao = HSIS.BDConexao
        oAgInt.BDClasse = HSIS.BDClasse

        oInstEns.BDConexao = HSIS.BDConexao
        oInstEns.BDClasse = HSIS.BDClasse

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        ' ReDim 11 gives indices 0 to 11. Only 1 to 11 are filled, so index 0 keeps default
        ' values, and index 1 holds code 0 with an empty description.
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
        vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' ReDim 10 gives indices 0 to 10, but only 1 to 5 are filled and the rest keep default
        ' values. The index is not the code: code 9 sits at index 5.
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

        ' The selector is configured here and must be set up before CR_fStartMATRIC starts it on
        ' CRMATR1.
        With MATRIC
            .Cadastro = crEnumTipoCadastro.crListaAdmitidos
            .Pessoa = crEnumTipoPessoa.crTodasPessoas
            .Situacao = crEnumUltimaSituacao.crAtivas
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(Me.CRMATR1)

        SSTab2.Tab = 0
        SSTab1.Tab = 0

        ' All four tabs are made visible, so the three checks below always load data for tabs 0, 1
        ' and 2. Tab 3 gets no sCarregaDados call here.
        Me.SSTab2.TabVisible(0) = True
        Me.SSTab2.TabVisible(1) = True
        Me.SSTab2.TabVisible(2) = True
        Me.SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) Then
            Call sCarregaDados(0)
        End If

        If SSTab2.TabVisible(1) Then
            Call sCarregaDados(1)
        End If

        If SSTab2.TabVisible(2) Then
            Call sCarregaDados(2)
        End If

        ' The grid is built, the fields are locked and the field sizes are set before any list is
        ' filled.
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' Types 1 and 8 fill their list right away. The other types start with an empty list and a
        ' default competence: the four-digit current year followed by the month padded to two
        ' digits, so month 3 becomes 03, giving a yyyyMM string.
        If mTipoEvento = 1 Then
            Call sCarregaListaVincInicial()
        ElseIf mTipoEvento = 8 Then
            Call sCarregaListaSemVinc()
        Else
            Me.txeCompet.Text = Year(Today) & Format6(Month(Today), "0#", 0, 0)
        End If

    End Sub

End Class
