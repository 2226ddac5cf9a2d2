''' <summary>
''' SEFIP company record 10, one per inscription. Filled by fGeraReg10I, completed and saved by
''' fGeraReg10T. The widths sum to 360, the length of every SEFIP record, and the trailing comments
''' give each field's positions. The fields are Shared and hold one value per type, as in
''' Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip410
	Shared sfp10TpReg As FixedString = New FixedString(2)              '001 to 002 - Fixed 10
	Shared sfp10TpInscr As FixedString = New FixedString(1)            '003 to 003 - Company registration type
	Shared sfp10NrInscr As FixedString = New FixedString(14)           '004 to 017 - Company registration number
	Shared sfp10Fill1 As FixedString = New FixedString(36)             '018 to 053 - Zeros
	Shared sfp10NoEmp As FixedString = New FixedString(40)             '054 to 093 - Company name
	Shared sfp10Lograd As FixedString = New FixedString(50)            '094 to 143 - Address
	Shared sfp10Bairro As FixedString = New FixedString(20)            '144 to 163 - District
	Shared sfp10CdCep As FixedString = New FixedString(8)              '164 to 171 - Postal code
	Shared sfp10Cidade As FixedString = New FixedString(20)            '172 to 191 - City
	Shared sfp10UF As FixedString = New FixedString(2)                 '192 to 193 - State
	Shared sfp10Telef As FixedString = New FixedString(12)             '194 to 205 - Phone
	Shared sfp10IdAltEnder As FixedString = New FixedString(1)         '206 to 206 - Address change indicator
	Shared sfp10AtvEc As FixedString = New FixedString(7)              '207 to 213 - Economic activity (CNAE)
	Shared sfp10IdAltAtvEc As FixedString = New FixedString(1)         '214 to 214 - CNAE change indicator
	Shared sfp10AliqSAT As FixedString = New FixedString(2)            '215 to 216 - Accident insurance rate (RAT)
	Shared sfp10CdCen As FixedString = New FixedString(1)              '217 to 217 - Centralisation code
	Shared sfp10Simples As FixedString = New FixedString(1)            '218 to 218 - Simples tax regime
	Shared sfp10FPAS As FixedString = New FixedString(3)               '219 to 221 - FPAS code
	Shared sfp10Terc As FixedString = New FixedString(4)               '222 to 225 - Third-party entities code
	Shared sfp10CodGPS As FixedString = New FixedString(4)             '226 to 229 - GPS payment code
	Shared sfp10IsencaoFilantr As FixedString = New FixedString(5)     '230 to 234 - Philanthropy exemption percentage
	Shared sfp10SalFam As FixedString = New FixedString(15)            '235 to 249 - Family allowance
	Shared sfp10SalMater As FixedString = New FixedString(15)          '250 to 264 - Maternity pay
	Shared sfp10ContrDesc As FixedString = New FixedString(15)         '265 to 279 - Contribution withheld from the insured
	Shared sfp10IdVlrNP As FixedString = New FixedString(1)            '280 to 280 - Negative or positive value indicator
	Shared sfp10VlrDevPrev As FixedString = New FixedString(14)        '281 to 294 - Amount due to social security
	Shared sfp10Banco As FixedString = New FixedString(3)              '295 to 297 - Bank
	Shared sfp10Agencia As FixedString = New FixedString(4)            '298 to 301 - Branch
	Shared sfp10CtaCorrente As FixedString = New FixedString(9)        '302 to 310 - Current account
	Shared sfp10Fill2 As FixedString = New FixedString(45)             '311 to 355 - Zeros
	Shared sfp10Fill3 As FixedString = New FixedString(4)              '356 to 359 - Blanks
	Shared sfp10FinalLin As FixedString = New FixedString(1)           '360 to 360 - End of line (*)
End Structure
