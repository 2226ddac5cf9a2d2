' Prepares the form when it loads: it positions the window and reads the user's privilege, wires
' every data helper to the database connection and class held in CR77LibLogin.HSIS, and lays out a
' 188-column header grid. It then fills five incidence tables (INSS, IRRF, FGTS, Sindical, CPRP),
' each pairing a numeric code with a display text. The helpers, the privilege value and the tables
' are not declared in this routine, so they live outside it and stay available to the rest of the
' class after the load. Grid setup, table filling and helper wiring all come before the three
' closing calls, which start with the fields locked.
Imports CR_IntegraSoc.CR_IntegraSoc

Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form

	'Verba natureza/Rubrica Tipo 7030

	Private Sub Form_Load() Handles MyBase.Load

		CR77Lib.setaHelpContextID(Me)
		' The icon is taken from the form exposed by CR77LibView.FMDI, so this form shows the same
		' icon rather than one of its own.
		Me.Icon = CR77LibView.FMDI.Icon
		' Top and Left are fixed values, so the form opens at the same spot on every load whatever
		' position it was left at before.
		Me.Top = 45
		Me.Left = 45

		' The privilege read from P_Priv.Rubrica is kept in lsUsrPrivInd, which this routine only
		' sets; whatever checks use it run elsewhere in the class.
		lsUsrPrivInd = P_Priv.Rubrica

		'Inicializa a barra
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("2222200")

		' oEsoS1010, oEmp, oFilial and oParFil are only configured here, never created, so each
		' must already exist when Load fires or these assignments fail with a null reference. All
		' four receive the same two values from CR77LibLogin.HSIS, the connection and the database
		' class.
		With oEsoS1010
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With


		' oEmp exposes the connection and class under CR_ prefixed names and is the only helper
		' here that also gets the temporary directory from HSIS.DiretorioTemp.
		With oEmp
			.CR_BDClasse = CR77LibLogin.HSIS.BDClasse
			.CR_BDConexao = CR77LibLogin.HSIS.BDConexao
			.CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
		End With

		' oFilial uses the same BDConexao and BDClasse property names as oEsoS1010.
		With oFilial
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With

		' oParFil takes the connection through BD and the database class through TipoBanco, the
		' same two HSIS values under other names.
		oParFil.BD = CR77LibLogin.HSIS.BDConexao
		oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse

		'25/08/2016
		oRub = New o76Rubricas
		' Unlike the other helpers, oRub is created anew on each load and receives only the
		' connection, not the database class.
		oRub.BD = CR77LibLogin.HSIS.BDConexao
		'25/08/2016

		GridHeader.Rows = CInt(GridHeader.Height / 230)
		' The row count comes from the control height divided by 230, rounded by CInt to the
		' nearest even integer on a tie: a height of 4600 gives 20 rows, and 4715 gives 20.5,
		' which rounds to 20. Cols is fixed at 188, so valid column indexes run from 0 to 187, and
		' every set_ColWidth call and the alignment loop below must stay inside that range.
		GridHeader.Cols = 188

		' Columns 0 to 24 get individual widths between 800 and 3500, set one call per column by
		' index; any change to the column order elsewhere must be matched here by index.
		GridHeader.set_ColWidth(0, 1200)
		GridHeader.set_ColWidth(1, 1000)
		GridHeader.set_ColWidth(2, 1000)
		GridHeader.set_ColWidth(3, 1000)

		GridHeader.set_ColWidth(4, 2500)
		GridHeader.set_ColWidth(5, 1000)
		GridHeader.set_ColWidth(6, 2500)

		GridHeader.set_ColWidth(7, 900)
		GridHeader.set_ColWidth(8, 800)
		GridHeader.set_ColWidth(9, 900)
		GridHeader.set_ColWidth(10, 800)

		GridHeader.set_ColWidth(11, 3500)
		GridHeader.set_ColWidth(12, 1000)

		GridHeader.set_ColWidth(13, 1200)
		GridHeader.set_ColWidth(14, 1800)
		GridHeader.set_ColWidth(15, 800)
		GridHeader.set_ColWidth(16, 1600)

		GridHeader.set_ColWidth(17, 1400)
		GridHeader.set_ColWidth(18, 1200)
		GridHeader.set_ColWidth(19, 3000) 'Tab 04
		GridHeader.set_ColWidth(20, 1200) 'Tab 04

		GridHeader.set_ColWidth(21, 2500) 'Tab 05
		GridHeader.set_ColWidth(22, 2500) 'Tab 05
		GridHeader.set_ColWidth(23, 2500) 'Tab 05
		GridHeader.set_ColWidth(24, 2500) 'Tab 05

		' A width of 0 hides a column while keeping it in the grid, so every later column keeps
		' its index. To hide a column set its width to 0 rather than deleting the line: a deleted
		' line leaves the column at the grid's default width, and lowering Cols would cut columns
		' off the end instead.
		GridHeader.set_ColWidth(25, 0) 'Removido em 17/01/2023
		GridHeader.set_ColWidth(26, 0) 'Removido em 17/01/2023
		GridHeader.set_ColWidth(27, 0)
		GridHeader.set_ColWidth(28, 0)
		GridHeader.set_ColWidth(29, 0)

		' Columns 30 to 93, sixty-four in all, share a uniform width of 1500.
		GridHeader.set_ColWidth(30, 1500)
		GridHeader.set_ColWidth(31, 1500)
		GridHeader.set_ColWidth(32, 1500)
		GridHeader.set_ColWidth(33, 1500)
		GridHeader.set_ColWidth(34, 1500)
		GridHeader.set_ColWidth(35, 1500)
		GridHeader.set_ColWidth(36, 1500)
		GridHeader.set_ColWidth(37, 1500)
		GridHeader.set_ColWidth(38, 1500)
		GridHeader.set_ColWidth(39, 1500)
		GridHeader.set_ColWidth(40, 1500)
		GridHeader.set_ColWidth(41, 1500)
		GridHeader.set_ColWidth(42, 1500)
		GridHeader.set_ColWidth(43, 1500)
		GridHeader.set_ColWidth(44, 1500)
		GridHeader.set_ColWidth(45, 1500)
		GridHeader.set_ColWidth(46, 1500)
		GridHeader.set_ColWidth(47, 1500)
		GridHeader.set_ColWidth(48, 1500)
		GridHeader.set_ColWidth(49, 1500)
		GridHeader.set_ColWidth(50, 1500)
		GridHeader.set_ColWidth(51, 1500)
		GridHeader.set_ColWidth(52, 1500)
		GridHeader.set_ColWidth(53, 1500)
		GridHeader.set_ColWidth(54, 1500)
		GridHeader.set_ColWidth(55, 1500)
		GridHeader.set_ColWidth(56, 1500)
		GridHeader.set_ColWidth(57, 1500)
		GridHeader.set_ColWidth(58, 1500)
		GridHeader.set_ColWidth(59, 1500)
		GridHeader.set_ColWidth(60, 1500)
		GridHeader.set_ColWidth(61, 1500)
		GridHeader.set_ColWidth(62, 1500)
		GridHeader.set_ColWidth(63, 1500)
		GridHeader.set_ColWidth(64, 1500)
		GridHeader.set_ColWidth(65, 1500)
		GridHeader.set_ColWidth(66, 1500)
		GridHeader.set_ColWidth(67, 1500)
		GridHeader.set_ColWidth(68, 1500)
		GridHeader.set_ColWidth(69, 1500)
		GridHeader.set_ColWidth(70, 1500)
		GridHeader.set_ColWidth(71, 1500)
		GridHeader.set_ColWidth(72, 1500)
		GridHeader.set_ColWidth(73, 1500)
		GridHeader.set_ColWidth(74, 1500)
		GridHeader.set_ColWidth(75, 1500)
		GridHeader.set_ColWidth(76, 1500)
		GridHeader.set_ColWidth(77, 1500)
		GridHeader.set_ColWidth(78, 1500)
		GridHeader.set_ColWidth(79, 1500)
		GridHeader.set_ColWidth(80, 1500)
		GridHeader.set_ColWidth(81, 1500)
		GridHeader.set_ColWidth(82, 1500)
		GridHeader.set_ColWidth(83, 1500)
		GridHeader.set_ColWidth(84, 1500)
		GridHeader.set_ColWidth(85, 1500)
		GridHeader.set_ColWidth(86, 1500)
		GridHeader.set_ColWidth(87, 1500)
		GridHeader.set_ColWidth(88, 1500)
		GridHeader.set_ColWidth(89, 1500)
		GridHeader.set_ColWidth(90, 1500)
		GridHeader.set_ColWidth(91, 1500)
		GridHeader.set_ColWidth(92, 1500)
		GridHeader.set_ColWidth(93, 1500) 'Fim Tab 05
		' Columns 94 to 114, twenty-one in all, share a width of 1700.
		GridHeader.set_ColWidth(94, 1700) 'Tab 06
		GridHeader.set_ColWidth(95, 1700) 'Tab 06
		GridHeader.set_ColWidth(96, 1700) 'Tab 06
		GridHeader.set_ColWidth(97, 1700) 'Tab 06
		GridHeader.set_ColWidth(98, 1700) 'Tab 06

		GridHeader.set_ColWidth(99, 1700) '28/02/2019
		GridHeader.set_ColWidth(100, 1700) '28/02/2019
		GridHeader.set_ColWidth(101, 1700) '28/02/2019
		GridHeader.set_ColWidth(102, 1700) '28/02/2019
		GridHeader.set_ColWidth(103, 1700) '28/02/2019
		GridHeader.set_ColWidth(104, 1700) '28/02/2019
		GridHeader.set_ColWidth(105, 1700) '28/02/2019
		GridHeader.set_ColWidth(106, 1700) '28/02/2019
		GridHeader.set_ColWidth(107, 1700) '28/02/2019
		GridHeader.set_ColWidth(108, 1700) '28/02/2019
		GridHeader.set_ColWidth(109, 1700) '28/02/2019
		GridHeader.set_ColWidth(110, 1700) '28/02/2019
		GridHeader.set_ColWidth(111, 1700) '28/02/2019
		GridHeader.set_ColWidth(112, 1700) '28/02/2019
		GridHeader.set_ColWidth(113, 1700) '28/02/2019
		GridHeader.set_ColWidth(114, 1700) '28/02/2019
		' From column 115 to 152 the columns mostly come in pairs, a hidden one at width 0
		' followed by a visible one at 1700, so the visible column of each pair always has an odd
		' index.
		GridHeader.set_ColWidth(115, 0) '27/12/2019 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(116, 1700) '27/12/2019
		GridHeader.set_ColWidth(117, 0) '23/07/2019
		GridHeader.set_ColWidth(118, 1700) '23/07/2019
		GridHeader.set_ColWidth(119, 0) '21/01/2020 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(120, 1700) '21/01/2020
		GridHeader.set_ColWidth(121, 0) '21/01/2020 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(122, 1700) '21/01/2020
		GridHeader.set_ColWidth(123, 0) '21/01/2020 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(124, 1700) '21/01/2020

		GridHeader.set_ColWidth(125, 0) '14/06/2022
		GridHeader.set_ColWidth(126, 1700) '14/06/2022

		GridHeader.set_ColWidth(127, 0) '29/07/2022
		GridHeader.set_ColWidth(128, 1700) '29/07/2022

		GridHeader.set_ColWidth(129, 0) '01/09/2021 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(130, 1700) '01/09/2021
		GridHeader.set_ColWidth(131, 0)
		GridHeader.set_ColWidth(132, 1700)
		GridHeader.set_ColWidth(133, 0)
		GridHeader.set_ColWidth(134, 1700)

		GridHeader.set_ColWidth(135, 0) '29/07/2022
		GridHeader.set_ColWidth(136, 1700) '29/07/2022

		GridHeader.set_ColWidth(137, 0) '14/10/2021 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(138, 1700) '14/10/2021
		GridHeader.set_ColWidth(139, 0) '14/10/2021 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(140, 1700) '14/10/2021
		GridHeader.set_ColWidth(141, 0)
		GridHeader.set_ColWidth(142, 1700)
		GridHeader.set_ColWidth(143, 0)
		GridHeader.set_ColWidth(144, 1700)

		GridHeader.set_ColWidth(145, 0) '29/07/2022
		GridHeader.set_ColWidth(146, 1700) '29/07/2022

		GridHeader.set_ColWidth(147, 0) '14/06/2022
		GridHeader.set_ColWidth(148, 1700) '14/06/2022
		GridHeader.set_ColWidth(149, 0)
		GridHeader.set_ColWidth(150, 1700)
		GridHeader.set_ColWidth(151, 0)
		GridHeader.set_ColWidth(152, 1700)

		GridHeader.set_ColWidth(153, 0) '01/09/2021 (Removido em 24/08/2023)
		GridHeader.set_ColWidth(154, 1400) '01/09/2021
		GridHeader.set_ColWidth(155, 1400) '01/09/2021
		GridHeader.set_ColWidth(156, 0)
		' Column 157 is the widest in the grid at 5000, and 156 just before it is hidden.
		GridHeader.set_ColWidth(157, 5000) 'TD_Descr Ctb
		' Columns 158 to 178 form seven groups of three with widths 1400, 1500 and 1300, one group
		' per tax or contribution named in the trailing comments. Keep the three-column stride
		' when adding a group, or every index after it shifts.
		GridHeader.set_ColWidth(158, 1400) 'BC_Fgts
		GridHeader.set_ColWidth(159, 1500) 'Vl_Fgts
		GridHeader.set_ColWidth(160, 1300) 'ICR_Fgts

		GridHeader.set_ColWidth(161, 1400) 'BC_Irrf
		GridHeader.set_ColWidth(162, 1500) 'Vl_Irrf
		GridHeader.set_ColWidth(163, 1300) 'ICR_Irrf

		GridHeader.set_ColWidth(164, 1400) 'BC_Inss
		GridHeader.set_ColWidth(165, 1500) 'Vl_Inss
		GridHeader.set_ColWidth(166, 1300) 'ICR_Inss

		GridHeader.set_ColWidth(167, 1400) 'BC_Sind
		GridHeader.set_ColWidth(168, 1500) 'Vl_Sind
		GridHeader.set_ColWidth(169, 1300) 'ICR_Sind

		GridHeader.set_ColWidth(170, 1400) 'BC_CPRP
		GridHeader.set_ColWidth(171, 1500) 'Vl_CPRP
		GridHeader.set_ColWidth(172, 1300) 'ICR_CPRP

		GridHeader.set_ColWidth(173, 1400) '25/08/2016
		GridHeader.set_ColWidth(174, 1500) '25/08/2016
		GridHeader.set_ColWidth(175, 1300) '25/08/2016

		GridHeader.set_ColWidth(176, 1400) 'ICR_rrf
		GridHeader.set_ColWidth(177, 1500) 'Vl_rrf
		GridHeader.set_ColWidth(178, 1300) 'Ind_rrf (0=Não; 1=Sim)

		' Columns 179 to 184 are all hidden, and only 185 to 187 after them are shown.
		GridHeader.set_ColWidth(179, 0) 'BC Patronal com 13
		GridHeader.set_ColWidth(180, 0) 'BC Sindical com 13
		GridHeader.set_ColWidth(181, 0)
		GridHeader.set_ColWidth(182, 0) '26/12/2019
		GridHeader.set_ColWidth(183, 0) '26/12/2019
		GridHeader.set_ColWidth(184, 0)  '23/07/2021
		GridHeader.set_ColWidth(185, 3000)  '23/07/2021
		GridHeader.set_ColWidth(186, 1500)
		GridHeader.set_ColWidth(187, 4000)

		' Header alignment is centred for all 188 columns. The upper bound 187 is Cols minus one
		' and has to change together with the Cols value set above.
		For X = 0 To 187
			GridHeader.set_FixedAlignment(X, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		Next

		'Define verbas de INSS para cadastramento de rubricas
		ReDim vtESINSS(25)
		' ReDim without Preserve discards any previous contents, so each load rebuilds the table
		' from scratch. Entries start at index 1 and index 0 keeps its default values; the ReDim
		' bound equals the last filled index, so adding an entry means raising both. Each DenIncid
		' text begins with CodIncid written as two digits and a hyphen, for example code 1 gives
		' the prefix "01-", and that prefix must be kept in step with the code.
		vtESINSS(1).CodIncid = 0 : vtESINSS(1).DenIncid = "00-Não é Base de Cálculo"
		vtESINSS(2).CodIncid = 1 : vtESINSS(2).DenIncid = "01-Não é base de cálculo em função de acordos internacionais de previdência social"
		vtESINSS(3).CodIncid = 11 : vtESINSS(3).DenIncid = "11-Base de Cálculo (BC) do Salário de Contribuição (SC) Mensal"
		vtESINSS(4).CodIncid = 12 : vtESINSS(4).DenIncid = "12-Base de Cálculo da Contrib. Prev. sobre 13o Salário"
		vtESINSS(5).CodIncid = 13 : vtESINSS(5).DenIncid = "13-Exclusiva do Empregador - mensal"
		vtESINSS(6).CodIncid = 14 : vtESINSS(6).DenIncid = "14-Exclusiva do Empregador - 13° salário"
		vtESINSS(7).CodIncid = 15 : vtESINSS(7).DenIncid = "15-Exclusiva do segurado - mensal"
		vtESINSS(8).CodIncid = 16 : vtESINSS(8).DenIncid = "16-Exclusiva do segurado - 13° salário"

		vtESINSS(9).CodIncid = 21 : vtESINSS(9).DenIncid = "21-Base de Cálculo da Contrib. Prev. Sal. Maternidade"
		vtESINSS(10).CodIncid = 22 : vtESINSS(10).DenIncid = "22-Base de Cálculo da Contrib. Prev. Sal. Maternidade - 13o Sal."

		vtESINSS(11).CodIncid = 25 : vtESINSS(11).DenIncid = "25-Base de Cálculo Contrib. Salário maternidade mensal pago pelo INSS"
		vtESINSS(12).CodIncid = 26 : vtESINSS(12).DenIncid = "26-Base de Cálculo Contrib. Salário maternidade - 13° salário, pago pelo INSS"

		vtESINSS(13).CodIncid = 31 : vtESINSS(13).DenIncid = "31-Contribuição Descontada do Segurado - SC Mensal"
		vtESINSS(14).CodIncid = 32 : vtESINSS(14).DenIncid = "32-Contribuição Descontada do Segurado - 13o Salário"

		vtESINSS(15).CodIncid = 34 : vtESINSS(15).DenIncid = "34-Contribuição Descontada do Segurado - SEST"
		vtESINSS(16).CodIncid = 35 : vtESINSS(16).DenIncid = "35-Contribuição Descontada do Segurado - SENAT"

		vtESINSS(17).CodIncid = 51 : vtESINSS(17).DenIncid = "51-Salário-Família"
		vtESINSS(18).CodIncid = 91 : vtESINSS(18).DenIncid = "91-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC SC Mensal)"
		vtESINSS(19).CodIncid = 92 : vtESINSS(19).DenIncid = "92-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC 13o Salário)"
		vtESINSS(20).CodIncid = 93 : vtESINSS(20).DenIncid = "93-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC Sal. Maternidade)"
		vtESINSS(21).CodIncid = 94 : vtESINSS(21).DenIncid = "94-Incid. susp. em decorrência decisão jud. ou consulta interna RFB (BC Sal. Maternidade 13o Salário)."
		vtESINSS(22).CodIncid = 95 : vtESINSS(22).DenIncid = "95-Exclusiva do Empregador - mensal"
		vtESINSS(23).CodIncid = 96 : vtESINSS(23).DenIncid = "96-Exclusiva do Empregador - 13º salário"
		vtESINSS(24).CodIncid = 97 : vtESINSS(24).DenIncid = "97-Exclusiva do Empregador - Salário maternidade"
		vtESINSS(25).CodIncid = 98 : vtESINSS(25).DenIncid = "98-Exclusiva do Empregador - Salário maternidade 13º salário"

		'Define verbas de IRRF para cadastramento de rubricas
		ReDim vtESIRRF(49)

		' IRRF holds 49 entries over indexes 1 to 49, with codes in ascending order up to entry
		' 30.
		vtESIRRF(1).CodIncid = 0 : vtESIRRF(1).DenIncid = "00-Não é Base de Cálculo (BC)"
		vtESIRRF(2).CodIncid = 1 : vtESIRRF(2).DenIncid = "01-Rendimento não tributável em função de acordos internacionais de bitributação;"
		vtESIRRF(3).CodIncid = 9 : vtESIRRF(3).DenIncid = "09-Outras verbas não consideradas como base de cálculo ou rendimento"

		vtESIRRF(4).CodIncid = 11 : vtESIRRF(4).DenIncid = "11-Base de cálculo do IRRF - Remuneração Mensal"
		vtESIRRF(5).CodIncid = 12 : vtESIRRF(5).DenIncid = "12-Base de cálculo do IRRF - 13o Salário"
		vtESIRRF(6).CodIncid = 13 : vtESIRRF(6).DenIncid = "13-Base de cálculo do IRRF - Férias"
		vtESIRRF(7).CodIncid = 14 : vtESIRRF(7).DenIncid = "14-Base de cálculo do IRRF - PLR"
		vtESIRRF(8).CodIncid = 15 : vtESIRRF(8).DenIncid = "15-BC IRRF - Rend. Receb. Acumuladamente - RRA"

		vtESIRRF(9).CodIncid = 31 : vtESIRRF(9).DenIncid = "31-Valor do IRRF - Remuneração Mensal"
		vtESIRRF(10).CodIncid = 32 : vtESIRRF(10).DenIncid = "32-Valor do IRRF - 13o Salário"
		vtESIRRF(11).CodIncid = 33 : vtESIRRF(11).DenIncid = "33-Valor do IRRF - Férias"
		vtESIRRF(12).CodIncid = 34 : vtESIRRF(12).DenIncid = "34-Valor do IRRF - PLR"
		vtESIRRF(13).CodIncid = 35 : vtESIRRF(13).DenIncid = "35-Valor do IRRF - RRA"

		vtESIRRF(14).CodIncid = 41 : vtESIRRF(14).DenIncid = "41-Previdência Social Oficial - Remuneração Mensal"
		vtESIRRF(15).CodIncid = 42 : vtESIRRF(15).DenIncid = "42-Previdência Social Oficial - 13° salário"
		vtESIRRF(16).CodIncid = 43 : vtESIRRF(16).DenIncid = "43-Previdência Social Oficial - Férias"
		vtESIRRF(17).CodIncid = 44 : vtESIRRF(17).DenIncid = "44-Previdência Social Oficial - RRA"

		vtESIRRF(18).CodIncid = 46 : vtESIRRF(18).DenIncid = "46-Previdência Privada - salário mensal"
		vtESIRRF(19).CodIncid = 47 : vtESIRRF(19).DenIncid = "47-Previdência Privada - 13° salário"

		vtESIRRF(20).CodIncid = 51 : vtESIRRF(20).DenIncid = "51-Pensão Alimentícia - Remuneração Mensal"
		vtESIRRF(21).CodIncid = 52 : vtESIRRF(21).DenIncid = "52-Pensão Alimentícia - 13° salário"
		vtESIRRF(22).CodIncid = 53 : vtESIRRF(22).DenIncid = "53-Pensão Alimentícia - Férias"
		vtESIRRF(23).CodIncid = 54 : vtESIRRF(23).DenIncid = "54-Pensão Alimentícia - PLR"
		vtESIRRF(24).CodIncid = 55 : vtESIRRF(24).DenIncid = "55-Pensão Alimentícia - RRA"

		vtESIRRF(25).CodIncid = 61 : vtESIRRF(25).DenIncid = "61-Fundo de Aposent. Prog. Individual - FAPI - Remun. Mensal"
		vtESIRRF(26).CodIncid = 62 : vtESIRRF(26).DenIncid = "62-Fundo de Aposent. Prog. Individual - FAPI - 13° salário"

		vtESIRRF(27).CodIncid = 63 : vtESIRRF(27).DenIncid = "63-Previdência Complementar do Servidor Público - Remuneração mensal"
		vtESIRRF(28).CodIncid = 64 : vtESIRRF(28).DenIncid = "64-Previdência Complementar do Servidor Público - 13° salário"
		vtESIRRF(29).CodIncid = 65 : vtESIRRF(29).DenIncid = "65-Previdência Complementar do Servidor Público - RRA"
		vtESIRRF(30).CodIncid = 66 : vtESIRRF(30).DenIncid = "66-Previdência Complementar do Servidor Público - Contribuição de Risco" '14/06/2022

		' Entry 31 repeats code 64, already held by entry 28 with another description, and comes
		' after code 66, so the IRRF codes are not in strict ascending order and are not unique
		' within the table.
		vtESIRRF(31).CodIncid = 64 : vtESIRRF(31).DenIncid = "64-Fundação de Prev. Compl. do Serv. Públ. Federal - Funpresp - 13° salário" '29/07/2022

		vtESIRRF(32).CodIncid = 70 : vtESIRRF(32).DenIncid = "70-Parcela Isenta 65 anos - Remuneração Mensal"
		vtESIRRF(33).CodIncid = 71 : vtESIRRF(33).DenIncid = "71-Parcela Isenta 65 anos - 13° salário"

		vtESIRRF(34).CodIncid = 72 : vtESIRRF(34).DenIncid = "72-Diárias"
		vtESIRRF(35).CodIncid = 73 : vtESIRRF(35).DenIncid = "73-Ajuda de Custo"
		vtESIRRF(36).CodIncid = 74 : vtESIRRF(36).DenIncid = "74-Indenização e rescisão de contrato, inclusive a título de PDV"
		vtESIRRF(37).CodIncid = 75 : vtESIRRF(37).DenIncid = "75-Abono pecuniário"
		vtESIRRF(38).CodIncid = 76 : vtESIRRF(38).DenIncid = "76-Pensão, aposent. ou reforma por moléstia grave ou acid. em serviço - Remun. Mensal"
		vtESIRRF(39).CodIncid = 77 : vtESIRRF(39).DenIncid = "77-Pensão, aposent. ou reforma por moléstia grave ou acidente em serviço - 13° salário"

		vtESIRRF(40).CodIncid = 78 : vtESIRRF(40).DenIncid = "78-Val. pagos a tit. ou sócio de microempresa ou emp. de peq. porte, exceto pró-labore e alugueis"
		vtESIRRF(41).CodIncid = 79 : vtESIRRF(41).DenIncid = "79-Outros (o nome da rubrica deve ser claro para identificação)"

		vtESIRRF(42).CodIncid = 81 : vtESIRRF(42).DenIncid = "81-Depósito Judicial"
		vtESIRRF(43).CodIncid = 82 : vtESIRRF(43).DenIncid = "82-Compensação Judicial do ano calendário"
		vtESIRRF(44).CodIncid = 83 : vtESIRRF(44).DenIncid = "83-Compensação Judicial de anos anteriores"

		vtESIRRF(45).CodIncid = 91 : vtESIRRF(45).DenIncid = "91-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF Remuneração Mensal)"
		vtESIRRF(46).CodIncid = 92 : vtESIRRF(46).DenIncid = "92-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF 13o Salário)"
		vtESIRRF(47).CodIncid = 93 : vtESIRRF(47).DenIncid = "93-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF Férias)"
		vtESIRRF(48).CodIncid = 94 : vtESIRRF(48).DenIncid = "94-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF PLR)"
		vtESIRRF(49).CodIncid = 95 : vtESIRRF(49).DenIncid = "95-Incid. susp. em decorrência de decisão jud. ou Consulta Interna RFB (BC IRRF RRA)"

		'Define verbas de FGTS para cadastramento de rubricas
		ReDim vtESFGTS(5)
		' The FGTS table is the shortest of the five incidence tables, with five entries at
		' indexes 1 to 5 and codes 0, 11, 12, 21 and 91.
		vtESFGTS(1).CodIncid = 0 : vtESFGTS(1).DenIncid = "00-Não é Base de Cálculo do FGTS"
		vtESFGTS(2).CodIncid = 11 : vtESFGTS(2).DenIncid = "11-Base de Cálculo do FGTS Mensal"
		vtESFGTS(3).CodIncid = 12 : vtESFGTS(3).DenIncid = "12-Base de Cálculo do FGTS 13º Salário"
		vtESFGTS(4).CodIncid = 21 : vtESFGTS(4).DenIncid = "21-Base de Cálculo do FGTS 13º Recisório"
		vtESFGTS(5).CodIncid = 91 : vtESFGTS(5).DenIncid = "91-Incid. suspensa decisão judicial"

		'Define verbas de Sindical para cadastramento de rubricas - 01/08/2019
		ReDim vtESSIND(4)
		' The Sindical table has four entries at indexes 1 to 4, with codes 0, 11, 31 and 91, and
		' follows the same index and prefix rules as the tables above.
		vtESSIND(1).CodIncid = 0 : vtESSIND(1).DenIncid = "00-Não é Base de Cálculo"
		vtESSIND(2).CodIncid = 11 : vtESSIND(2).DenIncid = "11-Base de Cálculo"
		vtESSIND(3).CodIncid = 31 : vtESSIND(3).DenIncid = "31-Valor Contrib. Cind. Lab. Lesc."
		vtESSIND(4).CodIncid = 91 : vtESSIND(4).DenIncid = "91-Incid. suspensa decisão judicial"

		'Define verbas de CPRP para cadastramento de rubricas - 21/01/2020
		ReDim vtESCPRP(37)
		' The CPRP table has 37 entries at indexes 1 to 37. Several descriptions repeat under
		' different codes, for example code 10 and code 21 carry the same text, so a lookup must
		' go by CodIncid and not by DenIncid.
		vtESCPRP(1).CodIncid = 0 : vtESCPRP(1).DenIncid = "00-Sem incidência para RPPS/regime militar"
		vtESCPRP(2).CodIncid = 1 : vtESCPRP(2).DenIncid = "01-Sem incidência em função de acordos internacionais de previdência social"
		vtESCPRP(3).CodIncid = 10 : vtESCPRP(3).DenIncid = "10-Do segurado de RPPS/militar e a cargo do ente público - mensal"
		vtESCPRP(4).CodIncid = 11 : vtESCPRP(4).DenIncid = "11-Do segurado de RPPS/militar e a cargo do ente público - 13º salário"
		vtESCPRP(5).CodIncid = 12 : vtESCPRP(5).DenIncid = "12-Somente para o ente público - mensal"
		vtESCPRP(6).CodIncid = 13 : vtESCPRP(6).DenIncid = "13-Somente para o ente público - 13° salário"
		vtESCPRP(7).CodIncid = 14 : vtESCPRP(7).DenIncid = "14-Somente do segurado - mensal"
		vtESCPRP(8).CodIncid = 15 : vtESCPRP(8).DenIncid = "15-Somente do segurado - 13° salário"
		vtESCPRP(9).CodIncid = 16 : vtESCPRP(9).DenIncid = "16-Verbas temporárias - contribuição do segurado e a cargo do ente - mensal"
		vtESCPRP(10).CodIncid = 17 : vtESCPRP(10).DenIncid = "17-Verbas temporárias - contribuição do segurado e a cargo do ente - 13º salário"
		vtESCPRP(11).CodIncid = 18 : vtESCPRP(11).DenIncid = "18-Verbas temporárias - contribuição somente do segurado - mensal"
		vtESCPRP(12).CodIncid = 19 : vtESCPRP(12).DenIncid = "19-Verbas temporárias - contribuição somente do segurado - 13° salário"
		vtESCPRP(13).CodIncid = 20 : vtESCPRP(13).DenIncid = "20-Provento/pensão considerado para apuração da parcela excedente a teto RGPS"

		vtESCPRP(14).CodIncid = 21 : vtESCPRP(14).DenIncid = "21-Do segurado de RPPS/militar e a cargo do ente público - mensal"
		vtESCPRP(15).CodIncid = 22 : vtESCPRP(15).DenIncid = "22-Do segurado de RPPS/militar e a cargo do ente público - 13º salário"
		vtESCPRP(16).CodIncid = 23 : vtESCPRP(16).DenIncid = "23-Somente para o ente público - mensal"
		vtESCPRP(17).CodIncid = 24 : vtESCPRP(17).DenIncid = "24-Somente para o ente público - 13° salário"
		vtESCPRP(18).CodIncid = 25 : vtESCPRP(18).DenIncid = "25-Verbas temporárias - contribuição do segurado e a cargo do ente - mensal"
		vtESCPRP(19).CodIncid = 26 : vtESCPRP(19).DenIncid = "26-Verbas temporárias - contribuição do segurado e a cargo do ente - 13º salário"
		vtESCPRP(20).CodIncid = 27 : vtESCPRP(20).DenIncid = "27-Verbas temporárias - contribuição somente do segurado - mensal"
		vtESCPRP(21).CodIncid = 28 : vtESCPRP(21).DenIncid = "28-Verbas temporárias - contribuição somente do segurado - 13° salário"

		vtESCPRP(22).CodIncid = 31 : vtESCPRP(22).DenIncid = "31-Do segurado ativo RPPS/militar - mensal"
		vtESCPRP(23).CodIncid = 32 : vtESCPRP(23).DenIncid = "32-Do segurado ativo RPPS/militar - 13º salário"

		vtESCPRP(24).CodIncid = 33 : vtESCPRP(24).DenIncid = "33-Do aposentado RPPS/reforma/reserva - mensal"
		vtESCPRP(25).CodIncid = 34 : vtESCPRP(25).DenIncid = "34-Do aposentado RPPS /reforma/reserva - 13º salário"

		vtESCPRP(26).CodIncid = 35 : vtESCPRP(26).DenIncid = "35-Do pensionista RPPS/militar - mensal"
		vtESCPRP(27).CodIncid = 36 : vtESCPRP(27).DenIncid = "36-Do pensionista RPPS/militar - 13º salário"

		vtESCPRP(28).CodIncid = 41 : vtESCPRP(28).DenIncid = "41-Do segurado ativo RPPS/militar - mensal"
		vtESCPRP(29).CodIncid = 42 : vtESCPRP(29).DenIncid = "42-Do segurado ativo RPPS/militar - 13º salário"

		vtESCPRP(30).CodIncid = 51 : vtESCPRP(30).DenIncid = "51-Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - mensal"
		vtESCPRP(31).CodIncid = 52 : vtESCPRP(31).DenIncid = "52-Pensão, aposentadoria ou reforma por moléstia grave ou acidente em serviço - 13º salário"

		vtESCPRP(32).CodIncid = 91 : vtESCPRP(32).DenIncid = "91-Contribuição do segurado ativo RPPS/militar - mensal"
		vtESCPRP(33).CodIncid = 92 : vtESCPRP(33).DenIncid = "92-Contribuição do segurado ativo RPPS/militar - 13º salário"

		vtESCPRP(34).CodIncid = 93 : vtESCPRP(34).DenIncid = "93-Contribuição do aposentado/reforma/reserva - mensal"
		vtESCPRP(35).CodIncid = 94 : vtESCPRP(35).DenIncid = "94-Contribuição do aposentado/reforma/reserva - 13º salário"

		vtESCPRP(36).CodIncid = 95 : vtESCPRP(36).DenIncid = "95-Contribuição do pensionista - mensal"
		vtESCPRP(37).CodIncid = 96 : vtESCPRP(37).DenIncid = "96-Contribuição do pensionista - 13º salário"

		' These three calls run only after the helpers are wired, the column widths are set and
		' all five incidence tables are filled, so anything they read from those is already in
		' place. The fields are locked with True before any record is loaded.
		sMontaGrid()
		sBloqueiaCampos(True)
		sDefineTamCampo()

		' The competence field is built from today's year followed by the month padded to two
		' digits through the "0#" format: a year YYYY and month 3 give YYYY03, six characters. It
		' is set last, after the fields are locked, so it is filled in even though editing starts
		' disabled.
		txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)

	End Sub

End Class
