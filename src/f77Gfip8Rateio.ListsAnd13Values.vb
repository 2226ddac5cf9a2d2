' Loads the form's branch, lotação and code lists from the database. It turns the user's
' selections in the branch and lotação lists back into code arrays. It also reads 13th-salary
' amounts from the financial records of the person on the current dsetrmo row. Each query is built
' as SQL text and run on HSIS.BDConexao, with string values quoted by doubling single quotes, and
' results go into form-level fields and arrays rather than return values. Errors go through
' oErr.CR_TrataErros, whose result 5 skips the failing statement, 4 (where handled) retries it,
' and anything else leaves through the cleanup label.
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    'Dados 13.Salario
    '  Simulação
    '  Real

    '=== REMUNERACAO ADICIONAL =========================================================
    '==================================================================================

    '--------------------------------------------------------------------------------------------------------------------
    Private Function fSelFilial()
        ' Rebuilds vFilial with one entry per selected item from index 1 on, so its upper bound
        ' equals the number of selected branches; slot 0 is not written here, and with nothing
        ' selected the array keeps only that slot.
        Dim i As Short
        Dim j As Short

        j = 0
        ReDim Preserve vFilial(j)
        If lstFilial.SelCount > 0 Then
            For i = 0 To lstFilial.ListCount - 1
                If lstFilial.Selected(i) Then
                    j = j + 1
                    ReDim Preserve vFilial(j)
                    ' Keeps the text before the first hyphen without trimming, so the item "0012 -
                    ' Matriz" built by sListaFilial yields "0012 " with the trailing space.
                    vFilial(j) = Mid(lstFilial.List(i), 1, InStr(lstFilial.List(i), "-") - 1)
                End If
            Next
        End If

    End Function
    '--------------------------------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------------
    Private Function fSelLotacao()
        ' Rebuilds vLotacao the same way as fSelFilial: slot 0 is not written here and selected
        ' codes fill index 1 upward in list order.
        Dim i As Short
        Dim j As Short

        j = 0
        ReDim Preserve vLotacao(j)
        If lstLotac.SelCount > 0 Then
            For i = 0 To lstLotac.ListCount - 1
                If lstLotac.Selected(i) Then
                    j = j + 1
                    ReDim Preserve vLotacao(j)
                    ' Trim removes the padding that sListaLotacao adds, so "ABC" stored as "ABC"
                    ' plus 14 spaces and then " - Name" comes back as "ABC"; the cut is at the
                    ' first hyphen, so a code that itself contains a hyphen is shortened to the
                    ' part before it.
                    vLotacao(j) = Trim(Mid(lstLotac.List(i), 1, InStr(lstLotac.List(i), "-") - 1))
                End If
            Next i
        End If
    End Function
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub sListaFilial()
        ' Fills lstFilial with the enabled branches of HSIS.CodEmpresa in branch-number order; the
        ' list is cleared first, so repeated calls do not duplicate items.
        Dim ssql As String
        Dim dsetEst As ADODB.Recordset
        On Error GoTo Err_Filial:
        ssql = "SELECT filNroFilial, filNomeFilial FROM FILIAL"
        lstFilial.Clear()

        ' Doubling single quotes keeps a company code such as O'X inside the SQL string literal.
        ssql = ssql & " WHERE filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' A null or zero filHabilitado counts as enabled; any other value hides the branch.
        ssql = ssql & " AND (filHabilitado Is Null OR filHabilitado = 0)" 'Não mostrar filiais desativadas

        ssql = ssql & " ORDER BY filNroFilial ASC"
        dsetEst = HSIS.BDConexao.Execute(ssql)

        While dsetEst.EOF = False
            ' The branch number is left-padded to four digits, so 7 becomes "0007" and the item
            ' reads "0007 - Name", the shape fSelFilial later splits at the hyphen.
            lstFilial.AddItem(Strings.Right("0000" & dsetEst.Fields("FilNroFilial").Value, 4) & " - " & dsetEst.Fields("filNomeFilial").Value, -1)
            dsetEst.MoveNext()
        End While

' Reached both after the loop and from the error handler; the recordset is closed only when
' Execute produced one.
Exit_Filial:
        If Not dsetEst Is Nothing Then dsetEst.Close()
        dsetEst = Nothing
        Exit Sub

Err_Filial:
        ' A result of 5 resumes at the statement after the failing one; any other result leaves
        ' through Exit_Filial.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carrega Filiais")
            Case 5
                Resume Next
        End Select
        Resume Exit_Filial
    End Sub
    '--------------------------------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub sListaLotacao()
        ' Fills lstLotac with the lotações of company P_EmpLotac, not HSIS.CodEmpresa, ordered by
        ' code; the list is cleared first.
        Dim ssql As String
        Dim dsetLot As ADODB.Recordset
        On Error GoTo Err_Lot:
        ssql = "SELECT lotCodlotacao, lotDenominacao FROM LOTACAO"
        lstLotac.Clear()

        ssql = ssql & " WHERE lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"

        ssql = ssql & " ORDER BY lotCodLotacao ASC"
        dsetLot = HSIS.BDConexao.Execute(ssql)

        While dsetLot.EOF = False
            ' Codes are trimmed, then padded with spaces or cut to exactly 17 characters so the
            ' separators line up; code "12" becomes "12" plus 15 spaces before " - ".
            lstLotac.AddItem(Strings.Left(Trim(dsetLot.Fields("lotCodlotacao").Value) & Space(17), 17) & " - " & dsetLot.Fields("lotDenominacao").Value, -1)
            dsetLot.MoveNext()
        End While
Exit_Lot:
        If Not dsetLot Is Nothing Then dsetLot.Close()
        dsetLot = Nothing
        Exit Sub

Err_Lot:
        ' Only result 5 is acted on, continuing after the failing statement; anything else goes to
        ' the cleanup label.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carrega Lotações")
            Case 5
                Resume Next
        End Select
        Resume Exit_Lot

    End Sub
    '--------------------------------------------------------------------------------------------------------------------

    Private Sub sCarregaCdRec(ByRef pLstCdRec As VBLibrary.VB6ListBox)
        ' Appends one "code - denomination" item per TABCDREC row to the list passed in, in
        ' whatever order the database returns, since the query has no ORDER BY; the list is not
        ' cleared, so calling twice on the same list repeats every entry.
        Dim ssql As String
        Dim dsetCdRec As ADODB.Recordset

        On Error GoTo sCarregaCdRec_Err

        ssql = "SELECT * FROM TABCDREC"
        dsetCdRec = HSIS.BDConexao.Execute(ssql)

        While Not dsetCdRec.EOF
            pLstCdRec.AddItem(dsetCdRec.Fields("cadCodDetAssunto").Value & " - " & dsetCdRec.Fields("cadDenominacao").Value, -1)
            dsetCdRec.MoveNext()
        End While

Exit_sCarregaCdRec:
        If Not dsetCdRec Is Nothing Then
            dsetCdRec.Close()
        End If
        dsetCdRec = Nothing
        ssql = vbNullString
        Exit Sub

sCarregaCdRec_Err:
        ' Here 4 re-runs the failing statement, 5 continues after it, and any other result goes to
        ' the cleanup label.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Carga Cód. GPS")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume Exit_sCarregaCdRec

    End Sub

    '--------------------------------------------------------------------------------------------------------------------
    Private Function fBuscaGpsOrig(ByVal pCodPessoa As Integer) As Short
        ' Copies the GPS settings from the current dsetmteG row, and the branch and lotação from
        ' the current dsetext row, into the gpa* fields, so both recordsets must already be
        ' positioned on the wanted rows.
        Dim lgpaCodCGC As String
        Dim dsetGS As ADODB.Recordset

        On Error GoTo Erro_BuscaGpsOrig

        ' Every field is reset first, so when the handler answers 5 and a failing assignment below
        ' is skipped, that field keeps this default instead of the previous person's value.
        gpaTipoRecolhimento = 0
        gpaCodCeiRecolhCei = ""
        gpaTipoEmpresaTomador = 0
        gpaCodCgcTomador = ""
        gpaCodCeiTomador = ""
        gpaCodGrps = 0
        gpaNroFilial = 0
        gpaCodLotacao = ""
        gpaCodRecolhimento = ""

        gpaCodGrps = dsetmteG.Fields("GrpCodGRPS").Value
        gpaNroFilial = dsetext.Fields("rtlNroFilial").Value
        gpaCodLotacao = dsetext.Fields("rtlCodLotacao").Value

        gpaTipoRecolhimento = dsetmteG.Fields("grpTipoRecolhimento").Value
        gpaCodCeiRecolhCei = dsetmteG.Fields("grpCodCEIRecolhCEI").Value
        gpaTipoEmpresaTomador = dsetmteG.Fields("grpTipoEmpresaTomador").Value
        gpaCodCgcTomador = dsetmteG.Fields("grpcodcgctomador").Value
        gpaCodCeiTomador = dsetmteG.Fields("grpCodCeiTomador").Value
        gpaCodRecolhimento = dsetmteG.Fields("grpCodRecolhimento").Value

        fBuscaGpsOrig = 0

Exit_BuscaGpsOrig:
        If Not dsetGS Is Nothing Then dsetGS.Close()
        dsetGS = Nothing
        Exit Function

Erro_BuscaGpsOrig:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca GPS Original")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        ' Handler results other than 4 and 5 mark the lookup as failed.
        fBuscaGpsOrig = -1
        Resume Exit_BuscaGpsOrig

    End Function
    '--------------------------------------------------------------------------------------------------------------------
    Private Function fPesqExisteFF(ByVal pCodPessoa As Integer) As Short
        ' Returns 1 when FICHAFINANC_HEADER has at least one row for the person in competence
        ' llCompetencia and company sCodEmp, 0 when it has none, and -1 when the error handler
        ' gives up.
        Dim ssql As String
        Dim dsetEst As ADODB.Recordset

        On Error GoTo Erro_PesqExisteFF:
        ssql = ""
        ssql = "SELECT fihCodPessoa"
        ssql = ssql & " FROM FICHAFINANC_HEADER"
        ssql = ssql & " WHERE fihCodPessoa=" & pCodPessoa
        ' llCompetencia is concatenated without quotes, so it must already be in the numeric form
        ' held in fihDataCompet.
        ssql = ssql & " AND fihDataCompet=" & llCompetencia
        ssql = ssql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"

        dsetEst = HSIS.BDConexao.Execute(ssql)

        If dsetEst.EOF = False Then
            fPesqExisteFF = 1
        Else
            fPesqExisteFF = 0
        End If

Exit_PesqExisteFF:
        If Not dsetEst Is Nothing Then dsetEst.Close()
        dsetEst = Nothing
        Exit Function

Erro_PesqExisteFF:

        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Pesquisa Ficha Financeira")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fPesqExisteFF = -1
        Resume Exit_PesqExisteFF

    End Function
    '--------------------------------------------------------------------------------------------------------------------
    Private Function fGetVlr13Prev() As Short
        ' Sums, for the person and branch on the current dsetrmo row, every rubric of grouping 12,
        ' subgroup 5 in the payrolls listed in the vtCodFolha13 arrays, and stores the total in
        ' Rem13PrevSoc. Those arrays are read in step from index 1 to their upper bound.
        Dim ssql As String
        Dim dsetEst As ADODB.Recordset
        Dim nValor As Double
        Dim i As Short

        On Error GoTo Erro_Salario13

        ssql = ""

        ' Reset before any exit, so a person with no matching payroll or rows keeps 0.
        Rem13PrevSoc = 0.0#         'Quando não encontrar o tipo de folha, por exemplo 13 calculado

        ' With no payroll listed, the query is skipped; the function value is then never assigned
        ' and comes back as the Short default 0.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) = 0 Then GoTo Exit_Salario13

        ' For BDClasse 4, the amount is cast to double before being multiplied by the rubric
        ' factor and divided by its divisor; other database classes do the arithmetic on the
        ' column as it is.
        If HSIS.BDClasse = 4 Then
            ssql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            ssql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If

        ssql = ssql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        ssql = ssql & " WHERE fihCodPessoa=" & IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value)
        ' The competence comes from the first payroll entry only and applies to every entry in the
        ' OR list below.
        ssql = ssql & " AND fihDataCompet=" & vtCompetFolha13(1)
        ssql = ssql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        ssql = ssql & " AND fihNroFilial=" & IsDBNullToDouble(dsetrmo.Fields("rmtNroFilial").Value)
        ' These equalities join each detail row to its header on the full payroll key, and each
        ' rubric to its grouping row.
        ssql = ssql & " AND fihCodPessoa=finCodPessoa"
        ssql = ssql & " AND fihDataCompet=finDataCompet"
        ssql = ssql & " AND fihTipoFolha=finTipoFolha"
        ssql = ssql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        ssql = ssql & " AND fihDtInicVigencia=finDtInicVigencia"
        ssql = ssql & " AND fihCaracFolha=finCaracFolha"
        ssql = ssql & " AND grrCodGrupo = 12"
        ssql = ssql & " AND grrCodSubGrupo = 5"
        ssql = ssql & " AND grrCodigoRubrica = finCodigoRubrica"
        ' Builds one parenthesised condition per payroll: the first opens an extra parenthesis
        ' after AND, later ones join with OR, and the closing parenthesis is added after the loop,
        ' so two entries give " AND ((A...) OR (B...))". Type 2 entries match on secondary payroll
        ' code and characteristic only; the others also need the exact start and end validity
        ' dates.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1)
            If i = 1 Then
                If vtTpFol13(i) <> 2 Then
                    ssql = ssql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(i), "'", "''") & "'"
                    ssql = ssql & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia13(i), HSIS.BDClasse)
                    ssql = ssql & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia13(i), HSIS.BDClasse)
                    ssql = ssql & " AND finCaracFolha = " & vtCaracFolha13(i) & ")"
                Else
                    ssql = ssql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(i), "'", "''") & "'"
                    ssql = ssql & " AND fihCaracFolha = " & vtCaracFolha13(i) & ")"
                End If
            Else
                If vtTpFol13(i) <> 2 Then
                    ssql = ssql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(i), "'", "''") & "'"
                    ssql = ssql & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia13(i), HSIS.BDClasse)
                    ssql = ssql & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia13(i), HSIS.BDClasse)
                    ssql = ssql & " AND finCaracFolha = " & vtCaracFolha13(i) & ")"
                Else
                    ssql = ssql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(i), "'", "''") & "'"
                    ssql = ssql & " AND fihCaracFolha = " & vtCaracFolha13(i) & ")"
                End If
            End If
        Next

        ' Closes the parenthesis opened by the first entry; the upper bound is at least 1 here
        ' because the zero case already exited.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) > 0 Then ssql = ssql & ")"
        ssql = ssql & " GROUP BY grrCodSubGrupo"
        ssql = ssql & " ORDER BY grrCodSubGrupo"

        dsetEst = HSIS.BDConexao.Execute(ssql)

        'Adiciona Rubricas de 13 Sal
        While Not dsetEst.EOF

            ' A null sum becomes 0 before formatting, and the formatted text is turned back into a
            ' Double.
            nValor = CDbl(oLib.CR_fFormataValor(IsDBNullToDouble(dsetEst.Fields("Vlr").Value)))

            ' A net negative total is clamped: 1500 plus a -1800 rubric sums to -300 and is stored
            ' as 0.
            If nValor < 0 Then nValor = 0
            ' The query selects only subgroup 5, so at most one grouped row arrives and only that
            ' case is acted on.
            Select Case dsetEst.Fields("grrcodsubgrupo").Value
                Case 5 'Adicionar Rubrica 13SAL como 5 subgrupo!!!!
                    Rem13PrevSoc = nValor
            End Select

            dsetEst.MoveNext()
        End While

        fGetVlr13Prev = 0

Exit_Salario13:
        If Not dsetEst Is Nothing Then dsetEst.Close()
        dsetEst = Nothing
        Exit Function

Erro_Salario13:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca GFIP")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGetVlr13Prev = -1
        Resume Exit_Salario13

    End Function
    '--------------------------------------------------------------------------------------------------------------------
    Private Function fGetVlrCompl13() As Short
        ' Follows the same steps as fGetVlr13Prev for the complementary 13th-salary payrolls in
        ' the vtCodFolhaCp13 arrays, summing grouping 12, subgroup 15 into BaseCalc13Cpl.
        Dim ssql As String
        Dim dsetEst As ADODB.Recordset
        Dim nValor As Double
        Dim i As Short

        On Error GoTo Erro_Complemen13

        ssql = ""

        BaseCalc13Cpl = 0

        ' An empty payroll list leaves BaseCalc13Cpl at 0 and returns the Short default 0.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) = 0 Then GoTo Exit_Complemen13

        If HSIS.BDClasse = 4 Then
            ssql = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            ssql = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If

        ssql = ssql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        ssql = ssql & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        ssql = ssql & " AND fihDataCompet=" & vtCompetFolhaCp13(1)
        ssql = ssql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        ssql = ssql & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
        ssql = ssql & " AND fihCodPessoa=finCodPessoa"
        ssql = ssql & " AND fihDataCompet=finDataCompet"
        ssql = ssql & " AND fihTipoFolha=finTipoFolha"
        ssql = ssql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        ssql = ssql & " AND fihDtInicVigencia=finDtInicVigencia"
        ssql = ssql & " AND fihCaracFolha=finCaracFolha"
        ssql = ssql & " AND grrCodGrupo = 12"
        ssql = ssql & " AND grrCodSubGrupo = 15"
        ssql = ssql & " AND grrCodigoRubrica = finCodigoRubrica"
        ' Builds the condition as in fGetVlr13Prev, one entry per statement: type 2 entries match
        ' without validity dates, the first opens with AND and an extra parenthesis, and later
        ' ones join with OR.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1)
            If i = 1 Then
                If vtTpFolCp13(i) <> 2 Then
                    ssql = ssql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(i), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigenciaCp13(i), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigenciaCp13(i), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(i) & ")"
                Else
                    ssql = ssql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(i), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(i) & ")"
                End If
            Else
                If vtTpFolCp13(i) <> 2 Then
                    ssql = ssql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(i), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigenciaCp13(i), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigenciaCp13(i), HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolhaCp13(i) & ")"
                Else
                    ssql = ssql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(i), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolhaCp13(i) & ")"
                End If
            End If
        Next

        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) > 0 Then ssql = ssql & ")"

        ssql = ssql & " GROUP BY grrCodSubGrupo"
        ssql = ssql & " ORDER BY grrCodSubGrupo"

        dsetEst = HSIS.BDConexao.Execute(ssql)

        'Adiciona Rubricas de 13 Sal
        While Not dsetEst.EOF

            nValor = CDbl(oLib.CR_fFormataValor(dsetEst.Fields("Vlr").Value))

            ' Negative net totals are stored as 0, as for the 13th-salary value.
            If nValor < 0 Then nValor = 0
            ' Only subgroup 15 is selected, so at most one row sets BaseCalc13Cpl.
            Select Case dsetEst.Fields("grrcodsubgrupo").Value
                Case 15 'Adicionar Rubrica 13SAL como 15 subgrupo!!!!
                    BaseCalc13Cpl = nValor
            End Select

            dsetEst.MoveNext()
        End While

        fGetVlrCompl13 = 0

Exit_Complemen13:
        If Not dsetEst Is Nothing Then dsetEst.Close()
        dsetEst = Nothing
        Exit Function

Erro_Complemen13:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca GFIP")
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGetVlrCompl13 = -1
        Resume Exit_Complemen13

    End Function
    '--------------------------------------------------------------------------------------------------------------------
    Private Sub sMontaCabec()
        ' Writes the eight column titles into grCot row 0. Each Text and CellAlignment assignment
        ' acts on the cell chosen by the current Row and Col, so Col must be set before them.
        grCot.Row = 0
        grCot.Col = 0
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Folha"

        grCot.Col = 1
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Denominação"

        grCot.Col = 2
        ' Setting Text before CellAlignment gives the same result, since both apply to the cell
        ' already selected.
        grCot.Text = "GFIP"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro

        grCot.Col = 3
        grCot.Text = "13.Salário"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro

        grCot.Col = 4
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Cpl.13.Sal."

        grCot.Col = 5
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Inic. Vig."

        grCot.Col = 6
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Fim Vig."

        grCot.Col = 7
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter ' Alinha ao Centro
        grCot.Text = "Carac."

    End Sub
    '--------------------------------------------------------------------------------------------------------------------
End Class
