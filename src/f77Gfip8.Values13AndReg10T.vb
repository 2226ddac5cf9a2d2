' A form that checks a person's financial records, computes 13th-salary social security bases and
' writes the type 10 record for the GFIP/SEFIP file. fPesqExisteFF reports whether a person has a
' financial-record header in the competence. fGetVlr13Prev and fGetVlrCompl13 sum weighted rubric
' values for the worker on the current row of dsetrmo into Rem13PrevSoc and BaseCalc13Cpl. Both
' functions are limited to the 13th-salary payrolls loaded in the form's vt arrays, so dsetrmo
' must be positioned and those arrays filled before they run. sMontaCabec writes the grCot column
' headings. fGeraReg10T builds record 10 text from the TD_Sefip410 fields and the
' TtSalFam/TtSalMat totals, then saves it through oSefip.
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    'Totalizadores salario familia e estatuto servidores = Salario Maternidade

    ' Variaveis que serao usadas no registro 30

    Private Function fPesqExisteFF(ByVal pCodPessoa As Integer) As Short
        ' --------------------------------------------------------------------
        ' Pesquisa se a pessoa tem ficha financeira na competencia
        ' CONTROLE DE ALTERACAO:
        ' 04/08/2004 - Criação
        ' --------------------------------------------------------------------
        On Error GoTo L1

        Dim CmdLin As String
        Dim rs As ADODB.Recordset

        ' The command text is rebuilt on every call, and the person code goes into it as a plain
        ' number.
        CmdLin = ""
        CmdLin = "SELECT fihCodPessoa"
        CmdLin = CmdLin & " FROM FICHAFINANC_HEADER"
        CmdLin = CmdLin & " WHERE fihCodPessoa=" & pCodPessoa
        ' llCompetencia is form state and must hold the competence already in the format stored in
        ' fihDataCompet.
        CmdLin = CmdLin & " AND fihDataCompet=" & llCompetencia
        'So GFIP
        If chkProcUnif.Value = 0 Then
            ' Without unified processing only sCodEmp is searched. Embedded quotes are doubled so
            ' the literal stays valid.
            CmdLin = CmdLin & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
        Else
            Dim i As Short
            ' With unified processing, the first entry opens the parenthesis and each later entry
            ' adds an OR. For example, entries A and B produce " AND (fihCodEmpresa = 'A' OR
            ' fihCodEmpresa = 'B')".
            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                If i = 1 Then
                    CmdLin = CmdLin & " AND (fihCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                Else
                    CmdLin = CmdLin & " OR fihCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
                End If
            Next i
            ' The closing parenthesis is added whatever the loop did, so tbEmpUnif is expected to
            ' hold at least one entry.
            CmdLin = CmdLin & ")"
        End If

        ' Only whether any row exists matters, so EOF alone decides the result.
        rs = CR77LibLogin.HSIS.BDConexao.Execute(CmdLin, , 0)
        If Not rs.EOF Then
            ' The result is 1 when at least one header exists and 0 when none does. The error path
            ' below sets -1.
            fPesqExisteFF = 1
        Else
            fPesqExisteFF = 0
        End If

L0:
        ' L0 is shared by the success path and the error path. It closes the recordset when one
        ' was opened.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function

L1:
        ' CR_TrataErros returns an action code. Code 4 retries the failing statement and code 5
        ' continues after it. Any other code makes the function return -1 and finish through L0.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Pesquisa Ficha Financeira")
            Case 4 'Resume
                Resume
            Case 5
                Resume Next
        End Select
        fPesqExisteFF = -1
        Resume L0

    End Function

    Private Function fGetVlr13Prev() As Short
        ' --------------------------------------------------------------------
        ' Valor das rubricas configuradas para
        ' cálculo da previdencia social
        ' base do 13.salario
        ' CONTROLE DE ALTERACAO:
        ' 04/08/2004 - Criação
        ' --------------------------------------------------------------------
        On Error GoTo L1
        Dim rs As ADODB.Recordset
        Dim CmdLin As String
        Dim Ind As Short, Ind1 As Short
        Dim Vlr As Double

        CmdLin = ""
        ' The total is cleared first, so an early exit or an empty result leaves 0 instead of the
        ' previous worker's value.
        Rem13PrevSoc = 0

        'Tipo do Campo: Rubrica
        'Tp/Rubricas: Soma ( )
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) = 0 Then
            ' With no 13th-salary payrolls loaded there is nothing to filter on, so the function
            ' reports success with a zero base.
            fGetVlr13Prev = 0
            Exit Function
        End If

        If CR77LibLogin.HSIS.BDClasse = 4 Then
            ' Each rubric value is weighted by its multiplier and divisor before summing. For
            ' example, 1000 × 1 / 2 contributes 500. Database class 4 gets an explicit Cast to
            ' double; other classes multiply the column directly.
            CmdLin = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            CmdLin = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If
        CmdLin = CmdLin & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        ' Person and branch come from the current dsetrmo row, with nulls converted to numbers.
        ' The caller must position dsetrmo on the worker first.
        CmdLin = CmdLin & " WHERE fihCodPessoa=" & CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value)
        ' Only the competence of the first 13th-salary entry is used, even when several payrolls
        ' are listed.
        CmdLin = CmdLin & " AND fihDataCompet=" & vtCompetFolha13(1)
        If chkProcUnif.Value = 0 Then
            CmdLin = CmdLin & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            CmdLin = CmdLin & " AND fihNroFilial=" & CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtNroFilial").Value)
        Else
            Ind1 = 0
            Dim i As Short
            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmp, 1)
                If tbFilUni(i) = dsetrmo.Fields("rmtNroFilial").Value Then
                    Ind1 = Ind1 + 1
                    If Ind1 = 1 Then
                        CmdLin = CmdLin & " AND ((fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        CmdLin = CmdLin & " AND fihNroFilial=" & tbFil(i) & ")"
                    Else
                        CmdLin = CmdLin & " OR (fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        CmdLin = CmdLin & " AND fihNroFilial=" & tbFil(i) & ")"
                    End If
                End If
            Next i
            CmdLin = CmdLin & ")"
        End If
        ' These conditions join each header to its detail lines on the full payroll key.
        CmdLin = CmdLin & " AND fihCodPessoa=finCodPessoa"
        CmdLin = CmdLin & " AND fihDataCompet=finDataCompet"
        CmdLin = CmdLin & " AND fihTipoFolha=finTipoFolha"
        CmdLin = CmdLin & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        CmdLin = CmdLin & " AND fihDtInicVigencia=finDtInicVigencia"
        CmdLin = CmdLin & " AND fihCaracFolha=finCaracFolha"
        ' Only rubrics grouped in group 12, subgroup 5 are summed; the Select below labels that
        ' subgroup as the 13th-salary base.
        CmdLin = CmdLin & " AND grrCodGrupo = 12"
        CmdLin = CmdLin & " AND grrCodSubGrupo = 5"
        CmdLin = CmdLin & " AND grrCodigoRubrica = finCodigoRubrica"

        ' Each payroll entry adds one alternative. Entries of type 2 match only on secondary
        ' payroll type and characteristic. Other types must also match the start and end validity
        ' dates, formatted by CR_FormatData for the current database class.
        For Ind = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1)
            If Ind = 1 Then
                If vtTpFol13(Ind) <> 2 Then
                    CmdLin = CmdLin & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND finCaracFolha = " & vtCaracFolha13(Ind) & ")"
                Else
                    CmdLin = CmdLin & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihCaracFolha = " & vtCaracFolha13(Ind) & ")"
                End If
            Else
                If vtTpFol13(Ind) <> 2 Then
                    CmdLin = CmdLin & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND finCaracFolha = " & vtCaracFolha13(Ind) & ")"
                Else
                    CmdLin = CmdLin & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihCaracFolha = " & vtCaracFolha13(Ind) & ")"
                End If
            End If
        Next Ind
        ' This closes the outer parenthesis opened by the first entry. The early exit above
        ' guarantees at least one entry here.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) > 0 Then
            CmdLin = CmdLin & ")"
        End If

        CmdLin = CmdLin & " GROUP BY grrCodSubGrupo"
        CmdLin = CmdLin & " ORDER BY grrCodSubGrupo"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(CmdLin, , 0)
        While Not rs.EOF
            ' The sum is passed through CR_fFormataValor, and a negative total is floored to zero
            ' before it is stored.
            Vlr = CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(rs.Fields("Vlr").Value))
            If Vlr < 0 Then Vlr = 0

            ' The query is restricted to and grouped by subgroup 5, so at most one row arrives and
            ' only that subgroup is kept.
            Select Case rs.Fields("grrcodsubgrupo").Value
                Case 5 ' Base 13.salario
                    Rem13PrevSoc = Vlr
            End Select
            rs.MoveNext()
        End While
        fGetVlr13Prev = 0

L0:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function
L1:
        ' The error handling matches fPesqExisteFF, only with a different context label.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
            Case 4 'Resume
                Resume
            Case 5
                Resume Next
        End Select
        fGetVlr13Prev = -1
        Resume L0

    End Function

    Private Function fGetVlrCompl13() As Short
        ' --------------------------------------------------------------------
        ' Valor das rubricas configuradas para
        ' cálculo da previdencia social
        ' base complementar do 13 salario
        ' CONTROLE DE ALTERACAO:
        ' 22/11/2006 - Criação
        ' --------------------------------------------------------------------
        On Error GoTo L1
        Dim rs As ADODB.Recordset
        Dim CmdLin As String
        Dim Ind As Short, Ind1 As Short
        Dim Vlr As Double

        CmdLin = ""
        ' The complementary base is cleared first, for the same reason as Rem13PrevSoc.
        BaseCalc13Cpl = 0

        'Tipo do Campo: Rubrica
        'Tp/Rubricas: Soma ( )
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) = 0 Then
            fGetVlrCompl13 = 0
            Exit Function
        End If

        If CR77LibLogin.HSIS.BDClasse = 4 Then
            CmdLin = "SELECT grrCodSubGrupo, sum(Cast(finValorMonetario as double) * grrFatorMultipl / grrFatorDivisao) AS VLR "
        Else
            CmdLin = "SELECT grrCodSubGrupo, sum(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR "
        End If
        CmdLin = CmdLin & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        ' Unlike fGetVlr13Prev, person, branch and the summed value are used as read, without the
        ' null-to-number conversion.
        CmdLin = CmdLin & " WHERE fihCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        CmdLin = CmdLin & " AND fihDataCompet=" & vtCompetFolhaCp13(1)

        If chkProcUnif.Value = 0 Then
            CmdLin = CmdLin & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"
            CmdLin = CmdLin & " AND fihNroFilial=" & dsetrmo.Fields("rmtNroFilial").Value
        Else
            Ind1 = 0
            Dim i As Short
            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmp, 1)
                If tbFilUni(i) = dsetrmo.Fields("rmtNroFilial").Value Then
                    Ind1 = Ind1 + 1
                    If Ind1 = 1 Then
                        CmdLin = CmdLin & " AND ((fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        CmdLin = CmdLin & " AND fihNroFilial=" & tbFil(i) & ")"
                    Else
                        CmdLin = CmdLin & " OR (fihCodEmpresa='" & Replace(tbEmp(i), "'", "''") & "'"
                        CmdLin = CmdLin & " AND fihNroFilial=" & tbFil(i) & ")"
                    End If
                End If
            Next i
            CmdLin = CmdLin & ")"
        End If
        CmdLin = CmdLin & " AND fihCodPessoa=finCodPessoa"
        CmdLin = CmdLin & " AND fihDataCompet=finDataCompet"
        CmdLin = CmdLin & " AND fihTipoFolha=finTipoFolha"
        CmdLin = CmdLin & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        CmdLin = CmdLin & " AND fihDtInicVigencia=finDtInicVigencia"
        CmdLin = CmdLin & " AND fihCaracFolha=finCaracFolha"
        CmdLin = CmdLin & " AND grrCodGrupo = 12"
        ' Subgroup 15 is labelled below as the complementary base for the 13th salary in
        ' terminations.
        CmdLin = CmdLin & " AND grrCodSubGrupo = 15"
        CmdLin = CmdLin & " AND grrCodigoRubrica = finCodigoRubrica"

        ' The Cp13 arrays are walked with the same per-type filter rules as the 13th-salary
        ' payroll list.
        For Ind = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1)
            If Ind = 1 Then
                If vtTpFolCp13(Ind) <> 2 Then
                    CmdLin = CmdLin & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigenciaCp13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigenciaCp13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND finCaracFolha = " & vtCaracFolhaCp13(Ind) & ")"
                Else
                    CmdLin = CmdLin & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihCaracFolha = " & vtCaracFolhaCp13(Ind) & ")"
                End If
            Else
                If vtTpFolCp13(Ind) <> 2 Then
                    CmdLin = CmdLin & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigenciaCp13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigenciaCp13(Ind), CR77LibLogin.HSIS.BDClasse)
                    CmdLin = CmdLin & " AND finCaracFolha = " & vtCaracFolhaCp13(Ind) & ")"
                Else
                    CmdLin = CmdLin & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolhaCp13(Ind), "'", "''") & "'"
                    CmdLin = CmdLin & " AND fihCaracFolha = " & vtCaracFolhaCp13(Ind) & ")"
                End If
            End If
        Next Ind
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolhaCp13, 1) > 0 Then
            CmdLin = CmdLin & ")"
        End If

        CmdLin = CmdLin & " GROUP BY grrCodSubGrupo"
        CmdLin = CmdLin & " ORDER BY grrCodSubGrupo"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(CmdLin, , 0)
        While Not rs.EOF
            ' As in fGetVlr13Prev, the formatted sum is floored at zero before it is stored.
            Vlr = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
            If Vlr < 0 Then Vlr = 0

            Select Case rs.Fields("grrcodsubgrupo").Value
                Case 15 'Base Complementar Calc. Rescis. - 13o Sal.
                    BaseCalc13Cpl = Vlr
            End Select
            rs.MoveNext()
        End While
        fGetVlrCompl13 = 0

L0:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function
L1:
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GFIP")
            Case 4 'Resume
                Resume
            Case 5
                Resume Next
        End Select
        fGetVlrCompl13 = -1
        Resume L0

    End Function


    ''' <summary>
    ''' Setting Row and Col selects the cell that Text and CellAlignment then act on. That is why
    ''' the order of those two assignments within a column does not matter.
    ''' </summary>
    Private Sub sMontaCabec()
        'Monta Cabec
        grCot.Row = 0

        grCot.Col = 0
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Folha"

        grCot.Col = 1
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Denominação"

        grCot.Col = 2
        grCot.Text = "GFIP"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        grCot.Col = 3
        grCot.Text = "13.Salário"
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

        grCot.Col = 4
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Cpl.13.Sal."

        grCot.Col = 5
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Inic. Vig."

        grCot.Col = 6
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Fim Vig."

        grCot.Col = 7
        grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        grCot.Text = "Carac."
    End Sub
    ''' <summary>
    ''' fGeraReg10T returns 0 when record 10 is skipped or saved, and -1 when the save reports a
    ''' nonzero Retorno or an error is not resumed.
    ''' </summary>
    Private Function fGeraReg10T() As Short
        On Error GoTo L23
        Dim X As Short
        ' When GrTp1012 is False no record 10 is produced and the call still counts as success.
        If GrTp1012 = False Then
            fGeraReg10T = 0
            Exit Function
        End If

        ' Unless the 13th-salary option is checked or txCodRec is one of the listed codes, the
        ' family allowance total replaces sfp10SalFam. Otherwise that field keeps its previous
        ' content.
        If chkRec13Sal.Value = 0 Then
            Select Case txCodRec.Text
                Case "145", "307", "327", "345", "640", "650", "660"
                Case Else
                    ' The total is written as 13 integer digits followed by 2 decimals with no
                    ' separator. For example, 1234.5 formats to 0000000001234.50, which becomes
                    ' 000000000123450.
                    TD_Sefip410.sfp10SalFam.Value = Strings.Left(VBLibrary.VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
            End Select
        End If

        ' Maternity pay follows the same rule with a longer list of excluded codes and the same
        ' 15-digit layout.
        If chkRec13Sal.Value = 0 Then
            Select Case txCodRec.Text
                Case "130", "135", "145", "211", "307", "317", "327", "337", "345", "640", "650", "660"
                Case Else
                    TD_Sefip410.sfp10SalMater.Value = Strings.Left(VBLibrary.VB6Methods.Format6(TtSalMat, "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(TtSalMat, "0000000000000.00", 0, 0), 2)
            End Select
        End If

        ' The fields are concatenated in a fixed order that defines the record layout. Reordering
        ' or resizing any field shifts every later position.
        Reg10Tx = TD_Sefip410.sfp10TpReg.Value & TD_Sefip410.sfp10TpInscr.Value & TD_Sefip410.sfp10NrInscr.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Fill1.Value & TD_Sefip410.sfp10NoEmp.Value & TD_Sefip410.sfp10Lograd.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Bairro.Value & TD_Sefip410.sfp10CdCep.Value & TD_Sefip410.sfp10Cidade.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10UF.Value & TD_Sefip410.sfp10Telef.Value & TD_Sefip410.sfp10IdAltEnder.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10AtvEc.Value & TD_Sefip410.sfp10IdAltAtvEc.Value & TD_Sefip410.sfp10AliqSAT.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10CdCen.Value & TD_Sefip410.sfp10Simples.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10FPAS.Value & TD_Sefip410.sfp10Terc.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10CodGPS.Value & TD_Sefip410.sfp10IsencaoFilantr.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10SalFam.Value & TD_Sefip410.sfp10SalMater.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10ContrDesc.Value & TD_Sefip410.sfp10IdVlrNP.Value & TD_Sefip410.sfp10VlrDevPrev.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Banco.Value & TD_Sefip410.sfp10Agencia.Value & TD_Sefip410.sfp10CtaCorrente.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Fill2.Value & TD_Sefip410.sfp10Fill3.Value & TD_Sefip410.sfp10FinalLin.Value

        ' Record 10 is stored with the tomador, PIS, admission and category keys zero-filled,
        ' TpReg "10" and NrReg "0".
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(TD_Sefip410.sfp10TpInscr.Value)
            ' The company registration is left-padded with zeros to 14 characters, so 12345
            ' becomes 00000000012345.
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = VBLibrary.VB6Methods.String6(14, "0")
            .AgrupReg = 0
            .PisPasep = VBLibrary.VB6Methods.String6(11, "0")
            .Admissao = VBLibrary.VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "10"
            .NrReg = "0"
            ' The text is split into characters 1 to 250 for Parte1 and 251 to 360 for Parte2.
            ' Anything past position 360 is not stored.
            .Parte1 = Strings.Left(Reg10Tx, 250)
            .Parte2 = Mid(Reg10Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno from Salva is reported through CR_TrataErros, and -1 is returned
            ' without retrying.
            If .Retorno <> 0 Then
                X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
                fGeraReg10T = -1
                Exit Function
            End If
        End With

        ' On success the return value is never assigned, so the function returns the Short default
        ' of 0.
        Exit Function

L23:
        ' Action codes 4 and 5 retry or skip the failing statement as in the other functions. Any
        ' other code sets the result to -1.
        X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
        Select Case X
            Case 4 'Resume
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg10T = -1

    End Function
End Class
