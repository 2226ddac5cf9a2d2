' Validates one or two competence periods typed as year-and-month, then fills the grCot grid with
' the payroll sheets of those periods and sets the form flags FolhaAberta and fFolhasCarregadas.
' The rest of the file holds handlers that clear every selection in three lists, a confirmed wipe
' of the REMAG_LOG table, and loaders that fill a combo with distinct branch-group values and a
' checked list with collaborators. sBuscaFolhas emulates GoSub with a stack of return codes. It
' pushes a code, jumps to the shared CarregaFolhas block, and that block pops the code to jump
' back to Retorno1 or Retorno2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Each validation failure shows a message, moves focus to the bad field and exits before the
    ''' grid is touched.
    ''' </summary>
    Private Sub sBuscaFolhas()
        Dim stkGoSub As New System.Collections.Generic.Stack(Of Integer)
        On Error GoTo GrError
        Dim oParm As o77ParametroCalculo
        Dim iTipoFolha As Short
        Dim iLinha As Short
        Dim rc As Short

        oParm = New o77ParametroCalculo

        FolhaAberta = False

        If Trim(txeCompet.Text) = "" Then
            rc = CR77Lib.oErr.CR_Msg(130, vbCritical, "Crítica")
            SSTab1.Tab = 0
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The first four characters are read as the year, so "189912" gives 1899, which fails with
        ' message 130.
        If Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) < 1900 Or Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) > 9999 Then
            rc = CR77Lib.oErr.CR_Msg(130, vbCritical, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The month is compared as text, so "00" and "13" are both rejected with message 21, while
        ' "01" through "12" pass.
        If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) < "01" Or VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) > "12" Then
            rc = CR77Lib.oErr.CR_Msg(21, vbCritical, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' The second competence is optional and is checked only when filled in; it must also
        ' differ from the first one.
        If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13)) <> "" Then
            If Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 4)) < 1900 Or Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 4)) > 9999 Then
                rc = CR77Lib.oErr.CR_Msg(130, vbCritical, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If

            If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 2) < "01" Or VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13), 2) > "12" Then
                rc = CR77Lib.oErr.CR_Msg(21, vbCritical, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If

            If CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet) = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13) Then
                rc = CR77Lib.oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompet13.SetFocus()
                Exit Sub
            End If
        End If

        ' The hourglass set here is reset in GrFecha on both the normal and the error path.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        grCot.Clear()
        sMontaCabec()

        oParm.BD = CR77LibLogin.HSIS.BDConexao
        oParm.CodEmpresa = sCodEmp
        oParm.DataCompetencia = CInt(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))
        oParm.ValidFolha = 0
        oParm.MontaSet()

        ' Rows are written from 1 up, and the same counter carries over into the second pass, so
        ' the second competence's sheets are appended below the first.
        iLinha = 1
        ' Code 1 makes CarregaFolhas return to Retorno1.
        stkGoSub.Push(1)
        GoTo CarregaFolhas
Retorno1:
        If Trim(txeCompet13.Text) <> "" Then
            oParm.CodEmpresa = sCodEmp
            ' The second pass takes its date from the form field llCompetencia13, not from the
            ' txeCompet13 text.
            oParm.DataCompetencia = llCompetencia13
            oParm.ValidFolha = 0
            oParm.MontaSet()
            stkGoSub.Push(2)
            GoTo CarregaFolhas
        End If
Retorno2:
        ' If iLinha is still 1, neither pass wrote a row.
        If iLinha = 1 Then
            grCot.Row = 1
            grCot.Col = 1
            grCot.Text = "<tabela vazia>"
            fFolhasCarregadas = False
        Else
            fFolhasCarregadas = True
        End If

        grCot.Enabled = True

GrFecha:
        oParm = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' A handler result of 5 resumes at the statement after the error; any other result jumps to
' cleanup.
GrError:
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If rc = 5 Then
            Resume Next
        End If
        Resume GrFecha

CarregaFolhas:
        With oParm
            ' The loop relies on MontaSet having positioned oParm; LeProximo advances it until
            ' Retorno becomes nonzero.
            Do While .Retorno = 0
                grCot.Row = iLinha
                grCot.Col = 0
                grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VBLibrary.VB6Methods.Format6(.CodFolha, "0#\.0#", 0, 0)
                grCot.Col = 1
                grCot.CellAlignment = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = CR77Lib.oModObj.CR_fGetNomeFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
                ' The sheet type is kept for column 7, where it is combined with CaracFolha to
                ' build the characteristic text.
                iTipoFolha = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, .CodFolha)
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
                grCot.Text = CR77Lib.CR_fCaracFolhaLit(.CaracFolha, iTipoFolha)

                ' FolhaAberta becomes True for a sheet whose process status is not 2 and whose
                ' Reserva does not start with "1". Once True, it stays True for the rest of the
                ' call.
                If CR77Lib.oModObj.CR_f77GetFolhaProcesso(1, "000", .CodFolha) <> 2 Then
                    If VB.Left(.Reserva, 1) = "1" Then
                        If Not FolhaAberta Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If

                iLinha = iLinha + 1
                ' This keeps one spare row at the bottom. For example, with Rows = 2, writing row
                ' 1 makes iLinha 2, which exceeds Rows - 1 = 1, so Rows grows to 3.
                If iLinha > grCot.Rows - 1 Then
                    grCot.Rows = iLinha + 1
                End If
                .LeProximo()
            Loop
        End With
        ' An empty stack raises error 3, which lands in GrError instead of falling through.
        If stkGoSub.Count = 0 Then Err.Raise(3)
        Select Case stkGoSub.Pop()
            Case 1
                GoTo Retorno1
            Case 2
                GoTo Retorno2
        End Select
    End Sub

    ''' <summary>
    ''' The Short index limits this loop to 32767 items; the same holds for the two handlers below.
    ''' </summary>
    Private Sub cmdDesColTodos_Click() Handles cmdDesColTodos.Click
        Dim iCol As Short

        For iCol = 0 To (lstColab.ListCount) - 1
            lstColab.set_Selected(iCol, False)
        Next
    End Sub

    Private Sub cmdDesmFilTodos_Click() Handles cmdDesmFilTodos.Click
        Dim iCol As Short

        For iCol = 0 To (lstFilial.ListCount) - 1
            lstFilial.set_Selected(iCol, False)
        Next
    End Sub

    Private Sub cmdDesmLotacTodos_Click() Handles cmdDesmLotacTodos.Click
        Dim iCol As Short

        For iCol = 0 To (lstLotac.ListCount) - 1
            lstLotac.set_Selected(iCol, False)
        Next
    End Sub

    ''' <summary>
    ''' The Cancel button is the default. Only OK runs the DELETE, which has no WHERE clause and
    ''' removes every row of REMAG_LOG.
    ''' </summary>
    Private Sub cmdInicTabHist_Click() Handles cmdInicTabHist.Click
        Dim SqlCmd As String
        SqlCmd = ""
        Dim rc As Short
        Dim sMens As String
        sMens = ""
        On Error GoTo GrError
        sMens = "Tem Certeza ? Esta operação provocará a inicialização"
        sMens = sMens & " da Tabela de Históricos(SEFIP) de todas as"
        sMens = sMens & " empresas !"

        rc = VBLibrary.VB6Methods.MsgBox6(sMens, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, "Inicialização")
        If rc = MsgBoxResult.Ok Then
            SqlCmd = "DELETE FROM REMAG_LOG"
            CR77LibLogin.HSIS.BDConexao.Execute(SqlCmd)
        End If

        Exit Sub
GrError:

        ' A result of 4 retries the failing statement and 5 skips it; any other result leaves the
        ' sub.
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
        If rc = 4 Then
            Resume
        ElseIf rc = 5 Then
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 after filling the combo with the distinct values of parameter sequence 6 for the
    ''' company in sCodEmp. Any error shows message 260 and returns -1.
    ''' </summary>
    Private Function fCarregaGrpFilSefip(ByVal pCbFil As VBLibrary.VB6ComboBox) As Short
        Dim SqlCmd As String
        Dim tbGrpFil As ADODB.Recordset

        SqlCmd = ""
        On Error GoTo GrError
        pCbFil.Clear()

        SqlCmd = "SELECT DISTINCT parFilConteudoParam"
        SqlCmd = SqlCmd & " FROM PARAMETRO_FILIAL WHERE"
        ' Single quotes in the company code are doubled, so the value stays inside the SQL string
        ' literal.
        SqlCmd = SqlCmd & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        SqlCmd = SqlCmd & " AND parFilNroSequencial = 6"

        tbGrpFil = CR77LibLogin.HSIS.BDConexao.Execute(SqlCmd, , 0)

        Do While Not tbGrpFil.EOF
            pCbFil.AddItem(CStr(tbGrpFil.Fields("parFilConteudoParam").Value))
            tbGrpFil.MoveNext()
        Loop

        ' The first loaded value is selected as the default.
        pCbFil.ListIndex = 0

        fCarregaGrpFilSefip = 0

GrFecha:
        ' The recordset is closed on both the success and the error path, since GrError resumes
        ' here.
        If tbGrpFil IsNot Nothing Then tbGrpFil.Close()

        tbGrpFil = Nothing
        SqlCmd = ""

        Exit Function

GrError:

        fCarregaGrpFilSefip = -1

        CR77Lib.oErr.CR_Msg(260, vbCritical, "Crítica")

        Resume GrFecha
    End Function

    ''' <summary>
    ''' Each item holds the external registration number, the name and the branch, then 200 spaces
    ''' and the person code right-aligned to 10 characters at the end of the text.
    ''' </summary>
    Private Sub sCarregaColab(ByRef pLstColab As VBLibrary.VB6CheckedListBox)
        Dim SqlCmd As String
        Dim tbColab As ADODB.Recordset
        Dim rc As Short

        SqlCmd = ""
        On Error GoTo GrError

        SqlCmd = "SELECT mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial"
        SqlCmd = SqlCmd & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS "
        ' The filter uses the login's company code, not the form's sCodEmp used by the combo
        ' loader.
        SqlCmd = SqlCmd & " WHERE mteCodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        SqlCmd = SqlCmd & " AND mteCodPessoa = pesCodPessoa"
        SqlCmd = SqlCmd & " AND pesTipoPessoa = tppCodTipoPessoa"

        ' Only individual persons who are not candidates are listed.
        SqlCmd = SqlCmd & " AND tppTipoFisJur = 1"
        SqlCmd = SqlCmd & " AND mteCandidato = 0"

        ' With the checkbox cleared, collaborators whose last situation is '3' are left out.
        If chkInclResc.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            SqlCmd = SqlCmd & " AND mteUltSituacao <> '3'"
        End If

        ' Ordering by branch, then registration number, groups the list by branch.
        SqlCmd = SqlCmd & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"
        tbColab = CR77LibLogin.HSIS.BDConexao.Execute(SqlCmd, , 0)

        pLstColab.Clear()

        Do While Not tbColab.EOF
            pLstColab.AddItem(CStr(tbColab.Fields("mteNroMatrExterno").Value & "  -  " & tbColab.Fields("mteNomeExtenso").Value & "  (Filial: " & tbColab.Fields("mteNroFilial").Value & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(CStr(tbColab.Fields("mteCodPessoa").Value), 10, "")))
            tbColab.MoveNext()
        Loop

GrFecha:
        If tbColab IsNot Nothing Then tbColab.Close()

        tbColab = Nothing

        Exit Sub
GrError:

        ' As in sBuscaFolhas, a result of 5 resumes at the next statement and any other result
        ' closes the recordset and exits.
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Colaboradores")
        If rc = 5 Then
            Resume Next
        End If
        Resume GrFecha
    End Sub
End Class
