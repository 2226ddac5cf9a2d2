' Loads one generated batch of worker records into GridHeader and handles the buttons that open
' details on, select, save and delete those rows. CmdBusca_Click copies the batch key from the
' chosen lstLista entry into the shared oEsoS2399Rem object, calls MontaSet, and adds one grid row
' per record, calling LeProximo until Retorno is no longer 0. The detail buttons and the toolbar's
' save and delete read fixed column positions of the selected row back into detail forms or into
' oEsoS2399Rem. Save and delete then call CmdBusca_Click or sMontaGrid again to refresh the grid.
' The AddItem column order in CmdBusca_Click and every TextMatrix or Col index used elsewhere must
' stay in step.
Imports VBLibrary

Imports VB = Microsoft.VisualBasic
Imports Printer = VBLibrary.Printer
Partial Friend Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Parses lstLista.Text by position: characters 1–10 are the generation date, 14–21 the time
    ''' and 25–28 the branch number. The save and delete paths call this handler again to reload the
    ''' grid after a change.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim I As Short
        Dim lsCategTrab As String = ""
        Dim lsTipoVinculo As String = ""
        Dim lsMotivoDeslig As String = ""
        Dim lspensaoAlim As Object = Nothing

        ' Any runtime error, such as a non-numeric branch field at CShort, jumps to
        ' Erro_Cmd_Pesquisa, which shows the error and resets the mouse pointer.
        On Error GoTo Erro_Cmd_Pesquisa
        If ((lstLista.Text = "")) Then
            Exit Sub
        End If

        ' Runs before the query, so it runs even when MontaSet returns no rows.
        sMontaGrid()

        I = 0
        SSTab1.Tab = 0

        With oEsoS2399Rem

            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)

            .CodEmpresa = HSIS.CodEmpresa

            .Competencia = CInt(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))

            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' When midEvento is empty, idEvento keeps whatever value the shared object already
            ' holds.
            If midEvento <> "" Then .idEvento = midEvento

            .TotalSet = True

            .MontaSet()

            ' Retorno 0 after MontaSet means a current record is available; any other value skips
            ' the whole fill.
            If .Retorno = 0 Then

                sAlinhaCamposDetalhe()
                ' Leaves only the header row, so the AddItem calls that follow start at row 1.
                GridHeader.Rows = 1

                Do Until .Retorno <> 0


                    I = I + 1

                    ' Cleared on every record so a code that finds no match shows blank instead of
                    ' the previous row's text.
                    lsCategTrab = ""
                    lsTipoVinculo = ""
                    lsMotivoDeslig = ""
                    lspensaoAlim = ""
                    ' Linear search of entries 1–10 of the lookup table; the first matching
                    ' CodTipo wins and an unmatched code leaves the text empty.
                    For X As Short = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(X).CodTipo Then
                            lsCategTrab = vtESTipoCategoria(X).DenTipo
                            Exit For
                        End If
                    Next X

                    For X As Short = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(X).CodTipo Then
                            lsTipoVinculo = vtESTipoVinculo(X).DenTipo
                            Exit For
                        End If
                    Next X

                    ' Only codes 1–6 and 99 get a description; any other value leaves the column
                    ' blank.
                    If .mtvDeslig = 1 Then
                        lsMotivoDeslig = "1-Exoneração sem justa causa,por delib. da assembléia, sócios cotistas ou autoridade competente"
                    ElseIf .mtvDeslig = 2 Then
                        lsMotivoDeslig = "2-Término de Mandato do Diretor Não Empregado que não tenha sido reconduzido ao cargo"
                    ElseIf .mtvDeslig = 3 Then
                        lsMotivoDeslig = "3-Exoneração a pedido de Diretor Não Empregado"
                    ElseIf .mtvDeslig = 4 Then
                        lsMotivoDeslig = "4-Exoneração do Diretor Não Empregado por culpa recíproca ou força maior"
                    ElseIf .mtvDeslig = 5 Then
                        lsMotivoDeslig = "5-Morte do Diretor Não Empregado"
                    ElseIf .mtvDeslig = 6 Then
                        lsMotivoDeslig = "6-Exoneração por falência,encerramento ou supressão de parte da empresa"
                    ElseIf .mtvDeslig = 99 Then
                        lsMotivoDeslig = "99-Outros"
                    End If

                    ' Values 0–3 are described; anything else leaves the column as the empty
                    ' string set above.
                    Select Case .idPensaoAlim
                        Case 0
                            lspensaoAlim = "0-Sem Pensão Alimentícia"
                        Case 1
                            lspensaoAlim = "1-Percentual Pensão Alim."
                        Case 2
                            lspensaoAlim = "2-Valor Pensão Alim."
                        Case 3
                            lspensaoAlim = "3-Percentual e Valor Pensão Alim."
                    End Select


                    ' The leading vbTab leaves column 0 empty for the selection picture. Resulting
                    ' columns: 1 date, 2 time, 3 company, 4 competência, 5 branch, 7 cpfTrab, 9
                    ' CodPessoa, 10 chvIdentificacao, 15 Exportado, 26 nomeTrab, 36
                    ' nrReciboRetorno.
                    GridHeader.AddItem(vbTab &
                          .DataGeracao & vbTab &
                          .HoraGeracao & vbTab &
                          .CodEmpresa & vbTab &
                          .Competencia & vbTab &
                          .NroFilial & vbTab &
                          oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab &
                          .cpfTrab & vbTab &
                          .nisTrab & vbTab &
                          .CodPessoa & vbTab &
                          .chvIdentificacao & vbTab &
                          .matricula & vbTab &
                          lsCategTrab & vbTab &
                          lsTipoVinculo & vbTab &
                          .IndExportacao & vbTab &
                          .Exportado & vbTab &
                          .Evento & vbTab &
                          "" & vbTab &
                          .idEvento & vbTab &
                          .indRetificacao & vbTab &
                          .nrRecibo & vbTab &
                          .tpAmb & vbTab &
                          .procEmi & vbTab &
                          .verProc & vbTab &
                          .tpInscricao & vbTab &
                          .nrInscricao & vbTab &
                          .nomeTrab & vbTab &
                          .indMV & vbTab &
                          lsMotivoDeslig & vbTab &
                          VB6Methods.Format6(.dtDeslig, "dd/mm/yyyy") & vbTab &
                          .CodCateg & vbTab &
                          VB6Methods.Format6(.dtFimQuar, "dd/mm/yyyy") & vbTab &
                          .novoCPF & vbTab &
                          lspensaoAlim & vbTab &
                          VB6Methods.Format6(.percAliment, "#,##0.00") & vbTab &
                          VB6Methods.Format6(.vrPensaoAlim, "#,##0.00") & vbTab &
                          .nrReciboRetorno)
                    ' Advances to the next record and updates Retorno, which ends the loop when it
                    ' becomes non-zero.
                    .LeProximo()

                Loop
                ' Pads the grid with blank rows to fill its height at 230 units per row. Example:
                ' Height 4600 gives 20, so a grid with 12 rows (header plus 11 records) grows to
                ' 20. Padding rows have an empty column 1.
                If I < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If
                ' Export is enabled only when at least one record was read.
                If I > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
            End If
        End With

Resume_Final:
        MousePointer = vbDefault
        Exit Sub

Erro_Cmd_Pesquisa:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)

        Resume Resume_Final
    End Sub

    ''' <summary>
    ''' Passes the selected row's key columns to the detail form before showing it modally. On Error
    ''' Resume Next means a failed conversion, such as CInt on a blank padding row, skips only that
    ''' assignment and the form still opens.
    ''' </summary>
    Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click

        On Error Resume Next

        f77ESOS2399OutrosVinculos.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399OutrosVinculos.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399OutrosVinculos.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399OutrosVinculos.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
        ' Column 9 is the one CmdBusca_Click fills with CodPessoa; column 26 is the worker name
        ' and column 10 is chvIdentificacao.
        f77ESOS2399OutrosVinculos.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399OutrosVinculos.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399OutrosVinculos.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77ESOS2399OutrosVinculos.Show(vbModal)



    End Sub

    ''' <summary>
    ''' Same column-to-property transfer as cmdOutrosVinc_Click, for the judicial-process form.
    ''' </summary>
    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click
        On Error Resume Next

        f77ESOS2399ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399ProcJud.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
        f77ESOS2399ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399ProcJud.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77ESOS2399ProcJud.Show(vbModal)
    End Sub

    ''' <summary>
    ''' Same column-to-property transfer as cmdOutrosVinc_Click, for the remuneration form.
    ''' </summary>
    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click
        On Error Resume Next

        f77ESOS2399RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2399RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2399RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2399RemRec.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
        f77ESOS2399RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2399RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2399RemRec.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)

        f77ESOS2399RemRec.Show(vbModal)
    End Sub

    ''' <summary>
    ''' Puts picOk in column 0 of each row whose Exportado (column 15) is "S" and whose
    ''' nrReciboRetorno (column 36) is not empty.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim sRecibo As String
        Dim sultLinha As Short
        Dim x1 As Short
        Dim lsMsg As Boolean
        sultLinha = GridHeader.Rows - 1
        lsMsg = False
        sRecibo = ""
        For x1 = 1 To sultLinha
            GridHeader.Row = x1

            ' Text reads the cell at the current Row and Col, so Col is set before each read.
            GridHeader.Col = 36
            sRecibo = GridHeader.Text
            GridHeader.Col = 15
            If GridHeader.Text = "S" And sRecibo <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                ' Padding rows have an empty column 1 and are skipped without a warning. Only real
                ' rows that are not eligible trigger the message.
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    ' lsMsg limits the warning to one message per click, however many rows fail.
                    If lsMsg = False Then
                        VB6Methods.MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        lsMsg = True
                    End If

                End If

            End If

        Next


    End Sub

    ''' <summary>
    ''' Marks column 2 with picOk on every grCot row whose column 0 has text.
    ''' </summary>
    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim I As Short

        For I = 1 To grCot.Rows - 1
            grCot.Row = I
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = picOk.Picture
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Index selects which lstDados list is handled; False and True select clear-all or mark-all in
    ''' sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos(lstDados(Index), False)

    End Sub

    Private Sub cmdTodSel_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos(lstDados(Index), True)

    End Sub

    ''' <summary>
    ''' Forwards errors raised by CRMATR1 to oErr, with "Seleção de Matrícula" as the location.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

        Dim X As Short

        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)


    End Sub

    ''' <summary>
    ''' When Status is True, adds the chosen worker to lstDados(3). The worker must have a person
    ''' type listed in lstDados(2) and must not already be in the list.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        On Error Resume Next

        VB6Methods.DoEvents6()
        If Status = True Then
            Dim I As Short
            Dim lsFirst As Boolean
            With CRMATR1


                'Validação de tipo de pessoa

                lsFirst = False
                For I = 0 To lstDados(2).ListCount - 1

                    ' Each lstDados(2) entry's code is the trimmed text before its first "-". For
                    ' example, "3 - Diretor" yields "3".
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) Then
                        lsFirst = True
                        Exit For
                    End If

                Next


                If lsFirst = False Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If

                ' The last 10 characters of each lstDados(3) item hold the person code, and Val
                ' reads it back. A match means the worker is already listed, so nothing is added.
                For I = 0 To lstDados(3).ListCount - 1
                    If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(I), 10)) Then
                        Exit Sub
                    End If
                Next I
                ' Space(200) pushes the 10-character right-aligned person code out of view at the
                ' end of the item, where the duplicate check above reads it with VB.Right.
                lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))
            End With
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the toolbar button's Key. Errors go to Erro_TBar, which reports them and
    ''' resets the pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro_TBar

        Select Case Button.Key

            Case "SAI"

                ' Exit Sub skips the Fim pointer reset because the form is closing.
                Me.Close()
                Exit Sub

            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211101")
                ' Clearing iExclGeracao makes a later EXCLUI delete only the selected row, not the
                ' whole batch.
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222201")

            Case "SALVA"

                ' Without change privilege the handler returns before anything is saved.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.priv_Change, 0) = False Then
                    Exit Sub
                End If

                With oEsoS2399Rem
                    ' The key is rebuilt from the selected row's columns 1–5, 7 and 10, as written
                    ' by CmdBusca_Click.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)

                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)

                    .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))

                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()

                    ' Assigned again after BuscaChave, so Salva writes the text in txCampo(1)
                    ' whatever BuscaChave leaves in that property.
                    .Exportado = txCampo(1).Text


                    .Salva(CR_Enumeracoes.CRDOIS)

                    ' Only a successful save is audited, followed by a grid reload and a click on
                    ' toolbar button 7.
                    If .Retorno = 0 Then

                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial) & " /CPF: " & CStr(.cpfTrab))
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)

                    End If

                End With

            Case "EXCLUI"

                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.priv_Erase, 0) = False Then
                    Exit Sub
                End If

                ' In batch mode the confirmation names the batch date and time and defaults to No.
                ' Otherwise the standard message 292 is used. Declining leaves through Exit Select
                ' to Fim.
                If iExclGeracao Then

                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If

                ElseIf oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                    Exit Select
                End If

                Me.MousePointer = vbHourglass

                With oEsoS2399Rem
                    ' A batch delete keys on the lstLista entry with branch 0 and empty cpfTrab
                    ' and chvIdentificacao. Competencia is not set here, so it keeps its previous
                    ' value.
                    If iExclGeracao Then
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)

                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .cpfTrab = ""
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)

                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)

                        .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))

                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    End If

                    .Exclui()

                    ' On success, the deletion is audited, the editing fields are cleared and the
                    ' grid is rebuilt.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial) & " /CPF: " & CStr(.cpfTrab))
                        CRTBAR1.CR_ClicaBotao(7)
                        sLimpaCampos()
                        sMontaGrid()
                    End If

                End With
                ' After a batch delete the list is reloaded and the flag is cleared. After a row
                ' delete the same batch is queried again.
                If iExclGeracao Then

                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

                ' The list is reloaded again in both cases, whether or not Exclui succeeded.
                sCarregaLista()

            Case "IMPRIME"
                ' Opens the print form without blocking. DoEvents lets it paint before this form
                ' is refreshed.
                f77ESOS2399ImpressaoFecham.Show(vbModeless)
                VB6Methods.DoEvents6()

                Refresh()


        End Select

' Reached by normal completion and by the error path, so the hourglass set by EXCLUI is always
' reset here.
Fim:
        MousePointer = vbDefault

        Exit Sub

Erro_TBar:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        Resume Fim

    End Sub

End Class
