' Part of a form that reads a relational database through ADODB and fills the form's grids and
' lists. sBuscaFolhas walks payroll sheets for a typed competence and lists the qualifying ones in
' grCot. sCarregaLista validates another competence, resets the detail grid and lists the distinct
' generation runs stored in ESO_S1202_RMRPPS. sCarregaDados fills one of the lstDados lists, and
' the click handlers clear marks, toggle deletion mode or start the XML export. fBuscaNroDepRPPS
' and fBuscaRubEsp are lookup helpers that return their result through a ByRef argument and report
' success as a Boolean.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary
Imports VBLibrary.MSFlexGridLib
Imports CRLib80.CRBiblioteca
Imports ADODB.ConnectionClass
Imports ADODB.RecordsetClass
Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VB6Form

    ''' <summary>
    ''' Counts into pQtdFP a person's dependents whose depESDepPrevid is 1. Permanent ones always
    ''' count. Others count only when born on or after the cutoff, which is pIdadeLim years before
    ''' the competence's base date, and when not dead as of today. Returns True only when the person
    ''' has at least one DEPENDENTE row; with no rows it returns False and pQtdFP is 0.
    ''' </summary>
    Function fBuscaNroDepRPPS(pCodPess As Integer, pCompet As Integer, ByRef pQtdFP As Short) As Boolean

        On Error GoTo TrataErro
        '
        Dim tRst As ADODB.Recordset
        Dim tSQL As String
        '
        Dim pIdadeMinima As Object
        Dim pIdadeLim As Short
        Dim pDtBase As Object
        Dim pDtIdadeLim As Object
        Dim pDtFalec As Object
        '
        '
        tSQL = "SELECT * FROM DEPENDENTE "
        '
        fBuscaNroDepRPPS = False
        '
        pQtdFP = 0
        '
        tSQL = tSQL & " WHERE depCodPessoa = " & pCodPess
        tSQL = tSQL & " ORDER BY depNroDepend"

        tRst = HSIS.BDConexao.Execute(tSQL, , 0)

        If Not tRst.EOF Then
            Do While Not tRst.EOF
                If tRst.Fields("depESDepPrevid").Value = 1 Then
                    If tRst.Fields("depESDepPrevidpermanente").Value = 1 Then
                        pQtdFP = pQtdFP + 1
                    Else
                        '
                        pDtFalec = "" & tRst.Fields("depDtFalecimento").Value
                        '
                        pIdadeLim = 0 & tRst.Fields("depESDepPrevidIdadeLim").Value
                        ' Adds one month to the date that CR_fExtendCompetencia returns and then
                        ' steps back one day, so a first-of-month value gives the last day of that
                        ' month.
                        pDtBase = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, oLib.CR_fExtendCompetencia(pCompet)))
                        pDtIdadeLim = tRst.Fields("depDataNascDep").Value
                        ' Moves the base date back pIdadeLim years, so a limit of 21 gives the
                        ' date exactly 21 years before it; a limit of 0 leaves the base date
                        ' itself.
                        pIdadeMinima = VB6VariantMethods.DateAdd6("yyyy", (pIdadeLim * (-1)), pDtBase)
                        '
                        If (Format6(pDtIdadeLim, "yyyy/mm/dd", 0, 0) >= Format6(pIdadeMinima, "yyyy/mm/dd", 0, 0)) Then
                            ' An empty or non-date death field ("" & Null gives "") counts as
                            ' alive, and a death date strictly after today also counts; the test
                            ' uses Today, not the competence base date.
                            If (Not IsDate6(pDtFalec)) Or (IsDate6(pDtFalec) And Format6(pDtFalec, "yyyy/mm/dd", 0, 0) > Format6(Today, "yyyy/mm/dd", 0, 0)) Then
                                pQtdFP = pQtdFP + 1
                            End If
                        End If
                    End If
                End If
                '
                tRst.MoveNext()
                '
            Loop
            '
            fBuscaNroDepRPPS = True
            '
        End If
        '
L_Final:
        ' Both the normal end and the error handler reach this cleanup through Resume L_Final, so
        ' the recordset is closed on either path.
        If Not tRst Is Nothing Then
            tRst.Close()
        End If
        '
        tRst = Nothing
        '
        Exit Function
        '
TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Dep. FP na Competência")
        ' On error the result is False, but pQtdFP keeps whatever partial count was reached before
        ' the failure.
        fBuscaNroDepRPPS = False
        Resume L_Final
        '
    End Function
    ''' <summary>
    ''' Looks up the person's entry for one rubric in one competence and copies finValorReferencia
    ''' of the row with the earliest finDtInicVigencia into pQtdDias. Returns True when a row
    ''' exists; otherwise it returns False with pQtdDias 0.
    ''' </summary>
    Function fBuscaRubEsp(pCodPess As Integer, pCompet As Integer, pCodRub As Short, pRefVal As Short, ByRef pQtdDias As Short) As Boolean
        '
        On Error GoTo TrataErro
        '
        Dim tRst As ADODB.Recordset
        Dim tSQL As String
        '
        tSQL = "SELECT finValorReferencia"
        '
        fBuscaRubEsp = False
        '
        pQtdDias = 0
        '
        tSQL = tSQL & " FROM FICHAFINANC_DETALHE WHERE "
        '
        tSQL = tSQL & " finCodPessoa=" & pCodPess
        '
        tSQL = tSQL & " AND finDataCompet = " & pCompet
        tSQL = tSQL & " AND finCodigoRubrica = " & pCodRub
        '
        tSQL = tSQL & " ORDER BY finDtInicVigencia ASC"
        '
        tRst = HSIS.BDConexao.Execute(tSQL, , 0)
        '
        If Not tRst.EOF Then
            '
            pQtdDias = tRst.Fields("finValorReferencia").Value
            '
            fBuscaRubEsp = True
            '
        End If
        '
L_Final:
        If Not tRst Is Nothing Then
            tRst.Close()
        End If
        '
        tRst = Nothing
        '
        Exit Function
        '
TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica")
        fBuscaRubEsp = False
        Resume L_Final
        '
    End Function
    ''' <summary>
    ''' Lists in grCot the payroll sheets of the company for the competence typed in
    ''' txeCompetFiltro, keeping only sheets whose type codes pass the filter below.
    ''' </summary>
    Private Sub sBuscaFolhas()
        '
        On Error GoTo Err_Busca
        '
        Dim oP As o77ParametroCalculo
        '
        Dim fLin As Short
        '
        Dim pTpFolha As Short
        Dim pTpRegimeFP As Short
        Dim pESTpFolha As Short
        '
        '
        oP = New o77ParametroCalculo
        oP.BD = HSIS.BDConexao
        oP.TipoBanco = HSIS.BDClasse
        '
        If oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = CRLib80.crEnumValCompetencia.crInvalido Then
            ' An invalid competence shows message 535 and returns before the cursor or the grid
            ' are touched.
            Call oErr.CR_Msg(535, vbCritical, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If
        '
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Setting Rows to 1 drops every data row; the grid is then sized from its height, e.g. a
        ' height of 2350 gives 10 rows.
        grCot.Rows = 1
        grCot.Rows = grCot.Height / 235
        '
        fLin = 1
        '
        With oP
            .CodEmpresa = HSIS.CodEmpresa
            ' The filter properties must be set before MontaSet; after it, Retorno stays 0 while a
            ' sheet is current, and LeProximo advances to the next one.
            .DataCompetencia = GetTextBoxValue(txeCompetFiltro)
            '
            .ValidFolha = 0
            .MontaSet()
            '
            Do While .Retorno = 0
                '
                pTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                pTpRegimeFP = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, .CodFolha)
                pESTpFolha = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, .CodFolha)
                '
                If pTpFolha <> 3 And pTpRegimeFP = 2 And pESTpFolha <> 2 And (pESTpFolha <> 0) Then
                    grCot.Row = fLin
                    grCot.Col = 0
                    'carimbo
                    grCot.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
                    ' The mask splits the code into two digit pairs, e.g. 1203 is shown as
                    ' "12.03".
                    grCot.Text = Format6(.CodFolha, "0#\.0#", 0, 0)
                    grCot.Col = 1
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)
                    pTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                    grCot.Col = 2
                    grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom
                    ' Column 2 starts blank; it is the marker cell whose picture CmdDesTodasFolhas
                    ' clears.
                    grCot.Text = ""
                    grCot.Col = 3
                    grCot.ColAlignment(3) = AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 4
                    grCot.ColAlignment(4) = AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 5
                    grCot.ColAlignment(5) = AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, pTpFolha)
                    grCot.Col = 6
                    grCot.Text = .Reserva
                    ' When the next row would pass the last one the grid grows by one, e.g. with
                    ' 10 rows, filling row 9 makes fLin 10 and Rows 11, so one empty row always
                    ' follows the data.
                    fLin = fLin + 1
                    If fLin > grCot.Rows - 1 Then
                        grCot.Rows = fLin + 1
                    End If
                End If
                '
                .LeProximo()
            Loop
        End With
        '
        If fLin = 1 Then
            ' With no qualifying sheet, row 1 shows a placeholder in column 1 and column 0 stays
            ' empty, so CmdDesTodasFolhas skips that row.
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If
        '
        grCot.Enabled = True
        '
Err_BuscaResume:
        ' The error path also lands here, so the cursor cell, the parameter object and the mouse
        ' pointer are reset either way.
        grCot.Row = 1
        grCot.Col = 0
        oP = Nothing
        '
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        '
Err_Busca:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        Resume Err_BuscaResume
    End Sub
    '
    Private Sub sCarregaLista()
        '
        On Error GoTo Err_CarregaLista
        '
        Dim tSQL As String
        Dim tRst As ADODB.Recordset
        '
        Dim tSel As String
        '
        Dim iA As Short
        '
        Dim pDiaFim As Short
        Dim pMes As Short
        Dim pAno As Short
        '
        Dim pCompetAux As Object
        Dim pCompetAux2 As String
        '
        Dim pUltMesComp As Object
        '
        tSel = ""
        '
        cmdExportacao.Enabled = False
        iExclGeracao = False
        SSTab1.Tab = 0
        '
        '
        If Len6(GetTextBoxValue(txeCompet)) = 6 Then
            '
            pCompetAux2 = VB.Left(GetTextBoxValue(txeCompet), 4) & VB.Right(GetTextBoxValue(txeCompet), 2)
            '
            If VB.Right(GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(pCompetAux2) <> 0 Then
                X = oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompet.SetFocus()
                GoTo L_Final
            End If
            '
            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then
                pAno = CShort(VB.Left(GetTextBoxValue(txeCompet), 4))
                pMes = CShort(VB.Right(GetTextBoxValue(txeCompet), 2))
                pCompetAux = Format6("01" & "/" & Format6(pMes, "0#", 0, 0) & "/" & pAno, "dd/mm/yyyy", 0, 0)
                pDiaFim = oLib.CR_fUltimoDiaMes(pMes, pAno)
                ' Builds the last day of the typed month, so Year and Month below give back the
                ' same year and month, with the month two digits wide ("0#" turns 2 into "02").
                pUltMesComp = Format6(pDiaFim & "/" & Format6(pMes, "0#", 0, 0) & "/" & pAno, "dd/mm/yyyy", 0, 0)
            End If
            '
            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then
                tSel = tSel & " AND Competencia = " & Year(pUltMesComp) & Format6(Month(pUltMesComp), "0#", 0, 0)
            Else
                ' Month 13 has no calendar date, so the competence is built directly as the typed
                ' year followed by "13".
                tSel = tSel & " AND Competencia = " & VB.Left(GetTextBoxValue(txeCompet), 4) & "13"
            End If
            '
            sMontaGrid()
            '
            lstLista.Clear()
            '
            tSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            '
            tSQL = tSQL & " FROM ESO_S1202_RMRPPS"
            ' Single quotes in the company code are doubled so the value stays one SQL string
            ' literal.
            tSQL = tSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            '
            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then
                tSQL = tSQL & " AND Competencia = " & Year(pUltMesComp) & Format6(Month(pUltMesComp), "0#", 0, 0)
            Else
                tSQL = tSQL & " AND Competencia = " & VB.Left(GetTextBoxValue(txeCompet), 4) & "13"
            End If
            '
            tSQL = tSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            '
            tSQL = tSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
            '
            tRst = HSIS.BDConexao.Execute(tSQL, , 0)
            '
            If tRst.EOF Then
                GoTo L_Final
            End If
            '
            iA = 0
            '
            Do While Not tRst.EOF
                ' Each entry reads "DataGeracao - HoraGeracao - NNNN", with the branch padded by
                ' "000#", e.g. branch 7 appears as "0007"; rows arrive newest first.
                lstLista.AddItem(tRst.Fields("DataGeracao").Value & " - " & tRst.Fields("HoraGeracao").Value & " - " & Format6(tRst.Fields("NroFilial").Value, "000#", 0, 0), -1)
                tRst.MoveNext()
                iA = iA + 1
            Loop
        End If
        '
L_Final:
        ' tRst is still Nothing when the text length or validation check fails before the query,
        ' so the test keeps Close from running on it.
        If Not tRst Is Nothing Then
            tRst.Close()
        End If
        '
        tRst = Nothing
        '
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        '
        Exit Sub
        '
Err_CarregaLista:
        ' The error is shown, and control then returns to L_Final for the same cleanup as a normal
        ' exit.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        '
        Resume L_Final
        Resume
        '
    End Sub
    '
    Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, ByVal pSel As Boolean)
        Dim lst As Short
        pList.Visible = False
        For lst = 0 To pList.ListCount - 1
            pList.Selected(lst) = pSel
        Next
        pList.Visible = True
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Aligns the 38 columns of GridHeader (0 to 37): columns 6, 20, 25, 28, 32 and 37 are
    ''' left-aligned and the rest are centred, all at the bottom.
    ''' </summary>
    Sub sAlinhaCamposDetalhe()
        '
        GridHeader.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(5) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(7) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(10) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(13) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(21) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(22) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(23) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(24) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(25) = AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(26) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(27) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(28) = AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(29) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(30) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(31) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(32) = AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(33) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(34) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(35) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(36) = AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(37) = AlignmentSettings.flexAlignLeftBottom
        '
    End Sub
    ''' <summary>
    ''' Refills lstDados(pIndex) from FILIAL, LOTACAO or TIPO_PESSOA for index 0, 1 or 2; any other
    ''' index only toggles the mouse pointer and leaves tRst as Nothing.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)
        '
        On Error GoTo TrataErro
        '
        Dim tRst As ADODB.Recordset
        Dim rc As Short
        Dim tSql As String = ""
        '
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        '
        Select Case pIndex
            Case 0 'Filiais
                tSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                tSql = tSql & " FROM "
                tSql = tSql & "FILIAL"
                tSql = tSql & " WHERE "
                tSql = tSql & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Keeps only branches whose filHabilitado is 0 or Null; the same rule is applied
                ' to lotHabilitado below.
                tSql = tSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                tSql = tSql & " ORDER BY "
                tSql = tSql & "filCodEmpresa ASC, filNroFilial ASC"
                tRst = HSIS.BDConexao.Execute(tSql, , 0)
                lstDados(pIndex).Clear()
                Do While Not tRst.EOF
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(CStr(tRst.Fields("filNroFilial").Value), 4, "0") & " - " & tRst.Fields("filNomeFilial").Value, -1)
                    ' The text pads the branch number to four digits with "0", and ItemData keeps
                    ' the plain number for the selected item.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = CInt(tRst.Fields("filNroFilial").Value)
                    tRst.MoveNext()
                Loop
                '
            Case 1 ' Lotacao
                tSql = "SELECT lotCodLotacao, lotDenominacao"
                tSql = tSql & " FROM "
                tSql = tSql & "LOTACAO"
                tSql = tSql & " WHERE "
                ' Lotações are filtered by P_EmpLotac, not by HSIS.CodEmpresa as branches are.
                tSql = tSql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                tSql = tSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                tSql = tSql & " ORDER BY "
                tSql = tSql & "lotCodEmpresa ASC, lotCodLotacao ASC"
                tRst = HSIS.BDConexao.Execute(tSql, , 0)
                lstDados(pIndex).Clear()
                Do While Not tRst.EOF
                    ' The code is padded with spaces and cut to 17 characters, so the " - "
                    ' separator lines up in every entry.
                    lstDados(pIndex).AddItem(VB.Left(CStr(tRst.Fields("lotCodlotacao").Value & Space(17)), 17) & " - " & tRst.Fields("lotDenominacao").Value, -1)
                    tRst.MoveNext()
                Loop

            Case 2 ' Tipo de Pessoa
                tSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                tSql = tSql & " FROM "
                tSql = tSql & "TIPO_PESSOA"
                tSql = tSql & " WHERE "
                ' Keeps only person types with tppESParticipaESocial 1 and tppESTipoVinculo 1
                ' whose tppESTpRegimePrev is 2 or 3.
                tSql = tSql & " tppESParticipaESocial = 1"
                tSql = tSql & " AND tppESTipoVinculo = 1"
                tSql = tSql & " AND (tppESTpRegimePrev = 2 OR tppESTpRegimePrev = 3)"
                tSql = tSql & " ORDER BY "
                tSql = tSql & "tppCodTipoPessoa ASC"
                '
                tRst = HSIS.BDConexao.Execute(tSql, , 0)
                lstDados(pIndex).Clear()
                Do While Not tRst.EOF
                    lstDados(pIndex).AddItem(tRst.Fields("tppCodTipoPessoa").Value & " - " & tRst.Fields("tppDenominacao").Value, -1)
                    tRst.MoveNext()
                Loop
                '
        End Select
        '
L_Final:
        If Not tRst Is Nothing Then
            tRst.Close()
        End If
        '
        tRst = Nothing
        '
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        '
        Exit Sub
        '
TrataErro:
        rc = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' When CR_TrataErros returns 5, execution resumes at the statement after the one that
        ' failed, e.g. the rest of a loop; any other return goes to cleanup.
        If rc = 5 Then
            Resume Next
        End If
        '
        Resume L_Final
        '
    End Sub
    ''' <summary>
    ''' Clears the picture in column 0 of each GridHeader data row whose column 1 has text; row 0 is
    ''' skipped, and rows with an empty column 1 keep their picture.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        '
        Dim lin As Short
        '
        For lin = 1 To GridHeader.Rows - 1
            GridHeader.Row = lin
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears the column 2 picture of each grCot row whose column 0 has a code, so the placeholder
    ''' row and spare rows are not changed.
    ''' </summary>
    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        '
        Dim lin As Short
        '
        For lin = 1 To grCot.Rows - 1
            grCot.Row = lin
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
        '
    End Sub

    ''' <summary>
    ''' Toggles deletion mode with idEvExcl: width 0 hides the marker column of GridHeader and
    ''' disables the three deletion buttons, and width 500 shows the column and enables them again.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If


    End Sub
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' pGeraXML1202 runs only when CR_f76ChecaUsrPriv grants the output privilege for
        ' lsUsrPrivInd; otherwise the click does nothing here.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivSaida, 0) Then
            Call pGeraXML1202()
        End If

    End Sub

End Class
