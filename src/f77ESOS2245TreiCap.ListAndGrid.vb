' Builds and reacts to the form's record grid and list. sMontaGrid lays out a 50-column grid whose
' column positions the click handlers depend on. txeCompet_Change reloads the list through
' sCarregaLista, and lstLista_Click clears the detail fields and calls CmdBusca_Click. A single
' click on a grid row copies that row's key columns into oEsoS2245, loads the record with MontaSet
' and shows four of its fields in txCampo(0), (1), (8) and (9); in deletion mode it also toggles a
' selection mark. A double click passes the row's event id to f77ESOPainelComunicacaoResumo and
' unlocks those fields. The handlers share toolbar state strings sent to CRTBAR1.CR_SetBarra, the
' iExclGeracao flag and the enabled state of cmdExames and cmdExcluiEvento.
Partial Class f77ESOS2245TreiCap
    Inherits VBLibrary.VB6Form

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Any error while unloading is ignored, so resetting midEvento can never stop the unload.
        On Error Resume Next
        midEvento = ""
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1
        Dim wTpOcorrencia As String
        wTpOcorrencia = ""
        With GridHeader
            ' Column 1 holds the date, and an empty date means the clicked row carries no data, so
            ' the click presses the toolbar's close button instead.
            If .TextMatrix(.RowSel, 1) = "" Then
                .Col = 1
                Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crFechar)
                Exit Sub
            Else
                ' The selection mark is toggled only when idEvExcl is set and the delete button is
                ' enabled; otherwise the click just loads the record.
                If idEvExcl And cmdExcluiEvento.Enabled Then
                    GridHeader.Col = 1
                    If .Text = "" Then
                        Exit Sub
                    End If
                    ' Reading through .Col and .Text uses the grid's current row; column 49 holds
                    ' a receipt number.
                    .Col = 49
                    wTpOcorrencia = .Text

                    .Col = 17
                    ' A row can be marked only if column 17 is exactly "S" and column 49 is not
                    ' empty; for example, "N" in column 17 or an empty column 49 shows the message
                    ' and clears any mark.
                    If .Text <> "S" Or wTpOcorrencia = "" Then
                        'Não permite selecionar registros sem recibo de retorno
                        VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        .Col = 0
                        .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .Col = 0
                        ' Is compares object references, so the cell counts as marked only when it
                        ' holds the picOk picture itself, and a second click removes it.
                        If .CellPicture Is picOk.Picture Then
                            .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                        Else
                            .CellPicture = picOk.Picture
                        End If
                    End If
                End If

                ' Reached for every row with a date, in or out of deletion mode, so the delete
                ' button is enabled after any such click.
                cmdExcluiEvento.Enabled = True
                ' Date, time, company, branch and column 9 are the keys the object uses; TotalSet
                ' is cleared before MontaSet loads the record.
                With Me.oEsoS2245
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .TotalSet = False
                    .MontaSet()
                    ' A nonzero Retorno returns at once, leaving the fields and toolbar unchanged
                    ' and skipping the mouse pointer reset at L0.
                    If .Retorno <> 0 Then
                        Exit Sub
                    End If
                    txCampo(0).Text = .IndExportacao
                    txCampo(1).Text = .Exportado
                    txCampo(8).Text = .indRetificacao 'Retificação
                    txCampo(9).Text = .nrRecibo
                    Call CRTBAR1.CR_SetBarra("2122200")
                End With
                ' cmdExames is enabled only after a record loads, and sLimpaCampos disables it
                ' again.
                cmdExames.Enabled = True
            End If
        End With
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error is reported with the routine name, and Resume L0 then restores the default
        ' mouse pointer.
        x = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            ' This is the same empty-date test as the single click, but Trim makes a cell of
            ' spaces count as empty too.
            If Trim(.Text) = "" Then
                Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crFechar)
                Exit Sub
            Else
                ' Column 19 holds the event id handed to the summary form, which is then shown
                ' with style 0.
                .Col = 19
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 0
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End With
        ' After the summary opens, the four detail fields are unlocked and iExclGeracao is
        ' cleared, the reverse of what lstLista_Click sets.
        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        ' Fields are cleared and export is disabled on every list click, even on an empty list;
        ' only a non-empty list runs the search and sets iExclGeracao.
        Call sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        ' pTipo True locks and False unlocks the same four fields that GridHeader_Click fills.
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub

    Public Sub sDefineTamCampo() '19/02/2010
        ' Fields 0, 1 and 8 take one character each, and field 9, which receives nrRecibo, takes
        ' forty.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40
    End Sub

    Private Sub sLimpaCampos()
        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""
        ' This also undoes the cmdExames enabling done by a successful grid click.
        cmdExames.Enabled = False
    End Sub

    Public Sub sMontaGrid()
        Dim i As Integer

        With GridHeader
            .Clear()
            ' The row count follows the control height at 230 per row, so a height of 4600 gives
            ' 20 rows; CInt rounds any fractional quotient.
            .Rows = CInt(.Height / 230)
            ' Row 0 is the header row, so every .Text assignment below writes a column caption.
            .Row = 0
            ' Column positions are a contract with the click handlers: GridHeader_Click reads 1,
            ' 2, 3, 4, 9, 17 and 49, and GridHeader_DblClick reads 1 and 19, so reordering columns
            ' breaks them.
            .Cols = 50

            .Col = 0
            ' Column 0 has zero width, yet GridHeader_Click stores the selection picture in it.
            .ColWidth(0) = 0
            .ColAlignment(0) = 5
            .Text = "Sel."

            .Col = 1
            .ColWidth(1) = 1000
            .ColAlignment(1) = 5
            .Text = "Data"

            .Col = 2
            .ColWidth(2) = 1000
            .ColAlignment(2) = 5
            .Text = "Hora"

            .Col = 3
            .ColWidth(3) = 1000
            .ColAlignment(3) = 5
            .Text = "Cód.Emp."

            .Col = 4
            .ColWidth(4) = 1000
            .ColAlignment(4) = 5
            .Text = "Nro.Filial"

            .Col = 5
            .ColWidth(5) = 2500
            .ColAlignment(5) = 2
            .Text = "Nome Filial"

            .Col = 6
            .ColWidth(6) = 1300
            .ColAlignment(6) = 5
            .Text = "CPF"

            .Col = 7
            .ColWidth(7) = 1300
            .ColAlignment(7) = 5
            .Text = "NIS"

            .Col = 8
            .ColWidth(8) = 1300
            .ColAlignment(8) = 5
            .Text = "Matr.Humanus"

            .Col = 9
            .ColWidth(9) = 1800
            .ColAlignment(9) = 5
            .Text = "Identificação Pessoa"

            .Col = 10
            .ColWidth(10) = 1300
            .ColAlignment(10) = 5
            .Text = "Matr.eSocial"
            '29/07/2016
            .Col = 11 'esconidido
            ' Columns of width 0 with empty captions are not visible but still exist as cells that
            ' can hold data.
            .ColWidth(11) = 0
            .ColAlignment(11) = 7
            .Text = ""

            .Col = 12 'Filial criterio
            .ColWidth(12) = 0
            .ColAlignment(12) = 7
            .Text = ""

            .Col = 13 'Ano Origem
            .ColWidth(13) = 0
            .ColAlignment(13) = 7
            .Text = ""

            .Col = 14 'Codigo afastamento
            .ColWidth(14) = 0
            .ColAlignment(14) = 7
            .Text = ""

            .Col = 15 'esconidido
            .ColWidth(15) = 0
            .ColAlignment(15) = 7
            .Text = ""

            .Col = 16
            .ColWidth(16) = 1300
            .ColAlignment(16) = 5
            .Text = "Selecionado"

            .Col = 17
            .ColWidth(17) = 1300
            .ColAlignment(17) = 5
            .Text = "Exportado"

            .Col = 18
            .ColWidth(18) = 1000
            .ColAlignment(18) = 5
            .Text = "Evento"

            .Col = 19
            .ColWidth(19) = 3500
            .ColAlignment(19) = 5
            .Text = "Id.Evento"

            .Col = 20
            .ColWidth(20) = 1400
            .ColAlignment(20) = 5
            .Text = "Retificação"

            .Col = 21
            .ColWidth(21) = 4000
            .ColAlignment(21) = 2
            .Text = "Nro. Recibo"

            .Col = 22
            .ColWidth(22) = 1400
            .ColAlignment(22) = 5
            .Text = "Id.Ambiente"

            .Col = 23
            .ColWidth(23) = 1400
            .ColAlignment(23) = 5
            .Text = "Proc.Emissão"

            .Col = 24
            .ColWidth(24) = 2500
            .ColAlignment(24) = 2
            .Text = "Versão Proc.Emissão"

            .Col = 25
            .ColWidth(25) = 1200
            .ColAlignment(25) = 5
            .Text = "Tp.Inscr."

            .Col = 26
            .ColWidth(26) = 1500
            .ColAlignment(26) = 5
            .Text = "Nr.Inscrição"

            .Col = 27
            .ColWidth(27) = 3500
            .ColAlignment(27) = 2
            .Text = "Nome Trabalhador"

            .Col = 28
            .ColWidth(28) = 1200
            .ColAlignment(28) = 5
            .Text = "Cod.Categ."

            .Col = 29
            .ColWidth(29) = 1200
            .ColAlignment(29) = 5
            .Text = "Cod.Trei.Cap."

            .Col = 30
            .ColWidth(30) = 1300
            .ColAlignment(30) = 5
            .Text = "Data Trei.Cap."

            .Col = 31
            .ColWidth(31) = 1600
            .ColAlignment(31) = 5
            .Text = "Duração Trei.Cap."

            .Col = 32
            .ColWidth(32) = 3500
            .ColAlignment(32) = 5
            .Text = "Modalidade Trei.Cap."

            .Col = 33
            .ColWidth(33) = 3500
            .ColAlignment(33) = 5
            .Text = "Tipo Trei.Cap."

            .Col = 34
            .ColWidth(34) = 6500
            .ColAlignment(34) = 5
            .Text = "Observacao"

            .Col = 35
            .ColWidth(35) = 1600
            .ColAlignment(35) = 5
            .Text = "Ind.Trein.Anterior"

            .Col = 36
            .ColWidth(36) = 0
            .ColAlignment(36) = 7
            .Text = ""

            .Col = 37
            .ColWidth(37) = 0
            .ColAlignment(37) = 7
            .Text = ""

            .Col = 38
            .ColWidth(38) = 0
            .ColAlignment(38) = 7
            .Text = ""

            .Col = 39
            .ColWidth(39) = 0
            .ColAlignment(39) = 7
            .Text = ""

            .Col = 40
            .ColWidth(40) = 0
            .ColAlignment(40) = 7
            .Text = ""

            .Col = 41
            .ColWidth(41) = 0
            .ColAlignment(41) = 7
            .Text = ""

            .Col = 42
            .ColWidth(42) = 0
            .ColAlignment(42) = 7
            .Text = ""

            .Col = 43
            .ColWidth(43) = 0
            .ColAlignment(43) = 7
            .Text = ""

            .Col = 44
            .ColWidth(44) = 0
            .ColAlignment(44) = 7
            .Text = ""

            .Col = 45
            .ColWidth(45) = 0
            .ColAlignment(45) = 7
            .Text = ""

            .Col = 46
            .ColWidth(46) = 0
            .ColAlignment(46) = 7
            .Text = ""

            .Col = 47
            .ColWidth(47) = 0
            .ColAlignment(47) = 7
            .Text = ""

            .Col = 48
            .ColWidth(48) = 0
            .ColAlignment(48) = 7
            .Text = ""

            .Col = 49
            ' Column 49 repeats the caption of column 21, and it is the column the selection check
            ' reads.
            .ColWidth(49) = 4000
            .ColAlignment(49) = 2
            .Text = "Nro. Recibo"

            For i = 0 To 49
                ' Every one of the 50 columns gets the same fixed-cell alignment.
                .FixedAlignment(i) = 4
            Next i

        End With
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' The list is rebuilt on every change of txeCompet.
        sCarregaLista()
    End Sub

    Private Sub Me_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Auto-sizing is turned on only once the form is shown, and GrowAndShrink lets the form
        ' both enlarge and reduce to fit its contents.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

End Class
