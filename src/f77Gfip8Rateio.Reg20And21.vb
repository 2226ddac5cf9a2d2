' Builds the fixed-width SEFIP type 20 and type 21 lines for the row currently positioned in
' dsetrmo, filling the field sets TD_Sefip420 and TD_Sefip421. The builders also read form
' controls (txCodRec, opTpProc, chkGlobal, chkRec13Sal, the period text boxes) and module-level
' company data (tipo_inscr, inscr_empr, address variables). fGeraReg20I first gives every field
' its full width of spaces or zeros and then overwrites it with data; fGeraReg21I does the same
' only for the collection codes it accepts. Both builders return 0 on success and -1 when the
' error handler gives up. fGravaOccor writes occurrence rows through oRemagOcorr, and the click
' handlers open a pick list or select every item in a list box.
Imports HConfig20
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBasic2Xlsx
Imports HAssinaXML.AssinaXML
Imports VBLibrary
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	'-----------------------------------------------------------------------------------------------------------------
	' Geração do SEFIP - Registro 20I
	'-----------------------------------------------------------------------------------------------------------------
    Private Function fGeraReg20I() As Short
        ' Any run-time error jumps to TrataErro, where oErr.CR_TrataErros chooses between retrying
        ' the failing statement, skipping it, or ending with -1.
        On Error GoTo TrataErro

        ' Holds the amount produced by the CR_f76SomaVlrGPSTomador call in the code-150/155
        ' branch; it is read right after that call to build sfp20VlrRetTom.
        Dim iRetorno As Double
        Dim sNomeEmp As String = ""

        '*** Início do Registro Tipo 20
        TD_Sefip420.sfp20TpReg.Value = "20"
        ' This default pass gives each field its exact width, for example 14 spaces for a number
        ' or 15 zeros for a value. A field that a later branch skips, such as sfp20CodGPS when the
        ' code is 211, still has a correctly sized padded value.
        TD_Sefip420.sfp20TpInscr.Value = Space(1)
        TD_Sefip420.sfp20NrInscr.Value = Space(14)
        TD_Sefip420.sfp20TpInscrTom.Value = Space(1)
        TD_Sefip420.sfp20NrInscrTom.Value = Space(14)
        TD_Sefip420.sfp20Fill1.Value = VB6Methods.String6(21, "0")
        TD_Sefip420.sfp20NoEmpTom.Value = Space(40)
        TD_Sefip420.sfp20Lograd.Value = Space(50)
        TD_Sefip420.sfp20Bairro.Value = Space(20)
        TD_Sefip420.sfp20CdCep.Value = Space(8)
        TD_Sefip420.sfp20Cidade.Value = Space(20)
        TD_Sefip420.sfp20UF.Value = Space(2)
        TD_Sefip420.sfp20CodGPS.Value = Space(4)
        TD_Sefip420.sfp20SalFam.Value = VB6Methods.String6(15, "0")
        TD_Sefip420.sfp20ContrDesc.Value = VB6Methods.String6(15, "0")
        TD_Sefip420.sfp20IdVlrNP.Value = "0"
        TD_Sefip420.sfp20VlrDevPrev.Value = VB6Methods.String6(14, "0")
        TD_Sefip420.sfp20VlrRetTom.Value = VB6Methods.String6(15, "0")
        TD_Sefip420.sfp20VlrFatTom.Value = VB6Methods.String6(15, "0")
        TD_Sefip420.sfp20Fill2.Value = VB6Methods.String6(45, "0")
        TD_Sefip420.sfp20Fill3.Value = Space(42)
        TD_Sefip420.sfp20FinalLin.Value = "*"

        '*** INICIO GERACAO DO REG 20

        '*** Padrao

        ' Tipo do Registro - 20
        TD_Sefip420.sfp20TpReg.Value = "20"

        ' Tipo de Inscrição da Empresa
        If opTpProc(0).Value = True Then '1-Razao Social
            ' Option opTpProc(0) selects tipo_inscr as the company's inscription type; any other
            ' option uses tipoFilial.
            TD_Sefip420.sfp20TpInscr.Value = tipo_inscr
        Else '2-Nome Fantasia
            TD_Sefip420.sfp20TpInscr.Value = tipoFilial
        End If

        ' Número Inscrição da Empresa
        TD_Sefip420.sfp20NrInscr.Value = VB.Right(("00000000000000" & inscr_empr), 14)

        ' Tipo de Inscrição da Empresa Tomadora
        TD_Sefip420.sfp20TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value

        ' Número Inscrição da Empresa Tomadora
        TD_Sefip420.sfp20NrInscrTom.Value = VB.Right(("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value), 14)

        ' Brancos
        TD_Sefip420.sfp20Fill1.Value = VB6Methods.String6(21, "0")

        ' Identificação do Estabelecimento (Nome Empresarial) Tomador
        If CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpTipoRecolhimento").Value) = 2 Then 'Global

            ' In a global collection (grpTipoRecolhimento = 2), the name comes from the logged-in
            ' company when chkGlobal is unchecked. Otherwise it is looked up by the row's
            ' rmtCodEmpresa. Either name passes through fElimMaiEsp before being stored.
            If Me.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            Else
                sNomeEmp = oModObj.CR_fBuscaEmpNome("" & dsetrmo.Fields("rmtCodEmpresa").Value)
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(sNomeEmp)
            End If

        Else ' FILIAL / CEI

            ' Both numbers have already been left-padded with zeros to 14 characters, so
            ' inscr_empr "123" and rmtInscrTom "0123" both become "00000000000123" and compare
            ' equal. When they are equal, the company is its own tomador and gets the same naming
            ' as the global case. When they differ, the row's grpRazaoSocialTomador is used.
            If TD_Sefip420.sfp20NrInscr.Value = TD_Sefip420.sfp20NrInscrTom.Value Then

                If Me.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
                Else
                    sNomeEmp = oModObj.CR_fBuscaEmpNome("" & dsetrmo.Fields("rmtCodEmpresa").Value)
                    TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp(sNomeEmp)
                End If

            Else
                TD_Sefip420.sfp20NoEmpTom.Value = fElimMaiEsp("" & dsetrmo.Fields("grpRazaoSocialTomador").Value)
            End If

        End If

        ' Dados do Endereço
        If TD_Sefip420.sfp20NrInscr.Value = TD_Sefip420.sfp20NrInscrTom.Value Then  ' proprio estabelecimento

            ' The same padded comparison selects the address source: the module-level address
            ' variables for the company itself, or the row's CEI address fields for a third party.
            ' Here cep and estado are stored as they are, while the CEI CEP goes through
            ' fElimMaiEsp.
            TD_Sefip420.sfp20Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem)
            TD_Sefip420.sfp20Bairro.Value = fElimMaiEsp(bairro)
            TD_Sefip420.sfp20CdCep.Value = cep
            TD_Sefip420.sfp20Cidade.Value = fElimMaiEsp(cidade)
            TD_Sefip420.sfp20UF.Value = estado
        Else  '  terceiros - usar do CEI
            TD_Sefip420.sfp20Lograd.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndRuaCEI").Value & " " & dsetrmo.Fields("grpEndNumeroCEI").Value & " " & dsetrmo.Fields("grpEndComplemCEI").Value)
            TD_Sefip420.sfp20Bairro.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndBairroCEI").Value)
            TD_Sefip420.sfp20CdCep.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndCEPCEI").Value)
            TD_Sefip420.sfp20Cidade.Value = fElimMaiEsp("" & dsetrmo.Fields("grpEndCidadeCEI").Value)
            TD_Sefip420.sfp20UF.Value = "" & dsetrmo.Fields("grpEndEstadoCEI").Value
        End If

        ' Código de Recolhimento da GPS ou DARF
        Select Case txCodRec.Text '117, 130, 135, 150, 155, 211, 317, 608
            ' Only these four codes fill the GPS payment code. The row's grpCodPgGPS is used when
            ' it is neither null nor blank; otherwise txCodPagto is used. Right("    " & x, 4)
            ' pads on the left with spaces and keeps the last four characters: "21" becomes "  21"
            ' and "12345" becomes "2345".
            Case "130", "135", "155", "608"
                If Not IsDBNull(dsetrmo.Fields("grpCodPgGPS").Value) AndAlso Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then
                    TD_Sefip420.sfp20CodGPS.Value = VB.Right("    " & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4)
                Else
                    TD_Sefip420.sfp20CodGPS.Value = VB.Right("    " & txCodPagto.Text, 4)
                End If
        End Select

        ' Salário Família

        TD_Sefip420.sfp20SalFam.Value = VB6Methods.String6(15, "0")

        ' Contribuição Descontada da Remuneração do Trabalhador
        TD_Sefip420.sfp20ContrDesc.Value = VB6Methods.String6(15, "0")


        ' remunerações e contribuições não prescritas
        TD_Sefip420.sfp20IdVlrNP.Value = "0"

        ' remunerações sobre auxílios doença/acidente e aposentadoria .. Exclusivo do Órgão Gestor da Previdência Social (auditores fiscais previdenciários)
        TD_Sefip420.sfp20VlrDevPrev.Value = VB6Methods.String6(14, "0")

        ' Valor de Retenção da Contribuição
        Select Case txCodRec.Text '117, 130, 135, 150, 155, 211, 317, 608
            ' Codes 150 and 155 carry the retained value. Format6 with "0000000000000.00" yields
            ' 13 integer digits, a dot and 2 decimals. Left 13 plus Right 2 drops the dot, so
            ' 1234.5 gives "0000000001234.50" and then "000000000123450".
            Case "150", "155"
                ' For this CustomID, the value is summed by CR_f76SomaVlrGPSTomador from the
                ' tomador's inscription type and number instead of being read from grpValorRet.
                If CR77LibLogin.HSIS.CustomID = "CST0047" Then
                    Dim iRet76 As Short
                    iRet76 = oModObj.CR_f76SomaVlrGPSTomador(CR77LibLogin.HSIS.CodEmpresa, 0 & dsetrmo.Fields("rmtNroFilial").Value, TD_Sefip420.sfp20TpInscrTom.Value, TD_Sefip420.sfp20NrInscrTom.Value, 1, iRetorno)
                    TD_Sefip420.sfp20VlrRetTom.Value = VB.Left(VB6Methods.Format6(iRetorno, "0000000000000.00", 0, 0), 13) & VB.Right(VB6Methods.Format6(iRetorno, "0000000000000.00", 0, 0), 2)
                Else
                    ' A null grpValorRet leaves the 15 zeros set in the default pass.
                    If Not IsDBNull(dsetrmo.Fields("grpValorRet").Value) Then
                        TD_Sefip420.sfp20VlrRetTom.Value = VB.Left(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00", 0, 0), 13) & VB.Right(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00", 0, 0), 2)
                    End If
                End If
        End Select

        ' Valor de Faturamento da Empresa Tomdora
        Select Case txCodRec.Text '117, 130, 135, 150, 155, 211, 317, 608
            ' Only code 211 carries the tomador's billing value, converted to 15 digits in the
            ' same way as the retained value.
            Case "211"
                If Not IsDBNull(dsetrmo.Fields("grpVlrFatTom").Value) Then
                    TD_Sefip420.sfp20VlrFatTom.Value = VB.Left(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00", 0, 0), 13) & VB.Right(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00", 0, 0), 2)
                End If
        End Select

        ' Brancos
        TD_Sefip420.sfp20Fill2.Value = VB6Methods.String6(45, "0")
        TD_Sefip420.sfp20Fill3.Value = Space(42)

        TD_Sefip420.sfp20FinalLin.Value = "*"

        '********** Final

        fGeraReg20I = 0
        ' The exit here keeps the success path from falling into TrataErro.
        Exit Function

' Retry re-runs the failing statement and Ignore resumes after it. Any other answer makes the
' function return -1.
TrataErro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 20I")
            Case CR77.Retorno.Retry
                Resume
            Case CR77.Retorno.Ignore
                Resume Next
        End Select
        fGeraReg20I = -1
        Exit Function

    End Function

	
	'-----------------------------------------------------------------------------------------------------------------
	' Geração do SEFIP - Registro 21I
	'*-----------------------------------------------------------------------------------------------------------------
    Private Function fGeraReg21I() As Short
        ' Errors go to TrataErro, which handles them the same way as the type 20 builder.
        On Error GoTo TrataErro

        ' Only these collection codes build a type 21 record. Any other code returns 0 at once and
        ' leaves TD_Sefip421 unchanged.
        Select Case txCodRec.Text
            Case "130", "135", "150", "155", "211", "317", "337", "608"
                '*** INICIO GERACAO DO REG 21*** Define o tamanho do campo
                '*** Padrao para todas as posicoes
                TD_Sefip421.sfp21TpReg.Value = "21"
                ' Sets each field to its full width of spaces or zeros, so a value skipped by the
                ' filling branch below stays padded.
                TD_Sefip421.sfp21TpInscr.Value = Space(1)
                TD_Sefip421.sfp21NrInscr.Value = Space(14)
                TD_Sefip421.sfp21TpInscrTom.Value = Space(1)
                TD_Sefip421.sfp21NrInscrTom.Value = Space(14)
                TD_Sefip421.sfp21Fill1.Value = VB6Methods.String6(21, "0") '  Deixa zerado
                TD_Sefip421.sfp21CompValor.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21CompPerIn.Value = Space(6)
                TD_Sefip421.sfp21CompPerFim.Value = Space(6)
                TD_Sefip421.sfp21RecCompAntSeg.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21RecCompAntOutr.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21ParcelFGTSCatA.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21ParcelFGTSCatB.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21ParcelFGTSRec.Value = VB6Methods.String6(15, "0") 'Todos zerados
                TD_Sefip421.sfp21Fill2.Value = Space(204) ' Brancos...
                TD_Sefip421.sfp21FinalLin.Value = "*"
                '********** Final
            Case Else
                fGeraReg21I = 0
                Exit Function
        End Select

        ' Padrão foi definido .....A seguir, inserir os dados dentro das posicoes

        '*** INICIO GERACAO DO REG 21 *** Atribui caracter '21' posicoes ja definidas
        '*** com espaco ou zeros
        TD_Sefip421.sfp21TpReg.Value = "21"

        ' Tipo de Inscrição da Empresa
        If opTpProc(0).Value = True Then '1-Razao Social
            TD_Sefip421.sfp21TpInscr.Value = tipo_inscr
        Else '2-Nome Fantasia
            TD_Sefip421.sfp21TpInscr.Value = tipoFilial
        End If


        ' Número Inscrição da Empresa
        TD_Sefip421.sfp21NrInscr.Value = VB.Right(("00000000000000" & inscr_empr), 14)

        ' Tipo de Inscrição da Empresa Tomadora
        TD_Sefip421.sfp21TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value

        ' Número Inscrição da Empresa Tomadora
        TD_Sefip421.sfp21NrInscrTom.Value = VB.Right(("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value), 14)

        ' Brancos
        TD_Sefip421.sfp21Fill1.Value = VB6Methods.String6(21, "0")

        ' Valor da Remuneração
        TD_Sefip421.sfp21CompValor.Value = VB6Methods.String6(15, "0")

        ' Período de Competência
        TD_Sefip421.sfp21CompPerIn.Value = Space(6)

        ' Período de Competência Final
        TD_Sefip421.sfp21CompPerFim.Value = Space(6)

        ' Remuneração de Competência Anterior - Décimo Terceiro Segurado
        TD_Sefip421.sfp21RecCompAntSeg.Value = VB6Methods.String6(17, "0")

        ' Remuneração de Competência Anterior - Outros Fatos Geradores
        TD_Sefip421.sfp21RecCompAntOutr.Value = VB6Methods.String6(15, "0")


        ' Parcel FGTS Categoria A
        TD_Sefip421.sfp21ParcelFGTSCatA.Value = VB6Methods.String6(15, "0")

        ' Parcel FGTS Categoria B
        TD_Sefip421.sfp21ParcelFGTSCatB.Value = VB6Methods.String6(15, "0")

        '  Parcel FGTS Recolhimento Total
        TD_Sefip421.sfp21ParcelFGTSRec.Value = VB6Methods.String6(15, "0")

        ' Brancos
        TD_Sefip421.sfp21Fill2.Value = Space(204) ' Brancos...

        ' After this line every field holds a padded default. Only the remuneration value and the
        ' period fields can be replaced below.
        TD_Sefip421.sfp21FinalLin.Value = "*"

        '*** Final

        Select Case txCodRec.Text '117, 130, 135, 150, 155, 211, 317, 608
            ' Codes 317 and 337 pass the first check but are not listed here, so their record
            ' keeps all values zeroed and the period fields blank.
            Case "130", "135", "150", "155", "211", "608"
                ' The value is filled only when opIndRecGrps(0) is selected, chkRec13Sal is
                ' unchecked and grpValor1 is not null. The periods are then copied trimmed from
                ' the two text boxes.
                If opIndRecGrps(0).Value = True Then '  Tipo de inscrição , GRPS
                    If Me.chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then

                        If Not IsDBNull(dsetrmo.Fields("grpValor1").Value) Then
                            ' The same 13-plus-2 conversion as in the type 20 values turns
                            ' grpValor1 into 15 digits without the decimal point.
                            TD_Sefip421.sfp21CompValor.Value = VB.Left(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 13) & VB.Right(VB6Methods.Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 2)
                            TD_Sefip421.sfp21CompPerIn.Value = VB.Trim(txPeriodoInicio.Text)
                            TD_Sefip421.sfp21CompPerFim.Value = VB.Trim(txPeriodoFim.Text)
                        End If
                    End If
                End If
        End Select

        '*** Final

        fGeraReg21I = 0
        Exit Function

' Same retry, ignore or -1 handling as in fGeraReg20I.
TrataErro:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 21I")
            Case CR77.Retorno.Retry
                Resume
            Case CR77.Retorno.Ignore
                Resume Next
        End Select
        fGeraReg21I = -1
        Exit Function

    End Function

	''' <summary>
	''' Finds a sequence number and then saves one occurrence row for the current person. In phase 1
	''' (vrFaseProc = 1) the data comes from dsetmteI, and from dsetext for the branch when pTpOrg
	''' is 1. In any other phase it comes from dsetrmo. Returns 0 and sets lgOcorr to 1 when Salva
	''' succeeds, and returns -1 otherwise.
	''' </summary>
	Private Function fGravaOccor(ByVal pTpOrg As Object) As Short
		On Error GoTo TrataErro
		Dim rs As ADODB.Recordset = Nothing
		Dim iRetorno As Short
		
		Dim iNroSeql As Short
		Dim Tmp As oRemagOcorr
		
		' Sequence numbers are tried upward from 0.
		iNroSeql = 0 'para a gravação dos itens
		' Each pass calls MontaSet with the current key fields and iNroSeql. A Retorno of 0 moves
		' on to the next number, and the first non-zero Retorno ends the loop. If MontaSet returns
		' non-zero for 0 on the first pass, sequence 0 is used.
		Do While True
			
			Tmp = oRmgOcor
			Tmp.FaseProc = vrFaseProc
			Tmp.CodEmpresa = sCodEmp
			
			If vrFaseProc = 1 Then
				' In phase 1, when pTpOrg is not 1, NroFilial is not assigned anywhere in this
				' method.
				If pTpOrg = 1 Then
					Tmp.NroFilial = CR77Lib.IsDBNullToDouble(dsetext.Fields("rtlNroFilial").Value)
				End If
				Tmp.CodTipoPessoa = "" & dsetmteI.Fields("pesTipoPessoa").Value
				Tmp.NroMatrExterno = dsetmteI.Fields("pesMatrExterna").Value
			Else
				'2a. etapa
				Tmp.NroFilial = dsetrmo.Fields("rmtNroFilial").Value
				Tmp.CodTipoPessoa = "" & dsetrmo.Fields("pesTipoPessoa").Value
				Tmp.NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
			End If
			Tmp.NroSeql = iNroSeql
			Tmp.MontaSet()
			If Tmp.Retorno = 0 Then
				iNroSeql = iNroSeql + 1
			Else
				Exit Do
			End If
		Loop 
		
		'gravar master.
		If vrFaseProc = 1 Then
			' The key and occurrence fields are set again from the same phase's recordset, now
			' also including CodPessoa, Ocorrencia and NroFilialAtu.
			Tmp.FaseProc = 1
			Tmp.CodEmpresa = sCodEmp
			If pTpOrg = 1 Then
				Tmp.NroFilial = CR77Lib.IsDBNullToDouble(dsetext.Fields("rtlNroFilial").Value)
			End If
			Tmp.CodTipoPessoa = "" & dsetmteI.Fields("pesTipoPessoa").Value
			Tmp.CodPessoa = dsetmteI.Fields("pesCodPessoa").Value
			Tmp.Ocorrencia = vrOcorrencia
			Tmp.NroFilialAtu = dsetmteI.Fields("pesNroFilial").Value
			Tmp.NroMatrExterno = dsetmteI.Fields("pesMatrExterna").Value
		Else
			'2a. etapa
			Tmp.FaseProc = 2
			Tmp.CodEmpresa = sCodEmp
			Tmp.NroFilial = CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtNroFilial").Value)
			Tmp.CodTipoPessoa = "" & dsetrmo.Fields("pesTipoPessoa").Value
			Tmp.CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
			Tmp.Ocorrencia = vrOcorrencia
			Tmp.NroFilialAtu = dsetrmo.Fields("pesNroFilial").Value
			Tmp.NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
		End If
		' Saves the row under the number that ended the search loop.
		Tmp.NroSeql = iNroSeql
		Tmp.Salva()
		' A non-zero Retorno from Salva is reported as -1, and lgOcorr is left unchanged.
		If Tmp.Retorno <> 0 Then
			fGravaOccor = -1
		Else
			Tmp = Nothing
			lgOcorr = 1
			
			fGravaOccor = 0
		End If
		
' Bye is the single exit point, reached on success and after the error handler. It closes rs only
' when it has been set.
Bye: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function
		
' Retry and Ignore resume as in the record builders. Any other answer returns -1 through Bye.
TrataErro: 
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
		Select Case iRetorno
			Case CR77.Retorno.Retry
				Resume 
			Case CR77.Retorno.Ignore
				Resume Next
		End Select
		
		fGravaOccor = -1
		Resume Bye
		Resume
	End Function
	
	''' <summary>
	''' Points pick list PL1 at the login's database class and connection. Index 0, 1 or 2 switches
	''' PL1 to a generic list with its own title and table name. Any other index keeps type
	''' crCRPLCampos, and no title or Sql is set here. Ativa then opens the list.
	''' </summary>
	Private Sub cmdPlst_Click(ByRef Index As Short)
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
		PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
		PL1.Tipo = CRPLst80.crEnumTipoPickList.crCRPLCampos
		PL1.Indice = Index
		Select Case Index
			Case 0
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crCRPLGenerica
				PL1.Titulo = "Códigos de Recolhimento"
				PL1.Sql = "TABCDREC"
			Case 1
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crCRPLGenerica
				PL1.Titulo = "Categoria do Trabalhador"
				PL1.Sql = "CATEGTRA"
			Case 2
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crCRPLGenerica
				PL1.Titulo = "Ocorrencia"
				PL1.Sql = "TABOCOR"
		End Select
		PL1.Ativa()
	End Sub
	
	
    ''' <summary>
    ''' Marks every entry in lstColab as selected. An empty list leaves the loop without running.
    ''' </summary>
    Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click

        Dim i As Short

        For i = 0 To lstColab.ListCount - 1
            lstColab.Selected(i) = True
        Next

    End Sub


    ''' <summary>
    ''' Selects every branch in lstFilial. The list is hidden while the items are selected and shown
    ''' again when the loop ends.
    ''' </summary>
    Private Sub cmdSelFilTodos_Click() Handles cmdSelFilTodos.Click
        Dim i As Short
        lstFilial.Visible = False

        For i = 0 To lstFilial.ListCount - 1
            lstFilial.Selected(i) = True
        Next

        lstFilial.Visible = True

    End Sub


End Class
