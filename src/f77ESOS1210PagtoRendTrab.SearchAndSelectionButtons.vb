' Lists payment-report records for the period chosen in lstLista in GridHeader, then lists the
' selected worker's payments in GridDetalhe, and opens modal child forms seeded from both grids.
' CmdBusca_Click fills the header grid from oEsoS1210RendTrab. sCarregaDetalhe takes the CPF from
' column 5 of the selected header row to query oEsoS1210RendTrabPag, so a header row must be
' selected first. The child-form buttons and the select-all routine read fixed column indexes, so
' those indexes must stay in step with the column order built by each AddItem string. The
' matrícula lookup response adds a worker to lstDados(1) unless that CPF is already listed.
Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim X As Short
        Dim vDenTipo As String = ""
        Dim i As Short

        On Error GoTo Erro_CmdBusca_Click

        ' Nothing is selected, so there is no text to parse; the grids are left as they are.
        If lstLista.Text = "" Then Exit Sub

        Call sMontaGrid()

        X = 0

        SSTab1.Tab = 0

        With oEsoS1210RendTrab
            ' The selected entry is parsed by position: characters 1-10 give the generation date,
            ' 14-21 the time and 25-28 the branch, so changing the list text layout breaks the
            ' query.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            .NroFilial = Mid(lstLista.Text, 25, 4)
            ' The event filter is set only when midEvento holds a value; otherwise the query keeps
            ' its current idEvento.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = True
            .MontaSet()
            ' Retorno True right after MontaSet means no current record, so the grid stays as
            ' sMontaGrid built it and the export button keeps its state.
            If .Retorno Then

            Else
                Call sAlinhaCamposHeader()
                ' Keeps only the fixed title row so AddItem appends data rows from row 1 down.
                Me.GridHeader.Rows = 1
                Do While .Retorno = False
                    X = X + 1

                    ' Carrega Grids
                    vDenTipo = ""
                    ' The search covers entries 1 to 10 only and stops at the first code match.
                    For i = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(i).CodTipo Then
                            Dim oCategESocial As TD_ESTipoCategoria = vtESTipoCategoria(i)
                            Exit For
                        End If
                    Next i

                    For i = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(i).CodTipo Then
                            Dim oVinculoESocial As TD_ESTipoVinculo = vtESTipoVinculo(i)
                            Exit For
                        End If
                    Next i
                    Dim sIndApuracao As String = ""

                    ' Only indApuracao 1 gets a label; any other value leaves column 22 empty.
                    If .indApuracao = 1 Then
                        sIndApuracao = "1-Mensal"
                    End If

                    ' Column layout: 0 is empty for the selection picture, then 1 date, 2 time, 3
                    ' company, 4 competence, 5 CPF, 7 name, 15 IndExportacao, 30 nrReciboRetorno.
                    ' The child forms and cmdSelecionaTodos_Click read these indexes, and the
                    ' blank columns 10-14 and 18 keep later columns in place.
                    Me.GridHeader.AddItem("" & vbTab _
                                   & .DataGeracao & vbTab _
                                   & .HoraGeracao & vbTab _
                                   & .CodEmpresa & vbTab _
                                   & .Competencia & vbTab _
                                   & .cpfTrab & vbTab _
                                   & .nisTrab & vbTab _
                                   & .nomeTrab & vbTab _
                                   & .NroFilial & vbTab _
                                   & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab _
                                   & "" & vbTab _
                                   & "" & vbTab _
                                   & "" & vbTab _
                                   & "" & vbTab _
                                   & "" & vbTab _
                                   & .IndExportacao & vbTab _
                                   & .Exportado & vbTab _
                                   & .Evento & vbTab _
                                   & "" & vbTab _
                                   & .idEvento & vbTab _
                                   & .indRetificacao & vbTab _
                                   & .nrRecibo & vbTab _
                                   & sIndApuracao & vbTab _
                                   & .perApuracao & vbTab _
                                   & .tpAmb & vbTab _
                                   & .procEmi & vbTab _
                                   & .verProc & vbTab _
                                   & .tpInscricao & vbTab _
                                   & .nrInscricao & vbTab _
                                   & VBLibrary.VB6Methods.Format6(.VrDedDep, "#,##0.00", 0, 0) & vbTab _
                                   & .nrReciboRetorno _
                                   , -1)


                    ' The loop ends only when LeProximo leaves Retorno True after the last record.
                    .LeProximo()
                Loop

                ' Pads the grid with blank rows to fill its visible height at 230 per row. For
                ' example, a height of 2775 gives about 12.07, so with 5 records the Rows count
                ' rises from 6 to 12. These blank rows have an empty column 1.
                If X < 13 And Me.GridHeader.Height / 230 > Me.GridHeader.Rows Then
                    Me.GridHeader.Rows = (Me.GridHeader.Height / 230) '12 pos = 2775/12 + aprox 1.5
                End If

                ' Export is enabled only when at least one record was read.
                If X > 0 Then
                    Me.cmdExportacao.Enabled = True
                Else
                    Me.cmdExportacao.Enabled = False
                End If

                Me.GridHeader.RowSel = 0
            End If
        End With

Saida_CmdBusca_Click:
        Me.MousePointer = 0
        Exit Sub

Erro_CmdBusca_Click:
        ' The error is shown, then Resume jumps to the exit label so the mouse pointer is still
        ' reset.
        Me.X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida_CmdBusca_Click
        Resume
    End Sub

    ''' <summary>
    ''' Uses the same date, time, company and competence as the header query, narrowed to the
    ''' selected header row's CPF; branch and event are not applied.
    ''' </summary>
    Private Sub sCarregaDetalhe()
        Dim X As Short
        Dim i As Short
        Dim vDenTipo As String = ""
        Dim vDenVinculo As String = ""
        Dim vDenPgto As String = ""

        On Error GoTo Erro
        Call sMontaGridDet()

        X = 0

        SSTab1.Tab = 0

        With oEsoS1210RendTrabPag
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            ' Column 5 holds cpfTrab in the header layout, so this depends on a data row being
            ' selected in GridHeader.
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .TotalSet = True
            .MontaSet()
            If .Retorno = False Then
                Call sAlinhaCamposDetalhe()
                Me.GridDetalhe.Rows = 1
                Do While .Retorno = False
                    X = X + 1

                    ' Carrega Grids
                    vDenTipo = ""
                    vDenVinculo = ""
                    vDenPgto = ""
                    ' Category and link descriptions come from entries 1 to 10 of their tables;
                    ' when no code matches, the grid shows "MV".
                    For i = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(i).CodTipo Then
                            vDenTipo = vtESTipoCategoria(i).DenTipo
                            Exit For
                        End If
                    Next i

                    For i = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(i).CodTipo Then
                            vDenVinculo = vtESTipoVinculo(i).DenTipo
                            Exit For
                        End If
                    Next i


                    ' Payment types 4, 8 and any code not listed leave the description blank.
                    Select Case .tpPgto
                        Case 1
                            vDenPgto = "1-Folha Pagto. RGPS (S-1200)"
                        Case 2
                            vDenPgto = "2-Rescisão Com Vínculo (S-2299)"
                        Case 3
                            vDenPgto = "3-Rescisão Sem Vínculo (S-2399)"

                        Case 5
                            vDenPgto = "5-Folha Pagto. RPPS (S-1202)"
                        Case 6
                            vDenPgto = "6-Benef. Previdenciários (S-1207)"
                        Case 7
                            vDenPgto = "7-Recibo de Férias"
                        Case 9
                            vDenPgto = "9-Pagamento relativo a competências anteriores ao início de obrigatoriedade dos eventos periódicos para o contribuinte"
                    End Select

                    ' Column layout: 0 person code, 1 identification key, 2 registration, 7
                    ' ideRecPgtoFol, 25 chvSegmento. A zero person code, or "0" in key or
                    ' registration, shows as "MV". Vacation columns 9-11 are filled only for
                    ' tpPgto 7, and NIF columns 17-18 are blank when indResBr is "N".
                    Me.GridDetalhe.AddItem(If(.CodPessoa = 0, "MV", .CodPessoa) & vbTab _
                                   & If(.chvIdentificacao = "0", "MV", .chvIdentificacao) & vbTab _
                                   & If(.matricula = "0", "MV", .matricula) & vbTab _
                                   & VBLibrary.VB6Methods.Format6(.dtPgto, "dd/mm/yyyy", 0, 0) & vbTab _
                                   & vDenPgto & vbTab _
                                   & .perRefFol & vbTab _
                                   & VBLibrary.VB6Methods.Format6(.vlrPgtoFol, "#,##0.00", 0, 0) & vbTab _
                                   & .ideRecPgtoFol & vbTab _
                                   & If(.indPgtoTt = 1, "S", "N") & vbTab _
                                   & If(.tpPgto = 7, .CodCategFer, "") & vbTab _
                                   & If(.tpPgto = 7, VBLibrary.VB6Methods.Format6(.dtIniGozFer, "dd/mm/yyyy", 0, 0), "") & vbTab _
                                   & If(.tpPgto = 7, .qtdiasFer, "") & vbTab _
                                   & .nrReqArqRes & vbTab _
                                   & If(vDenTipo = "", "MV", vDenTipo) & vbTab _
                                   & If(vDenVinculo = "", "MV", vDenVinculo) & vbTab _
                                   & .indResBr & vbTab _
                                   & .codPaisExt & vbTab _
                                    & If(.indResBr = "N", "", .indNIFExt) & vbTab _
                                    & If(.indResBr = "N", "", .nifBenefExt) & vbTab _
                                    & .dscLogradExt & vbTab _
                                    & .nrLogradExt & vbTab _
                                    & .complemExt & vbTab _
                                    & .bairroExt & vbTab _
                                    & .nmCidExt & vbTab _
                                    & .codPostalExt & vbTab _
                                   & .chvSegmento _
                                   , -1)


                    .LeProximo()
                Loop

                ' Same padding as the header grid, capped by X < 30. For example, a height of 7425
                ' gives about 32 visible rows.
                If X < 30 And Me.GridDetalhe.Height / 230 > Me.GridDetalhe.Rows Then
                    Me.GridDetalhe.Rows = (Me.GridDetalhe.Height / 230) '30 pos = 7425/30 + aprox 1.5
                End If
            End If

        End With

Saida:
        Me.MousePointer = 0
        Exit Sub

Erro:
        Me.X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "sCarregaDetalhe", 0)
        Resume Saida
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the form open even if a grid read fails, for example when no
    ''' detail rows exist. It passes header columns 1-5 and 7, and detail columns 1 (identification
    ''' key), 0 (person code), 25 (segment key) and 7 (receipt id).
    ''' </summary>
    Private Sub CmdPagtoAntESocial_Click() Handles CmdPagtoAntESocial.Click
        On Error Resume Next

        With f77ESOS1210PagtoRendTrabPgAnt

            .CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .CR_CodPessoa = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 1)
            .CR_chvSegmento = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 25)
            .CR_NroMatricula = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 0)
            .CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .CR_NroRecibo = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 7)

            ' Show with style 1 opens the form modally, so this handler waits until it closes.
            .Show(1, Nothing)
        End With

    End Sub

    ''' <summary>
    ''' Opens the items form with exactly the same column-to-property mapping as
    ''' CmdPagtoAntESocial_Click; any change must be made in both places.
    ''' </summary>
    Private Sub cmdRubricas_Click() Handles cmdRubricas.Click
        On Error Resume Next

        With f77ESOS1210PagtoRendTrabItens

            .CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .CR_CodPessoa = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 1)
            .CR_chvSegmento = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 25)
            .CR_NroMatricula = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 0)
            .CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .CR_NroRecibo = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 7)

            .Show(1, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Row 0 is the title row, so the scan starts at 1 and covers padding rows too.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim Row As Short

        Dim cSelecionado As Boolean = False

        Dim Enviado As String = ""

        For Row = 1 To GridHeader.Rows - 1
            GridHeader.Row = Row

            ' Testa se possui a informação enviada
            GridHeader.Col = 30
            ' Column 30 is nrReciboRetorno, which is filled only once a return receipt exists.
            Enviado = GridHeader.Text

            GridHeader.Col = 15
            ' A row is marked with the picture in column 0 only when IndExportacao is "S" and a
            ' return receipt is present.
            If GridHeader.Text = "S" And Enviado <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                ' Padding rows have an empty date in column 1 and are skipped silently.
                ' cSelecionado limits the warning to one per pass, however many rows fail.
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    If cSelecionado = False Then
                        VBLibrary.VB6Methods.MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        cSelecionado = True
                    End If

                End If
            End If
        Next Row
    End Sub
#Region "Tab1-Folha"
    ''' <summary>
    ''' Index picks which lstDados list is cleared or fully selected through sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        Call sMarcaDesmarcaTodos(lstDados(Index), False)
    End Sub
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        Call sMarcaDesmarcaTodos(lstDados(Index), True)
    End Sub
#End Region

#Region "  Form de Lookup Genérico  (Rotinas Padrões)"
    ''' <summary>
    ''' Lookup errors go to the shared error display; its return value is kept only in a local
    ''' variable.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim X As Short
        X = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim i As Short

        On Error Resume Next
        Dim vCPF As String = ""

        ' Lets pending UI messages run before the lookup's chosen values are read.
        Call VBLibrary.VB6Methods.DoEvents6()
        If Status = True Then
            With CRMATR1
                ' The CPF is fetched by person code, because the lookup returns only matrícula,
                ' name and branch.
                vCPF = CR77Lib.oModObj.CR_f77BuscaCPF(.CR_oCodPessoa)
                For i = 0 To Me.lstDados(1).ListCount - 1
                    ' An entry whose trailing right-aligned CPF equals the chosen person's CPF
                    ' counts as already listed, and nothing is added.
                    If Strings.Right(Me.lstDados(1).List(i), 12) = CR77Lib.oLib.CR_fAjustaDireita(vCPF, 12, "") Then
                        Exit Sub
                    End If
                Next i
                ' Each entry is the visible text, then 200 spaces, then the CPF formed by
                ' CR_fAjustaDireita to 12 characters. Those last 12 characters are the key the
                ' duplicate check above compares.
                Me.lstDados(1).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & "  CPF: " & vCPF & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(vCPF, 12, ""), -1)
            End With
        End If

    End Sub

#End Region

End Class
