''' <summary>
''' SEFIP worker change record 13, one per change found against REMAG_LOG. Built by fGeraReg13T. The
''' widths sum to 360, the length of every SEFIP record, and the trailing comments give each field's
''' positions. The fields are Shared and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip413
	Shared sfp13TpReg As FixedString = New FixedString(2)        '001 to 002 - Fixed 13
	Shared sfp13TpInscr As FixedString = New FixedString(1)      '003 to 003 - Company registration type
	Shared sfp13NrInscr As FixedString = New FixedString(14)     '004 to 017 - Company registration number
	Shared sfp13Fill1 As FixedString = New FixedString(36)       '018 to 053 - Zeros
	Shared sfp13NrFun As FixedString = New FixedString(11)       '054 to 064 - PIS/PASEP number
	Shared sfp13DtAdm As FixedString = New FixedString(8)        '065 to 072 - Admission date
	Shared sfp13CatTrab As FixedString = New FixedString(2)      '073 to 074 - Worker category
	Shared sfp13MtFun As FixedString = New FixedString(11)       '075 to 085 - Registration number
	Shared sfp13NCart As FixedString = New FixedString(7)        '086 to 092 - Work card number
	Shared sfp13SCart As FixedString = New FixedString(5)        '093 to 097 - Work card series
	Shared sfp13NoFun As FixedString = New FixedString(70)       '098 to 167 - Worker name
	Shared sfp13CdEmp As FixedString = New FixedString(14)       '168 to 181 - Company code at the FGTS bank
	Shared sfp13CdFun As FixedString = New FixedString(11)       '182 to 192 - Worker code at the FGTS bank
	Shared sfp13CdAlt As FixedString = New FixedString(3)        '193 to 195 - Change code
	Shared sfp13NvCon As FixedString = New FixedString(70)       '196 to 265 - New content
	Shared sfp13Fill2 As FixedString = New FixedString(94)       '266 to 359 - Blanks
	Shared sfp13FinalLin As FixedString = New FixedString(1)     '360 to 360 - End of line (*)
End Structure
