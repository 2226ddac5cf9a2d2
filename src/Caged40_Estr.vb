''' <summary>
''' Header record. Its widths sum to 240, the length of every record type in this file. The fields
''' are Shared and hold one value per type.
''' </summary>
Friend Structure TD_Caged40_A
	'Tipo de Registro 1
	Shared cgaTpReg As FixedString = New FixedString(1)
	'Tipo de Layout 5
	Shared cgaTpLayout As FixedString = New FixedString(5)
	''' <summary>
	''' Positions 7-8. This keeps the reference month at 10-11 and the year at 12-15.
	''' </summary>
	Shared cgaFiller0 As FixedString = New FixedString(2)
	'Meio de Declaracao 1
	Shared cgaMeio As FixedString = New FixedString(1)
	'Data de Referencia: Mes
	Shared cgaMes As FixedString = New FixedString(2)
	'Data de Referencia: Ano 4
	Shared cgaAno As FixedString = New FixedString(4)
	'Repeticao ou Alteracao 1
	Shared cgaAltera As FixedString = New FixedString(1)
	'Numero Sequencial 5
	Shared cgaNumSeq As FixedString = New FixedString(5)
	'Tipo de Identificador 1
	Shared cgaTpIdent As FixedString = New FixedString(1)
	'Identificador 14
	Shared cgaIdentif As FixedString = New FixedString(14)
	'Nome do Estabelecimento
	Shared cgaNomEmp As FixedString = New FixedString(35)
	'Endereco do Estabelecimento
	Shared cgaEndEmp As FixedString = New FixedString(40)
	Shared cgaCEP As FixedString = New FixedString(8)
	Shared cgaEstado As FixedString = New FixedString(2)

	'DDD cE TELEFONE
	Shared cgaDDD As FixedString = New FixedString(4)
	Shared cgaFone As FixedString = New FixedString(8)
	Shared cgaRamal As FixedString = New FixedString(5)

	''' <summary>
	''' Positions 139-143 and 144-148. The filler below runs 149-240.
	''' </summary>
	Shared cgaTotRegB As FixedString = New FixedString(5)
	Shared cgaTotRegC As FixedString = New FixedString(5)

	Shared cgaFiller1 As FixedString = New FixedString(92)
End Structure
''' <summary>
''' Up to position 144 this matches TD_Caged_B. From 145 the subclass field grows from 2 to 7
''' positions and contact fields follow, bringing the record to 240.
''' </summary>
Friend Structure TD_Caged40_B
	'Tipo de Registro
	Shared cgbTpReg As FixedString = New FixedString(1)
	'Tipo de Identificador
	Shared cgbTpIdent As FixedString = New FixedString(1)

	'Identificador do Montador
	Shared cgbIdentif As FixedString = New FixedString(14)
	'Numero Sequencial
	Shared cgbNumSeq As FixedString = New FixedString(5)
	'Primeira Declaracao
	Shared cgb1aDecla As FixedString = New FixedString(1)
	'Alteracao
	Shared cgbAlteracao As FixedString = New FixedString(1)
	'CEP
	Shared cgbCEP As FixedString = New FixedString(8)
	''' <summary>
	''' Positions 32-36 are blank here, where TD_Caged_B holds its five-position activity code. The
	''' employer name still starts at 37.
	''' </summary>
	Shared cgbFiller0 As FixedString = New FixedString(5)
	'Nome do Empregador
	Shared cgbNomEmp As FixedString = New FixedString(40)
	'Endereco do Empregador
	Shared cgbEndEmp As FixedString = New FixedString(40)
	'Bairro
	Shared cgbBairro As FixedString = New FixedString(20)
	'Estado
	Shared cgbEstado As FixedString = New FixedString(2)
	'Dia do Movimento
	Shared cgb1Dia As FixedString = New FixedString(5)
	'Empresa PEQ MIC
	Shared cgbEmprPeqMicro As FixedString = New FixedString(1)

	' Atividade Econ. - 7

	Shared cgbAtvEcSubClasse As FixedString = New FixedString(7)

	''' <summary>
	''' DDD 152-155, phone 156-163, e-mail 164-213, filler 214-240.
	''' </summary>
	Shared cgbDDD As FixedString = New FixedString(4)
	Shared cgbFone As FixedString = New FixedString(8)
	Shared cgbEmail As FixedString = New FixedString(50)


	Shared cgbFiller1 As FixedString = New FixedString(27)
End Structure
''' <summary>
''' Positions 1-140 match TD_Caged_C except 42-47. There TD_Caged_C has a 1-position instruction and
''' a 5-position CBO, while this record has a 2-position instruction and 4 positions of filler.
''' Remuneration therefore stays at 48-55 in both layouts.
''' </summary>
Friend Structure TD_Caged40_C
	'Tipo de Registro
	Shared cgcTpReg As FixedString = New FixedString(1)
	'Tipo de Identificador
	Shared cgcTpIdent As FixedString = New FixedString(1)

	'Identificador do Montador
	Shared cgcIdentif As FixedString = New FixedString(14)
	'Numero Sequencial
	Shared cgcNumSeq As FixedString = New FixedString(5)
	'Numero do PIS/PASEP
	Shared cgcPisPasep As FixedString = New FixedString(11)
	'Sexo
	Shared cgcSexo As FixedString = New FixedString(1)
	'Data de Nascimento DIA/MES/ANO
	Shared cgcDiaNasc As FixedString = New FixedString(2)
	Shared cgcMesNasc As FixedString = New FixedString(2)
	Shared cgcAnoNasc As FixedString = New FixedString(4)
	'Grau  de Instrucao
	Shared cgcInstrucao As FixedString = New FixedString(2)
	Shared cgcFiller0 As FixedString = New FixedString(4)
	'Remuneracao
	Shared cgcRemuneracao As FixedString = New FixedString(8)
	'Horas Trabalhadas
	Shared cgcHorTrab As FixedString = New FixedString(2)
	'Data de Admissao
	Shared cgcAdmDia As FixedString = New FixedString(2)
	Shared cgcAdmMes As FixedString = New FixedString(2)
	Shared cgcAdmAno As FixedString = New FixedString(4)
	'Tipo de Movimento
	Shared cgcTpMovto As FixedString = New FixedString(2)
	'Dia do Desligamento
	Shared cgcDiaDemis As FixedString = New FixedString(2)
	'Nome do Trabalhador
	Shared cgcNomeFunc As FixedString = New FixedString(40)
	'Numero da Carteira de Trabalho (CTPS)
	Shared cgcNrCart As FixedString = New FixedString(8)
	'Serie da C.T.P.S.
	Shared cgcSrCart As FixedString = New FixedString(4)
	Shared cgcFiller1 As FixedString = New FixedString(7)

	' PreCaged
	' Nova Codificacao Quesito Cor
	Shared cgcRacaCor As FixedString = New FixedString(1)
	'Deficiente Fisico
	Shared cgcDeficFisico As FixedString = New FixedString(1)
	'CBO 2002 Inclusao 04/05
	Shared cgcCBO2002 As FixedString = New FixedString(6)
	'Inclusao 03/04/09
	Shared cgcAprendiz As FixedString = New FixedString(1)
	'Inclusao 06/11/09 UF da Carteira - trabalhador Aprendiz - Estagiário
	Shared cgcUfCart As FixedString = New FixedString(2)
	'04/05/2021 - 4.4.11
	Shared cgcTipoDefic As FixedString = New FixedString(1)

	'CPF, CEP DO TRABALHADOR
	Shared cgcCPF As FixedString = New FixedString(11)
	''' <summary>
	''' CPF 141-151 and worker CEP 152-159. The filler runs 160-240.
	''' </summary>
	Shared cgcCEP As FixedString = New FixedString(8)
	Shared cgcFiller2 As FixedString = New FixedString(81)

End Structure
''' <summary>
''' Positions 1-159 match TD_Caged40_C field for field. Positions 160-213, which are filler in
''' TD_Caged40_C, hold the exam and work-type fields here. Both records are 240 long.
''' </summary>
Friend Structure TD_Caged40_CPortExmToxic
	'Tipo de Registro
	Shared cgcTpReg As FixedString = New FixedString(1)
	'Tipo de Identificador
	Shared cgcTpIdent As FixedString = New FixedString(1)

	'Identificador do Montador
	Shared cgcIdentif As FixedString = New FixedString(14)
	'Numero Sequencial
	Shared cgcNumSeq As FixedString = New FixedString(5)
	'Numero do PIS/PASEP
	Shared cgcPisPasep As FixedString = New FixedString(11)
	'Sexo
	Shared cgcSexo As FixedString = New FixedString(1)
	'Data de Nascimento DIA/MES / ANO
	Shared cgcDiaNasc As FixedString = New FixedString(2)
	Shared cgcMesNasc As FixedString = New FixedString(2)
	Shared cgcAnoNasc As FixedString = New FixedString(4)
	'Grau  de Instrucao
	Shared cgcInstrucao As FixedString = New FixedString(2)
	Shared cgcFiller0 As FixedString = New FixedString(4)
	'Remuneracao
	Shared cgcRemuneracao As FixedString = New FixedString(8)
	'Horas Trabalhadas
	Shared cgcHorTrab As FixedString = New FixedString(2)
	'Data de Admissao
	Shared cgcAdmDia As FixedString = New FixedString(2)
	Shared cgcAdmMes As FixedString = New FixedString(2)
	Shared cgcAdmAno As FixedString = New FixedString(4)
	'Tipo de Movimento
	Shared cgcTpMovto As FixedString = New FixedString(2)
	'Dia do Desligamento
	Shared cgcDiaDemis As FixedString = New FixedString(2)
	'Nome do Trabalhador
	Shared cgcNomeFunc As FixedString = New FixedString(40)
	'Numero da Carteira de Trabalho (CTPS)
	Shared cgcNrCart As FixedString = New FixedString(8)
	'Serie da C.T.P.S.
	Shared cgcSrCart As FixedString = New FixedString(4)
	Shared cgcFiller1 As FixedString = New FixedString(7)

	' PreCaged
	' Nova Codificacao Quesito Cor
	Shared cgcRacaCor As FixedString = New FixedString(1)
	'Deficiente Fisico
	Shared cgcDeficFisico As FixedString = New FixedString(1)
	'CBO 2002 Inclusao 04/05
	Shared cgcCBO2002 As FixedString = New FixedString(6)
	'Inclusao 03/04/09
	Shared cgcAprendiz As FixedString = New FixedString(1)
	'Inclusao 06/11/09 UF da Carteira - trabalhador Aprendiz - Estagiário
	Shared cgcUfCart As FixedString = New FixedString(2)
	'04/05/2021 - 4.4.11
	Shared cgcTipoDefic As FixedString = New FixedString(1)

	'CPF, CEP DO TRABALHADOR
	Shared cgcCPF As FixedString = New FixedString(11)
	Shared cgcCEP As FixedString = New FixedString(8)

	'CODIGO EXAME, TRABALHO PARCIAL E INTERMITENTE
	Shared cgcCodExame As FixedString = New FixedString(17)
	Shared cgcDiaExame As FixedString = New FixedString(2)
	Shared cgcMesExame As FixedString = New FixedString(2)
	Shared cgcAnoExame As FixedString = New FixedString(4)
	''' <summary>
	''' CnpjLab 185-198, UfLab 199-200, CRM 201-210. The three one-position indicators sit at 211,
	''' 212 and 213.
	''' </summary>
	Shared cgcCnpjLab As FixedString = New FixedString(14)
	Shared cgcUfLab As FixedString = New FixedString(2)
	Shared cgcCRM As FixedString = New FixedString(10)
	Shared cgcTrabParcial As FixedString = New FixedString(1)
	Shared cgcTeletrabalho As FixedString = New FixedString(1)
	Shared cgcTrabIntermitente As FixedString = New FixedString(1)

	''' <summary>
	''' Positions 214-240, the same tail filler span as TD_Caged40_B.
	''' </summary>
	Shared cgcFiller2 As FixedString = New FixedString(27)

End Structure
