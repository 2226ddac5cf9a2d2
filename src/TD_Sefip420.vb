''' <summary>
''' SEFIP service taker record 20, one per taker (tomador). Filled by fGeraReg20I, completed and
''' saved by fGeraReg20T. The widths sum to 360, the length of every SEFIP record, and the trailing
''' comments give each field's positions. The fields are Shared and hold one value per type, as in
''' Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip420
	Shared sfp20TpReg As FixedString = New FixedString(2)          '001 to 002 - Fixed 20
	Shared sfp20TpInscr As FixedString = New FixedString(1)        '003 to 003 - Company registration type
	Shared sfp20NrInscr As FixedString = New FixedString(14)       '004 to 017 - Company registration number
	Shared sfp20TpInscrTom As FixedString = New FixedString(1)     '018 to 018 - Service taker's registration type
	Shared sfp20NrInscrTom As FixedString = New FixedString(14)    '019 to 032 - Service taker's registration number
	Shared sfp20Fill1 As FixedString = New FixedString(21)         '033 to 053 - Zeros
	Shared sfp20NoEmpTom As FixedString = New FixedString(40)      '054 to 093 - Service taker's name
	Shared sfp20Lograd As FixedString = New FixedString(50)        '094 to 143 - Address
	Shared sfp20Bairro As FixedString = New FixedString(20)        '144 to 163 - District
	Shared sfp20CdCep As FixedString = New FixedString(8)          '164 to 171 - Postal code
	Shared sfp20Cidade As FixedString = New FixedString(20)        '172 to 191 - City
	Shared sfp20UF As FixedString = New FixedString(2)             '192 to 193 - State
	Shared sfp20CodGPS As FixedString = New FixedString(4)         '194 to 197 - GPS payment code
	Shared sfp20SalFam As FixedString = New FixedString(15)        '198 to 212 - Family allowance
	Shared sfp20ContrDesc As FixedString = New FixedString(15)     '213 to 227 - Contribution withheld from the insured
	Shared sfp20IdVlrNP As FixedString = New FixedString(1)        '228 to 228 - Negative or positive value indicator
	Shared sfp20VlrDevPrev As FixedString = New FixedString(14)    '229 to 242 - Amount due to social security
	Shared sfp20VlrRetTom As FixedString = New FixedString(15)     '243 to 257 - Amount withheld
	Shared sfp20VlrFatTom As FixedString = New FixedString(15)     '258 to 272 - Invoiced amount
	Shared sfp20Fill2 As FixedString = New FixedString(45)         '273 to 317 - Zeros
	Shared sfp20Fill3 As FixedString = New FixedString(42)         '318 to 359 - Blanks
	Shared sfp20FinalLin As FixedString = New FixedString(1)       '360 to 360 - End of line (*)
End Structure
