' Builds signed eSocial S-2221 XML files from the toxicological-exam rows of one generation batch,
' and turns selected grid rows into S-3000 exclusion records. BKPpGeraXML2221 reads the batch
' chosen in lstLista from ESO_EXAME_TOX_TRAB and maps each row onto a fresh S2221 object. It
' writes each file with ClsGeraXML, signs it with ClsAssinaXML, and marks the row Exportado = S
' only when both steps return 0. BKPpFechaRs is the shared close helper used on that routine's
' exit paths. cmdGeraExclEvento_Click works from the check pictures in GridHeader, flags each
' chosen source record with Exportado = E, and saves a matching oExclEventos record stamped with
' one date and time for the whole click.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

	
    ''' <summary>
    ''' Expects the selected lstLista item to hold the batch date in its first 10 characters and the
    ''' batch time in characters 14 to 21. Both slices are reused in the count, the select and each
    ''' update, so all three address the same batch.
    ''' </summary>
    Private Sub BKPpGeraXML2221()
		Dim sSQL As String = ""
        Dim Ret As Short
        Dim rsMonitSau As ADODB.Recordset
		Dim S2221 As New HGeraXML.ns_evtToxic.eSocial
		Dim Gera As New HGeraXML.ClsGeraXML
		Dim Assina As New HAssinaXML.ClsAssinaXML
		
		Dim iRetAss As Short
		
		Dim sLogRetorno As String = ""
		Dim iCont As Integer
		
		Dim dPercent As Double
		Dim iCont2 As Short
		
		Dim sTemMaisdeUmaFilial As String = ""
		Dim lGerouXML As Boolean
		
        On Error GoTo L0
		
		' Without the include privilege the routine stops silently, before anything is counted or
		' read.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIncluir, 0) = False Then
			Exit Sub
		End If
		
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		
		' The branch-count flag comes from a parameter of the responsible branch. When the lookup
		' does not return 0, it falls back to "0", which leaves out the Exportado filter below.
		If oParFil.Retorno = 0 Then
			sTemMaisdeUmaFilial = oParFil.FilConteudoParam
		Else
			sTemMaisdeUmaFilial = "0"
		End If
		
		iCont = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_EXAME_TOX_TRAB", sTemMaisdeUmaFilial)
		
		' Progress step per record: with 4 records dPercent is 25, so record 3 reports 75. With no
		' records dPercent stays 0 and the loop below is skipped.
		If iCont <> 0 Then
			dPercent = 100 / iCont
		End If
		
		sSQL = ""
		sSQL = sSQL & " SELECT * FROM ESO_EXAME_TOX_TRAB "
		' The @ and $[...] markers are left for CR_Traduz, which produces the executable text in
		' CR_SQLGerado. If translation fails, the error is shown and nothing is read.
		sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
		sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
		sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
		sSQL = sSQL & " AND Evento = $[S-2221]"
		
		' With the flag at "1", rows already marked S by an earlier run are skipped, so rerunning
		' the same batch only retries rows that were not exported.
		If sTemMaisdeUmaFilial = "1" Then
			sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
		End If
		
		If oSQL.CR_Traduz(sSQL, False) Then
			rsMonitSau = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			Ret = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
			Exit Sub
		End If
		
		If Not rsMonitSau.EOF Then
			' Starts true and any failing record clears it, so the success message needs every
			' record to succeed. An empty batch leaves it false and shows the warning with an
			' empty log.
			lGerouXML = True
			iCont2 = 0
			Do While Not rsMonitSau.EOF
				
				' A new object per row keeps values set for an earlier record, such as nrRecibo or
				' matricula, from carrying into the next file.
				S2221 = New HGeraXML.ns_evtToxic.eSocial
				
				iCont2 = iCont2 + 1
				
				' Seção 1 - Informações sobre o evento de exame toxicológico
				S2221.evtToxic.Id = If(IsDBNull(rsMonitSau("idEvento").Value), "", rsMonitSau("idEvento").Value)
				S2221.evtToxic.ideEvento.indRetif = If(IsDBNull(rsMonitSau("indRetificacao").Value), 0, rsMonitSau("indRetificacao").Value)
				' The receipt number is sent only when indRetificacao is 2. Any other value,
				' including null, leaves it as Empty6.
				If IsDBNull(rsMonitSau("indRetificacao").Value) = False AndAlso rsMonitSau("indRetificacao").Value = 2 Then
					S2221.evtToxic.ideEvento.nrRecibo = If(IsDBNull(rsMonitSau("nrRecibo").Value), "", rsMonitSau("nrRecibo").Value)
				Else
					S2221.evtToxic.ideEvento.nrRecibo = VB6VariantMethods.Empty6
				End If
				S2221.evtToxic.ideEvento.tpAmb = If(IsDBNull(rsMonitSau("tpAmb").Value), 0, rsMonitSau("tpAmb").Value)
				S2221.evtToxic.ideEvento.procEmi = If(IsDBNull(rsMonitSau("procEmi").Value), 0, rsMonitSau("procEmi").Value)
				S2221.evtToxic.ideEvento.verProc = If(IsDBNull(rsMonitSau("verProc").Value), "", rsMonitSau("verProc").Value)
				
				' Seção 2 - Identificação do empregador
				S2221.evtToxic.ideEmpregador.tpInsc = If(IsDBNull(rsMonitSau("tpInscricao").Value), 0, rsMonitSau("tpInscricao").Value)
				S2221.evtToxic.ideEmpregador.nrInsc = If(IsDBNull(rsMonitSau("nrInscricao").Value), "", rsMonitSau("nrInscricao").Value)
				
				' Seção 3 - Informações do trabalhador e Informações do vínculo
				S2221.evtToxic.ideVinculo.cpfTrab = If(IsDBNull(rsMonitSau("cpfTrab").Value), "", rsMonitSau("cpfTrab").Value)
				' Null and empty NIS values both become Empty6 rather than an empty string.
				S2221.evtToxic.ideVinculo.nisTrab = If(IsDBNull(rsMonitSau("nisTrab").Value), VB6VariantMethods.Empty6, If(rsMonitSau("nisTrab").Value = "", VB6VariantMethods.Empty6, rsMonitSau("nisTrab").Value))
				
				' ESTipoVinculo = 2 fills codCateg and clears matricula; every other value, null
				' included, does the reverse, so exactly one of the two is set.
				If IsDBNull(rsMonitSau("ESTipoVinculo").Value) = False AndAlso rsMonitSau("ESTipoVinculo").Value = 2 Then
                    S2221.evtToxic.ideVinculo.matricula = Nothing
                Else
                    S2221.evtToxic.ideVinculo.matricula = If(IsDBNull(rsMonitSau("matricula").Value), VB6VariantMethods.Empty6, If(rsMonitSau("matricula").Value = "", VB6VariantMethods.Empty6, rsMonitSau("matricula").Value))
                End If
				
				If IsDBNull(rsMonitSau("ESTipoVinculo").Value) = False AndAlso rsMonitSau("ESTipoVinculo").Value = 2 Then
					S2221.evtToxic.ideVinculo.codCateg = If(IsDBNull(rsMonitSau("CodCateg").Value), "", rsMonitSau("CodCateg").Value)
                Else
                    S2221.evtToxic.ideVinculo.codCateg = Nothing
                End If
				
				' Seção 4 - Informações do exame toxicológico
				
				S2221.evtToxic.toxicologico.dtExame = If(IsDBNull(rsMonitSau("dtExameTox").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(rsMonitSau("dtExameTox").Value))
				
				'/*Não informar os campos 'codSeqExame', 'nmMed', 'nrCRM', 'ufCRM' e 'cnpjLab' quando existir um S-2210
				'com 'indRecusa' = [S]*/
				If IsDBNull(rsMonitSau("indRecusa").Value) = False AndAlso rsMonitSau("indRecusa").Value = "S" Then
                    S2221.evtToxic.toxicologico.codSeqExame = Nothing
                    S2221.evtToxic.toxicologico.nmMed = Nothing
                    S2221.evtToxic.toxicologico.cnpjLab = Nothing
                    S2221.evtToxic.toxicologico.nrCRM = Nothing
                    S2221.evtToxic.toxicologico.ufCRM = Nothing
                Else
                    S2221.evtToxic.toxicologico.codSeqExame = If(IsDBNull(rsMonitSau("CodSeqlExameTox").Value), Nothing, rsMonitSau("CodSeqlExameTox").Value)
                    S2221.evtToxic.toxicologico.nmMed = If(IsDBNull(rsMonitSau("nomeMedTox").Value), Nothing, rsMonitSau("nomeMedTox").Value)
                    S2221.evtToxic.toxicologico.cnpjLab = If(IsDBNull(rsMonitSau("CnpjLabTox").Value), Nothing, rsMonitSau("CnpjLabTox").Value)
                    S2221.evtToxic.toxicologico.nrCRM = If(IsDBNull(rsMonitSau("nrCrmTox").Value), Nothing, rsMonitSau("nrCrmTox").Value)
                    S2221.evtToxic.toxicologico.ufCRM = If(IsDBNull(rsMonitSau("ufCrmTox").Value), Nothing, rsMonitSau("ufCrmTox").Value)
                End If
				
				' Written in both cases, so a refusal still carries its S flag after the five exam
				' fields were cleared.
				S2221.evtToxic.toxicologico.indRecusa = If(IsDBNull(rsMonitSau("indRecusa").Value), "", rsMonitSau("indRecusa").Value)
				
				
				' Checked inside the loop, so an empty path stops at the first record after
				' closing the recordset, before any file is written. A missing folder is created
				' with MkDir.
				If gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    BKPpFechaRs(rsMonitSau)
                    Exit Sub
				Else
					If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If
				
                ' Arquivo S-2221
				Gera.CaminhoArquivo = gCaminhoGeraXMLeSocial
				Ret = Gera.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.S2221, S2221)
				
                ' Assinar o XML
                If Ret = 0 Then
                    ' The file name is appended straight to gCaminhoGeraXMLeSocial, so that path
                    ' must end with a separator for the signer to find the file just written.
                    ' Signing runs only when generation returned 0, and iRetAss is read below only
                    ' in that case.
                    iRetAss = Assina.AssinarArquivo((gCaminhoGeraXMLeSocial & "S2221_" & If(IsDBNull(rsMonitSau("idEvento").Value), "", rsMonitSau("idEvento").Value) & ".xml"), vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCont2 * dPercent)
				
				' Each failure appends " idEvento - HGERA code" or " idEvento - HASSINA code" to
				' the log and leaves the row unmarked.
				If Ret <> 0 Then
					lGerouXML = False
					sLogRetorno = sLogRetorno & (" " & rsMonitSau("idEvento").Value & " - HGERA " & Ret)
				ElseIf iRetAss <> 0 Then 
					lGerouXML = False
					sLogRetorno = sLogRetorno & (" " & rsMonitSau("idEvento").Value & " - HASSINA " & iRetAss)
				Else
					sSQL = ""
					sSQL = sSQL & " UPDATE ESO_EXAME_TOX_TRAB SET "
					sSQL = sSQL & " Exportado = $[S] "
					sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
					sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
					sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
					sSQL = sSQL & " AND Evento = $[S-2221]"
					' Restricted by idEvento, so only this row of the batch is marked exported.
					sSQL = sSQL & (" AND idEvento = $[" & rsMonitSau("idEvento").Value & "]")
					
					If oSQL.CR_Traduz(sSQL, False) Then
						HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
					Else
						Ret = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
						BKPpFechaRs(rsMonitSau)
						Exit Sub
					End If
				End If
				
				rsMonitSau.MoveNext()
			Loop 
		End If
		
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VB6Methods.DoEvents6()
		
		If lGerouXML Then
			VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
			' The S-2221 event control is updated only when every file of the batch was generated
			' and signed.
			oModObj.CR_f77CtrGerEventoSet("S-2221")
		Else
			VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sLogRetorno, MsgBoxStyle.Exclamation)
		End If
		
		BKPpFechaRs(rsMonitSau)
		rsMonitSau = Nothing
		Exit Sub
' Any runtime error closes the recordset and reports the error number and description.
L0: 
		BKPpFechaRs(rsMonitSau)
		Ret = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
	End Sub
	
	''' <summary>
	''' Closes only a recordset that exists and is still open, so it can be called on the error path
	''' before rsMonitSau was assigned, or after an earlier close.
	''' </summary>
	Private Sub BKPpFechaRs(ByRef rs As ADODB.Recordset)
		If Not rs Is Nothing Then
			If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		End If
	End Sub
	
	''' <summary>
	''' Rows start at 1, so row 0 is skipped. Each row whose column-0 picture is picOk counts as
	''' selected.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		Dim k As Short
		Dim iCont As Short
		
		Dim dScanTempo As Double
		dScanTempo = VB6Methods.Timer6()
		
		Dim data As Date
		Dim sHoraGeracao As String = ""
		
		' The second test ends the wait if the timer value drops below the start, which happens
		' when the seconds-since-midnight counter resets.
		Do
		Loop Until VB6Methods.Timer6() > (dScanTempo + 1) Or VB6Methods.Timer6() < dScanTempo ' Loop de 1 segundo
		
		' This one date and time stamps every exclusion record created by this click.
		data = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
		sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		
		Dim lTemEventoExcl As Boolean
		
		lTemEventoExcl = False
		
		' A value of 1 works on oEsoMonitSau; any other value works on oEsoExameToxTrab with the
		' same steps.
		If mTipoEvento = 1 Then ' Monitoramento Saude do Trabalhador
			For k = 1 To GridHeader.Rows - 1
				
				GridHeader.Row = k
				GridHeader.Col = 0
				
				If GridHeader.CellPicture Is picOk.Picture Then
                    iCont = iCont + 1

					' The key is read from grid columns 1 to 4, 9, 30 and 31. For column 31, only
					' the first two characters are converted with Val.
					With oEsoMonitSau
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                        .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        .TotalSet = False
						.MontaSet()
						
						' Retorno 0 means the source record was found. Otherwise the row still
						' counts as selected but produces no exclusion.
						If .Retorno = 0 Then
							.BuscaChave() ' realizar a busca antes de excluir para carregar o __flgTimestamp para não gerar erro
							' The source record is saved with Exportado = E before its exclusion
							' record is built.
							.Exportado = "E"
							.Salva(2)
							
							With oExclEventos
								.DataGeracao = CStr(data)
								.HoraGeracao = sHoraGeracao
								.CodEmpresa = oEsoMonitSau.CodEmpresa
								.NroFilial = oEsoMonitSau.NroFilial
								.IndExportacao = "S"
								
								.Exportado = ""
								
								.Evento = oEsoMonitSau.Evento
								
								.versao = oEsoMonitSau.verProc
								.tpAmb = oEsoMonitSau.tpAmb
								.procEmi = oEsoMonitSau.procEmi
								.verProc = oEsoMonitSau.verProc
								.tpInscricao = oEsoMonitSau.tpInscricao
								.nrInscricao = oEsoMonitSau.nrInscricao
								' The receipt returned for the original event becomes the receipt
								' the exclusion refers to, while the exclusion's own return
								' receipt starts empty.
								.nrReciboEvento = oEsoMonitSau.nrReciboRetorno
								
								.cpfTrab = oEsoMonitSau.cpfTrab
								.nisTrab = oEsoMonitSau.nisTrab
								.indApuracao = 0
								.perApuracao = ""
								
								.nrReciboRetorno = ""
								.BuscaChave()
								
								' A new S-3000 idEvento is requested from the employer's
								' inscription type and number after BuscaChave, then the record is
								' saved with Salva(1).
								.idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
								.Salva(1)
								lTemEventoExcl = True
							End With
						End If
						
					End With
				End If
			Next k
			
			' Both messages come after the loop: the information one when at least one exclusion
			' was saved, the critical one when no row was selected.
			If lTemEventoExcl Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If
			
			If iCont = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			End If
			
		Else ' Exame Toxicologico
			
			For k = 1 To GridHeader.Rows - 1
				
				GridHeader.Row = k
				GridHeader.Col = 0
				
				If GridHeader.CellPicture Is picOk.Picture Then
                    iCont = iCont + 1

					' Same steps as the branch above, reading and marking the toxicological-exam
					' record instead.
					With oEsoExameToxTrab
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                        .tpASO = Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2))
                        .TotalSet = False
						.MontaSet()
						
						If .Retorno = 0 Then
							.BuscaChave() ' realizar a busca antes de excluir para carregar o __flgTimestamp para não gerar erro
							.Exportado = "E"
							.Salva(2)
							
							With oExclEventos
								.DataGeracao = CStr(data)
								.HoraGeracao = sHoraGeracao
								.CodEmpresa = oEsoExameToxTrab.CodEmpresa
								.NroFilial = oEsoExameToxTrab.NroFilial
								.IndExportacao = "S"
								
								.Exportado = ""
								
								.Evento = oEsoExameToxTrab.Evento
								
								.versao = oEsoExameToxTrab.verProc
								.tpAmb = oEsoExameToxTrab.tpAmb
								.procEmi = oEsoExameToxTrab.procEmi
								.verProc = oEsoExameToxTrab.verProc
								.tpInscricao = oEsoExameToxTrab.tpInscricao
								.nrInscricao = oEsoExameToxTrab.nrInscricao
								.nrReciboEvento = oEsoExameToxTrab.nrReciboRetorno
								
								.cpfTrab = oEsoExameToxTrab.cpfTrab
								.nisTrab = oEsoExameToxTrab.nisTrab
								.indApuracao = 0
								.perApuracao = ""
								
								.nrReciboRetorno = ""
								.BuscaChave()
								
								.idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
								.Salva(1)
								lTemEventoExcl = True
							End With
						End If
						
					End With
				End If
			Next k
			
			If lTemEventoExcl Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If
			
			If iCont = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            End If
        End If

    End Sub
End Class
