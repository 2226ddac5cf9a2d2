' Handles the screen for S1060 work-environment event records held in oEsoS1060, driven by a
' toolbar, a record grid and a list of generations. Form_Load connects the data objects to the
' session database, lays out the 34-column grid and sets a default competence and date range.
' Clicking a grid row copies that row's key into oEsoS1060 and loads the record into the
' txCampo/txeCampo fields, which the toolbar's edit, save, delete and cancel buttons then work on.
' The flag iExclGeracao is set by clicking lstLista and cleared by row selection, editing and
' generation deletion; it decides whether delete removes one row or a whole generation. Grid
' column 18 supplies the environment code that forms part of the key for loading, saving and
' deleting.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Dispatches on Button.Key. Any runtime error jumps to trata, which reports it through oErr
    ''' and resumes at trata_fim, where the mouse pointer is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo trata
        Dim mensagem As String = ""
        Dim SysData As Date
        Dim sysHora As String = ""
        Dim txtAcerto As String = ""
        Select Case Button.Key
            Case "SAI"
                '******************************************************************************************************************************
                'FECHAR TELA
                '******************************************************************************************************************************
                Me.Close()
                Exit Sub
            Case "EDITA"
                '******************************************************************************************************************************
                'BOTAO DE EDITAR : Colocar aqui o codigo necessario para que a tela fique apta a receber alteracoes
                '******************************************************************************************************************************
                sBloqueiaCampos(0)
                CRTBAR1.CR_SetBarra(2211100)
                ' Clearing the flag makes a later delete act on the selected row only, not on a
                ' whole generation.
                iExclGeracao = 0
            Case "CANCELA"
                '******************************************************************************************************************************
                'BOTAO DE CANCELAR : Colocar aqui o codigo para retornar a tela ao seu estado anterior sem gravar alteracoes
                '******************************************************************************************************************************
                sLimpaCampos()
                sBloqueiaCampos(1)
                CRTBAR1.CR_SetBarra(2222200)
            Case "SALVA"
                '******************************************************************************************************************************
                'BOTAO DE SALVAR: Colocar aqui o codigo para salvar as alteracoes no banco de dados
                '******************************************************************************************************************************
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlt, 0) = False Then Exit Sub
                ' The second option saves every record of the generation identified by the date
                ' and time in txCampo(0) and txCampo(1). Otherwise only the single record loaded
                ' from the grid is saved.
                If optAlteracao(1).Value = True Then
                    ' Alteração coletiva
                    fSalvaColetivoEventosTabela(VBLibrary.VB6SpecialMethods.ByVal6(txCampo(0).Text), VBLibrary.VB6SpecialMethods.ByVal6(txCampo(1).Text))
                Else
                    ' Alteração Individual na Grid
                    With oEsoS1060
                        ' If the operation typed in txCampo(5) differs from the stored one, a new
                        ' event stamped with the current date and time is inserted. If it is
                        ' unchanged, the existing record is updated under its original key.
                        If .Operacao <> txCampo(5).Text Then

                            ' The date and time are captured once, so the confirmation text,
                            ' DataGeracao/HoraGeracao and the audit line all carry the same
                            ' values.
                            SysData = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                            sysHora = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                            'Trata para sempre ler o cadastro ATUAL do sauopcao, pois caso seja diferente, então é gravado um novo evento
                            mensagem = " Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VBLibrary.VB6Methods.Format6(SysData, "dd/mm/yyyy", 0, 0) & "  Hora: " & VBLibrary.VB6Methods.Format6(sysHora, "hh:mm:ss", 0, 0)

                            ' vbDefaultButton2 makes No the default, so pressing Enter cancels. On
                            ' No nothing is written and the fields stay as typed.
                            If VBLibrary.VB6Methods.MsgBox6(mensagem, vbYesNo + vbQuestion + vbDefaultButton2, "Evento (" & txCampo(5).Text & ")") = vbYes Then
                                With oEsoS1060
                                    .TotalSet = False
                                    ' This is the same TotalSet=False/MontaSet pair
                                    ' GridHeader_Click uses to load the record for the key
                                    ' currently held in oEsoS1060. It runs before the assignments
                                    ' below overwrite the properties with the new event's values.
                                    .MontaSet()
                                    .DataGeracao = SysData
                                    .HoraGeracao = sysHora
                                    .CodEmpresa = txCampo(2).Text
                                    .NroFilial = txCampo(3).Text
                                    ' The environment code is read from column 18 of the selected
                                    ' grid row rather than from a field, so GridHeader.RowSel must
                                    ' still be the row that was loaded.
                                    .CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 18)
                                    .IdentAmbiente = "0"
                                    .Operacao = txCampo(5).Text
                                    .IndExportacao = txCampo(6).Text
                                    .Exportado = txCampo(7).Text
                                    .Evento = txCampo(8).Text
                                    .dtIniValidade = txeCampo(0).FormattedText
                                    .dtFimValidade = txeCampo(1).FormattedText
                                    .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                                    .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                                    ' A newly generated event starts without a receipt number.
                                    .nroRecibo = ""
                                    ' The insert runs only when no record exists with this key. If
                                    ' one exists, nothing is saved and nothing is audited.
                                    If .BuscaChave = False Then
                                        ' The event id is derived from the company type, the
                                        ' inscription number and the event code converted to a
                                        ' number.
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                        .Salva(1)  'Inclusao
                                        oAudit.CR_Registra("S1060 Ambientes de Trabalho/Evento Inclusão/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Ambiente " & .CodAmbiente)
                                    End If
                                    ' The search is re-run and crEditaCancela is invoked to leave
                                    ' edit mode; the same pair follows the update and delete
                                    ' paths. The generation list is then reloaded because the
                                    ' insert created a new date/time generation.
                                    CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                                End With
                                sCarregaLista()
                            End If

                        Else

                            With oEsoS1060
                                .TotalSet = False
                                .MontaSet()
                                ' On the update path the original generation date and time are
                                ' kept from the fields, so the record key does not change.
                                .DataGeracao = txCampo(0).Text
                                .HoraGeracao = txCampo(1).Text
                                .CodEmpresa = txCampo(2).Text
                                .NroFilial = txCampo(3).Text
                                .CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 18)
                                .IdentAmbiente = "0"
                                .Operacao = txCampo(5).Text
                                .IndExportacao = txCampo(6).Text
                                .Exportado = txCampo(7).Text
                                .Evento = txCampo(8).Text
                                .dtIniValidade = txeCampo(0).FormattedText
                                .dtFimValidade = txeCampo(1).FormattedText
                                .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                                .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                                ' The audit note appears only when the receipt number typed
                                ' differs from the stored one. For example, stored "" and typed
                                ' "123" give " *Recibo Retorno Informado: 123"; an unchanged
                                ' receipt adds nothing.
                                If .nroRecibo <> txCampo(14).Text Then txtAcerto = " *Recibo Retorno Informado: " & txCampo(14).Text Else txtAcerto = ""
                                .nroRecibo = txCampo(14).Text
                                .BuscaChave()
                                .Salva(2)            'Alteração
                                oAudit.CR_Registra("S1060 Ambientes de Trabalho/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Ambiente " & .CodAmbiente & txtAcerto)
                                CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                            End With

                        End If
                    End With
                End If
            Case "EXCLUI"
                '******************************************************************************************************************************
                'BOTAO DE EXCLUIR
                '******************************************************************************************************************************
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) = False Then Exit Sub
                ' A nonzero flag means a generation was picked in lstLista, and the whole
                ' generation is confirmed for deletion.
                If iExclGeracao Then
                    ' The list text is read as date and time at fixed offsets: characters 1–10 for
                    ' dd/mm/yyyy and characters 14–21 for hh:mm:ss, with three separator
                    ' characters between them.
                    mensagem = " Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8)
                    If VBLibrary.VB6Methods.MsgBox6(mensagem, vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> vbYes Then GoTo trata_fim
                Else
                    ' Single-row deletion uses oErr's standard confirmation. Any answer but Yes
                    ' skips to trata_fim without deleting.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo trata_fim
                End If
                ' The hourglass is restored at trata_fim on every path, including errors.
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1060
                    If iExclGeracao Then
                        ' A generation is keyed by the list's date and time, the session company
                        ' and filial 0. A single row is keyed by the loaded fields plus the grid's
                        ' environment code.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .IdentAmbiente = "0"
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .IdentAmbiente = "0"
                        .CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 18)
                    End If

                    .Exclui()
                    ' A Retorno of 0 marks success. Only then is the deletion audited and are the
                    ' fields cleared and the grid rebuilt; on failure the fields keep their
                    ' values.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1060 Ambientes de Trabalho/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                ' After a generation deletion the list is reloaded, since that generation is gone,
                ' and the flag is cleared. After a single deletion the search is re-run instead.
                ' Both happen whatever Retorno was.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = 0
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
        End Select
trata_fim:
        MousePointer = 0
        Exit Sub
trata:
        ' X receives the result of the error display; execution then continues at trata_fim.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume trata_fim
        Resume
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        ' lsUsrPrivInd is the privilege index that SALVA and EXCLUI check before writing.
        lsUsrPrivInd = P_Priv.AmbTrab
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra(2222200)
        'TORNA OBJETOS GLOBAIS VISIVEIS AO OBJETO
        With oEsoS1060
            ' Each data object receives the session's connection and database class before any
            ' grid or list loading on this form runs.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoSLCRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oSauMpRsc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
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
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        With oGRPS
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' The visible row count follows the control height at 230 units per row. For example, a
        ' height of 4600 gives 20 rows.
        GridHeader.Rows = DirectCast(GridHeader, VBLibrary.VB6Control).Height / 230
        ' Columns 9, 25–28, 32 and 33 get width 0, which hides them while their values stay
        ' readable through TextMatrix.
        GridHeader.Cols = 34
        GridHeader.ColWidth(0) = 1000
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 2500
        GridHeader.ColWidth(5) = 900
        GridHeader.ColWidth(6) = 900
        GridHeader.ColWidth(7) = 900
        GridHeader.ColWidth(8) = 900
        GridHeader.ColWidth(9) = 0
        GridHeader.ColWidth(10) = 3400
        GridHeader.ColWidth(11) = 1500
        GridHeader.ColWidth(12) = 1500
        GridHeader.ColWidth(13) = 1200
        GridHeader.ColWidth(14) = 1100
        GridHeader.ColWidth(15) = 1800
        GridHeader.ColWidth(16) = 1200
        GridHeader.ColWidth(17) = 1200
        GridHeader.ColWidth(18) = 3000
        GridHeader.ColWidth(19) = 1400
        GridHeader.ColWidth(20) = 1800
        GridHeader.ColWidth(21) = 2000
        GridHeader.ColWidth(22) = 2000
        GridHeader.ColWidth(23) = 8000
        GridHeader.ColWidth(24) = 6000
        GridHeader.ColWidth(25) = 0
        GridHeader.ColWidth(26) = 0
        GridHeader.ColWidth(27) = 0
        GridHeader.ColWidth(28) = 0
        GridHeader.ColWidth(29) = 1800
        GridHeader.ColWidth(30) = 1800
        GridHeader.ColWidth(31) = 4000
        GridHeader.ColWidth(32) = 0
        GridHeader.ColWidth(33) = 0
        GridHeader.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        ' ReDim 4 yields indices 0 to 4. Index 0 stays unused because the lookup in
        ' GridHeader_Click runs from 1 to 4.
        ReDim vtESTipoInscricao(4)
        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"
        sMontaGrid()
        sBloqueiaCampos(1)
        Call sDefineTamCampo()
        ' The competence is the year followed by a two-digit month, so month 3 is written as "03".
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)
        ' Both dates start as the first day of the current month. The final date then moves
        ' forward one month and back one day to land on the month's last day. For example, 01/02
        ' becomes 01/03 and then 28/02 in a non-leap year.
        txeDataInicial.Text = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)
        txeDataFinal.Text = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)
        txeDataFinal.Text = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, txeDataFinal.FormattedText)
        txeDataFinal.Text = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, txeDataFinal.FormattedText)

    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo trata
        Dim sTipo As String = ""
        Dim I As Short
        ' An empty column 0 marks a blank row. The toolbar leaves edit mode and nothing is loaded.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
            Exit Sub
        End If

        With oEsoS1060
            ' The key is taken from grid columns 0, 1, 2, 3 and 18, and the operation from column
            ' 5, before MontaSet loads the record.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CodAmbiente = GridHeader.TextMatrix(GridHeader.RowSel, 18)
            .IdentAmbiente = "0"

            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .TotalSet = False
            .MontaSet()
            ' A nonzero Retorno exits without touching the fields, the toolbar or iExclGeracao.
            If .Retorno = 0 Then
                txCampo(0).Text = .DataGeracao
                txCampo(1).Text = .HoraGeracao
                txCampo(2).Text = .CodEmpresa
                txCampo(3).Text = .NroFilial
                txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
                txCampo(5).Text = .Operacao
                txCampo(6).Text = .IndExportacao
                txCampo(7).Text = .Exportado
                txCampo(8).Text = .Evento

                txeCampo(0).Text = .dtIniValidade
                txeCampo(1).Text = .dtFimValidade
                sTipo = ""
                ' Maps the stored inscription type code to its label. A code outside 1–4 leaves
                ' the label empty.
                For I = 1 To 4
                    If .tpInscAmbiente = vtESTipoInscricao(I).CodTipo Then
                        sTipo = vtESTipoInscricao(I).DenTipo
                        Exit For
                    End If
                Next

                txCampo(17).Text = .tpInscAmbiente
                txCampo(18).Text = sTipo
                txCampo(19).Text = .nrInscAmbiente
                ' Shows the environment as code and description joined by a hyphen.
                txCampo(20).Text = .CodAmbiente & "-" & .DescrAmbiente
                txeCampo(2).Text = .dtIniNovaValidadeAlt
                txeCampo(3).Text = .dtFimNovaValidadeAlt
                txCampo(14).Text = .nroRecibo

                CRTBAR1.CR_SetBarra(2122200)
            Else
                Exit Sub
            End If
        End With
        ' Selecting a single row clears the generation flag, so delete targets this row.
        iExclGeracao = 0

trata_fim:
        MousePointer = 0
        Exit Sub
trata:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume trata_fim
        Resume
    End Sub


    ''' <summary>
    ''' Passes the event id from column 10 of the clicked row to the summary panel, opened modeless,
    ''' and returns the current column to 0. The fields are then unlocked in the same way as EDITA.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 0

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                Exit Sub
            End If
            .Col = 10
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With
        sBloqueiaCampos(0)
        CRTBAR1.CR_SetBarra(2211100)
        iExclGeracao = 0
    End Sub


    ''' <summary>
    ''' Choosing a generation clears the fields, disables export and, when the list has entries,
    ''' runs the search and sets the flag so delete removes the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra(2212200)
            iExclGeracao = 1
        End If
    End Sub


    ''' <summary>
    ''' Called with 0 (False) to allow editing and 1 (True) to lock. Fields 0–8 and 17–20 are always
    ''' locked first, then 5–7 are set to pTipo. That order leaves only the operation and export
    ''' fields and the four date editors editable; reversing the loops would relock 5–7.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim I As Short
        For I = 0 To 8
            txCampo(I).Locked = True
        Next
        For I = 17 To 20
            txCampo(I).Locked = True
        Next
        For I = 0 To 3
            txeCampo(I).Enabled = Not pTipo
        Next
        For I = 5 To 7
            txCampo(I).Locked = pTipo
        Next

    End Sub

    Public Sub sDefineTamCampo()
        ' The operation and the two export flags accept a single character; the receipt number
        ' accepts up to 40.
        txCampo(5).MaxLength = 1  'Operacao
        txCampo(6).MaxLength = 1  'Export
        txCampo(7).MaxLength = 1  'Export
        txCampo(14).MaxLength = 40
    End Sub

    ''' <summary>
    ''' Clears the same field ranges that sBloqueiaCampos handles, plus the receipt. It resets the
    ''' option to individual mode so the next save does not run collectively unless that is chosen
    ''' again.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim I As Short
        txCampo(14).Text = ""
        For I = 0 To 8
            txCampo(I).Text = ""
        Next
        For I = 17 To 20
            txCampo(I).Text = ""
        Next
        For I = 0 To 3
            txeCampo(I).Text = ""
        Next
        optAlteracao(0).Value = True
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Every change to the competence reloads the generation list.
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selecting the first seven characters on focus means typing replaces the current
        ' competence instead of inserting into it.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub
End Class
