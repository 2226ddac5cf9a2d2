Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Partial Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

	Private Function fGeraReg10I() As Short

		' Função        - fGeraReg10I
		'
		' Finalidade    - Preenchimento do Registro TP 10 - Empresa
		'
		' Parametros    - None
		'
		' Observações   - None

		Dim nomeEmpresa As String = ""

		' Tratamento de erro:

		On Error GoTo Trata_Erro

		' Preenchendo o registro Tipo 10:
		Reg10.sfp10TpReg.Value = "10" 'Literal "10" para identificar registro 10
		' Every field is first reset to blanks or zeros, because later steps fill some fields only
		' under conditions. A field that is skipped then keeps this default instead of a value
		' from an earlier record.
		Reg10.sfp10TpInscr.Value = Space(1) 'Tipo de inscrição
		Reg10.sfp10NrInscr.Value = Space(14) 'Raiz do CGC ou CPF titular
		Reg10.sfp10Fill1.Value = Space(36) 'Zeros
		Reg10.sfp10NoEmp.Value = Space(40) 'Nome da empresa
		Reg10.sfp10Lograd.Value = Space(50) 'Logradouro
		Reg10.sfp10Bairro.Value = Space(20) 'Bairro
		Reg10.sfp10CdCep.Value = Space(8) 'Cep
		Reg10.sfp10Cidade.Value = Space(20) 'Cidade
		Reg10.sfp10UF.Value = Space(2) 'Estado
		Reg10.sfp10Telef.Value = Space(12) 'Telefone

		Reg10.sfp10IdAltEnder.Value = Space(1) 'Identificador de alteração do endereço
		Reg10.sfp10AtvEc.Value = Space(7) 'Atividade econômica
		Reg10.sfp10IdAltAtvEc.Value = Space(1) 'Indicador de alteração de CNAE
		Reg10.sfp10AliqSAT.Value = Space(2) 'Aliquota SAT
		Reg10.sfp10CdCen.Value = Space(1) 'Código centralizador
		Reg10.sfp10Simples.Value = Space(1) 'Microempresa /Simples
		Reg10.sfp10FPAS.Value = Space(3) 'Código FPAS
		Reg10.sfp10Terc.Value = Space(4) 'Código terceiros
		Reg10.sfp10CodGPS.Value = Space(4) 'Código GPS
		Reg10.sfp10IsencaoFilantr.Value = Space(5) 'Isenção Filantropia
		Reg10.sfp10SalFam.Value = String6(15, "0") 'Salário Família
		Reg10.sfp10SalMater.Value = String6(15, "0") 'Salário Maternidade
		Reg10.sfp10ContrDesc.Value = String6(15, "0") 'Contribuição descontada
		Reg10.sfp10IdVlrNP.Value = "0" 'Identificador de valor a compensar na competência atual ou futura.
		Reg10.sfp10VlrDevPrev.Value = String6(14, "0") 'Parcela valor da compensação/devolução ao FAT
		Reg10.sfp10Banco.Value = Space(3) 'Código do banco
		Reg10.sfp10Agencia.Value = Space(4) 'Código da agência
		Reg10.sfp10CtaCorrente.Value = Space(9) 'Código da Conta Corrente
		Reg10.sfp10Fill2.Value = String6(45, "0") 'Preenchimento com zeros
		Reg10.sfp10Fill3.Value = Space(4) 'Preenchimento com brancos
		Reg10.sfp10FinalLin.Value = "*" 'final da linha

		' Preenchendo o registro Tipo 10:
		Reg10.sfp10TpReg.Value = "10" 'Literal "10" para identificar registro 10

		If opTpProc(0).Value Then

			' Matriz
			Reg10.sfp10TpInscr.Value = tipo_inscr 'Tipo de inscrição

			' With global processing off, the name comes from the logged-in company. With it on,
			' the name comes from the company of the current row.
			If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
				' Processamento global OFF
				Reg10.sfp10NoEmp.Value = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa) 'Nome da empresa
			Else
				' Processamento global ON
				nomeEmpresa = CR77Lib.oModObj.CR_fBuscaEmpNome("" & dsetrmo.Fields("rmtCodEmpresa").Value)
				Reg10.sfp10NoEmp.Value = fElimMaiEsp(nomeEmpresa) 'Nome da empresa
			End If

		Else

			' Filial:
			Reg10.sfp10TpInscr.Value = tipoFilial 'Tipo de inscrição
			Reg10.sfp10NoEmp.Value = fElimMaiEsp(NomeFilial & "") 'Nome da empresa
		End If

		' This pads with zeros on the left to 14 characters, so "123" becomes "00000000000123". A
		' longer value keeps only its last 14 characters.
		Reg10.sfp10NrInscr.Value = Right("00000000000000" & inscr_empr, 14) 'Raiz do CGC ou CPF titular
		Reg10.sfp10Fill1.Value = String6(36, "0") 'Zeros
		Reg10.sfp10Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem) 'Logradouro
		Reg10.sfp10Bairro.Value = fElimMaiEsp(bairro) 'Bairro
		Reg10.sfp10CdCep.Value = cep 'Cep
		Reg10.sfp10Cidade.Value = fElimMaiEsp(cidade) 'Cidade
		Reg10.sfp10UF.Value = estado 'Estado
		Reg10.sfp10Telef.Value = telefone 'Telefone

		' Rateio Ferias 13 Salario
		If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
			' With holiday and 13th-salary apportionment checked, both change flags are always
			' "N", whatever was loaded.
			Reg10.sfp10IdAltEnder.Value = "N" 'Identificador de alteração do endereço
			Reg10.sfp10IdAltAtvEc.Value = "N" 'Indicador de alteração de CNAE
		Else
			Reg10.sfp10IdAltEnder.Value = alt_ender 'Identificador de alteração do endereço
			Reg10.sfp10IdAltAtvEc.Value = alt_CNAE 'Indicador de alteração de CNAE
		End If

		' The code is right-justified in seven characters with spaces. A longer code keeps only
		' its last seven.
		Reg10.sfp10AtvEc.Value = Right("       " & cod_ativ, 7) 'Atividade econômica

		' These collection codes leave the SAT rate blank. A null rate also leaves it blank.
		Select Case Me.txCodRec.Text
			Case "145", "307", "317", "327", "337", "345", "640", "660"
				' Aliquota SAT não informada
			Case Else
				If Not IsDBNull(dsetrmo.Fields("grpAliqSAT").Value) Then
					' The rate is formatted with one decimal, and its first and last characters
					' are joined without the point. For example, 3 gives "3.0" and then "30".
					Reg10.sfp10AliqSAT.Value = String.Concat(Left(Format6(CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpAliqSAT").Value)), "0.0", 0, 0), 1), Right(Format6(CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpAliqSAT").Value)), "0.0", 0, 0), 1))  'Aliquota SAt
				End If
		End Select

		Reg10.sfp10CdCen.Value = cod_central 'Código centralizador
		Reg10.sfp10Simples.Value = simples 'Microempresa /Simples
		Reg10.sfp10FPAS.Value = "" & dsetrmo.Fields("grpCodFPAS").Value 'Código FPAS
		Reg10.sfp10Terc.Value = "" & dsetrmo.Fields("grpCodTerceiros").Value 'Código terceiros

		' Only these collection codes carry a GPS payment code. Any other code keeps four blanks.
		Select Case Me.txCodRec.Text
			Case "115", "150", "211", "650"
				If Not IsDBNull(dsetrmo.Fields("grpCodPgGPS").Value) Then
					If Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then
						' The stored code is right-justified to four characters. When it is null
						' or blank, the typed payment code is used instead.
						Reg10.sfp10CodGPS.Value = Right("    " & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4) 'Código de Pagamento
					Else
						Reg10.sfp10CodGPS.Value = Right("    " & Me.txCodPagto.Text, 4) 'Código de Pagamento
					End If
				Else
					Reg10.sfp10CodGPS.Value = Right("    " & Me.txCodPagto.Text, 4) 'Código de Pagamento
				End If
		End Select

		If Not IsDBNull(dsetrmo.Fields("grpIsencaoFilantr").Value) Then
			Dim valor As Double = CDbl(CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpIsencaoFilantr").Value)))
			If valor <> 0 Then
				' The value is formatted as "000.00", and the point is dropped to fit the
				' five-character field. For example, 12.5 gives "012.50" and then "01250". A null
				' or zero value leaves five blanks.
				Reg10.sfp10IsencaoFilantr.Value = String.Concat(Left(Format6(valor, "000.00", 0, 0), 3), Right(Format6(valor, "000.00", 0, 0), 2)) 'Isenção Filantropia
			End If
		End If


		' These fields are never taken from data and always carry these defaults.
		Reg10.sfp10SalFam.Value = String6(15, "0") 'Salário Família
		Reg10.sfp10SalMater.Value = String6(15, "0") 'Salário Maternidade
		Reg10.sfp10ContrDesc.Value = String6(15, "0") 'Contribuição descontada
		Reg10.sfp10IdVlrNP.Value = "0" 'Identificador de valor a compensar na competência atual ou futura.
		Reg10.sfp10VlrDevPrev.Value = String6(14, "0") 'Parcela valor da compensação/devolução ao FAT
		Reg10.sfp10Banco.Value = Space(3) 'Código do banco
		Reg10.sfp10Agencia.Value = Space(4) 'Código da agência
		Reg10.sfp10CtaCorrente.Value = Space(9) 'Código da Conta Corrente
		Reg10.sfp10Fill2.Value = String6(45, "0") 'Preenchimento com zeros
		Reg10.sfp10Fill3.Value = Space(4) 'Preenchimento com brancos
		Reg10.sfp10FinalLin.Value = "*" 'final da linha

		fGeraReg10I = 0

		Exit Function

Trata_Erro:

		' Retry runs the failing statement again and Ignore goes on with the next one. Any other
		' answer ends the function with -1. Success returns 0.
		fGeraReg10I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração Sefip - Reg 10I")
		Select Case fGeraReg10I
			Case CInt(vbRetry)

				Resume

			Case CInt(vbIgnore)

				Resume Next

		End Select

		' Retornando o controle:
		fGeraReg10I = -1

		Exit Function


	End Function

End Class
