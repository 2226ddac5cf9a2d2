' Turns the stored records of one generation batch, chosen by the date and time shown in lstLista,
' into one signed XML file per record. pGeraXML2206 checks the user's privilege and reads company
' parameter 630 to decide whether already exported records are skipped. It then counts and opens
' the records, and for each one fills a new event object from the recordset, writes it with
' ClsGeraXML and signs it with ClsAssinaXML. A record is marked exported only when both steps
' return 0. Form-level objects and the path and certificate values held outside this method are
' shared throughout, and one summary message ends the run.
Imports HGeraXML.ns_evtAltContratual
Imports CR77Lib
Imports CR77LibLogin
Imports CR77LibWS_eSocial
Imports ADODB
Imports CRSegMgr80.CRSegMgrGlb77

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' Works only on the batch currently selected in lstLista; with no matching records it writes
	''' nothing and ends with the no-files warning.
	''' </summary>
	Private Sub pGeraXML2206()
		Dim s As String = ""
		Dim rs As Recordset
		Dim eSocial As HGeraXML.ns_evtAltContratual.eSocial
		' xLocTrab and xEnderLoc are created once and handed to every record's event object. Each
		' record rewrites all the fields it uses, and its file is written before the next record
		' changes them, so later records reuse the same instances.
		Dim xLocTrab As HGeraXML.ns_evtAltContratual.TLocalTrab = New HGeraXML.ns_evtAltContratual.TLocalTrab
		Dim xEnderLoc As HGeraXML.ns_evtAltContratual.TEnderecoBrasil = New HGeraXML.ns_evtAltContratual.TEnderecoBrasil
		
		' One generator and one signer serve every record; oGera.CaminhoArquivo is assigned again
		' for each record before generation.
		Dim oGera As HGeraXML.ClsGeraXML = New HGeraXML.ClsGeraXML
		Dim oAssina As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML
		' iRetAssinaXML is not reset per record. It is read only after iRetGeraXML is 0, which is
		' exactly when this record's signing call has set it.
		Dim iRetGeraXML As Short
		Dim iRetAssinaXML As Short
		Dim iErro As Short
		Dim sErros As String = ""
		Dim TamanhoTabela As Integer
		Dim iCont As Short
		' Progress share per record. With 4 records it is 100 / 4 = 25, so after the third record
		' the bar shows 3 * 25 = 75. It stays 0 when the count is 0.
		Dim TamanhoBarra As Double
		' Set True once at least one record exists and cleared by any record's failure, so a
		' single failure suppresses the success message for the whole batch.
		Dim bGeradoArquivo As Boolean
		Dim FiliacaoSindical() As EvtAltContratualAltContratualInfoContratoFiliacaoSindical
		Dim observacoes() As EvtAltContratualAltContratualInfoContratoObservacoes
		Dim horContratual() As THorario
		
		Dim sPar As String = ""
		' Any runtime error jumps to ErrorHandler, where Erl reports the last numeric label
		' passed, which locates the failing step.
		On Error GoTo ErrorHandler
1000:
		' Without the privilege the method returns silently, before any query, progress window or
		' message.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivEsp, 0) Then
2000:
			Exit Sub
		End If
		
5000:
		' Val turns the first eSocial company parameter into the branch number used for the
		' parameter lookup; a non-numeric value gives 0.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
6000:
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
7000:
		oParFil.FilNroFilial = iFilialResp
8000:
		' oParFil must be loaded with company, branch and sequence 630 before MontaSet reads that
		' parameter; Retorno 0 means it was found.
		oParFil.FilNroSequencial = 630
9000:
		oParFil.MontaSet()
10000:
		If oParFil.Retorno = 0 Then
11000:
			sPar = oParFil.FilConteudoParam
12000:
		Else
13000:
			' A missing parameter falls back to "0", which, like any value other than "1", keeps
			' already exported records in the selection.
			sPar = "0"
14000:
		End If
		
16000:
		' The list text carries the batch key: its first 10 characters are the generation date and
		' characters 14 to 21 the generation time. The same slices build the SELECT and every
		' UPDATE, so the list format must keep these positions.
		TamanhoTabela = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", sPar)
18000:
		If TamanhoTabela <> 0 Then
			TamanhoBarra = 100 / TamanhoTabela
		End If
		
20000:
		s = ""
21000:
		' The statement uses the @ and $[...] markers, which oSQL.CR_Traduz converts; what runs is
		' the text in CR_SQLGerado.
		s = s & " SELECT * FROM ESO_CAD_TRABALHADOR "
22000:
		s = s & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
23000:
		s = s & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
24000:
		s = s & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
25000:
		s = s & " AND Evento = $[S-2206]"
		
26000:
		' With parameter "1" only records not yet marked "S" are read, so a rerun picks up what
		' earlier runs left unmarked.
		If sPar = "1" Then
			s = s & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		
28000:
		If oSQL.CR_Traduz(s, False) Then
29000:
			rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
30000:
		Else
31000:
			' If translation fails the error is shown and the method leaves before any record is
			' read, so rs is never opened on this path.
			iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
32000:
			Exit Sub
		End If
		
34000:
		' With no records the loop is skipped, bGeradoArquivo stays False and the run ends with
		' the no-files warning.
		If Not rs.EOF Then
36000:
			bGeradoArquivo = True
37000:
			iCont = 0
			
39000:
			Do Until rs.EOF = True
				
				'Início dos parâmetros do Evento
58000:
				' A new event object per record keeps values from the previous record, such as
				' groups set to Nothing, from carrying over.
				eSocial = New HGeraXML.ns_evtAltContratual.eSocial
				
				
60000:
				' iCont counts records handled so far and only scales the progress bar.
				iCont = iCont + 1
				
61000:
				' Throughout this block a null column becomes "" for text and 0 for numbers, so a
				' missing value gives an empty or zero field instead of an exception.
				eSocial.evtAltContratual.Id = If(IsDbNull(rs.Fields.Item("idEvento").Value), "", rs.Fields.Item("idEvento").Value)
62000:
				eSocial.evtAltContratual.ideEvento.indRetif = If(IsDbNull(rs.Fields.Item("indRetificacao").Value), 0, rs.Fields.Item("indRetificacao").Value)
63000:
				' The receipt number is taken only for indicator 2; any other value, including
				' null, gives nrRecibo Empty6.
				If Not IsDbNull(rs.Fields.Item("indRetificacao").Value) AndAlso rs.Fields.Item("indRetificacao").Value = 2 Then
64000:
					eSocial.evtAltContratual.ideEvento.nrRecibo = If(IsDbNull(rs.Fields.Item("nrRecibo").Value), "", rs.Fields.Item("nrRecibo").Value)
65000:
				Else
66000:
					eSocial.evtAltContratual.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
67000:
				End If
68000:
				eSocial.evtAltContratual.ideEvento.tpAmb = If(IsDbNull(rs.Fields.Item("tpAmb").Value), 0, rs.Fields.Item("tpAmb").Value)
69000:
				eSocial.evtAltContratual.ideEvento.procEmi = If(IsDbNull(rs.Fields.Item("procEmi").Value), 0, rs.Fields.Item("procEmi").Value)
70000:
				eSocial.evtAltContratual.ideEvento.verProc = If(IsDbNull(rs.Fields.Item("verProc").Value), "", rs.Fields.Item("verProc").Value)
71000:
				eSocial.evtAltContratual.ideEmpregador.tpInsc = If(IsDbNull(rs.Fields.Item("tpInscricao").Value), 0, rs.Fields.Item("tpInscricao").Value)
72000:
				eSocial.evtAltContratual.ideEmpregador.nrInsc = If(IsDbNull(rs.Fields.Item("nrInscricao").Value), "", rs.Fields.Item("nrInscricao").Value)
73000:
				eSocial.evtAltContratual.ideVinculo.cpfTrab = If(IsDbNull(rs.Fields.Item("cpfTrab").Value), "", rs.Fields.Item("cpfTrab").Value)
74000:
				eSocial.evtAltContratual.ideVinculo.nisTrab = If(IsDbNull(rs.Fields.Item("nisTrab").Value), "", rs.Fields.Item("nisTrab").Value)
75000:
				eSocial.evtAltContratual.ideVinculo.matricula = If(IsDbNull(rs.Fields.Item("matricula").Value), "", rs.Fields.Item("matricula").Value)
76000:
				' Dates pass through ESO_Valida_Data; a null date gets Empty6.
				eSocial.evtAltContratual.altContratual.dtAlteracao = If(IsDbNull(rs.Fields("dtAlteracao").Value), VBLibrary.VB6VariantMethods.Empty6, ESO_Valida_Data(rs.Fields.Item("dtAlteracao").Value))
				
77000:
78000:
				
79000:
				' dtEfSpecified is set True only when dtEf has a value. Otherwise dtEf gets the
				' default Date and the flag keeps whatever value a new event object gives it.
				If Not IsDbNull(rs.Fields.Item("dtEf").Value) Then
80000:
					eSocial.evtAltContratual.altContratual.dtEfSpecified = True
81000:
					eSocial.evtAltContratual.altContratual.dtEf = If(IsDbNull(rs.Fields.Item("dtEf").Value), VBLibrary.VB6VariantMethods.Empty6, ESO_Valida_Data(rs.Fields.Item("dtEf").Value))
82000:
				Else
83000:
					eSocial.evtAltContratual.altContratual.dtEf = New Date()
84000:
				End If
				
85000:
86000:
				' dscAlt, and the other optional texts built the same way below, treat both null
				' and "" as absent by assigning Empty6.
				eSocial.evtAltContratual.altContratual.dscAlt = If(IsDbNull(rs.Fields.Item("dscAlt").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("dscAlt").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("dscAlt").Value))
				
87000:
88000:
				eSocial.evtAltContratual.altContratual.vinculo.tpRegPrev = If(IsDbNull(rs.Fields.Item("tpRegimePrev").Value), 0, rs.Fields.Item("tpRegimePrev").Value)
90000:
92000:
				eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.tpRegJor = If(IsDbNull(rs.Fields.Item("tpRegimeJor").Value), 0, rs.Fields.Item("tpRegimeJor").Value)
94000:
				eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.natAtividade = If(IsDbNull(rs.Fields.Item("natAtividade").Value), 0, rs.Fields.Item("natAtividade").Value)
				
95000:
				' dtBaseSpecified follows the month column: null or 0 gives False, any other month
				' gives True. dtBase itself is assigned either way, 0 when null.
				If Not IsDbNull(rs.Fields.Item("mesdataBase").Value) AndAlso rs.Fields.Item("mesdataBase").Value <> 0 Then
96000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBaseSpecified = True
97000:
				Else
98000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBaseSpecified = False
99000:
				End If
				
100000:
				eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.dtBase = If(IsDbNull(rs.Fields.Item("mesdataBase").Value), 0, rs.Fields.Item("mesdataBase").Value)
101000:
				eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.cnpjSindCategProf = If(IsDbNull(rs.Fields.Item("cnpjSindCategProf").Value), "", rs.Fields.Item("cnpjSindCategProf").Value)
				
103000:
				' The text is built only when part 1 has text. Parts 1 to 4 are joined in order
				' with no separator, and parts 2 to 4 are not tested; otherwise trabTemp is set to
				' Nothing.
				If Not IsDbNull(rs.Fields.Item("justprorr1").Value) AndAlso rs.Fields.Item("justprorr1").Value <> "" Then
104000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.trabTemp.justProrr = "" & rs.Fields.Item("justprorr1").Value & "" & rs.Fields.Item("justprorr2").Value & "" & rs.Fields.Item("justprorr3").Value & "" & rs.Fields.Item("justprorr4").Value
105000:
				Else
106000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.trabTemp = Nothing
107000:
				End If
				
109000:
110000:
				' Apprentice data is filled only for a non-null, non-zero inscription type;
				' otherwise aprend is set to Nothing.
				If Not IsDbNull(rs.Fields.Item("tpInscrAprend").Value) AndAlso rs.Fields.Item("tpInscrAprend").Value <> 0 Then
111000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend.tpInsc = If(IsDbNull(rs.Fields.Item("tpInscrAprend").Value), 0, rs.Fields.Item("tpInscrAprend").Value)
112000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend.nrInsc = If(IsDbNull(rs.Fields.Item("nrInscrAprend").Value), "", rs.Fields.Item("nrInscrAprend").Value)
113000:
				Else
114000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoCeletista.aprend = Nothing
115000:
				End If
				
117000:
				' tpPlanRP follows the same rule: null or 0 sets the whole infoEstatutario group
				' to Nothing.
				If Not IsDbNull(rs.Fields.Item("tpPlanRP").Value) AndAlso rs.Fields.Item("tpPlanRP").Value <> 0 Then
118000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoEstatutario.tpPlanRP = If(IsDbNull(rs.Fields.Item("tpPlanRP").Value), 0, rs.Fields.Item("tpPlanRP").Value)
119000:
				Else
120000:
					eSocial.evtAltContratual.altContratual.infoRegimeTrab.infoEstatutario = Nothing
121000:
				End If
				
123000:
				eSocial.evtAltContratual.altContratual.infoContrato.codCargo = If(IsDbNull(rs.Fields.Item("CodCargo").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("CodCargo").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("CodCargo").Value))
124000:
				eSocial.evtAltContratual.altContratual.infoContrato.codFuncao = If(IsDbNull(rs.Fields.Item("CodFuncao").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("CodFuncao").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("CodFuncao").Value))
125000:
				eSocial.evtAltContratual.altContratual.infoContrato.codCateg = If(IsDbNull(rs.Fields.Item("CodCateg").Value), 0, rs.Fields.Item("CodCateg").Value)
126000:
				eSocial.evtAltContratual.altContratual.infoContrato.codCarreira = If(IsDbNull(rs.Fields.Item("codCarreira").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("codCarreira").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("codCarreira").Value))
127000:
				eSocial.evtAltContratual.altContratual.infoContrato.dtIngrCarr = If(IsDbNull(rs.Fields.Item("dtIngrCarr").Value), VBLibrary.VB6VariantMethods.Empty6, ESO_Valida_Data(rs.Fields.Item("dtIngrCarr").Value))
				
129000:
				' The fixed salary passes through ESO_Valida_Valor with 2 as its second argument;
				' null gives 0.
				eSocial.evtAltContratual.altContratual.infoContrato.remuneracao.vrSalFx = If(IsDbNull(rs.Fields.Item("vlrSalFixo").Value), 0, ESO_Valida_Valor(rs.Fields.Item("vlrSalFixo").Value, 2))
130000:
				eSocial.evtAltContratual.altContratual.infoContrato.remuneracao.undSalFixo = If(IsDbNull(rs.Fields.Item("unidSalFixo").Value), 0, rs.Fields.Item("unidSalFixo").Value)
131000:
				eSocial.evtAltContratual.altContratual.infoContrato.remuneracao.dscSalVar = If(IsDbNull(rs.Fields.Item("descSalVariavel").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("descSalVariavel").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("descSalVariavel").Value))
133000:
				eSocial.evtAltContratual.altContratual.infoContrato.duracao.tpContr = If(IsDbNull(rs.Fields.Item("TpContrato").Value), 0, rs.Fields.Item("TpContrato").Value)
				
134000:
135000:
				' An end date is sent only for contract type 2, with dtTerm taken from dtTermino.
				' For other types the flag is False and dtTerm is left as the new object holds it.
				If Not IsDbNull(rs.Fields.Item("TpContrato").Value) AndAlso rs.Fields.Item("TpContrato").Value = 2 Then
136000:
					eSocial.evtAltContratual.altContratual.infoContrato.duracao.dtTermSpecified = True
137000:
					eSocial.evtAltContratual.altContratual.infoContrato.duracao.dtTerm = If(IsDbNull(rs.Fields.Item("dtTermino").Value), VBLibrary.VB6VariantMethods.Empty6, ESO_Valida_Data(rs.Fields.Item("dtTermino").Value))
138000:
				Else
139000:
					eSocial.evtAltContratual.altContratual.infoContrato.duracao.dtTermSpecified = False
140000:
				End If
				
142000:
				eSocial.evtAltContratual.altContratual.infoContrato.duracao.objDet = If(IsDbNull(rs.Fields.Item("objDet").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("objDet").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("objDet").Value))
				
				'Início de Grupo Condicional - Dados Trabalhista - não é obrigatório para determinadas categorias
144000:
				' The category picks the workplace group. A non-null code other than "104" and
				' "106" fills localTrabGeral and clears localTrabDom, while "104", "106" or a null
				' code fills localTrabDom with an address and clears localTrabGeral. For example
				' "101" takes the first branch and "106" the second.
				If Not IsDbNull(rs.Fields.Item("codCateg").Value) AndAlso rs.Fields.Item("codCateg").Value <> "104" AndAlso rs.Fields.Item("codCateg").Value <> "106" Then
					
145000:
					eSocial.evtAltContratual.altContratual.infoContrato.localTrabalho.localTrabDom = Nothing
146000:
					xLocTrab.tpInsc = If(IsDbNull(rs.Fields.Item("tpInscricaoLocTrab").Value), 0, rs.Fields.Item("tpInscricaoLocTrab").Value)
147000:
					xLocTrab.nrInsc = If(IsDbNull(rs.Fields.Item("nrInscricaoLocTrab").Value), "", rs.Fields.Item("nrInscricaoLocTrab").Value)
148000:
					xLocTrab.descComp = VBLibrary.VB6VariantMethods.Empty6
150000:
					eSocial.evtAltContratual.altContratual.infoContrato.localTrabalho.localTrabGeral = xLocTrab
					
151000:
				Else
152000:
					eSocial.evtAltContratual.altContratual.infoContrato.localTrabalho.localTrabGeral = Nothing
153000:
					xEnderLoc.tpLograd = If(IsDbNull(rs.Fields.Item("tpLogradLocTrabDom").Value), "", rs.Fields.Item("tpLogradLocTrabDom").Value)
154000:
					xEnderLoc.dscLograd = If(IsDbNull(rs.Fields.Item("dscLogradLocTrabDom").Value), "", rs.Fields.Item("dscLogradLocTrabDom").Value)
					
156000:
157000:
					' A null or empty street number becomes "S/N".
					xEnderLoc.nrLograd = If(IsDbNull(rs.Fields.Item("nrLogradLocTrabDom").Value), "S/N", If(rs.Fields.Item("nrLogradLocTrabDom").Value = "", "S/N", rs.Fields.Item("nrLogradLocTrabDom").Value))
					
158000:
					xEnderLoc.complemento = If(IsDbNull(rs.Fields.Item("complementoLocTrabDom").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("complementoLocTrabDom").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("complementoLocTrabDom").Value))
159000:
					xEnderLoc.bairro = If(IsDbNull(rs.Fields.Item("bairroLocTrabDom").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("bairroLocTrabDom").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("bairroLocTrabDom").Value))
160000:
					xEnderLoc.cep = If(IsDbNull(rs.Fields.Item("cepLocTrabDom").Value), "", rs.Fields.Item("cepLocTrabDom").Value)
161000:
					xEnderLoc.codMunic = If(IsDbNull(rs.Fields.Item("codMunicLocTrabDom").Value), 0, rs.Fields.Item("codMunicLocTrabDom").Value)
162000:
					' The state column goes through CR_f77GetUFeSocial, with "" & forcing a string
					' argument.
					xEnderLoc.uf = If(IsDbNull(rs.Fields.Item("ufLocTrabDom").Value), "", CR_f77GetUFeSocial("" & rs.Fields.Item("ufLocTrabDom").Value))
					
164000:
					eSocial.evtAltContratual.altContratual.infoContrato.localTrabalho.localTrabDom = xEnderLoc
165000:
				End If
				
167000:
				' The working-hours group is built only for regime 1; any other or null regime
				' sets horContratual to Nothing.
				If Not IsDbNull(rs.Fields.Item("tpRegimeJor").Value) AndAlso rs.Fields.Item("tpRegimeJor").Value = 1 Then
169000:
					' Weekly hours are sent for categories other than "111". "111" or a null
					' category sets qtdHrsSemSpecified False and qtdHrsSem to Empty6.
					If Not IsDbNull(rs.Fields.Item("codCateg").Value) AndAlso rs.Fields.Item("codCateg").Value <> "111" Then
170000:
						eSocial.evtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSemSpecified = True
171000:
						eSocial.evtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSem = If(IsDbNull(rs.Fields.Item("qtdHorasTF").Value), 0, ESO_Valida_Valor(rs.Fields.Item("qtdHorasTF").Value, 2))
172000:
					Else
173000:
						eSocial.evtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSemSpecified = False
174000:
						eSocial.evtAltContratual.altContratual.infoContrato.horContratual.qtdHrsSem = VBLibrary.VB6VariantMethods.Empty6
175000:
					End If
					
177000:
					eSocial.evtAltContratual.altContratual.infoContrato.horContratual.tpJornada = If(IsDbNull(rs.Fields.Item("tpJornadaTF").Value), 0, rs.Fields.Item("tpJornadaTF").Value)
178000:
					eSocial.evtAltContratual.altContratual.infoContrato.horContratual.dscTpJorn = If(IsDbNull(rs.Fields.Item("dscTpJornadaTF").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("dscTpJornadaTF").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("dscTpJornadaTF").Value))
179000:
					' tmpParc falls back to 0 both when null and when not numeric.
					eSocial.evtAltContratual.altContratual.infoContrato.horContratual.tmpParc = If(IsDbNull(rs.Fields.Item("tmpParc").Value), 0, If(Not VBLibrary.VB6Methods.IsNumeric6(rs.Fields.Item("tmpParc").Value), 0, rs.Fields.Item("tmpParc").Value))
180000:
					' Bounds 0 to -1 give an empty array with UBound -1, so the first append below
					' lands at index 0 and each record starts with no schedule entries.
					VBLibrary.VB6ArrayMethods.Redim6(horContratual, 0, -1)
					
181000:
					' Each of the seven day columns, Seg to Dom, appends one entry numbered 1 to 7
					' when it holds a code, and empty days are skipped. For example, codes only in
					' Seg and Qua give two entries: dia 1 at index 0 and dia 3 at index 1.
					If Not IsDbNull(rs.Fields.Item("codJornadaSegTFix").Value) AndAlso rs.Fields.Item("codJornadaSegTFix").Value <> "" Then
182000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
183000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 1
184000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaSegTFix").Value), "", rs.Fields.Item("codJornadaSegTFix").Value)
185000:
					End If
					
186000:
					If Not IsDbNull(rs.Fields.Item("codJornadaTerTFix").Value) AndAlso rs.Fields.Item("codJornadaTerTFix").Value <> "" Then
187000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
188000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 2
189000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaTerTFix").Value), "", rs.Fields.Item("codJornadaTerTFix").Value)
190000:
					End If
					
191000:
					If Not IsDbNull(rs.Fields.Item("codJornadaQuaTFix").Value) AndAlso rs.Fields.Item("codJornadaQuaTFix").Value <> "" Then
192000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
193000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 3
194000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaQuaTFix").Value), "", rs.Fields.Item("codJornadaQuaTFix").Value)
195000:
					End If
					
196000:
					If Not IsDbNull(rs.Fields.Item("codJornadaQuiTFix").Value) AndAlso rs.Fields.Item("codJornadaQuiTFix").Value <> "" Then
197000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
198000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 4
199000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaQuiTFix").Value), "", rs.Fields.Item("codJornadaQuiTFix").Value)
200000:
					End If
					
201000:
					If Not IsDbNull(rs.Fields.Item("codJornadaSexTFix").Value) AndAlso rs.Fields.Item("codJornadaSexTFix").Value <> "" Then
202000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
203000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 5
204000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaSexTFix").Value), "", rs.Fields.Item("codJornadaSexTFix").Value)
205000:
					End If
					
206000:
					If Not IsDbNull(rs.Fields.Item("codJornadaSabTFix").Value) AndAlso rs.Fields.Item("codJornadaSabTFix").Value <> "" Then
207000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
208000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 6
209000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaSabTFix").Value), "", rs.Fields.Item("codJornadaSabTFix").Value)
210000:
					End If
					
211000:
					If Not IsDbNull(rs.Fields.Item("codJornadaDomTFix").Value) AndAlso rs.Fields.Item("codJornadaDomTFix").Value <> "" Then
212000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
213000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 7
214000:
						horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = If(IsDbNull(rs.Fields.Item("codJornadaDomTFix").Value), "", rs.Fields.Item("codJornadaDomTFix").Value)
215000:
					End If
					
216000:
					If Not IsDbNull(rs.Fields.Item("codJornadaDiaVarTFix").Value) AndAlso rs.Fields.Item("codJornadaDiaVarTFix").Value <> "" Then
						Dim vArrJornadaDiaVar() As String
						Dim iCont2 As Integer
217000:
						' The trimmed variable-day column holds codes separated by ";". Each code
						' appends its own entry with dia 8, so "A;B" adds two entries after any
						' weekday ones.
						vArrJornadaDiaVar = VBLibrary.VB6Methods.Split6(Trim(CStr(rs.Fields.Item("codJornadaDiaVarTFix").Value)), ";", -1, CompareMethod.Binary)
218000:
						For iCont2 = 0 To VBLibrary.VB6ArrayMethods.UBound6(vArrJornadaDiaVar, 1)
219000:
							VBLibrary.VB6ArrayMethods.RedimPreserve6(horContratual, 0, VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1) + 1)
220000:
							horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).dia = 8
221000:
							horContratual(VBLibrary.VB6ArrayMethods.UBound6(horContratual, 1)).codHorContrat = vArrJornadaDiaVar(iCont2)
222000:
						Next iCont2
223000:
224000:
225000:
226000:
					End If
					
227000:
					' The array, possibly empty, becomes the schedule list of this record.
					eSocial.evtAltContratual.altContratual.infoContrato.horContratual.horario = horContratual
					
228000:
				Else
229000:
					eSocial.evtAltContratual.altContratual.infoContrato.horContratual = Nothing
230000:
				End If
				
232000:
				' The array is recreated with exactly one element per record. Its cnpjSindTrab is
				' filled only when the column has text, and the one-element array is attached
				' either way.
				VBLibrary.VB6ArrayMethods.Redim6(FiliacaoSindical, 0, 0)
233000:
				If Not IsDbNull(rs.Fields.Item("cnpjSindTrabalhador").Value) AndAlso rs.Fields.Item("cnpjSindTrabalhador").Value <> "" Then
234000:
					FiliacaoSindical(VBLibrary.VB6ArrayMethods.UBound6(FiliacaoSindical, 1)).cnpjSindTrab = If(IsDbNull(rs.Fields.Item("cnpjSindTrabalhador").Value), "", rs.Fields.Item("cnpjSindTrabalhador").Value)
235000:
				End If
236000:
				eSocial.evtAltContratual.altContratual.infoContrato.filiacaoSindical = FiliacaoSindical
				
238000:
				' The process number fills alvaraJudicial only when present; otherwise the group
				' is set to Nothing.
				If Not IsDbNull(rs.Fields.Item("nrProcJudAlvJud").Value) AndAlso rs.Fields.Item("nrProcJudAlvJud").Value <> "" Then
239000:
					eSocial.evtAltContratual.altContratual.infoContrato.alvaraJudicial.nrProcJud = If(IsDbNull(rs.Fields.Item("nrProcJudAlvJud").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("nrProcJudAlvJud").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("nrProcJudAlvJud").Value))
240000:
				Else
241000:
					eSocial.evtAltContratual.altContratual.infoContrato.alvaraJudicial = Nothing
242000:
				End If
				
244000:
245000:
				' Observations are read only when column 0 has text. Columns 1 to 20 are then
				' appended in order, skipping empty ones, for up to 21 entries. For example, text
				' in columns 0, 2 and 5 gives three entries, while text in later columns is
				' ignored when column 0 is empty.
				If Not IsDbNull(rs.Fields.Item("obsContrTrab0").Value) AndAlso rs.Fields.Item("obsContrTrab0").Value <> "" Then
247000:
					VBLibrary.VB6ArrayMethods.Redim6(observacoes, 0, 0)
248000:
					observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab0").Value
					
250000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab1").Value) AndAlso rs.Fields.Item("obsContrTrab1").Value <> "" Then
251000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
252000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab1").Value
253000:
					End If
254000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab2").Value) AndAlso rs.Fields.Item("obsContrTrab2").Value <> "" Then
255000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
256000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab2").Value
257000:
					End If
258000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab3").Value) AndAlso rs.Fields.Item("obsContrTrab3").Value <> "" Then
259000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
260000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab3").Value
261000:
					End If
262000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab4").Value) AndAlso rs.Fields.Item("obsContrTrab4").Value <> "" Then
263000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
264000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab4").Value
265000:
					End If
266000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab5").Value) AndAlso rs.Fields.Item("obsContrTrab5").Value <> "" Then
267000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
268000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab5").Value
269000:
					End If
270000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab6").Value) AndAlso rs.Fields.Item("obsContrTrab6").Value <> "" Then
271000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
272000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab6").Value
273000:
					End If
274000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab7").Value) AndAlso rs.Fields.Item("obsContrTrab7").Value <> "" Then
275000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
276000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab7").Value
277000:
					End If
278000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab8").Value) AndAlso rs.Fields.Item("obsContrTrab8").Value <> "" Then
279000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
280000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab8").Value
281000:
					End If
282000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab9").Value) AndAlso rs.Fields.Item("obsContrTrab9").Value <> "" Then
283000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
284000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab9").Value
285000:
					End If
286000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab10").Value) AndAlso rs.Fields.Item("obsContrTrab10").Value <> "" Then
287000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
288000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab10").Value
289000:
					End If
290000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab11").Value) AndAlso rs.Fields.Item("obsContrTrab11").Value <> "" Then
291000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
292000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab11").Value
293000:
					End If
294000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab12").Value) AndAlso rs.Fields.Item("obsContrTrab12").Value <> "" Then
295000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
296000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab12").Value
297000:
					End If
298000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab13").Value) AndAlso rs.Fields.Item("obsContrTrab13").Value <> "" Then
299000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
300000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab13").Value
301000:
					End If
302000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab14").Value) AndAlso rs.Fields.Item("obsContrTrab14").Value <> "" Then
303000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
304000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab14").Value
305000:
					End If
306000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab15").Value) AndAlso rs.Fields.Item("obsContrTrab15").Value <> "" Then
307000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
308000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab15").Value
309000:
					End If
310000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab16").Value) AndAlso rs.Fields.Item("obsContrTrab16").Value <> "" Then
311000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
312000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab16").Value
313000:
					End If
314000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab17").Value) AndAlso rs.Fields.Item("obsContrTrab17").Value <> "" Then
315000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
316000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab17").Value
317000:
					End If
318000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab18").Value) AndAlso rs.Fields.Item("obsContrTrab18").Value <> "" Then
319000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
320000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab18").Value
321000:
					End If
322000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab19").Value) AndAlso rs.Fields.Item("obsContrTrab19").Value <> "" Then
323000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
324000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab19").Value
325000:
					End If
326000:
					If Not IsDbNull(rs.Fields.Item("obsContrTrab20").Value) AndAlso rs.Fields.Item("obsContrTrab20").Value <> "" Then
327000:
						VBLibrary.VB6ArrayMethods.RedimPreserve6(observacoes, 0, VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1) + 1)
328000:
						observacoes(VBLibrary.VB6ArrayMethods.UBound6(observacoes, 1)).observacao = rs.Fields.Item("obsContrTrab20").Value
329000:
					End If
					
331000:
					' A column 0 holding only spaces passes the first test, but fails this trimmed
					' one and leaves observacoes unattached.
					If Trim("" & rs.Fields.Item("obsContrTrab0").Value) <> "" Then
332000:
						eSocial.evtAltContratual.altContratual.infoContrato.observacoes = observacoes
333000:
					End If
					
335000:
				End If
				
337000:
				' mtvAlter fills servPubl only when non-null and non-zero; otherwise servPubl is
				' set to Nothing.
				If Not IsDbNull(rs.Fields.Item("mtvAlter").Value) AndAlso rs.Fields.Item("mtvAlter").Value <> 0 Then
338000:
					eSocial.evtAltContratual.altContratual.infoContrato.servPubl.mtvAlter = If(IsDbNull(rs.Fields.Item("mtvAlter").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields.Item("mtvAlter").Value = 0, VBLibrary.VB6VariantMethods.Empty6, rs.Fields.Item("mtvAlter").Value))
339000:
				Else
340000:
					eSocial.evtAltContratual.altContratual.infoContrato.servPubl = Nothing
341000:
				End If
				
343000:
				' Checked per row, before that row is marked exported. An empty path leaves at
				' once, before this row's file is written and without the final message.
				If gCaminhoGeraXMLeSocial = "" Then
344000:
					VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
					rs.Close()
345000:
					Exit Sub
				End If
				
347000:
				' The output folder is created when Dir6 does not find it.
				If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
					MkDir(gCaminhoGeraXMLeSocial)
				End If
				
348000:
				oGera.CaminhoArquivo = gCaminhoGeraXMLeSocial
				' Chamada da função para geração do arquivo XML
349000:
				' The event object is written with type evt; only a return of 0 leads to signing.
				iRetGeraXML = oGera.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.evt, eSocial)
				
350000:
				If iRetGeraXML = 0 Then
					' The file name joins the path, "S2206_", the event id and ".xml", with no
					' separator added between path and name. The certificate serial and path come
					' from vSerialCertificado and vCaminhoCertificado.
					iRetAssinaXML = oAssina.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2206_" & If(IsDbNull(rs.Fields.Item("idEvento").Value), "", rs.Fields.Item("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
				End If
351000:
				
353000:
				oProgresso.CR_iTituloProcesso = "Processando... "
354000:
				oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
355000:
				' The bar moves to iCont * TamanhoBarra after each record, whether the record
				' succeeded or not.
				oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", (iCont * TamanhoBarra))
				
357000:
				' Each failure appends " <id> - HGERA <code>" or " <id> - HASSINA <code>" to
				' sErros and clears bGeradoArquivo. Processing then goes on with the next record.
				If iRetGeraXML <> 0 Then
358000:
					bGeradoArquivo = False
359000:
					sErros = sErros & " " & rs.Fields.Item("idEvento").Value & " - HGERA " & iRetGeraXML
360000:
				ElseIf iRetAssinaXML <> 0 Then
361000:
					bGeradoArquivo = False
362000:
					sErros = sErros & " " & rs.Fields.Item("idEvento").Value & " - HASSINA " & iRetAssinaXML
				Else
41000:
					' The row is marked exported only after its XML was built and signed. A row whose
					' generation or signing fails, or a run that stops at the path check above, leaves
					' it unmarked, so with parameter 630 set to "1" a later run selects it again.
					s = ""
42000:
					s = s & " UPDATE ESO_CAD_TRABALHADOR SET "
43000:
					s = s & " Exportado = $[S] "
44000:
					s = s & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
45000:
					s = s & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
46000:
					s = s & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
47000:
					s = s & " AND Evento = $[S-2206]"
48000:
					' The UPDATE repeats the SELECT's batch filters and adds this record's
					' idEvento, so every record of the batch with that id is marked.
					s = s & " AND idEvento = $[" & rs.Fields.Item("idEvento").Value & "]"
50000:
					If oSQL.CR_Traduz(s, False) Then
51000:
						HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
52000:
					Else
53000:
						' A translation failure here shows the error, closes the progress window
						' and leaves. Later records are not processed and no summary message
						' appears.
						iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
						oProgresso.CR_Termina()
						rs.Close()
54000:
						Exit Sub
					End If
363000:
				End If
				
365000:
				rs.MoveNext()
				
367000:
			Loop
			
369000:
		End If
		
371000:
		' The bar is forced to 100 even when there were no records.
		oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
372000:
		oProgresso.CR_Termina()
		
373000:
		' Lets pending window events be handled after the progress window closes and before the
		' summary message opens.
		VBLibrary.VB6Methods.DoEvents6()
		
375000:
		' The success message and the CR_f77CtrGerEventoSet call for "S-2206" happen only when
		' there was at least one record and none failed.
		If bGeradoArquivo Then
376000:
			VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
377000:
			oModObj.CR_f77CtrGerEventoSet("S-2206")
378000:
		Else
379000:
			' The warning appends the collected failures; with no records sErros is empty and only
			' the heading shows.
			VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sErros, MsgBoxStyle.Exclamation, Nothing)
380000:
		End If
		
382000:
		rs.Close()
		rs = Nothing
383000:
		'Termina geração do evento
		
385000:
		Exit Sub
		
ErrorHandler: 
		
		' Erl supplies the last numeric label passed, shown in the caption together with the error
		' number and description.
		iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
		oProgresso.CR_Termina()
		' rs is checked for Nothing and open state because the error may come before the query ran
		' or after rs was closed.
		If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
		
	End Sub
End Class
