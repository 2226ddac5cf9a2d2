' Runs a form that lists generated records in GridHeader and shows the stored fields of the chosen
' one in four txCampo boxes. Form_Load gives every data component the shared login connection and
' database class, sizes and titles both grids, fills the category and link-type tables, starts the
' registration selector, loads the checked lists and puts the current year and month into both
' competence boxes. Clicking a row copies that row's key columns into oEsoS2399Rem, runs MontaSet
' and shows the result, and in exclusion mode also toggles the row's selection mark.
' Double-clicking a row opens the communication panel for the row's event id. sLimpaCampos,
' sBloqueiaCampos and sDefineTamCampo clear, lock and size the same four boxes that the row click
' fills.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.MSFlexGridLib

Partial Class f77ESOS2399Deslig
    Inherits VB6Form

    ''' <summary>
    ''' Form_Unload clears this again.
    ''' </summary>
    Dim midEvento As String = ""        ' Id.Evento que está sendo pesquisado
    ''' <summary>
    ''' Each component declared here gets the shared login connection and database class in
    ''' Form_Load, so it is only configured once the form has loaded.
    ''' </summary>
    Dim oParCalc As o77ParametroCalculo = New o77ParametroCalculo
    ''' <summary>
    ''' Filled from the key columns of the selected GridHeader row. Its Retorno decides whether the
    ''' detail boxes are refreshed.
    ''' </summary>
    Dim oEsoS2399Rem As o77EsoS2399Rem = New o77EsoS2399Rem
    Dim oEsoS2399RemMV As o77EsoS2399RemMlVinc = New o77EsoS2399RemMlVinc
    Dim oEsoS2399RemPJ As o77EsoS2399RemPJud = New o77EsoS2399RemPJud
    Dim oEsoS2399RemRec As o77EsoS2399RemRec = New o77EsoS2399RemRec
    Dim oEsoS2399RemRecIt As o77EsoS2399RemRecIt = New o77EsoS2399RemRecIt
    Dim oEsoS2399RemRecPlSauOp As o77EsoS2399RemRecPlSauOp = New o77EsoS2399RemRecPlSauOp
    Dim oEsoS2399RemRecPlSauOpDep As o77EsoS2399RemRecPlSauOpDep = New o77EsoS2399RemRecPlSauOpDep
    Dim oEstCUs As o76EstrutExtCadastro = New o76EstrutExtCadastro
    Dim oTpPess As o77TipoPessoa = New o77TipoPessoa
    Dim oDep As o76Dependente = New o76Dependente
    ''' <summary>
    ''' Receives module option 6, 8 in Form_Load. Its trimmed numeric value becomes iMetodoRateio.
    ''' </summary>
    Dim sParam As String = ""
    Dim oExclEventos As o77EsoExclEventos = New o77EsoExclEventos
    ''' <summary>
    ''' Copied from P_Priv.TSVTermino when the form loads.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    Dim oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial
    Dim oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial
    Dim oFilial As o76Filial = New o76Filial
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
    Dim sNroCmpUs As String = ""

    ''' <summary>
    ''' The order matters. Components get their connections before sCarregaDados and the list loads
    ''' use them. Column widths and alignment are set before sMontaGrid writes the headings. The
    ''' competence boxes are filled last.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call CR77Lib.setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        lsUsrPrivInd = P_Priv.TSVTermino

        ' toolbar
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' The mask set here is the starting state. GridHeader_Click, GridHeader_DblClick and
        ' lstLista_Click each replace it as the form changes state.
        Me.CRTBAR1.CR_SetBarra("2222201")

        ' configuração do componente de parametro calculo
        With oParCalc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente de estrutura cadastro
        With oEstCUs
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399Rem
        With oEsoS2399Rem
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemMV
        With oEsoS2399RemMV
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemPJ
        With oEsoS2399RemPJ
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemRec
        With oEsoS2399RemRec
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemRecIt
        With oEsoS2399RemRecIt
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemRecPlSauOp
        With oEsoS2399RemRecPlSauOp
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oEsoS2399RemRecPlSauOpDep
        With oEsoS2399RemRecPlSauOpDep
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        ' configuração do componente oDep
        With oDep
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        ' oEmp also receives the temporary directory, besides the connection and database class.
        With oEmp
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

        ' Faço isso para que carregue os datapickers
        SSTab1.Tab = 1
        ' Leaves the first tab selected, so the form opens there after the second tab's controls
        ' have been shown once.
        SSTab1.Tab = 0

        ' Val of the trimmed text gives 0 for empty or non-numeric text. For example, " 2 " gives
        ' 2.
        oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        iMetodoRateio = Val(Trim(sParam))

        ' The row count follows the control height at 230 units per row. For example, a height of
        ' 4600 gives 20 rows.
        GridHeader.Rows = GridHeader.Height / 230
        ' The 37 columns, 0 to 36, must match the headings written in sMontaGrid and the alignment
        ' loop below.
        GridHeader.Cols = 37

        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 1000
        GridHeader.ColWidth(6) = 2500
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1300
        GridHeader.ColWidth(10) = 1800
        GridHeader.ColWidth(11) = 1500
        GridHeader.ColWidth(12) = 1500
        GridHeader.ColWidth(13) = 2500
        GridHeader.ColWidth(14) = 1300
        GridHeader.ColWidth(15) = 1300
        GridHeader.ColWidth(16) = 1000
        GridHeader.ColWidth(17) = 0
        GridHeader.ColWidth(18) = 3500
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 4000
        GridHeader.ColWidth(21) = 1400
        GridHeader.ColWidth(22) = 1400
        GridHeader.ColWidth(23) = 2500
        GridHeader.ColWidth(24) = 1200
        GridHeader.ColWidth(25) = 1500
        GridHeader.ColWidth(26) = 3500
        GridHeader.ColWidth(27) = 1800
        GridHeader.ColWidth(28) = 5000
        GridHeader.ColWidth(29) = 1500
        GridHeader.ColWidth(30) = 1500
        GridHeader.ColWidth(31) = 1600
        GridHeader.ColWidth(32) = 1800
        GridHeader.ColWidth(33) = 1800
        GridHeader.ColWidth(34) = 1600
        GridHeader.ColWidth(35) = 1600
        GridHeader.ColWidth(36) = 4000

        Dim Z As Short
        ' Centres the heading cells of every column. The loop bound has to change together with
        ' Cols.
        For Z = 0 To 36
            GridHeader.FixedAlignment(Z) = AlignmentSettings.flexAlignCenterCenter
        Next Z

        ' ReDim(11) gives indices 0 to 11. Filling starts at index 1, which holds code 0 with
        ' empty text, and indices 2 to 11 hold codes 1 to 10.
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

        ' Only indices 1 to 5 are filled, with codes 0, 1, 2, 3 and 9. Indices 0 and 6 to 10 keep
        ' default values.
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

        ' The selector is set to accept all registration types, all people and all last
        ' situations, with selection allowed. It is started on CRMATR1 right after.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crEnumTipoCadastro_Todos
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crEnumTipoPessoa_Todos
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crEnumUltimaSituacao_Todos
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Dim boResult As Boolean = CRLibMatric.CR_fStartMATRIC(CRMATR1)

        ' Same height rule as GridHeader, at 235 units per row. Column 6 gets width 0 and no
        ' heading, so it stays hidden.
        grCot.Rows = grCot.Height / 235
        grCot.Cols = 7

        grCot.ColWidth(0) = 700
        grCot.ColWidth(1) = 3420
        grCot.ColWidth(2) = 375
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 1100
        grCot.ColWidth(5) = 895
        grCot.ColWidth(6) = 0

        grCot.FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter

        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"
        grCot.Col = 1
        grCot.Text = "Denominação"
        grCot.Col = 2
        ' Column 2 shows the check picture that grCot_Click toggles.
        grCot.Text = "?"
        grCot.Col = 3
        grCot.Text = "Inic. Vig."
        grCot.Col = 4
        grCot.Text = "Fim Vig."
        grCot.Col = 5
        grCot.Text = "Carac."

        ' All four tabs are made visible, but sCarregaDados is called only for tabs 0, 1 and 2, in
        ' that order.
        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) = True Then
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) = True Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) = True Then
            Call sCarregaDados(2)
        End If

        ' sMontaGrid clears and re-titles GridHeader after its size was set. The detail boxes
        ' start locked and with their maximum lengths.
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' The month is padded to two digits and appended to the four-digit year, giving the six
        ' characters that txeCompetFiltro_Change checks for.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#", 0, 0)
        txeCompetFiltro.Text = Year(Today) & Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Any error while unloading is ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        midEvento = ""
    End Sub

    ''' <summary>
    ''' Acts only when column 0 of the clicked row holds a code. The check in column 2 is told apart
    ''' by comparing the cell picture by identity with picOk.Picture, so setting the cell picture to
    ''' that same object is what marks it checked.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        grCot.Col = 0
        ' Tem código
        If grCot.Text <> "" Then
            grCot.Col = 2
            If grCot.CellPicture Is picOk.Picture Then
                grCot.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                grCot.CellPicture = picOk.Picture
            End If
            Dim Lin1 As Short = 0
            Dim Lin2 As Short = grCot.Rows - 1
            ' Walks rows 1 to Rows-1 counting checked cells. Afterwards the current cell is the
            ' last row, column 2, not the clicked row.
            For Lin As Short = 1 To Lin2
                grCot.Row = Lin
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    Lin1 = Lin1 + 1
                End If
            Next Lin
        End If
    End Sub

    ''' <summary>
    ''' A blank date in column 1 means an empty row was clicked. The toolbar Cancel button is then
    ''' triggered and nothing is loaded.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Trata_Erro
        Dim sRecibo As String = ""

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar)
                Exit Sub
            Else
                cmd5001.Enabled = True
                cmd5003.Enabled = True
            End If
        End With

        ' In exclusion mode only rows with "S" in column 15 and a non-empty receipt in column 36
        ' may be marked. Any other row gets a message and its mark in column 0 is cleared.
        If idEvExcl = True And cmdExcluiEvento.Enabled = True Then   ' Quando é o caso de Exclusão de evento
            With GridHeader
                .Col = 1
                If .Text = "" Then Exit Sub
                .Col = 36
                sRecibo = .Text
                .Col = 15
                If .Text <> "S" Or sRecibo = "" Then
                    MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    .Col = 0
                    If .CellPicture Is picOk.Picture Then
                        .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End With
        End If
        ' Enabled after the mode check whether or not the clicked row could be marked.
        cmdExcluiEvento.Enabled = True
        ' Busca dados de componentes
        oEsoS2399Rem.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        oEsoS2399Rem.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        oEsoS2399Rem.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        oEsoS2399Rem.Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        oEsoS2399Rem.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
        oEsoS2399Rem.cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        ' TotalSet is cleared before MontaSet runs for this key.
        oEsoS2399Rem.TotalSet = False
        oEsoS2399Rem.MontaSet()

        ' A nonzero Retorno leaves the boxes and detail buttons as they were.
        If oEsoS2399Rem.Retorno <> 0 Then Exit Sub

        txCampo(0).Text = oEsoS2399Rem.IndExportacao
        txCampo(1).Text = oEsoS2399Rem.Exportado

        txCampo(8).Text = oEsoS2399Rem.indRetificacao
        txCampo(9).Text = oEsoS2399Rem.nrRecibo
        ' Toolbar state once a row's data has been loaded.
        Me.CRTBAR1.CR_SetBarra("2122201")

        cmdRemPerApur.Enabled = True
        cmdOutrosVinc.Enabled = True
        cmdProcJud.Enabled = True
' Normal exit and error exit both end here, restoring the default mouse pointer.
Trata_Sai:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' Errors are reported with the routine name, and then the code resumes at Trata_Sai.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Trata_Sai
        Resume
    End Sub

    ''' <summary>
    ''' Blank rows cancel, just as on a single click. Otherwise the trimmed event id from column 18
    ''' is handed to the communication panel before it is shown.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar)
                Exit Sub
            End If
            .Col = 18
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        ' Unlocks the detail boxes and moves to the second tab. Exclusion of the generation is
        ' turned off for this state.
        Call sBloqueiaCampos(False)

        Call Me.CRTBAR1.CR_SetBarra("2211101")
        SSTab1.Tab = 1
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Clears the detail boxes and disables the detail buttons first. The search is rerun and the
    ''' generation-exclusion state is set only when the list has items.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Me.CRTBAR1.CR_SetBarra("2212201")
            iExclGeracao = True
            cmd5001.Enabled = True
            cmd5003.Enabled = True
        End If

        ' zera o status de linha selecionada
        GridHeader.RowSel = 0

    End Sub

    ''' <summary>
    ''' True locks the four detail boxes and False unlocks them. Form_Load passes True and
    ''' GridHeader_DblClick passes False.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)

        txCampo(0).Locked = pTipo     ' Indicador Exportação
        txCampo(1).Locked = pTipo     ' Exportado
        txCampo(8).Locked = pTipo     ' Tipo Retificação (1-normal/2-retificação)
        txCampo(9).Locked = pTipo     ' Nro Recibo

    End Sub

    ''' <summary>
    ''' The three indicator boxes take one character each, and the receipt box takes 40.
    ''' </summary>
    Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1    ' Indicador Exportação
        txCampo(1).MaxLength = 1    ' Exportado
        txCampo(8).MaxLength = 1    ' Tipo Retificação (1-normal/2-retificação)
        txCampo(9).MaxLength = 40   ' Nro Recibo

    End Sub

    ''' <summary>
    ''' Also disables the detail buttons, which GridHeader_Click enables again after a row loads.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdRemPerApur.Enabled = False
        cmdOutrosVinc.Enabled = False
        cmdProcJud.Enabled = False
        cmd5001.Enabled = False
        cmd5003.Enabled = False

    End Sub

    ''' <summary>
    ''' Clear wipes every cell, so all headings are rewritten. Rows is reset from the height, but
    ''' Cols is left alone and must already be 37.
    ''' </summary>
    Public Sub sMontaGrid()

        ' limpa o grid
        GridHeader.Clear()

        GridHeader.Rows = GridHeader.Height / 230

        ' titulo dos campos
        GridHeader.Row = 0
        GridHeader.Col = 0
        GridHeader.Text = "Sel."
        GridHeader.Col = 1
        GridHeader.Text = "Data"
        GridHeader.Col = 2
        GridHeader.Text = "Hora"
        GridHeader.Col = 3
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4
        GridHeader.Text = "Competência"
        GridHeader.Col = 5
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 6
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 7
        GridHeader.Text = "CPF"
        GridHeader.Col = 8
        GridHeader.Text = "NIS"
        GridHeader.Col = 9
        GridHeader.Text = "Matr.Humanus"
        GridHeader.Col = 10
        GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 11
        GridHeader.Text = "Matr.eSocial"
        GridHeader.Col = 12
        GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 13
        GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 14
        GridHeader.Text = "Selecionado"
        GridHeader.Col = 15
        GridHeader.Text = "Exportado"
        GridHeader.Col = 16
        GridHeader.Text = "Evento"
        GridHeader.Col = 17
        GridHeader.Text = ""
        GridHeader.Col = 18
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 19
        GridHeader.Text = "Retificação"
        GridHeader.Col = 20
        GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 21
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 22
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 23
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 24
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 25
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 26
        GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 27
        GridHeader.Text = "Ind.Mult.Vínculos"
        GridHeader.Col = 28
        GridHeader.Text = "Motivo Desligamento Diretor Não Empregado"
        GridHeader.Col = 29
        GridHeader.Text = "Data Deslig."
        GridHeader.Col = 30
        GridHeader.Text = "Cód.Categ."
        GridHeader.Col = 31
        GridHeader.Text = "Data Fim Quarentena"
        GridHeader.Col = 32
        GridHeader.Text = "Novo CPF"
        GridHeader.Col = 33
        GridHeader.Text = "Ind.Pensão Alimentícia"
        GridHeader.Col = 34
        GridHeader.Text = "Perc.Pensão Alim."
        GridHeader.Col = 35
        GridHeader.Text = "Vlr. Pensão Alim."
        GridHeader.Col = 36
        GridHeader.Text = "Nro. Recibo"

    End Sub

    ''' <summary>
    ''' Every edit of the competence reloads the list through sCarregaLista.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        Call sCarregaLista()

    End Sub

    ''' <summary>
    ''' The date range is cleared on every edit. Validation runs only once the value is six
    ''' characters long, so partial input is left alone.
    ''' </summary>
    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change

        Dim sCompet As String = ""

        txeDataInicial.Text = ""
        txeDataFinal.Text = ""

        'Competência
        If Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            ' For a six-character value, the first four and last two characters make up the whole
            ' text.
            sCompet = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & _
                      VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            ' A nonzero result shows message 535, returns focus to the box and skips the sheet
            ' search.
            If oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            ' The sheets are searched only when competence validation succeeds.
            sBuscaFolhas()
        End If

    End Sub

    ''' <summary>
    ''' Autosizing is switched on only after the form is shown, so the layout set in Form_Load is
    ''' applied first.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' The constructor builds the controls and control arrays through InitializeComponents.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base form is constructed before any of this form's controls exist.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Components are disposed only on an explicit dispose. Base disposal runs in Finally, so it
    ''' happens even if that step throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
