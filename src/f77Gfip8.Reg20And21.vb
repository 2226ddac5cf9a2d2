' Builds the fixed-width records 20 and 21 of the Sefip export into the form's record buffers
' TD_Sefip420 and TD_Sefip421. It also stores an occurrence row through oRmgOcor, and it handles
' three "select all" buttons. Each record builder first blanks every field with spaces or zero
' strings. It then fills the fields from form-level company data (inscr_empr, tipo_inscr, the
' address variables), from the current row of dsetrmo and from the collection code in
' txCodRec.Text, so the caller must position dsetrmo before calling. Errors in every function go
' to CR77Lib.oErr.CR_TrataErros. A reply of 4 retries the failing statement, 5 skips it, and
' anything else makes the function return -1.
Imports ADODB
Imports VBLibrary.VB6Methods
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

	''' <summary>
	''' Fills record 20 for the current dsetrmo row and returns 0, or -1 when the error handler
	''' neither retries nor skips. The row must carry the rmt*, grp* and CEI address fields read
	''' below.
	''' </summary>
	Private Function fGeraReg20I() As Short
        Dim dNsfSal As Double
        Dim r As Short
        Dim sEmpTomador As String
        On Error GoTo MyErro

		
        '*********************************************************************************
        'REGISTRO 20 INFORMAÇÕES CADASTRAIS - SOMENTE PARA EMPRESA OU TOMADOR DE SERVIÇOS*
        '*********************************************************************************
        TD_Sefip420.sfp20TpReg.Value = "20"
        ' Every field is reset first because several later assignments are conditional. For
        ' example, CodGPS, VlrRetTom and VlrFatTom keep these blank or zero values when txCodRec
        ' does not match, instead of holding data from an earlier row.
        TD_Sefip420.sfp20TpInscr.Value = Space(1)
        TD_Sefip420.sfp20NrInscr.Value = Space(14)
        TD_Sefip420.sfp20TpInscrTom.Value = Space(1)
        TD_Sefip420.sfp20NrInscrTom.Value = Space(14)
        TD_Sefip420.sfp20Fill1.Value = String6(21, "0")
        TD_Sefip420.sfp20NoEmpTom.Value = Space(40)
        TD_Sefip420.sfp20Lograd.Value = Space(50)
        TD_Sefip420.sfp20Bairro.Value = Space(20)
        TD_Sefip420.sfp20CdCep.Value = Space(8)
        TD_Sefip420.sfp20Cidade.Value = Space(20)
        TD_Sefip420.sfp20UF.Value = Space(2)
        TD_Sefip420.sfp20CodGPS.Value = Space(4)
        TD_Sefip420.sfp20SalFam.Value = String6(15, "0")
        TD_Sefip420.sfp20ContrDesc.Value = String6(15, "0")
        TD_Sefip420.sfp20IdVlrNP.Value = "0"
        TD_Sefip420.sfp20VlrDevPrev.Value = String6(14, "0")
        TD_Sefip420.sfp20VlrRetTom.Value = String6(15, "0")
        TD_Sefip420.sfp20VlrFatTom.Value = String6(15, "0")
        TD_Sefip420.sfp20Fill2.Value = String6(45, "0")
        TD_Sefip420.sfp20Fill3.Value = Space(42)
        TD_Sefip420.sfp20FinalLin.Value = "*"
        '-------------------

        'REGISTRO SOCIAL
        TD_Sefip420.sfp20TpReg.Value = "20"
        ' The first option button picks the company inscription type; otherwise the branch type is
        ' used.
        If opTpProc(0).Value Then 'FILIAL OU MATRIZ
            TD_Sefip420.sfp20TpInscr.Value = tipo_inscr
        Else
            TD_Sefip420.sfp20TpInscr.Value = tipoFilial
        End If
        ' Left-pads with zeros and keeps the rightmost 14 characters, so "12345" becomes
        ' "00000000012345".
        TD_Sefip420.sfp20NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
        ' Concatenating with "" turns a DBNull field into an empty string instead of raising an
        ' error.
        TD_Sefip420.sfp20TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value
        TD_Sefip420.sfp20NrInscrTom.Value = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        TD_Sefip420.sfp20Fill1.Value = String6(21, "0")
        'NOME DO TOMADOR DE SERVIÇO CONFORME OBSERVAÇÃO DA CAIXA 23/05/2002
        If IsDBNullToDouble(dsetrmo.Fields("grpTipoRecolhimento").Value) = 2 Then 'RECOLHIMENTO CENTRALIZADO
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(HSIS.NomeEmpresa)
            Else 'EMPRESA DO TOMADOR DE SERVICOS
                sEmpTomador = oModObj.CR_fBuscaEmpNome("" & dsetrmo.Fields("rmtCodEmpresa").Value)
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(sEmpTomador)
            End If
        ElseIf TD_Sefip420.sfp20NrInscr.Value = TD_Sefip420.sfp20NrInscrTom.Value Then
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(HSIS.NomeEmpresa)
            Else 'EMPRESA DO TOMADOR DE SERVICOS
                sEmpTomador = oModObj.CR_fBuscaEmpNome("" & dsetrmo.Fields("rmtCodEmpresa").Value)
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(sEmpTomador)
            End If
        Else
            TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp("" & dsetrmo.Fields("grpRazaoSocialTomador").Value)
        End If

        'ENDERCO DO TOMADOR DE SERIVCO CONFORME OBSERVAÇÃO DA CAIXA 23/05/2002
        If TD_Sefip420.sfp20NrInscr.Value = TD_Sefip420.sfp20NrInscrTom.Value Then
            TD_Sefip420.sfp20Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem)
            TD_Sefip420.sfp20Bairro.Value = fElimMaiEsp(bairro)
            TD_Sefip420.sfp20CdCep.Value = cep
            TD_Sefip420.sfp20Cidade.Value = fElimMaiEsp(cidade)
            TD_Sefip420.sfp20UF.Value = estado
        Else
            TD_Sefip420.sfp20Lograd.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndRuaCEI").Value & " " & dsetrmo.Fields("grpEndNumeroCEI").Value & " " & dsetrmo.Fields("grpEndComplemCEI").Value)
            TD_Sefip420.sfp20Bairro.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndBairroCEI").Value)
            TD_Sefip420.sfp20CdCep.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndCEPCEI").Value)
            TD_Sefip420.sfp20Cidade.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndCidadeCEI").Value)
            TD_Sefip420.sfp20UF.Value = "" & dsetrmo.Fields("grpEndEstadoCEI").Value
        End If

        'CODIGO DE PAGAMENTO GPS SOMENTE PARA 130,135,155,608
        Select Case txCodRec.Text
            ' The GPS payment code is set only for these four codes. The row's grpCodPgGPS wins
            ' when it is non-blank, and txCodPagto is the fallback. The value is right-aligned in
            ' four characters, so "21" becomes "  21".
            Case "130", "135", "155", "608"
                If Not IsDBNull(dsetrmo.Fields("grpCodPgGPS").Value) AndAlso Trim("" & dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then
                    TD_Sefip420.sfp20CodGPS.Value = Strings.Right("    " & Trim("" & dsetrmo.Fields("grpCodPgGPS").Value), 4)
                Else 'LISTA COD PAGT GPS
                    TD_Sefip420.sfp20CodGPS.Value = Strings.Right("    " & txCodPagto.Text, 4)
                End If
        End Select
        'Está zerando o conteudo da variavel, caso exista algum valor neste campo
        'ele vai remover

            TD_Sefip420.sfp20SalFam.Value = String6(15, "0") 'SALARIO FAMILIA 17/05/2002
            TD_Sefip420.sfp20ContrDesc.Value = String6(15, "0")

        TD_Sefip420.sfp20IdVlrNP.Value = "0" 'VALOR DE REMUNERAÇÃO SUPERIOR A R$ 1.200,00 17/05/2002

        TD_Sefip420.sfp20VlrDevPrev.Value = String6(14, "0")

        'VALOR EMBUTIDO REAJUSTADO 17/05/2002
        Select Case txCodRec.Text
            ' For codes 150 and 155, the retained amount normally comes from grpValorRet, and a
            ' null leaves the zero fill. When CustomID is "CST0047", the call below is expected to
            ' put the total in dNsfSal, which is then formatted.
            Case "150", "155" 'Se codigo de recolhimento for 150 ou 155
                If HSIS.CustomID <> "CST0047" Then
                    If Not IsDBNull(dsetrmo.Fields("grpValorRet").Value) Then
                        ' The mask yields 13 integer digits, a separator and 2 decimals. Taking
                        ' the left 13 and right 2 characters drops the separator. For example,
                        ' 1234.5 becomes "0000000001234.50" and then "000000000123450".
                        TD_Sefip420.sfp20VlrRetTom.Value = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00"), 13) _
                         & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00"), 2)
                    End If
                Else
                    Call oModObj.CR_f76SomaVlrGPSTomador(HSIS.CodEmpresa, 0 & dsetrmo.Fields("rmtNroFilial").Value, TD_Sefip420.sfp20TpInscrTom.Value, TD_Sefip420.sfp20NrInscrTom.Value, 1, dNsfSal)
                    TD_Sefip420.sfp20VlrRetTom.Value = Strings.Left(Format6(dNsfSal, "0000000000000.00"), 13) & Strings.Right(Format6(dNsfSal, "0000000000000.00"), 2)
                End If
        End Select

        'FATURA DO TOMADOR DE SERVIÇOS
        Select Case txCodRec.Text
            Case "211" 'Se codigo de recolhimento for 211
                ' The invoice value is filled only for code 211, using the same 15-digit
                ' formatting as above.
                If Not IsDBNull(dsetrmo.Fields("grpVlrFatTom").Value) Then
                    TD_Sefip420.sfp20VlrFatTom.Value = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00"), 13) & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00"), 2)
                End If
        End Select

        TD_Sefip420.sfp20Fill2.Value = String6(45, "0")
        TD_Sefip420.sfp20Fill3.Value = Space(42)

        'Preenchimento da ultima coluna;
        TD_Sefip420.sfp20FinalLin.Value = "*"

        fGeraReg20I = 0
        Exit Function
MyErro:
        ' Reply 4 re-runs the failing statement and 5 continues after it. Any other reply falls
        ' through to return -1.
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 20I")
        Select Case r
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg20I = -1
        Exit Function
        Resume
    End Function
	
	
	''' <summary>
	''' Fills record 21. Codes outside this list exit at once, which leaves TD_Sefip421 untouched
	''' and returns the Short default of 0, the same as success.
	''' </summary>
	Private Function fGeraReg21I() As Short
        On Error GoTo MyErro
        Dim r As Short

        '*****************************************************************************************
        'REGISTRO 21 INFORMAÇÕES DE STC
        '*****************************************************************************************
        Select Case txCodRec.Text
            Case "130", "135", "150", "155", "211", "317", "337", "608"
            Case Else
                Exit Function
        End Select

        'INICIALIZA TODOS OS VALORES PARA SEREM PREENCHIDOS A SEGUIR;
        TD_Sefip421.sfp21TpReg.Value = "21"
        ' All fields are blanked here and then set to the same defaults again below. Only the
        ' inscription fields and the 13th-salary fields end up differing from these values.
        TD_Sefip421.sfp21TpInscr.Value = Space(1)
        TD_Sefip421.sfp21NrInscr.Value = Space(14)
        TD_Sefip421.sfp21TpInscrTom.Value = Space(1)
        TD_Sefip421.sfp21NrInscrTom.Value = Space(14)
        TD_Sefip421.sfp21Fill1.Value = String6(21, "0")
        TD_Sefip421.sfp21CompValor.Value = String6(15, "0")
        TD_Sefip421.sfp21CompPerIn.Value = Space(6)
        TD_Sefip421.sfp21CompPerFim.Value = Space(6)
        TD_Sefip421.sfp21RecCompAntSeg.Value = String6(15, "0")
        TD_Sefip421.sfp21RecCompAntOutr.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSCatA.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSCatB.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSRec.Value = String6(15, "0")
        TD_Sefip421.sfp21Fill2.Value = Space(204)
        TD_Sefip421.sfp21FinalLin.Value = "*"

        '***********************************************************************************
        ' INFORMAÇÕES SOCIAIS
        '***********************************************************************************
        TD_Sefip421.sfp21TpReg.Value = "21"
        If opTpProc(0).Value Then 'FILIAL OU MATRIZ
            TD_Sefip421.sfp21TpInscr.Value = tipo_inscr
        Else
            TD_Sefip421.sfp21TpInscr.Value = tipoFilial
        End If
        ' Uses the same zero padding to 14 digits as record 20.
        TD_Sefip421.sfp21NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
        TD_Sefip421.sfp21TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value
        TD_Sefip421.sfp21NrInscrTom.Value = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)

        TD_Sefip421.sfp21Fill1.Value = String6(21, "0")

        TD_Sefip421.sfp21CompValor.Value = String6(15, "0") 'VALOR DO 13 SALARIO
        TD_Sefip421.sfp21CompPerIn.Value = Space(6) 'PERIODO INICIAL
        TD_Sefip421.sfp21CompPerFim.Value = Space(6) 'PERIODO FINAL

        TD_Sefip421.sfp21RecCompAntSeg.Value = String6(15, "0")
        TD_Sefip421.sfp21RecCompAntOutr.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSCatA.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSCatB.Value = String6(15, "0")
        TD_Sefip421.sfp21ParcelFGTSRec.Value = String6(15, "0")
        TD_Sefip421.sfp21Fill2.Value = Space(204)

        'Preenchimento da ultima coluna;
        TD_Sefip421.sfp21FinalLin.Value = "*"

        'COMPETENCIA REFERENTE 13o. SALARIO
        Select Case txCodRec.Text
            ' Codes 317 and 337 pass the first filter but not this one, so their record 21 keeps a
            ' zero value and blank periods.
            Case "130", "135", "150", "155", "211", "608"
                ' The 13th-salary value is written only when all of these hold: the first grouping
                ' option is selected, chkRec13Sal is unchecked and grpValor1 is not null.
                If opIndRecGrps(0).Value Then
                    If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                        If Not IsDBNull(dsetrmo.Fields("grpValor1").Value) Then
                            TD_Sefip421.sfp21CompValor.Value = Strings.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00"), 13) _
                             & Strings.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00"), 2)
                            ' The period texts are only trimmed, not padded, so the field receives
                            ' whatever length the text boxes hold.
                            TD_Sefip421.sfp21CompPerIn.Value = Trim(txPeriodoInicio.Text)
                            TD_Sefip421.sfp21CompPerFim.Value = Trim(txPeriodoFim.Text)
                        End If
                    End If
                End If
        End Select

        fGeraReg21I = 0
        Exit Function
MyErro:
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 21I")
        Select Case r
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        ' Reached only when the error handler does not resume.
        fGeraReg21I = -1
    End Function
	
	''' <summary>
	''' Stores an occurrence row through oRmgOcor and returns 0, or -1 on failure. In phase 1
	''' (vrFaseProc = 1) the data comes from dsetmte, and pTpOrg = 2 selects mteNroFilial instead of
	''' hmvNroFilial. In any other phase the data comes from dsetrmo.
	''' </summary>
	Private Function fGravaOccor(ByVal pTpOrg As Short) As Short
		
		Dim dsOcorr As Recordset
        On Error GoTo MyErCatch
        Dim seq As Short, r As Short
		
		' Probes sequence numbers 0, 1, 2 and so on with MontaSet. A Retorno of 0 means that key
		' is taken, so the counter moves on. The first non-zero Retorno ends the loop; for
		' example, if rows exist at 0 and 1, the new row gets 2.
		seq = 0
		
		While True
			'Verifica se já foi gravada esta ocorrência para este funcionário
			With oRmgOcor
                .FaseProc = vrFaseProc
                .CodEmpresa = sCodEmp
                If vrFaseProc = 1 Then
                    If pTpOrg = 2 Then
                        .NroFilial = IsDBNullToDouble(dsetmte.Fields("mteNroFilial").Value)
                    Else
                        .NroFilial = IsDBNullToDouble(dsetmte.Fields("hmvNroFilial").Value)
                    End If
                    .CodTipoPessoa = "" & dsetmte.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
                Else
                    .NroFilial = dsetrmo.Fields("rmtNroFilial").Value
                    .CodTipoPessoa = "" & dsetrmo.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
                End If
                .NroSeql = seq
                .MontaSet()
				
				'Create a new record, if the operation throw an error, than
				'this record already exists and must be go to next
                If .Retorno = 0 Then
                    seq = seq + 1
                Else
                    Exit While
                End If
			End With
		End While
		
        ' After the probe, the full key and payload are filled. Any phase other than 1 is stored
        ' as phase 2 and read from dsetrmo.
        If vrFaseProc = 1 Then
            With oRmgOcor
                .FaseProc = 1
                .CodEmpresa = sCodEmp
                If pTpOrg = 2 Then
                    .NroFilial = dsetmte.Fields("mteNroFilial").Value
                Else
                    .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                End If

                .CodTipoPessoa = "" & dsetmte.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                ' The occurrence text comes from the form-level vrOcorrencia, which must be set
                ' before this call.
                .Ocorrencia = vrOcorrencia

                .NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
            End With
        Else
            With oRmgOcor
                .FaseProc = 2
                .CodEmpresa = sCodEmp
                .NroFilial = IsDBNullToDouble(dsetrmo.Fields("rmtNroFilial").Value)
                .CodTipoPessoa = "" & dsetrmo.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetrmo.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
            End With
        End If
		
        With oRmgOcor
            ' Saves under the first free sequence number found by the loop.
            .NroSeql = seq
            Call .Salva()
        End With
		
        ' A non-zero Retorno from Salva reports failure. On success, lgOcorr is set to 1 so the
        ' rest of the form can tell that at least one occurrence was written.
        If oRmgOcor.Retorno <> 0 Then
            fGravaOccor = -1
        Else
            lgOcorr = 1
            fGravaOccor = 0
        End If

Finish:
        If Not dsOcorr Is Nothing Then
            dsOcorr.Close()
        End If
        dsOcorr = Nothing
        Exit Function
MyErCatch:
        ' Same retry and skip handling as the record builders. Otherwise the function returns -1
        ' and leaves through Finish.
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
        Select Case r
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGravaOccor = -1
        Resume Finish
        Resume
    End Function
	
	Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click
        Dim i As Short
        ' Marks every collaborator entry as selected. The Short counter limits the loop to 32767
        ' items.
        For i = 0 To lstColab.ListCount - 1
            lstColab.Selected(i) = True
        Next i
    End Sub
	
	Private Sub cmdSelFilTodos_Click() Handles cmdSelFilTodos.Click
        Dim i As Short
        ' The branch list is hidden while each item is selected and shown again afterwards.
        lstFilial.Visible = False
        For i = 0 To lstFilial.ListCount - 1
            lstFilial.Selected(i) = True
        Next i
        lstFilial.Visible = True
    End Sub
	
	Private Sub cmdSelLotacTodos_Click() Handles cmdSelLotacTodos.Click
        Dim i As Short
        ' The allocation list is hidden while each item is selected and shown again afterwards,
        ' the same as the branch list.
        lstLotac.Visible = False
        For i = 0 To lstLotac.ListCount - 1
            lstLotac.Selected(i) = True
        Next i
        lstLotac.Visible = True
    End Sub
	
End Class
