''' <summary>
''' SEFIP trailer record 90. Built by fGeraReg90. The widths sum to 360, the length of every SEFIP
''' record, and the trailing comments give each field's positions. The fields are Shared and hold
''' one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip490
	Shared sfp90TpReg As FixedString = New FixedString(2)        '001 to 002 - Fixed 90
	Shared sfp90MarcaFin As FixedString = New FixedString(51)    '003 to 053 - End-of-file mark (nines)
	Shared sfp90Fill2 As FixedString = New FixedString(306)      '054 to 359 - Blanks
	Shared sfp90FinalLin As FixedString = New FixedString(1)     '360 to 360 - End of line (*)
End Structure
