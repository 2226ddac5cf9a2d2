' Loads the data a user picks from before an S-2299 export and wires the buttons that act on it.
' sBuscaFolhas walks an o77ParametroCalculo cursor and writes the qualifying payrolls into grCot,
' with column 2 left blank for a per-row picture mark. sCarregaLista lists earlier generations
' from ESO_S2299_REMUN for the typed competence, and sCarregaDados fills the lstDados filter
' lists. The header grid GridHeader uses column 0 as a mark column: cmdExcluiEvento shows or hides
' it with idEvExcl, and cmdDesmarcaTodos clears it. Export runs only after the privilege check in
' cmdExportacao_Click.
Imports VBLibrary

Partial Friend Class f77ESOS2299Deslig
	Inherits VB6Form
    ''' <summary>
    ''' Form-level reference period, set by sBuscaFolhas to the first date returned for the filter
    ''' competence, and kept after that method returns.
    ''' </summary>
    Dim DtRefIni As Object
    ''' <summary>
    ''' End of the reference period: one month after DtRefIni, less one day. A start on the 1st of a
    ''' 30-day month gives the 30th.
    ''' </summary>
    Dim DtRefFim As Object

    ''' <summary>
    ''' Fills grCot with the payrolls for the filter competence. Rows are added as needed, and a
    ''' placeholder row is shown when no payroll qualifies.
    ''' </summary>
    Private Sub sBuscaFolhas()
        On Error GoTo L1
        Dim oFolha As New o77ParametroCalculo
        Dim TpFolha As Short
        Dim TpRegPrev As Short
        Dim iLinha As Short

        oFolha.BD = HSIS.BDConexao
        oFolha.TipoBanco = HSIS.BDClasse

        'Verifica a competência.
        If oLib.CR_fValidaCompetencia((txeCompetFiltro.FormattedText)) = CRLib80.crEnumValCompetencia.crValCompInvalida Then
            ' Invalid competence: a message is shown and the method returns before the grid is
            ' touched or the cursor is changed.
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Cutting the grid to the header row clears old contents. It is then regrown to about as
        ' many rows as fit its height, so the visible area is filled with blank rows.
        grCot.Rows = 1
        grCot.Rows = grCot.Height / 235

        iLinha = 1

        DtRefIni = oLib.CR_fExtendCompetencia(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro))
        DtRefFim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, DtRefIni))

        With oFolha
            .CodEmpresa = HSIS.CodEmpresa

            .ValidFolha = 0

            ' The first option loads payrolls by competence through MontaSet. The other loads them
            ' by the DtRefIni–DtRefFim range through MontaSetS2299; both lead into the same
            ' Retorno/LeProximo loop below.
            If opCargaFolha(0).Value Then
                .DataCompetencia = oModObj.GetTextBoxValue(txeCompetFiltro)
                .MontaSet()
            Else
                .DtRefIni = DtRefIni
                .DtRefFim = DtRefFim
                .MontaSetS2299()
            End If

            ' Retorno stays 0 while the cursor holds a current record, and LeProximo at the end of
            ' each pass moves it on.
            Do While .Retorno = 0

                'Levanta o tipo da Folha e o Regime de previdência.
                TpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                TpRegPrev = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, .CodFolha)
                oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, .CodFolha)

                ' VB Or does not short-circuit, so all three lookups run for every record. A
                ' payroll is listed if its own type is 3, if its pension regime is 1 or 2, or if
                ' its consolidation payroll has type 3.
                If TpFolha = 3 Or (TpRegPrev = 1 Or TpRegPrev = 2) Or oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .ESCodFolhaCons) = 3 Then
                    grCot.Row = iLinha
                    grCot.Col = 0
                    grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                    grCot.Col = 1
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    ' Left empty on purpose: this column holds the per-row picture that
                    ' CmdDesTodasFolhas clears.
                    grCot.Text = ""

                    grCot.Col = 3
                    grCot.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 4
                    grCot.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)

                    grCot.Col = 5
                    grCot.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, TpFolha)

                    grCot.Col = 6
                    grCot.Text = .Reserva

                    iLinha = iLinha + 1
                    ' Grows the grid by one row only when the next write would fall past the last
                    ' row. With 10 rows (indexes 0–9), filling row 9 makes iLinha 10, so Rows
                    ' becomes 11.
                    If iLinha > grCot.Rows - 1 Then
                        grCot.Rows = iLinha + 1
                    End If

                End If
                .LeProximo()
            Loop

        End With

        ' iLinha still 1 means no record qualified, so row 1 gets a placeholder in the name column
        ' and column 0 stays blank.
        If iLinha = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If

        grCot.Enabled = True

' Shared exit for success and error. On the error path the step that enables grCot above is
' skipped.
L0:
        grCot.Row = 1
        grCot.Col = 0

        oFolha = Nothing

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        ' Resuming at L0 resets the cursor and current cell even when the load failed part way.
        Resume L0

    End Sub

    ''' <summary>
    ''' Lists the earlier generations (date, time, branch) saved in ESO_S2299_REMUN for the
    ''' competence in txeCompet, newest first. Export stays disabled until something re-enables it.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo L2
        Dim Rst As ADODB.Recordset
        Dim SQL As String
        SQL = ""
        Dim kont As Short
        Dim Competencia As String
        Dim Ano As Short
        Dim Mes As Short
        Dim DataAux As Object

        Competencia = ""
        Dim UltimoDia As Short

        cmdExportacao.Enabled = False
        iExclGeracao = False

        SSTab1.Tab = 0

        ' Runs only when the typed value is exactly six characters, read as four year characters
        ' followed by two month characters.
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            Competencia = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            ' Month 13 always skips validation. For other months the message is shown when the
            ' validation result converts to True, that is, when it is nonzero.
            If Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And CBool(oLib.CR_fValidaCompetencia(Competencia)) Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()

            Else
                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    Ano = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
                    Mes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))
                    DataAux = VB6Methods.Format6("01/" & VB6Methods.Format6(Mes, "0#", 0, 0) & "/" & Ano, "dd/mm/yyyy", 0, 0)

                    UltimoDia = oLib.CR_fUltimoDiaMes(Mes, Ano)
                    ' For normal months DataAux ends up as the last day of the month as text, and
                    ' its year and month are used as the competence filter.
                    DataAux = VB6Methods.Format6(UltimoDia & "/" & VB6Methods.Format6(Mes, "0#", 0, 0) & "/" & Ano, "dd/mm/yyyy", 0, 0)
                End If

                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & CStr(Year(DataAux)) & VB6Methods.Format6(Month(DataAux), "0#", 0, 0)
                Else
                    SQL = SQL & " AND Competencia = " & Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & "13"
                End If

                sMontaGrid()
                lstLista.Clear()

                ' The query is rebuilt from scratch here. The company code has its single quotes
                ' doubled, so a quote in the code cannot end the SQL string literal.
                SQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                SQL = SQL & " FROM ESO_S2299_REMUN"
                SQL = SQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

                ' A normal month is filtered as the four-digit year plus a two-digit month (month
                ' 7 becomes "07"). Month 13 is filtered as the typed year followed by "13".
                If CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    SQL = SQL & " AND Competencia = " & CStr(Year(DataAux)) & VB6Methods.Format6(Month(DataAux), "0#", 0, 0)
                Else
                    SQL = SQL & " AND Competencia = " & Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & "13"
                End If

                SQL = SQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                Rst = HSIS.BDConexao.Execute(SQL)

                If Not Rst.EOF Then
                    kont = 0
                    Do While Not Rst.EOF
                        ' Each entry reads "date - time - branch", with the branch padded to four
                        ' digits, so branch 12 shows as 0012.
                        lstLista.AddItem(Rst.Fields("DataGeracao").Value & " - " & Rst.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(Rst.Fields("NroFilial").Value, "000#", 0, 0), -1)
                        Rst.MoveNext()
                        kont = kont + 1
                    Loop
                End If

            End If
        End If

' Reached on every path, including when no query ran and Rst is Nothing, which is why Rst is
' checked before it is closed.
L1:
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L2:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CarregaLista", 0)
        Resume L1
        Resume

    End Sub

    ''' <summary>
    ''' Sets every item of pList to pSel and then focuses the first item. The list is hidden during
    ''' the loop so it is not redrawn once per item. On an empty list the loop does nothing and
    ''' ListIndex is left alone.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, ByVal pSel As Boolean)
        Dim Item As Short


        pList.Visible = False

        For Item = 0 To pList.ListCount - 1
            pList.set_Selected(Item, pSel)
        Next Item

        pList.Visible = True

        If pList.ListCount > 0 Then pList.ListIndex = 0

    End Sub

    ''' <summary>
    ''' Sets the alignment of all 47 GridHeader columns (0 to 46). Most are centred; columns 6, 20,
    ''' 23, 26, 28, 32, 37, 38 and 46 are left-aligned, and column 33 is right-aligned and
    ''' vertically centred.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        GridHeader.set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(38, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(39, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(40, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(41, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(42, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(43, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(44, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(45, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(46, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
    End Sub

    ''' <summary>
    ''' Refills lstDados(pIndex). Index 0 lists enabled branches, 1 lists enabled lotações of
    ''' P_EmpLotac, and 2 lists person types by the eSocial flags, with no company filter. Any other
    ''' index leaves the list unchanged.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)
        Dim rst As ADODB.Recordset
        On Error GoTo L1
        Dim RetFun As Short
        Dim vSQL As String
        vSQL = ""

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                vSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                vSQL = vSQL & " FROM " & "FILIAL"
                vSQL = vSQL & " WHERE "
                vSQL = vSQL & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

                vSQL = vSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"

                vSQL = vSQL & " ORDER BY "
                vSQL = vSQL & "filCodEmpresa ASC, filNroFilial ASC"

                rst = HSIS.BDConexao.Execute(vSQL)
                lstDados(pIndex).Clear()
                Do While Not rst.EOF
                    ' The text shows the branch number through CR_fAjustaDireita with width 4 and
                    ' "0". ItemData keeps the raw number, so a selection maps back to the branch
                    ' without parsing the text.
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(rst.Fields("filNroFilial").Value, 4, "0") & " - " & rst.Fields("filNomeFilial").Value, -1)
                    lstDados(pIndex).set_ItemData(lstDados(pIndex).NewIndex, rst.Fields("filNroFilial").Value)
                    rst.MoveNext()
                Loop


            Case 1
                vSQL = "SELECT lotCodLotacao, lotDenominacao"
                vSQL = vSQL & " FROM " & "LOTACAO"
                vSQL = vSQL & " WHERE "
                vSQL = vSQL & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"

                vSQL = vSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"

                vSQL = vSQL & " ORDER BY "
                vSQL = vSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"

                rst = HSIS.BDConexao.Execute(vSQL)
                lstDados(pIndex).Clear()
                Do While Not rst.EOF
                    ' The code is padded with spaces or cut to exactly 17 characters, so the
                    ' descriptions line up. Longer codes are truncated.
                    lstDados(pIndex).AddItem(Strings.Left(rst.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rst.Fields("lotDenominacao").Value, -1)
                    rst.MoveNext()
                Loop
            Case 2
                vSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                vSQL = vSQL & " FROM " & "TIPO_PESSOA"
                vSQL = vSQL & " WHERE "
                vSQL = vSQL & " tppESParticipaESocial = 1"
                vSQL = vSQL & " AND tppESTipoVinculo = 1"
                vSQL = vSQL & " AND (tppESTpRegimePrev = 1 or tppESTpRegimePrev = 2 )"

                vSQL = vSQL & " ORDER BY "
                vSQL = vSQL & "tppCodTipoPessoa ASC"

                rst = HSIS.BDConexao.Execute(vSQL)
                lstDados(pIndex).Clear()
                Do While Not rst.EOF
                    lstDados(pIndex).AddItem(rst.Fields("tppCodTipoPessoa").Value & " - " & rst.Fields("tppDenominacao").Value, -1)
                    rst.MoveNext()
                Loop
        End Select
L0:
        If Not rst Is Nothing Then
            rst.Close()
        End If
        rst = Nothing
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        RetFun = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' When the error handler returns 5, execution continues after the failing line. Otherwise
        ' it jumps to cleanup, which closes the recordset and restores the cursor.
        If RetFun = 5 Then Resume Next
        Resume L0
    End Sub

    Private Sub cmd5001_Click() Handles cmd5001.Click
        ' 6 * 7 + 4 evaluates to 46. This value and the other numbers are passed to
        ' pCarregaTempRetorno unchanged, and their meaning belongs to that routine.
        pCarregaTempRetorno("S-2299", "S-5001", Me.GridHeader, 6 * 7 + 4, 3, 4, 5, 7, 26, 21, 4, 24, 25)
    End Sub

    ''' <summary>
    ''' Clears the mark picture in column 0 for every row whose column 1 has text. Blank padding
    ''' rows are skipped.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim RowAtu As Short

        For RowAtu = 1 To GridHeader.Rows - 1
            GridHeader.Row = RowAtu
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next RowAtu

    End Sub

    ''' <summary>
    ''' Clears the picture in column 2 of grCot for rows with a payroll code in column 0. The
    ''' "&lt;tabela vazia&gt;" row and blank padding rows are skipped.
    ''' </summary>
    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        Dim RowAtu As Short

        For RowAtu = 1 To grCot.Rows - 1
            grCot.Row = RowAtu
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next RowAtu

    End Sub

    ''' <summary>
    ''' Toggles exclusion mode. Column width 0 hides the mark column and disables its three buttons,
    ''' width 500 shows it and enables them, and idEvExcl records which state is active.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl Then
            GridHeader.set_ColWidth(0, 0)

            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False

            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)

            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True

            idEvExcl = True

        End If

    End Sub

    ''' <summary>
    ''' Export runs only when the user holds the export privilege in lsUsrPrivInd. Otherwise the
    ''' click does nothing here.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        'Verifica os privilégios.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPriExportacao, 0) Then
            pGeraXML2299()
        End If

    End Sub

End Class
