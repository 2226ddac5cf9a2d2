' Loads the termination-event records of one generation batch into GridHeader and turns coded
' fields into readable text. It also opens modal forms for the selected grid row, marks grid rows
' with a picture, and validates and collects the people returned by the CRMATR1 control into a
' list. CmdBusca_Click fixes the grid's column layout. The detail, selection and export handlers
' read cells back by column position, so they depend on that search having filled the grid first.
' fBuscaInfDepMV is a standalone query that returns one person's multiple-bond indicator for a
' competence.
Imports VB = Microsoft.VisualBasic
Imports CR77MudObj
Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports CR77Lib
Imports CR77LibLogin
Imports CRLib80

Imports CR77Tipos

Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Reads one indicator for a person and competence from FICHAFINANC_HEADER joined to TIPOFOLHA.
    ''' Only consolidating sheets or sheet type 4 count. It returns True and sets pIdMV from the
    ''' first row found. With no row it returns False and pIdMV stays 0. Any runtime error is
    ''' reported through oErr and also yields False.
    ''' </summary>
    Function fBuscaInfDepMV(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pIdMV As Short) As Boolean

        Dim Res As Boolean
        Dim rs As Recordset
        Dim sSql As String

        On Error GoTo Erro_Rotina

        sSql = "SELECT  fihESIndMV"
        Res = False
        ' pIdMV is reset before the query so callers get 0 whenever no row matches.
        pIdMV = 0

        sSql = sSql & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
        sSql = sSql & " fihCodPessoa=" & pCodPess
        sSql = sSql & " AND fihDataCompet = " & pCompet
        sSql = sSql & " AND fihTipoFolhaSecund = tflCodFolha"
        sSql = sSql & " AND (tflFolhaConsolidadora = 1 OR TflTipoFolha = 4)"
        ' The ordering decides which row is used: the earliest effective start wins, and among
        ' equal starts the latest payment date wins.
        sSql = sSql & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
        rs = HSIS.BDConexao.Execute(sSql)
        If Not rs.EOF Then
            pIdMV = rs.Fields("fihESIndMV").Value
            Res = True
        End If


' Both normal flow and the error handler (through Resume) end here. The recordset is closed only
' if Execute actually returned one.
Erro_Trata:

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        fBuscaInfDepMV = Res
        Exit Function
Erro_Rotina:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")
        Res = False
        Resume Erro_Trata
    End Function
    ''' <summary>
    ''' Fills GridHeader with every record of the batch picked in lstLista. The batch key is cut
    ''' from fixed positions in the list text: characters 1–10 give the date, 14–21 the time and
    ''' 25–28 the branch number. For example, Mid(text, 14, 8) takes the eight characters starting
    ''' at position 14.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim nCont As Short
        Dim i As Short

        Dim vDescrCateg As String
        Dim vDescrTpVinc As String
        Dim vMovDeslDescr As String
        Dim vPensaoAlim As Object
        Dim vCumpAviso As String

        On Error GoTo Erro_Rotina

        vMovDeslDescr = ""

        vDescrCateg = ""
        vDescrTpVinc = ""

        vPensaoAlim = Nothing
        vCumpAviso = ""

        ' With nothing selected the handler leaves at once, and the grid keeps its previous
        ' contents.
        If lstLista.Text = "" Then
            Exit Sub
        End If

        sMontaGrid()

        nCont = 0

        SSTab1.Tab = 0

        With oEsoS2299Rem
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CRBiblioteca.GetTextBoxValue(txeCompet)
            .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))

            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            ' After MontaSet, the loop treats Retorno = 0 as "a current record is available" and
            ' calls LeProximo to advance until Retorno changes.
            .TotalSet = True
            .MontaSet()

            If .Retorno = 0 Then

                sAlinhaCamposDetalhe()

                ' Only the header row is kept, so each AddItem below appends right after it.
                GridHeader.Rows = 1

                Do While .Retorno = 0

                    nCont = nCont + 1

                    ' Descriptions are cleared for each record. A code with no match then shows
                    ' blank instead of the previous row's text.
                    vDescrCateg = ""
                    vDescrTpVinc = ""
                    vMovDeslDescr = ""

                    vPensaoAlim = ""
                    vCumpAviso = ""

                    ' Each lookup table is scanned from index 1 to 10. A code not found there
                    ' leaves the description empty.
                    For i = 1 To 10

                        If .ESTipoCategoria = vtESTipoCategoria(i).CodTipo Then
                            vDescrCateg = vtESTipoCategoria(i).DenTipo
                            Exit For
                        End If
                    Next

                    For i = 1 To 10

                        If .ESTipoVinculo = vtESTipoVinculo(i).CodTipo Then
                            vDescrTpVinc = vtESTipoVinculo(i).DenTipo
                            Exit For
                        End If
                    Next

                    ' Codes "11", "12" and "13" are described from the MOVESOC table, and every
                    ' other code from TPRSESOC. For example, "12" becomes "12-" plus its MOVESOC
                    ' description.
                    Select Case .mtvDeslig

                        Case "11", "12", "13"
                            vMovDeslDescr = .mtvDeslig & "-" & oModObj.CR_fGetDescrCarac("MOVESOC", VB6SpecialMethods.ByVal6(.mtvDeslig))
                        Case Else
                            vMovDeslDescr = .mtvDeslig & "-" & oModObj.CR_fGetDescrCarac("TPRSESOC", VB6SpecialMethods.ByVal6(.mtvDeslig))
                    End Select

                    ' Values outside 0–3 leave the text empty.
                    Select Case .idPensaoAlim
                        Case 0
                            vPensaoAlim = "0-Sem Pensão Alimentícia"
                        Case 1
                            vPensaoAlim = "1-Percentual Pensão Alim."
                        Case 2
                            vPensaoAlim = "2-Valor Pensão Alim."
                        Case 3
                            vPensaoAlim = "3-Percentual e Valor Pensão Alim."
                    End Select

                    ' Values outside 0–4 leave the text empty.
                    Select Case .idCumprParc
                        Case 0
                            vCumpAviso = "0-Cumprimento Total"
                        Case 1
                            vCumpAviso = "1-Parcial (novo emprego)"
                        Case 2
                            vCumpAviso = "2-Parcial (inic. empregador)"
                        Case 3
                            vCumpAviso = "3-Outras hipóteses de cumprimento parcial do aviso prévio"
                        Case 4
                            vCumpAviso = "4-Aviso prévio indenizado ou não exigível"
                    End Select

                    ' Column 0 is left blank for the selection picture. The other handlers rely on
                    ' these positions: 1 date, 2 time, 3 company, 4 competence, 9 CodPessoa, 10
                    ' chvIdentificacao, 15 Exportado, 26 nomeTrab, 46 nrReciboRetorno.
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & vDescrCateg & vbTab & vDescrTpVinc & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .indMV & vbTab & vMovDeslDescr & vbTab & Format6(.dtDeslig, "dd/mm/yyyy", 0, 0) & vbTab & .indPagtoAPI & vbTab & Format6(.dtProjFimAPI, "dd/mm/yyyy", 0, 0) & vbTab & vPensaoAlim & vbTab & Format6(.percAliment, "#,##0.00", 0, 0) & vbTab & Format6(.vrPensaoAlim, "#,##0.00", 0, 0) & vbTab & .nrCertObito & vbTab & .nrProcTrab & vbTab & vCumpAviso & vbTab & .observacao & vbTab & IIf(.cnpjSucessora = "", "", .tpInscSuc & "-" & .cnpjSucessora) & vbTab & Format6(.dtFimQuar, "dd/mm/yyyy", 0, 0) & vbTab & .idConsig & vbTab & .insConsig & vbTab & .nrCertObito & vbTab & .infQtdDiasTrabInterm & vbTab & .novoCPF & vbTab & .nrReciboRetorno, -1)

                    .LeProximo()
                Loop

                ' When fewer than 30 records were read, blank rows pad the grid to its visible
                ' height. For example, a height of 4600 gives 20 rows, so five records (six rows
                ' with the header) grow to 20. Those padding rows have an empty column 1.
                If nCont < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                ' Export is offered only when at least one record was loaded.
                If nCont > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If
        End With


' The mouse pointer is reset on both normal and error exit.
Erro_Trata:

        MousePointer = 0
        Exit Sub

Erro_Rotina:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Erro_Trata

    End Sub

    ''' <summary>
    ''' Passes columns 1–4, 9, 10 and 26 of the selected row to the other form and shows it modally.
    ''' Errors are ignored, so the form opens even if reading a cell fails.
    ''' </summary>
    Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click
        On Error Resume Next

        f77EsoS2299OutrosVinculos.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77EsoS2299OutrosVinculos.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77EsoS2299OutrosVinculos.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77EsoS2299OutrosVinculos.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77EsoS2299OutrosVinculos.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77EsoS2299OutrosVinculos.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77EsoS2299OutrosVinculos.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77EsoS2299OutrosVinculos.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Same row-to-form hand-off as the other detail buttons, using the same column positions.
    ''' </summary>
    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click
        On Error Resume Next

        f77EsoS2299ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77EsoS2299ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77EsoS2299ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77EsoS2299ProcJud.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77EsoS2299ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77EsoS2299ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77EsoS2299ProcJud.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77EsoS2299ProcJud.Show(1, Nothing)
    End Sub

    ''' <summary>
    ''' Same row-to-form hand-off as the other detail buttons, using the same column positions.
    ''' </summary>
    Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click

        On Error Resume Next

        f77EsoS2299RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77EsoS2299RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77EsoS2299RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77EsoS2299RemRecPAnt.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77EsoS2299RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77EsoS2299RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77EsoS2299RemRecPAnt.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77EsoS2299RemRecPAnt.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Same row-to-form hand-off as the other detail buttons, using the same column positions.
    ''' </summary>
    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click
        On Error Resume Next

        f77EsoS2299RemRec.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77EsoS2299RemRec.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77EsoS2299RemRec.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77EsoS2299RemRec.CR_Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77EsoS2299RemRec.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77EsoS2299RemRec.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 26)
        f77EsoS2299RemRec.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
        f77EsoS2299RemRec.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Puts the check picture in column 0 of each row whose Exportado (column 15) is "S" and whose
    ''' return receipt (column 46) is filled. Other rows with data raise the warning at most once
    ''' per click. Padding rows, which have an empty column 1, are skipped silently. Pictures
    ''' already set on rows are not removed.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim i As Short
        Dim vExibeMsg As Boolean
        Dim nTotRegGrid As Short
        Dim sRecibo As String

        vExibeMsg = False
        sRecibo = ""

        nTotRegGrid = GridHeader.Rows - 1

        For i = 1 To nTotRegGrid
            GridHeader.Row = i
            GridHeader.Col = 46
            sRecibo = GridHeader.Text

            GridHeader.Col = 15

            If GridHeader.Text = "S" And sRecibo <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else

                GridHeader.Col = 1

                If GridHeader.Text <> "" Then
                    If vExibeMsg = False Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        vExibeMsg = True
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' In grCot, every row with text in column 0 gets the check picture in column 2. Empty rows are
    ''' left untouched.
    ''' </summary>
    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click
        Dim i As Short

        With grCot
            For i = 1 To .Rows - 1

                .Row = i

                .Col = 0

                If .Text <> "" Then
                    .Col = 2
                    .CellPicture = picOk.Picture
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Passes False for the lstDados list at the given index.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos(lstDados(Index), False)
    End Sub
    ''' <summary>
    ''' Passes True for the lstDados list at the given index.
    ''' </summary>
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos(lstDados(Index), True)
    End Sub


    ''' <summary>
    ''' Errors raised by CRMATR1 are shown through oErr, labelled with the selection context.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim X As Short
        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' Handles a person chosen in CRMATR1, and only when Status is True. The person's type must
    ''' match the code before the first hyphen of some lstDados(2) entry; for example, "01 - ..."
    ''' compares as "01". Otherwise a message is shown and nothing is added. A person already in
    ''' lstDados(3) is not added twice.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim I As Short

        Dim sTpPessoa As String
        Dim nCodPessoa As Integer

        Dim bTpPessoaOk As Boolean

        On Error Resume Next

        ' Lets pending window messages run before the control's values are read.
        DoEvents6()

        If Status Then
            With CRMATR1

                sTpPessoa = .CR_oTpPessoaCodigo
                nCodPessoa = .CR_oCodPessoa
                bTpPessoaOk = False

                For I = 0 To lstDados(2).ListCount - 1

                    If sTpPessoa = Trim(VB.Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) Then
                        bTpPessoaOk = True
                        Exit For
                    End If
                Next

                If Not bTpPessoaOk Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If

                For I = 0 To lstDados(3).ListCount - 1

                    ' The person code is read back from the last 10 characters of each entry,
                    ' which is where the AddItem below places it after the 200-space padding.
                    If nCodPessoa = Val(Microsoft.VisualBasic.Right(lstDados(3).List(I), 10)) Then
                        Exit Sub
                    End If

                Next I

                lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)

            End With

        End If

    End Sub

End Class
