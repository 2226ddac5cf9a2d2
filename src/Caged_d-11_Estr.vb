''' <summary>
''' All fields are Shared, so each type holds a single set of values for the whole process, and two
''' B records cannot be filled at the same time. The widths sum to 150.
''' </summary>
Friend Structure TD_Caged_B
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
	'Atividade EC - CNAE
	Shared cgbAtvEc As FixedString = New FixedString(5)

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

	' Atividade Econ.

	Shared cgbAtvEcSubClasse As FixedString = New FixedString(2)


	''' <summary>
	''' Positions 147-150. The two-position subclass field before it sits at 145-146.
	''' </summary>
	Shared cgbFiller1 As FixedString = New FixedString(4)
End Structure
''' <summary>
''' The widths sum to 150, as in TD_Caged_B, and the fields are Shared in the same way.
''' </summary>
Friend Structure TD_Caged_C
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
	Shared cgcInstrucao As FixedString = New FixedString(1)
	'Codigo Brasileiro de Ocupacao (CBO)
	Shared cgcCBO As FixedString = New FixedString(5)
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
	''' <summary>
	''' Positions 122-128, between the card series at 118-121 and the race/colour field at 129.
	''' </summary>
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

    ''' <summary>
    ''' Positions 141-150. A field added to this record must take its width from here to keep the
    ''' total at 150.
    ''' </summary>
    Shared cgcFiller2 As FixedString = New FixedString(10)

End Structure
