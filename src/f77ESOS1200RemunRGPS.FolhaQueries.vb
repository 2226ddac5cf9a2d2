' Reads payroll amounts, reference quantities and a multiple-employment indicator for one person
' and competence, and fills the grCot grid with the payroll types of a competence. sBuscaFolhas
' walks the payroll-parameter records for the competence typed in txeCompetFiltro and lists in
' grCot those that pass the type filters. The query functions build SQL by string concatenation
' and run it on HSIS.BDConexao. All query functions except fBuscaInfDepMV narrow their result with
' an OR filter built from the 1-based arrays vtCodFolha, vtTpFol, vtDtInicVigencia,
' vtDtFimVigencia and vtCaracFolha, which must hold matching entries at the same index before any
' call. Each function resets its ByRef output first and returns True on success; errors go to
' oErr.CR_TrataErros, and the recordset is closed on both exits.
Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    'Controles

    'Variáveis para  armazenar Características de Folha de cada tipo pelo qual há cotação de INSS
    '--------------------------------------------------------------------------------------
    Private Function fBuscaVlrEspSubGrupo(pCodPessoa As Integer, pCompet As Integer,
                                          pTipoFolha As String, pTipoFolhaSecund As String, pDtInicVig As Object,
                                          pCaracFolha As Short,
                                          pGrupo As Integer, pSubGrupo As Integer,
                                          ByRef pVlrSG As Object) As Boolean
        '--------------------------------------------------------------------------------------------
        Dim vVlr As Double

        Dim rsBusca As ADODB.Recordset
        Dim vCmdSQL As String = ""
        Dim vCont As Short
        On Error GoTo Trata_Erro
        ' The output is zeroed before any work, so an error or a sum with no matching rows leaves
        ' the caller with 0.
        pVlrSG = 0

        ' SUM always yields exactly one row, so the EOF test below only guards the read; a NULL
        ' sum means nothing matched.
        vCmdSQL = "SELECT  sum(finValorMonetario)  AS VLR"
        vCmdSQL = vCmdSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        vCmdSQL = vCmdSQL & " WHERE finCodPessoa=" & pCodPessoa
        vCmdSQL = vCmdSQL & " AND finDataCompet =" & pCompet
        vCmdSQL = vCmdSQL & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        vCmdSQL = vCmdSQL & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        ' The date is rendered through oLib.CR_FormatData for the database type in HSIS.BDClasse,
        ' so the literal suits the connected engine.
        vCmdSQL = vCmdSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(pDtInicVig), HSIS.BDClasse)
        vCmdSQL = vCmdSQL & " AND finCaracFolha = " & pCaracFolha
        vCmdSQL = vCmdSQL & " AND grrCodGrupo = " & pGrupo
        ' Joins each financial detail row to its rubric grouping so only rubrics in the given
        ' group and subgroup are summed.
        vCmdSQL = vCmdSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        vCmdSQL = vCmdSQL & " AND grrCodSubGrupo = " & pSubGrupo

        ' Appends one parenthesised alternative per array entry, all inside one extra pair of
        ' parentheses. With two entries, the first of type 1 and the second of type 2, the text is
        ' " AND ((finTipoFolhaSecund='A' AND finDtInicVigencia=.. AND finDtFimVigencia=.. AND
        ' finCaracFolha=1) OR (finTipoFolhaSecund='B' AND finCaracFolha=2)) ". The fixed
        ' conditions above still apply, so a row must match pTipoFolhaSecund, pDtInicVig and
        ' pCaracFolha as well as one entry.
        For vCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If vCont = 1 Then
                ' Entries whose vtTpFol is 2 are matched only by secondary type and
                ' characteristic, ignoring both vigência dates.
                If vtTpFol(vCont) <> 2 Then
                    vCmdSQL = vCmdSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdSQL = vCmdSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            Else
                If vtTpFol(vCont) <> 2 Then
                    vCmdSQL = vCmdSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdSQL = vCmdSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            End If
        Next
        ' Closes the outer parenthesis opened by the first entry; when the upper bound is 0 the
        ' loop adds nothing and no parenthesis is needed.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            vCmdSQL = vCmdSQL & ") "
        End If

        rsBusca = HSIS.BDConexao.Execute(vCmdSQL)

        If Not rsBusca.EOF Then
            vVlr = 0
            If Not IsDBNull(rsBusca.Fields("Vlr").Value) Then
                ' The sum goes through oLib.CR_fFormataValor and then CDbl, so its text form must
                ' parse as a number.
                vVlr = CDbl(oLib.CR_fFormataValor(rsBusca.Fields("Vlr").Value))
            End If
            pVlrSG = vVlr
        End If

        fBuscaVlrEspSubGrupo = True

' Reached by the success path and, through Resume, by the error path; rsBusca is still Nothing
' when the error happened before Execute, hence the check.
Trata_Fim:
        If Not rsBusca Is Nothing Then
            rsBusca.Close()
        End If
        rsBusca = Nothing

        Exit Function

Trata_Erro:
        ' Reports the error and returns False; pVlrSG keeps whatever was set before the failure,
        ' normally 0.
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume Trata_Fim
        Resume
    End Function


    '--------------------------------------------------------------------------------------
    Private Function fBuscaVlrRatEspSubGrupo(pCodPessoa As Integer, pCompet As Integer, pDtInicVig As Object,
                                          pTipoFolha As String, pTipoFolhaSecund As String,
                                          pCaracFolha As Short, pNroFilial As Short, pCodLotacao As String,
                                          pGrupo As Integer, pSubGrupo As Integer,
                                          ByRef pVlrSG As Object) As Boolean
        '--------------------------------------------------------------------------------------------
        Dim vVlr As Double

        Dim rsBusca As ADODB.Recordset
        Dim vCmdSQL As String = ""
        Dim vCont As Short
        On Error GoTo Trata_Erro
        ' Same contract as fBuscaVlrEspSubGrupo, but sums the apportioned values in RATEIO_LOTAC
        ' for one branch and cost-centre allocation.
        pVlrSG = 0

        ' The extra rtlNroFilial and rtlCodLotacao conditions restrict the sum to the single
        ' allocation passed in.
        vCmdSQL = "SELECT  sum(rtlValorMonetario)  AS VLR"
        vCmdSQL = vCmdSQL & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA"
        vCmdSQL = vCmdSQL & " WHERE rtlCodPessoa=" & pCodPessoa
        vCmdSQL = vCmdSQL & " AND rtlNroFilial=" & pNroFilial
        vCmdSQL = vCmdSQL & " AND rtlCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
        vCmdSQL = vCmdSQL & " AND rtlDataCompet =" & pCompet
        vCmdSQL = vCmdSQL & " AND rtlTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        vCmdSQL = vCmdSQL & " AND rtlTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        vCmdSQL = vCmdSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(pDtInicVig), HSIS.BDClasse)
        vCmdSQL = vCmdSQL & " AND rtlCaracFolha = " & pCaracFolha
        vCmdSQL = vCmdSQL & " AND grrCodGrupo = " & pGrupo
        vCmdSQL = vCmdSQL & " AND grrCodigoRubrica = rtlCodigoRubrica"
        vCmdSQL = vCmdSQL & " AND grrCodSubGrupo = " & pSubGrupo

        ' Builds the same OR filter as the previous function, only with the rtl-prefixed columns;
        ' both builders must be changed together to keep the two sums consistent.
        For vCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If vCont = 1 Then
                If vtTpFol(vCont) <> 2 Then
                    vCmdSQL = vCmdSQL & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdSQL = vCmdSQL & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            Else
                If vtTpFol(vCont) <> 2 Then
                    vCmdSQL = vCmdSQL & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdSQL = vCmdSQL & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            End If
        Next
        ' Closes the outer parenthesis only when at least one entry was appended.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            vCmdSQL = vCmdSQL & ") "
        End If

        rsBusca = HSIS.BDConexao.Execute(vCmdSQL)

        If Not rsBusca.EOF Then
            vVlr = 0
            ' A NULL sum, meaning no allocation rows matched, leaves the value at 0.
            If Not IsDBNull(rsBusca.Fields("Vlr").Value) Then
                vVlr = CDbl(oLib.CR_fFormataValor(rsBusca.Fields("Vlr").Value))
            End If
            pVlrSG = vVlr
        End If

        fBuscaVlrRatEspSubGrupo = True

Trata_Fim:
        If Not rsBusca Is Nothing Then
            rsBusca.Close()
        End If
        rsBusca = Nothing

        Exit Function

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorRatEspSubGrupo")
        fBuscaVlrRatEspSubGrupo = False
        Resume Trata_Fim
    End Function

    ''' <summary>
    ''' Returns True only when a header row is found; pIdMV stays 0 otherwise.
    ''' </summary>
    Public Function fBuscaInfDepMV(pCodPess As Integer, pCompet As Integer, ByRef pIdMV As Short) As Boolean
        On Error GoTo Trata_Erro

        Dim tpfol As ADODB.Recordset
        Dim vCmdFolha As String = "SELECT  fihESIndMV"
        fBuscaInfDepMV = False
        pIdMV = 0

        vCmdFolha = vCmdFolha & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
        vCmdFolha = vCmdFolha & " fihCodPessoa=" & pCodPess
        vCmdFolha = vCmdFolha & " AND fihDataCompet = " & pCompet
        vCmdFolha = vCmdFolha & " AND fihTipoFolhaSecund = tflCodFolha"
        ' Only headers whose secondary payroll type is consolidating, or whose type is 4, are
        ' considered.
        vCmdFolha = vCmdFolha & " AND (tflFolhaConsolidadora = 1 OR TflTipoFolha = 4)"
        ' The first row read is the one with the earliest vigência start and, within it, the
        ' latest payment date, so that header's indicator wins.
        vCmdFolha = vCmdFolha & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"

        tpfol = HSIS.BDConexao.Execute(vCmdFolha)
        If Not tpfol.EOF Then
            pIdMV = tpfol.Fields("fihESIndMV").Value
            fBuscaInfDepMV = True
        End If

Trata_Fim:
        If Not tpfol Is Nothing Then
            tpfol.Close()
        End If
        tpfol = Nothing
        Exit Function

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")
        fBuscaInfDepMV = False
        Resume Trata_Fim
    End Function


    ''' <summary>
    ''' Looks up the reference value of one rubric in the selected payroll types; True means a row
    ''' exists, not that the value is nonzero.
    ''' </summary>
    Public Function fBuscaRubEsp(pCodPess As Integer, pCompet As Integer, pCodRub As Short, pRefVal As Short, ByRef pQtdDias As Short) As Boolean
        On Error GoTo Trata_Erro

        Dim rsTab As ADODB.Recordset
        Dim vCmdQtd As String = "SELECT finValorReferencia"
        Dim vCont As Short

        fBuscaRubEsp = False
        pQtdDias = 0
        vCmdQtd = vCmdQtd & " FROM FICHAFINANC_DETALHE WHERE "
        vCmdQtd = vCmdQtd & " finCodPessoa=" & pCodPess
        vCmdQtd = vCmdQtd & " AND finDataCompet = " & pCompet
        ' No branch or allocation filter here; the rateio variant below adds those.
        vCmdQtd = vCmdQtd & " AND finCodigoRubrica = " & pCodRub

        ' Same OR filter over the vt arrays as the value queries, with vtTpFol 2 entries matched
        ' without dates.
        For vCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If vCont = 1 Then
                If vtTpFol(vCont) <> 2 Then
                    vCmdQtd = vCmdQtd & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdQtd = vCmdQtd & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            Else
                If vtTpFol(vCont) <> 2 Then
                    vCmdQtd = vCmdQtd & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdQtd = vCmdQtd & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND finCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            vCmdQtd = vCmdQtd & ") "
        End If

        rsTab = HSIS.BDConexao.Execute(vCmdQtd)
        ' There is no ORDER BY, so when several detail rows match, which one supplies the value is
        ' up to the database.
        If Not rsTab.EOF Then
            pQtdDias = rsTab.Fields("finValorReferencia").Value
            fBuscaRubEsp = True
        End If

Trata_Fim:
        If Not rsTab Is Nothing Then
            rsTab.Close()
        End If
        rsTab = Nothing
        Exit Function

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica")
        fBuscaRubEsp = False
        Resume Trata_Fim
    End Function

    ''' <summary>
    ''' Allocation counterpart of fBuscaRubEsp, restricted to one company, branch and cost centre in
    ''' RATEIO_LOTAC.
    ''' </summary>
    Public Function fBuscaRubEspRateio(pCodPess As Integer, pCompet As Integer, pCodEmpresa As String, pNroFilial As Short, pCodLotacao As String,
                                       pCodRub As Short, pRefVal As Short, ByRef pQtdDias As Short) As Boolean
        On Error GoTo Trata_Erro
        Dim rsTab As ADODB.Recordset
        Dim vCmdQtd As String = "SELECT rtlValorReferencia"
        Dim vCont As Short

        fBuscaRubEspRateio = False
        pQtdDias = 0
        vCmdQtd = vCmdQtd & " FROM RATEIO_LOTAC WHERE "
        vCmdQtd = vCmdQtd & " rtlCodPessoa=" & pCodPess
        vCmdQtd = vCmdQtd & " AND rtlDataCompet = " & pCompet
        vCmdQtd = vCmdQtd & " AND rtlCodigoRubrica = " & pCodRub
        vCmdQtd = vCmdQtd & " AND rtlCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        vCmdQtd = vCmdQtd & " AND rtlNroFilial = " & pNroFilial
        vCmdQtd = vCmdQtd & " AND rtlCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"

        ' Builds the shared filter with rtl-prefixed columns; it must stay in step with the
        ' fin-prefixed builders.
        For vCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If vCont = 1 Then
                If vtTpFol(vCont) <> 2 Then
                    vCmdQtd = vCmdQtd & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdQtd = vCmdQtd & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            Else
                If vtTpFol(vCont) <> 2 Then
                    vCmdQtd = vCmdQtd & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(vCont)), HSIS.BDClasse) &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                Else
                    vCmdQtd = vCmdQtd & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(vCont), "'", "''") & "'" &
                                        " AND rtlCaracFolha = " & vtCaracFolha(vCont) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            vCmdQtd = vCmdQtd & ") "
        End If

        rsTab = HSIS.BDConexao.Execute(vCmdQtd)
        If Not rsTab.EOF Then
            ' CR77Lib.IsDBNullToDouble turns a NULL reference into a number before it is stored in
            ' the Short output.
            pQtdDias = CR77Lib.IsDBNullToDouble(rsTab.Fields("rtlValorReferencia").Value)
            fBuscaRubEspRateio = True
        End If

Trata_Fim:
        If Not rsTab Is Nothing Then
            rsTab.Close()
        End If
        rsTab = Nothing
        Exit Function

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica Rateio")
        fBuscaRubEspRateio = False
        Resume Trata_Fim
    End Function

    '--------------------------------------------------------------------------------------
    Private Sub sBuscaFolhas()
        '---------------------------------------------------------------------  
        Dim wvalidfolha As Short
        Dim cont1 As Short
        Dim TpRegPrev, TpFolhaESocial As Short
        Dim wfolha As o77ParametroCalculo
        On Error GoTo Trata_Erro
        ' The parameter reader uses the shared connection and database type, so it must be set up
        ' before MontaSet.
        wfolha = New o77ParametroCalculo
        wfolha.BD = HSIS.BDConexao
        wfolha.TipoBanco = HSIS.BDClasse
        ' An invalid competence shows message 535 and leaves before the cursor or grid is touched,
        ' with focus returned to the field.
        If CR77Lib.oLib.CR_fValidaCompetencia(CStr(txeCompetFiltro.FormattedText)) = CRLib80.crEnumValCompetencia.valCompetInvalida Then
            Call CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Setting Rows to 1 discards old data rows, leaving only the fixed header row.
        grCot.Rows = 1

        ' Sizes the grid to fill its visible height at 235 per row, so a height of 2350 gives 10
        ' rows including the header.
        grCot.Rows = CInt(Me.grCot.Height / 235)

        cont1 = 1
        With wfolha
            .CodEmpresa = HSIS.CodEmpresa
            .DataCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)
            .ValidFolha = 0
            .MontaSet()
            ' MontaSet opens the set for the company and competence, and LeProximo advances it;
            ' the loop ends when Retorno becomes nonzero.
            Do While .Retorno = 0
                'Guarda codigo e nome das folhas
                wvalidfolha = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                TpRegPrev = CR77Lib.oModObj.CR_f77GetTipoRegPrevFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                TpFolhaESocial = CR77Lib.oModObj.CR_f77GetTipoFolhaESocial(CR77Lib.P_EmpTpFolha, .CodFolha)
                ' A payroll type is listed only when its own type is not 3 (or is 3 with
                ' characteristic 1), its pension regime type is 1, and its eSocial payroll type is
                ' neither 0 nor 2.
                If ((wvalidfolha <> 3) Or ((wvalidfolha = 3) And (.CaracFolha = 1))) And (TpRegPrev = 1) And (TpFolhaESocial <> 2) And (TpFolhaESocial <> 0) Then
                    grCot.Row = cont1
                    grCot.Col = 0
                    grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' The code is shown with the mask "0#\.0#", so code 101 appears as "01.01".
                    grCot.Text = VBLibrary.VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)
                    grCot.Col = 1
                    grCot.Text = CR77Lib.oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                    grCot.Col = 2
                    grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""
                    grCot.Col = 3
                    grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 4
                    grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 5
                    grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' The characteristic column shows text built from both the characteristic and
                    ' the payroll type.
                    grCot.Text = CR77Lib.CR_fCaracFolhaLit(.CaracFolha, wvalidfolha)
                    grCot.Col = 6
                    grCot.Text = .Reserva
                    cont1 = cont1 + 1
                    ' Adds a row once the next write position passes the last row, so the grid
                    ' grows beyond its initial visible size as needed.
                    If cont1 > grCot.Rows - 1 Then
                        grCot.Rows = cont1 + 1
                    End If
                End If
                .LeProximo()
            Loop
        End With

        ' cont1 still 1 means no payroll type passed the filter, so a placeholder is written in
        ' row 1.
        If cont1 = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If
        ' The grid is enabled only on the success path; the error path skips this line.
        grCot.Enabled = True
' Runs after both success and error, resetting the grid position and restoring the default cursor.
Trata_Fim:
        grCot.Row = 1
        grCot.Col = 0
        wfolha = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        Resume Trata_Fim
    End Sub

End Class
