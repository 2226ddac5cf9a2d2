' Collects one employee's payroll totals for the FGTS and Social Security file from the
' financial-record tables, reads termination settings, classifies absence codes, keeps the global
' and unified-processing options from both being on, and fills the sheet grid for the chosen
' competence months. fGetVlrGfipFicha reads the current row of dsetrmo and form-level state
' (llCompetencia, sCodEmp, the tbEmp/tbFil/tbFilUni arrays and the vtCodFolha family of arrays).
' It writes its results into shared fields such as SalFam and Rem13, and adds to TtSalFam and
' VlrCompensado across calls. sBuscaFolhas validates the competence fields, then lists the sheets
' in grCot, setting FolhaAberta and fFolhasCarregadas.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
	'Programa 77Gfip....: Geração Do Arquivo de Recolhimento de FGTS e Informações a Previdência Social.
	'Global = CheckBox que Verifica se o usuário deseja gerar o arquivo para todas as empresas.

    Private Function fGetVlrGfipFicha() As Short 'INTEGRACAO COM FICHA FINANCEIRA

        Dim dsetFinanc As ADODB.Recordset
        Dim sSql As String
        Dim dVlrRubTemp As Double
        Dim sOk As Short
        Dim iInd2 As Short
        Dim iCont As Short

        On Error GoTo L1

        ' The ten per-employee values are zeroed so a subgroup with no rows yields 0 instead of
        ' the previous employee's value; VlrCompensado and TtSalFam are not reset here and keep
        ' accumulating.
        SalFam = 0
        SalMat = 0
        SalMat13 = 0
        RemSem13 = 0
        Rem13 = 0
        BaseCalc13 = 0
        MultVinc = 0
        AvPrevio = 0
        AvPrevio13 = 0
        RemAfAcidSM = 0

        ' Each rubric value is scaled by grrFatorMultipl / grrFatorDivisao before summing, e.g.
        ' 100 with factors 1 and 2 contributes 50; database class 4 casts the monetary column to
        ' double first.
        If HSIS.BDClasse = 4 Then
            sSql = "SELECT grrCodSubGrupo, " & "sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            sSql = "SELECT grrCodSubGrupo, " & "sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If

        sSql = sSql & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        ' The person comes from the current row of dsetrmo, so the caller must have that recordset
        ' positioned on the employee being processed.
        sSql = sSql & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value

        'Competencia
        sSql = sSql & " AND fihDataCompet=" & llCompetencia

        'Computar empresa/Filial
        If chkProcUnif.Value = 0 Then
            ' Without unified processing only the selected company and the employee's own branch
            ' are read.
            sSql = sSql & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            sSql = sSql & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
        Else
            ' Builds one OR group of (company, branch) pairs for every index whose tbFilUni equals
            ' the employee's branch; the first match opens "AND ((", later ones add " OR (", and
            ' the closing parenthesis follows the loop. The loop bound comes from tbEmp, so
            ' tbFilUni and tbFil must be at least that long.
            iCont = 0
            For iInd2 = 1 To VB6ArrayMethods.UBound6(tbEmp, 1)
                If tbFilUni(iInd2) = dsetrmo.Fields("rmtNroFilial").Value Then
                    iCont = iCont + 1
                    If iCont = 1 Then
                        sSql = sSql & " AND ((fihCodEmpresa='" & Replace(tbEmp(iInd2), "'", "''") & "'"
                        sSql = sSql & " AND fihNroFilial=" & tbFil(iInd2) & ")"
                    Else
                        sSql = sSql & " OR (fihCodEmpresa='" & Replace(tbEmp(iInd2), "'", "''") & "'"
                        sSql = sSql & " AND fihNroFilial=" & tbFil(iInd2) & ")"
                    End If
                End If
            Next 'Iind2
            sSql = sSql & ")"
        End If 'Proc Unificado

        ' Joins header to detail on all six key columns, which also makes fihCaracFolha and
        ' finCaracFolha interchangeable in the sheet filter below.
        sSql = sSql & " AND fihCodPessoa=finCodPessoa"
        sSql = sSql & " AND fihDataCompet=finDataCompet"
        sSql = sSql & " AND fihTipoFolha=finTipoFolha"
        sSql = sSql & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        sSql = sSql & " AND fihDtInicVigencia=finDtInicVigencia"
        sSql = sSql & " AND fihCaracFolha=finCaracFolha"
        ' Only rubrics grouped under group 12 are summed; their subgroup decides which field
        ' receives the total.
        sSql = sSql & " AND grrCodGrupo = 12"
        sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"

        ' Restricts rows to the selected sheets: type 2 sheets match on code and characteristic
        ' only, other types also on their exact start and end of validity. The first entry opens
        ' "AND ((", later ones add " OR (", and the group is closed only when the array has
        ' entries, so an empty array adds no sheet filter.
        For iInd2 = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iInd2 = 1 Then
                If vtTpFol(iInd2) <> 2 Then
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iInd2), "'", "''") & "'" & _
                                  " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iInd2), HSIS.BDClasse) & _
                                  " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iInd2), HSIS.BDClasse) & _
                                  " AND finCaracFolha = " & vtCaracFolha(iInd2) & ")"
                Else
                    sSql = sSql & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(iInd2), "'", "''") & "'" & _
                                  " AND fihCaracFolha = " & vtCaracFolha(iInd2) & ")"
                End If
            Else
                If vtTpFol(iInd2) <> 2 Then
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iInd2), "'", "''") & "'" & _
                                  " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iInd2), HSIS.BDClasse) & _
                                  " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iInd2), HSIS.BDClasse) & _
                                  " AND finCaracFolha = " & vtCaracFolha(iInd2) & ")"
                Else
                    sSql = sSql & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(iInd2), "'", "''") & "'" & _
                                  " AND fihCaracFolha = " & vtCaracFolha(iInd2) & ")"
                End If
            End If
        Next

        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then sSql = sSql & ")"

        sSql = sSql & " GROUP BY grrCodSubGrupo"
        sSql = sSql & " ORDER BY grrCodSubGrupo"

        ' Grouping and ordering by subgroup gives at most one summed row per subgroup.
        dsetFinanc = HSIS.BDConexao.Execute(sSql, , 0)

        Do While Not dsetFinanc.EOF

            dVlrRubTemp = oLib.CR_fFormataValor(dsetFinanc.Fields("Vlr").Value)

            ' Negative subgroup totals are treated as zero.
            If dVlrRubTemp < 0 Then dVlrRubTemp = 0

            ' Subgroups not listed here are read but ignored; subgroup 22 adds to VlrCompensado
            ' instead of replacing it.
            Select Case dsetFinanc.Fields("grrcodsubgrupo").Value

                Case 1
                    SalFam = dVlrRubTemp
                Case 2
                    SalMat13 = dVlrRubTemp
                Case 3
                    RemSem13 = dVlrRubTemp
                Case 4
                    Rem13 = dVlrRubTemp
                Case 5
                    BaseCalc13 = dVlrRubTemp
                Case 6
                    MultVinc = dVlrRubTemp
                Case 18
                    AvPrevio = dVlrRubTemp
                Case 19
                    AvPrevio13 = dVlrRubTemp
                Case 13
                    SalMat = dVlrRubTemp
                Case 14
                    RemAfAcidSM = dVlrRubTemp
                Case 22
                    VlrCompensado = VlrCompensado + dVlrRubTemp

            End Select

            dsetFinanc.MoveNext()
        Loop

        ' Advance notice is removed from the non-13th pay, which is clamped at zero, and the 13th
        ' is subtracted only if the remainder covers it; then the 13th advance notice is removed
        ' from Rem13. Example: RemSem13 3000, AvPrevio 500, Rem13 800, AvPrevio13 100 gives 2500,
        ' then 1700, and Rem13 700; with RemSem13 600 after the first step it stays 600 because
        ' 600 < 800.
        RemSem13 = VB6Methods.Format6(RemSem13 - AvPrevio, "0.00", 0, 0)
        If RemSem13 < 0 Then RemSem13 = 0
        If RemSem13 >= Rem13 Then RemSem13 = RemSem13 - Rem13
        Rem13 = Rem13 - AvPrevio13
        If Rem13 < 0 Then Rem13 = 0

        ' Family salary is added to a running total that spans all employees processed.
        TtSalFam = TtSalFam + SalFam

        fGetVlrGfipFicha = 0

' Cleanup is reached both on success and, through Resume L0, after an error.
L0: If Not dsetFinanc Is Nothing Then
            dsetFinanc.Close()
        End If
        dsetFinanc = Nothing
        Exit Function

' Handler result 4 retries the failing statement, 5 skips it and continues, and anything else
' returns -1 through the cleanup label.
L1: sOk = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
        Select Case sOk
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        fGetVlrGfipFicha = -1
        Resume L0
    End Function

    ''' <summary>
    ''' Reads the termination selection for the person and tests one flag: mode 1 tests
    ''' rscIdRecMesAnt, any other mode tests rscComplementar. Returns 1 when the flag converts to 1,
    ''' 0 otherwise, -1 when the person has no row and -2 on error; only the first row is examined.
    ''' </summary>
    Private Function fRecFgtsGrfp(ByVal pCodPessoa As Integer, ByVal pModo As Short) As Short

        'Se pModo=1, verifica se o Recolhimento de FGTS será efetuado no Mês Anterior
        'Se pModo=2, verifica se o Recolhimento de FGTS será efetuado em Rescisão Complementar
        Dim dsetRes As ADODB.Recordset
        Dim sSql As String
        On Error GoTo L1

        sSql = "SELECT *"
        sSql = sSql & " FROM SELECAO_RESCISAO"
        sSql = sSql & " WHERE rscCodPessoa=" & pCodPessoa
        dsetRes = HSIS.BDConexao.Execute(sSql, , 0)
        If Not dsetRes.EOF Then
            If pModo = 1 Then
                If CR77Lib.IsDBNullToDouble(dsetRes.Fields("rscIdRecMesAnt").Value) = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            Else
                If CR77Lib.IsDBNullToDouble(dsetRes.Fields("rscComplementar").Value) = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            End If
        Else
            fRecFgtsGrfp = -1
        End If

L0: If Not dsetRes Is Nothing Then
            dsetRes.Close()
        End If
        dsetRes = Nothing
        sSql = ""
        Exit Function

L1: oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
        fRecFgtsGrfp = -2
        Resume L0
    End Function

    ''' <summary>
    ''' Returns through pDataPagamento the termination payment date from the person's first
    ''' selection row, as text.
    ''' </summary>
    Private Function fBuscaPagResc(ByVal pCodPessoa As Integer, ByRef pDataPagamento As String) As Short

        Dim dsetRes As ADODB.Recordset
        Dim sSql As String
        On Error GoTo L1

        ' Cleared first so callers get an empty string when there is no row, the value is null, it
        ' is not a date, or an error occurs.
        pDataPagamento = ""

        sSql = "SELECT *"
        sSql = sSql & " FROM SELECAO_RESCISAO"
        sSql = sSql & " WHERE rscCodPessoa=" & pCodPessoa
        dsetRes = HSIS.BDConexao.Execute(sSql, , 0)
        If Not dsetRes.EOF Then
            If Not IsDBNull(dsetRes.Fields("rscDataPagamento").Value) Then

                If VB6Methods.IsDate6(dsetRes.Fields("rscDataPagamento").Value) Then
                    pDataPagamento = "" & dsetRes.Fields("rscDataPagamento").Value
                End If
            End If
        End If

L0: If Not dsetRes Is Nothing Then
            dsetRes.Close()
        End If
        dsetRes = Nothing
        sSql = ""
        Exit Function

L1: oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Data Pagamento Resc. Compl.")
        pDataPagamento = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Maps an absence code to a category: 1 for O1, O2 and R, 2 for P1, P2, X and Y, 0 for
    ''' anything else; matching is exact on the whole code.
    ''' </summary>
    Private Function fTpAfatDiasDesc(ByVal pCodAfast As String) As Short

        Select Case pCodAfast

            Case "O1", "O2", "R"
                fTpAfatDiasDesc = 1
            Case "P1", "P2", "X", "Y"
                fTpAfatDiasDesc = 2
            Case Else
                fTpAfatDiasDesc = 0

        End Select

    End Function

    ''' <summary>
    ''' Returns 1 for the listed absence codes and 0 otherwise; O1, O2 and R also fall in category 1
    ''' of fTpAfatDiasDesc.
    ''' </summary>
    Private Function fVerifGrav(ByVal pCodAfast As String) As Short

        Select Case pCodAfast

            Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6", "O1", "O2", "O3", "R"
                fVerifGrav = 1
            Case Else
                fVerifGrav = 0

        End Select

    End Function

    ''' <summary>
    ''' Global and unified processing cannot both be on: checking one while the other is on shows
    ''' message 561 and unchecks it again. When it stays checked, branch, lotação and employee
    ''' selections are cleared and tabs 4, 6 and 7 are disabled; unchecking re-enables them.
    ''' </summary>
    Private Sub chkGlobal_Click() Handles chkGlobal.Click

        If chkGlobal.Value = 1 Then
            If chkProcUnif.Value = 1 Then
                oErr.CR_Msg(561, 16, "Crítica")
                chkGlobal.Value = 0
                Exit Sub
            End If
            cmdDesmFilTodos_Click()
            cmdDesmLotacTodos_Click()
            SSTab1.TabEnabled(6) = False
            SSTab1.TabEnabled(7) = False
            cmdDesColTodos_Click()
            SSTab1.TabEnabled(4) = False
        Else
            SSTab1.TabEnabled(6) = True
            SSTab1.TabEnabled(7) = True
            SSTab1.TabEnabled(4) = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads the employee list so it reflects whether terminated employees are included.
    ''' </summary>
    Private Sub chkInclResc_Click() Handles chkInclResc.Click

        sCarregaColab(lstColab)
    End Sub

    ''' <summary>
    ''' Mirrors chkGlobal_Click with the roles of the two checkboxes swapped.
    ''' </summary>
    Private Sub chkProcUnif_Click() Handles chkProcUnif.Click

        If chkProcUnif.Value = 1 Then
            If chkGlobal.Value = 1 Then
                oErr.CR_Msg(561, 16, "Crítica")
                chkProcUnif.Value = 0
                Exit Sub
            End If
            cmdDesmFilTodos_Click()
            cmdDesmLotacTodos_Click()
            SSTab1.TabEnabled(6) = False
            SSTab1.TabEnabled(7) = False
            cmdDesColTodos_Click()
            SSTab1.TabEnabled(4) = False
        Else
            SSTab1.TabEnabled(6) = True
            SSTab1.TabEnabled(7) = True
            SSTab1.TabEnabled(4) = True
        End If

    End Sub

    ''' <summary>
    ''' Unchecking re-enables the 13th competence field only when the main competence month is 12;
    ''' otherwise its state is left unchanged.
    ''' </summary>
    Private Sub chkRec13Sal_Click() Handles chkRec13Sal.Click

        If chkRec13Sal.Value = 1 Then
            txeCompet13.Enabled = False
        Else
            If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) = "12" Then
                txeCompet13.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the competence (year 1900 to 9999, month 01 to 12 compared as text) and the
    ''' optional 13th competence, which must also differ from the main one. It then lists sheets
    ''' through a shared block at L5, using oPilha as a return address: 1 sends it back to L0 to
    ''' load the 13th competence, 2 sends it on to L2 to finish.
    ''' </summary>
    Private Sub sBuscaFolhas()
        On Error GoTo L4

        Dim oPilha As New Stack(Of Integer)
        Dim oParam As o77ParametroCalculo
        Dim iInd As Short

        oParam = New o77ParametroCalculo

        FolhaAberta = False

        If Trim(txeCompet.Text) = "" Then
            Call oErr.CR_Msg(130, 16, "Crítica")
            ' Only an empty competence also switches the tab strip back to the first tab.
            SSTab1.Tab = 0
            txeCompet.SetFocus()
            Exit Sub
        ElseIf Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) < 1900 Or Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) > 9999 Then
            oErr.CR_Msg(130, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        ElseIf VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) < "01" Or VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) > "12" Then
            oErr.CR_Msg(21, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        ElseIf Trim(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13)) <> "" Then
            If Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 4)) < 1900 Or Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 4)) > 9999 Then
                oErr.CR_Msg(130, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            ElseIf VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 2) < "01" Or VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 2) > "12" Then
                oErr.CR_Msg(21, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            ElseIf CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet) = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13) Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        grCot.Clear()
        sMontaCabec()

        With oParam
            .BD = HSIS.BDConexao
            .CodEmpresa = sCodEmp
            .DataCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            .ValidFolha = 0
            .MontaSet()
        End With

        ' iLinha is shared by both passes, so the 13th competence sheets are appended below the
        ' main ones.
        Dim iLinha As Short = 1

        oPilha.Push(1)
        GoTo L5

L0:
        If Trim(txeCompet13.Text) <> "" Then
            With oParam
                .CodEmpresa = sCodEmp
                ' The 13th pass uses llCompetencia13 instead of the text box value.
                .DataCompetencia = llCompetencia13
                .ValidFolha = 0
                .MontaSet()
            End With
            oPilha.Push(2)
            GoTo L5
        End If

L2:
        ' A row counter still at 1 means no sheet was written, so the grid shows a placeholder and
        ' fFolhasCarregadas is false.
        If iLinha = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
            fFolhasCarregadas = False
        Else
            fFolhasCarregadas = True
        End If

        grCot.Enabled = True

L3:
        oParam = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L4:
        ' Result 5 resumes at the next statement; any other result restores the cursor and leaves.
        iInd = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If iInd = 5 Then Resume Next
        Resume L3

L5:
        With oParam
            ' Reads sheets until the parameter object's Retorno becomes nonzero; LeProximo
            ' advances to the next one.
            While .Retorno = 0
                grCot.Row = iLinha
                'Insere código da folha
                grCot.Col = 0
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)
                'Insere nome da folha
                grCot.Col = 1
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = CR77Lib.oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                'recebe o tipo da folha
                Dim iTipoFolha As Short = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                'Insere cod.vinc.
                grCot.Col = 2
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                'Insere percentual
                grCot.Col = 3
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                'Insere Número
                grCot.Col = 4
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = ""
                'Insere Data de Inicio de vigencia
                grCot.Col = 5
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                'Insere Data fim de Vigencia
                grCot.Col = 6
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                'Insere a letra relativa a situação da folha
                grCot.Col = 7
                grCot.CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = CR77Lib.CR_fCaracFolhaLit(.CaracFolha, iTipoFolha)
                ' For sheets whose process code is not 2, a Reserva not starting with "1" sets
                ' FolhaAberta to true, and it stays true for the rest of the listing.
                If CR77Lib.oModObj.CR_f77GetFolhaProcesso(1, "000", .CodFolha) <> 2 Then
                    'Verifica se a Folha relativa a prolabore esta Aberta
                    If VB.Left(.Reserva, 1) = "1" Then
                        If Not FolhaAberta Then FolhaAberta = False
                    Else
                        FolhaAberta = True
                    End If
                End If
                iLinha = iLinha + 1
                ' Keeps one spare grid row available for the next sheet.
                If iLinha > grCot.Rows - 1 Then grCot.Rows = iLinha + 1
                'próximo nó da pilha
                .LeProximo()
            End While
        End With

        ' An empty stack means the block was entered without a return target, which is raised as
        ' error 3 into the handler.
        If oPilha.Count = 0 Then Err.Raise(3)

        Select Case oPilha.Pop()

            Case 1

                GoTo L0

            Case 2

                GoTo L2

        End Select

    End Sub

End Class
