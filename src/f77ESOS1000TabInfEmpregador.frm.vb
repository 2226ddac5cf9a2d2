' Lets the user view, edit and delete stored S-1000 employer-information records, and list the
' related software-house contacts. Clicking an entry in lstLista parses its text by fixed
' positions: date in characters 1–10, time in 14–21 and operation at 26. It loads that record
' through oEsoS1000.MontaSet into the txcampo and txeCampo controls, then fills grdSHouseS1000
' from oEsoS1000SH. The toolbar handler copies the controls back for saving, or deletes either one
' record or a whole generation depending on iExclGeracao. Form_Load has to run first because it
' gives every data object its connection from HSIS.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VB6Form
	
	'** campos Pag 2
	'FIM ***

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to TrataErro, which shows it and resumes at Final so the mouse
        ' pointer is always restored.
        On Error GoTo TrataErro

		'Marca recebimento
        Dim sCodRec As String
        ' Stays empty unless the user changed the return receipt; its text is appended to the
        ' audit entry after saving.
        sCodRec = ""

        ' Keys not listed here fall through to Final without doing anything.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                ' Clearing iExclGeracao makes a later EXCLUI delete only the record shown in the
                ' fields instead of the whole generation selected in the list.
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False

            Case "CANCELA"
                ' Puts the toolbar back in the same state Form_Load sets.
                Call sLimpaCampos()
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Saving needs the crLiberado privilege under the index set in Form_Load; without
                ' it the handler returns before anything is written.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crLiberado, 0) = False Then
                    Exit Sub
                End If

                ' Control indexes 4, 13, 25 and 44–48 are not read back. Index 4 only shows the
                ' branch name, and index 47 repeats prevComp, which is read from 50.
                With oEsoS1000
                    .DataGeracao = txcampo(0).Text
                    .HoraGeracao = txcampo(1).Text
                    .CodEmpresa = txcampo(2).Text
                    .NroFilial = txcampo(3).Text
                    .Operacao = txcampo(5).Text
                    .IndExportacao = txcampo(6).Text
                    .Exportado = txcampo(7).Text
                    .Evento = txcampo(8).Text
                    .versao = txcampo(9).Text
                    .idEvento = txcampo(10).Text
                    .tpAmb = txcampo(11).Text
                    .procEmi = txcampo(12).Text
                    .verProc = txcampo(14).Text
                    .tpInscricao = txcampo(15).Text
                    .nrInscricao = txcampo(16).Text
                    .nomeRazao = txcampo(17).Text
                    .classTrib = txcampo(18).Text
                    .natJuridica = txcampo(19).Text
                    .indRPPS = txcampo(20).Text
                    .indCooperativa = txcampo(21).Text
                    .indConstrutora = txcampo(22).Text
                    .indDesFolha = txcampo(23).Text

                    .ideMinLei = txcampo(24).Text
                    .indSitPF = txcampo(26).Text
                    .ideEFR = txcampo(27).Text
                    .indEntEd = txcampo(28).Text
                    .indEtt = txcampo(29).Text
                    .nrRegEtt = txcampo(30).Text
                    .nrCertificado = txcampo(31).Text
                    .nrProtRenovacao = txcampo(32).Text
                    .pagDou = txcampo(33).Text
                    .nomeContato = txcampo(34).Text
                    .cpfContato = txcampo(35).Text
                    .foneFixoContato = txcampo(36).Text
                    .foneCelularContato = txcampo(37).Text
                    .cnpjEFR = txcampo(38).Text
                    .emailContato = txcampo(39).Text
                    .indOptRegEletron = txcampo(40).Text
                    .indSituacaoEspecial = txcampo(41).Text
                    .indAcordoIsencaoMulta = txcampo(42).Text

                    ' Taken from field 43 only so it can be compared with field 49 below, and then
                    ' overwritten by it.
                    .nroRecibo = txcampo(43).Text
                    .prevComp = txcampo(50).Text

                    .indUGRPPS = txcampo(51).Text
                    ' Val recovers the leading code from the label the loader shows, so "2 -
                    ' Estadual ou distrital" gives 2. A blank field gives 0, which the loader
                    ' shows as blank again.
                    .esferaOP = Val(txcampo(52).Text)
                    .poderOP = Val(txcampo(53).Text)
                    ' A blank ceiling field sets vrTetoRem to zero. The loader shows zero as
                    ' blank, so zero and blank save the same way.
                    If txcampo(54).Text <> "" Then
                        .vrTetoRem = txcampo(54).Text
                    Else
                        .vrTetoRem = 0
                    End If
                    .dtIniValidade = txeCampo(0).FormattedText
                    .dtFimValidade = txeCampo(1).FormattedText
                    .dtEmissaoCertificado = txeCampo(2).FormattedText
                    .dtVenctoCertificado = txeCampo(3).FormattedText
                    .dtProtRenovacao = txeCampo(4).FormattedText
                    .dtDou = txeCampo(5).FormattedText
                    .dtIniNovaValidadeAlt = txeCampo(6).FormattedText
                    .dtFimNovaValidadeAlt = txeCampo(7).FormattedText

                    ' Both fields are loaded from the same nroRecibo, so they differ only after an
                    ' edit. For example, stored "123" and typed "456" add " *Recibo Retorno
                    ' Informado: 456" to the audit text.
                    If .nroRecibo <> txcampo(49).Text Then
                        sCodRec = " *Recibo Retorno Informado: " & txcampo(49).Text
                    Else
                        sCodRec = ""
                    End If
                    .nroRecibo = txcampo(49).Text

                    ' BuscaChave runs before each Salva. The edit save passes 2, while the
                    ' exclusion record below is saved with 1.
                    .BuscaChave()
                    .Salva(2)

                    ' chkExclui can only be ticked when Form_Load made frmExclui visible.
                    ' Declining either prompt jumps to Final, which skips the audit entry and the
                    ' reload even though Salva(2) has already run.
                    If chkExclui.Value = 1 Then
                        If (MsgBox6("ATENÇÃO - Após a transmissão do evento S-1000, todas as gerações serão excluidas SOMENTE no ambiente do eSocial! Confirma?", vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes) Then
                            GoTo Final
                        End If
                        If (MsgBox6("As informações na base de dados do Humanus DEVEM ser excluídas através do Pack de Serviço nº 800! Confirma a geração do Evento?", vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes) Then
                            GoTo Final
                        End If

                        ' The loaded object is reused as a new record. It gets the current date
                        ' and time, operation "I", cleared export flags, a key of 67 zeros, tpAmb
                        ' 2 and classTrib "00". Its idEvento is recomputed after BuscaChave from
                        ' the inscription and event.
                        .DataGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
                        .HoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = txcampo(3).Text
                        .Operacao = "I"
                        .Exportado = ""
                        .IndExportacao = ""
                        .ChaveAlteracao = String6(67, "0")
                        .nroRecibo = ""
                        .nomeRazao = "RemoverEmpregadorDaBaseDeDadosDaProducaoRestrita"
                        .tpAmb = 2
                        .classTrib = "00"
                        .BuscaChave()
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                        .Salva(1)
                        ' Unticked so the next save does not generate another exclusion record.
                        chkExclui.Value = 0
                    End If

                    ' Retorno is read after the last Salva, so when the exclusion branch ran it
                    ' reflects that second save.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1000 Inf.Empregador/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & sCodRec)
                        Call sCarregaLista()
                        CRTBAR1.CR_ClicaBotao(crToolbarChamaFiltro)
                    End If
                End With

            Case "EXCLUI"
                ' Deleting needs the crExclui privilege.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, crExclui, 0) = False Then
                    Exit Sub
                End If

                ' iExclGeracao is set by a list click. When it is set, the whole generation is
                ' confirmed using the date and time cut from the list text; otherwise a standard
                ' message is used.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Microsoft.VisualBasic.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo Final
                    End If
                Else
                    If oErr.CR_Msg(12, vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo Final
                    End If
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1000

                    ' In a generation delete the company comes from HSIS; in a single-record
                    ' delete it comes from field 2. In both cases NroFilial is 0.
                    If iExclGeracao Then
                        .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                    Else
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = 0
                    End If
                    .Exclui()

                    ' The flag is reset and the list reloaded before Retorno is checked, so the
                    ' list refreshes even when the delete failed.
                    iExclGeracao = False
                    Call sCarregaLista()

                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1000 Inf.Empregador/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(crToolbarChamaFiltro)
                        Call sLimpaCampos()
                    End If
                End With

        End Select

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Uses the caption "Operação", then resumes at Final.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Final

    End Sub

    ''' <summary>
    ''' Must run before any other handler, because it wires every data object to the connection and
    ''' database class in HSIS.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim sCompet As String

        setaHelpContextID(Me)
        sCompet = ""

        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' Privilege index passed to each CR_f76ChecaUsrPriv check in the toolbar handler.
        lsUsrPrivInd = P_Priv.InfEmpreg

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1000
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

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        '**SOFTHOUSE
        With oParFilSHouse
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS1000SH
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        'Definição das colunas do grid
        With grdSHouseS1000
            ' Row 0 holds the headers; sMostraGridSHouseS1000 later resets the row count.
            .Cols = 3
            .Rows = 9
            .Row = 0
            .Col = 0
            .Text = "Razão Social"
            .Col = 1
            .Text = "Contato"
            .Col = 2
            .Text = "Telefone"

            'Alinhamento
            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

            'Largura de cada coluna
            .set_ColWidth(0, 4690)
            .set_ColWidth(1, 2950)
            .set_ColWidth(2, 2620)
        End With

        ' The responsible branch comes from eSocial parameter 1 of the company, and parameter 630
        ' of that branch is read. If the read fails, the value is "0".
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sCompet = oParFil.FilConteudoParam
        Else
            sCompet = "0"
        End If

        chkExclui.Value = 0
        ' Only "2" shows the exclusion frame, and the list shrinks by 975 (6495 − 5520) to make
        ' room for it.
        If sCompet = "2" Then
            lstLista.Height = 5520
            frmExclui.Visible = True
        Else
            frmExclui.Visible = False
            lstLista.Height = 6495
        End If

        SSTab2.Tab = 0

        Call sDefineTamCampo()
        ' The "0#" format pads the month, so month 3 becomes "03" after the four-digit year.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#", 0, 0)

    End Sub


    Private Sub lstLista_Click() Handles lstLista.Click
        On Error GoTo TrataErro

        ' Fields are cleared and export disabled first, so a failed load leaves the form empty.
        Call sLimpaCampos()
        cmdExportacao.Enabled = False

        ' With entries present, the click calls CmdBusca_Click and sets iExclGeracao, arming a
        ' generation delete.
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

        With oEsoS1000
            ' Same fixed positions as elsewhere; character 26 is the operation letter, which is
            ' also checked in the grid routine.
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Operacao = Mid(lstLista.Text, 26, 1)

            ' If MontaSet fails, the method returns with fields cleared, export disabled and the
            ' contact grid not refreshed.
            .TotalSet = True
            .MontaSet()
            If .Retorno <> 0 Then
                Exit Sub
            End If

            cmdExportacao.Enabled = True
            txcampo(0).Text = "" & .DataGeracao
            txcampo(1).Text = .HoraGeracao & ""
            txcampo(2).Text = .CodEmpresa & ""
            txcampo(3).Text = .NroFilial & ""
            txcampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & ""
            txcampo(5).Text = .Operacao & ""
            txcampo(6).Text = .IndExportacao & ""
            txcampo(7).Text = .Exportado & ""
            txcampo(8).Text = .Evento & ""
            txcampo(9).Text = .versao & ""
            txcampo(10).Text = .idEvento & ""
            txcampo(11).Text = .tpAmb & ""
            txcampo(12).Text = .procEmi & ""
            txcampo(14).Text = .verProc & ""
            txcampo(15).Text = .tpInscricao & ""
            txcampo(16).Text = .nrInscricao & ""
            txcampo(17).Text = .nomeRazao & ""
            txcampo(18).Text = .classTrib & ""
            txcampo(19).Text = .natJuridica & ""
            txcampo(20).Text = .indRPPS & ""
            txcampo(21).Text = .indCooperativa & ""
            txcampo(22).Text = .indConstrutora & ""
            txcampo(23).Text = .indDesFolha & ""

            txcampo(24).Text = .ideMinLei & ""
            txcampo(26).Text = .indSitPF & ""
            txcampo(27).Text = .ideEFR & ""
            txcampo(28).Text = .indEntEd & ""
            txcampo(29).Text = .indEtt & ""
            txcampo(30).Text = .nrRegEtt & ""
            txcampo(31).Text = .nrCertificado & ""
            txcampo(32).Text = .nrProtRenovacao & ""
            txcampo(33).Text = .pagDou & ""
            txcampo(34).Text = .nomeContato & ""
            txcampo(35).Text = .cpfContato & ""
            txcampo(36).Text = .foneFixoContato & ""
            txcampo(37).Text = .foneCelularContato & ""
            txcampo(38).Text = .cnpjEFR
            txcampo(39).Text = .emailContato & ""
            txcampo(40).Text = .indOptRegEletron & ""
            txcampo(41).Text = .indSituacaoEspecial & ""
            txcampo(42).Text = .indAcordoIsencaoMulta & ""

            ' The receipt goes to both 43 and 49; the save compares them to detect an edited
            ' return receipt.
            txcampo(43).Text = .nroRecibo & ""
            txcampo(47).Text = .prevComp & ""

            txeCampo(0).Text = .dtIniValidade & ""
            txeCampo(1).Text = .dtFimValidade & ""
            txeCampo(2).Text = "" & .dtEmissaoCertificado
            txeCampo(3).Text = "" & .dtVenctoCertificado
            txeCampo(4).Text = "" & .dtProtRenovacao
            txeCampo(5).Text = "" & .dtDou
            txeCampo(6).Text = .dtIniNovaValidadeAlt & ""
            txeCampo(7).Text = .dtFimNovaValidadeAlt & ""

            'Versao 75
            txcampo(49).Text = .nroRecibo & ""
            txcampo(50).Text = .prevComp & ""
            txcampo(51).Text = .indUGRPPS & ""
            If .vrTetoRem <> 0 Then
                txcampo(54).Text = .vrTetoRem & ""
            Else
                txcampo(54).Text = ""
            End If

            ' Only codes 1–3 get a label and anything else shows blank; the save turns the label
            ' back into its number with Val.
            If .esferaOP = 1 Then
                txcampo(52).Text = "1 - Federal"
            ElseIf .esferaOP = 2 Then
                txcampo(52).Text = "2 - Estadual ou distrital"
            ElseIf .esferaOP = 3 Then
                txcampo(52).Text = "3 - Municipal"
            Else
                txcampo(52).Text = ""
            End If

            ' Codes 1–6 are labelled; other values show blank and are saved back as 0.
            If .poderOP = 1 Then
                txcampo(53).Text = "1 - Executivo"
            ElseIf .poderOP = 2 Then
                txcampo(53).Text = "2 - Judiciário"
            ElseIf .poderOP = 3 Then
                txcampo(53).Text = "3 - Legislativo"
            ElseIf .poderOP = 4 Then
                txcampo(53).Text = "4 - Ministério Público"
            ElseIf .poderOP = 5 Then
                txcampo(53).Text = "5 - Tribunal de Contas"
            ElseIf .poderOP = 6 Then
                txcampo(53).Text = "6 - Defensoria Pública"
            Else
                txcampo(53).Text = ""
            End If

            ' These two values are shown but never copied back by the save.
            txcampo(55).Text = .indOpcCP
            txcampo(56).Text = .indPorte

            CRTBAR1.CR_SetBarra("2122200")

        End With

        ' Reached only after a successful load, so the grid matches the record shown.
        Call sMostraGridSHouseS1000()

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Resume Final restores the pointer and ends the method.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "GridHeader_Click", 0)
        Resume Final
        Resume

    End Sub

    ''' <summary>
    ''' Lists every software-house row from oEsoS1000SH for the responsible branch and the
    ''' generation selected in lstLista, growing the grid as needed.
    ''' </summary>
    Private Sub sMostraGridSHouseS1000() 'Pack Info Empregador
        Dim iLinhaAtu As Short
        Dim iLinhaMax As Short
        Dim X As Short

        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Dropping to 1 row clears all data rows but keeps the header; 99 then leaves 98 empty
        ' rows ready.
        grdSHouseS1000.Rows = 1
        grdSHouseS1000.Rows = 99

        With oEsoS1000SH
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)

            .TotalSet = True
            .MontaSet()

            If .Retorno <> 0 Then
                GoTo Final
            End If

            iLinhaAtu = 1
            iLinhaMax = grdSHouseS1000.Rows - 1

            ' Each pass writes one row and then reads the next with LeProximo; the loop ends when
            ' Retorno turns nonzero.
            Do While .Retorno = 0

                grdSHouseS1000.Row = iLinhaAtu
                grdSHouseS1000.Col = 0
                grdSHouseS1000.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                grdSHouseS1000.Text = .nomeRazaoSH

                grdSHouseS1000.Col = 1
                grdSHouseS1000.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)
                grdSHouseS1000.Text = .nomeContatoSH

                grdSHouseS1000.Col = 2
                grdSHouseS1000.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)
                grdSHouseS1000.Text = .telefoneSH

                .LeProximo()
                iLinhaAtu = iLinhaAtu + 1

                ' Grows one row at a time. After 98 rows are filled, iLinhaAtu is 99, so Rows
                ' becomes 100.
                If iLinhaAtu > iLinhaMax Then
                    iLinhaMax = iLinhaAtu
                    grdSHouseS1000.Rows = iLinhaMax + 1
                End If

                ' Evaluated after LeProximo on every pass, so the last pass sets the frame colour.
                ' Generations with operation "E" are never highlighted.
                If .ChaveAlteracao = "1" And Mid(lstLista.Text, 26, 1) <> "E" Then
                    frmSH.BackColor = FromOleColor6(&HFFFF)
                Else
                    frmSH.BackColor = System.Drawing.SystemColors.Control
                End If

            Loop

        End With

Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' A result of 5 retries from the next statement; any other result restores the pointer and
        ' leaves the method.
        X = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If X = 5 Then
            Resume Next
        Else
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

End Class
