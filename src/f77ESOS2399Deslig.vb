' Loads and lists payroll data for the S-2399 screen. When an event id has been set through the
' write-only property, each activation reads that event's header row, puts it as the only list
' entry and runs the search. The payroll sheets for the competence typed in the filter are listed
' in the grid by walking a calculation-parameter cursor. The module-level arrays of sheet codes,
' validity dates, types and characteristics are shared state that the subgroup sum query reads, so
' they must be filled before that function runs. Each query function reports its error, returns
' False and closes any recordset it opened.
Imports VBLibrary
Imports CR77LibLogin.HSIS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS2399Deslig
    Inherits VB6Form

    ''' <summary>
    ''' Set-only. Form_Activate reads the stored id, and any non-empty value reloads the event on
    ''' every activation.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    ''' <summary>
    ''' These are parallel arrays read from index 1 up to the upper bound of vtCodFolha, so vtTpFol,
    ''' vtCaracFolha and both validity-date arrays must cover the same indexes.
    ''' </summary>
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer

    'Vetor para utilização conforme Parametros do Calculo
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
    Dim iGrpRubMVinc As Short
    Dim iCmpUsrMVinc As Short
    Dim iMetodoRateio As Short
    Dim FolhaAberta As Boolean
    Dim idUtlFichaRateio As Short

    Dim idMltVinc As Short

    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim dtIniValidade
    Dim iTipoMatricula As Short
    Dim idRubDiasTrabCI As Short
    Dim iOrigLotacTrib As Short

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public txCampo As VB6ControlArray(Of VB6TextBox)
    Public opRet As VB6ControlArray(Of VB6OptionButton)
    Public cmdTodDes As VB6ControlArray(Of VB6CommandButton)
    Public cmdTodSel As VB6ControlArray(Of VB6CommandButton)

    Private Sub cmd5003_Click() Handles cmd5003.Click
        CR77Lib.pCarregaTempRetorno("S-2399", "S-5003", GridHeader, 36, 3, 4, 5, 7, 26, 21, 4, 24, 25)
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' Activate can fire more than once, so a non-empty id repeats the load and search each
        ' time the form is activated.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    Private Sub sCarregaTelaId()
        Dim sSql As String = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S2399_REMUN"
        ' Single quotes are doubled so the id stays inside the SQL string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        Dim rs As ADODB.Recordset
        rs = BDConexao.Execute(sSql, , 0)
        ' Only the first matching row is used. The list becomes one entry "date - time - branch",
        ' with the branch padded to four digits (7 gives "0007"), and it is selected before the
        ' search runs.
        If Not rs.EOF Then
            lstLista.Clear()
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            lstLista.Selected(0) = True
            CmdBusca_Click()
        End If
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Sums finValorMonetario for one person and competence over the rubrics of a group and
    ''' subgroup, limited to the sheets held in the module arrays. pVlrSG stays 0 when no row
    ''' matches.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim sSql As String = ""
        On Error GoTo L1
        pVlrSG = 0
        sSql = "SELECT  sum(finValorMonetario)  AS VLR"
        sSql = sSql & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSql = sSql & " WHERE finCodPessoa=" & pCodPessoa
        sSql = sSql & " AND finDataCompet =" & pCompet
        sSql = sSql & " AND grrCodGrupo = " & pGrupo
        sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"
        sSql = sSql & " AND grrCodSubGrupo = " & pSubGrupo
        Dim dVlr As Double
        Dim i As Short
        Dim rs As ADODB.Recordset
        ' Builds " AND ((first) OR (next) ...". An entry with vtTpFol = 2 matches on sheet code
        ' and characteristic only. Any other entry must also match both validity dates exactly.
        For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If i = 1 Then
                If vtTpFol(i) <> 2 Then
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & vtCodFolha(i) & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & vtCodFolha(i) & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            ElseIf vtTpFol(i) <> 2 Then
                sSql = sSql & " OR (finTipoFolhaSecund = '" & vtCodFolha(i) & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
            Else
                sSql = sSql & " OR (finTipoFolhaSecund = '" & vtCodFolha(i) & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
            End If
        Next
        ' The group is closed only if the loop opened it. With an upper bound of 0 no sheet filter
        ' is added, and the sum covers every sheet.
        If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSql = sSql & ") "
        End If
        rs = BDConexao.Execute(sSql, , 0)
        If Not rs.EOF Then
            dVlr = 0
            ' SUM yields NULL when no rows match, so dVlr keeps 0 in that case.
            If Not IsDBNull(rs.Fields("Vlr").Value) Then
                dVlr = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
            End If
            pVlrSG = dVlr
        End If
        fBuscaVlrSubGrupo = True
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
' Reports the error, returns False, then resumes at L0 so the recordset is still closed.
L1:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False
        Resume L0
    End Function

    ''' <summary>
    ''' Takes the indicator from the first header of the person in that competence whose sheet is
    ''' consolidating or of type 4, ordered by earliest validity start, then latest payment date.
    ''' Returns False with pIdMV 0 when there is none.
    ''' </summary>
    Public Function fBuscaInfDepMV(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pIdMV As Short) As Boolean
        On Error GoTo L1
        Dim rs As ADODB.Recordset
        Dim sSql As String = "SELECT  fihESIndMV"
        fBuscaInfDepMV = False
        pIdMV = 0
        sSql = sSql & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
        sSql = sSql & " fihCodPessoa=" & pCodPess
        sSql = sSql & " AND fihDataCompet = " & pCompet
        sSql = sSql & " AND fihTipoFolhaSecund = tflCodFolha"
        sSql = sSql & " AND (tflFolhaConsolidadora = 1 OR TflTipoFolha = 4)"
        sSql = sSql & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
        rs = BDConexao.Execute(sSql, , 0)
        If Not rs.EOF Then
            ' A NULL value makes CShort raise an error, which goes to L1 and returns False.
            pIdMV = CShort(rs.Fields("fihESIndMV").Value)
            fBuscaInfDepMV = True
        End If
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function
L1:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")
        fBuscaInfDepMV = False
        Resume L0
    End Function

    Private Sub sBuscaFolhas()
        On Error GoTo L1
        Dim oParamCalc As New o77ParametroCalculo
        oParamCalc.BD = BDConexao
        oParamCalc.TipoBanco = BDClasse
        Dim iTpFolha As Short
        Dim iLin As Short
        Dim iTpRegPrev As Short
        ' A result of 1 rejects the competence. The message is shown and focus returns to the
        ' filter before any grid change.
        If CR77Lib.oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = 1 Then
            CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        grCot.Rows = 1
        ' Setting Rows to 1 clears old lines. The grid is then sized to one row per 235 units of
        ' height, so a height of 2350 gives 10 rows.
        grCot.Rows = CInt(grCot.Height / 235)
        iLin = 1
        With oParamCalc
            .CodEmpresa = CodEmpresa
            .DataCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)
            .ValidFolha = 0
            .MontaSet()
            ' MontaSet opens the cursor and LeProximo advances it. A non-zero Retorno ends the
            ' loop, so LeProximo must run on every pass.
            Do While .Retorno = 0
                iTpFolha = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                iTpRegPrev = CR77Lib.oModObj.CR_f77GetTipoRegPrevFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                CR77Lib.oModObj.CR_f77GetTipoFolhaESocial(CR77Lib.P_EmpTpFolha, .CodFolha)
                ' Only sheets of type 3, or with pension regime 1 or 2, are listed. Others are
                ' skipped but still advanced past.
                If iTpFolha = 3 Or (iTpRegPrev = 1 Or iTpRegPrev = 2) Then
                    grCot.Row = iLin
                    grCot.Col = 0
                    grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' The backslash makes the dot literal, so code 105 shows as "01.05".
                    grCot.Text = VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)
                    grCot.Col = 1
                    grCot.Text = CR77Lib.oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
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
                    grCot.Text = CR77Lib.CR_fCaracFolhaLit(.CaracFolha, iTpFolha)
                    grCot.Col = 6
                    grCot.Text = .Reserva
                    iLin = iLin + 1
                    ' Adds a row whenever the next free line would fall past the end, so one empty
                    ' row always follows the last filled one.
                    If iLin > grCot.Rows - 1 Then
                        grCot.Rows = iLin + 1
                    End If
                End If
                .LeProximo()
            Loop
        End With
        ' iLin still 1 means no sheet qualified, so a placeholder goes in the name column.
        If iLin = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
        End If
        grCot.Enabled = True
' Reached on both success and error. After an error, the grid keeps the lines filled so far and is
' not re-enabled.
L0:
        grCot.Row = 1
        grCot.Col = 0
        oParamCalc = Nothing
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
        Resume L0
    End Sub

End Class
