' Form code for a screen that lists the payrolls read for a chosen competence in the grid grCot,
' fills a combo with branch parameter values and a list with people, clears list selections and
' empties the REMAG_LOG table. sBuscaFolhasEspecial validates the competence fields, then runs up
' to three reading passes through an o77ParametroCalculo object. All passes share one GoTo block,
' which returns to the right place through a stack of step codes. Along the way it sets the form
' fields FolhaAberta and fFolhasCarregadas. The loaders run parameterized ADO queries on
' HSIS.BDConexao, fill the control passed to them and close the recordset on exit.
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Fills grCot with one row per payroll read for txeCompet, then for the second competence if
    ''' one is entered, then for filtered payrolls of the month's date range. When validation fails
    ''' it shows a message, focuses the bad field and exits.
    ''' </summary>
    Private Sub sBuscaFolhasEspecial()
        ' Return stack for the shared reading block at ProximoFolhas: each caller pushes a step
        ' code before jumping there, and the block pops it to choose the label to go back to.
        Dim folhasList As Stack(Of Integer) = New Stack(Of Integer)
        On Error GoTo L_Err
        Dim iTpFolha As Short
        Dim w77ParamCalc As New o77ParametroCalculo
        Dim iFalha As Short
        Dim lPtrEsp As Short
        Dim lPtrAux As Short

        ' Reset before reading; the reading block may set it to True for a listed payroll.
        FolhaAberta = False


        ' Blank text is rejected first, and the first tab is selected so the field can take focus.
        If Trim(txeCompet.Text) = "" Then
            iFalha = oErr.CR_Msg(130, vbCritical, "Crítica")
            SSTab1.Tab = 0
            Call txeCompet.SetFocus()
            Exit Sub
        End If

        '===================================
        'COMPETENCIA
        If Val(Left(oModObj.GetTextBoxValue(txeCompet), 4)) < 1900 Or Val(Left(oModObj.GetTextBoxValue(txeCompet), 4)) > 9999 Then
            ' Reached when the first four characters give a year outside 1900 to 9999; Val of
            ' non-numeric text yields 0, so such text fails here too.
            iFalha = oErr.CR_Msg(130, vbCritical, "Crítica")
            Call txeCompet.SetFocus()
            Exit Sub
        End If
        ' The month is the last two characters compared as text, so only "01" through "12" pass:
        ' "00" sorts below "01" and "13" sorts above "12".
        If Right(oModObj.GetTextBoxValue(txeCompet), 2) < "01" Or Right(oModObj.GetTextBoxValue(txeCompet), 2) > "12" Then
            iFalha = oErr.CR_Msg(21, vbCritical, "Crítica")
            Call txeCompet.SetFocus()
            Exit Sub
        End If

        ' The second competence is optional; when present it gets the same year and month checks
        ' and must also differ from the main competence (message 535).
        If Trim(oModObj.GetTextBoxValue(txeCompet13)) <> "" Then
            If Val(Left(oModObj.GetTextBoxValue(txeCompet13), 4)) < 1900 Or Val(Left(oModObj.GetTextBoxValue(txeCompet13), 4)) > 9999 Then
                iFalha = oErr.CR_Msg(130, vbCritical, "Crítica")
                Call txeCompet13.SetFocus()
                Exit Sub
            End If
            If Right(oModObj.GetTextBoxValue(txeCompet13), 2) < "01" Or Right(oModObj.GetTextBoxValue(txeCompet13), 2) > "12" Then
                iFalha = oErr.CR_Msg(21, vbCritical, "Crítica")
                Call txeCompet13.SetFocus()
                Exit Sub
            End If

            If oModObj.GetTextBoxValue(txeCompet) = oModObj.GetTextBoxValue(txeCompet13) Then
                iFalha = oErr.CR_Msg(535, vbCritical, "Crítica")
                Call txeCompet13.SetFocus()
                Exit Sub
            End If
        End If


        'FIM DA VALIDACAO
        '=======================
        aa = CStr(CShort(Left(oModObj.GetTextBoxValue(txeCompet), 4)))
        ' CShort drops leading zeros, so a month of "03" becomes "3", and Format6 with "0#" pads
        ' it back for the date text.
        mm = CStr(CShort(Right(oModObj.GetTextBoxValue(txeCompet), 2)))
        DtInicio = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mm, "0#", 0, 0) & "/" & aa, "dd/mm/yyyy", 0, 0)
        dd = CShort(oLib.CR_fUltimoDiaMes(CShort(mm), CShort(aa)))
        ' For year 2024 and month 03, DtInicio is "01/03/2024"; if CR_fUltimoDiaMes returns 31,
        ' dtFim is "31/03/2024".
        dtFim = VBLibrary.VB6Methods.Format6(dd & "/" & VBLibrary.VB6Methods.Format6(mm, "0#", 0, 0) & "/" & aa, "dd/mm/yyyy", 0, 0)

        ' With lPtrEsp at 0 the reading block lists every record; it is set to 1 only for the
        ' third pass.
        lPtrEsp = 0
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        grCot.Clear()
        Call sMontaCabec()
        '''''''''''''''''''''''''''''''''MONTA SETTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTTT
        w77ParamCalc.BD = HSIS.BDConexao
        w77ParamCalc.CodEmpresa = sCodEmp
        w77ParamCalc.DataCompetencia = oModObj.GetTextBoxValue(txeCompet)
        w77ParamCalc.ValidFolha = 0
        ' First pass reads the main competence; pushing 1 makes the reading block come back to
        ' ProximoRetorno.
        w77ParamCalc.MontaSet()

        'LEITURA DAS FOLHAS ESPECIAIS
        lPtrAux = 1

        folhasList.Push(1) 'Indica que deve continuar na próxima etapa
        GoTo ProximoFolhas

ProximoRetorno:  '========================'
        ' Second pass runs only when the second competence field has text, and it takes the
        ' competence from llCompetencia13. With the field empty, control falls straight through to
        ' ProximoRetorno2.
        If Not Trim(txeCompet13.Text) = "" Then

            w77ParamCalc.CodEmpresa = sCodEmp
            w77ParamCalc.DataCompetencia = llCompetencia13
            w77ParamCalc.ValidFolha = 0
            w77ParamCalc.MontaSet()
            folhasList.Push(2) 'Indica que deve continuar na próxima etapa
            GoTo ProximoFolhas
        End If
ProximoRetorno2: '========================'
        ' Third pass turns the filter on and reads with MontaSetS2299 over DtInicio to dtFim,
        ' returning to ProximoRetorno3.
        lPtrEsp = 1

        '''''''''''''''CARREGA FOLHAS QUE TEM NO MES '''''''''''''''''''''''
        w77ParamCalc.CodEmpresa = sCodEmp
        w77ParamCalc.DataCompetencia = oModObj.GetTextBoxValue(txeCompet)
        w77ParamCalc.ValidFolha = 0
        w77ParamCalc.DtRefIni = DtInicio
        w77ParamCalc.DtRefFim = dtFim
        w77ParamCalc.MontaSetS2299()
        folhasList.Push(3) 'Indica que deve continuar na próxima etapa
        GoTo ProximoFolhas

ProximoRetorno3: '========================'
        ' If lPtrAux is still 1, no pass wrote a row, so a placeholder is shown and
        ' fFolhasCarregadas is False.
        If lPtrAux = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
            fFolhasCarregadas = False
        Else
            fFolhasCarregadas = True
        End If
        grCot.Enabled = True

L_Sai:     '========================='
        ' Shared exit, also reached from the error handler, which frees the reader and restores
        ' the normal cursor.
        w77ParamCalc = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L_Err:     '========================='
        ' CR_TrataErros decides the outcome: an Ignore answer resumes after the failing statement,
        ' and any other answer leaves through L_Sai.
        iFalha = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If iFalha = vbIgnore Then
            Resume Next
        End If
        Resume L_Sai


        'SUB ROTINA PARA LEITURA EM LAÇO DAS FOLHAS ESPECIAIS

ProximoFolhas: '======================='
        ' Drains the current set: each record is tested and possibly written, then .LeProximo
        ' advances until .Retorno becomes true.
        With w77ParamCalc
            Do Until .Retorno
                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)
                ' In the first two passes every record is added. In the third, only payroll type 5
                ' with CaracFolha 1 and a competence different from txeCompet is added.
                If lPtrEsp = 0 Or (lPtrEsp = 1 And iTpFolha = 5 And .CaracFolha = 1 And (oModObj.GetTextBoxValue(txeCompet) <> .DataCompetencia)) Then
                    grCot.Row = lPtrAux
                    grCot.Col = 0
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' Columns are 0 code, 1 name, 2 to 4 blank, 5 and 6 validity start and end as
                    ' dd/mm/yyyy, and 7 the text from CR_fCaracFolhaLit.
                    grCot.Text = VBLibrary.VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)

                    grCot.Col = 1
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                    grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, .CodFolha)
                    iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, .CodFolha)

                    grCot.Col = 2
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""
                    grCot.Col = 3
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""
                    grCot.Col = 4
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = ""
                    grCot.Col = 5
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtInicVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 6
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = VBLibrary.VB6Methods.Format6(.DtFimVigencia, "dd/mm/yyyy", 0, 0)
                    grCot.Col = 7
                    grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    grCot.Text = CR_fCaracFolhaLit(.CaracFolha, iTpFolha)

                    'edição de 3.0, 26/02/2015 requisito 50223
                    If oModObj.CR_f77GetFolhaProcesso(1, "000", .CodFolha) <> 2 Then
                        If Left(.Reserva, 1) = "1" Then
                            If Not FolhaAberta Then FolhaAberta = False
                        Else
                            FolhaAberta = True
                        End If
                    End If

                    lPtrAux = lPtrAux + 1
                    ' The grid grows one row at a time: with Rows 5 and lPtrAux now 5, Rows
                    ' becomes 6.
                    If lPtrAux > grCot.Rows - 1 Then
                        grCot.Rows = lPtrAux + 1
                    End If

                End If
                .LeProximo()
            Loop
        End With

        ' An empty stack means the block was entered without a pushed code; raising error 3 sends
        ' control to L_Err.
        If folhasList.Count = 0 Then
            Err.Raise(3)
        End If
        ' Returns to the label that matches the pass which jumped here.
        Select Case folhasList.Pop()
            Case 1
                GoTo ProximoRetorno
            Case 2
                GoTo ProximoRetorno2
            Case 3
                GoTo ProximoRetorno3
        End Select
    End Sub

    ''' <summary>
    ''' Unticks every collaborator. With an empty list the upper bound is -1, so the loop body never
    ''' runs.
    ''' </summary>
    Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click
        Dim nTamColList As Short
        Dim nIndice As Short

        nTamColList = lstColab.ListCount - 1
        For nIndice = 0 To nTamColList
            lstColab.Selected(nIndice) = False
        Next
    End Sub

    ''' <summary>
    ''' Unticks every branch, with the same empty-list behaviour.
    ''' </summary>
    Private Sub cmdDesmFilTodos_Click() Handles cmdDesmFilTodos.Click
        Dim nTamList As Short
        Dim nIndice As Short

        nTamList = lstFilial.ListCount - 1
        For nIndice = 0 To nTamList
            lstFilial.Selected(nIndice) = False
        Next

    End Sub

    ''' <summary>
    ''' Unticks every lotação entry.
    ''' </summary>
    Private Sub cmdDesmLotacTodos_Click() Handles cmdDesmLotacTodos.Click
        Dim nTamList As Short
        Dim nIndice As Short

        nTamList = lstLotac.ListCount - 1
        For nIndice = 0 To nTamList
            lstLotac.Selected(nIndice) = False
        Next

    End Sub

    ''' <summary>
    ''' Unticks every GRPS entry.
    ''' </summary>
    Private Sub cmdDesmGRPSTodos_Click() Handles cmdDesmGRPSTodos.Click
        Dim nTamList As Short
        Dim nIndice As Short

        nTamList = LstGRPS.ListCount - 1
        For nIndice = 0 To nTamList
            LstGRPS.Selected(nIndice) = False
        Next
    End Sub

    Private Sub cmdInicTabHist_Click() Handles cmdInicTabHist.Click
        '==================================
        'Inicializacao da Tabela de Historico de Recolhimento
        '==================================
        Dim sMsg As String
        Dim sSQL As String
        Dim iResult As Short
        sSQL = ""

        On Error GoTo sInicTabHistErr

        sMsg = "Tem Certeza ? Esta operação provocará a inicialização"
        sMsg = sMsg & " da Tabela de Históricos(SEFIP) de todas as"
        sMsg = sMsg & " empresas !"
        ' Cancel is the default button, so only an explicit OK runs the delete. The DELETE has no
        ' WHERE clause and removes every REMAG_LOG row.
        iResult = VBLibrary.VB6Methods.MsgBox6(sMsg, vbOKCancel Or vbCritical Or vbDefaultButton2, "Inicialização")
        If iResult = vbOK Then
            sSQL = "DELETE FROM REMAG_LOG"
            HSIS.BDConexao.Execute(sSQL)
        End If

        Exit Sub

sInicTabHistErr:
        '================
        iResult = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
        Select Case iResult
            Case vbRetry : Resume
            Case vbIgnore : Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' Fills pCbFil and returns 0, or returns -1 after showing message 260 if any step raises an
    ''' error.
    ''' </summary>
    Private Function fCarregaGrpFilSefip(ByVal pCbFil As VBLibrary.VB6ComboBox) As Short
        On Error GoTo fCarregaGrpFilSefip_Err
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim cmdGrpFil As ADODB.Command

        sSql = ""

        pCbFil.Clear()

        ' Reads the distinct values of branch parameter sequence 6 for the company in sCodEmp. The
        ' company is bound as a parameter, and & "" turns Nothing into an empty string.
        sSql = "SELECT DISTINCT parFilConteudoParam"
        sSql = sSql & " FROM PARAMETRO_FILIAL WHERE"
        sSql = sSql & " parFilCodEmpresa = ?"
        sSql = sSql & " AND parFilNroSequencial = 6"

        cmdGrpFil = New ADODB.Command
        cmdGrpFil.ActiveConnection = HSIS.BDConexao
        cmdGrpFil.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmdGrpFil.CommandText = sSql
        cmdGrpFil.Parameters.Append(cmdGrpFil.CreateParameter("pCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, sCodEmp & ""))
        rs = cmdGrpFil.Execute()
        Do While Not rs.EOF
            pCbFil.AddItem(rs.Fields("parFilConteudoParam").Value)
            rs.MoveNext()
        Loop

        ' Selects the first loaded value.
        pCbFil.ListIndex = 0

        fCarregaGrpFilSefip = 0
fCarregaGrpFilSefip_sai:   '===================
        ' rs is still Nothing if the error came before Execute, hence the check before closing.
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        sSql = ""
        Exit Function


fCarregaGrpFilSefip_Err:  '======================
        fCarregaGrpFilSefip = -1
        Call CR77Lib.oErr.CR_Msg(260, vbCritical, "Crítica")
        Resume fCarregaGrpFilSefip_sai
    End Function
    ''' <summary>
    ''' Reloads pLstColab with the company's natural-person registrations that are not candidates,
    ''' ordered by branch and then registration number.
    ''' </summary>
    Private Sub sCarregaColab(ByRef pLstColab As VBLibrary.VB6CheckedListBox)
        On Error GoTo sCarregaColab_Err
        Dim sSQL As String
        Dim rsColab As ADODB.Recordset
        Dim cmdColab As ADODB.Command
        Dim iFalha As Short
        sSQL = ""

        sSQL = "SELECT mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial"
        sSQL = sSQL & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS "
        sSQL = sSQL & " WHERE mteCodEmpresa = ?"
        sSQL = sSQL & " AND mteCodPessoa = pesCodPessoa"
        sSQL = sSQL & " AND pesTipoPessoa = tppCodTipoPessoa"
        sSQL = sSQL & " AND tppTipoFisJur = 1"
        sSQL = sSQL & " AND mteCandidato = 0"
        ' Unless chkInclResc is ticked, registrations whose mteUltSituacao is '3' are left out.
        If chkInclResc.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            sSQL = sSQL & " AND mteUltSituacao <> '3'"
        End If
        sSQL = sSQL & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"

        cmdColab = New ADODB.Command
        cmdColab.ActiveConnection = HSIS.BDConexao
        cmdColab.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmdColab.CommandText = sSQL
        ' The company comes from HSIS.CodEmpresa here, while fCarregaGrpFilSefip uses sCodEmp.
        cmdColab.Parameters.Append(cmdColab.CreateParameter("pCodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, HSIS.CodEmpresa & ""))
        rsColab = cmdColab.Execute()
        pLstColab.Clear()
        Do While Not rsColab.EOF
            ' Item text is the registration, name and branch, then 200 spaces and the person code
            ' passed through CR_fAjustaDireita with width 10, so the code sits at the end of the
            ' text after the padding.
            pLstColab.AddItem(rsColab.Fields("mteNroMatrExterno").Value & "  -  " & rsColab.Fields("mteNomeExtenso").Value & "  (Filial: " & rsColab.Fields("mteNroFilial").Value & ")" & Space(200) & oLib.CR_fAjustaDireita(rsColab.Fields("mteCodPessoa").Value, 10))
            rsColab.MoveNext()
        Loop

sCarregaColab_sai:   '=================
        If Not (rsColab Is Nothing) Then rsColab.Close()
        rsColab = Nothing
        Exit Sub


sCarregaColab_Err:   '==================
        ' Ignore resumes after the failing statement; any other answer closes the recordset
        ' through sCarregaColab_sai and exits.
        iFalha = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Colaboradores")
        If iFalha = vbIgnore Then
            Resume Next
        End If
        Resume sCarregaColab_sai

    End Sub

End Class
