' Builds and drives the event grid of a form that lists one of two record kinds, chosen by
' mTipoEvento. Type 1 uses an 80-column layout and type 2 uses a 64-column layout. Picking the
' type, or entering a complete 6-character value in txeCompet, rebuilds the matching layout and
' then reloads the list. A row click loads the matching record object from the row's key columns
' and copies five of its fields into txCampo; a double click opens the summary panel for the row's
' event id. In deletion mode, a click toggles a check picture in column 0, but only on rows marked
' exported that carry a receipt.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
    Dim midEvento As String = ""
    ''' <summary>
    ''' These record objects live as long as the form and are reused on every click. o77AcTrab and
    ''' o77AfTemp are refilled from the selected row in GridHeader_Click, so after a click their
    ''' properties describe the last row loaded.
    ''' </summary>
    Public oExclEventos As New o77EsoExclEventos
    Dim oHstAfa As New o76HistoricoAfastamento
    Dim oHstADO As New oHistAcDoeOc
    Private oSauCslt As New oSauConsulta
    Private o77AcTrab As New o77EsoAcidTrab
    Private o77AcTrabAgCaus As New o77EsoAcidTrabAgCaus
    Private o77AcTrabPAtg As New o77EsoAcidTrabPAting
    Private o77AfTemp As New o77EsoAfTemporario23
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private lsUsrPrivInd As String = ""
    Private oFilial As New o76Filial
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""
    Private sNaoInfAtestado As String = ""

    ''' <summary>
    ''' Handles a row click in three stages: it guards against empty rows, toggles the selection
    ''' when in deletion mode, and then loads the clicked record by its key columns. The two
    ''' CAT-only buttons are disabled first, so they stay off unless a type 1 record loads
    ''' successfully further down.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo Erro_GridHeader_Click

        Dim sMsg As String = ""
        cmdParteAtingida.Enabled = False
        cmdAgenteCausador.Enabled = False

        With GridHeader
            .Col = 1
            ' An empty Data cell means the click landed on a blank filler row. The handler then
            ' clears the auxiliary key, disables deletion and stops.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBClearAuxKey)
                cmdExcluiEvento.Enabled = False
                Exit Sub
            End If
        End With

        ' Selection for deletion applies only while idEvExcl is set and the delete button is
        ' already enabled. The receipt and exported columns differ per layout: 79 and 18 for type
        ' 1, 63 and 20 for type 2.
        If idEvExcl And cmdExcluiEvento.Enabled Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then Exit Sub

            If mTipoEvento = 1 Then
                GridHeader.Col = 79
                sMsg = GridHeader.Text
                GridHeader.Col = 18
            Else
                GridHeader.Col = 63
                sMsg = GridHeader.Text
                GridHeader.Col = 20
            End If
            ' A row can be marked only if its exported cell is exactly "S" and its receipt cell is
            ' not empty. Any other row has its column 0 picture cleared, so an invalid row is
            ' never left marked.
            If GridHeader.Text <> "S" Or sMsg = "" Then
                MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6()
            Else
                GridHeader.Col = 0
                ' The toggle compares object references with Is against picOk.Picture. The picture
                ' assigned below is that same object, so a second click on the same row unmarks
                ' it.
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = LoadPicture6()
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If

        ' This runs for every non-empty row, whether or not the selection check above passed, so
        ' deletion becomes available once any real row has been clicked.
        cmdExcluiEvento.Enabled = True

        ' Type 1 records are keyed by date, time, company, branch, identification and occurrence
        ' date, taken from columns 1, 2, 3, 4, 9 and 10 of the selected row. With TotalSet set to
        ' False, MontaSet loads only that record. A non-zero Retorno leaves the previous field
        ' values on screen.
        If mTipoEvento = 1 Then
            With o77AcTrab
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                .TotalSet = False
                .MontaSet()
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                ' The five txCampo fields are always filled in the order 0, 1, 8, 9, 4.
                ' sBloqueiaCampos, sDefineTamCampo and sLimpaCampos use the same five indexes.
                txCampo.Item(0).Text = .IndExportacao
                txCampo.Item(1).Text = .Exportado
                txCampo.Item(8).Text = .indRetificacao
                txCampo.Item(9).Text = .nrRecibo
                txCampo.Item(4).Text = .nrReciboRetorno

                CRTBAR1.CR_SetBarra("2122200")
                ' Only a type 1 record that loads successfully re-enables these two buttons; type
                ' 2 leaves them off and hidden.
                cmdParteAtingida.Enabled = True
                cmdAgenteCausador.Enabled = True
            End With
        ElseIf mTipoEvento = 2 Then
            ' Type 2 keys use columns 11, 12 and 13 as well as the shared ones. Only the first two
            ' characters of the Motivo cell are used. Val reads the first character of column 13
            ' as a number: a cell starting with "3" gives 3, and a cell starting with a letter
            ' gives 0.
            With o77AfTemp
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                .CodMotivo = Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                .TpOcrAfast = Val(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1))

                .TotalSet = False
                .MontaSet()
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                txCampo.Item(0).Text = .IndExportacao
                txCampo.Item(1).Text = .Exportado
                txCampo.Item(8).Text = .indRetificacao
                txCampo.Item(9).Text = .nrRecibo
                txCampo.Item(4).Text = .nrReciboRetorno

                CRTBAR1.CR_SetBarra("2122200")
            End With
        End If

Sair_GridHeader_Click:
        Me.MousePointer = 0
        Exit Sub

Erro_GridHeader_Click:
        ' Any runtime error is shown through the shared error routine. Control then resumes at
        ' Sair_GridHeader_Click, so the mouse pointer is reset before leaving.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Sair_GridHeader_Click
        Resume
    End Sub


    ''' <summary>
    ''' Opens the summary panel for the clicked row. The event id column is 21 in the type 1 layout
    ''' and 23 in the type 2 layout. If neither type is active, the column stays at 1.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TBClearAuxKey)
                Exit Sub
            End If

            If mTipoEvento = 1 Then
                .Col = 21 ' id do evento
            ElseIf mTipoEvento = 2 Then
                .Col = 23 ' id do evento
            End If

            ' CR_IdEvento must be set before Show, so the panel has the id when it opens. The
            ' value is trimmed so padded cells still match.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

            .Col = 0
            f77ESOPainelComunicacaoResumo.Show()
        End With

        ' After a double click the edit fields are unlocked, and generation-level deletion is
        ' switched off by clearing iExclGeracao.
        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub


    ''' <summary>
    ''' Picking an entry in lstLista clears the edit fields and disables export. The search and the
    ''' generation-level deletion flag apply only when the list actually has entries; an empty list
    ''' just leaves the form cleared.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        ' Errors are ignored here, so a missing txCampo index is skipped and the remaining fields
        ' are still locked or unlocked.
        On Error Resume Next

        txCampo.Item(0).Locked = pTipo
        txCampo.Item(1).Locked = pTipo
        txCampo.Item(8).Locked = pTipo
        txCampo.Item(9).Locked = pTipo
        txCampo.Item(4).Locked = pTipo

    End Sub
    ''' <summary>
    ''' These limits match the loaded values: the three flag fields take 1 character, and the two
    ''' receipt fields (nrRecibo at 9, nrReciboRetorno at 4) take 40.
    ''' </summary>
    Sub sDefineTamCampo()

        txCampo.Item(0).MaxLength = 1
        txCampo.Item(1).MaxLength = 1
        txCampo.Item(8).MaxLength = 1
        txCampo.Item(9).MaxLength = 40
        txCampo.Item(4).MaxLength = 40

    End Sub
    Private Sub sLimpaCampos()

        txCampo.Item(0).Text = ""
        txCampo.Item(1).Text = ""
        txCampo.Item(8).Text = ""
        txCampo.Item(9).Text = ""
        txCampo.Item(4).Text = ""

        ' The CAT-only buttons are disabled together with the clear. Only a successful type 1 load
        ' in GridHeader_Click turns them back on.
        cmdParteAtingida.Enabled = False
        cmdAgenteCausador.Enabled = False

    End Sub

    ''' <summary>
    ''' Resets the grid to the type 1 layout. The column positions set here are the ones the click
    ''' handlers read by index (1–4, 9, 10, 18, 21 and 79). Moving a header therefore also means
    ''' changing those indexes.
    ''' </summary>
    Public Sub sMontaGridCAT()
        On Error Resume Next

        GridHeader.Clear()
        ' The row count is derived from the control height at 230 units per row, so the grid fills
        ' its visible area. For example, a height of 4600 gives 20 rows. The result is rounded to
        ' a whole number when assigned.
        GridHeader.Rows = (GridHeader.Height / 230)
        GridHeader.Cols = 80

        Dim iCont As Short

        ' Width 0 hides a column while it still holds data. Column 0 carries the selection
        ' picture, and columns 16, 20, 27–29, 41 and 77 are also hidden.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 2500
        GridHeader.ColWidth(6) = 1300
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1800
        GridHeader.ColWidth(10) = 1300
        GridHeader.ColWidth(11) = 1300
        GridHeader.ColWidth(12) = 3000
        GridHeader.ColWidth(13) = 2500
        GridHeader.ColWidth(14) = 1800
        GridHeader.ColWidth(15) = 1800
        GridHeader.ColWidth(16) = 0
        GridHeader.ColWidth(17) = 1300
        GridHeader.ColWidth(18) = 1300
        GridHeader.ColWidth(19) = 1000
        GridHeader.ColWidth(20) = 0
        GridHeader.ColWidth(21) = 3500
        GridHeader.ColWidth(22) = 1500
        GridHeader.ColWidth(23) = 4000
        GridHeader.ColWidth(24) = 1400
        GridHeader.ColWidth(25) = 1400
        GridHeader.ColWidth(26) = 1800
        GridHeader.ColWidth(27) = 0
        GridHeader.ColWidth(28) = 0
        GridHeader.ColWidth(29) = 0
        GridHeader.ColWidth(30) = 1300
        GridHeader.ColWidth(31) = 1800
        GridHeader.ColWidth(32) = 3000
        GridHeader.ColWidth(33) = 1400
        GridHeader.ColWidth(34) = 1300
        GridHeader.ColWidth(35) = 1300
        GridHeader.ColWidth(36) = 1300
        GridHeader.ColWidth(37) = 1300
        GridHeader.ColWidth(38) = 2000
        GridHeader.ColWidth(39) = 5000
        GridHeader.ColWidth(40) = 1300
        GridHeader.ColWidth(41) = 0
        GridHeader.ColWidth(42) = 1300
        GridHeader.ColWidth(43) = 1300
        GridHeader.ColWidth(44) = 1600
        GridHeader.ColWidth(45) = 5000
        GridHeader.ColWidth(46) = 1800
        GridHeader.ColWidth(47) = 2000
        GridHeader.ColWidth(48) = 2500
        GridHeader.ColWidth(49) = 3500
        GridHeader.ColWidth(50) = 2000
        GridHeader.ColWidth(51) = 3500
        GridHeader.ColWidth(52) = 1400
        GridHeader.ColWidth(53) = 2000
        GridHeader.ColWidth(54) = 3000
        GridHeader.ColWidth(55) = 1300
        GridHeader.ColWidth(56) = 1500
        GridHeader.ColWidth(57) = 800
        GridHeader.ColWidth(58) = 1500
        GridHeader.ColWidth(59) = 2000
        GridHeader.ColWidth(60) = 1000
        GridHeader.ColWidth(61) = 2000
        GridHeader.ColWidth(62) = 1500
        GridHeader.ColWidth(63) = 1500
        GridHeader.ColWidth(64) = 1500
        GridHeader.ColWidth(65) = 1500
        GridHeader.ColWidth(66) = 2000
        GridHeader.ColWidth(67) = 1500
        GridHeader.ColWidth(68) = 6000
        GridHeader.ColWidth(69) = 6000
        GridHeader.ColWidth(70) = 6000
        GridHeader.ColWidth(71) = 1500
        GridHeader.ColWidth(72) = 6000
        GridHeader.ColWidth(73) = 3500
        GridHeader.ColWidth(74) = 1500
        GridHeader.ColWidth(75) = 1500
        GridHeader.ColWidth(76) = 1000
        GridHeader.ColWidth(77) = 0
        GridHeader.ColWidth(78) = 2000
        GridHeader.ColWidth(79) = 4000

        '--- define alinhamento do cabeçalho
        For iCont = 0 To 79
            ' All 80 header cells get alignment code 4 first. The four hidden columns below are
            ' then set to code 7, so the order of these two steps matters.
            GridHeader.FixedAlignment(iCont) = 4

        Next iCont
        GridHeader.FixedAlignment(16) = 7
        GridHeader.FixedAlignment(27) = 7
        GridHeader.FixedAlignment(28) = 7
        GridHeader.FixedAlignment(29) = 7

        '--- define nomes das colunas
        With GridHeader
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
            .Col = 10 : .Text = "Dt.Ocorrência"
            .Col = 11 : .Text = "Matr.eSocial"
            .Col = 12 : .Text = "Tipo Categoria"
            .Col = 13 : .Text = "Tipo Vínculo"
            .Col = 14 : .Text = "Início Intervalo Geração"
            .Col = 15 : .Text = "Final Intervalo Geração"
            .Col = 16 : .Text = ""
            .Col = 17 : .Text = "Selecionado"
            .Col = 18 : .Text = "Exportado"
            .Col = 19 : .Text = "Evento"
            .Col = 20 : .Text = ""
            .Col = 21 : .Text = "Id.Evento"
            .Col = 22 : .Text = "Retificação"
            .Col = 23 : .Text = "Nr.Recibo Retificação"
            .Col = 24 : .Text = "Id.Ambiente"
            .Col = 25 : .Text = "Proc.Emissão"
            .Col = 26 : .Text = "Versão Proc.Emissão"
            .Col = 27 : .Text = ""
            .Col = 28 : .Text = ""
            .Col = 29 : .Text = ""
            .Col = 30 : .Text = "Tp.Inscr."
            .Col = 31 : .Text = "Nr.Inscrição"
            .Col = 32 : .Text = "Nome Trabalhador"
            .Col = 33 : .Text = "Cód.Categoria"
            .Col = 34 : .Text = "Dt.Nascimento"
            .Col = 35 : .Text = "Cód.Cargo"
            .Col = 36 : .Text = "Dt.Acidente"
            .Col = 37 : .Text = "Hr.Acidente"
            .Col = 38 : .Text = "Horas Trab.Antes Acid."
            .Col = 39 : .Text = "Tipo Acidente"
            .Col = 40 : .Text = "Tipo CAT"
            .Col = 41 : .Text = ""
            .Col = 42 : .Text = "CAT Óbito"
            .Col = 43 : .Text = "Data Óbito"
            .Col = 44 : .Text = "Comun.Polícia"
            .Col = 45 : .Text = "Cód.Sit.Geradora"
            .Col = 46 : .Text = "Iniciativa CAT"
            .Col = 47 : .Text = "Observação"
            .Col = 48 : .Text = "Tipo Local"
            .Col = 49 : .Text = "Descrição do Local"
            .Col = 50 : .Text = "Cod.Amb.Local"
            .Col = 51 : .Text = "Descrição Logradouro"
            .Col = 52 : .Text = "Nr.Logradouro"
            .Col = 53 : .Text = "Complemento"
            .Col = 54 : .Text = "Bairro"
            .Col = 55 : .Text = "CEP"
            .Col = 56 : .Text = "Cód.Município"
            .Col = 57 : .Text = "UF"
            .Col = 58 : .Text = "Pais Local Acidente"
            .Col = 59 : .Text = "Cód.Postal Local Acid."
            .Col = 60 : .Text = "Tp.Insc.Local"
            .Col = 61 : .Text = "Nr.Insc.Local"
            .Col = 62 : .Text = "Cód. CNES"
            .Col = 63 : .Text = "Dt.Atendimento"
            .Col = 64 : .Text = "Hr.Atendimento"
            .Col = 65 : .Text = "Ind.Internação"
            .Col = 66 : .Text = "Duração Tratamento"
            .Col = 67 : .Text = "Ind.Afastamento"
            .Col = 68 : .Text = "Lesão"
            .Col = 69 : .Text = "Descrição Compl.Lesão"
            .Col = 70 : .Text = "Diagnóstico Provável"
            .Col = 71 : .Text = "Código CID"
            .Col = 72 : .Text = "Observação"
            .Col = 73 : .Text = "Nome Médico"
            .Col = 74 : .Text = "Órgão de Classe"
            .Col = 75 : .Text = "Nr. OC"
            .Col = 76 : .Text = "UF OC"
            .Col = 77 : .Text = ""
            .Col = 78 : .Text = "Nr.CAT Origem"
            .Col = 79 : .Text = "Nro. Recibo"
        End With
    End Sub

    ''' <summary>
    ''' Resets the grid to the type 2 layout with 64 columns. The handlers read columns 11–13 as key
    ''' parts, 20 as the exported flag, 23 as the event id and 63 as the receipt. Those indexes must
    ''' follow any change made here.
    ''' </summary>
    Public Sub sMontaGridAfastTemp()
        On Error Resume Next

        GridHeader.Clear()
        ' Rows are sized from the control height in the same way as the type 1 layout. For
        ' example, a height of 2300 gives 10 rows.
        GridHeader.Rows = (GridHeader.Height / 230)
        GridHeader.Cols = 64

        Dim iCont As Short

        ' Hidden columns here are 0, 18, 22, 51–59 and 62. Column 18 has a header but width 0, so
        ' its data is kept without being shown.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 2500
        GridHeader.ColWidth(6) = 1300
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1800
        GridHeader.ColWidth(10) = 1300
        GridHeader.ColWidth(11) = 1300
        GridHeader.ColWidth(12) = 3000
        GridHeader.ColWidth(13) = 1600
        GridHeader.ColWidth(14) = 2500
        GridHeader.ColWidth(15) = 2500
        GridHeader.ColWidth(16) = 1800
        GridHeader.ColWidth(17) = 1800
        GridHeader.ColWidth(18) = 0
        GridHeader.ColWidth(19) = 1300
        GridHeader.ColWidth(20) = 1300
        GridHeader.ColWidth(21) = 1200
        GridHeader.ColWidth(22) = 0
        GridHeader.ColWidth(23) = 3500
        GridHeader.ColWidth(24) = 1500
        GridHeader.ColWidth(25) = 4000
        GridHeader.ColWidth(26) = 1400
        GridHeader.ColWidth(27) = 1400
        GridHeader.ColWidth(28) = 1600
        GridHeader.ColWidth(29) = 1300
        GridHeader.ColWidth(30) = 1500
        GridHeader.ColWidth(31) = 3000
        GridHeader.ColWidth(32) = 3000
        GridHeader.ColWidth(33) = 1300
        GridHeader.ColWidth(34) = 3000
        GridHeader.ColWidth(35) = 1800
        GridHeader.ColWidth(36) = 1700
        GridHeader.ColWidth(37) = 4000
        GridHeader.ColWidth(38) = 1300
        GridHeader.ColWidth(39) = 1600
        GridHeader.ColWidth(40) = 3500
        GridHeader.ColWidth(41) = 1600
        GridHeader.ColWidth(42) = 1300
        GridHeader.ColWidth(43) = 1000
        GridHeader.ColWidth(44) = 1500
        GridHeader.ColWidth(45) = 1700
        GridHeader.ColWidth(46) = 1500
        GridHeader.ColWidth(47) = 1700
        GridHeader.ColWidth(48) = 3000
        GridHeader.ColWidth(49) = 3000
        GridHeader.ColWidth(50) = 3000
        GridHeader.ColWidth(51) = 0
        GridHeader.ColWidth(52) = 0
        GridHeader.ColWidth(53) = 0
        GridHeader.ColWidth(54) = 0
        GridHeader.ColWidth(55) = 0
        GridHeader.ColWidth(56) = 0
        GridHeader.ColWidth(57) = 0
        GridHeader.ColWidth(58) = 0
        GridHeader.ColWidth(59) = 0
        GridHeader.ColWidth(60) = 1400
        GridHeader.ColWidth(61) = 3000
        GridHeader.ColWidth(62) = 0
        GridHeader.ColWidth(63) = 4000

        '--- define alinhamento do cabeçalho
        For iCont = 0 To 63
            ' Unlike the type 1 layout, no column overrides the centered header alignment here.
            GridHeader.FixedAlignment(iCont) = 4

        Next iCont

        '--- define nomes das colunas
        With GridHeader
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
            .Col = 11 : .Text = "Dt.Ocorrência"
            .Col = 12 : .Text = "Motivo"
            .Col = 13 : .Text = "Tp.Ocor.Afast."
            .Col = 14 : .Text = "Tipo Categoria"
            .Col = 15 : .Text = "Tipo Vínculo"
            .Col = 16 : .Text = "Início Intervalo Geração"
            .Col = 17 : .Text = "Final Intervalo Geração"
            .Col = 18 : .Text = "Data Geração"
            .Col = 19 : .Text = "Selecionado"
            .Col = 20 : .Text = "Exportado"
            .Col = 21 : .Text = "Evento"
            .Col = 22 : .Text = ""
            .Col = 23 : .Text = "Id.Evento"
            .Col = 24 : .Text = "Retificação"
            .Col = 25 : .Text = "Nro. Recibo"
            .Col = 26 : .Text = "Id.Ambiente"
            .Col = 27 : .Text = "Proc.Emissão"
            .Col = 28 : .Text = "Versão Proc.Emissão"
            .Col = 29 : .Text = "Tp.Inscr."
            .Col = 30 : .Text = "Nr.Inscrição"
            .Col = 31 : .Text = "Nome Trabalhador"
            .Col = 32 : .Text = "Cod.Categ(TSVE)"
            .Col = 33 : .Text = "Dt.Afastamento"
            .Col = 34 : .Text = "Cód.Afastamento"
            .Col = 35 : .Text = "Afast.Mesmo Motivo"
            .Col = 36 : .Text = "Tp.Acid.Transito"
            .Col = 37 : .Text = "Observação"
            .Col = 38 : .Text = "Código CID"
            .Col = 39 : .Text = "Nr.Dias Afastamento"
            .Col = 40 : .Text = "Nome Médico"
            .Col = 41 : .Text = "Órgão de Classe"
            .Col = 42 : .Text = "Nr. CRM"
            .Col = 43 : .Text = "UF CRM"
            .Col = 44 : .Text = "CNPJ Cessionário"
            .Col = 45 : .Text = "Inf. Ônus Cessionário"
            .Col = 46 : .Text = "CNPJ Sindicato"
            .Col = 47 : .Text = "Inf. Ônus Sindicato"
            .Col = 48 : .Text = "Retificação Origem "
            .Col = 49 : .Text = "Retificação Tp.Processo"
            .Col = 50 : .Text = "Retificação Nr.Processo"
            .Col = 51 : .Text = ""
            .Col = 52 : .Text = ""
            .Col = 53 : .Text = ""
            .Col = 54 : .Text = ""
            .Col = 55 : .Text = ""
            .Col = 56 : .Text = ""
            .Col = 57 : .Text = ""
            .Col = 58 : .Text = ""
            .Col = 59 : .Text = ""
            .Col = 60 : .Text = "Dt.Retorno" 'Data de Retorno S-2298
            .Col = 61 : .Text = "Cód. Afastamento" 'Cód.Retorno S-2298
            .Col = 62 : .Text = ""
            .Col = 63 : .Text = "Nro. Recibo"
        End With
    End Sub
    ''' <summary>
    ''' Option index 0 selects type 1 and index 1 selects type 2. The layout is rebuilt before
    ''' sCarregaLista runs, so the list loads into columns that match the chosen type. The CAT-only
    ''' buttons are shown only for type 1.
    ''' </summary>
    Private Sub opTipoEvento_Click(ByRef Index As Short)

        mTipoEvento = Index + 1

        If mTipoEvento = 1 Then ' Evento Acidente de Trabalho (AgCaus junto com PartAtingida)

            sMontaGridCAT()
            sCarregaLista()
            cmdParteAtingida.Visible = True
            cmdAgenteCausador.Visible = True
        ElseIf mTipoEvento = 2 Then ' Evento Afastamento Temporário
            sMontaGridAfastTemp()
            sCarregaLista()
            cmdParteAtingida.Visible = False
            cmdAgenteCausador.Visible = False
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change

        ' Only a value exactly 6 characters long triggers a reload, so partial typing such as 5
        ' characters does nothing. Nothing reloads while mTipoEvento is neither 1 nor 2.
        If Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            If mTipoEvento = 1 Then
                sMontaGridCAT()
                sCarregaLista()
            ElseIf mTipoEvento = 2 Then
                sMontaGridAfastTemp()
                sCarregaLista()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Auto-sizing is switched on only once the form is shown. The form then grows or shrinks to
    ''' fit its controls as laid out at that point.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub
End Class
