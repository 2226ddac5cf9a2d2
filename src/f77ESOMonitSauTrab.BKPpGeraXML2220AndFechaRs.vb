' Builds and signs one XML file per S-2220 row of the batch selected in lstLista, then marks each
' fully processed row as exported. Branch parameter 630 decides whether rows already flagged as
' exported are skipped. For every header row from ESO_MONIT_SAU_TRAB the routine fills a fresh
' event object, loads that row's exams from ESO_MONIT_SAU_TRAB_EXAMES into an array, writes the
' file through ClsGeraXML, and then signs it through ClsAssinaXML. A progress bar advances per
' row, and a summary message follows. pFechaRs closes and releases both recordsets on every exit
' path, including the error handler.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOMonitSauTrab
	Inherits VB6Form

	Private Sub BKPpGeraXML2220()

		' Both variables are typed Recordset and start as Nothing, so pFechaRs can be called on
		' either before any query has run.
		Dim oRs, rsExames As ADODB.Recordset
		Dim sSqlX As String = ""
		Dim oEvtMonit As New HGeraXML.ns_evtMonit.eSocial
		Dim ClsGeraXML As New HGeraXML.ClsGeraXML
		Dim ClsAssinaXML As New HAssinaXML.ClsAssinaXML
		Dim iRetorno2220 As Short
		Dim iRetorno22202 As Short
		Dim iErros As Short
		Dim lExames() As HGeraXML.ns_evtMonit.EvtMonitExMedOcupAsoExame
		Dim vPerc As Double
		Dim bSucesso As Boolean
		Dim sIntegracao As String = ""
		Dim sObsProc As String = ""
		Dim sProcEletronico As String = ""

		' Any runtime error jumps to TrataErro, which reports the error with Erl() and closes both
		' recordsets.
		On Error GoTo TrataErro
		If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_USR_EXECUTAR, 0) Then Exit Sub

		' Val turns company parameter 1 into the branch number stored in the form field
		' iFilialResp; text that is not numeric gives 0.
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.ZENTATRA.CodEmpresa, 1))

		'***********
		' procurar parametro de filial para verificar se o processo eletronico e
		' obrigatorio ou nao
		'************
		oParFil.FilCodEmpresa = CR77LibLogin.ZENTATRA.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		' If the branch parameter lookup fails, sProcEletronico falls back to "0", so the export
		' filter below is not added and every row of the batch is selected.
		If oParFil.Retorno = 0 Then
			sProcEletronico = oParFil.FilConteudoParam
		Else
			sProcEletronico = "0"
		End If
		'****************************************************

		Dim iNumRegs As Integer
		' The count uses the same batch keys and parameter as the query below. It only feeds the
		' progress step: with 4 rows, vPerc is 25, so progress reads 25, 50, 75 and 100.
		iNumRegs = CR77Lib.ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.ZENTATRA.CodEmpresa, "ESO_MONIT_SAU_TRAB", sProcEletronico)
		If Not iNumRegs = 0 Then
			vPerc = 100 / iNumRegs
		End If
		sSqlX = ""
		sSqlX = sSqlX & " SELECT * FROM ESO_MONIT_SAU_TRAB "
		' lstLista.Text is sliced by position: characters 1-10 give the generation date and
		' characters 14-21 give the time. The @, $[ ] and % markers are the notation that
		' CR_Traduz turns into the final SQL exposed in CR_SQLGerado.
		sSqlX = sSqlX & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
		sSqlX = sSqlX & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		sSqlX = sSqlX & " AND CodEmpresa = $[" & CR77LibLogin.ZENTATRA.CodEmpresa & "]"
		sSqlX = sSqlX & " AND Evento = $[S-2220]"
		If sProcEletronico = "1" Then
			sSqlX = sSqlX & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		If CR77Lib.oSQL.CR_Traduz(sSqlX, False) Then
			oRs = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else
			iErros = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)

			Exit Sub
		End If

		' bSucesso starts True only when at least one row exists. A single failed row later sets
		' it False for the whole run, even if other files were written.
		If Not oRs.EOF Then
			bSucesso = True
			Dim iContador As Short
			iContador = 0
			While Not oRs.EOF
				' A new object is created for each row, so no value from the previous row's event
				' carries over into this one.
				oEvtMonit = New HGeraXML.ns_evtMonit.eSocial

				iContador = iContador + 1
				' tag: evtMonit id=""
				oEvtMonit.evtMonit.Id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)
				' Tag: ideEvento
				oEvtMonit.evtMonit.ideEvento.indRetif = If(IsDBNull(oRs.Fields("indRetificacao").Value), 0, oRs.Fields("indRetificacao").Value)
				' A receipt number is sent only when indRetificacao is 2; any other value, or
				' NULL, leaves nrRecibo as Empty6.
				If Not IsDBNull(oRs.Fields("indRetificacao").Value) AndAlso oRs.Fields("indRetificacao").Value = 2 Then ' Retificação
					oEvtMonit.evtMonit.ideEvento.nrRecibo = If(IsDBNull(oRs.Fields("nrRecibo").Value), "", oRs.Fields("nrRecibo").Value)
				Else
					oEvtMonit.evtMonit.ideEvento.nrRecibo = VB6VariantMethods.Empty6
				End If
				oEvtMonit.evtMonit.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
				oEvtMonit.evtMonit.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
				oEvtMonit.evtMonit.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)
				' Tag: ideEmpregador
				oEvtMonit.evtMonit.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
				oEvtMonit.evtMonit.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)
				' Tag: ideVinculo
				oEvtMonit.evtMonit.ideVinculo.cpfTrab = If(IsDBNull(oRs.Fields("cpfTrab").Value), "", oRs.Fields("cpfTrab").Value)
				' NULL and an empty string are both sent as Empty6 rather than as an empty value.
				oEvtMonit.evtMonit.ideVinculo.nisTrab = If(IsDBNull(oRs.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nisTrab").Value))
				' ESTipoVinculo 2 fills codCateg and clears matricula; any other value, or NULL,
				' does the reverse. Exactly one of the two is filled, and the two If blocks must
				' stay in step.
				If Not IsDBNull(oRs.Fields("ESTipoVinculo").Value) AndAlso oRs.Fields("ESTipoVinculo").Value = 2 Then
					oEvtMonit.evtMonit.ideVinculo.matricula = Nothing
				Else
					oEvtMonit.evtMonit.ideVinculo.matricula = If(IsDBNull(oRs.Fields("matricula").Value), VB6VariantMethods.Empty6, If(oRs.Fields("matricula").Value = "", VB6VariantMethods.Empty6, oRs.Fields("matricula").Value))
				End If
				If Not IsDBNull(oRs.Fields("ESTipoVinculo").Value) AndAlso oRs.Fields("ESTipoVinculo").Value = 2 Then
					oEvtMonit.evtMonit.ideVinculo.codCateg = If(IsDBNull(oRs.Fields("CodCateg").Value), "", oRs.Fields("CodCateg").Value)
				Else
					oEvtMonit.evtMonit.ideVinculo.codCateg = Nothing
				End If
				' Tag: exMedOcup
				oEvtMonit.evtMonit.exMedOcup.tpExameOcup = If(IsDBNull(oRs.Fields("tpASO").Value), 0, oRs.Fields("tpASO").Value)
				' Tag: aso
				oEvtMonit.evtMonit.exMedOcup.aso.dtAso = If(IsDBNull(oRs.Fields("dtASO").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtASO").Value))
				oEvtMonit.evtMonit.exMedOcup.aso.resAso = If(IsDBNull(oRs.Fields("resultadoASO").Value), 0, oRs.Fields("resultadoASO").Value)

				' Percorre o Recordset de Exames
				sSqlX = ""
				' Exams are matched to the header row by its date, time, company, branch,
				' chvIdentificacao, dtASO and tpASO, all read from the current oRs row.
				sSqlX = sSqlX & " SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES "
				sSqlX = sSqlX & " WHERE DataGeracao = @" & oRs.Fields("DataGeracao").Value
				sSqlX = sSqlX & " AND HoraGeracao = $[" & oRs.Fields("HoraGeracao").Value & "]"
				sSqlX = sSqlX & " AND CodEmpresa = $[" & oRs.Fields("CodEmpresa").Value & "]"
				sSqlX = sSqlX & " AND NroFilial = %" & oRs.Fields("NroFilial").Value
				sSqlX = sSqlX & " AND chvIdentificacao = $[" & oRs.Fields("chvIdentificacao").Value & "]"
				sSqlX = sSqlX & " AND dtASO = @" & oRs.Fields("dtASO").Value
				sSqlX = sSqlX & " AND tpASO = %" & oRs.Fields("tpASO").Value
				' This closes the previous row's exam recordset before reopening it, so only one
				' is open at a time.
				pFechaRs(rsExames)
				If CR77Lib.oSQL.CR_Traduz(sSqlX, False) Then
					rsExames = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
				Else
					iErros = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
					' rsExames was already released just above, so on this path only oRs needs
					' closing.
					pFechaRs(oRs)
					Exit Sub
				End If

				' Resetting the bounds to 0..-1 empties the array for each header row. Each exam
				' then grows it by one, so three exam rows leave bounds 0..2, and the last element
				' is always the one being filled.
				VB6ArrayMethods.Redim6(lExames, 0, -1)
				If Not rsExames.EOF Then
					While Not rsExames.EOF
						' The four ObsProc columns are joined in order with NULL parts skipped;
						' when all four are empty, obsProc is sent as Empty6.
						sObsProc = ""
						sObsProc = sObsProc & If(IsDBNull(rsExames.Fields("ObsProc").Value), "", rsExames.Fields("ObsProc").Value)
						sObsProc = sObsProc & If(IsDBNull(rsExames.Fields("ObsProc1").Value), "", rsExames.Fields("ObsProc1").Value)
						sObsProc = sObsProc & If(IsDBNull(rsExames.Fields("ObsProc2").Value), "", rsExames.Fields("ObsProc2").Value)
						sObsProc = sObsProc & If(IsDBNull(rsExames.Fields("ObsProc3").Value), "", rsExames.Fields("ObsProc3").Value)
						VB6ArrayMethods.RedimPreserve6(lExames, 0, VB6ArrayMethods.UBound6(lExames, 1) + 1)
						lExames(VB6ArrayMethods.UBound6(lExames, 1)).dtExm = If(IsDBNull(rsExames.Fields("dtExame").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(rsExames.Fields("dtExame").Value))
						' A procRealizado of 0 is treated the same as NULL.
						lExames(VB6ArrayMethods.UBound6(lExames, 1)).procRealizado = If(IsDBNull(rsExames.Fields("procRealizado").Value), VB6VariantMethods.Empty6, If(rsExames.Fields("procRealizado").Value = 0, VB6VariantMethods.Empty6, rsExames.Fields("procRealizado").Value))
						lExames(VB6ArrayMethods.UBound6(lExames, 1)).obsProc = If(sObsProc = "", VB6VariantMethods.Empty6, sObsProc)
						lExames(VB6ArrayMethods.UBound6(lExames, 1)).ordExame = If(IsDBNull(rsExames.Fields("ordemExame").Value), 0, rsExames.Fields("ordemExame").Value)
						' indResultSpecified is False exactly when indResult below becomes Empty6
						' (NULL or 0), so the flag and the value stay consistent.
						If IsDBNull(rsExames.Fields("indResultado").Value) OrElse rsExames.Fields("indResultado").Value = 0 Then
							lExames(VB6ArrayMethods.UBound6(lExames, 1)).indResultSpecified = False
						Else
							lExames(VB6ArrayMethods.UBound6(lExames, 1)).indResultSpecified = True
						End If
						lExames(VB6ArrayMethods.UBound6(lExames, 1)).indResult = If(IsDBNull(rsExames.Fields("indResultado").Value), VB6VariantMethods.Empty6, If(rsExames.Fields("indResultado").Value = 0, VB6VariantMethods.Empty6, rsExames.Fields("indResultado").Value))
						rsExames.MoveNext()
					End While
				End If
				' The array is assigned even when no exams were found, in which case it has zero
				' elements.
				oEvtMonit.evtMonit.exMedOcup.aso.exame = lExames

				' Tag: medico
				' Tag: cpf
				' Tag: nis
				' Tag: nmMed
				' Tag: nrCRM
				oEvtMonit.evtMonit.exMedOcup.aso.medico.cpfMed = If(IsDBNull(oRs.Fields("cpfMedicoAso").Value), "", oRs.Fields("cpfMedicoAso").Value)
				' Unlike the worker NIS above, a missing doctor NIS is sent as Nothing rather than
				' Empty6.
				oEvtMonit.evtMonit.exMedOcup.aso.medico.nisMed = If(IsDBNull(oRs.Fields("nisMedicoAso").Value), Nothing, If(oRs.Fields("nisMedicoAso").Value = "", Nothing, oRs.Fields("nisMedicoAso").Value))
				oEvtMonit.evtMonit.exMedOcup.aso.medico.nmMed = If(IsDBNull(oRs.Fields("nomeMedico").Value), "", oRs.Fields("nomeMedico").Value)
				oEvtMonit.evtMonit.exMedOcup.aso.medico.nrCRM = If(IsDBNull(oRs.Fields("nrCRM").Value), "", oRs.Fields("nrCRM").Value)
				' The "" & prefix forces the field to a string before the CR_f77GetUFeSocial
				' conversion.
				oEvtMonit.evtMonit.exMedOcup.aso.medico.ufCRM = If(IsDBNull(oRs.Fields("ufCRM").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufCRM").Value))

				' Tag: respMonit
				oEvtMonit.evtMonit.exMedOcup.respMonit.cpfResp = If(IsDBNull(oRs.Fields("cpfResponsavelMonit").Value), "", oRs.Fields("cpfResponsavelMonit").Value)
				oEvtMonit.evtMonit.exMedOcup.respMonit.nmResp = If(IsDBNull(oRs.Fields("nomeResponsavelMonit").Value), "", oRs.Fields("nomeResponsavelMonit").Value)
				oEvtMonit.evtMonit.exMedOcup.respMonit.nrCRM = If(IsDBNull(oRs.Fields("nrCRMRespMonit").Value), "", oRs.Fields("nrCRMRespMonit").Value)
				oEvtMonit.evtMonit.exMedOcup.respMonit.ufCRM = If(IsDBNull(oRs.Fields("ufCRMRespMonit").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufCRMRespMonit").Value))

				'----------------------------------------------------------------------------------------------------------
				'//////////////////////////////////////////////////////////
				'//////////////////////GERAR O XML 2220///////////////////
				'//////////////////////////////////////////////////////////

				If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
					' The path check runs inside the loop, so when it fails, files and exported
					' flags from earlier rows of this run already stand.
					VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
					pFechaRs(oRs)
					pFechaRs(rsExames)
					Exit Sub
				End If
				If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
					MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
				End If
				ClsGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
				' A return of 0 means success; any other value skips signing and is reported in
				' sIntegracao.
				iRetorno2220 = ClsGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.S_2220_evtMonit_v02_05_00, oEvtMonit)

				If iRetorno2220 = 0 Then
					' The file name is built by plain concatenation of the path, "S2220_",
					' idEvento and ".xml", so the configured path needs its own trailing
					' separator. iRetorno22202 is assigned only when this branch runs.
					iRetorno22202 = ClsAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2220_" & If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
				End If

				CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
				CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
				' Progress is the per-row step times the rows handled so far.
				CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", vPerc * iContador)
				'----------------------------------------------------------------------------------------------------------

				If iRetorno2220 <> 0 Then

					bSucesso = False

					' Each failure appends " <idEvento> - HGERA <code>" to sIntegracao, and the
					' final warning message lists these entries.
					sIntegracao = sIntegracao & " " & oRs.Fields("idEvento").Value & " - HGERA " & iRetorno2220

				ElseIf iRetorno22202 <> 0 Then
					bSucesso = False

					sIntegracao = sIntegracao & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iRetorno22202

				Else
					'************
					' altera os dados no registro PRINCIPAL para caracterizar que xml ja foi criado
					' e o mesmo ja foi exportado por alguem
					sSqlX = ""
					' The record is marked exported only after its XML is built and signed, so a
					' record whose generation fails is selected again when parameter 630 is "1".
					sSqlX = sSqlX & " UPDATE ESO_MONIT_SAU_TRAB SET "
					sSqlX = sSqlX & " Exportado = $[S] "
					sSqlX = sSqlX & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
					sSqlX = sSqlX & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
					sSqlX = sSqlX & " AND CodEmpresa = $[" & CR77LibLogin.ZENTATRA.CodEmpresa & "]"
					sSqlX = sSqlX & " AND Evento = $[S-2220]"
					' Only the row with this idEvento inside the selected batch is flagged.
					sSqlX = sSqlX & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"
					If CR77Lib.oSQL.CR_Traduz(sSqlX, False) Then
						CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , -1)
					Else
						iErros = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
						pFechaRs(oRs)
						pFechaRs(rsExames)
						Exit Sub
					End If
				End If

				' Rows that fail are not flagged, but the loop still moves on to the next row.
				oRs.MoveNext()
			End While

		End If

		' Progress is forced to 100 and closed even when no rows were found.
		CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
		CR77Lib.oProgresso.CR_Termina()
		'------------------------------------------

		VB6Methods.DoEvents6()
		If bSucesso Then
			VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
			' The generation control for S-2220 is set only when every row succeeded.
			CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2220")
		Else
			VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sIntegracao, MsgBoxStyle.Exclamation, Nothing)
		End If
		' On the normal exit, both recordsets are closed here.
		pFechaRs(oRs)
		pFechaRs(rsExames)
		Exit Sub
TrataErro:
		' Erl() reports the line number where the error occurred, which is appended to the method
		' label.
		iErros = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
		pFechaRs(oRs)
		pFechaRs(rsExames)
	End Sub

	''' <summary>
	''' Because rs is ByRef, the caller's variable is set to Nothing. Calling this on Nothing, or on
	''' an already closed recordset, only clears the variable, so repeated calls in the exit paths
	''' do no harm.
	''' </summary>
	Private Sub pFechaRs(ByRef rs As ADODB.Recordset)
		If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		rs = Nothing
	End Sub

End Class
