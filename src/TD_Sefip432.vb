''' <summary>
''' SEFIP worker movement record 32 (leaves, returns, terminations). Built by fGeraReg32T from the
''' movement that fGeraReg32I sets. The widths sum to 360, the length of every SEFIP record, and the
''' trailing comments give each field's positions. The fields are Shared and hold one value per
''' type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip432
	Shared sfp32TpReg As FixedString = New FixedString(2)          '001 to 002 - Fixed 32
	Shared sfp32TpInscr As FixedString = New FixedString(1)        '003 to 003 - Company registration type
	Shared sfp32NrInscr As FixedString = New FixedString(14)       '004 to 017 - Company registration number
	Shared sfp32TpInscrTom As FixedString = New FixedString(1)     '018 to 018 - Service taker's registration type
	Shared sfp32NrInscrTom As FixedString = New FixedString(14)    '019 to 032 - Service taker's registration number
	Shared sfp32NrFun As FixedString = New FixedString(11)         '033 to 043 - PIS/PASEP number
	Shared sfp32DtAdm As FixedString = New FixedString(8)          '044 to 051 - Admission date
	Shared sfp32CatTrab As FixedString = New FixedString(2)        '052 to 053 - Worker category
	Shared sfp32NoFun As FixedString = New FixedString(70)         '054 to 123 - Worker name
	Shared sfp32CodMov As FixedString = New FixedString(2)         '124 to 125 - Movement code
	Shared sfp32DtMov As FixedString = New FixedString(8)          '126 to 133 - Movement date (ddmmyyyy)
	Shared sfp32IdRecFGTS As FixedString = New FixedString(1)      '134 to 134 - FGTS collection flag
	Shared sfp32Fill2 As FixedString = New FixedString(225)        '135 to 359 - Blanks
	Shared sfp32FinalLin As FixedString = New FixedString(1)       '360 to 360 - End of line (*)
End Structure
