' Lists the S-1202 RPPS remuneration records of one generation picked in lstLista and lets the
' user edit, save, delete and print them, or open detail forms for a selected row. CmdBusca_Click
' loads the records of that generation into oEsoS1202Rem and writes each one as a tab-delimited
' row of GridHeader. The toolbar handler and the detail buttons read their keys back from fixed
' columns of the selected row, so the column layout is shared by every method. The oEsoS1202Rem
' object is reused for search, save and delete, and the iExclGeracao flag decides whether EXCLUI
' removes the whole generation or only the selected row.
Imports VBLibrary

Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim i, j As Short
        Dim sTipoCat, sTipoVinc, sIndApurIR As String

        ' Any error goes to the handler, which shows it and resumes at the exit label, so redraw
        ' and the mouse pointer are restored even when the loop stops partway.
        On Error GoTo Erro_CmdBusca_Click

        ' With no generation selected nothing is queried and the grid is left as it is.
        If lstLista.Text = "" Then Exit Sub

        Call sMontaGrid()

        i = 0
        sTipoCat = ""
        sTipoVinc = ""
        sIndApurIR = ""

        SSTab1.Tab = 0

        ' Redraw is off while rows are added; it is turned back on both after the loop and in the
        ' exit block, so an error cannot leave the grid frozen.
        GridHeader.Redraw = False

        With oEsoS1202Rem
            ' The list entry is read by position: characters 1–10 are the generation date, 14–21
            ' the time and 25–28 the branch number.
            .DataGeracao = Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            .NroFilial = Mid(lstLista.Text, 25, 4)
            ' The event filter is set only when midEvento has a value; otherwise .idEvento keeps
            ' whatever the shared object already holds.
            If Not midEvento = "" Then
                .idEvento = midEvento
            End If
            ' After MontaSet, Retorno = 0 means a current record; the loop reads records until
            ' LeProximo makes Retorno non-zero.
            .TotalSet = True
            .MontaSet()

            If .Retorno = 0 Then

                Call sAlinhaCamposDetalhe()

                ' Only the header row is kept, so each AddItem with index -1 appends from row 1
                ' on.
                GridHeader.Rows = 1

                Do While .Retorno = 0

                    i = i + 1

                    sTipoCat = ""
                    sTipoVinc = ""

                    ' The category and bond codes are looked up in positions 1 to 10 of their
                    ' tables; with no match the text stays empty and the grid shows "MV".
                    For j = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(j).CodTipo Then
                            sTipoCat = vtESTipoCategoria(j).DenTipo
                            Exit For
                        End If
                    Next j

                    For j = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(j).CodTipo Then
                            sTipoVinc = vtESTipoVinculo(j).DenTipo
                            Exit For
                        End If
                    Next j

                    ' Any indApuracao other than 1 is shown as the annual (13th salary) option.
                    If .indApuracao = 1 Then
                        sIndApurIR = "1-Mensal"
                    Else
                        sIndApurIR = "2-Anual(13ºSalário)"
                    End If

                    ' The leading tab leaves column 0 empty for the selection picture. Then
                    ' columns 1–5 hold the keys, 6 the branch name and 7 the CPF. Column 15 holds
                    ' Exportado, 28 the worker name and 37 nrReciboRetorno, with blank columns 17
                    ' and 30–36. A zero CodPessoa or "0" key or registration is shown as "MV".
                    GridHeader.AddItem(Chr(9) & "" & .DataGeracao &
                                                Chr(9) & "" & .HoraGeracao &
                                                Chr(9) & "" & .CodEmpresa &
                                                Chr(9) & "" & .Competencia &
                                                Chr(9) & "" & .NroFilial &
                                                Chr(9) & "" & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) &
                                                Chr(9) & "" & .cpfTrab &
                                                Chr(9) & "" & .nisTrab &
                                                Chr(9) & "" & If(.CodPessoa = 0, "MV", .CodPessoa) &
                                                Chr(9) & "" & If(.chvIdentificacao = "0", "MV", .chvIdentificacao) &
                                                Chr(9) & "" & If(.matricula = "0", "MV", .matricula) &
                                                Chr(9) & "" & If(sTipoCat = "", "MV", sTipoCat) &
                                                Chr(9) & "" & If(sTipoVinc = "", "MV", sTipoVinc) &
                                                Chr(9) & "" & .IndExportacao &
                                                Chr(9) & "" & .Exportado &
                                                Chr(9) & "" & .Evento &
                                                Chr(9) & "" &
                                                Chr(9) & "" & .idEvento &
                                                Chr(9) & "" & .indRetificacao &
                                                Chr(9) & "" & .nrRecibo &
                                                Chr(9) & "" & sIndApurIR &
                                                Chr(9) & "" & .perApuracao &
                                                Chr(9) & "" & .tpAmb &
                                                Chr(9) & "" & .procEmi &
                                                Chr(9) & "" & .verProc &
                                                Chr(9) & "" & .tpInscricao &
                                                Chr(9) & "" & .nrInscricao &
                                                Chr(9) & "" & .nomeTrab &
                                                Chr(9) & "" & .qtdDepFP &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & "" &
                                                Chr(9) & .nrReciboRetorno, -1)

                    Call .LeProximo()
                Loop

                ' The grid is padded with blank rows when fewer than 30 records were read. For
                ' example, Height 4600 gives 4600 / 230 = 20, so with 5 records (6 rows) Rows
                ' becomes 20.
                If i < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                ' Export is enabled only when at least one record was read. If MontaSet returned
                ' non-zero, this block is skipped and the button keeps its earlier state.
                If i > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If

        End With

        GridHeader.Redraw = True

' Reached after both normal completion and an error.
Sai_CmdBusca_Click:
        GridHeader.Redraw = True
        Me.MousePointer = 0
        Exit Sub

Erro_CmdBusca_Click:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Sai_CmdBusca_Click
    End Sub

    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click
        ' Errors are ignored, so an empty grid or failed assignment still reaches the modal
        ' Show(1).
        On Error Resume Next

        ' The detail form takes date, time, company and period from columns 1–4, the worker name
        ' from column 28, and column 7 (the CPF) for both CR_NroMatricula and CR_CPF.
        f77ESOS1202ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1202ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1202ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1202ProcJud.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1202ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1202ProcJud.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202ProcJud.Show(1, Nothing)
    End Sub

    Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click
        On Error Resume Next

        ' Same row-to-property mapping as cmdProcJud_Click, for the previous-period form.
        f77ESOS1202RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1202RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1202RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1202RemRecPAnt.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1202RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1202RemRecPAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202RemRecPAnt.Show(1, Nothing)
    End Sub

    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click
        On Error Resume Next

        ' Same row-to-property mapping as cmdProcJud_Click, for the current-period form.
        f77ESOS1202RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1202RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1202RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1202RemRec.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1202RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1202RemRec.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1202RemRec.Show(1, Nothing)
    End Sub

    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim ii As Short
        Dim lbRecNaoEnviado As Boolean
        Dim lsStatus As String
        lbRecNaoEnviado = False
        lsStatus = ""

        ' A row is marked only when column 15 is "S" and column 37 has a value. Any other row with
        ' data in column 1 triggers the warning, but lbRecNaoEnviado limits it to the first such
        ' row. Blank padding rows have an empty column 1 and are skipped silently.
        For ii = 1 To GridHeader.Rows - 1
            GridHeader.Row = ii
            GridHeader.Col = 37
            lsStatus = GridHeader.Text

            GridHeader.Col = 15
            If GridHeader.Text = "S" And lsStatus <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1
                If GridHeader.Text <> "" And lbRecNaoEnviado = False Then
                    VB6Methods.MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", vbCritical + vbOKOnly, "Crítica")
                    lbRecNaoEnviado = True
                End If
            End If

        Next

    End Sub

    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim ii As Short

        ' Only rows with text in column 0 get the picture in column 2.
        For ii = 1 To grCot.Rows - 1
            grCot.Row = ii
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = picOk.Picture
            End If
        Next

    End Sub

    ''' <summary>
    ''' Index picks the lstDados control array entry whose items are all unchecked.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        Call sMarcaDesmarcaTodos(lstDados(Index), False)
    End Sub

    ''' <summary>
    ''' Index picks the lstDados control array entry whose items are all checked.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        Call sMarcaDesmarcaTodos(lstDados(Index), True)
    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim X As Short
        ' Errors raised by the registration selector are shown through the common error display.
        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        Dim J As Short
        Dim lbAchou As Boolean

        On Error Resume Next

        VB6Methods.DoEvents6()

        ' A false Status means no worker was chosen, so nothing is added.
        If Status Then

            lbAchou = False

            With CRMATR1

                For J = 0 To lstDados(2).ListCount - 1
                    ' Each lstDados(2) entry is compared by the trimmed text before its first "-"
                    ' against the chosen worker's person type; a worker with no match is rejected.
                    If .CR_oTpPessoaCodigo = Trim(Left(lstDados(2).List(J), InStr(lstDados(2).List(J), "-") - 1)) Then
                        lbAchou = True
                        Exit For
                    End If
                Next

                If Not lbAchou = True Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical + vbOKOnly, "Crítica")
                    Exit Sub
                End If

                ' The last 10 characters of each lstDados(3) entry hold the person code, so a
                ' worker already in the list is not added twice.
                For J = 0 To lstDados(3).ListCount - 1
                    If .CR_oCodPessoa = Val(Right(lstDados(3).List(J), 10)) Then
                        Exit Sub
                    End If
                Next J

                ' The visible part is registration, name and branch. The 200 spaces push the
                ' person code, formatted to 10 characters by CR_fAjustaDireita, out of view, where
                ' the duplicate check reads it back.
                lstDados(3).AddItem(.CR_oMatricula &
                                    "  -  " &
                                    .CR_oNomePessoa &
                                    "  (Filial: " &
                                    .CR_oNroFilial &
                                    ")" &
                                    Space(200) &
                                    oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)

            End With

        End If

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro_CRTBAR1_Clicado

        ' The action is chosen by the button key; an unknown key does nothing.
        Select Case Button.Key
            Case "SAI"

                Me.Close()
                Exit Sub

            Case "EDITA"

                ' Unlocking the fields also clears iExclGeracao, so an EXCLUI during editing
                ' deletes only the selected row.
                Call sBloqueiaCampos(False)

                CRTBAR1.CR_SetBarra("2211101")
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"

                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0

                CRTBAR1.CR_SetBarra("2222201")

            Case "SALVA"

                ' Saving needs the alteration privilege.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crAlteracao, 0) Then Exit Sub

                With oEsoS1202Rem
                    ' The record keys come from columns 1–5 and 7 of the selected row.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text

                    ' CShort raises an error for non-numeric text, which sends control to the
                    ' error handler before anything is saved.
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()
                    ' Exportado is assigned again after BuscaChave, so the text box value is the
                    ' one in place when Salva(2) runs.
                    .Exportado = txCampo(1).Text

                    .Salva(2)

                    ' On success the change is audited, the grid is reloaded through
                    ' CmdBusca_Click and toolbar button 7 is clicked.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1202 Remuneração Trabalhador - RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With

            Case "EXCLUI"

                ' Deleting needs the exclusion privilege.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crExclusao, 0) Then Exit Sub

                If iExclGeracao = True Then
                    ' Declining either confirmation leaves the Select through Exit Select,
                    ' skipping the delete and falling through to the exit label.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbDefaultButton2 + vbYesNo, "Exclusão") <> vbYes Then Exit Select
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then Exit Select
                End If

                Me.MousePointer = 11

                With oEsoS1202Rem
                    ' A whole-generation delete takes date and time from the list entry and passes
                    ' branch 0 and an empty CPF. A single-row delete takes its keys from the
                    ' selected row instead.
                    If iExclGeracao = True Then
                        .DataGeracao = Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .cpfTrab = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                    End If

                    .Exclui()

                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1202 Remuneração Trabalhador - RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(7)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With

                ' After a generation delete the list is reloaded, the flag is cleared and the grid
                ' is rebuilt empty; after a row delete the same generation is queried again.
                If iExclGeracao = True Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

                ' This runs in both branches, so a generation delete reloads the list twice.
                Call sCarregaLista()

            Case "IMPRIME"

                ' The print form opens modeless (0), so this form stays usable.
                f77ESOS1202Impressao.Show(0, Nothing)

                VB6Methods.DoEvents6()

                Me.Refresh()

        End Select

' Reached after normal completion and after errors; it restores the mouse pointer set to 11 by
' EXCLUI.
Sai_CRTBAR1_Clicado:
        Me.MousePointer = 0
        Exit Sub

Erro_CRTBAR1_Clicado:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Sai_CRTBAR1_Clicado

    End Sub

End Class
