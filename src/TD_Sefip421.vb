''' <summary>
''' SEFIP service taker complement record 21. Filled by fGeraReg21I and saved by fGeraReg21T. The
''' widths sum to 360, the length of every SEFIP record, and the trailing comments give each field's
''' positions. The fields are Shared and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip421
	Shared sfp21TpReg As FixedString = New FixedString(2)              '001 to 002 - Fixed 21
	Shared sfp21TpInscr As FixedString = New FixedString(1)            '003 to 003 - Company registration type
	Shared sfp21NrInscr As FixedString = New FixedString(14)           '004 to 017 - Company registration number
	Shared sfp21TpInscrTom As FixedString = New FixedString(1)         '018 to 018 - Service taker's registration type
	Shared sfp21NrInscrTom As FixedString = New FixedString(14)        '019 to 032 - Service taker's registration number
	Shared sfp21Fill1 As FixedString = New FixedString(21)             '033 to 053 - Zeros
	Shared sfp21CompValor As FixedString = New FixedString(15)         '054 to 068 - Offset - adjusted amount
	Shared sfp21CompPerIn As FixedString = New FixedString(6)          '069 to 074 - Offset - period start
	Shared sfp21CompPerFim As FixedString = New FixedString(6)         '075 to 080 - Offset - period end
	Shared sfp21RecCompAntSeg As FixedString = New FixedString(15)     '081 to 095 - Earlier competences - insured
	Shared sfp21RecCompAntOutr As FixedString = New FixedString(15)    '096 to 110 - Earlier competences - third-party entities
	Shared sfp21ParcelFGTSCatA As FixedString = New FixedString(15)    '111 to 125 - FGTS instalments - categories 01, 02, 03, 05, 06
	Shared sfp21ParcelFGTSCatB As FixedString = New FixedString(15)    '126 to 140 - FGTS instalments - categories 04, 07
	Shared sfp21ParcelFGTSRec As FixedString = New FixedString(15)     '141 to 155 - FGTS instalments - amount collected
	Shared sfp21Fill2 As FixedString = New FixedString(204)            '156 to 359 - Blanks
	Shared sfp21FinalLin As FixedString = New FixedString(1)           '360 to 360 - End of line (*)
End Structure
