' Handles picking an eSocial event row in GridHeader or an entry in lstLista and shows that
' record's export and receipt data in the form. A single click on a filled row loads the row's key
' columns into one of three event objects, chosen by mTipoAlteracao, then calls MontaSet and
' copies the result into txCampo 0, 1, 8 and 9. While exclusion mode is on, the click first
' toggles a check picture in column 0. A double click opens the communication summary panel
' instead. The lock, size and clear helpers work on the same four txCampo indices, so they must be
' changed together.
Partial Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1

        Dim mNrReciboOri As String = ""

        With GridHeader
            .Col = 1

            ' An empty column 1 means the row holds no record, so the click acts as a press of the
            ' toolbar's New button and nothing is loaded.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao((CRToolBar80.crEnumTBBotoes.crTBNovo))
                Exit Sub
            End If
        End With

        ''Apenas eventos com Recibo de Retorno do Ambiente do Esocial
        If idEvExcl And cmdExcluiEvento.Enabled Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then
                Exit Sub
            End If

            ' The receipt column depends on the event type: 44 when mTipoAlteracao is 1, 39 when
            ' it is 2, and 31 otherwise.
            If mTipoAlteracao = 1 Then
                GridHeader.Col = 44
            ElseIf mTipoAlteracao = 2 Then
                GridHeader.Col = 39
            Else
                GridHeader.Col = 31
            End If

            mNrReciboOri = GridHeader.Text

            GridHeader.Col = 15
            ' A row can be marked only when column 15 is exactly "S" and a receipt is present;
            ' otherwise any mark in column 0 is removed and loading stops.
            If GridHeader.Text <> "S" Or mNrReciboOri = "" Then
                VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Exit Sub
            Else
                GridHeader.Col = 0
                ' Column 0 works as a checkbox: the cell picture is compared by reference with
                ' picOk.Picture, so a second click on a marked row clears the mark.
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If

        End If

        cmdExcluiEvento.Enabled = True
        If mTipoAlteracao = 1 Then
            With oEsoS2410BnPrv
                ' All three event types read their key from columns 1 to 5 and 10 of RowSel, the
                ' selected row.
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                ' The first four and last two characters of column 4 are joined, so "1234-56"
                ' becomes 123456; text that is not numeric makes CInt fail and control goes to L1.
                .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & _
                                    Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                ' This event type reads the benefit type and number from columns 32 and 30; the
                ' other two types use 29 and 27.
                .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 32)
                .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)

                .TotalSet = False
                .MontaSet()

                ' A nonzero Retorno from MontaSet exits at once, leaving the text fields and
                ' toolbar unchanged and skipping the mouse pointer reset at L0.
                If .Retorno <> 0 Then Exit Sub

                ''Indicador de Exportação
                txCampo(0).Text = .IndExportacao
                ''Já exportado
                txCampo(1).Text = .Exportado
                ''Id retificação
                txCampo(8).Text = .indRetificacao
                ''Nr Recibo Retorno
                txCampo(9).Text = .nrRecibo

                CRTBAR1.CR_SetBarra("2122200")

            End With
        ElseIf mTipoAlteracao = 2 Then
            With oEsoS2416BnPrv
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & _
                                    Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)

                .TotalSet = False
                .MontaSet()

                If .Retorno <> 0 Then Exit Sub

                ''Indicador de Exportação
                txCampo(0).Text = .IndExportacao
                ''Já exportado
                txCampo(1).Text = .Exportado
                ''Id retificação
                txCampo(8).Text = .indRetificacao
                ''Nr Recibo Retorno
                txCampo(9).Text = .nrRecibo

                CRTBAR1.CR_SetBarra("2122200")

            End With
        Else
            With oEsoS2420BnPrv
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & _
                                    Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)

                .TotalSet = False
                .MontaSet()

                If .Retorno <> 0 Then Exit Sub

                ''Indicador de Exportação
                txCampo(0).Text = .IndExportacao
                ''Já exportado
                txCampo(1).Text = .Exportado
                ''Id retificação
                txCampo(8).Text = .indRetificacao
                ''Nr Recibo Retorno
                txCampo(9).Text = .nrRecibo

                CRTBAR1.CR_SetBarra("2122200")

            End With

        End If

' Common exit for the normal path and the error path, restoring the default mouse pointer.
L0:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error number, text and routine name go to oErr, then Resume L0 sends control to the
        ' common exit.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Column 17 holds the event id that the summary panel receives before it is shown.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1

            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao((CRToolBar80.crEnumTBBotoes.crTBNovo))
                Exit Sub
            End If

            .Col = 17
            ' The event id from column 17 is passed in before the summary form is shown.
            My.Forms.f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            My.Forms.f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        ' After the panel opens, the fields are unlocked and iExclGeracao is cleared. The list
        ' click sets iExclGeracao again.
        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        ' The search runs only when the list has entries; with an empty list the fields stay
        ' cleared and iExclGeracao is not set.
        If Me.lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        ' Resume Next lets the remaining fields still be locked or unlocked if setting one of them
        ' fails.
        On Error Resume Next
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo

        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo

    End Sub

    ''' <summary>
    ''' Indices 0, 1 and 8 hold one-character indicators, and index 9 holds the receipt number of up
    ''' to 40 characters.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1

        txCampo(8).MaxLength = 1

        txCampo(9).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Clears the same four fields that the grid click fills.
    ''' </summary>
    Private Sub sLimpaCampos()
        txCampo(0).Text = ""
        txCampo(1).Text = ""

        txCampo(8).Text = ""
        txCampo(9).Text = ""

    End Sub

End Class
