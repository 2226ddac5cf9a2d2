' Lists the records of one generation in a grid and lets the user mark, edit, save and delete
' them. CmdBusca_Click reads the selected lstLista entry by fixed character positions and loads
' each record through oEsoS1200Rem's MontaSet/LeProximo loop into GridHeader, one tab-separated
' row per record. The detail buttons and the toolbar then read key fields back from
' GridHeader.RowSel by column index, so they depend on the column order CmdBusca_Click writes.
' Saving and deleting reuse the shared oEsoS1200Rem object and reload the grid afterwards, and the
' iExclGeracao flag decides whether a delete removes one row or the whole generation.
Imports VBLibrary

Partial Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Any error jumps to L1, which shows it through oErr and resumes at L0, so redraw and the
    ''' mouse pointer are restored on every exit path.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo L1
        Dim X As Short
        Dim lsTCat As String = ""
        Dim lsTVin As String = ""
        Dim lsTpApura As String = ""
        ' Redraw stays off while rows are added, and L0 turns it back on even when nothing is
        ' loaded.
        GridHeader.Redraw = False
        ' With no list selection the query is skipped and the grid is left as it was.
        If Me.lstLista.Text = "" Then GoTo L0
        sMontaGrid()
        X = 0
        SSTab1.Tab = 0
        With oEsoS1200Rem
            ' The list text is parsed by position: the date is characters 1–10, the time is
            ' characters 14–21 and the branch is characters 25–28.
            .DataGeracao = Strings.Left(Me.lstLista.Text, 10)
            .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)
            .NroFilial = Mid(Me.lstLista.Text, 25, 4)
            ' When midEvento is empty, idEvento is not assigned here and keeps whatever value the
            ' object already holds.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()

            ' Retorno 0 means a current record is available, and LeProximo advances until Retorno
            ' becomes nonzero.
            If .Retorno = 0 Then
                sAlinhaCamposDetalhe()
                ' Keeping only row 0 makes AddItem append records directly after the header row.
                GridHeader.Rows = 1
                While .Retorno = 0
                    X = X + 1
                    lsTCat = ""
                    lsTVin = ""
                    ' Only entries 1 to 10 are searched, and an unmatched code leaves the label
                    ' empty, which is then shown as "MV".
                    For iI As Short = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(iI).CodTipo Then lsTCat = vtESTipoCategoria(iI).DenTipo : Exit For
                    Next
                    For iI As Short = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(iI).CodTipo Then lsTVin = vtESTipoVinculo(iI).DenTipo : Exit For
                    Next
                    ' Only the value 1 is shown as monthly; any other value, including 0, is shown
                    ' as annual.
                    If .indApuracao = 1 Then
                        lsTpApura = "1-Mensal"
                    Else
                        lsTpApura = "2-Anual(13ºSalário)"
                    End If
                    ' The leading tab leaves column 0 free for the check picture. The resulting
                    ' columns are 1 date, 2 time, 3 company, 4 competence, 5 branch, 7 cpfTrab, 15
                    ' Exportado, 28 nomeTrab and 41 nrReciboRetorno. Zero person codes and "0"
                    ' keys or registrations are displayed as "MV".
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab & _
                                       oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & _
                                        IIf(.CodPessoa = 0, "MV", .CodPessoa) & vbTab & IIf(.chvIdentificacao = "0", "MV", .chvIdentificacao) & vbTab & IIf(.matricula = "0", "MV", .matricula) & _
                                         vbTab & IIf(lsTCat = "", "MV", lsTCat) & vbTab & IIf(lsTVin = "", "MV", lsTVin) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & _
                                        vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & lsTpApura & vbTab & .perApuracao & vbTab & .tpAmb & vbTab & .procEmi & vbTab & _
                                        .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .qtdDiasInterm & vbTab & "" & vbTab & .indMV & vbTab & .infComplNmTrab & vbTab & _
                                        VB6Methods.Format6(.infComplDtNascto, "dd/mm/yyyy", 0, 0) & vbTab & .infComplCodCBO & vbTab & .infComplNatAtividade & vbTab & .infComplQtdDiasTrab & vbTab & _
                                        .tpInscAnt & " - " & .cnpjEmpregadorAnterior & vbTab & .matriculaEmpregadorAnterior & vbTab & .dtInicioVinculoEmprAnterior & vbTab & _
                                        .observacaoEmprAnterior & vbTab & .nrReciboRetorno, -1)
                    ' Without this call the loop would never end, because Retorno would stay 0.
                    .LeProximo()
                End While

                ' With fewer than 30 records the row count becomes the grid height divided by 230,
                ' when that still leaves a row for every record.
                ' For example, a height of 4600 gives 20 rows, the rows after the records being
                ' blank.
                If X < 30 And CInt(GridHeader.Height / 230) > X Then GridHeader.Rows = GridHeader.Height / 230

                ' Export is enabled only when at least one record was added.
                If X > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

                GridHeader.Redraw = True
                GridHeader.RowSel = 0
            End If

        End With

L0:
        GridHeader.Redraw = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' After the error is shown, Resume L0 runs the common cleanup instead of leaving redraw
        ' off.
        Me.X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume L0

    End Sub

    ''' <summary>
    ''' The current cell at column 1 must be non-empty, so a blank or padding row opens nothing. The
    ''' key fields come from columns 1–4, 7 and 28 of the selected row, and the child form is shown
    ''' modally.
    ''' </summary>
    Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click

        ' Any failure while copying keys or opening the form is silently skipped.
        On Error Resume Next
        GridHeader.Col = 1
        If GridHeader.Text <> "" Then
            'Chave S-1200 Remuneração Trabalhador
            f77ESOS1200OutrosVinculos.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            f77ESOS1200OutrosVinculos.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            f77ESOS1200OutrosVinculos.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            f77ESOS1200OutrosVinculos.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            f77ESOS1200OutrosVinculos.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            f77ESOS1200OutrosVinculos.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
            f77ESOS1200OutrosVinculos.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            f77ESOS1200OutrosVinculos.Show(1, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Copies the same selected-row key columns into the judicial-process form and shows it
    ''' modally. There is no empty-row check here.
    ''' </summary>
    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click

        On Error Resume Next
        'Chave S-1200 Remuneração Trabalhador
        f77ESOS1200ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1200ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1200ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1200ProcJud.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1200ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1200ProcJud.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200ProcJud.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the selected-row key columns into the previous-period remuneration form and shows it
    ''' modally. An empty row is not checked.
    ''' </summary>
    Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click

        On Error Resume Next
        'Chave S-1200 Remuneração Trabalhador
        f77ESOS1200RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1200RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1200RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1200RemRecPAnt.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1200RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1200RemRecPAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200RemRecPAnt.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the selected-row key columns into the period remuneration form and shows it modally.
    ''' An empty row is not checked.
    ''' </summary>
    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click

        On Error Resume Next
        'Chave S-1200 Remuneração Trabalhador
        f77ESOS1200RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS1200RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS1200RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS1200RemRec.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOS1200RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        f77ESOS1200RemRec.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1200RemRec.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' A row is marked in column 0 only when column 15 (Exportado) is "S" and column 41 (return
    ''' receipt) is non-empty. Other non-blank rows raise the warning once per click, while blank
    ''' padding rows are skipped silently. Existing marks on ineligible rows are not cleared.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim X As Short
        Dim bJaMostrouMsg As Boolean = False
        Dim sStatus As String = ""

        For X = 1 To GridHeader.Rows - 1
            GridHeader.Row = X
            GridHeader.Col = 41
            sStatus = GridHeader.Text
            GridHeader.Col = 15
            If GridHeader.Text = "S" And sStatus <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    If Not bJaMostrouMsg Then
                        VB6Methods.MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
                        bJaMostrouMsg = True
                    End If
                End If
            End If
        Next X

    End Sub

    ''' <summary>
    ''' Marks column 2 with the check picture for every grCot row whose column 0 has text. Empty
    ''' rows stay unmarked.
    ''' </summary>
    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim iI As Short
        For iI = 1 To grCot.Rows - 1
            grCot.Row = iI
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = picOk.Picture
            End If
        Next iI

    End Sub

    ''' <summary>
    ''' Clears all items of the lstDados list chosen by Index through sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos(lstDados.Item(Index), False)

    End Sub

    ''' <summary>
    ''' Selects all items of the lstDados list chosen by Index through sMarcaDesmarcaTodos.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)

        sMarcaDesmarcaTodos(lstDados.Item(Index), True)

    End Sub

    ''' <summary>
    ''' Errors raised by CRMATR1 are shown under the "Seleção de Matrícula" title. The returned
    ''' value is not used.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro

        Dim X As Short

        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' Accepts a person chosen in CRMATR1 only if its person-type code appears in lstDados(2) and
    ''' the person is not already in lstDados(3). Any runtime error is skipped.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

        On Error Resume Next
        Dim X As Short
        Dim bAchou As Boolean

        ' Pending UI messages are processed before the lists are read.
        VB6Methods.DoEvents6()
        If Status Then
            With CRMATR1
                bAchou = False
                For X = 0 To lstDados(2).ListCount - 1
                    ' The code compared is the trimmed text before the first "-"; for example, "01
                    ' - X" gives "01".
                    If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados(2).List(X), InStr(lstDados(2).List(X), "-") - 1)) Then bAchou = True : Exit For
                Next
                If Not bAchou Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", vbCritical, "Crítica")
                    Exit Sub
                End If

                For X = 0 To lstDados(3).ListCount - 1
                    ' Each lstDados(3) entry ends with the person code right-aligned in 10
                    ' characters, so Val of the last 10 characters recovers it and blocks
                    ' duplicates.
                    If .CR_oCodPessoa = Val(Strings.Right(lstDados(3).List(X), 10)) Then Exit Sub
                Next X
                ' The 200 spaces keep the right-aligned code at the end of the entry, where the
                ' duplicate check reads it.
                lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & _
                                        oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the toolbar button key. Errors jump to Erro_Operacao, and every Select case
    ''' except SAI falls through to Fim to restore the pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro_Operacao

        Select Case Button.Key

            Case "SAI"
                'Fecha o formulário
                Me.Close()
                Exit Sub

            Case "EDITA"
                ' Clearing iExclGeracao makes a later delete target only the selected row.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211101")
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222201")

            Case "SALVA"
                'Salva o registro corrente
                'Verifica Privilegios do Usuário
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, PRIV_INCL, 0) Then Exit Sub
                With oEsoS1200Rem
                    ' The record key comes from grid columns 1–5 and 7 of the selected row.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                    ' Aba Envia para eSocial
                    '------------------------------
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text

                    'Aba Header
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()

                    ' Exportado is assigned again after BuscaChave, so the txCampo(1) value is in
                    ' place when Salva(2) runs.
                    .Exportado = txCampo(1).Text
                    .Salva(2)

                    ' Only a successful save is audited and triggers the grid reload and toolbar
                    ' reset.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & _
                                            .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        'Monta o Grid
                        CmdBusca_Click()

                        'Reativa o uso da toolbar
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbBarra)
                    End If
                End With

            Case "EXCLUI"
                'Verifica Privilegios do Usuário
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, PRIV_EXCL, 0) Then Exit Sub

                ' With iExclGeracao set, the whole generation from lstLista is confirmed and
                ' deleted. Otherwise only the selected row is. Answering anything other than Yes
                ' leaves the Select and goes to Fim.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração " & _
                                "Data: " & Strings.Left(Me.lstLista.Text, 10) & _
                                "  Hora: " & Mid(Me.lstLista.Text, 14, 8), vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> vbYes Then Exit Select
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then Exit Select
                End If
                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                With oEsoS1200Rem
                    If iExclGeracao Then
                        .DataGeracao = Strings.Left(Me.lstLista.Text, 10)
                        .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        ' A whole-generation delete uses branch 0 and an empty CPF, and
                        ' Competencia is left as previously set.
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
                        oAudit.CR_Registra("S-1200 Remuneração Trabalhador - RGPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & _
                                            .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        'Reativa o uso da toolbar
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbBarra)

                        'Limpa
                        sLimpaCampos()
                        sMontaGrid()

                    End If
                End With
                ' These reloads run whether or not Exclui succeeded. sCarregaLista then runs again
                ' in both branches.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

                sCarregaLista()
            ' The print form is shown modelessly (0), so this form stays usable.
            Case "IMPRIME"
                'Imprimir

                f77ESOS1200ImpressaoFecham.Show(0, Nothing)
                VB6Methods.DoEvents6()
                Refresh()

            Case Else
                'Simplesmente ignora - todos os botões devem estar tratados acima

        End Select

' Restores the pointer, which EXCLUI sets to an hourglass.
Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Erro_Operacao:
        ' After the error is shown, Resume Fim still restores the pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim

    End Sub
End Class
