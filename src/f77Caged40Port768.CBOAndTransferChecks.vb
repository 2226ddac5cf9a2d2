' Provides lookups for CAGED generation: the CBO code of a job, whether a person has a qualifying
' movement after the end date, and whether a branch participates. fVerifTransf builds its query
' from the current row of dsetmte, so that recordset must sit on a valid row before the call. The
' error handler of fGetCBOCargo reads dsetcgo for its message. Each lookup closes its recordset
' through a shared exit label, both on success and after an error. The two checkboxes are kept
' mutually exclusive, and a button clears the list selection.
Partial Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Its current row supplies pesCodPessoa, mteCodEmpresa and mteNroFilial to fVerifTransf.
    ''' </summary>
    Dim dsetmte As ADODB.Recordset
    Dim dsetcgo As ADODB.Recordset

    ''' <summary>
    ''' Formatted with oLib.CR_FormatData for the database in use; only movements strictly later
    ''' than this date count in fVerifTransf.
    ''' </summary>
    Dim dtFim As String
    ''' <summary>
    ''' tbEmp, tbFil and tbFilUni are read as parallel arrays from index 1: company tbEmp(i) with
    ''' branch tbFil(i) maps to unified branch tbFilUni(i).
    ''' </summary>
    Dim tbEmp() As String
    Dim tbFil() As Short
    Dim tbFilUni() As Short

    Private Function fGetCBOCargo(ByVal pCodcargo As String) As String
        Dim SqlCboCa As String
        Dim dsetCboCa As ADODB.Recordset
        Dim Ret As Short

        On Error GoTo L_fGetCBOCargo_3

        SqlCboCa = ""

        ' When P_EmpCargo is "000", jobs are looked up under that code instead of sCodEmp.
        If P_EmpCargo = "000" Then
            SqlCboCa = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & P_EmpCargo & "'"
        Else
            SqlCboCa = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        End If

        SqlCboCa = SqlCboCa & " and CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

        dsetCboCa = HSIS.BDConexao.Execute(SqlCboCa)
        ' No matching job gives an empty string, and a Null CodCBO also becomes empty through the
        ' concatenation with "".
        If dsetCboCa.EOF Then
            fGetCBOCargo = ""
        Else
            fGetCBOCargo = "" & dsetCboCa.Fields("CodCBO").Value
        End If

L_fGetCBOCargo_1:
        If Not dsetCboCa Is Nothing Then
            dsetCboCa.Close()
        End If
        dsetCboCa = Nothing

        SqlCboCa = ""

        Exit Function

L_fGetCBOCargo_3:
        Ret = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-CboCargo Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & SqlCboCa)
        ' Resume retries the failing statement and Resume Next skips it; any other result returns
        ' an empty string through the cleanup label.
        Select Case Ret
            Case 4
                Resume
            Case 5
                Resume Next
            Case Else

        End Select
        fGetCBOCargo = ""
        Resume L_fGetCBOCargo_1

    End Function

    Private Function fVerifTransf() As Short
        Dim Sql As String
        Dim dsetTrans As ADODB.Recordset
        Dim i As Short
        Dim Ret As Short

        On Error GoTo L_fVerifTransf_3

        Sql = ""

        Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetmte.Fields("pesCodPessoa").Value

        'VERIFICA TIPO
        If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            ' Unchecked means the company and branch come straight from the row.
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetmte.Fields("mteNroFilial").Value
        Else
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmpUnif, "'", "''") & "'"
            ' Example: row company "001", branch 2, with tbEmp(3)="001", tbFil(3)=2 and
            ' tbFilUni(3)=7, appends "AND hmvNroFilial = 7". With no match there is no branch
            ' filter, and several matches each add a clause.
            For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmp, 1)
                If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(i) And dsetmte.Fields("mteNroFilial").Value = tbFil(i) Then
                    Sql = Sql & " AND hmvNroFilial = " & tbFilUni(i)
                End If
            Next
        End If

        Sql = Sql & " AND hmvDataMovimentacao > " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)

        'FA,CE,FE ETC
        Sql = Sql & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        Sql = Sql & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"

        Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"

        dsetTrans = HSIS.BDConexao.Execute(Sql)
        ' A value of -1 is returned only from the error path.
        If dsetTrans.EOF Then
            '0=transferido,1=Não transferido
            fVerifTransf = 1
        Else
            fVerifTransf = 0
        End If

L_fVerifTransf_1:
        If Not dsetTrans Is Nothing Then
            dsetTrans.Close()
        End If
        dsetTrans = Nothing

        Sql = ""

        Exit Function

L_fVerifTransf_3:
        Ret = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif. Transferência")
        Select Case Ret
            Case 4
                Resume
            Case 5
                Resume Next
            Case Else

        End Select
        fVerifTransf = -1
        Resume L_fVerifTransf_1

    End Function

    'Participa da RAIS de hoje
    Private Function fVrfProcFil(ByVal pNroFilial As Short) As Short
        Dim Sql As String
        Dim dSetPar As ADODB.Recordset
        Dim Ret As Short

        On Error GoTo L_fVrfProcFil_3

        'Default participa
        fVrfProcFil = 1

        Sql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        Sql = Sql & " AND parFilNroFilial = " & pNroFilial
        Sql = Sql & " AND parFilNroSequencial = 35"

        dSetPar = HSIS.BDConexao.Execute(Sql)
        If dSetPar.EOF = False Then
            ' Only a value equal to "N" after trimming and uppercasing, such as " n ", gives 0; a
            ' missing row or any other value keeps 1.
            If UCase(Trim("" & dSetPar.Fields("parFilConteudoParam").Value)) = "N" Then
                fVrfProcFil = 0
            End If
        End If

L_fVrfProcFil_1:
        If Not dSetPar Is Nothing Then
            dSetPar.Close()
        End If
        dSetPar = Nothing

        Sql = ""


        Exit Function

L_fVrfProcFil_3:
        Ret = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verif. Partic. Filial")
        Select Case Ret
            Case 4
                Resume
            Case 5
                Resume Next
            Case Else

        End Select
        ' -1 lets callers tell a failed lookup apart from both answers.
        fVrfProcFil = -1
        Resume L_fVrfProcFil_1

    End Function

    Private Sub chkGlobal_Click() Handles chkGlobal.Click
        ' Ticking this box while the other is ticked shows message 561 and unticks the box just
        ' ticked; chkProcUnif_Click does the reverse.
        If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                'Mensagem
                oErr.CR_Msg(561, 16, "Crítica")
                chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End If

    End Sub

    Private Sub chkProcUnif_Click() Handles chkProcUnif.Click
        If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                'Mensagem
                oErr.CR_Msg(561, 16, "Crítica")
                chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            End If
        End If

    End Sub

    Private Sub cmdDesmTodos_Click() Handles cmdDesmTodos.Click
        Dim i As Short

        ' With an empty list the loop does not run.
        For i = 0 To lstTpPes.ListCount - 1
            lstTpPes.Selected(i) = False
        Next

    End Sub
End Class
