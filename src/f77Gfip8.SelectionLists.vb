' Fills the form's list boxes for branches, lotações, GRPS and CdRec codes from database queries,
' and reads the selected entries back into arrays. It also looks up GPS data for a person and
' builds the company and branch tables for unified processing. Each list is filled with "code -
' name" text, and the selection readers take the code from the text before the first hyphen, so
' loaders and readers must keep the same format. fMontaProcUnif fills tbEmpUnif, which
' fBuscaGpsOrig uses for its company filter when chkProcUnif is checked. Errors go to
' oErr.CR_TrataErros: a return of 4 retries the failing statement, 5 resumes after it, and
' anything else goes to cleanup.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Friend Class f77Gfip8
    Inherits VB6Form

    ''' <summary>
    ''' Resets vFilial, then appends the numeric code of each selected item at index 1 upward, so
    ''' slot 0 is unused and the upper bound equals the selection count. Example: "0012 - Centro" is
    ''' cut before the hyphen to "0012 ", which CShort turns into 12. The result is left in vFilial,
    ''' not in a return value.
    ''' </summary>
    Private Function fSelFilial()
        Dim iCont As Short
        Dim ii As Short

        iCont = 0
        ' Shrinking to a single slot clears any earlier selection, even when nothing is now
        ' selected.
        ReDim Preserve vFilial(iCont)
        If Me.lstFilial.SelCount > 0 Then
            For ii = 0 To Me.lstFilial.ListCount - 1
                If Me.lstFilial.Selected(ii) = True Then
                    iCont = iCont + 1
                    ReDim Preserve vFilial(iCont)
                    vFilial(iCont) = CShort(Mid(Me.lstFilial.List(ii), 1, InStr(Me.lstFilial.List(ii), "-") - 1))
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Works like fSelFilial but keeps the codes as text in vLotacao. Trim removes the 17-character
    ''' padding added by sListaLotacao, so "L1" followed by 15 spaces and " - Name" becomes "L1".
    ''' </summary>
    Private Function fSelLotacao()

        Dim iCont As Short
        Dim ii As Short

        iCont = 0
        ReDim Preserve vLotacao(iCont)

        If Me.lstLotac.SelCount > 0 Then

            For ii = 0 To Me.lstLotac.ListCount - 1
                If Me.lstLotac.Selected(ii) = True Then
                    iCont = iCont + 1
                    ReDim Preserve vLotacao(iCont)
                    vLotacao(iCont) = Trim(Mid(Me.lstLotac.List(ii), 1, InStr(Me.lstLotac.List(ii), "-") - 1))
                End If
            Next

        End If

    End Function

    ''' <summary>
    ''' Lists only enabled branches (filHabilitado null or 0) of HSIS.CodEmpresa, ordered by branch
    ''' number. The list is cleared first, so calling it again replaces the items instead of adding
    ''' to them.
    ''' </summary>
    Private Sub sListaFilial()
        On Error GoTo Trata_Erro

        Dim rsFILIAL As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT filNroFilial, filNomeFilial FROM FILIAL"

        Me.lstFilial.Clear()

        ' Doubling single quotes keeps the company code from ending the SQL string literal early.
        sSQL = sSQL & " WHERE filCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND (filHabilitado Is Null OR filHabilitado = 0)"
        sSQL = sSQL & " ORDER BY filNroFilial ASC"

        rsFILIAL = HSIS.BDConexao.Execute(sSQL)

        Do While Not rsFILIAL.EOF
            ' Pads the branch number to four digits: 7 becomes "00007", whose right four
            ' characters are "0007". The result is "0007 - Name", which fSelFilial parses.
            Me.lstFilial.AddItem(VB.Right("0000" & rsFILIAL("FilNroFilial").Value, 4) & " - " & rsFILIAL("filNomeFilial").Value)
            rsFILIAL.MoveNext()
        Loop

Trata_Saida:
        ' Cleanup is reached both on normal exit and after an error. The Nothing test avoids
        ' calling Close when the query never returned a recordset.
        If Not CBool(rsFILIAL Is Nothing) Then rsFILIAL.Close()
        rsFILIAL = Nothing
        Exit Sub

Trata_Erro:
        ' A return of 5 resumes after the failing statement; any other value drops to cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Filiais")
            Case 5 ' Resume Next
                Resume Next
        End Select
        Resume Trata_Saida

    End Sub

    ''' <summary>
    ''' Filters by P_EmpLotac, not by HSIS.CodEmpresa, so lotações can come from a different company
    ''' than the branches.
    ''' </summary>
    Private Sub sListaLotacao()
        On Error GoTo Trata_Erro

        Dim RsLotacao As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT lotCodlotacao, lotDenominacao FROM LOTACAO"

        Me.lstLotac.Clear()

        sSQL = sSQL & " WHERE lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
        sSQL = sSQL & " ORDER BY lotCodLotacao ASC"

        RsLotacao = HSIS.BDConexao.Execute(sSQL)

        Do While Not RsLotacao.EOF
            ' Left-justifies the code in a fixed 17-character field, padding short codes and
            ' cutting longer ones. This puts the " - " separator in the same column for every
            ' item.
            Me.lstLotac.AddItem(VB.Left(Trim(RsLotacao("lotCodlotacao").Value) & Space(17), 17) & " - " & RsLotacao("lotDenominacao").Value)
            RsLotacao.MoveNext()
        Loop

Trata_Saida:
        If Not CBool(RsLotacao Is Nothing) Then RsLotacao.Close()
        RsLotacao = Nothing
        Exit Sub

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Lotações")
            Case 5 ' Resume Next
                Resume Next
        End Select
        Resume Trata_Saida

    End Sub

    ''' <summary>
    ''' Loads the GRPS codes of sCodEmp into LstGRPS, using the same 17-character code field as the
    ''' lotação list.
    ''' </summary>
    Private Sub sListaGRPS()
        On Error GoTo Trata_Erro

        Dim rsGRPS As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT grpCodGRPS, grpDenominacao FROM GPRS"

        Me.LstGRPS.Clear()

        sSQL = sSQL & " WHERE grpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        sSQL = sSQL & " ORDER BY grpCodGRPS ASC"

        rsGRPS = HSIS.BDConexao.Execute(sSQL)

        Do While Not rsGRPS.EOF
            Me.LstGRPS.AddItem(VB.Left(Trim(rsGRPS("GrpCodGRPS").Value) & Space(17), 17) & " - " & rsGRPS("grpDenominacao").Value)
            rsGRPS.MoveNext()
        Loop

Trata_Saida:
        If Not CBool(rsGRPS Is Nothing) Then rsGRPS.Close()
        rsGRPS = Nothing
        Exit Sub

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega GRPS")
            Case 5 ' Resume Next
                Resume Next
        End Select
        Resume Trata_Saida

    End Sub

    ''' <summary>
    ''' Adds every TABCDREC row to the list box passed in, with no filter or ORDER BY. The list is
    ''' not cleared here, so the caller decides whether earlier items stay.
    ''' </summary>
    Private Sub sCarregaCdRec(ByRef pLstCdRec As VB6ListBox)

        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim RsCdRec As ADODB.Recordset

        sSQL = "SELECT * FROM TABCDREC"

        RsCdRec = HSIS.BDConexao.Execute(sSQL)

        Do While Not RsCdRec.EOF

            pLstCdRec.AddItem(RsCdRec("cadCodDetAssunto").Value & " - " & RsCdRec("cadDenominacao").Value)
            RsCdRec.MoveNext()

        Loop

Trata_Saida:
        If Not CBool(RsCdRec Is Nothing) Then RsCdRec.Close()
        RsCdRec = Nothing
        sSQL = ""
        Exit Sub

Trata_Erro:
        ' Unlike the list loaders above, this handler also honours 4 (Retry) and re-runs the
        ' failing statement.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carga Cód. GPS")
            Case 4 ' Retry
                Resume
            Case 5 ' RESUME NEXT
                Resume Next
        End Select
        Resume Trata_Saida

    End Sub

    ''' <summary>
    ''' Finds the payroll header of pCodPessoa for competence llCompetencia and the selected payroll
    ''' types. It then loads that GRPS row's collection fields into the gpa* members. It returns 0
    ''' on success, -2 when no header matches, and -1 when the GRPS row is missing or an error is
    ''' not resumed.
    ''' </summary>
    Private Function fBuscaGpsOrig(ByVal pCodPessoa As Integer) As Short

        Dim sSQL As String
        Dim ii As Short

        Dim rsGPS As ADODB.Recordset

        sSQL = ""

        On Error GoTo Trata_Erro

        ' The gpa* values are reset first, so a -2 or -1 result leaves them zero or empty rather
        ' than holding the previous person's data.
        gpaTipoRecolhimento = 0
        gpaCodCeiRecolhCei = ""
        gpaTipoEmpresaTomador = 0
        gpaCodCgcTomador = ""
        gpaCodCeiTomador = ""
        gpaCodGrps = 0
        gpaNroFilial = 0
        gpaCodLotacao = ""
        gpaCodRecolhimento = ""

        sSQL = "SELECT fihCodGrps, fihNroFilial, fihCodLotacao"
        sSQL = sSQL & " FROM FICHAFINANC_HEADER"

        sSQL = sSQL & " WHERE fihCodPessoa=" & pCodPessoa
        sSQL = sSQL & " AND fihDataCompet=" & llCompetencia

        ' In unified mode the company test becomes an OR group over tbEmpUnif(1..n). With "A" and
        ' "B" it gives " AND (fihCodEmpresa = 'A' OR fihCodEmpresa = 'B')".
        If Me.chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then

            sSQL = sSQL & " AND fihCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"

        Else

            For ii = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)

                If ii = 1 Then

                    sSQL = sSQL & " AND (fihCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

                Else

                    sSQL = sSQL & " OR fihCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

                End If

            Next

            sSQL = sSQL & ")"

        End If

        ' Each vtCodFolha entry becomes one parenthesized term, and the terms are joined by OR
        ' inside an outer parenthesis opened at the first entry. Entries whose vtTpFol is 2 match
        ' only on type and character. All other entries must also match their exact validity start
        ' and end dates, formatted for HSIS.BDClasse.
        For ii = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If ii = 1 Then
                If vtTpFol(ii) <> 2 Then
                    sSQL = sSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(ii), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(ii), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(ii), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(ii) & ")"
                Else
                    sSQL = sSQL & " AND ((fihTipoFolhaSecund = '" & Replace(vtCodFolha(ii), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(ii) & ")"
                End If
            Else
                If vtTpFol(ii) <> 2 Then
                    sSQL = sSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(ii), "'", "''") & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(ii), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(ii), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(ii) & ")"
                Else
                    sSQL = sSQL & " OR (fihTipoFolhaSecund = '" & Replace(vtCodFolha(ii), "'", "''") & "' AND fihCaracFolha = " & vtCaracFolha(ii) & ")"
                End If
            End If
        Next
        ' The outer parenthesis is closed only when at least one payroll type was added, which
        ' matches the opening done at ii = 1.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQL = sSQL & ")"
        End If

        ' Sorts the most recent validity first, then the latest payment date, because only the
        ' first row is read.
        sSQL = sSQL & " ORDER BY fihDtInicVigencia DESC, fihDataPagto DESC"

        rsGPS = HSIS.BDConexao.Execute(sSQL)

        If rsGPS.EOF Then
            fBuscaGpsOrig = -2
            GoTo Trata_Saida
        End If

        ' Only the first (newest) header row is used. Any other matches are ignored.
        Me.gpaCodGrps = rsGPS("fihCodGRPS").Value
        Me.gpaNroFilial = rsGPS("fihNroFilial").Value
        Me.gpaCodLotacao = rsGPS("fihCodLotacao").Value

        ' The condition follows WHERE directly, so in both branches the company test must come
        ' before the appended " AND grpCodGRPS".
        sSQL = "SELECT * FROM GPRS WHERE"

        If Me.chkProcUnif.Value = CheckBoxConstants.vbUnchecked Then

            sSQL = sSQL & " grpCodEmpresa='" & Replace(sCodEmp, "'", "''") & "'"

        Else

            For ii = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)

                If ii = 1 Then

                    sSQL = sSQL & " (grpCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

                Else

                    sSQL = sSQL & " OR grpCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

                End If

            Next

            sSQL = sSQL & ")"

        End If

        sSQL = sSQL & " AND grpCodGRPS = " & Me.gpaCodGrps

        ' The header recordset is closed before the variable is reused for the GRPS query.
        rsGPS.Close()
        rsGPS = HSIS.BDConexao.Execute(sSQL)

        If Not rsGPS.EOF Then

            gpaTipoRecolhimento = rsGPS("grpTipoRecolhimento").Value
            ' Concatenating with "" turns DBNull into an empty string for the text fields. The
            ' numeric fields are assigned directly.
            gpaCodCeiRecolhCei = "" & rsGPS("grpCodCEIRecolhCEI").Value
            gpaTipoEmpresaTomador = rsGPS("grpTipoEmpresaTomador").Value
            gpaCodCgcTomador = "" & rsGPS("grpcodcgctomador").Value
            gpaCodCeiTomador = "" & rsGPS("grpCodCeiTomador").Value
            gpaCodRecolhimento = "" & rsGPS("grpCodRecolhimento").Value

        Else

            VB6Methods.MsgBox6("GPS Inexistente!  Empresa: " & sCodEmp & "  GPS: " & Me.gpaCodGrps, MsgBoxStyle.Critical, "Crítica")

            fBuscaGpsOrig = -1
            GoTo Trata_Saida

        End If

        fBuscaGpsOrig = 0

Trata_Saida:
        If Not CBool(rsGPS Is Nothing) Then rsGPS.Close()
        rsGPS = Nothing
        Exit Function

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GPS Original")
            Case 4 ' Retry
                Resume
            Case 5 ' RESUME NEXT
                Resume Next
        End Select
        ' Any error not retried or resumed reports -1.
        fBuscaGpsOrig = -1
        Resume Trata_Saida

    End Function

    ''' <summary>
    ''' Reads company parameter 30 of HSIS.CodEmpresa to get the unified code sCodEmpUnif, and
    ''' checks that it names a real company. It then collects every company whose parameter 30 holds
    ''' the same code into tbEmpUnif. Finally it loads branch parameter 39 of those companies into
    ''' the parallel arrays tbEmp, tbFil and tbFilUni. It returns 0, or -1 after a message for any
    ''' missing, blank or invalid entry.
    ''' </summary>
    Private Function fMontaProcUnif() As Short

        Dim sSQL As String
        Dim rs As ADODB.Recordset

        Dim ii As Short
        Dim iNumEmp As Short

        Dim sNomeEmpresa As String
        Dim sNomeFilial As String

        On Error GoTo Trata_Erro

        sSQL = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND parEmpNroSequencial = 30"
        sSQL = sSQL & " ORDER BY parEmpCodEmpresa ASC"

        rs = HSIS.BDConexao.Execute(sSQL)

        ' A missing row, a null value and a blank value are all reported the same way, as a
        ' missing parameter 30.
        If Not rs.EOF Then

            If Not IsDBNull(rs("parEmpConteudoParam").Value) Then

                If Trim(rs("parEmpConteudoParam").Value) <> "" Then

                    sCodEmpUnif = Trim(rs("parEmpConteudoParam").Value)
                    sNomeEmpresa = CR77Lib.oModObj.CR_fBuscaEmpNome(sCodEmpUnif)

                    If Trim(sNomeEmpresa) = "" Then

                        VB6Methods.MsgBox6("Empresa indicada pelo Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")

                        fMontaProcUnif = -1
                        GoTo Trata_Saida

                    End If

                Else

                    VB6Methods.MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")

                    fMontaProcUnif = -1
                    GoTo Trata_Saida

                End If

            Else

                VB6Methods.MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")

                fMontaProcUnif = -1
                GoTo Trata_Saida

            End If

        Else

            VB6Methods.MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")

            fMontaProcUnif = -1
            GoTo Trata_Saida

        End If

        ' The current company's own parameter 30 also holds sCodEmpUnif, so it is included in the
        ' group.
        sSQL = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpNroSequencial = 30"
        sSQL = sSQL & " AND parEmpConteudoParam='" & Replace(sCodEmpUnif, "'", "''") & "'"

        rs.Close()
        rs = HSIS.BDConexao.Execute(sSQL)

        iNumEmp = 0

        Do While Not rs.EOF

            iNumEmp = iNumEmp + 1
            ' ReDim Preserve to the running count sizes tbEmpUnif to exactly this group at indexes
            ' 1..n. Slot 0 is unused, matching the loops that start at 1.
            ReDim Preserve tbEmpUnif(iNumEmp)
            tbEmpUnif(iNumEmp) = rs("parEmpCodEmpresa").Value

            rs.MoveNext()

        Loop

        If iNumEmp = 0 Then

            VB6Methods.MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical, "Crítica")

            fMontaProcUnif = -1
            GoTo Trata_Saida

        End If

        sSQL = "SELECT * FROM PARAMETRO_FILIAL WHERE"

        ' With companies "A" and "B" this builds " (parFilCodEmpresa = 'A' OR parFilCodEmpresa =
        ' 'B')", closed on the next line.
        For ii = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)

            If ii = 1 Then

                sSQL = sSQL & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

            Else

                sSQL = sSQL & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(ii), "'", "''") & "'"

            End If

        Next

        sSQL = sSQL & ")"
        sSQL = sSQL & " AND parFilNroSequencial = 39"

        sSQL = sSQL & " ORDER BY parFilCodEmpresa, parFilNroFilial"

        rs.Close()
        rs = HSIS.BDConexao.Execute(sSQL)

        If Not rs.EOF Then

            ' iNumEmp is reused as the row counter for the branch arrays.
            iNumEmp = 0

            Do While Not rs.EOF

                If Not IsDBNull(rs("parFilConteudoParam").Value) Then

                    If Trim(rs("parFilConteudoParam").Value) <> "" Then

                        ' The shared object's company is set before the name lookup so each branch
                        ' is looked up under its own company. It stays set to the last row's
                        ' company after the loop.
                        CR77Lib.oModObj.CR_CodEmpresa = rs("parFilCodEmpresa").Value

                        sNomeFilial = CR77Lib.oModObj.CR_fGetNomeFilial(rs("parFilNroFilial").Value)

                        ' One branch with a blank name aborts the whole build, leaving the branch
                        ' arrays only partly filled.
                        If Trim(sNomeFilial) = "" Then

                            VB6Methods.MsgBox6("Filial indicada pelo Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rs("parFilCodEmpresa").Value & "'-" & rs("parFilNroFilial").Value & ")")

                            fMontaProcUnif = -1
                            GoTo Trata_Saida

                        Else

                            ' The three arrays share an index: tbEmp(i), tbFil(i) and tbFilUni(i)
                            ' hold the company, branch number and parameter 39 content of one
                            ' branch row.
                            iNumEmp = iNumEmp + 1
                            ReDim Preserve tbEmp(iNumEmp)
                            ReDim Preserve tbFil(iNumEmp)
                            ReDim Preserve tbFilUni(iNumEmp)
                            tbEmp(iNumEmp) = rs("parFilCodEmpresa").Value
                            tbFil(iNumEmp) = rs("parFilNroFilial").Value
                            tbFilUni(iNumEmp) = rs("parFilConteudoParam").Value

                        End If

                    Else

                        VB6Methods.MsgBox6("Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rs("parFilCodEmpresa").Value & "'-" & rs("parFilNroFilial").Value & ")")

                        fMontaProcUnif = -1
                        GoTo Trata_Saida

                    End If

                Else

                    VB6Methods.MsgBox6("Parâmetro de Filial 39 inexistente!", MsgBoxStyle.Critical, "Crítica ('" & rs("parFilCodEmpresa").Value & "'-" & rs("parFilNroFilial").Value & ")")

                    fMontaProcUnif = -1
                    GoTo Trata_Saida

                End If

                rs.MoveNext()

            Loop

        Else

            VB6Methods.MsgBox6("Parâmetros de Filial 39 inexistentes!", MsgBoxStyle.Critical, "Crítica")

            fMontaProcUnif = -1
            GoTo Trata_Saida

        End If

        fMontaProcUnif = 0

Trata_Saida:
        If Not CBool(rs Is Nothing) Then rs.Close()
        rs = Nothing
        sSQL = ""
        Exit Function

Trata_Erro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaProcUnificado")
            Case 4 ' Retry
                Resume
            Case 5 ' RESUME NEXT
                Resume Next
        End Select
        ' Errors that are neither retried nor resumed end with -1, the same result as a validation
        ' failure.
        fMontaProcUnif = -1
        Resume Trata_Saida

    End Function
End Class
