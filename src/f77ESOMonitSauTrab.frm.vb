' Maintains eSocial health-monitoring (S-2220) and toxicology-exam (S-2221) event records for the
' generation chosen in lstLista and listed in GridHeader. Clicking a grid row loads that record
' into four edit fields, which SALVA writes back; EXCLUI deletes either one row or a whole
' generation. mTipoEvento selects which business object (oEsoMonitSau or oEsoExameToxTrab) every
' handler uses. iExclGeracao is set by lstLista_Click and cleared by EDITA or a double-click, and
' it decides the scope of a deletion. Form_Load must bind every data object to the HSIS connection
' before any handler runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports CR77Lib

Partial Friend Class f77ESOMonitSauTrab
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Handles a person returned by the selector. The person is accepted only if their type code
    ''' matches an entry in lstDados(2), and is added to lstDados(3) only if not already listed
    ''' there.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim h As Short
        Dim iAchou As Boolean

        On Error Resume Next

        ' Lets pending UI messages run before the selector's result is read.
        DoEvents6()

        If Status = True Then
            With CRMATR1

                iAchou = False
                For h = 0 To lstDados(2).ListCount - 1
                    ' The type code is the trimmed text before the first "-" of each item, e.g.
                    ' "01 - Empregado" gives InStr 4, Left 3 = "01 ", Trim "01". An item with no
                    ' "-" raises an error that On Error Resume Next skips.
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(h), InStr(lstDados(2).List(h), "-") - 1)) Then
                        iAchou = True
                        Exit For
                    End If
                Next h

                If Not iAchou Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                Else
                    For h = 0 To lstDados(3).ListCount - 1
                        ' The person code is stored right-aligned in the last 10 characters of
                        ' each item, e.g. "       123" gives Val 123, so a duplicate person leaves
                        ' without adding anything.
                        If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(h), 10)) Then Exit Sub
                    Next h

                    ' Space(200) pushes the padded code past the visible text, which keeps it
                    ' readable by the Right(..., 10) duplicate check above.
                    lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" &
                        Space(200) & CR77Lib.oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by key. Errors go to Erro, and every path except SAI ends at
    ''' Saida, which restores the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro
        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                ' Clearing the flag makes a later EXCLUI delete only the selected grid row, not
                ' the whole generation.
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"

                ' The privilege index comes from Form_Load; without edit rights the save ends
                ' silently.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEnumPriv_Altera, 0) Then Exit Sub

                ' Only event types 1 and 2 are handled; any other value saves nothing.
                If mTipoEvento = 1 Then
                    With oEsoMonitSau
                        ' The record key is rebuilt from the selected grid row: columns 1–4, 9 and
                        ' 30, plus tpASO from the first two characters of column 31, e.g. "2 -
                        ' ..." gives Val("2 ") = 2.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                        .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        ' CShort raises an error on an empty or non-numeric field, which lands in
                        ' Erro and skips the save.
                        .indRetificacao = CShort(txCampo(8).Text)
                        .nrRecibo = txCampo(9).Text

                        ' Exportado is assigned again after BuscaChave, so the value saved is the
                        ' one typed in the field, whatever BuscaChave loaded.
                        .BuscaChave()
                        .Exportado = txCampo(1).Text
                        .Salva(2)

                        ' Only on success is the change audited, the grid re-queried and the
                        ' cancel button triggered to clear and lock the fields.
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2220 MonitSaúdeTrab/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)
                        End If
                    End With
                ElseIf mTipoEvento = 2 Then
                    ' Same steps as the S-2220 branch, using the toxicology object and the S-2221
                    ' audit prefix.
                    With oEsoExameToxTrab
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                        .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = CShort(txCampo(8).Text)
                        .nrRecibo = txCampo(9).Text

                        .BuscaChave()
                        .Exportado = txCampo(1).Text
                        .Salva(2)

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2221 ExameToxTrab/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)
                        End If
                    End With
                End If

            Case "EXCLUI"

                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEnumPriv_Exclui, 0) Then Exit Sub

                ' A whole-generation delete reads the list text as a 10-character date, a
                ' 3-character separator and an 8-character time starting at position 14; a
                ' single-row delete uses the standard message instead.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8),
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        ' Declining the confirmation skips the hourglass and the deletion; Saida
                        ' still resets the pointer.
                        GoTo Saida
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        GoTo Saida
                    End If
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                If mTipoEvento = 1 Then

                    With oEsoMonitSau

                        ' A whole-generation key uses the logged-in company, filial 0 and an empty
                        ' identification key, rather than any grid row.
                        If iExclGeracao Then
                            .DataGeracao = VB.Left(lstLista.Text, 10)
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
                            .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                            .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        End If

                        ' On success the fields are cleared and sMontaGrid rebuilds the grid
                        ' before the list or search is refreshed below.
                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2220 MonitSaúdeTrab/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With

                    ' The refresh below runs whatever Retorno is. After a generation delete,
                    ' lstLista is reloaded and the flag cleared; after a row delete, the search is
                    ' run again.
                    If iExclGeracao Then
                        sCarregaLista()
                        iExclGeracao = False
                    Else
                        CmdBusca_Click()
                    End If
                ElseIf mTipoEvento = 2 Then
                    ' Mirrors the S-2220 deletion for the toxicology object, with its own audit
                    ' prefix.
                    With oEsoExameToxTrab

                        If iExclGeracao Then
                            .DataGeracao = VB.Left(lstLista.Text, 10)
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
                            .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                            .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        End If

                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2221 ExameToxTrab/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With

                    If iExclGeracao Then
                        sCarregaLista()
                        iExclGeracao = False
                    Else
                        CmdBusca_Click()
                    End If
                End If

        End Select

        GoTo Saida
Erro:
        ' Shows the error with the "Operação" caption; Resume Saida then resets the pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Saida

Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Binds each data object to the shared connection and database class from HSIS. It also builds
    ''' the category and link lookup tables, starts the person selector, loads the three data tabs
    ''' and draws the initial grid.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        ' Errors in the two lines above are not suppressed; from here on every failure in the load
        ' is ignored.
        On Error Resume Next

        Me.Top = 0
        Me.Left = 0

        ' Used by CR_f76ChecaUsrPriv in SALVA and EXCLUI.
        lsUsrPrivInd = P_Priv.AtSauOcup

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("2222200")

        With oEsoMonitSau
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoMonitSauExames
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoExameToxTrab
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oSauAvl
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oHstExameCAGED
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With Me.oSauASO
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' oExmMedPC is the only object created here; the others are only configured.
        oExmMedPC = New oExmMedicoPCNew
        With oExmMedPC
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oSauExmQI
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oSauExmQII
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExMdPes
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .CodCustom = HSIS.CustomID
        End With

        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        SSTab1.Tab = 0

        ' ReDim(11) gives indices 0..11; entries start at index 1, so index 0 keeps default
        ' values.
        ReDim vtESTipoCategoria(11) 'Tipo da Categoria
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ReDim vtESTipoVinculo(10) 'Tipo do Vinculo 
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        ' Index and code differ here (index 5 holds code 9), so an index cannot be derived from a
        ' code by a fixed offset.
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' The selector is set to every record type, person type and situation before CRMATR1 is
        ' started with it.
        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crEnumTodos
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crEnumPessoaTodos
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crEnumTodas
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"

        End With
        Dim bPassei As Boolean
        bPassei = CR_fStartMATRIC(CRMATR1)

        ' All four tabs are made visible just before, so tabs 0, 1 and 2 are always loaded.
        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True
        If SSTab2.TabVisible(0) = True Then Call sCarregaDados(0)
        If SSTab2.TabVisible(1) = True Then Call sCarregaDados(1)
        If SSTab2.TabVisible(2) = True Then Call sCarregaDados(2)

        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' Competence is the year followed by a two-digit month, e.g. month 3 gives the suffix
        ' "03".
        Me.txeCompet.Text = VB.Year(VB.Today()) & Format6(VB.Month(VB.Today()), "0#", 0, 0)

        ' The first event-type option is selected before sMontaGrid builds the grid.
        opTipoEvento(0).Value = True

        sMontaGrid()

    End Sub

    ''' <summary>
    ''' Errors are ignored so that closing the form cannot be blocked by this reset.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next
        midEvento = ""
    End Sub

    ''' <summary>
    ''' A blank row cancels editing and disables event exclusion. Otherwise the row may be ticked
    ''' for event exclusion, and its record is then loaded into the edit fields.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        Dim mStatusOrig As String
        On Error GoTo Erro

        mStatusOrig = ""
        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)
                cmdExcluiEvento.Enabled = False

                Exit Sub
            End If
        End With

        ' Ticking happens only in exclusion mode while the exclude button is enabled.
        If idEvExcl And cmdExcluiEvento.Enabled Then

            GridHeader.Col = 1

            If GridHeader.Text = "" Then
                Exit Sub
            Else
                GridHeader.Col = 50
                mStatusOrig = GridHeader.Text
                GridHeader.Col = 17

                ' A row can be ticked only when column 17 is "S" and column 50 is not empty;
                ' otherwise its tick in column 0 is removed.
                If GridHeader.Text <> "S" Or mStatusOrig = "" Then
                    MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    GridHeader.Col = 0
                    GridHeader.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.Col = 0
                    ' A second click on a ticked row removes the tick.
                    If GridHeader.CellPicture Is picOk.Picture Then
                        GridHeader.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        GridHeader.CellPicture = picOk.Picture
                    End If
                End If

            End If
        End If
        ' Set even after a rejected tick, so exclusion stays available once a non-blank row is
        ' clicked.
        Me.cmdExcluiEvento.Enabled = True

        If mTipoEvento = 1 Then
            With oEsoMonitSau

                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))

                ' MontaSet loads the one record matching the key; a nonzero Retorno leaves the
                ' fields showing what they had before.
                .TotalSet = False
                .MontaSet()

                If .Retorno <> 0 Then Exit Sub

                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo
                CRTBAR1.CR_SetBarra("2122200")

            End With
            ' The exams button is enabled only for S-2220 records.
            Me.cmdExames.Enabled = True
        Else
            ' Any mTipoEvento other than 1 uses the toxicology object here, whereas SALVA requires
            ' exactly 2.
            With oEsoExameToxTrab

                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))

                .TotalSet = False
                .MontaSet()

                If .Retorno <> 0 Then Exit Sub

                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo
                CRTBAR1.CR_SetBarra("2122200")

            End With
        End If

        GoTo Saida
Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Saida
        Resume
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Opens the communication summary for the row's event ID from column 19, shown modeless, and
    ''' then puts the form into edit mode as EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CR77Lib.CRTB_CANCELAR)

                Exit Sub
            End If

            .Col = 19
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            ' Resets the current column before the panel is shown.
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With


        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Choosing a generation re-runs the search and arms iExclGeracao, so EXCLUI then deletes the
    ''' whole generation unless EDITA or a double-click clears the flag.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()

        Me.cmdExportacao.Enabled = False

        ' With an empty list, only the fields are cleared and export stays disabled.
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()

            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Locks or unlocks the four fields (0, 1, 8, 9) that GridHeader_Click fills and SALVA reads
    ''' back.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub

End Class
