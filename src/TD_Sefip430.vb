''' <summary>
''' SEFIP worker record 30, one per worker and taker. Built by fGeraReg30. The widths sum to 360,
''' the length of every SEFIP record, and the trailing comments give each field's positions. The
''' fields are Shared and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip430
	Shared sfp30TpReg As FixedString = New FixedString(2)               '001 to 002 - Fixed 30
	Shared sfp30TpInscr As FixedString = New FixedString(1)             '003 to 003 - Company registration type
	Shared sfp30NrInscr As FixedString = New FixedString(14)            '004 to 017 - Company registration number
	Shared sfp30TpInscrTom As FixedString = New FixedString(1)          '018 to 018 - Service taker's registration type
	Shared sfp30NrInscrTom As FixedString = New FixedString(14)         '019 to 032 - Service taker's registration number
	Shared sfp30NrFun As FixedString = New FixedString(11)              '033 to 043 - PIS/PASEP number
	Shared sfp30DtAdm As FixedString = New FixedString(8)               '044 to 051 - Admission date
	Shared sfp30CatTrab As FixedString = New FixedString(2)             '052 to 053 - Worker category
	Shared sfp30NoFun As FixedString = New FixedString(70)              '054 to 123 - Worker name
	Shared sfp30MtFun As FixedString = New FixedString(11)              '124 to 134 - Registration number
	Shared sfp30NCart As FixedString = New FixedString(7)               '135 to 141 - Work card number
	Shared sfp30SCart As FixedString = New FixedString(5)               '142 to 146 - Work card series
	Shared sfp30DtOpc As FixedString = New FixedString(8)               '147 to 154 - FGTS option date
	Shared sfp30DtNas As FixedString = New FixedString(8)               '155 to 162 - Birth date
	Shared sfp30CodCBO As FixedString = New FixedString(5)              '163 to 167 - Occupation code (CBO)
	Shared sfp30RemunSem13 As FixedString = New FixedString(15)         '168 to 182 - Pay without 13th salary
	Shared sfp30Remun13 As FixedString = New FixedString(15)            '183 to 197 - 13th-salary pay
	Shared sfp30ClasseContr As FixedString = New FixedString(2)         '198 to 199 - Contribution class
	Shared sfp30Ocorrencia As FixedString = New FixedString(2)          '200 to 201 - Occurrence
	Shared sfp30MultVinc As FixedString = New FixedString(15)           '202 to 216 - Amount withheld from the insured
	Shared sfp30RemBsCtrPrev As FixedString = New FixedString(15)       '217 to 231 - Pay base for the social security contribution
	Shared sfp30BaseCalc13 As FixedString = New FixedString(15)         '232 to 246 - 13th-salary base - movement
	Shared sfp30Rem13SalPrevSoc As FixedString = New FixedString(15)    '247 to 261 - 13th-salary base - GPS
	Shared sfp30Fill2 As FixedString = New FixedString(98)              '262 to 359 - Blanks
	Shared sfp30FinalLin As FixedString = New FixedString(1)            '360 to 360 - End of line (*)
End Structure
