' Partial form class that lists earlier S-1200 remuneration generations for the competence typed
' in txeCompet, fills the filter lists of branches, lotações and person types, and handles the
' buttons that mark rows and start export. sCarregaLista rebuilds lstLista from ESO_S1200_REMUN
' and calls sMontaGrid first. sCarregaDados fills one lstDados list per index. cmdExcluiEvento
' toggles idEvExcl, which shows or hides the marking column 0 of GridHeader. cmdSelecionaTodos,
' cmdDesmarcaTodos and cmdGeraExclEvento are enabled only while idEvExcl is on. Export needs a
' privilege check.
Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Rebuilds lstLista with one "date - time - branch" entry per distinct generation stored for
    ''' the typed competence and the current eSocial environment, newest first. It leaves the export
    ''' button disabled.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo I_Err

        Dim rs As ADODB.Recordset
        Dim SQL As String = ""
        Dim i As Short
        Dim lsPeriodo As String = ""
        Dim liMes As Short
        Dim L_dFimComp As Object = Nothing
        Dim liAno As Short

        ' The generation and exclusion state is reset before anything is validated, so these
        ' resets happen even when the competence is rejected.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        SSTab1.Tab = 0

        ' Only a six-character competence (four-digit year then two-digit month) is processed; any
        ' other length leaves the list untouched.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            lsPeriodo = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            ' Month "13" skips the competence check. For other months, a True result from
            ' CR_fValidaCompetencia raises message 535 and returns focus to the field.
            If Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And CR77Lib.oLib.CR_fValidaCompetencia(lsPeriodo) Then
                X = CR77Lib.oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompet.SetFocus()
            Else

                ' For a regular month, L_dFimComp becomes the month's last day as dd/mm/yyyy,
                ' built from the day that CR_fUltimoDiaMes returns.
                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    liAno = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
                    liMes = Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
                    VBLibrary.VB6Methods.Format6(("01/" & VBLibrary.VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & liAno), "dd/mm/yyyy", 0, 0)
                    Dim liDia As Short = CR77Lib.oLib.CR_fUltimoDiaMes(liMes, liAno)
                    L_dFimComp = VBLibrary.VB6Methods.Format6(liDia & "/" & VBLibrary.VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & liAno, "dd/mm/yyyy", 0, 0)
                End If

                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & Year(CDate(L_dFimComp)) & VBLibrary.VB6Methods.Format6(Month(CDate(L_dFimComp)), "0#", 0, 0)
                Else
                    SQL = SQL & " AND Competencia = " & Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
                End If

                sMontaGrid()
                lstLista.Clear()
                ' SQL is rebuilt from scratch here. DISTINCT collapses the stored rows to one per
                ' generation date, time and branch.
                SQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                SQL = SQL & " FROM ESO_S1200_REMUN"
                ' Doubling single quotes keeps a quote in the company code from ending the SQL
                ' literal.
                SQL = SQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

                ' For a regular month the competence is rebuilt from L_dFimComp. For "202402" it
                ' gives Year 2024 and Month formatted "0#" as "02", so the filter is Competencia =
                ' 202402.
                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & Year(CDate(L_dFimComp)) & VBLibrary.VB6Methods.Format6(Month(CDate(L_dFimComp)), "0#", 0, 0)
                Else
                    ' Month 13 has no calendar date, so the year is taken straight from the text.
                    ' For "202313", Val("2023") & 13 gives Competencia = 202313.
                    SQL = SQL & " AND Competencia = " & Val(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) & 13
                End If

                ' Restricts the list to generations made for the eSocial environment currently
                ' selected.
                SQL = SQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)

                ' No generations for the filter means lstLista stays empty after the Clear above.
                If rs.EOF Then
                    GoTo I_Continua
                End If

                i = 0
                Do While Not rs.EOF
                    ' Branch numbers are padded to four digits, so branch 7 shows as "0007".
                    lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                    rs.MoveNext()
                    i = i + 1
                Loop
            End If
        End If

' Both the normal path and the error handler end here, so the recordset is closed and the mouse
' pointer restored either way.
I_Continua:
        If rs Is Nothing = False Then
            rs.Close()
        End If
        rs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

I_Err:
        ' The error is shown to the user and control resumes at the cleanup label, so the sub
        ' never exits with an open recordset.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CarregaLista", 0)
        Resume I_Continua
        Resume
    End Sub

    ''' <summary>
    ''' Sets every item of the given checked list to pSel, then moves the cursor to the first item
    ''' if the list has any.
    ''' </summary>
    Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)
        Dim i As Short

        ' Hiding the list while the loop runs keeps it from redrawing on each change.
        pList.Visible = False
        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next i
        pList.Visible = True
        ' The guard stops ListIndex 0 from being set on an empty list.
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fixes the alignment of GridHeader's 42 columns (0 to 41). Columns 6, 20, 25, 28, 32 and 37
    ''' are left-aligned and all others are centered; any column added or moved must be changed here
    ''' too.
    ''' </summary>
    Sub sAlinhaCamposDetalhe()

        GridHeader.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(31, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(32, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(33, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(34, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(35, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(36, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(37, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(38, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(39, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(40, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(41, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
    End Sub


    ''' <summary>
    ''' Fills lstDados(pIndex) from one table: 0 for branches, 1 for lotações, 2 for person types.
    ''' Any other index runs no query and goes straight to cleanup with rs still Nothing.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)
        Dim rs As ADODB.Recordset
        On Error GoTo I_Err_sCarregaDados
        Dim liRetorno As Short
        Dim SQL As String = ""

        ' The hourglass is reset to the default cursor in the shared cleanup at the end.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                SQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                SQL = SQL & " FROM "
                SQL = SQL & "FILIAL"
                SQL = SQL & " WHERE "
                SQL = SQL & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' A branch is listed when filHabilitado is 0 or null; any other value excludes it.
                SQL = SQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"

                SQL = SQL & " ORDER BY "
                SQL = SQL & "filCodEmpresa ASC, filNroFilial ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
                lstDados(pIndex).Clear()
                Do While Not rs.EOF
                    ' The branch number is right-justified to four digits with zeros for display,
                    ' and the raw number is kept in ItemData so callers can read it without
                    ' parsing the text.
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
                    rs.MoveNext()
                Loop

            Case 1
                SQL = "SELECT lotCodLotacao, lotDenominacao"
                SQL = SQL & " FROM "
                SQL = SQL & "LOTACAO"
                SQL = SQL & " WHERE "
                ' Lotações are filtered by CR77Lib.P_EmpLotac, not by the login company code used
                ' for branches.
                SQL = SQL & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                SQL = SQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"

                SQL = SQL & " ORDER BY "
                SQL = SQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
                lstDados(pIndex).Clear()
                Do While Not rs.EOF
                    ' Appending 17 spaces and cutting at 17 characters pads or truncates each code
                    ' to a fixed width, so "ABC" becomes "ABC" plus 14 spaces and the descriptions
                    ' line up.
                    lstDados(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)

                    rs.MoveNext()
                Loop

            Case 2
                SQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                SQL = SQL & " FROM "
                SQL = SQL & "TIPO_PESSOA"
                SQL = SQL & " WHERE "
                ' Only person types that take part in eSocial, have vínculo type 1, 2 or 3 and
                ' whose regime is not 2 are offered.
                SQL = SQL & " tppESParticipaESocial = 1"
                SQL = SQL & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2 or tppESTipoVinculo = 3)"
                SQL = SQL & " AND tppESTpRegimePrev <> 2"

                SQL = SQL & " ORDER BY "
                SQL = SQL & "tppCodTipoPessoa ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL, , 0)
                lstDados(pIndex).Clear()
                Do While Not rs.EOF
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                Loop

        End Select

' Shared cleanup for every index and for errors, since the handler resumes here.
I_Fim_sCarregaDados:
        If rs Is Nothing = False Then
            rs.Close()
        End If
        rs = Nothing

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

I_Err_sCarregaDados:
        ' A return of 5 from CR_TrataErros resumes at the statement after the failure; any other
        ' return goes to cleanup.
        liRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        If liRetorno = 5 Then Resume Next
        Resume I_Fim_sCarregaDados
    End Sub

    Private Sub cmd5001_Click() Handles cmd5001.Click
        ' Passes GridHeader with fixed column numbers that must match the grid layout; 41 is also
        ' the last column aligned in sAlinhaCamposDetalhe.
        CR77Lib.pCarregaTempRetorno("S-1200", "S-5001", Me.GridHeader, 41, 3, 4, 5, 7, 28, 21, 22, 26, 27)
    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short

        ' Row 0 is the header, so data rows start at 1.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            ' Only rows with text in column 1 have their column-0 mark picture cleared; blank rows
            ' are left as they are.
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next i

    End Sub

    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        Dim i As Short

        ' Same pattern for grCot: rows with text in column 0 have the picture in column 2 cleared.
        For i = 1 To grCot.Rows - 1
            grCot.Row = i
            grCot.Col = 0

            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next i
    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' Toggles exclusion mode. Turning it off hides column 0 by setting its width to 0 and
        ' disables the marking and exclusion buttons, but it does not clear marks already placed.
        If idEvExcl Then
            GridHeader.set_ColWidth(0, 0)
            Me.cmdSelecionaTodos.Enabled = False
            Me.cmdDesmarcaTodos.Enabled = False
            Me.cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            ' A 500-wide column 0 makes the mark pictures visible and clickable again.
            GridHeader.set_ColWidth(0, 500)
            Me.cmdSelecionaTodos.Enabled = True
            Me.cmdDesmarcaTodos.Enabled = True
            Me.cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If


    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' XML generation runs only when the user's privileges include execute for lsUsrPrivInd.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crdExecutar, 0) = True Then
            pGeraXML1200()
        End If
    End Sub


End Class
