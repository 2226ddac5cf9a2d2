''' <summary>
''' SEFIP header record 00 (responsible for the file). Built by fGeraReg00. The widths sum to 360,
''' the length of every SEFIP record, and the trailing comments give each field's positions. The
''' fields are Shared and hold one value per type, as in Caged40_Estr.vb.
''' </summary>
Friend Structure TD_Sefip400
	Shared sfp00TpReg As FixedString = New FixedString(2)             '001 to 002 - Fixed 00
	Shared sfp00Fill1 As FixedString = New FixedString(51)            '003 to 053 - Blanks
	Shared sfp00TpRemessa As FixedString = New FixedString(1)         '054 to 054 - Remittance type (1 = SEFIP)
	Shared sfp00TpResp As FixedString = New FixedString(1)            '055 to 055 - Responsible's registration type
	Shared sfp00NrResp As FixedString = New FixedString(14)           '056 to 069 - Responsible's registration number
	Shared sfp00EmpResp As FixedString = New FixedString(30)          '070 to 099 - Responsible's name
	Shared sfp00Contato As FixedString = New FixedString(20)          '100 to 119 - Contact name
	Shared sfp00Lograd As FixedString = New FixedString(50)           '120 to 169 - Address
	Shared sfp00Bairro As FixedString = New FixedString(20)           '170 to 189 - District
	Shared sfp00CdCep As FixedString = New FixedString(8)             '190 to 197 - Postal code
	Shared sfp00Cidade As FixedString = New FixedString(20)           '198 to 217 - City
	Shared sfp00UF As FixedString = New FixedString(2)                '218 to 219 - State
	Shared sfp00Telef As FixedString = New FixedString(12)            '220 to 231 - Contact phone
	Shared sfp00EMail As FixedString = New FixedString(60)            '232 to 291 - Contact e-mail
	Shared sfp00Compet As FixedString = New FixedString(6)            '292 to 297 - Competence (yyyymm)
	Shared sfp00CodRec As FixedString = New FixedString(3)            '298 to 300 - Collection code
	Shared sfp00IdRecFgts As FixedString = New FixedString(1)         '301 to 301 - FGTS collection indicator
	Shared sfp00ModParcel As FixedString = New FixedString(1)         '302 to 302 - File modality
	Shared sfp00DtRecFgts As FixedString = New FixedString(8)         '303 to 310 - FGTS collection date (ddmmyyyy)
	Shared sfp00IdRecGrps As FixedString = New FixedString(1)         '311 to 311 - Social security collection indicator
	Shared sfp00DtRecGrps As FixedString = New FixedString(8)         '312 to 319 - Social security collection date
	Shared sfp00IndiceRecGrps As FixedString = New FixedString(7)     '320 to 326 - Social security late-payment index
	Shared sfp00TpInscrFornec As FixedString = New FixedString(1)     '327 to 327 - Payroll supplier's registration type
	Shared sfp00InscrFornec As FixedString = New FixedString(14)      '328 to 341 - Payroll supplier's registration number
	Shared sfp00Fill2 As FixedString = New FixedString(18)            '342 to 359 - Blanks
	Shared sfp00FinalLin As FixedString = New FixedString(1)          '360 to 360 - End of line (*)
End Structure
