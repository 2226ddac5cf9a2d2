''' <summary>
''' SEFIP company complement record 12. Filled by fGeraReg12I, completed and saved by fGeraReg12T.
''' The widths sum to 360, the length of every SEFIP record, and the trailing comments give each
''' field's positions. The fields are Shared and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip412
	Shared sfp12TpReg As FixedString = New FixedString(2)                  '001 to 002 - Fixed 12
	Shared sfp12TpInscr As FixedString = New FixedString(1)                '003 to 003 - Company registration type
	Shared sfp12NrInscr As FixedString = New FixedString(14)               '004 to 017 - Company registration number
	Shared sfp12Fill1 As FixedString = New FixedString(36)                 '018 to 053 - Zeros
	Shared sfp12Ded13LicMat As FixedString = New FixedString(15)           '054 to 068 - 13th-salary maternity leave deduction
	Shared sfp12RecEvento As FixedString = New FixedString(15)             '069 to 083 - Sports event revenue
	Shared sfp12IdOrigemRec As FixedString = New FixedString(1)            '084 to 084 - Revenue origin indicator
	Shared sfp12ComProdRurPF As FixedString = New FixedString(15)          '085 to 099 - Production sales - individual
	Shared sfp12ComProdRurPJ As FixedString = New FixedString(15)          '100 to 114 - Production sales - company
	Shared sfp12OutrInfProc As FixedString = New FixedString(11)           '115 to 125 - Other information - lawsuit number
	Shared sfp12OutrInfProcAno As FixedString = New FixedString(4)         '126 to 129 - Other information - lawsuit year
	Shared sfp12OutrInfVara As FixedString = New FixedString(5)            '130 to 134 - Other information - court
	Shared sfp12OutrInfPerIn As FixedString = New FixedString(6)           '135 to 140 - Other information - period start
	Shared sfp12OutrInfPerFim As FixedString = New FixedString(6)          '141 to 146 - Other information - period end
	Shared sfp12CompValor As FixedString = New FixedString(15)             '147 to 161 - Offset - adjusted amount
	Shared sfp12CompPerIn As FixedString = New FixedString(6)              '162 to 167 - Offset - period start
	Shared sfp12CompPerFim As FixedString = New FixedString(6)             '168 to 173 - Offset - period end
	Shared sfp12RecCompAntSeg As FixedString = New FixedString(15)         '174 to 188 - Earlier competences - insured
	Shared sfp12RecCompAntOutr As FixedString = New FixedString(15)        '189 to 203 - Earlier competences - third-party entities
	Shared sfp12RecCompAntCPRINSS As FixedString = New FixedString(15)     '204 to 218 - Earlier competences - production sales, social security
	Shared sfp12RecCompAntCPROutr As FixedString = New FixedString(15)     '219 to 233 - Earlier competences - production sales, third parties
	Shared sfp12RecCompAntREDPINSS As FixedString = New FixedString(15)    '234 to 248 - Earlier competences - sports event
	Shared sfp12ParcelFGTSCatA As FixedString = New FixedString(15)        '249 to 263 - FGTS instalments - categories 01, 02, 03, 05, 06
	Shared sfp12ParcelFGTSCatB As FixedString = New FixedString(15)        '264 to 278 - FGTS instalments - categories 04, 07
	Shared sfp12ParcelFGTSRec As FixedString = New FixedString(15)         '279 to 293 - FGTS instalments - amount collected
	Shared sfp12VlrPgCoop As FixedString = New FixedString(15)             '294 to 308 - Amounts paid to work cooperatives
	Shared sfp12Fill2 As FixedString = New FixedString(45)                 '309 to 353 - Zeros
	Shared sfp12Fill3 As FixedString = New FixedString(6)                  '354 to 359 - Blanks
	Shared sfp12FinalLin As FixedString = New FixedString(1)               '360 to 360 - End of line (*)
End Structure
