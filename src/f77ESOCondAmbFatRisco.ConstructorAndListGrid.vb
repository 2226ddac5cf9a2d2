' Drives a grid of generated event records and the four fields shown for the selected one. The
' constructor creates every data-access object, and Form_Load gives each the login connection,
' fills two code tables, loads the first three tabs and sets default dates. A six-character
' competence in txeCompet rebuilds the 38-column GridHeader and reloads the list. A row click
' copies the row's key columns into oEsoCnAmTr, calls MontaSet and, when Retorno is zero, shows
' the record and enables the related buttons. In deletion mode, a click also toggles a check
' picture in column 0.
Imports VBLibrary

Partial Friend Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Each object that Form_Load configures is created here, before InitializeComponents, so
        ' every With block in Form_Load has an instance to work on.
        MyBase.New()
        midEvento = ""
        oEsoCnAmTr = New o77EsoCnAmTr()
        oEsoCnAmTrAtiv = New o77EsoCnAmTrAtiv()
        oEsoCnAmTrAtivCdAt = New o77EsoCnAmTrAtivCdAt()
        oEsoCnAMTrRisco = New o77EsoCnAmTrRisco()
        oEsoCnAMTrEpi = New o77EsoCnAmTrEpi()
        oEsoCnAMTrResp = New o77EsoCnAmTrResp()
        oEsoSLCRisco = New o77EsoSauLotCrgRisco()
        oEsoSLCRiscoEpi = New o77EsoSauLotCrgRsEpi()
        oSauMpRscIndiv = New o77SauLotCrRsPess()
        oSauMpRscEqpIndiv = New o77SauLotCrRsEqpPess()
        oSauCadResp = New oSauPPPCadResp()
        oSauRegAmbObs = New o77SauRegAmbObs()
        oExclEventos = New o77EsoExclEventos()
        oParGlo = New o77ParametroGlobalESocial()
        oParFil = New o77ParametroFilialEsocial()
        oCrgPeinap = New o77CrgAtivPeInAp()
        oRglPeinap = New o77RglAtivPeInAp()
        lsUsrPrivInd = ""
        oFilial = New o76Filial()
        sTipoEmpresa = ""
        sNrInEmpresa = ""
        iIdentifAmbiente = ""
        sNatJuridica = ""
        InitializeComponents()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' Any error jumps to L1, which reports it under "Form_Load" and ends the sub, so the steps
        ' after the failing line are not run.
        On Error GoTo L1

        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0
        lsUsrPrivInd = L_LIB.P_Priv.CondAmbTra

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")
        ' Every data-access object gets the same connection and class from CR77LibLogin.HSIS.
        ' oSauCadResp, oParGlo and oParFil take them through BD and TipoBanco instead of BDConexao
        ' and BDClasse.
        With oEsoSLCRisco
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoSLCRiscoEpi
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oSauMpRscIndiv
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oSauMpRscEqpIndiv
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oSauCadResp
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oSauRegAmbObs
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoCnAmTr
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoCnAmTrAtiv
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoCnAmTrAtivCdAt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoCnAMTrRisco
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oEsoCnAMTrEpi
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oEsoCnAMTrResp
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

        With oCrgPeinap
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oRglPeinap
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' The shared CR77Lib.oEmp object also gets the temporary directory, besides the connection
        ' settings.
        With CR77Lib.oEmp
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao
            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' Whether table HIST_MULT_AMB_TRAB exists is checked once here and cached in
        ' bExTabMultAmb, so later code reads the flag instead of querying again.
        If CR77LibWS_eSocial.fSeJaExisteTabela("HIST_MULT_AMB_TRAB") Then
            bExTabMultAmb = True
        Else
            bExTabMultAmb = False
        End If

        '****** Tabela 07 - TIPO DE CATEGORIA
        ReDim vtESTipoCategoria(11)
        ' ReDim gives indexes 0 to 11, and filling starts at 1, so index 0 keeps default values.
        ' Index 1 holds code 0 with empty text as a blank choice, and each code is one less than
        ' its index, e.g. index 5 holds code 4.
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

        '****** Tabela 10 - TIPO VINCULO
        ReDim vtESTipoVinculo(10)
        ' Indexes 1 to 5 are filled and code 9 follows code 3, so lookups must go by CodTipo
        ' rather than by position; slots 6 to 10 keep default values.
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

        ' MATRIC must be configured before CR_fStartMATRIC(CRMATR1) runs on the next step.
        With CRLibMatric.MATRIC
            .Cadastro = 0
            .Pessoa = 0
            .Situacao = 0
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        CR_fStartMATRIC(CRMATR1)

        SSTab2.Tab = 0

        ' All four tabs are made visible just before the checks below, so each check passes and
        ' sCarregaDados runs for tabs 0, 1 and 2; tab 3 is not loaded here.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) Then
            sCarregaDados(0)
        End If

        If SSTab2.TabVisible(1) Then
            sCarregaDados(1)
        End If

        If SSTab2.TabVisible(2) Then
            sCarregaDados(2)
        End If

        ' The four record fields start locked. GridHeader_DblClick is what unlocks them.
        sBloqueiaCampos(True)

        sDefineTamCampo()

        ' Competence is year followed by a two-digit month, e.g. March gives "yyyy03" with the
        ' current year, which is the six-character length txeCompet_Change waits for.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
        txeDataInicial.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)
        ' The final date starts as the first of the month; adding one month and then subtracting
        ' one day gives the month's last day, e.g. for month 02 the 1st of month 03 minus one day
        ' gives the 28th or, in a leap year, the 29th.
        txeDataFinal.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)
        txeDataFinal.Text = CStr(VB6VariantMethods.DateAdd6("m", 1, txeDataFinal.FormattedText))
        txeDataFinal.Text = CStr(VB6VariantMethods.DateAdd6("d", -1, txeDataFinal.FormattedText))

        Exit Sub
L1:
        ' The error is reported with the routine name "Form_Load", and the form stays open with
        ' whatever was set before the failure.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Form_Load", 0)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        ' Clears the event id set through CR_IdEvento, so a later showing starts without a stale
        ' value; errors are ignored.
        midEvento = ""
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1

        Dim sx As String = ""

        ' The three buttons are disabled first, so they stay off when the row is empty or MontaSet
        ' reports a non-zero Retorno.
        Me.cmdAmbientes.Enabled = False
        Me.cmdFatRisco.Enabled = False
        Me.cmdRespRegAmb.Enabled = False

        With GridHeader

            ' An empty Data column marks a row with no record: the toolbar refresh button is
            ' clicked and deletion is disabled instead of loading anything.
            If .TextMatrix(.RowSel, 1) = "" Then
                ' refresh do status evento
                .Col = 0
                Me.CRTBAR1.CR_ClicaBotao(CR77Lib.crTBBotoes.TBBotaoRefresh)
                cmdExcluiEvento.Enabled = False
                Exit Sub
            End If

            ' In deletion mode (idEvExcl with the delete button enabled), a row can be marked only
            ' when column 17 is "S" and column 37 has a receipt number. Otherwise the message
            ' shows and column 0's picture is cleared. A valid row toggles picOk's picture, which
            ' is compared by object reference.
            If idEvExcl And cmdExcluiEvento.Enabled Then
                .Col = 1
                If .Text = "" Then
                    Exit Sub
                End If

                .Col = 37
                sx = .Text
                .Col = 17
                If .Text <> "S" Or sx = "" Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    .Col = 0
                    If .CellPicture Is picOk.Picture Then
                        .CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End If

            ' Reached for every row that has a date, in or out of deletion mode, so deletion
            ' becomes available once a data row is clicked.
            cmdExcluiEvento.Enabled = True

            ' The key comes from columns 1, 2, 3, 4 and 9 of the selected row. A non-numeric
            ' column 4 makes CShort raise an error, which goes to L1.
            With oEsoCnAmTr
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .TotalSet = False
                .MontaSet()
                ' A non-zero Retorno from MontaSet leaves the fields unchanged and the three
                ' buttons disabled.
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                ' Only four properties are shown; the txCampo indexes 0, 1, 8 and 9 match the four
                ' controls in the control array.
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = .indRetificacao
                txCampo(9).Text = .nrRecibo

                Me.CRTBAR1.CR_SetBarra("2122200")
                Me.cmdAmbientes.Enabled = True
                Me.cmdFatRisco.Enabled = True
                Me.cmdRespRegAmb.Enabled = True
            End With
        End With
' Both the normal path and the error path end here, restoring the default mouse pointer. L1
' reports the error under the routine name and resumes at L0.
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Has no error handler. An empty Data column triggers a refresh, as in GridHeader_Click;
    ''' otherwise the Id.Evento in column 20 is passed to the summary form before it is shown.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DoubleClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Me.CRTBAR1.CR_ClicaBotao(CR77Lib.crTBBotoes.TBBotaoRefresh)
                Exit Sub
            End If

            .Col = 20

            My.Forms.f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            ' The column is reset to 0 after reading column 20, so the grid's current column
            ' matches the one left by the other handlers.
            .Col = 0
            My.Forms.f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        ' After opening the summary, the fields are unlocked and iExclGeracao is cleared.
        ' lstLista_Click sets the same flag to True.
        sBloqueiaCampos(False)
        Me.CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        ' Fields and buttons are cleared on every click. The search and toolbar change run only
        ' when the list has items, and they then set iExclGeracao to True.
        sLimpaCampos()
        Me.cmdExportacao.Enabled = False
        If Me.lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Me.CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' True locks and False unlocks the four record fields; errors from any single control are
    ''' skipped so the rest are still set.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        On Error Resume Next

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub

    Sub sDefineTamCampo()
        ' The lengths match the values shown from oEsoCnAmTr: one-character flags for indexes 0, 1
        ' and 8 and up to 40 characters for the receipt in index 9.
        txCampo(0).MaxLength = 1 'Ind.Exportado
        txCampo(1).MaxLength = 1 'Exportado
        txCampo(8).MaxLength = 1 'Retificação
        txCampo(9).MaxLength = 40 ' Recibo Origem
    End Sub

    Private Sub sLimpaCampos()
        txCampo(0).Text = "" 'Ind.Exportado
        txCampo(1).Text = "" 'Exportado
        txCampo(8).Text = "" 'Retificação
        txCampo(9).Text = "" 'Recibo Origem

        ' Clearing also disables the three buttons, because they act on the record shown, and the
        ' record is no longer shown.
        Me.cmdAmbientes.Enabled = False
        Me.cmdFatRisco.Enabled = False
        Me.cmdRespRegAmb.Enabled = False

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with Clear. Column positions here must match the indexes read
    ''' in GridHeader_Click and GridHeader_DblClick (1, 2, 3, 4, 9, 17, 20 and 37).
    ''' </summary>
    Sub sMontaGridCAFatRisco()
        On Error Resume Next

        Dim i As Short

        With GridHeader
            .Clear()

            ' The row count comes from the control height at 230 per row, e.g. a height of 4600
            ' gives 20 rows, and 4700 gives 20.43, converted to 20.
            .Rows = Me.GridHeader.Height / 230
            .Cols = 38

            ' Width 0 hides a column while keeping its data readable by index; columns 0, 15, 19,
            ' 30 and 32 to 36 are hidden.
            .ColWidth(0) = 0 : .ColWidth(1) = 1000 : .ColWidth(2) = 1000
            .ColWidth(3) = 1000 : .ColWidth(4) = 1000 : .ColWidth(5) = 2500
            .ColWidth(6) = 1300 : .ColWidth(7) = 1300 : .ColWidth(8) = 1300
            .ColWidth(9) = 1800 : .ColWidth(10) = 1300 : .ColWidth(11) = 3000
            .ColWidth(12) = 2500 : .ColWidth(13) = 1800 : .ColWidth(14) = 1800
            .ColWidth(15) = 0 : .ColWidth(16) = 1300 : .ColWidth(17) = 1300
            .ColWidth(18) = 1000 : .ColWidth(19) = 0 : .ColWidth(20) = 3500
            .ColWidth(21) = 1500 : .ColWidth(22) = 4000 : .ColWidth(23) = 1400
            .ColWidth(24) = 1400 : .ColWidth(25) = 1800 : .ColWidth(26) = 1300
            .ColWidth(27) = 1800 : .ColWidth(28) = 4000 : .ColWidth(29) = 1500
            .ColWidth(30) = 0 : .ColWidth(31) = 1500 : .ColWidth(32) = 0
            .ColWidth(33) = 0 : .ColWidth(34) = 0 : .ColWidth(35) = 0
            .ColWidth(36) = 0 : .ColWidth(37) = 4000

            For i = 0 To 37
                .FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            Next

            ' Header captions go in row 0; columns 15, 19, 30 and 32 to 36 get empty captions.
            .Row = 0

            .Col = 0 : .Text = "Sel."
            .Col = 1 : .Text = "Data"
            .Col = 2 : .Text = "Hora"
            .Col = 3 : .Text = "Cód.Emp."
            .Col = 4 : .Text = "Nro.Filial"
            .Col = 5 : .Text = "Nome Filial"
            .Col = 6 : .Text = "CPF"
            .Col = 7 : .Text = "NIS"
            .Col = 8 : .Text = "Matr.Humanus"
            .Col = 9 : .Text = "Identificação Pessoa"
            .Col = 10 : .Text = "Matr.eSocial"
            .Col = 11 : .Text = "Tipo Categoria"
            .Col = 12 : .Text = "Tipo Vínculo"
            .Col = 13 : .Text = "Início Intervalo Geração"
            .Col = 14 : .Text = "Final Intervalo Geração"
            .Col = 15 : .Text = ""
            .Col = 16 : .Text = "Selecionado"
            .Col = 17 : .Text = "Exportado"
            .Col = 18 : .Text = "Evento"
            .Col = 19 : .Text = ""
            .Col = 20 : .Text = "Id.Evento"
            .Col = 21 : .Text = "Retificação"
            .Col = 22 : .Text = "Nr.Recibo Retificação"
            .Col = 23 : .Text = "Id.Ambiente"
            .Col = 24 : .Text = "Proc.Emissão"
            .Col = 25 : .Text = "Versão Proc.Emissão"
            .Col = 26 : .Text = "Tp.Inscr."
            .Col = 27 : .Text = "Nr.Inscrição"
            .Col = 28 : .Text = "Nome Trabalhador"
            .Col = 29 : .Text = "Cód.Categ."
            .Col = 30 : .Text = ""
            .Col = 31 : .Text = "Dt.Início Condição"
            .Col = 32 : .Text = ""
            .Col = 33 : .Text = ""
            .Col = 34 : .Text = ""
            .Col = 35 : .Text = ""
            .Col = 36 : .Text = ""
            .Col = 37 : .Text = "Nro. Recibo"

        End With

    End Sub

    ''' <summary>
    ''' Builds a text from global parameters 11 and 12. Parameter 11 picks the cargo description: 1
    ''' gives free text, 2 gives the standard form and 3 gives none. When parameter 12 is 1 and a
    ''' function code is found, the function's description is appended without a separator. An
    ''' invalid parameter shows a message and returns "".
    ''' </summary>
    Private Function fBuscaAtivDesempenhadas(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pCodcargo As String) As String
        On Error GoTo L1

        Dim sCodFuncao As Short
        Dim sDescrCargo_Funcao As String = ""
        Dim sDescrCargo As String = ""
        Dim sParG11 As String = Trim(CR77Lib.oModObj.CR_fGetParamGlobal(11))
        Dim sParG12 As String = ""
        Dim sPadrao As String = ""
        Dim sDescrFuncao As String = ""

        fBuscaAtivDesempenhadas = ""

        If sParG11 <> "1" And sParG11 <> "2" And sParG11 <> "3" Then
            VB6Methods.MsgBox6("O parâmetro global 11 está incorreto ou inexistente!", MsgBoxStyle.Critical, "Crítica")
            Exit Function
        End If

        'recupera flag 12 atual na variável interna 
        sParG12 = Trim(CR77Lib.oModObj.CR_fGetParamGlobal(12))

        If sParG12 <> "1" And sParG12 <> "2" Then
            VB6Methods.MsgBox6("O parâmetro global 12 está incorreto ou inexistente!", MsgBoxStyle.Critical, "Crítica")
            Exit Function
        End If

        ' Module option 7 equal to "2" forces parameter 12 to "2", which skips the function lookup
        ' and the appended function description.
        Call CR77Lib.oFAD.CR_fGetOpcaoModulo(7, 0, sPadrao)
        If sPadrao = "2" Then
            sParG12 = "2"
        End If

        ' The code starts at 0, so when the lookup is skipped or finds nothing the function
        ' description below is not added.
        sCodFuncao = 0
        If sParG12 = "1" Then
            ' The function is looked up for the given company and branch; an error in the lookup
            ' makes the error handler return "".
            CR77Lib.CR_fGetFuncao(pCodEmpresa, pNroFilial, pCodLotacao, pCodcargo, 0, sCodFuncao, sDescrCargo_Funcao)
        End If

        sDescrCargo = ""
        If sParG11 = "1" Then ' coloca descrição livre do cargo
            Call CR77Lib.oModObj.CR_fGetDescrCargo(CR77Lib.P_EmpCargo, pCodcargo, 1, sDescrCargo)
        ElseIf sParG11 = "2" Then ' coloca descrição padrão (siglas)
            Call CR77Lib.oModObj.CR_fGetDescrCargo(CR77Lib.P_EmpCargo, pCodcargo, 2, sDescrCargo)
        Else
            sDescrCargo = ""
        End If
        ' Função abaixo foi inserida para incluir a descrição da Função (sDescrFuncao) incluindo o código e descrição da função  - código livre
        If sParG12 = "1" AndAlso sCodFuncao <> 0 Then
            sDescrFuncao = CR77Lib.oModObj.CR_fGetDescrFuncao(pCodEmpresa, sCodFuncao) 'Função abaixo foi inserida para retornar a descrição da Função
            If Trim(sDescrFuncao) <> "" Then 'Possível exceção do parâmetro global 10 e a permissão da função ser menor
                sDescrCargo = sDescrCargo & Trim(sDescrFuncao)
            End If
        End If

        fBuscaAtivDesempenhadas = sDescrCargo

' Both the normal and the error path end here and restore the mouse pointer. The error path first
' resets the result to "".
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Function
L1:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atividades Desempenhadas ", 0)
        fBuscaAtivDesempenhadas = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Write-only: callers set the event id before use, and Form_Unload clears it again.
    ''' </summary>
    WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' O refresh dos status dos Eventos estava sendo realizado no GotFocus que não é mais utilizado. Ao invés de usar algum evento relacionado à barra de ferramentas
        ' padrão do Módulo a solução foi efetuar o refresh assim que o usuário informar a competência
        If VB6Methods.Len6(CR77Lib.oModObj.GetTextBoxValue(txeCompet)) = 6 Then ' Competência MM/YYYY devidamente informado?
            ' The grid is cleared and rebuilt before the list is reloaded. Any other length leaves
            ' the current grid untouched while the user is still typing.
            Call sMontaGridCAFatRisco()
            Call sCarregaLista()
        End If
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Auto sizing is turned on only after the form is shown, so the form then grows or shrinks
        ' to fit its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub

#Region "Código gerado pelo Windows Form Designer"
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()

        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {Me.txCampo_000, Me.txCampo_001, Me.txCampo_008, Me.txCampo_009})
        opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {Me.opRet_000, Me.opRet_001})
        lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {Me.lstDados_003, Me.lstDados_002, Me.lstDados_001, Me.lstDados_000})
        cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {Me.cmdTodDes_003, Me.cmdTodDes_002, Me.cmdTodDes_001, Me.cmdTodDes_000})
        cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {Me.cmdTodSel_003, Me.cmdTodSel_002, Me.cmdTodSel_001, Me.cmdTodSel_000})

        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">True if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose runs even if disposing the component
        ' container throws.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
