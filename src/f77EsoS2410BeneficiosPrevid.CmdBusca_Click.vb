Imports VBLibrary

Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Lists the events of the generation chosen in lstLista ("date - time - branch") for the
    ''' event type of mTipoAlteracao, in the column layout sMontaGrid builds for it: the other
    ''' handlers read the cells by those numbers (4 competence, 10 person, 15 exported, 17 event
    ''' id, the benefit number and type, the return receipt in the last column).
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim liQtde As Short
        Dim lsCont As Short
        Dim sCategoria As String = ""
        Dim sVinculo As String = ""
        Dim oEvento As Object
        Dim sLinha As String

        ' Any error jumps to L1, which shows it and resumes at L0, so the grid is redrawn and the
        ' pointer reset on that path too.
        On Error GoTo L1

        ' With nothing chosen in the list, the sub leaves before sMontaGrid runs, so the grid
        ' keeps its earlier contents.
        If lstLista.Text = "" Then Exit Sub

        Call sMontaGrid()
        ' Redraw stays off while rows are added and is turned back on only at L0, which both the
        ' normal and the error path reach.
        GridHeader.Redraw = False
        SSTab1.Tab = 0
        liQtde = 0

        ' The value 1 picks S2410, 2 picks S2416, and any other value picks S2420. The Save and
        ' Delete handlers use the same mapping.
        If mTipoAlteracao = 1 Then
            oEvento = oEsoS2410BnPrv
        ElseIf mTipoAlteracao = 2 Then
            oEvento = oEsoS2416BnPrv
        Else
            oEvento = oEsoS2420BnPrv
        End If

        With oEvento
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            ' In the list text the date fills characters 1 to 10 and the time starts at 14, after
            ' the " - " separator.
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CInt(oModObj.GetTextBoxValue(txeCompet))
            ' When the form was opened with an event id, only that event is read. Otherwise every
            ' event of the chosen generation is read.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
            .TotalSet = True
            .MontaSet()
            ' If MontaSet does not give Retorno 0, no rows are added, and liQtde stays 0, which
            ' leaves Export disabled.
            If .Retorno = 0 Then
                ' Keeps only the header row before the events are added.
                GridHeader.Rows = 1
                ' The loop ends only when LeProximo sets Retorno to something other than 0.
                While .Retorno = 0
                    liQtde = liQtde + 1

                    sCategoria = ""
                    sVinculo = ""
                    ' A code with no matching entry leaves the category cell empty.
                    For lsCont = 1 To 11
                        If .ESTipoCategoria = vtESTipoCategoria(lsCont).CodTipo Then
                            sCategoria = vtESTipoCategoria(lsCont).DenTipo
                            Exit For
                        End If
                    Next
                    For lsCont = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(lsCont).CodTipo Then
                            sVinculo = vtESTipoVinculo(lsCont).DenTipo
                            Exit For
                        End If
                    Next

                    ' Columns 0 to 26 are the same for the three events.
                    sLinha = Chr(9) & .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) &
                             .Competencia & Chr(9) & .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) &
                             .cpfTrab & Chr(9) & .nisTrab & Chr(9) & .CodPessoa & Chr(9) & .chvIdentificacao & Chr(9) & .matricula & Chr(9) &
                             sCategoria & Chr(9) & sVinculo & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) &
                             .Evento & Chr(9) & .idEvento & Chr(9) & .indRetificacao & Chr(9) & .nrRecibo & Chr(9) &
                             .tpAmb & Chr(9) & .procEmi & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) &
                             .nomeTrab & Chr(9) & .cpfBenef & Chr(9)

                    ' The event-specific part starts at column 27. For S-2410, nrBenef is column
                    ' 30, tpBenef is 32 and the receipt is 44. For S-2416 they are 27, 29 and 39,
                    ' and for S-2420 they are 27, 29 and 31.
                    If mTipoAlteracao = 1 Then
                        sLinha = sLinha & .matrOrigem & Chr(9) & .CnpjOrigem & Chr(9) & .cadIni & Chr(9) & .nrBenef & Chr(9) &
                                 VB6Methods.Format6(.dtBenef, "dd/mm/yyyy") & Chr(9) & .tpBenef & Chr(9) & VB6Methods.Format6(.vrBenef, "#,###,##0.00") & Chr(9) &
                                 .tpPlanRP & Chr(9) & .dscSit & Chr(9) & .indDecJud & Chr(9) & .indHomologTC & Chr(9) & .tpPenMorte & Chr(9) &
                                 .cpfInst & Chr(9) & VB6Methods.Format6(.dtInst, "dd/mm/yyyy") & Chr(9) & .indAposentado & Chr(9) &
                                 VB6Methods.Format6(.dtHomol, "dd/mm/yyyy") & Chr(9) & .nrAtoLegal & Chr(9) & .nrReciboRetorno
                    ElseIf mTipoAlteracao = 2 Then
                        sLinha = sLinha & .nrBenef & Chr(9) & VB6Methods.Format6(.dtBenef, "dd/mm/yyyy") & Chr(9) & .tpBenef & Chr(9) &
                                 .tpPlanRP & Chr(9) & .dscSit & Chr(9) & .indDecJud & Chr(9) & .indHomologTC & Chr(9) & .indSuspensao & Chr(9) &
                                 .tpPenMorte & Chr(9) & .nrAtoLegal & Chr(9) & .mtvSuspensao & Chr(9) & .dscSuspensao & Chr(9) & .nrReciboRetorno
                    Else
                        sLinha = sLinha & .nrBenef & Chr(9) & VB6Methods.Format6(.dtBenef, "dd/mm/yyyy") & Chr(9) & .tpBenef & Chr(9) &
                                 .mtvTermino & Chr(9) & .nrReciboRetorno
                    End If
                    ' AddItem splits sLinha at each tab. The leading tab leaves column 0 empty, so
                    ' DataGeracao lands in column 1.
                    GridHeader.AddItem(sLinha)
                    .LeProximo()
                End While

                ' Blank rows fill the rest of the grid's height.
                If GridHeader.Rows < GridHeader.Height / 230 Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If
            End If
            ' The flag is cleared after every search, whether or not any rows were found.
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End With

        ' On the error path this line is skipped, so the button keeps its earlier state.
        cmdExportacao.Enabled = (liQtde > 0)

L0:
        GridHeader.Redraw = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0)
        Resume L0
    End Sub

End Class
