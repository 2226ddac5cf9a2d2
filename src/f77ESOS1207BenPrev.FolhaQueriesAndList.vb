' Reads payroll and benefit data from the database for this form and fills its payroll grid, its
' list of past generations and the alignment of its detail header grid. The value lookups build
' SQL text by concatenation, run it on ZENTATRA.BDConexao and return one scalar through a ByRef
' argument or the function result. fBuscaVlrEspSubGrupo also reads the form-level arrays
' vtCodFolha, vtTpFol, vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha, which must be filled
' with the same upper bound before it runs. sBuscaFolhas needs a valid competence in
' txeCompetFiltro before it fills grCot. sCarregaLista calls sMontaGrid before it reloads lstLista
' with the generations for the competence in txeCompet.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CRLib80.CRBiblioteca
Imports VBLibrary

Partial Class f77ESOS1207BenPrev
    Inherits VB6Form

    'Tabela de Folhas (Grid)

    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean

        ' Sums finValorMonetario for one person, competence and payroll key over the rubrics of
        ' one group and subgroup, and returns the sum through pVlrSG; the function result only
        ' says whether the query ran.
        Dim rst As Recordset
        Dim vSQL As String = ""
        Dim Valor As Double

        On Error GoTo Erro

        ' Cleared first, so an error or an empty result leaves the caller with 0 and not a stale
        ' value.
        pVlrSG = 0

        vSQL = "SELECT  sum(finValorMonetario)  AS VLR"
        vSQL = vSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        vSQL = vSQL & " WHERE finCodPessoa=" & pCodPessoa
        vSQL = vSQL & " AND finDataCompet =" & pCompet
        vSQL = vSQL & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        vSQL = vSQL & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"

        ' pDtInicVig is formatted as a date literal for the database type in ZENTATRA.BDClasse, so
        ' the same text works on each supported backend.
        vSQL = vSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(pDtInicVig, ZENTATRA.BDClasse)
        vSQL = vSQL & " AND finCaracFolha = " & pCaracFolha

        vSQL = vSQL & " AND grrCodGrupo = " & pGrupo

        ' Joins each financial line to its rubric grouping, so only rubrics mapped to pGrupo and
        ' pSubGrupo count toward the sum.
        vSQL = vSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        vSQL = vSQL & " AND grrCodSubGrupo = " & pSubGrupo

        Dim i As Short
        ' Adds one OR branch per entry in the vt arrays, starting at index 1. When vtTpFol is not
        ' 2 the branch also pins the start and end validity dates; when it is 2 it matches only
        ' the code and characteristic. With two entries, the first of type 1 and the second of
        ' type 2, the text becomes " AND ((finTipoFolhaSecund = 'A' AND finDtInicVigencia = ...
        ' AND finDtFimVigencia = ... AND finCaracFolha = c1) OR (finTipoFolhaSecund = 'B' AND
        ' finCaracFolha = c2)) ".
        For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If i = 1 Then
                If vtTpFol(i) <> 2 Then
                    vSQL = vSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND " & "finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), ZENTATRA.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), ZENTATRA.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    vSQL = vSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND " & "finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    vSQL = vSQL & " OR (" & "finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), ZENTATRA.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), ZENTATRA.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    vSQL = vSQL & " OR (" & "finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next
        ' Closes the outer parenthesis opened by the first branch; with no entries nothing was
        ' opened, so nothing is added.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            vSQL = vSQL & ") "
        End If
        rst = ZENTATRA.BDConexao.Execute(vSQL)

        If Not rst.EOF Then
            'Pegando o valor buscado
            Valor = 0
            ' SUM over no matching rows gives one row holding NULL, so this check turns an empty
            ' match into 0 and not an error.
            If Not IsDBNull(rst.Fields("Vlr").Value) Then
                Valor = oLib.CR_fFormataValor(rst.Fields("Vlr").Value)
            End If
            pVlrSG = Valor
        End If
        fBuscaVlrEspSubGrupo = True

Fim:
        ' rst is still Nothing if the error came before Execute returned, so the Close is guarded.
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Exit Function

Erro:
        ' Errors go to the shared error handler, and then Resume Fim still runs the recordset
        ' cleanup before returning False.
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume Fim

    End Function

    ''' <summary>
    ''' Returns through pQtdDias the finValorReferencia of the person's rubric in the competence,
    ''' taking the row with the earliest finDtInicVigencia when there are several. The result is
    ''' True only when a row exists.
    ''' </summary>
    Public Function fBuscaRubEsp(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByVal pCodRub As Short, ByVal pRefVal As Short, ByRef pQtdDias As Short) As Boolean

        Dim rst As Recordset
        Dim vSQL As String

        On Error GoTo Erro

        vSQL = "SELECT finValorReferencia"
        fBuscaRubEsp = False
        pQtdDias = 0

        vSQL = vSQL & " FROM FICHAFINANC_DETALHE WHERE "

        vSQL = vSQL & " finCodPessoa=" & pCodPess
        vSQL = vSQL & " AND finDataCompet = " & pCompet
        vSQL = vSQL & " AND finCodigoRubrica = " & pCodRub

        vSQL = vSQL & " ORDER BY finDtInicVigencia ASC"

        rst = ZENTATRA.BDConexao.Execute(vSQL)

        If Not rst.EOF Then
            ' finValorReferencia is stored into a Short, so a value outside the Short range raises
            ' an error that the handler turns into a False result.
            pQtdDias = rst.Fields("finValorReferencia").Value
            fBuscaRubEsp = True
        End If
Fim:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Exit Function
Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica")
        fBuscaRubEsp = False
        Resume Fim
    End Function

    ''' <summary>
    ''' Returns the benefit number of a registration of type pTipoBenef that is in force on
    ''' pDtRefer, or an empty string if there is none or on error.
    ''' </summary>
    Public Function fBuscaBenefPrevid(ByVal pCodPess As Integer, ByVal pTipoBenef As String, ByVal pDtRefer As Object) As String

        Dim rst As Recordset
        Dim vSQL As String

        On Error GoTo Erro

        vSQL = "SELECT * FROM CAD_BENEF_PREVIDENCIA"
        fBuscaBenefPrevid = ""
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " cbpCodPessoa = " & pCodPess
        vSQL = vSQL & " AND cbpTipoBenef = '" & Replace(pTipoBenef, "'", "''") & "'"
        vSQL = vSQL & " AND cbpDataInicio <= " & oLib.CR_FormatData(pDtRefer, ZENTATRA.BDClasse)
        ' A null cbpDataFim means an open-ended registration, so it matches any reference date on
        ' or after the start.
        vSQL = vSQL & " AND (cbpDataFim Is Null OR cbpDataFim >= " & oLib.CR_FormatData(pDtRefer, ZENTATRA.BDClasse) & ")"

        rst = ZENTATRA.BDConexao.Execute(vSQL)

        If Not rst.EOF Then
            ' Concatenating with "" turns a database NULL into an empty string. If several
            ' registrations match, the first row the database returns wins.
            fBuscaBenefPrevid = "" & rst.Fields("CBPNROBENEF").Value
        End If
Fim:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Exit Function
Erro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Benefício Previdenciário")
        fBuscaBenefPrevid = ""
        Resume Fim
    End Function

    ''' <summary>
    ''' Fills grCot with the payrolls valid for the competence in txeCompetFiltro, one row per
    ''' payroll that passes the type filter.
    ''' </summary>
    Private Sub sBuscaFolhas()

        On Error GoTo Erro

        Dim obj77ParametroCalculo As New o77ParametroCalculo
        Dim tpfol As Short
        Dim tperfpas As Short
        Dim tpFolEsoc As Short

        Dim i As Short
        With obj77ParametroCalculo
            .BD = ZENTATRA.BDConexao
            .TipoBanco = ZENTATRA.BDClasse
        End With

        ' An invalid competence shows message 535 and returns before the hourglass is set, so no
        ' cursor reset is needed on this path.
        If oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = CRLib80.crEnumValCompetencia.crCompetInvalida Then
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Dropping to one row clears every data row, and the grid is then given enough empty rows
        ' to fill its visible height.
        grCot.Rows = 1
        grCot.Rows = grCot.Height / 235
        i = 1

        With obj77ParametroCalculo
            .CodEmpresa = ZENTATRA.CodEmpresa
            .DataCompetencia = GetTextBoxValue(txeCompetFiltro)
            'Definir valor da variável .ValidFolha
            .ValidFolha = 0
            ' MontaSet opens the parameter set, and LeProximo advances it; Retorno stays 0 while a
            ' current record exists, which drives the loop.
            .MontaSet()
            'Pesquisa todas as folhas validas.
            While .Retorno = 0
                tpfol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                tperfpas = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, .CodFolha)
                tpFolEsoc = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, .CodFolha)

                ' Only payrolls whose three classifications from oModObj are exactly these values
                ' are shown; the others are skipped, but the cursor still advances.
                If tpfol <> 3 And tperfpas = 3 And tpFolEsoc = 1 Then
                    grCot.Row = i
                    grCot.Col = 0

                    grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                    grCot.Col = 1
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                    tpfol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""

                    grCot.Col = 3
                    grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 4
                    grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 5
                    grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' The characteristic text depends on both the characteristic and the payroll
                    ' type, so tpfol is passed along with it.
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, tpfol)

                    grCot.Col = 6
                    grCot.Text = .Reserva

                    'incrementa cursor
                    i = i + 1

                    ' When the next write row would pass the last grid row, one more row is added,
                    ' so row i always exists before it is written.
                    If i > grCot.Rows - 1 Then
                        grCot.Rows = i + 1
                    End If
                End If
                .LeProximo()
            End While
        End With

        ' i still being 1 means no payroll passed the filter, so a placeholder is written in the
        ' first data row.
        If i = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If

        grCot.Enabled = True

Fim:

        ' Runs on both the normal and the error path, and leaves the grid cursor at the first data
        ' row.
        grCot.Row = 1
        grCot.Col = 0

        obj77ParametroCalculo = Nothing

        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Busca Folhas")
        Resume Fim
    End Sub

    ''' <summary>
    ''' Reloads lstLista with the distinct generations (date, time, branch) stored for the
    ''' competence in txeCompet and the current eSocial environment, newest first.
    ''' </summary>
    Private Sub sCarregaLista()
        Dim vSql As String = ""
        Dim rst As Recordset
        Dim vIndice As Short
        Dim vComp As String = ""
        Dim sDtUltDiaMes As Short
        Dim sUltDiaMes As String
        Dim iMes As Short
        Dim iAno As Short
        Dim vCompUsuar02002 As Object = Nothing

        On Error GoTo Erro

        ' The export button is disabled and iExclGeracao cleared before the reload, so neither
        ' holds over from an earlier selection.
        cmdExportacao.Enabled = False

        iExclGeracao = False

        SSTab1.Tab = 0

        '---> Verificar se o MES/ANO informado no Filtro é válido
        If VB6Methods.Len6(GetTextBoxValue(txeCompet)) = 6 Then

            ' txeCompet holds year then month (YYYYMM); month 13 stands for a thirteenth-month
            ' competence and skips the month-date checks.
            vComp = VB.Left(GetTextBoxValue(txeCompet), 4) & VB.Right(GetTextBoxValue(txeCompet), 2)

            If VB.Right(GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(vComp) Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo Fim
            End If

            ' Builds the last day of the month for a regular month. For "202402", iAno is 2024 and
            ' iMes is 2, the last day is 29, vCompUsuar02002 becomes "29/02/2024", and the query
            ' later uses Competencia 202402.
            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then
                iAno = VB.Left(GetTextBoxValue(txeCompet), 4)
                iMes = VB.Right(GetTextBoxValue(txeCompet), 2)
                sUltDiaMes = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
                sDtUltDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
                vCompUsuar02002 = VB6Methods.Format6(sDtUltDiaMes & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            End If

            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then 'Tratativa de Mês/Ano ou 13º no filtro de Competência
                vSql = vSql & " AND Competencia = " & Year(CDate(vCompUsuar02002)) & VB6Methods.Format6(Month(CDate(vCompUsuar02002)), "0#", 0, 0)
            Else
                vSql = vSql & " AND Competencia = " & VB.Left(GetTextBoxValue(txeCompet), 4) & 13
            End If

            'Monta Grid com linhas dinâmicamente
            sMontaGrid()

            'Carrega lista de Geração
            lstLista.Clear()

            vSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            vSql = vSql & " FROM ESO_S1207_BEN_PREV"
            vSql = vSql & " WHERE CodEmpresa = '" & Replace(ZENTATRA.CodEmpresa, "'", "''") & "'"

            ' For month 13 the competence is the year followed by 13, for example 202413, because
            ' no calendar date exists for it.
            If CShort(VB.Right(GetTextBoxValue(txeCompet), 2)) <> 13 Then 'Tratativa de Mês/Ano ou 13º no filtro de Competência
                vSql = vSql & " AND Competencia = " & Year(CDate(vCompUsuar02002)) & VB6Methods.Format6(Month(CDate(vCompUsuar02002)), "0#", 0, 0)
            Else
                vSql = vSql & " AND Competencia = " & VB.Left(GetTextBoxValue(txeCompet), 4) & 13
            End If

            ' Only generations made in the current eSocial environment, gTipoAmbAtualeSocial, are
            ' listed.
            vSql = vSql & " AND tpAmb = " & gTipoAmbAtualeSocial
            vSql = vSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            rst = ZENTATRA.BDConexao.Execute(vSql)

            If Not rst.EOF Then
                vIndice = 0
                Do While Not rst.EOF
                    ' Each item reads "date - time - branch", with the branch padded to four
                    ' digits, so branch 7 shows as 0007.
                    lstLista.AddItem(rst.Fields("DataGeracao").Value & " - " & rst.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rst.Fields("NroFilial").Value, "000#", 0, 0), -1)
                    rst.MoveNext()
                    vIndice = vIndice + 1
                Loop
            End If

        End If
Fim:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume Fim
    End Sub

    ''' <summary>
    ''' Sets the selection of every item in pList to pSel. The list is hidden during the loop so it
    ''' does not redraw once per item. After that the first item is made current if the list has any
    ''' items.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, ByVal pSel As Boolean)
        Dim i As Short

        pList.Visible = False
        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next i
        pList.Visible = True
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets the alignment of the 38 header columns, 0 to 37. Columns 6, 20, 25, 28, 32 and 37 are
    ''' left-aligned and the rest are centered, all at the bottom.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridHeader.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
    End Sub

End Class
