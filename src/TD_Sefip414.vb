''' <summary>
''' SEFIP worker address change record 14. Built by fGeraReg14. The widths sum to 360, the length of
''' every SEFIP record, and the trailing comments give each field's positions. The fields are Shared
''' and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip414
	Shared sfp14TpReg As FixedString = New FixedString(2)        '001 to 002 - Fixed 14
	Shared sfp14TpInscr As FixedString = New FixedString(1)      '003 to 003 - Company registration type
	Shared sfp14NrInscr As FixedString = New FixedString(14)     '004 to 017 - Company registration number
	Shared sfp14Fill1 As FixedString = New FixedString(36)       '018 to 053 - Zeros
	Shared sfp14NrFun As FixedString = New FixedString(11)       '054 to 064 - PIS/PASEP number
	Shared sfp14DtAdm As FixedString = New FixedString(8)        '065 to 072 - Admission date
	Shared sfp14CatTrab As FixedString = New FixedString(2)      '073 to 074 - Worker category
	Shared sfp14NoFun As FixedString = New FixedString(70)       '075 to 144 - Worker name
	Shared sfp14NCart As FixedString = New FixedString(7)        '145 to 151 - Work card number
	Shared sfp14SCart As FixedString = New FixedString(5)        '152 to 156 - Work card series
	Shared sfp14Ender As FixedString = New FixedString(50)       '157 to 206 - Address
	Shared sfp14Bairr As FixedString = New FixedString(20)       '207 to 226 - District
	Shared sfp14CdCep As FixedString = New FixedString(8)        '227 to 234 - Postal code
	Shared sfp14Cidad As FixedString = New FixedString(20)       '235 to 254 - City
	Shared sfp14Estad As FixedString = New FixedString(2)        '255 to 256 - State
	Shared sfp14Fill2 As FixedString = New FixedString(103)      '257 to 359 - Blanks
	Shared sfp14FinalLin As FixedString = New FixedString(1)     '360 to 360 - End of line (*)
End Structure
