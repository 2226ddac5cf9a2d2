' Drives the form: on load it points a set of data objects at the shared HSIS.BDConexao and
' HSIS.BDClasse, builds GridHeader and grCot, fills the category and link-type arrays and sets
' both competence boxes to the current year and month, which fires their Change handlers. Clicking
' a GridHeader row copies its date, time, company, competence, branch and CPF into oEsoS1202Rem
' and calls MontaSet. When Retorno is 0, it shows the returned values in txCampo and enables the
' detail buttons. sLimpaCampos, sBloqueiaCampos and sDefineTamCampo act on the same four txCampo
' indices (0, 1, 8, 9), and CR_SetBarra switches the toolbar as the user moves between list, click
' and double click. txeCompet and opTpApur keep the "13" suffix and the option buttons in step
' before calling sCarregaLista, while a six-character filter calls sBuscaFolhas.
Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Runs in a fixed order: data objects first, then grids and lookup arrays, then the load
    ''' calls, and the competence boxes last, because their Change handlers call sCarregaLista and
    ''' sBuscaFolhas and so need everything above already set up.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
		Dim i As Short

        'corrige leitura de formulario
        ' leio o form pelo menu...
        setaHelpContextID(Me)

        ' The form takes the icon of FMDI and is placed at position 0,0.
        Icon = FMDI.Icon
        Top = 0
        Left = 0

        lsUsrPrivInd = P_Priv.RemRPPS
        ' ordem necessária  taskbar mostra títulos
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        ' e só pode atualizar se tiver privilégio de atualização
        CRTBAR1.CR_SetBarra("2222201")

        ' Each data object below gets the same HSIS connection and database class, though the
        ' property names differ by class (BD/TipoBanco, BDConexao/BDClasse,
        ' CR_BDConexao/CR_BDClasse); oTpPess gets only the connection.
        oParCalc = New o77ParametroCalculo
        With oParCalc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oEstCUs = New o76EstrutExtCadastro
        With oEstCUs
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oEsoS1202Rem = New o77EsoS1202Rem
        With oEsoS1202Rem
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemPJ = New o77EsoS1202RemPJ
        With oEsoS1202RemPJ
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRec = New o77EsoS1202RemRec
        With oEsoS1202RemRec
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRecIt = New o77EsoS1202RemRecIt
        With oEsoS1202RemRecIt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRecPlSauOp = New o77EsoS1202RemRecPlSauOp
        With oEsoS1202RemRecPlSauOp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRecPlSauOpDep = New o77EsoS1202RemRecPlSauOpDep
        With oEsoS1202RemRecPlSauOpDep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRecPAnt = New o77EsoS1202RemRecPAnt 'Remunerações de Rendimentos > Aquisição de Disponibilidade de Períodos Anteriores
        With oEsoS1202RemRecPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoS1202RemRecItPAnt = New o77EsoS1202RemRecItPAnt 'Remunerações de Rendimentos do Trabalho de Períodos Anteriores > Itens de Remuneração de Períodos Anteriores
        With oEsoS1202RemRecItPAnt
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oTpPess = New o77TipoPessoa
        With oTpPess
            .BD = HSIS.BDConexao
        End With

        oDep = New o76Dependente
        With oDep
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' oEmp and oParGlo are configured here without New, so they must already hold instances
        ' when Load runs or these With blocks raise a null reference error.
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        oFilial = New o76Filial
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oParFil = New o77ParametroFilialEsocial
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        oExclEventos = New o77EsoExclEventos
        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        '*** controla tab selecionado

        SSTab1.Tab = 1
        ' Selecting tab 1 and then tab 0 leaves the first tab showing when the form opens.
        SSTab1.Tab = 0

        ' CR_fGetOpcaoModulo fills sParam, and Val(Trim(...)) turns it into iMetodoRateio, giving
        ' 0 when the text is empty or does not start with a number.
        CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
        iMetodoRateio = Val(Trim(sParam))

        ' Row count is the grid height divided by 230 per row; the Double result is rounded on
        ' assignment, so a height of 4600 gives 20 rows and 4715 (20.5) rounds to the even 20.
        GridHeader.Rows = GridHeader.Height / 230
        ' 38 columns, indices 0 to 37, must match the headers written in sMontaGrid and the
        ' columns read in GridHeader_Click (1 to 5, 7, 15, 37) and GridHeader_DblClick (18).
        GridHeader.Cols = 38

        ' Columns given width 0 (0, 17 and 30 to 36) keep their cells but are not visible to the
        ' user.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000 'Data
        GridHeader.ColWidth(2) = 1000 'Hora
        GridHeader.ColWidth(3) = 1000 'Cód.Emp.
        GridHeader.ColWidth(4) = 1000 'Competência
        GridHeader.ColWidth(5) = 1000 'Nro.Filial
        GridHeader.ColWidth(6) = 2500 'Nome Filial
        GridHeader.ColWidth(7) = 1300 'CPF
        GridHeader.ColWidth(8) = 1300 'NIS
        GridHeader.ColWidth(9) = 1300 'Matr.Humanus
        GridHeader.ColWidth(10) = 1800 'Identificação Pessoa
        GridHeader.ColWidth(11) = 1500 'Matr.eSocial
        GridHeader.ColWidth(12) = 1500 'Tipo Categoria
        GridHeader.ColWidth(13) = 2500 'Tipo Vínculo
        GridHeader.ColWidth(14) = 1300 'Selecionado
        GridHeader.ColWidth(15) = 1300 'Exportado
        GridHeader.ColWidth(16) = 1000 'Evento
        GridHeader.ColWidth(17) = 0 'vazio
        GridHeader.ColWidth(18) = 3500 'Id.Evento
        GridHeader.ColWidth(19) = 1400 'Retificação
        GridHeader.ColWidth(20) = 4000 'Nro. Recibo
        GridHeader.ColWidth(21) = 1300 'Ind.Apuração
        GridHeader.ColWidth(22) = 1500 'Período Apuração
        GridHeader.ColWidth(23) = 1400 'Id.Ambiente
        GridHeader.ColWidth(24) = 1400 'Proc.Emissão
        GridHeader.ColWidth(25) = 2500 ' Versão Proc.Emissão
        GridHeader.ColWidth(26) = 1200 'Tp.Inscr.
        GridHeader.ColWidth(27) = 1500 'Nr.Inscrição
        GridHeader.ColWidth(28) = 3500 'Nome Trabalhador
        GridHeader.ColWidth(29) = 1500 'Qtde.Dep.RPPS
        GridHeader.ColWidth(30) = 0 'Tipo do Campo de Valor
        GridHeader.ColWidth(31) = 0
        GridHeader.ColWidth(32) = 0 'Tipo de pesquisa
        GridHeader.ColWidth(33) = 0 'Código da Verba Base
        GridHeader.ColWidth(34) = 0 'Campo de Valor Base
        GridHeader.ColWidth(35) = 0
        GridHeader.ColWidth(36) = 0
        GridHeader.ColWidth(37) = 4000 'Nro. Recibo

        For i = 0 To GridHeader.Cols - 1
            GridHeader.FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next

        ' Obtem Vetor de Tipos de Categoria
        vtESTipoCategoria = New TD_ESTipoCategoria(11) {}
        ' The array has indices 0 to 11; index 0 keeps its default, and entries 1 to 11 hold codes
        ' 0 to 10, so each CodTipo equals its index minus one.
        With vtESTipoCategoria(1)
            .CodTipo = 0
            .DenTipo = ""
        End With
        With vtESTipoCategoria(2)
            .CodTipo = 1
            .DenTipo = "1-Empregado"
        End With
        With vtESTipoCategoria(3)
            .CodTipo = 2
            .DenTipo = "2-Avulso Portuário"
        End With
        With vtESTipoCategoria(4)
            .CodTipo = 3
            .DenTipo = "3-Avulso Não Portuário"
        End With
        With vtESTipoCategoria(5)
            .CodTipo = 4
            .DenTipo = "4-Servidor Público"
        End With
        With vtESTipoCategoria(6)
            .CodTipo = 5
            .DenTipo = "5-Cessão-Dirigente Sindical"
        End With
        With vtESTipoCategoria(7)
            .CodTipo = 6
            .DenTipo = "6-Cessão-Trabalhador Cedido"
        End With
        With vtESTipoCategoria(8)
            .CodTipo = 7
            .DenTipo = "7-Contribuinte Individual"
        End With
        With vtESTipoCategoria(9)
            .CodTipo = 8
            .DenTipo = "8-Estagiário/Bolsista"
        End With
        With vtESTipoCategoria(10)
            .CodTipo = 9
            .DenTipo = "9-Médico Residente"
        End With
        With vtESTipoCategoria(11)
            .CodTipo = 10
            .DenTipo = "10-Outros"
        End With
        ' Indices 0 to 10 exist, but only 1 to 5 are filled, with codes 0, 1, 2, 3 and 9; since
        ' code 9 sits at index 5, a lookup has to match CodTipo rather than use the code as an
        ' index.
        vtESTipoVinculo = New TD_ESTipoVinculo(10) {}
        With vtESTipoVinculo(1)
            .CodTipo = 0
            .DenTipo = ""
        End With
        With vtESTipoVinculo(2)
            .CodTipo = 1
            .DenTipo = "1-Vínculo Normal de Empregado"
        End With
        With vtESTipoVinculo(3)
            .CodTipo = 2
            .DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        End With
        With vtESTipoVinculo(4)
            .CodTipo = 3
            .DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        End With
        With vtESTipoVinculo(5)
            .CodTipo = 9
            .DenTipo = "9-Outros"
        End With
        ' Define a Seleção de Matricula como Individual
        With MATRIC
            ' The selection component is set to situation records, all person types and all last
            ' situations before CR_fStartMATRIC starts it with CRMATR1.
            .Cadastro = CRSelMat80.crEnumTipoCadastro.tcSituacao
            .Pessoa = CRSelMat80.crEnumTipoPessoa.tpTodos
            .Situacao = CRSelMat80.crEnumUltimaSituacao.tsTodos
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        ' Adiciona Matricula
        If CR_fStartMATRIC(CRMATR1) Then
        End If

        ' *** Aqui deuos estruturas do grid
        ' Configura o Grid da turma

        grCot.Rows = grCot.Height / 235
        ' grCot has headers in columns 0 to 5 and a zero-width column 6; like GridHeader, its row
        ' count comes from the grid height, here 235 per row.
        grCot.Cols = 7

        grCot.ColWidth(0) = 700
        grCot.ColWidth(1) = 3420
        grCot.ColWidth(2) = 375
        grCot.ColWidth(3) = 1100
        grCot.ColWidth(4) = 1100
        grCot.ColWidth(5) = 895
        grCot.ColWidth(6) = 0

        grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        'Cabeçalho do Grid da turma
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Folha"
        grCot.Col = 1
        grCot.Text = "Denominação"
        grCot.Col = 2
        ' Column 2 holds the check picture toggled by grCot_Click, so its header is just the "?"
        ' marker.
        grCot.Text = "?"
        grCot.Col = 3
        grCot.Text = "Inic. Vig."
        grCot.Col = 4
        grCot.Text = "Fim Vig."
        grCot.Col = 5
        grCot.Text = "Carac."

		SSTab2.Tab = 0

        ' All four tabs are made visible, so each If below always runs; tab 3 gets no
        ' sCarregaDados call here.
        SSTab2.TabVisible(0) = True 'os
        SSTab2.TabVisible(1) = True '13o
        SSTab2.TabVisible(2) = True 'Ferias
        SSTab2.TabVisible(3) = True 'rescisao

        If SSTab2.TabVisible(0) Then
            sCarregaDados(0) ' OS
        End If

        If SSTab2.TabVisible(1) Then
            sCarregaDados(1) ' 13o Salário
        End If

        If SSTab2.TabVisible(2) Then
            sCarregaDados(2) ' Férias
        End If

        ' sMontaGrid clears GridHeader and rewrites its header row; the four txCampo fields are
        ' then locked and given their maximum lengths.
        sMontaGrid()
        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' Both boxes get the four-digit year followed by the two-digit month (month 3 formats as
        ' "03"); assigning Text raises txeCompet_Change and txeCompetFiltro_Change, which reload
        ' the list and the sheets.
        txeCompet.Text = Year(Today()) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)
        txeCompetFiltro.Text = Year(Today()) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0)

	End Sub

	''' <summary>
	''' Only clears midEvento; On Error Resume Next keeps any error from stopping the unload.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		On Error Resume Next

        midEvento = "" 'Para verificar se é Exclusão (somente) eOu Retificação (e tambem elimina ocorrências do evento de Exclusão)

	End Sub

    ''' <summary>
    ''' Toggles the check picture in column 2 of the clicked row, but only when that row has a Folha
    ''' value in column 0, so empty rows can't be checked.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        grCot.Col = 0
        If grCot.Text <> "" Then
            grCot.Col = 2
            ' Checked state is tested by object identity with picOk.Picture; a second click
            ' replaces it with the empty picture from LoadPicture6.
            If grCot.CellPicture Is picOk.Picture Then
                grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                grCot.CellPicture = picOk.Picture
            End If

            Dim i As Short
            Dim kl As Short

            kl = 0

            ' Counts checked rows into kl from row 1, since row 0 is the header; moving grCot.Row
            ' in the loop leaves the current row on the last grid row.
            For i = 1 To grCot.Rows - 1

                grCot.Row = i
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    kl = kl + 1
                End If

            Next
        End If

	End Sub

	''' <summary>
	''' An empty row resets the form through the toolbar Limpar button; a filled row loads its
	''' record into oEsoS1202Rem and then into the detail fields and buttons.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
        Dim sRecibo As String = ""

        On Error GoTo L1

        'Verifica se Grid está vazio
        With GridHeader
            ' An empty Data cell in the current row is treated as no record.
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLimpar)
                Exit Sub
            End If
        End With

        ' In exclusion mode (idEvExcl with cmdExcluiEvento enabled), the Sel. picture in column 0
        ' toggles only when Exportado (column 15) is "S" and the receipt in column 37 is filled;
        ' Exportado "N" with a receipt, for example, still shows the message and clears the
        ' picture.
        If idEvExcl And cmdExcluiEvento.Enabled Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then Exit Sub
            GridHeader.Col = 37 'Recibo
            sRecibo = GridHeader.Text
            GridHeader.Col = 15
            If GridHeader.Text <> "S" Or sRecibo = "" Then
                VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0

                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If

        ' Whatever happened above, the button is enabled and the record below is still loaded from
        ' the selected row.
        cmdExcluiEvento.Enabled = True

        ' Key values come from RowSel, not from the current Row used above; MontaSet runs with
        ' TotalSet False, and a non-zero Retorno exits before the fields and buttons change, so
        ' they keep the values from the previous click or from sLimpaCampos.
        With oEsoS1202Rem
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            .Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
            .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(8).Text = .indRetificacao
            txCampo(9).Text = .nrRecibo
            CRTBAR1.CR_SetBarra("2122201")
        End With

        ' These buttons are enabled after a row loads with Retorno 0; sLimpaCampos disables them
        ' again.
        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdRemPerAnt.Enabled = True 'Remunerações de Rendimentos do Trabalho de Períodos Anteriores

L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' A runtime error is shown through CR_ExibeErros with the procedure name, and execution resumes at
' L0 so the mouse pointer returns to the default.
L1:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume

    End Sub

    ''' <summary>
    ''' A double click on an empty row resets through Limpar; on a filled row it opens
    ''' f77ESOPainelComunicacaoResumo, unlocks the four txCampo fields for editing and resets
    ''' iExclGeracao, which lstLista_Click sets to True.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLimpar)
                Exit Sub
            End If
            ' The panel receives the column 18 value (the event id) as CR_IdEvento and is shown
            ' modeless (style 0).
            .Col = 18
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With
        sBloqueiaCampos(False)

        CRTBAR1.CR_SetBarra("2211101")

        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Selecting a list entry first clears the detail fields, disables their buttons and disables
    ''' the export button; with entries present, it runs the search through CmdBusca_Click and sets
    ''' iExclGeracao to True.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        sLimpaCampos()
        cmdExportacao.Enabled = False 'Desabilito Botão Eportação

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212201") 'Botão Excluir Ativo
            iExclGeracao = True
        End If

        ' Resetting RowSel to 0 after the search drops the previous row selection.
        GridHeader.RowSel = 0

    End Sub

    ''' <summary>
    ''' pTipo True locks and False unlocks txCampo 0, 1, 8 and 9; other indices are left as they
    ''' are.
    ''' </summary>
    Private Sub sBloqueiaCampos(pTipo As Boolean)
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub

    ''' <summary>
    ''' These limits bound what the user can type once GridHeader_DblClick unlocks the fields: one
    ''' character for each flag and 40 for the receipt.
    ''' </summary>
    Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1 'Indicador de Exportação
        txCampo(1).MaxLength = 1 'Exportado

        txCampo(8).MaxLength = 1 'Retificação
        txCampo(9).MaxLength = 40 'Nro. de Recibo
    End Sub

    ''' <summary>
    ''' Empties the same four txCampo fields and disables the three buttons that GridHeader_Click
    ''' enables after a successful MontaSet.
    ''' </summary>
    Private Sub sLimpaCampos()

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""
        cmdProcJud.Enabled = False 'Botão Proc.Judiciário - Desabilita Botões
        cmdRemPerApur.Enabled = False 'Desabilita Botões
        cmdRemPerAnt.Enabled = False 'Remunerações de Rendimentos do Trabalho de Períodos Anteriores
    End Sub

    ''' <summary>
    ''' Clear empties every cell, including the header row, so all 38 headers are written again;
    ''' Rows is recomputed with the same height / 230 rule as Form_Load, and column 37 repeats the
    ''' "Nro. Recibo" header of column 20 and is the column GridHeader_Click reads for the receipt.
    ''' </summary>
    Public Sub sMontaGrid()

        GridHeader.Clear()

        GridHeader.Rows = GridHeader.Height / 230 'Tamanho das Linhas do Grid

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
        GridHeader.Text = "Ind.Apuração"

        GridHeader.Col = 22
        GridHeader.Text = "Período Apuração"

        GridHeader.Col = 23
        GridHeader.Text = "Id.Ambiente"

        GridHeader.Col = 24
        GridHeader.Text = "Proc.Emissão"

        GridHeader.Col = 25
        GridHeader.Text = "Versão Proc.Emissão"

        GridHeader.Col = 26
        GridHeader.Text = "Tp.Inscr."

        GridHeader.Col = 27
        GridHeader.Text = "Nr.Inscrição"

        GridHeader.Col = 28
        GridHeader.Text = "Nome Trabalhador"

        GridHeader.Col = 29
        GridHeader.Text = "Qtde.Dep.RPPS"

        GridHeader.Col = 30
        GridHeader.Text = ""

        GridHeader.Col = 31
        GridHeader.Text = ""

        GridHeader.Col = 32
        GridHeader.Text = ""

        GridHeader.Col = 33
        GridHeader.Text = ""

        GridHeader.Col = 34
        GridHeader.Text = ""

        GridHeader.Col = 35
        GridHeader.Text = ""

        GridHeader.Col = 36
        GridHeader.Text = ""

        GridHeader.Col = 37
        GridHeader.Text = "Nro. Recibo"

    End Sub

    ''' <summary>
    ''' Index 3 switches the competence to year plus "13" (202405 becomes 202413); index 2 keeps the
    ''' year and puts in the current month; any other index does nothing.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)
        If Index = 3 Then
            If txeCompet.Text <> "" Then 'Verifica se tem Competencia preenchida para Atualizar a Tela
                ' Changing Text raises txeCompet_Change, which sets the option button and calls
                ' sCarregaLista, so the list loads there and again on the following line.
                txeCompet.Text = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & "13" 'Tipo Apuração Anual
            End If
            sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then 'Verifica se tem Competencia preenchida para Atualizar a Tela
                txeCompet.Text = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VBLibrary.VB6Methods.Format6(Month(Today()), "0#", 0, 0) 'Tipo Apuração Mensal
            End If
            sCarregaLista()
        End If
    End Sub

    ''' <summary>
    ''' A value ending in "13", such as 202413, selects option 3; anything else, including an empty
    ''' or partial entry, selects option 2, and the list reloads on every change.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        If Strings.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If
        sCarregaLista()
    End Sub


    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        ' Carrega Grid com as competencias do Perídoco de Apuração informado
        Dim sCompet As String = ""

        ' Only a full six-character value is checked; shorter input while typing does nothing.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            'verificação se a competencia eh valida
            sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            ' A True result from CR_fValidaCompetencia is handled as an invalid competence:
            ' message 535 is shown, focus returns to the box, and sBuscaFolhas is not called.
            If CR77Lib.oLib.CR_fValidaCompetencia((sCompet)) Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            sBuscaFolhas()
        End If
    End Sub

    ''' <summary>
    ''' AutoSize with GrowAndShrink is applied once the form is shown, so the form resizes to its
    ''' controls after Load has placed them.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

End Class
