' Handles the list and grid side of the form. Picking a list entry clears the edit fields,
' disables the action buttons and, when the list has entries, runs the search. The option buttons
' and the competence field set mTipoAlteracao and reload the list through sCarregaListaAltCad. The
' same mTipoAlteracao value picks the caption of grid column 30 when sMontaGrid builds the
' 61-column header. Double-clicking a grid row reads column 1 and column 20 of the layout that
' sMontaGrid builds. iExclGeracao is shared state: it is set True after a list load or reload and
' False after a double-click opens the summary panel.
Imports CRToolBar80
Imports VBLibrary
Imports VBLibrary.MSFlexGridLib

Partial Friend Class f77ESOS2400BeneficiarioEntPubl
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Works on the row the user double-clicked, because FlexGrid's Text reads the cell at the
    ''' current Row and the Col set just before it. Because of that, Col must be changed before each
    ''' read, and reordering columns in sMontaGrid would change which values are read here.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            ' A blank Data cell in column 1 marks a row with no record, for example one of the
            ' empty rows sMontaGrid creates from the grid height. In that case the double-click
            ' acts like a click on the toolbar's new-record button, and the rest of the handler is
            ' skipped.
            If Trim(.Text) = "" Then Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.crbNovo) : Exit Sub

            ' Column 20 holds the event id (captioned "Id.Evento" in sMontaGrid). It is trimmed
            ' and handed to the summary panel before that panel is shown, so the panel receives
            ' the id of the clicked row.
            .Col = 20
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        ' These steps run only after a non-blank row opened the panel. They unlock edit fields 0
        ' to 3, switch the toolbar to the "2211100" pattern and clear iExclGeracao, which reverses
        ' what lstLista_Click and opAlter_Click set.
        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Resets the screen before each selection: it clears fields, returns to the first tab, clears
    ''' idEvExcl and disables the exclusion, select-all, unselect-all, generation and export
    ''' buttons. None of these buttons is re-enabled here.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()
        SSTab1.Tab = 0
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        ' With an empty list only the reset above happens. The search is skipped, and the toolbar
        ' and iExclGeracao keep their previous values.
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Index 0 sets mTipoAlteracao to 1 and index 1 sets it to 2. Any other index changes nothing.
    ''' Both branches reload the list, set the "2212200" toolbar pattern, set iExclGeracao and
    ''' disable the dependants button. The chosen value also decides the caption of grid column 30
    ''' and whether txeCompet_Change reloads.
    ''' </summary>
    Private Sub opAlter_Click(ByRef Index As Short)
        If Index = 0 Then
            mTipoAlteracao = 1
            Call sCarregaListaAltCad()
            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
            cmdDependentes.Enabled = False
        Else
            If Index = 1 Then
                mTipoAlteracao = 2
                Call sCarregaListaAltCad()
                Call CRTBAR1.CR_SetBarra("2212200")
                iExclGeracao = True
                cmdDependentes.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passing True makes the fields read-only and False makes them editable. Only indices 0 to 3
    ''' are touched, so txcampo(4) keeps whatever Locked state it already had.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim w_cont As Short

        For w_cont = 0 To 3
            txcampo.Item(w_cont).Locked = pTipo
        Next

    End Sub

    ''' <summary>
    ''' Caps typed input per field: 1 character for fields 0, 1 and 3, and 40 for fields 2 and 4.
    ''' Assigning longer text from code is not cut by MaxLength, so values loaded programmatically
    ''' can still exceed these limits.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txcampo.Item(0).MaxLength = 1
        txcampo.Item(1).MaxLength = 1
        txcampo.Item(2).MaxLength = 40
        txcampo.Item(3).MaxLength = 1
        txcampo.Item(4).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Empties only fields 0 to 3, the same range sBloqueiaCampos covers, and also disables the
    ''' dependants button. Any text in txcampo(4) is left as it is.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim w_cont As Short
        For w_cont = 0 To 3
            txcampo.Item(w_cont).Text = ""

        Next

        cmdDependentes.Enabled = False

    End Sub

    ''' <summary>
    ''' Resets every property of oEsoS2400 listed below, with strings set to "" and numeric codes
    ''' such as CodPessoa, the category and link types, indRetificacao, tpAmb, procEmi, tpInscricao,
    ''' RacaCor and EstadoCivil set to 0. This keeps values from one record from carrying over into
    ''' the next.
    ''' </summary>
    Private Sub sLimpaPropriedades()
        With oEsoS2400
            .cpfTrab = ""
            .nisTrab = ""
            .CodPessoa = 0
            .chvIdentificacao = ""
            .matricula = ""
            .ESTipoCategoria = 0
            .ESTipoVinculo = 0
            .DtInicioIntervGeracao = ""
            .DtFinalIntervGeracao = ""
            .DtGeracao = ""
            .IndExportacao = ""
            .Exportado = ""
            .Evento = ""
            .versao = ""
            .idEvento = ""
            .indRetificacao = 0
            .nrRecibo = ""
            .tpAmb = 0
            .procEmi = 0
            .verProc = ""
            .tpInscricao = 0
            .nrInscricao = ""
            .nomeTrab = ""
            .dtAlteracao = ""
            .Sexo = ""
            .RacaCor = 0
            .EstadoCivil = 0
            .incFisMen = ""
            .dtIncFisMen = ""
            .dtNascto = ""
            .codMunicipioNascto = ""
            .ufNascto = ""
            .paisNascto = ""
            .paisNacionalidade = ""
            .NomeMae = ""
            .nomePai = ""
            .tpLogradouroEndBR = ""
            .descLogradouroEndBR = ""
            .nrLogradouroEndBR = ""
            .complementoEndBR = ""
            .bairroEndBR = ""
            .cepEndBR = ""
            .codMunicipioEndBR = ""
            .ufEndBR = ""
            .paisResidenciaEndExt = ""
            .descLogradouroEndExt = ""
            .nrLogradouroEndExt = ""
            .complementoEndExt = ""
            .bairroEndExt = ""
            .nomeCidadeEndExt = ""
            .codPostalEndExt = ""
        End With

    End Sub

    ''' <summary>
    ''' Each edit of the competence field reloads the list, but only once an option has set
    ''' mTipoAlteracao to 1 or 2. With any other value, typing here does nothing.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        If mTipoAlteracao = 1 Then
            Call sCarregaListaAltCad()

        Else
            If mTipoAlteracao = 2 Then
                Call sCarregaListaAltCad()

            End If
        End If
    End Sub

    Public Sub sMontaGrid()
        Dim iCont As Short

        With GridHeader
            ' Redraw stays off while all 61 columns are set up and is turned back on at the end,
            ' so the grid is repainted once instead of after every cell change.
            .Redraw = False
            .Clear()
            ' The row count follows the control's height at 230 per row. For example, a Height of
            ' 4600 gives 20 rows, so rows below the data show blank cells that GridHeader_DblClick
            ' treats as empty.
            .Rows = .Height / 230 'OS 60978
            .Row = 0
            .Cols = 61
            ' Every column first gets width 0, so it is hidden, and a right-centre alignment. Any
            ' column not given a width below stays hidden. Columns 0, 13, 14, 19, 25 and 59 are
            ' set back to width 0 on purpose, so they keep their captions but stay invisible.
            For iCont = 0 To 60
                .ColWidth(iCont) = 0
                .set_ColAlignment(iCont, AlignmentSettings.flexAlignRightCenter)
                .set_FixedAlignment(iCont, AlignmentSettings.flexAlignRightCenter)
            Next

            ' Row is 0, so each caption below goes into the header row of the column selected by
            ' Col just before it.
            .Col = 0
            .ColWidth(0) = 0
            .set_ColAlignment(0, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Sel."

            .Col = 1
            .ColWidth(1) = 1000
            .set_ColAlignment(1, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Data"

            .Col = 2
            .ColWidth(2) = 1000
            .set_ColAlignment(2, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Hora"

            .Col = 3
            .ColWidth(3) = 1000
            .set_ColAlignment(3, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Cód.Emp."

            .Col = 4
            .ColWidth(4) = 1000
            .set_ColAlignment(4, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nro.Filial"

            .Col = 5
            .ColWidth(5) = 2500
            .set_ColAlignment(5, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Nome Filial"

            .Col = 6
            .ColWidth(6) = 1300
            .set_ColAlignment(6, AlignmentSettings.flexAlignCenterBottom)
            .Text = "CPF"

            .Col = 7
            .ColWidth(7) = 1300
            .set_ColAlignment(7, AlignmentSettings.flexAlignCenterBottom)
            .Text = "NIS"

            .Col = 8
            .ColWidth(8) = 1300
            .set_ColAlignment(8, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Matr.Humanus"

            .Col = 9
            .ColWidth(9) = 1800
            .set_ColAlignment(9, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Identificação Pessoa"

            .Col = 10
            .ColWidth(10) = 1800
            .set_ColAlignment(10, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Matr.eSocial"

            .Col = 11
            .ColWidth(11) = 2000
            .set_ColAlignment(11, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Tipo Categoria"

            .Col = 12
            .ColWidth(12) = 4000
            .set_ColAlignment(12, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Tipo Vínculo"

            .Col = 13
            .ColWidth(13) = 0
            .set_ColAlignment(13, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Início Intervalo Geração"

            .Col = 14
            .ColWidth(14) = 0
            .set_ColAlignment(14, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Final Intervalo Geração"

            .Col = 15
            .ColWidth(15) = 1200
            .set_ColAlignment(15, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Data Geração"

            .Col = 16
            .ColWidth(16) = 1300
            .set_ColAlignment(16, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Selecionado"

            .Col = 17
            .ColWidth(17) = 1300
            .set_ColAlignment(17, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Exportado"

            .Col = 18
            .ColWidth(18) = 1000
            .set_ColAlignment(18, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Evento"

            .Col = 19
            .ColWidth(19) = 0
            .set_ColAlignment(19, AlignmentSettings.flexAlignCenterBottom)
            .Text = ""

            .Col = 20
            .ColWidth(20) = 3700
            .set_ColAlignment(20, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Id.Evento"

            .Col = 21
            .ColWidth(21) = 1400
            .set_ColAlignment(21, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Retificação"

            .Col = 22
            .ColWidth(22) = 4000
            .set_ColAlignment(22, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nro. Recibo" 'OS 60978

            .Col = 23
            .ColWidth(23) = 1400
            .set_ColAlignment(23, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Id.Ambiente"

            .Col = 24
            .ColWidth(24) = 1400
            .set_ColAlignment(24, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Proc.Emissão"

            .Col = 25
            .ColWidth(25) = 0
            .set_ColAlignment(25, AlignmentSettings.flexAlignCenterBottom)
            .Text = ""

            .Col = 26
            .ColWidth(26) = 2500
            .set_ColAlignment(26, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Versão Proc.Emissão"

            .Col = 27
            .ColWidth(27) = 1200
            .set_ColAlignment(27, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Tp.Inscr."

            .Col = 28
            .ColWidth(28) = 1500
            .set_ColAlignment(28, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nr.Inscrição"

            .Col = 29
            .ColWidth(29) = 4000
            .set_ColAlignment(29, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Nome Beneficiário"

            ' Column 30 is the only caption that depends on state. It reads "Data Início" when
            ' mTipoAlteracao is 1 and "Data Alteração" for any other value, so sMontaGrid must run
            ' after mTipoAlteracao is set for the caption to match the loaded list.
            If mTipoAlteracao = 1 Then
                .Col = 30
                .ColWidth(30) = 1300
                .set_ColAlignment(30, AlignmentSettings.flexAlignCenterBottom)
                .Text = "Data Início"
            Else
                .Col = 30
                .ColWidth(30) = 1300
                .set_ColAlignment(30, AlignmentSettings.flexAlignCenterBottom)
                .Text = "Data Alteração"
            End If

            .Col = 31
            .ColWidth(31) = 1000
            .set_ColAlignment(31, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Sexo"

            .Col = 32
            .ColWidth(32) = 2000
            .set_ColAlignment(32, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Raça/Cor"

            .Col = 33
            .ColWidth(33) = 1500
            .set_ColAlignment(33, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Estado Civil"

            .Col = 34
            .ColWidth(34) = 1500
            .set_ColAlignment(34, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Inc.Fis.Mental"

            .Col = 35
            .ColWidth(35) = 1500
            .set_ColAlignment(35, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Dt.Inc.Fis.Mental"

            .Col = 36
            .ColWidth(36) = 1200
            .set_ColAlignment(36, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Dt.Nascto."

            .Col = 37
            .ColWidth(37) = 1500
            .set_ColAlignment(37, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Cód.Munic.Nascto."

            .Col = 38
            .ColWidth(38) = 1300
            .set_ColAlignment(38, AlignmentSettings.flexAlignCenterBottom)
            .Text = "UF Nascto."

            .Col = 39
            .ColWidth(39) = 1300
            .set_ColAlignment(39, AlignmentSettings.flexAlignCenterBottom)
            .Text = "País Nascto."

            .Col = 40
            .ColWidth(40) = 1800
            .set_ColAlignment(40, AlignmentSettings.flexAlignCenterBottom)
            .Text = "País Nacionalidade"

            .Col = 41
            .ColWidth(41) = 3000
            .set_ColAlignment(41, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Nome Mãe"

            .Col = 42
            .ColWidth(42) = 3000
            .set_ColAlignment(42, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Nome Pai"

            .Col = 43
            .ColWidth(43) = 1800
            .set_ColAlignment(43, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Tp.Logr.End.Brasil"

            .Col = 44
            .ColWidth(44) = 4000
            .set_ColAlignment(44, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Descr.Logradouro Endereço"

            .Col = 45
            .ColWidth(45) = 1200
            .set_ColAlignment(45, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nro.Logradouro"

            .Col = 46
            .ColWidth(46) = 1500
            .set_ColAlignment(46, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Complemento"

            .Col = 47
            .ColWidth(47) = 2500
            .set_ColAlignment(47, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Bairro"

            .Col = 48
            .ColWidth(48) = 1200
            .set_ColAlignment(48, AlignmentSettings.flexAlignCenterBottom)
            .Text = "CEP"

            .Col = 49
            .ColWidth(49) = 1200
            .set_ColAlignment(49, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Cód.Município"

            .Col = 50
            .ColWidth(50) = 1200
            .set_ColAlignment(50, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Estado"

            .Col = 51
            .ColWidth(51) = 1800
            .set_ColAlignment(51, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Cód.País End.Exterior"

            .Col = 52
            .ColWidth(52) = 4000
            .set_ColAlignment(52, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Descr.Logradouro Endereço Ext."

            .Col = 53
            .ColWidth(53) = 1600
            .set_ColAlignment(53, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nro.Logradouro Ext."

            .Col = 54
            .ColWidth(54) = 1500
            .set_ColAlignment(54, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Complemento Ext."

            .Col = 55
            .ColWidth(55) = 3000
            .set_ColAlignment(55, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Bairro Ext."

            .Col = 56
            .ColWidth(56) = 3000
            .set_ColAlignment(56, AlignmentSettings.flexAlignLeftBottom)
            .Text = "Cidade Ext."

            .Col = 57
            .ColWidth(57) = 1200
            .set_ColAlignment(57, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Cód. Postal"

            .Col = 58
            .ColWidth(58) = 4000
            .set_ColAlignment(58, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Nr.Recibo"

            .Col = 59
            .ColWidth(59) = 0
            .set_ColAlignment(59, AlignmentSettings.flexAlignCenterBottom)
            .Text = "CHAVEALTERACAO"

            .Col = 60
            .ColWidth(60) = 2000
            .set_ColAlignment(60, AlignmentSettings.flexAlignCenterBottom)
            .Text = "Dependentes"

            ' Replaces the right-centre fixed alignment set in the first loop, so that all header
            ' captions end up centred.
            For iCont = 0 To 60
                .set_FixedAlignment(iCont, AlignmentSettings.flexAlignCenterCenter)
            Next
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Turned on only after the form is shown. From then on the form sizes itself to fit its
    ''' controls and can both grow and shrink, so its size follows the layout rather than the size
    ''' it was designed at.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink

    End Sub
End Class
