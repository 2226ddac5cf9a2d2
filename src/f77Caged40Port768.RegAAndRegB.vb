' Builds the fixed-width "A" and "B" records of a CAGED file in the TD_Caged40_A and TD_Caged40_B
' field sets, previews generated data through a report, and selects every entry of a list.
' fGeraRegA and fGeraRegB read the same form-level state (competence, sequence number, address
' parts, declaration flags), and both return 0 on success or -1 on failure. When opTpProc(0) is
' selected and global parameter 87 is filled, fGeraRegA reloads address and phone data from FILIAL
' and PARAMETRO_FILIAL into those shared fields. A later fGeraRegB call therefore writes that
' reloaded address and alt_ender.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CRRelMgr80
Imports VBLibrary.VB6Methods

Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    '
    'INCLUSAO DA FORMATACAO DO 1. DECLARANTE
    '
    'INCLUSAO DA FORMATACAO DO ULTIMO DECLARANTE
    '
    'DADOS ENDERECO
    '
    '
    '
    '

    Private Sub cmdRelEsp_Click() Handles cmdRelEsp.Click
        ' Any run-time error jumps to TrataErro, which reports the error and restores the cursor
        ' that was set to hourglass below.
        On Error GoTo TrataErro
        '
        Call CR_s77SetRPreviewDim(Report1, "Geração Caged")
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        '
        If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            ' An empty selection formula lets the report list every company's rows when the global
            ' box is checked.
            Report1.SelectionFormula = ""
        Else
            ' Otherwise only CAGED_ESPELHO rows whose cgeCodEmpresa equals sCodEmp are shown.
            Report1.SelectionFormula = "{CAGED_ESPELHO.cgeCodEmpresa} = '" & sCodEmp & "'"
        End If
        '
        Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 0)
        ' Formula slots 0 and 1 carry the session company name and the competence string into the
        ' report.
        Report1.SetFormula("Compet= '" & lsDtCompet & "'", 1)
        Report1.ReportFileName = CR_f76MontaNomeExterno("rrescg", False, 0)
        '
        If Not Report1.Action(1) Then
            ' Action(1) returning False is shown through CR_ExibeErros using the report's own
            ' error code and message.
            Call oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
        End If
        '
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        '
        Exit Sub
        '
TrataErro:
        '
        Call oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Impressão")
        ' The cursor is restored on the error path too, since the normal path's reset is skipped.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        '
    End Sub
    Private Sub CmdSelTodos_Click() Handles cmdSelTodos.Click
        Dim iAux As Short
        '
        For iAux = 0 To Me.lstTpPes.ListCount - 1
            ' Every index from 0 to ListCount - 1 is marked, so an empty list leaves the loop
            ' without changes.
            Me.lstTpPes.Selected(iAux) = True
        Next
        '
    End Sub
    '
    Private Function fGeraRegA() As Short
        Dim i As Short
        Dim sTelefone As String
        Dim j As Short
        '
        Dim rs, rs1 As ADODB.Recordset
        Dim sFilial As String
        Dim sCodEmpresa As String
        Dim iNrFilial As Short
        Dim sSql As String
        '
        On Error GoTo TrataErro
        '
        sFilial = ""
        '
        TD_Caged40_A.cgaTpReg.Value = Space(1)
        ' The reset block gives every field its full width, with spaces for text and zeros for
        ' numbers, so any value a later step skips still fills its positions.
        TD_Caged40_A.cgaTpLayout.Value = Space(5)
        TD_Caged40_A.cgaFiller0.Value = Space(2)
        TD_Caged40_A.cgaMeio.Value = String6(1, "0")
        TD_Caged40_A.cgaMes.Value = String6(2, "0")
        TD_Caged40_A.cgaAno.Value = String6(4, "0")
        TD_Caged40_A.cgaAltera.Value = String6(1, "0")
        TD_Caged40_A.cgaNumSeq.Value = String6(5, "0")
        TD_Caged40_A.cgaTpIdent.Value = String6(1, "0")
        TD_Caged40_A.cgaIdentif.Value = String6(14, "0")
        TD_Caged40_A.cgaNomEmp.Value = Space(35)
        TD_Caged40_A.cgaEndEmp.Value = Space(40)
        TD_Caged40_A.cgaCEP.Value = String6(8, "0")
        TD_Caged40_A.cgaEstado.Value = Space(2)
        TD_Caged40_A.cgaDDD.Value = String6(4, "0")
        TD_Caged40_A.cgaFone.Value = String6(8, "0")
        TD_Caged40_A.cgaRamal.Value = String6(5, "0")
        TD_Caged40_A.cgaTotRegB.Value = String6(5, "0")
        TD_Caged40_A.cgaTotRegC.Value = String6(5, "0")
        TD_Caged40_A.cgaFiller1.Value = Space(92)
        '
        TD_Caged40_A.cgaTpReg.Value = "A"
        ' The fixed values follow: record type "A", layout tag "L2009" and medium "2".
        TD_Caged40_A.cgaTpLayout.Value = "L2009"
        TD_Caged40_A.cgaFiller0.Value = Space(2)
        TD_Caged40_A.cgaMeio.Value = "2"
        ' lsDtCompet is read as year in characters 1-4 and month in characters 5-6, so a "YYYYMM"
        ' value splits into Ano and Mes.
        TD_Caged40_A.cgaMes.Value = Mid(lsDtCompet, 5, 2)
        TD_Caged40_A.cgaAno.Value = Mid(lsDtCompet, 1, 4)
        '
        If alt_ender = "1" Then
            ' alt_ender "1" becomes "2"; any other value, empty included, becomes "1".
            TD_Caged40_A.cgaAltera.Value = "2"
        Else
            TD_Caged40_A.cgaAltera.Value = "1"
        End If
        '
        TD_Caged40_A.cgaNumSeq.Value = Format6(vrNrSeq, "00000", 0, 0)
        '
        If opTpProc(0).Value = True Then
            ' Option 0 uses the company's inscription type and session name; the other option uses
            ' the filial's.
            TD_Caged40_A.cgaTpIdent.Value = tipo_inscr
            TD_Caged40_A.cgaNomEmp.Value = oLib.CR_fEliminaAcentos(HSIS.NomeEmpresa, True)
        Else
            TD_Caged40_A.cgaTpIdent.Value = tipoFilial
            TD_Caged40_A.cgaNomEmp.Value = oLib.CR_fEliminaAcentos(NomeFilial, True)
        End If
        ' Zeros are prefixed and the rightmost 14 characters kept, so "12345" becomes
        ' "00000000012345", and a longer value loses its leading characters.
        TD_Caged40_A.cgaIdentif.Value = VB.Right("00000000000000" & inscr_filial_conv, 14)
        '
        TD_Caged40_A.cgaEndEmp.Value = oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
        TD_Caged40_A.cgaCEP.Value = Format6(cep, "00000000", 0, 0)
        TD_Caged40_A.cgaEstado.Value = oLib.CR_fEliminaAcentos(estado, True)
        TD_Caged40_A.cgaDDD.Value = Format6(dddtelef, "0000", 0, 0)
        TD_Caged40_A.cgaFone.Value = Format6(nroTelef, "00000000", 0, 0)
        TD_Caged40_A.cgaRamal.Value = Format6(ramalTelef, "00000", 0, 0)
        ' Both totals are written as zeros by this function.
        TD_Caged40_A.cgaTotRegB.Value = String6(5, "0")
        TD_Caged40_A.cgaTotRegC.Value = String6(5, "0")
        TD_Caged40_A.cgaFiller1.Value = Space(92)
        '
        If opTpProc(0).Value = True Then
            'Retorna filial
            i = oFAD.CR_fGetParamGEF(0, "", 0, 87, sFilial)
            ' Without parameter 87 the values set above stay in the record.
            If sFilial <> "" Then
                ' The parameter is split at "-", so "001-3" gives company "001" and filial 3. With
                ' no "-" i is 0, Mid gets length -1 and raises an error, which lands in TrataErro.
                i = InStr(sFilial, "-")
                sCodEmpresa = Mid(sFilial, 1, i - 1)
                iNrFilial = Val(Mid$(sFilial, i + 1))
                'Dados Filial
                sSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(sCodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND filNroFilial = " & iNrFilial
                rs = HSIS.BDConexao.Execute(sSql, , 0)
                ' A missing filial row stops generation with -1 after closing the recordset.
                If rs.EOF = True Then
                    MsgBox6("Parâmetro Global 87 inválido! Empresa/Filial inexistente (" & sFilial & ")", vbCritical, "Crítica")
                    rs.Close()
                    fGeraRegA = -1
                    Exit Function
                End If
                'Parametro Filial
                sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND parFilNroFilial = " & iNrFilial
                ' Only the PARAMETRO_FILIAL row with sequence 12 is read; its content becomes
                ' alt_ender.
                sSql = sSql & " AND parFilNroSequencial = " & 12
                rs1 = HSIS.BDConexao.Execute(sSql, , 0)
                If rs1.EOF Then
                    MsgBox6("Parâmetros de Filial inexistentes! CAGED - PesquisaParFilial  " & sCodEmpresa & "-" & iNrFilial, vbCritical, "Crítica")
                    rs1.Close()
                    rs.Close()
                    fGeraRegA = -1
                    Exit Function
                End If
                '
                alt_ender = VB.Trim(rs1.Fields("parFilConteudoParam").Value)
                rs1.Close()
                If alt_ender = "1" Then
                    TD_Caged40_A.cgaAltera.Value = "2"
                Else
                    TD_Caged40_A.cgaAltera.Value = "1"
                End If
                '
                'Filial
                If oModObj.CR_fGetTipoEmpresa(sCodEmpresa) = "1" Then
                    TD_Caged40_A.cgaTpIdent.Value = "1"
                Else
                    TD_Caged40_A.cgaTpIdent.Value = "3"
                End If
                TD_Caged40_A.cgaNomEmp.Value = oModObj.CR_fBuscaEmpNome(sCodEmpresa)
                TD_Caged40_A.cgaIdentif.Value = VB.Right("00000000000000" & rs.Fields("filCGCCompleto").Value, 14)
                ' The street is the description looked up for the street-type code followed by the
                ' street name. Like the lines after it, this replaces the shared address fields.
                rua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rs.Fields("filCodTipoLogradouro").Value, 0) & " " & rs.Fields("filEndRua").Value
                numero = Trim("" & rs.Fields("filEndNumero").Value)
                complem = Trim("" & rs.Fields("filEndComplem").Value)
                cep = Trim("" & rs.Fields("filEndCEP").Value)
                estado = Trim("" & rs.Fields("filEndEstado").Value)
                ramalTelef = "" & rs.Fields("filRamal").Value
                sTelefone = rs.Fields("filTelefone").Value
                rs.Close()
                ' The phone is expected as DDD, a dash, then the number, e.g. "011-1234" gives j =
                ' 4, DDD "011" and number "1234". A missing dash or a non-numeric part stops
                ' generation with message 360 and -1.
                j = VB.InStr(sTelefone, "-") 'Formato Esperado => dddtelef"-"nrotelef
                If j = 0 Then
                    i = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & sCodEmpresa & "/" & iNrFilial)
                    fGeraRegA = -1
                    Exit Function
                End If
                If IsNumeric6(Mid(sTelefone, 1, j - 1)) = False Then
                    i = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & sCodEmpresa & "/" & iNrFilial)
                    fGeraRegA = -1
                    Exit Function
                End If
                ' Passing the full length as Mid's count takes everything after the dash.
                If IsNumeric6(Mid(sTelefone, j + 1, Len6(sTelefone))) = False Then
                    i = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & sCodEmpresa & "/" & iNrFilial)
                    fGeraRegA = -1
                    Exit Function
                End If
                dddtelef = Mid(sTelefone, 1, j - 1)
                nroTelef = Mid(sTelefone, j + 1, Len6(sTelefone))
                ' The address and phone fields are rewritten because the shared values changed
                ' after they were first set above.
                TD_Caged40_A.cgaEndEmp.Value = oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
                TD_Caged40_A.cgaCEP.Value = Format6(cep, "00000000", 0, 0)
                TD_Caged40_A.cgaEstado.Value = oLib.CR_fEliminaAcentos(estado, True)
                TD_Caged40_A.cgaDDD.Value = Format6(dddtelef, "0000", 0, 0)
                TD_Caged40_A.cgaFone.Value = Format6(nroTelef, "00000000", 0, 0)
                TD_Caged40_A.cgaRamal.Value = Format6(ramalTelef, "00000", 0, 0)
            End If
            '
        End If
        fGeraRegA = 0
        Exit Function
TrataErro:
        ' CR_TrataErros decides the outcome: 4 re-runs the failing statement, 5 continues after
        ' it, and any other result falls through to cleanup and -1.
        i = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração CAGED-A")
        Select Case i
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        ' Each recordset is closed only if it exists and is still open, since the error may come
        ' before it is opened or after it is closed.
        If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        If Not rs1 Is Nothing AndAlso rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
        fGeraRegA = -1

    End Function

    ''' <summary>
    ''' Fills the "B" record from the same shared fields as the "A" record, with its own reset pass
    ''' before the real values.
    ''' </summary>
    Private Function fGeraRegB() As Short
        Dim i As Short
        Dim sNomeEmp As String
        '
        On Error GoTo TrataErro
        '
        sNomeEmp = ""
        '
        TD_Caged40_B.cgbTpReg.Value = Space(1)
        ' As in the A record, each field is first filled to its full width.
        TD_Caged40_B.cgbTpIdent.Value = String6(1, "0")
        TD_Caged40_B.cgbIdentif.Value = String6(14, "0")
        TD_Caged40_B.cgbNumSeq.Value = String6(5, "0")
        TD_Caged40_B.cgb1aDecla.Value = String6(1, "0")
        TD_Caged40_B.cgbAlteracao.Value = String6(1, "0")
        TD_Caged40_B.cgbCEP.Value = String6(8, "0")
        TD_Caged40_B.cgbFiller0.Value = Space(5)
        TD_Caged40_B.cgbNomEmp.Value = Space(40)
        TD_Caged40_B.cgbEndEmp.Value = Space(40)
        TD_Caged40_B.cgbBairro.Value = Space(20)
        TD_Caged40_B.cgbEstado.Value = Space(2)
        TD_Caged40_B.cgb1Dia.Value = String6(5, "0")
        TD_Caged40_B.cgbEmprPeqMicro.Value = Space(1)
        TD_Caged40_B.cgbAtvEcSubClasse.Value = String6(7, "0")
        TD_Caged40_B.cgbDDD.Value = String6(4, "0")
        TD_Caged40_B.cgbFone.Value = String6(8, "0")
        TD_Caged40_B.cgbEmail.Value = Space(50)
        TD_Caged40_B.cgbFiller1.Value = Space(27)
        '
        TD_Caged40_B.cgbTpReg.Value = "B"
        If opTpProc(0).Value = True Then
            TD_Caged40_B.cgbTpIdent.Value = tipo_inscr
        Else
            TD_Caged40_B.cgbTpIdent.Value = tipoFilial
        End If
        ' The B identification comes from inscr_empr, not from the value used in the A record.
        TD_Caged40_B.cgbIdentif.Value = VB.Right("00000000000000" & inscr_empr, 14)
        TD_Caged40_B.cgbNumSeq.Value = Format6(vrNrSeq, "00000", 0, 0)
        TD_Caged40_B.cgb1aDecla.Value = prim_declar
        '
        If ult_declar = "1" Then
            ' ult_declar "1" wins and gives "3"; otherwise alt_ender "1" gives "2"; every other
            ' case gives "1".
            TD_Caged40_B.cgbAlteracao.Value = "3"
        ElseIf alt_ender = "1" Then
            TD_Caged40_B.cgbAlteracao.Value = "2"
        Else
            TD_Caged40_B.cgbAlteracao.Value = "1"
        End If
        '
        TD_Caged40_B.cgbCEP.Value = Format6(cep, "00000000", 0, 0)
        TD_Caged40_B.cgbFiller0.Value = Space(5)
        '
        If opTpProc(0).Value = True Then
            ' With the global box unchecked the session company name is used; when checked, the
            ' name is looked up for sCodEmp.
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                TD_Caged40_B.cgbNomEmp.Value = oLib.CR_fEliminaAcentos(HSIS.NomeEmpresa, True)
            Else
                sNomeEmp = oModObj.CR_fBuscaEmpNome(sCodEmp)
                TD_Caged40_B.cgbNomEmp.Value = oLib.CR_fEliminaAcentos(sNomeEmp, True)
            End If
        Else
            TD_Caged40_B.cgbNomEmp.Value = oLib.CR_fEliminaAcentos(NomeFilial, True)
        End If
        '
        TD_Caged40_B.cgbEndEmp.Value = oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
        TD_Caged40_B.cgbBairro.Value = oLib.CR_fEliminaAcentos(bairro, True)
        TD_Caged40_B.cgbEstado.Value = oLib.CR_fEliminaAcentos(estado, True)
        ' The first-day count, DDD, phone and e-mail are written as zeros or blanks here, whatever
        ' the shared phone fields hold.
        TD_Caged40_B.cgb1Dia.Value = String6(5, "0")
        ' Only the first character is kept; an empty emprPeqMicro yields an empty value.
        TD_Caged40_B.cgbEmprPeqMicro.Value = VB.Left(emprPeqMicro, 1)
        ' The activity code is zero-padded to seven digits.
        TD_Caged40_B.cgbAtvEcSubClasse.Value = Format6(cod_ativ, "0000000", 0, 0)
        TD_Caged40_B.cgbDDD.Value = String6(4, "0")
        TD_Caged40_B.cgbFone.Value = String6(8, "0")
        TD_Caged40_B.cgbEmail.Value = Space(50)
        TD_Caged40_B.cgbFiller1.Value = Space(27)
        '
        fGeraRegB = 0
        Exit Function
TrataErro:
        ' Same retry, continue or -1 choice as the A record; this function opens no recordsets, so
        ' there is nothing to close.
        i = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração CAGED-B")
        Select Case i
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegB = -1
    End Function
End Class
