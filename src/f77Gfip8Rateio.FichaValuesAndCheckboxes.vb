Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	'Vetor de Codigo de Folha SELCOD_FOL

	Private Function fGetVlrGfipFicha() As Short

        Dim sSql As String = ""

        On Error GoTo TrataErro

        ' These bases are zeroed on every call. A subgroup with no rows then reads 0 instead of
        ' the previous person's value.
        SalFam = 0 'BASES DA GFIP  > SALARIO FAMILIA
        SalMat = 0 'BASES DA GFIP  > SALARIO MATERNIDADE
        SalMat13 = 0 'BASES DA GFIP  > SALARIO MATERNIDADE SOBRE 13/2SALIO
        RemSem13 = 0 'BASES DA GFIP  > REMUNERACAO NO MES SEM 13o
        Rem13 = 0 'BASES DA GFIP  > REMUNERACAO NO MES DO 13o
        BaseCalc13 = 0 'BASES DA GFIP  > BASE DO 13/2SALARIO SOBRE ATUAL REMUNERACAO SEM 13
        MultVinc = 0 'BASES DA GFIP > DIFERENCA MULTA FGTS RESC SEM JUSTA CAUSA PAGA PELO EMPREGADOR

        AvPrevio = 0
        AvPrevio13 = 0
        RemAfAcidSM = 0

        ' Method 1 joins REMAG_TRAB_LOTAC and filters by the row's rmtInscrTom. Any other value
        ' filters RATEIO_LOTAC directly by rmtCodGrps.
        If iMetodoRateio = 1 Then
            ' Each row adds value × grrFatorMultipl ÷ grrFatorDivisao to its subgroup. For
            ' example, 300 × 1 ÷ 3 adds 100. For BDClasse 4 the value is cast to double first.
            If CR77LibLogin.HSIS.BDClasse = 4 Then
                sSql = "SELECT grrCodSubGrupo, sum(Cast(rtlValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
            Else
                sSql = "SELECT grrCodSubGrupo, sum(rtlValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
            End If

            sSql = sSql & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA, REMAG_TRAB_LOTAC"
            sSql = sSql & " WHERE RATEIO_LOTAC.rtlCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
            sSql = sSql & " AND RATEIO_LOTAC.rtlDataCompet=" & llCompetencia
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodEmpresa=" & "'" & Replace(sCodEmp, "'", "''") & "'"
            sSql = sSql & " AND RATEIO_LOTAC.rtlNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodEmpresa = REMAG_TRAB_LOTAC.rtlCodEmpresa"
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodPessoa = REMAG_TRAB_LOTAC.rtlCodPessoa"
            sSql = sSql & " AND RATEIO_LOTAC.rtlNroFilial = REMAG_TRAB_LOTAC.rtlNroFilial"
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodLotacao = REMAG_TRAB_LOTAC.rtlCodLotacao"
            sSql = sSql & " AND REMAG_TRAB_LOTAC.rtlInscrTom = '" & Replace("" & dsetrmo.Fields("rmtInscrTom").Value, "'", "''") & "'"

        Else
            If CR77LibLogin.HSIS.BDClasse = 4 Then
                sSql = "SELECT grrCodSubGrupo, sum(Cast(rtlValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
            Else
                sSql = "SELECT grrCodSubGrupo, sum(rtlValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
            End If

            sSql = sSql & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA"
            sSql = sSql & " WHERE RATEIO_LOTAC.rtlCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
            sSql = sSql & " AND RATEIO_LOTAC.rtlDataCompet=" & llCompetencia
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodEmpresa=" & "'" & Replace(sCodEmp, "'", "''") & "'"
            sSql = sSql & " AND RATEIO_LOTAC.rtlNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
            sSql = sSql & " AND RATEIO_LOTAC.rtlCodLotacao = " & dsetrmo.Fields("rmtCodGrps").Value
        End If

        ' Only rubric grouping 12 is read. The subgroup number decides which base receives each
        ' sum.
        sSql = sSql & " AND grrCodGrupo = 12"
        sSql = sSql & " AND grrCodigoRubrica = RATEIO_LOTAC.rtlCodigoRubrica"

        Dim i As Short
        ' Index 0 of the payroll arrays is never read. Entries run from 1 to the upper bound, and
        ' the arrays are expected to share that bound.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            ' The first entry opens "AND ((" and later ones add "OR (". All chosen payroll types
            ' therefore form one alternative that is ANDed with the person, competence, company
            ' and branch filters.
            If i = 1 Then
                If vtTpFol(i) <> 2 Then
                    sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND rtlDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                Else 'Caso seja 13o Salario mudaram a Chave do Arquivo, sendo assim, tambem alterou a chave do rateio
                    ' Without the validity dates, every validity period stored under this code and
                    ' characteristic is included.
                    sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    sSql = sSql & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND rtlDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                Else 'Caso seja 13o Salario mudaram a Chave do Arquivo, sendo assim, tambem alterou a chave do rateio
                    sSql = sSql & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND rtlCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next i
        ' The group opened by the first payroll type is closed only when at least one type was
        ' added. With no type selected, no payroll filter is applied and every payroll in the
        ' competence is summed.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSql = sSql & ")"
        End If

        sSql = sSql & " GROUP BY grrCodSubGrupo"
        sSql = sSql & " ORDER BY grrCodSubGrupo"

        Dim dsetBases As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        Dim Vlr As Double
        Do While Not dsetBases.EOF
            Vlr = CR77Lib.oLib.CR_fFormataValor(dsetBases.Fields("Vlr").Value)
            ' A negative subgroup total is stored as zero, so no base starts below zero.
            If Vlr < 0 Then Vlr = 0
            Select Case dsetBases.Fields("grrcodsubgrupo").Value
                Case 1
                    SalFam = Vlr 'BASES DA GFIP  > SALARIO FAMILIA
                Case 2
                    SalMat13 = Vlr 'BASES DA GFIP  > SALARIO MATERNIDADE SOBRE 13/2SALIO
                Case 3
                    RemSem13 = Vlr 'BASES DA GFIP  > REMUNERACAO NO MES SEM 13o
                Case 4
                    Rem13 = Vlr 'BASES DA GFIP  > REMUNERACAO NO MES DO 13o
                Case 5
                    BaseCalc13 = Vlr 'BASES DA GFIP  > BASE DO 13/2SALARIO SOBRE ATUAL REMUNERACAO SEM 13
                Case 6
                    MultVinc = Vlr 'BASES DA GFIP > DIFERENCA MULTA FGTS RESC SEM JUSTA CAUSA PAGA PELO EMPREGADOR
                Case 18
                    AvPrevio = Vlr
                Case 19
                    AvPrevio13 = Vlr
                Case 13
                    SalMat = Vlr
                Case 14 'Rubr Proporcional Aviso Previo
                    RemAfAcidSM = Vlr
                Case 22
                    ' Unlike the other bases, VlrCompensado is not zeroed in this function.
                    ' Subgroup 22 adds onto whatever it held before the call.
                    VlrCompensado = VlrCompensado + Vlr
            End Select
            dsetBases.MoveNext()
        Loop

        '## ROTINA PARA DESCONTAR AVISO PREVIO DA BRUTA SEM 13

        RemSem13 = VBLibrary.VB6Methods.Format6(RemSem13 - AvPrevio, "0.00", 0, 0)
        ' The notice amount is subtracted first. For example, 5000 less 800 gives 4200, and a
        ' result below zero becomes 0.
        If RemSem13 < 0 Then RemSem13 = 0
        ' The 13th amount is removed only when it fits. With 4200 and Rem13 1000 the result is
        ' 3200. With Rem13 5000 it stays 4200.
        If RemSem13 >= Rem13 Then
            RemSem13 = RemSem13 - Rem13
        End If

        ' For example, Rem13 1000 less AvPrevio13 300 gives 700. A negative result becomes 0.
        Rem13 = Rem13 - AvPrevio13
        If Rem13 < 0 Then Rem13 = 0

        ' TtSalFam keeps adding SalFam across calls.
        TtSalFam = TtSalFam + SalFam

        ' Returns 0 on success and -1 after an error that was neither retried nor ignored.
        fGetVlrGfipFicha = 0

TrataSair:
        If dsetBases IsNot Nothing Then
            dsetBases.Close()
        End If
        dsetBases = Nothing
        Exit Function

TrataErro:
        ' Retry runs the failing statement again and Ignore continues after it. Any other answer
        ' returns -1 and closes the recordset.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        fGetVlrGfipFicha = -1
        Resume TrataSair

    End Function

    ''' <summary>
    ''' Returns -1 when the person has no SELECAO_RESCISAO row and -2 on error. Otherwise it returns
    ''' 1 or 0 from rscIdRecMesAnt when pModo is 1, or from rscComplementar for any other mode. Only
    ''' the first row is read.
    ''' </summary>
    Private Function fRecFgtsGrfp(pCodPessoa As Integer, pModo As Short) As Short

        Dim sSql As String = ""

        On Error GoTo TrataErro

        'UPGRADE_ISSUE: ADODB.Recordset object was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA03C2EF-390E-419D-8B4A-8C76737C1C3F"'
        Dim dSetRescisoes As ADODB.Recordset

        sSql = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa=" & CStr(pCodPessoa)

        dSetRescisoes = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        If Not dSetRescisoes.EOF Then

            If pModo = 1 Then
                If CR77Lib.IsDBNullToDouble(dSetRescisoes.Fields("rscIdRecMesAnt").Value) = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            Else
                If CR77Lib.IsDBNullToDouble(dSetRescisoes.Fields("rscComplementar").Value) = 1 Then
                    fRecFgtsGrfp = 1
                Else
                    fRecFgtsGrfp = 0
                End If
            End If
        Else
            fRecFgtsGrfp = -1
        End If

TrataSair:
        If dSetRescisoes IsNot Nothing Then
            dSetRescisoes.Close()
        End If
        'UPGRADE_NOTE: Object dSetRescisoes may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        dSetRescisoes = Nothing

        sSql = ""

        Exit Function

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
        fRecFgtsGrfp = -2

        Resume TrataSair

    End Function

    ''' <summary>
    ''' The payment date is returned through pDataPagamento.
    ''' </summary>
    Private Function fBuscaPagResc(pCodPessoa As Integer, ByRef pDataPagamento As String) As Short

        Dim sSql As String = ""

        On Error GoTo TrataErro

        ' The date is cleared first. It stays empty when there is no row, the column is null, or
        ' the value is not a date.
        pDataPagamento = ""
        'UPGRADE_ISSUE: ADODB.Recordset object was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CA03C2EF-390E-419D-8B4A-8C76737C1C3F"'
        Dim Rset As ADODB.Recordset

        sSql = "SELECT * FROM SELECAO_RESCISAO WHERE rscCodPessoa=" & CStr(pCodPessoa)

        Rset = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

        If Not Rset.EOF Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Rset.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBDD6FE-3CE8-402F-A1ED-X010330F394C"'
            If Not IsDBNull(Rset.Fields("rscDataPagamento").Value) Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Rset.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBDD6FE-3CE8-402F-A1ED-X010330F394C"'
                If VBLibrary.VB6Methods.IsDate6(Rset.Fields("rscDataPagamento").Value) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Rset.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBDD6FE-3CE8-402F-A1ED-X010330F394C"'
                    pDataPagamento = "" & Rset.Fields("rscDataPagamento").Value
                End If
            End If
        End If

TrataSair:
        If Rset IsNot Nothing Then
            Rset.Close()
        End If
        'UPGRADE_NOTE: Object Rset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Rset = Nothing

        sSql = ""

        Exit Function

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Data Pagamento Resc. Compl.")
        pDataPagamento = ""

        Resume TrataSair


    End Function

    ''' <summary>
    ''' Returns 1 for O1, O2 and R, 2 for P1, P2, X and Y, and 0 for anything else. Codes must match
    ''' exactly.
    ''' </summary>
    Private Function fTpAfatDiasDesc(pCodAfast As String) As Short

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
    ''' Returns 1 for Q1 to Q6, O1 to O3 and R, otherwise 0.
    ''' </summary>
    Private Function fVerifGrav(pCodAfast As String) As Short

        Select Case pCodAfast
            Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6", "O1", "O2", "O3", "R"
                fVerifGrav = 1
            Case Else
                fVerifGrav = 0
        End Select

    End Function

	Private Sub chkGlobal_Click() Handles chkGlobal.Click
		
		' Checking the box clears the branch, lotação and employee selections and disables tabs 6,
		' 7 and 4. Unchecking only re-enables the tabs and does not restore what was cleared.
		If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			
			Call cmdDesmFilTodos_Click()
			
			Call cmdDesmLotacTodos_Click()
			
			SSTab1.TabEnabled(6) = False
			SSTab1.TabEnabled(7) = False
			
			Call cmdDesColTodos_Click()
			SSTab1.TabEnabled(4) = False
		Else
			SSTab1.TabEnabled(6) = True
			SSTab1.TabEnabled(7) = True
			SSTab1.TabEnabled(4) = True
		End If
		
	End Sub
	
	Private Sub chkInclResc_Click() Handles chkInclResc.Click
		
		' The employee list is reloaded on every toggle, so earlier checks in lstColab may not
		' survive.
		sCarregaColab(lstColab)
		
	End Sub
	
	
	Private Sub chkRec13Sal_Click() Handles chkRec13Sal.Click
		
		If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			txeCompet13.Enabled = False
		Else
			' txeCompet13 is re-enabled only when the competence ends in "12". Otherwise it keeps
			' its current state.
			If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) = "12" Then
				txeCompet13.Enabled = True
			End If
		End If
		
	End Sub
    
End Class
