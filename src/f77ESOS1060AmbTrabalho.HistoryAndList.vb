' Works with ESO_S1060_TAB_AMB_TRABALHO in three ways: it loads the latest exported version of one
' work environment into form fields, aligns the detail grid's columns, and lists past generation
' batches for the competência typed in txeCompet. sBuscaHistorico fills the H-prefixed fields and
' the bHistAnterior flag. sCarregaLista rebuilds lstLista and leaves cmdExportacao disabled and
' iExclGeracao False. Both methods query through HSIS.BDConexao and filter on
' gTipoAmbAtualeSocial, and every exit, including errors, passes through a ProximoRegistro label
' that closes the recordset.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Loads the latest exported record that has a receipt for one company, branch and environment
    ''' code into the H-prefixed fields. It sets bHistAnterior to True only when such a record
    ''' exists and its Operacao is neither "E" nor "A".
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodAmbiente As String)
        Dim rs As ADODB.Recordset
        Dim SQL As String
        Dim X As Short
        SQL = ""
        On Error GoTo TrataErro
        ' The fields are cleared first, so every early exit (no row, excluded operation or error)
        ' leaves empty defaults instead of values from a previous call.
        HdtIniValidade = ""
        HdtFimValidade = ""
        HtpInscAmbiente = 0
        HnrInscAmbiente = ""
        HLocalAmbiente = 0
        HDescrAmbiente = ""
        HcodLotacaoAmbiente = ""
        HnmAmb = ""
        SQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        ' Single quotes are doubled so a code with an apostrophe still forms a valid SQL literal,
        ' e.g. O'X becomes 'O''X'.
        SQL = SQL & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND NroFilial = " & pNroFilial
        SQL = SQL & " AND CodAmbiente = '" & Replace(pCodAmbiente, "'", "''") & "'"
        SQL = SQL & " AND IdentAmbiente = '0'"
        SQL = SQL & " AND Exportado = 'S'"
        SQL = SQL & " AND tpAmb = " & gTipoAmbAtualeSocial
        SQL = SQL & " AND nroRecibo Is not Null"
        ' When HSIS.BDClasse is 1, only the null check applies; other database classes also reject
        ' an empty receipt number.
        If HSIS.BDClasse <> 1 Then
            SQL = SQL & " AND nroRecibo <> '' "
        End If
        ' Sorting newest first makes the first row the latest generation, and nroRecibo orders
        ' rows that share the same date and time.
        SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
        rs = HSIS.BDConexao.Execute(SQL)
        If rs.EOF Then
            bHistAnterior = False
            GoTo ProximoRegistro
        ElseIf rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
            bHistAnterior = False
            GoTo ProximoRegistro
        Else
            bHistAnterior = True
            ' Reads the table again, keyed on the date and time of the first row plus the same
            ' company, branch and code filters. Unlike the first query, it does not filter on
            ' tpAmb. The fields below come from the first row of this second result.
            SQL = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
            SQL = SQL & " WHERE "
            ' The date passes through oLib.CR_FormatData with HSIS.BDClasse so the literal fits
            ' the database's date syntax, while HoraGeracao is compared as a quoted string.
            SQL = SQL & " DataGeracao = " & oLib.CR_FormatData(rs.Fields("DataGeracao").Value, HSIS.BDClasse)
            SQL = SQL & " AND HoraGeracao = '" & rs.Fields("HoraGeracao").Value & "'"
            SQL = SQL & " AND CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND NroFilial = " & pNroFilial
            SQL = SQL & " AND CodAmbiente = '" & Replace(pCodAmbiente, "'", "''") & "'"
            SQL = SQL & " AND IdentAmbiente = '0'"
            SQL = SQL & " AND Exportado = 'S'"
            SQL = SQL & " AND nroRecibo Is not Null"
            If HSIS.BDClasse <> 1 Then
                SQL = SQL & " AND nroRecibo <> '' "
            End If
            SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
            ' The first recordset is closed before rs is reassigned. If the next Execute fails, rs
            ' is Nothing and the cleanup skips Close.
            rs.Close()
            rs = Nothing
            rs = HSIS.BDConexao.Execute(SQL)
            ' Each nullable column maps to "" or 0, so the H fields never hold DBNull.
            If IsDBNull(rs.Fields("dtIniValidade").Value) Then
                HdtIniValidade = ""
            Else
                HdtIniValidade = rs.Fields("dtIniValidade").Value
            End If
            If IsDBNull(rs.Fields("dtFimValidade").Value) Then
                HdtFimValidade = ""
            Else
                HdtFimValidade = rs.Fields("dtFimValidade").Value
            End If
            If IsDBNull(rs.Fields("tpInscAmbiente").Value) Then
                HtpInscAmbiente = 0
            Else
                HtpInscAmbiente = rs.Fields("tpInscAmbiente").Value
            End If
            If IsDBNull(rs.Fields("nrInscAmbiente").Value) Then
                HnrInscAmbiente = ""
            Else
                HnrInscAmbiente = rs.Fields("nrInscAmbiente").Value
            End If

            If IsDBNull(rs.Fields("LocalAmbiente").Value) Then
                HLocalAmbiente = 0
            Else
                HLocalAmbiente = rs.Fields("LocalAmbiente").Value
            End If
            ' The description is spread over the columns DescrAmbiente0 to DescrAmbiente23, which
            ' are joined in that order with no separator. When DescrAmbiente0 is null, the join is
            ' skipped and the description stays "".
            If IsDBNull(rs.Fields("DescrAmbiente0").Value) Then
                HDescrAmbiente = ""
            Else
                HDescrAmbiente = rs.Fields("DescrAmbiente0").Value & "" & rs.Fields("DescrAmbiente1").Value & "" & rs.Fields("DescrAmbiente2").Value & "" & rs.Fields("DescrAmbiente3").Value
                HDescrAmbiente = HDescrAmbiente & "" & rs.Fields("DescrAmbiente4").Value & "" & rs.Fields("DescrAmbiente5").Value & "" & rs.Fields("DescrAmbiente6").Value & "" & rs.Fields("DescrAmbiente7").Value
                HDescrAmbiente = HDescrAmbiente & "" & rs.Fields("DescrAmbiente8").Value & "" & rs.Fields("DescrAmbiente9").Value & "" & rs.Fields("DescrAmbiente10").Value & "" & rs.Fields("DescrAmbiente11").Value
                HDescrAmbiente = HDescrAmbiente & "" & rs.Fields("DescrAmbiente12").Value & "" & rs.Fields("DescrAmbiente13").Value & "" & rs.Fields("DescrAmbiente14").Value & "" & rs.Fields("DescrAmbiente15").Value
                HDescrAmbiente = HDescrAmbiente & "" & rs.Fields("DescrAmbiente16").Value & "" & rs.Fields("DescrAmbiente17").Value & "" & rs.Fields("DescrAmbiente18").Value & "" & rs.Fields("DescrAmbiente19").Value
                HDescrAmbiente = HDescrAmbiente & "" & rs.Fields("DescrAmbiente20").Value & "" & rs.Fields("DescrAmbiente21").Value & "" & rs.Fields("DescrAmbiente22").Value & "" & rs.Fields("DescrAmbiente23").Value
            End If
            If IsDBNull(rs.Fields("nmAmb").Value) Then
                HnmAmb = ""
            Else
                HnmAmb = rs.Fields("nmAmb").Value
            End If
            If IsDBNull(rs.Fields("codLotacaoAmbiente").Value) Then
                HcodLotacaoAmbiente = ""
            Else
                HcodLotacaoAmbiente = rs.Fields("codLotacaoAmbiente").Value
            End If
        End If

' This is the shared exit for the normal, no-history and error paths, and it closes the recordset
' if one is open.
ProximoRegistro:

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub
TrataErro:
        ' oErr.CR_TrataErros chooses the recovery: 4 retries the failing statement, 5 continues
        ' with the statement after it, and any other result abandons the lookup through the
        ' cleanup label.
        X = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
        Select Case X
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        Resume ProximoRegistro
        Resume


    End Sub
    ''' <summary>
    ''' Sets the alignment of the 34 GridHeader columns, 0 to 33: all are centred except 22, 24 and
    ''' 28, which are left-aligned.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

    End Sub
    ''' <summary>
    ''' Refills lstLista, newest first, with the generation batches (date, time, branch) of the
    ''' current company up to the end of the competência in txeCompet.
    ''' </summary>
    Public Sub sCarregaLista()
        Dim Sql As String
        Dim rs As ADODB.Recordset
        Dim il As Short
        Dim Competencia As String
        Dim lIntAno As Short
        Dim lIntMes As Short
        Dim lIntDia As Short
        Dim lDtaPrimeiroDia As Object
        Dim lDtaUltimoDia As Object
        On Error GoTo TrataErro
        ' The export button is disabled and iExclGeracao is reset on every call, even when the
        ' competência is incomplete or invalid and lstLista is left unchanged.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        ' A value of any length other than six characters returns silently with no message. At
        ' that point rs is still Nothing, so the cleanup skips Close.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then
            GoTo ProximoRegistro
        End If
        ' For a six-character value, the first four characters plus the last two rebuild the value
        ' itself. When oLib.CR_fValidaCompetencia returns nonzero, message 535 is shown and focus
        ' goes back to the field.
        Competencia = Strings.Left(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 4) & Strings.Right(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2)
        If oLib.CR_fValidaCompetencia(Competencia) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo ProximoRegistro
        End If
        ' lIntMes takes the first four characters and lIntAno the last two; for the value 202403
        ' this gives lIntMes 2024 and lIntAno 3.
        lIntMes = Strings.Left(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 4)
        lIntAno = Strings.Right(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2)
        ' Builds dd/mm/yyyy strings for both bounds. With lIntMes 2024 and lIntAno 3, the first
        ' day is 01/03/2024; if oLib.CR_fUltimoDiaMes returns 31, the last day is 31/03/2024.
        lDtaPrimeiroDia = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(lIntAno, "0#", 0, 0) & "/" & lIntMes, "dd/mm/yyyy", 0, 0)
        lIntDia = oLib.CR_fUltimoDiaMes(lIntAno, lIntMes)
        lDtaUltimoDia = VBLibrary.VB6Methods.Format6(lIntDia & "/" & VBLibrary.VB6Methods.Format6(lIntAno, "0#", 0, 0) & "/" & lIntMes, "dd/mm/yyyy", 0, 0)
        lstLista.Clear()

        Sql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        Sql = Sql & " FROM ESO_S1060_TAB_AMB_TRABALHO"
        Sql = Sql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' The SQL applies only the upper date bound; the loop below enforces the lower one.
        Sql = Sql & " AND DataGeracao  <= " & oLib.CR_FormatData(lDtaUltimoDia, HSIS.BDClasse)
        Sql = Sql & " AND tpAmb = " & gTipoAmbAtualeSocial
        Sql = Sql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        rs = HSIS.BDConexao.Execute(Sql)
        If Not rs.EOF Then
            il = 0
            Do While Not rs.EOF
                ' Each entry reads "date - time - branch", with the branch padded to four digits,
                ' so 7 becomes 0007.
                lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                ' DateDiff is positive when DataGeracao is before the first day, so the loop stops
                ' right after adding the first older batch. The list therefore holds every batch
                ' in the competência plus the latest one before it.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, lDtaPrimeiroDia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    Exit Do
                End If
                rs.MoveNext()
                il = il + 1
            Loop
        End If
' This cleanup is shared by the early exits and the error handler, and it also restores the
' default mouse pointer.
ProximoRegistro:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' The error is shown under the caption "Competência", and the method ends through the
        ' cleanup without retrying.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume ProximoRegistro
    End Sub
End Class
