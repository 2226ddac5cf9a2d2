Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Fills GridHeader with the events of the generation chosen in lstLista: the CAT layout of
    ''' sMontaGridCAT for S-2210, the leave layout of sMontaGridAfastTemp for S-2230. The list item
    ''' holds the generation date in characters 1-10, the time in 14-21 and the branch in 25-28.
    ''' The other handlers read the record keys back from the grid by column, so the column order
    ''' here follows the headers of those two layouts.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim I As Short
        Dim vRes As Short
        Dim vCateg As String
        Dim vTpVinc As String
        Dim vTpOcr As String

        ' Any run-time error, including a failed CShort on the branch text, jumps to
        ' Erro_cmdBusca. That label reports the error and resumes at Fim_cmdBusca, so the mouse
        ' pointer is still reset.
        On Error GoTo Erro_cmdBusca

        ' With no generation selected the grid is left untouched.
        If lstLista.Text = "" Then Exit Sub

        I = 0
        SSTab1.Tab = 0
        If mTipoEvento = 1 Then
            sMontaGridCAT()
            With o77AcTrab
                ' The list item is sliced by fixed positions, so characters 11-13 and 22-24 are
                ' skipped as separators; changing the list's text layout would shift every key
                ' read here.
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                ' The four characters at 25-28 must convert to a Short, or the error handler takes
                ' over before any row is read.
                .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))
                ' When midEvento is empty, idEvento keeps whatever value the object already held.
                If midEvento <> "" Then .idEvento = midEvento
                ' The exclusion handler sets TotalSet to False before its own MontaSet with the
                ' full row key, while this search sets it to True with only the generation key.
                .TotalSet = True
                .MontaSet()

                If .Retorno = 0 Then
                    sAlinhaCamposDetalheCAT()
                    ' Only the header row is kept, so AddItem starts at row 1.
                    GridHeader.Rows = 1
                    ' The loop keeps reading while Retorno is 0 and relies on LeProximo at its end
                    ' to move on and eventually change Retorno.
                    Do While .Retorno = 0
                        I = I + 1
                        vCateg = ""
                        vTpVinc = ""
                        ' Only entries 1 to 10 of the lookup table are searched and the first
                        ' match wins; a code with no match leaves the cell blank rather than
                        ' showing the raw code.
                        For vRes = 1 To 10
                            If .ESTipoCategoria = vtESTipoCategoria(vRes).CodTipo Then
                                vCateg = vtESTipoCategoria(vRes).DenTipo
                                Exit For
                            End If
                        Next
                        For vRes = 1 To 10
                            If .ESTipoVinculo = vtESTipoVinculo(vRes).CodTipo Then
                                vTpVinc = vtESTipoVinculo(vRes).DenTipo
                                Exit For
                            End If
                        Next

                        ' Column 0 is left blank because the exclusion handler looks for the tick
                        ' picture there. Columns 1-4, 9 and 10 carry the key read back by the
                        ' exclusion and body-part handlers. The empty strings hold places so later
                        ' values stay under their headers. Multi-part texts such as the CAT
                        ' observations are joined into one cell with no separator.
                        GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & _
                            vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & _
                            vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & _
                            vbTab & Format6(.dtOcorrencia, "dd/mm/yyyy") & vbTab & .matricula & vbTab & vCateg & _
                            vbTab & vTpVinc & vbTab & Format6(.DtInicioIntervGeracao, "dd/mm/yyyy") & _
                            vbTab & Format6(.DtFinalIntervGeracao, "dd/mm/yyyy") & _
                            vbTab & Format6(.DtGeracao, "dd/mm/yyyy") & vbTab & .IndExportacao & vbTab & .Exportado & _
                            vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & _
                            vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & "" & _
                            vbTab & "" & vbTab & "" & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & _
                            vbTab & .CodCateg & vbTab & Format6(.dtNascto, "dd/mm/yyyy") & vbTab & .CodCargo & _
                            vbTab & Format6(.dtAcidente, "dd/mm/yyyy") & vbTab & .HoraAcidente & _
                            vbTab & .horasTrabAntesAcidente & vbTab & .tpAcidente & vbTab & .tpCat & _
                            vbTab & .indCatParcial & vbTab & .indCatObito & vbTab & Format6(.dtObito, "dd/mm/yyyy") & _
                            vbTab & .indComunicPolicia & vbTab & .codSitGeradora & vbTab & .iniciatCAT & _
                            vbTab & .observacaoCAT & .observacaoCAT1 & .observacaoCAT2 & .observacaoCAT3 & _
                            vbTab & .tpLocal & vbTab & .descLocal & vbTab & .codAmbLocal & vbTab & .descLogradouro & _
                            vbTab & .nrLogradouroLocal & vbTab & .complementoLocal & vbTab & .bairroLocal & _
                            vbTab & .cepLocal & vbTab & .CodMunicipio & vbTab & .uf & vbTab & .paisLocalAcid & _
                            vbTab & .codPostalLocalAcid & vbTab & .tpInscLocal & vbTab & .nrInscLocal & vbTab & .codCNES & _
                            vbTab & Format6(.dtAtendimento, "dd/mm/yyyy") & vbTab & .hrAtendimento & _
                            vbTab & .indInternacao & vbTab & .durTratamento & vbTab & .indAfastamento & _
                            vbTab & .dscLesao & vbTab & .descLesao1 & .descLesao2 & .descLesao3 & .descLesao4 & _
                            vbTab & .diagProvavel1 & .diagProvavel2 & .diagProvavel3 & .diagProvavel4 & vbTab & .codCID & _
                            vbTab & .Observacao1 & .Observacao2 & .Observacao3 & .Observacao4 & vbTab & .nomeMedico & _
                            vbTab & .ideOC & vbTab & .nrCRM & vbTab & .ufCRM & _
                            vbTab & Format6(.dtCatOrigem, "dd/mm/yyyy") & vbTab & .nrCatOrigem & _
                            vbTab & .nrReciboRetorno, -1)

                        ' Skipping this call would keep Retorno at 0 on the same record and repeat
                        ' it.
                        .LeProximo()
                    Loop
                End If
            End With
        ElseIf mTipoEvento = 2 Then
            ' The leave layout differs from the CAT one from column 10 on: matricula comes before
            ' the occurrence date, so the date lands in column 11, with the reason in 12 and the
            ' occurrence type in 13.
            sMontaGridAfastTemp()
            With o77AfTemp
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))
                If midEvento <> "" Then .idEvento = midEvento
                .TotalSet = True
                ' The same generation key taken from the list item drives this query as in the CAT
                ' branch.
                .MontaSet()

                If .Retorno = 0 Then
                    sAlinhaCamposDetalheAfastTemp()
                    GridHeader.Rows = 1
                    Do While .Retorno = 0
                        I = I + 1
                        vCateg = ""
                        vTpVinc = ""
                        For vRes = 1 To 10
                            If .ESTipoCategoria = vtESTipoCategoria(vRes).CodTipo Then
                                vCateg = vtESTipoCategoria(vRes).DenTipo
                                Exit For
                            End If
                        Next
                        For vRes = 1 To 10
                            If .ESTipoVinculo = vtESTipoVinculo(vRes).CodTipo Then
                                vTpVinc = vtESTipoVinculo(vRes).DenTipo
                                Exit For
                            End If
                        Next

                        ' The save, delete and S-3000 read the occurrence type back from the
                        ' first character of this column.
                        Select Case .TpOcrAfast
                            ' Each label starts with its code digit, so taking the first character
                            ' of the cell gives back 1, 2 or 3.
                            Case 1
                                vTpOcr = "1-Início"
                            Case 2
                                vTpOcr = "2-Alteração do Motivo"
                            Case 3
                                vTpOcr = "3-Término"
                            ' Other codes are shown as the bare number, for example 4 becomes "4".
                            ' The first character then still reads back as 4, but a two-digit code
                            ' such as 12 would read back as 1.
                            Case Else
                                vTpOcr = CStr(.TpOcrAfast)
                        End Select

                        ' The exclusion handler rebuilds the key from columns 11, 12 and 13 of
                        ' this row. It reads the reason as the first two characters, so a code
                        ' shorter than two digits would pick up the following text.
                        GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & _
                            vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & _
                            vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & _
                            vbTab & Format6(.DtOcorrencia, "dd/mm/yyyy") & vbTab & .CodMotivo & vbTab & vTpOcr & _
                            vbTab & vCateg & vbTab & vTpVinc & vbTab & Format6(.DtInicioIntervGeracao, "dd/mm/yyyy") & _
                            vbTab & Format6(.DtFinalIntervGeracao, "dd/mm/yyyy") & _
                            vbTab & Format6(.DtGeracao, "dd/mm/yyyy") & vbTab & .IndExportacao & vbTab & .Exportado & _
                            vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & _
                            vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & _
                            vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .codCateg & _
                            vbTab & Format6(.dtAfastamento, "dd/mm/yyyy") & vbTab & .codMotAfastamento & _
                            vbTab & .infoMesmoMtv & vbTab & .tpAcidenteTransito & _
                            vbTab & .observacaoAf1 & .observacaoAf2 & .observacaoAf3 & .observacaoAf4 & vbTab & .codCID & _
                            vbTab & .qtdDiasAfastamento & vbTab & .nomeMedico & vbTab & .ideOC & vbTab & .nrCRM & _
                            vbTab & .ufCRM & vbTab & .cnpjCessionario & vbTab & .infoOnus & vbTab & .cnpjSindicato & _
                            vbTab & .infoOnusRemuneracao & vbTab & .RetifOrigRetif & vbTab & .RetifTpProc & _
                            vbTab & .RetifNrProc & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & _
                            vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & _
                            vbTab & Format6(.dtRetorno, "dd/mm/yyyy") & vbTab & .codMotAfastamentoRet & vbTab & "" & _
                            vbTab & .nrReciboRetorno, -1)

                        ' Advances to the next record of the same generation, as in the CAT loop.
                        .LeProximo()
                    Loop
                End If
            End With
        End If

        ' With fewer than 14 events the grid is padded with blank rows to its height.
        If I < 14 Then
            ' The row count is the grid height divided by 230 per row; for example a height of
            ' 3450 gives 15 rows, the header plus 14 blank or filled lines. With 14 or more events
            ' the grid keeps exactly one row per event plus the header.
            GridHeader.Rows = GridHeader.Height / 230
        End If

        ' Export is offered only when at least one event was listed, so an empty or failed search
        ' leaves it disabled.
        If I > 0 Then
            cmdExportacao.Enabled = True
        Else
            cmdExportacao.Enabled = False
        End If

Fim_cmdBusca:
        ' Both the normal path and the error path pass through here.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_cmdBusca:
        ' The error number and description are shown together with the routine name
        ' "CmdBusca_Click", so the message can be traced back to this search.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Fim_cmdBusca
    End Sub

End Class
