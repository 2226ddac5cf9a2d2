' Turns the termination records of the generation batch chosen in lstLista into signed XML event
' files, and flags each record that gets through both steps. For each header row of
' ESO_S2399_REMUN, nested queries read its payment receipts. For each receipt they read its
' establishment lines and their pay items, health plan operators and their dependants, judicial
' processes and pay from other employers. All of this fills one new eSocial object, which goes to
' ClsGeraXML.GerarArquivo; the written file then goes to ClsAssinaXML.AssinarArquivo. Only when
' both return zero is an UPDATE run on the header row.
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports VB = Microsoft.VisualBasic
Imports HGeraXML.ns_evtTSVTermino
Imports VBLibrary

Partial Friend Class f77ESOS2399Deslig
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds one government payroll XML file for each termination record of the generation batch
    ''' picked in lstLista, signs each file and marks as exported each record whose file was both
    ''' generated and signed. A failure on one record does not stop the others; it turns the final
    ''' message into a failure listing the event ids with the return codes.
    ''' </summary>
    Private Sub pGeraXML2399()

        'Atenção, obrigado a alterar em todas alterações realizadas em
        'f77ESOS2399 (Inclusão/Alteração) e f77ESOS2498Deslig (Exclusão)

        Dim sMsg As String = ""
        ' Both components are created once and reused for every record of the batch. The folder
        ' path is set again on oGeraXML before each generation call.
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim sSQL As String = ""

        ' There is one recordset per query level. rsCursor walks the batch headers, rsBenef walks
        ' the receipts of the current header, and the rest hold the rows under the current receipt
        ' or operator. Each is replaced by a new Execute at its own level, so an inner recordset
        ' only ever describes the current outer row.
        Dim rsCursor As ADODB.Recordset
        Dim rsBenef As ADODB.Recordset
        Dim rsBenefEst As ADODB.Recordset
        Dim rsBenefItens As ADODB.Recordset
        Dim rsSaude As ADODB.Recordset
        Dim rsSaudeItens As ADODB.Recordset
        Dim rsProcJud As ADODB.Recordset
        Dim rsOutrasEmpresas As ADODB.Recordset

        Dim oInfoAgNocivo As New HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Dim oInfoSimples As New HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
        Dim oQuarentena As New HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoQuarentena


        ' These arrays are built up row by row. Each is reset to an empty array and then grown by
        ' one slot per row, and the row is always written at UBound, so the last element is the
        ' one the current row fills.
        Dim aDmDev() As HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
        Dim aIdeEstabLot() As HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
        Dim aDetVerbas() As HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
        Dim aPlSaudeColet() As HGeraXML.ns_evtTSVTermino.TSaudeColDetOper
        Dim aPlSaudeColetDetPlano() As HGeraXML.ns_evtTSVTermino.TSaudeColDetOperDetPlano
        Dim aProcJudTrab() As HGeraXML.ns_evtTSVTermino.EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
        Dim aRemunOutrasEmpresas() As HGeraXML.ns_evtTSVTermino.TRemunOutrasEmpresas

        ' iRetorno holds the generator's return code, but CR_ExibeErros also overwrites it when a
        ' query cannot be translated. iRetAssina holds the signer's return code.
        Dim iRetorno As Short
        Dim iRetAssina As Short

        ' iProg counts the header rows handled so far. Multiplied by dPct, it gives the percentage
        ' shown in the progress window.
        Dim iProg As Short
        Dim iQtdRegistros As Integer
        Dim dPct As Double
        ' bGerou starts False and is set True once the batch turns out to have rows. Any
        ' generation or signing failure sets it back to False, and nothing sets it True again, so
        ' a single failure decides the final message.
        Dim bGerou As Boolean

        ' nEscala holds the content of filial parameter 630, or "0" when it cannot be read. Only
        ' the value "1" changes the main query; the value is also passed to ESO_ContaReg.
        Dim nEscala As String = ""
        Dim sData As String = ""
        ' dtValid is the first day of the month in which periodic events become valid. It is built
        ' from filial parameter 2 and compared with each termination date further down.
        Dim dtValid As Object = Nothing

        ' From here on, any runtime error jumps to Trata_Erro, which reports it and leaves the
        ' method.
        On Error GoTo Trata_Erro

        ' The user must hold the privilege checked here; without it the method returns without any
        ' message.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crCRUD, 0) = False Then
            Exit Sub
        End If

        ' The responsible filial comes from company eSocial parameter 1 and is kept in
        ' iFilialResp, which is not a local. Both filial parameter lookups below use it.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' MontaSet reads filial parameter 630 for the company and filial set just above.
        ' FilConteudoParam is used only when Retorno is 0; any other Retorno falls back to "0".
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            nEscala = oParFil.FilConteudoParam
        Else
            nEscala = "0"
        End If

        sData = oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, iFilialResp, 2)
        ' Without the validity start, the termination-date check further down has nothing to
        ' compare against. Generation therefore stops here, before any file is written.
        If Trim(sData) = "" Then
            VB6Methods.MsgBox6("Informe a data de início da validade dos eventos períodicos da empresa (Parâmetro eSocial de Filial  nro. 2!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Parameter 2 is read as a year in its first four characters and a month in its last two.
        ' Example: a value written as YYYYMM gives Right 2 = "MM" and Left 4 = "YYYY", so dtValid
        ' becomes 01/MM/YYYY.
        dtValid = VB6Methods.Format6("01/" & Microsoft.VisualBasic.Right(sData, 2) & "/" & Microsoft.VisualBasic.Left(sData, 4), "dd/mm/yyyy", 0, 0)

        ' The batch key is cut from the selected list text: the first 10 characters are the
        ' generation date, and the 8 characters starting at position 14 are the generation time.
        ' For text laid out as "dd/mm/yyyy - hh:mm:ss", positions 11 to 13 hold " - " and
        ' positions 14 to 21 hold "hh:mm:ss".
        iQtdRegistros = ESO_ContaReg(
               Microsoft.VisualBasic.Left(lstLista.Text, 10),
               Mid(lstLista.Text, 14, 8),
               HSIS.CodEmpresa,
               "ESO_S2399_REMUN", nEscala)
        ' dPct is the share of the bar taken by each record. Example: 4 records give dPct = 100 /
        ' 4 = 25, so after the third record the bar shows 3 * 25 = 75. With a count of 0, dPct
        ' stays 0 and the bar only moves at the final set to 100.
        If iQtdRegistros <> 0 Then
            dPct = 100 / iQtdRegistros
        End If

        ' The markers @, $[ ] and % are not SQL. CR_Traduz turns the text into the statement held
        ' in CR_SQLGerado, and a False return means it could not. Every query in this method
        ' follows that pattern and ends the method after showing the error.
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN "
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-2399]"
        ' With parameter 630 set to "1", records already flagged Exportado = 'S' are left out.
        ' Running the same batch again then only picks up records that did not complete before.
        ' With any other value, every S-2399 record of the batch is generated again.
        If nEscala = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSQL, False) Then
            rsCursor = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty batch skips the loop and leaves bGerou False. The user then sees the no-files
        ' message with no event ids attached.
        If Not rsCursor.EOF Then

            bGerou = True
            iProg = 0

            Do While rsCursor.EOF = False

                ' A new event object is created per record, so no element set for one worker can
                ' carry into the next file. The arrays declared above are shared across records,
                ' but each one is reset before it is filled.
                Dim oESocialGera As New HGeraXML.ns_evtTSVTermino.eSocial
                iProg = iProg + 1

                With oESocialGera

                    '---- ideEvento
                    .evtTSVTermino.Id = If(IsDBNull(rsCursor.Fields("idEvento").Value) = True, "", rsCursor.Fields("idEvento").Value)
                    .evtTSVTermino.ideEvento.indRetif = If(IsDBNull(rsCursor.Fields("indRetificacao").Value) = True, 0, rsCursor.Fields("indRetificacao").Value)

                    ' Only indRetificacao = 2 carries the receipt number of the event being
                    ' corrected. For a null or any other value, nrRecibo is set to Empty6; a null
                    ' indicator itself is sent as 0.
                    If IsDBNull(rsCursor.Fields("indRetificacao").Value) = False AndAlso rsCursor.Fields("indRetificacao").Value = 2 Then
                        .evtTSVTermino.ideEvento.nrRecibo = If(IsDBNull(rsCursor.Fields("nrRecibo").Value) = True, "", rsCursor.Fields("nrRecibo").Value)
                    Else
                        .evtTSVTermino.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                    End If

                    ' Throughout the method, null numeric columns become 0 and null text columns
                    ' become "". Empty6 is used instead for the fields that are left unset rather
                    ' than zeroed.
                    .evtTSVTermino.ideEvento.tpAmb = If(IsDBNull(rsCursor.Fields("tpAmb").Value) = True, 0, rsCursor.Fields("tpAmb").Value)
                    .evtTSVTermino.ideEvento.procEmi = If(IsDBNull(rsCursor.Fields("procEmi").Value) = True, 0, rsCursor.Fields("procEmi").Value)
                    .evtTSVTermino.ideEvento.verProc = If(IsDBNull(rsCursor.Fields("verProc").Value) = True, "", rsCursor.Fields("verProc").Value)

                    '---- ideEmpregador
                    .evtTSVTermino.ideEmpregador.tpInsc = If(IsDBNull(rsCursor.Fields("tpInscricao").Value) = True, 0, rsCursor.Fields("tpInscricao").Value)
                    .evtTSVTermino.ideEmpregador.nrInsc = If(IsDBNull(rsCursor.Fields("nrInscricao").Value) = True, "", rsCursor.Fields("nrInscricao").Value)

                    '<xs:element name="TIdeTrabSemVinculo">
                    .evtTSVTermino.ideTrabSemVinculo.cpfTrab = If(IsDBNull(rsCursor.Fields("cpfTrab").Value) = True, "", rsCursor.Fields("cpfTrab").Value)

                    'chamado 62068
                    If Not IsDBNull(rsCursor.Fields("codCateg").Value) Then
                        ' Category 901 never sends nisTrab. Any other category, or a null one,
                        ' sends it only when the column is neither null nor empty.
                        If rsCursor.Fields("codCateg").Value = "901" OrElse rsCursor.Fields("codCateg").Value = "901" OrElse rsCursor.Fields("codCateg").Value = "901" Then
                            .evtTSVTermino.ideTrabSemVinculo.nisTrab = VB6VariantMethods.Empty6
                        Else
                            .evtTSVTermino.ideTrabSemVinculo.nisTrab = If(IsDBNull(rsCursor.Fields("nisTrab").Value) = True, VB6VariantMethods.Empty6, If(rsCursor.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, rsCursor.Fields("nisTrab").Value))
                        End If
                    Else
                        .evtTSVTermino.ideTrabSemVinculo.nisTrab = If(IsDBNull(rsCursor.Fields("nisTrab").Value) = True, VB6VariantMethods.Empty6, If(rsCursor.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, rsCursor.Fields("nisTrab").Value))
                    End If

                    ' A null category is sent as 0, even though the branches above compare it as
                    ' text.
                    .evtTSVTermino.ideTrabSemVinculo.codCateg = If(IsDBNull(rsCursor.Fields("codCateg").Value) = True, 0, rsCursor.Fields("codCateg").Value)

                    '---- infoTSVTermino
                    .evtTSVTermino.infoTSVTermino.dtTerm = If(IsDBNull(rsCursor.Fields("dtDeslig").Value) = True, VB6VariantMethods.Empty6, ESO_Valida_Data(rsCursor.Fields("dtDeslig").Value))

                    ' The termination reason is filled only for category 721. Every other category
                    ' leaves mtvDesligTSV unset, even when mtvDeslig has a value.
                    If Not IsDBNull(rsCursor.Fields("CodCateg").Value) AndAlso rsCursor.Fields("CodCateg").Value = "721" Then
                        .evtTSVTermino.infoTSVTermino.mtvDesligTSV = If(IsDBNull(rsCursor.Fields("mtvDeslig").Value), VB6VariantMethods.Empty6, If(rsCursor.Fields("mtvDeslig").Value = "", VB6VariantMethods.Empty6, rsCursor.Fields("mtvDeslig").Value))
                    Else
                        .evtTSVTermino.infoTSVTermino.mtvDesligTSV = VB6VariantMethods.Empty6
                    End If


                    ' pensAlim is filled, and pensAlimSpecified set, only for categories 201, 202
                    ' and 721. For any other or null category the flag is False and the value
                    ' Empty6.
                    If Not IsDBNull(rsCursor.Fields("CodCateg").Value) AndAlso (rsCursor.Fields("CodCateg").Value = "201" Or rsCursor.Fields("CodCateg").Value = "202" Or rsCursor.Fields("CodCateg").Value = "721") Then
                        .evtTSVTermino.infoTSVTermino.pensAlimSpecified = True
                        .evtTSVTermino.infoTSVTermino.pensAlim = If(IsDBNull(rsCursor.Fields("PensAlim").Value) = True, VB6VariantMethods.Empty6, rsCursor.Fields("PensAlim").Value)
                    Else
                        .evtTSVTermino.infoTSVTermino.pensAlimSpecified = False
                        .evtTSVTermino.infoTSVTermino.pensAlim = VB6VariantMethods.Empty6
                    End If

                    ' The percentage depends only on PensAlim, not on the category. Values 1 and 3
                    ' set percAlimentSpecified and pass percAliment through ESO_Valida_Valor with
                    ' 0; a null PensAlim or any other value clears both.
                    If IsDBNull(rsCursor.Fields("PensAlim").Value) = False Then
                        If rsCursor.Fields("PensAlim").Value = 1 OrElse rsCursor.Fields("PensAlim").Value = 3 Then
                            .evtTSVTermino.infoTSVTermino.percAlimentSpecified = True
                            .evtTSVTermino.infoTSVTermino.percAliment = If(IsDBNull(rsCursor.Fields("percAliment").Value) = True, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsCursor.Fields("percAliment").Value, 0))
                        Else
                            .evtTSVTermino.infoTSVTermino.percAlimentSpecified = False
                            .evtTSVTermino.infoTSVTermino.percAliment = VB6VariantMethods.Empty6
                        End If
                    Else
                        .evtTSVTermino.infoTSVTermino.percAlimentSpecified = False
                        .evtTSVTermino.infoTSVTermino.percAliment = VB6VariantMethods.Empty6
                    End If

                    ' The amount follows the same rule with 2 and 3. Example: PensAlim = 3 fills
                    ' both percAliment and vrAlim, while 2 fills only vrAlim.
                    If IsDBNull(rsCursor.Fields("PensAlim").Value) = False Then
                        If rsCursor.Fields("PensAlim").Value = 2 OrElse rsCursor.Fields("PensAlim").Value = 3 Then
                            .evtTSVTermino.infoTSVTermino.vrAlimSpecified = True
                            .evtTSVTermino.infoTSVTermino.vrAlim = If(IsDBNull(rsCursor.Fields("vrAlim").Value) = True, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsCursor.Fields("vrAlim").Value, 0))
                        Else
                            .evtTSVTermino.infoTSVTermino.vrAlimSpecified = False
                            .evtTSVTermino.infoTSVTermino.vrAlim = VB6VariantMethods.Empty6
                        End If
                    Else
                        .evtTSVTermino.infoTSVTermino.vrAlimSpecified = False
                        .evtTSVTermino.infoTSVTermino.vrAlim = VB6VariantMethods.Empty6
                    End If

                    ' A new CPF is sent only when novoCPF is neither null, empty nor "0". In every
                    ' other case the whole mudancaCPF group is set to Nothing.
                    If IsDBNull(rsCursor.Fields("novoCPF").Value) = False Then
                        If rsCursor.Fields("novoCPF").Value <> "" AndAlso rsCursor.Fields("novoCPF").Value <> "0" Then
                            .evtTSVTermino.infoTSVTermino.mudancaCPF.novoCPF = If(IsDBNull(rsCursor.Fields("novoCPF").Value) = True, Nothing, If(rsCursor.Fields("novoCPF").Value = "", Nothing, rsCursor.Fields("novoCPF").Value))
                        Else
                            .evtTSVTermino.infoTSVTermino.mudancaCPF = Nothing
                        End If
                    Else
                        .evtTSVTermino.infoTSVTermino.mudancaCPF = Nothing
                    End If

                    ' Receipts of the current worker are matched on the header row's own
                    ' DataGeracao, HoraGeracao, CodEmpresa and chvIdentificacao. These keys come
                    ' from the row, not from the list text.
                    sSQL = ""
                    sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC "
                    sSQL = sSQL & " WHERE DataGeracao = @" & rsCursor.Fields("DataGeracao").Value
                    sSQL = sSQL & " AND HoraGeracao = $[" & rsCursor.Fields("HoraGeracao").Value & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & rsCursor.Fields("CodEmpresa").Value & "]"
                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsCursor.Fields("chvIdentificacao").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        rsBenef = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                    Else
                        iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                    If Not rsBenef.EOF Then


                        ' Redim6 with bounds 0 to -1 gives an empty array whose UBound is -1, so
                        ' the first RedimPreserve6 to UBound + 1 creates element 0. Example: three
                        ' receipt rows leave aDmDev with UBound 2, one dmDev per row, each
                        ' identified by its ideRecPgto.
                        VB6ArrayMethods.Redim6(aDmDev, 0, -1)

                        Do While Not rsBenef.EOF

                            'Begin---- 06/09/2023 Chamado: 69180
                            VB6ArrayMethods.RedimPreserve6(aDmDev, 0, VB6ArrayMethods.UBound6(aDmDev, 1) + 1)

                            aDmDev(VB6ArrayMethods.UBound6(aDmDev, 1)).ideDmDev = If(IsDBNull(rsBenef.Fields("ideRecPgto").Value) = True, "", rsBenef.Fields("ideRecPgto").Value)
                            'End----- 06/09/2023 Chamado: 69180

                            'Begin---- 05/09/2023 Chamado: 69180

                            sSQL = ""
                            ' This first query reads the distinct establishment triples of the
                            ' receipt, ordered by type, number and lotacao code. Each triple
                            ' becomes one ideEstabLot, and its pay items are then read by a second
                            ' query limited to that triple.
                            sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
                            sSQL = sSQL & " FROM ESO_S2399_REMUN_REC_ITENS "
                            sSQL = sSQL & " WHERE DataGeracao = @" & rsBenef.Fields("DataGeracao").Value
                            sSQL = sSQL & " AND HoraGeracao = $[" & rsBenef.Fields("HoraGeracao").Value & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & rsBenef.Fields("CodEmpresa").Value & "]"
                            sSQL = sSQL & " AND ideRecPgto = $[" & rsBenef.Fields("ideRecPgto").Value & "]"
                            sSQL = sSQL & " AND chvIdentificacao = $[" & rsBenef.Fields("chvIdentificacao").Value & "]"
                            sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "

                            If oSQL.CR_Traduz(sSQL, False) Then
                                rsBenefEst = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                            Else
                                iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            ' This is reset for every receipt, so the establishments of a previous
                            ' receipt are not carried into the next dmDev.
                            VB6ArrayMethods.Redim6(aIdeEstabLot, 0, -1)
                            If Not rsBenefEst.EOF Then
                                Do While Not rsBenefEst.EOF

                                    VB6ArrayMethods.RedimPreserve6(aIdeEstabLot, 0, VB6ArrayMethods.UBound6(aIdeEstabLot, 1) + 1)

                                    ' A null establishment type becomes 0, and a null number or
                                    ' lotacao code becomes "".
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).tpInsc = If(IsDBNull(rsBenefEst.Fields("ideEstabLotTpInsc").Value) = True, 0, rsBenefEst.Fields("ideEstabLotTpInsc").Value)
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).nrInsc = If(IsDBNull(rsBenefEst.Fields("ideEstabLotNrInsc").Value) = True, "", rsBenefEst.Fields("ideEstabLotNrInsc").Value)
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).codLotacao = If(IsDBNull(rsBenefEst.Fields("ideEstabLotCodLotacao").Value) = True, "", rsBenefEst.Fields("ideEstabLotCodLotacao").Value)

                                    '-----Detalhamento de verbas
                                    sSQL = ""
                                    ' This uses the same receipt keys plus the three establishment
                                    ' columns. Rows come ordered by Competencia, chvIdentificacao
                                    ' and CodRubr, and the detVerbas entries keep that order.
                                    sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_ITENS "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsBenef.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsBenef.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsBenef.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND ideRecPgto = $[" & rsBenef.Fields("ideRecPgto").Value & "]"
                                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsBenef.Fields("chvIdentificacao").Value & "]"
                                    sSQL = sSQL & " AND ideEstabLotTpInsc = %" & rsBenefEst.Fields("ideEstabLotTpInsc").Value
                                    sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & rsBenefEst.Fields("ideEstabLotNrInsc").Value & "]"
                                    sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & rsBenefEst.Fields("ideEstabLotCodLotacao").Value & "]"
                                    sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, CodRubr "

                                    If oSQL.CR_Traduz(sSQL, False) Then
                                        rsBenefItens = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' This is reset for every establishment, so one
                                    ' establishment's pay items never appear under another.
                                    VB6ArrayMethods.Redim6(aDetVerbas, 0, -1)
                                    If Not rsBenefItens.EOF Then
                                        Do While Not rsBenefItens.EOF
                                            VB6ArrayMethods.RedimPreserve6(aDetVerbas, 0, VB6ArrayMethods.UBound6(aDetVerbas, 1) + 1)

                                            ' For qtdRubr, fatorRubr and vrUnit, a null or zero
                                            ' value clears the matching Specified flag and the
                                            ' value is set to Empty6 further down. A nonzero value
                                            ' sets the flag and is passed through ESO_Valida_Valor
                                            ' with 2.
                                            If Not IsDBNull(rsBenefItens.Fields("qtdRubr").Value) Then
                                                If rsBenefItens.Fields("qtdRubr").Value <> 0 Then
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).qtdRubrSpecified = True
                                                Else
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).qtdRubrSpecified = False
                                                End If
                                            Else
                                                aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).qtdRubrSpecified = False
                                            End If

                                            If Not IsDBNull(rsBenefItens.Fields("fatorRubr").Value) Then
                                                If rsBenefItens.Fields("fatorRubr").Value <> 0 Then
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).fatorRubrSpecified = True
                                                Else
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).fatorRubrSpecified = False
                                                End If
                                            Else
                                                aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).fatorRubrSpecified = False
                                            End If

                                            If Not IsDBNull(rsBenefItens.Fields("vrUnit").Value) Then
                                                If rsBenefItens.Fields("vrUnit").Value <> 0 Then
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).vrUnitSpecified = True
                                                Else
                                                    aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).vrUnitSpecified = False
                                                End If
                                            Else
                                                aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).vrUnitSpecified = False
                                            End If

                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).codRubr = If(IsDBNull(rsBenefItens.Fields("codRubr").Value) = True, "", rsBenefItens.Fields("codRubr").Value)
                                            ' A null ideTabRubr is sent as "", and so is an empty
                                            ' one.
                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).ideTabRubr = If(IsDBNull(rsBenefItens.Fields("ideTabRubr").Value) = False, If(rsBenefItens.Fields("ideTabRubr").Value = "", "", rsBenefItens.Fields("ideTabRubr").Value), "")
                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).qtdRubr = If(IsDBNull(rsBenefItens.Fields("qtdRubr").Value) = True, VB6VariantMethods.Empty6, If(rsBenefItens.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsBenefItens.Fields("qtdRubr").Value, 2)))
                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).fatorRubr = If(IsDBNull(rsBenefItens.Fields("fatorRubr").Value) = True, VB6VariantMethods.Empty6, If(rsBenefItens.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsBenefItens.Fields("fatorRubr").Value, 2)))
                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).vrUnit = If(IsDBNull(rsBenefItens.Fields("vrUnit").Value) = True, VB6VariantMethods.Empty6, If(rsBenefItens.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(rsBenefItens.Fields("vrUnit").Value, 2)))
                                            ' vrRubr has no Specified flag: a null value becomes
                                            ' 0, and any other value goes through ESO_Valida_Valor
                                            ' with 2.
                                            aDetVerbas(VB6ArrayMethods.UBound6(aDetVerbas, 1)).vrRubr = If(IsDBNull(rsBenefItens.Fields("vrRubr").Value) = True, 0, ESO_Valida_Valor(rsBenefItens.Fields("vrRubr").Value, 2))

                                            rsBenefItens.MoveNext
                                        Loop

                                        ' detVerbas receives a copy of the item array, and only
                                        ' when the establishment has items. An establishment
                                        ' without item rows keeps detVerbas unset.
                                        aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).detVerbas = VB6Support.CloneArray6(aDetVerbas, False)

                                    End If

                                    rsBenefEst.MoveNext

                                Loop

                                ' The establishment array is copied into the current dmDev once
                                ' all its rows have been read. This happens only when the receipt
                                ' has at least one establishment row; otherwise ideEstabLot stays
                                ' unset.
                                aDmDev(VB6ArrayMethods.UBound6(aDmDev, 1)).ideEstabLot = VB6Support.CloneArray6(aIdeEstabLot, False)

                            End If

                            ' The agent and Simples blocks are handled only when the receipt has
                            ' at least one establishment. They are always written into the last
                            ' element of aIdeEstabLot, using grauExp and indSimples from the
                            ' receipt row rather than from the establishment.
                            If VB6ArrayMethods.UBound6(aIdeEstabLot, 1) >= 0 Then
                            'Begin---- 05/09/2023 Chamado: 84846
                            If Not IsDBNull(rsCursor.Fields("codCateg").Value) Then
                                ' The exposure degree is kept for categories 201, 202, 731, 734
                                ' and 738 when grauExp is nonzero. A null or zero grauExp, or any
                                ' other category, sets infoAgNocivo to Nothing. With a null
                                ' codCateg neither branch runs, and infoAgNocivo is left as it
                                ' was.
                                If rsCursor.Fields("codCateg").Value = "201" Or _
                                      rsCursor.Fields("codCateg").Value = "202" Or _
                                      rsCursor.Fields("codCateg").Value = "731" Or _
                                      rsCursor.Fields("codCateg").Value = "734" Or _
                                      rsCursor.Fields("codCateg").Value = "738" Then
                                    'Begin---- 06/09/2023 Chamado: 69180

                                    If IsDBNull(rsBenef.Fields("grauExp").Value) = False Then
                                        If rsBenef.Fields("grauExp").Value <> 0 Then
                                            aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoAgNocivo.grauExp = If(IsDBNull(rsBenef.Fields("grauExp").Value) = True, 0, rsBenef.Fields("grauExp").Value)
                                        Else
                                            aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoAgNocivo = Nothing
                                        End If
                                    Else
                                        aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoAgNocivo = Nothing
                                    End If
                                    'End---- 06/09/2023 Chamado: 69180
                                Else
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoAgNocivo = Nothing
                                End If
                            End If

                            ' indSimples follows the same pattern whatever the category: a nonzero
                            ' value is copied, and a null or zero value sets infoSimples to
                            ' Nothing.
                            If IsDBNull(rsBenef.Fields("indSimples").Value) = False Then
                                If rsBenef.Fields("indSimples").Value <> 0 Then
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoSimples.indSimples = If(IsDBNull(rsBenef.Fields("indSimples").Value) = True, 0, rsBenef.Fields("indSimples").Value)
                                Else
                                    aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoSimples = Nothing
                                End If
                            Else
                                aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoSimples = Nothing
                            End If
                            End If
                            'End---- 05/09/2023 Chamado: 84846

                            'End---- 05/09/2023 Chamado: 69180

                            '---- Detalhamento do Plano de Saúde do Trabalhador e Dependentes
                            sSQL = ""
                            ' Health plan operators are narrowed by the receipt's Competencia and
                            ' ideRecPgto as well, so each receipt reads only its own operators.
                            sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOP "
                            sSQL = sSQL & " WHERE DataGeracao = @" & rsBenef.Fields("DataGeracao").Value
                            sSQL = sSQL & " AND HoraGeracao = $[" & rsBenef.Fields("HoraGeracao").Value & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & rsBenef.Fields("CodEmpresa").Value & "]"
                            sSQL = sSQL & " AND chvIdentificacao = $[" & rsBenef.Fields("chvIdentificacao").Value & "]"
                            sSQL = sSQL & " AND Competencia = %" & rsBenef.Fields("Competencia").Value
                            sSQL = sSQL & " AND ideRecPgto = $[" & rsBenef.Fields("ideRecPgto").Value & "]"
                            sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, ideRecPgto "

                            If oSQL.CR_Traduz(sSQL, False) Then
                                rsSaude = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                            Else
                                iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            ' Both plan arrays are cleared for every receipt before any operator
                            ' row is read.
                            VB6ArrayMethods.Redim6(aPlSaudeColet, 0, -1)
                            VB6ArrayMethods.Redim6(aPlSaudeColetDetPlano, 0, -1)

                            If Not rsSaude.EOF Then

                                Do While Not rsSaude.EOF

                                    VB6ArrayMethods.RedimPreserve6(aPlSaudeColet, 0, VB6ArrayMethods.UBound6(aPlSaudeColet, 1) + 1)
                                    ' A null cnpjOper or regANS becomes "". vrPgTit is never left
                                    ' unset: null becomes 0, and anything else goes through
                                    ' ESO_Valida_Valor with 2.
                                    aPlSaudeColet(VB6ArrayMethods.UBound6(aPlSaudeColet, 1)).cnpjOper = If(IsDBNull(rsSaude.Fields("cnpjOper").Value) = True, "", rsSaude.Fields("cnpjOper").Value)
                                    aPlSaudeColet(VB6ArrayMethods.UBound6(aPlSaudeColet, 1)).regANS = If(IsDBNull(rsSaude.Fields("regANS").Value) = True, "", rsSaude.Fields("regANS").Value)
                                    aPlSaudeColet(VB6ArrayMethods.UBound6(aPlSaudeColet, 1)).vrPgTit = If(IsDBNull(rsSaude.Fields("vrPgTit").Value) = True, 0, ESO_Valida_Valor(rsSaude.Fields("vrPgTit").Value, 2))

                                    '---- detPlano
                                    sSQL = ""
                                    ' This reads the dependants of one operator. It uses the
                                    ' operator row's keys plus ideChaveLocal and cnpjOper, so two
                                    ' operators of the same receipt do not share dependants.
                                    sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_REC_PLSAUOPDP "
                                    sSQL = sSQL & " WHERE DataGeracao = @" & rsSaude.Fields("DataGeracao").Value
                                    sSQL = sSQL & " AND HoraGeracao = $[" & rsSaude.Fields("HoraGeracao").Value & "]"
                                    sSQL = sSQL & " AND CodEmpresa = $[" & rsSaude.Fields("CodEmpresa").Value & "]"
                                    sSQL = sSQL & " AND chvIdentificacao = $[" & rsSaude.Fields("chvIdentificacao").Value & "]"
                                    sSQL = sSQL & " AND Competencia = %" & rsSaude.Fields("Competencia").Value
                                    sSQL = sSQL & " AND ideRecPgto = $[" & rsSaude.Fields("ideRecPgto").Value & "]"
                                    sSQL = sSQL & " AND ideChaveLocal = $[" & rsSaude.Fields("ideChaveLocal").Value & "]"
                                    sSQL = sSQL & " AND cnpjOper = $[" & rsSaude.Fields("cnpjOper").Value & "]"
                                    sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, ideRecPgto "

                                    If oSQL.CR_Traduz(sSQL, False) Then
                                        rsSaudeItens = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' This is cleared for every operator, so one operator's
                                    ' dependants are not appended to those of the previous
                                    ' operator.
                                    VB6ArrayMethods.Redim6(aPlSaudeColetDetPlano, 0, -1)
                                    If Not rsSaudeItens.EOF Then
                                        Do While Not rsSaudeItens.EOF

                                            VB6ArrayMethods.RedimPreserve6(aPlSaudeColetDetPlano, 0, VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1) + 1)

                                            ' An empty or null cpfDep becomes Empty6, while a null
                                            ' tpDep or nmDep becomes "", and a null amount becomes
                                            ' 0.
                                            aPlSaudeColetDetPlano(VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1)).cpfDep = If(IsDBNull(rsSaudeItens.Fields("cpfDep").Value), VB6VariantMethods.Empty6, If(rsSaudeItens.Fields("cpfDep").Value = "", VB6VariantMethods.Empty6, rsSaudeItens.Fields("cpfDep").Value))
                                            aPlSaudeColetDetPlano(VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1)).tpDep = If(IsDBNull(rsSaudeItens.Fields("tpDep").Value) = True, "", rsSaudeItens.Fields("tpDep").Value)
                                            aPlSaudeColetDetPlano(VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1)).nmDep = If(IsDBNull(rsSaudeItens.Fields("nmDep").Value) = True, "", rsSaudeItens.Fields("nmDep").Value)
                                            aPlSaudeColetDetPlano(VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1)).dtNascto = If(IsDBNull(rsSaudeItens.Fields("dtNasctoDep").Value) = True, VB6VariantMethods.Empty6, ESO_Valida_Data(rsSaudeItens.Fields("dtNasctoDep").Value))
                                            aPlSaudeColetDetPlano(VB6ArrayMethods.UBound6(aPlSaudeColetDetPlano, 1)).vlrPgDep = If(IsDBNull(rsSaudeItens.Fields("vlrPgDep").Value) = True, 0, ESO_Valida_Valor(rsSaudeItens.Fields("vlrPgDep").Value, 2))

                                            rsSaudeItens.MoveNext
                                        Loop

                                        ' Unlike the other levels, detPlano receives the array
                                        ' itself rather than a copy made with CloneArray6.
                                        aPlSaudeColet(VB6ArrayMethods.UBound6(aPlSaudeColet, 1)).detPlano = aPlSaudeColetDetPlano
                                    End If

                                    rsSaude.MoveNext

                                Loop

                                ' infoSaudeColet is written at UBound of aIdeEstabLot, which needs
                                ' the receipt to have at least one establishment row. It is set
                                ' only when at least one operator row exists.
                                aIdeEstabLot(VB6ArrayMethods.UBound6(aIdeEstabLot, 1)).infoSaudeColet = VB6Support.CloneArray6(aPlSaudeColet, False)

                            End If

                            '---- procJudTrab
                            sSQL = ""
                            ' Judicial processes are matched on the receipt's Competencia and
                            ' worker keys, but not on ideRecPgto.
                            sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_PROC_JUDICIAL "
                            sSQL = sSQL & " WHERE DataGeracao = @" & rsBenef.Fields("DataGeracao").Value
                            sSQL = sSQL & " AND HoraGeracao = $[" & rsBenef.Fields("HoraGeracao").Value & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & rsBenef.Fields("CodEmpresa").Value & "]"
                            sSQL = sSQL & " AND chvIdentificacao = $[" & rsBenef.Fields("chvIdentificacao").Value & "]"
                            sSQL = sSQL & " AND Competencia = %" & rsBenef.Fields("Competencia").Value

                            If oSQL.CR_Traduz(sSQL, False) Then
                                rsProcJud = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                            Else
                                iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                Exit Sub
                            End If

                            VB6ArrayMethods.Redim6(aProcJudTrab, 0, -1)
                            If Not rsProcJud.EOF Then
                                Do While Not rsProcJud.EOF
                                    VB6ArrayMethods.RedimPreserve6(aProcJudTrab, 0, VB6ArrayMethods.UBound6(aProcJudTrab, 1) + 1)
                                    aProcJudTrab(VB6ArrayMethods.UBound6(aProcJudTrab, 1)).tpTrib = If(IsDBNull(rsProcJud.Fields("ProcJudTpTrib").Value) = True, 0, rsProcJud.Fields("ProcJudTpTrib").Value)
                                    aProcJudTrab(VB6ArrayMethods.UBound6(aProcJudTrab, 1)).nrProcJud = If(IsDBNull(rsProcJud.Fields("ProcJudNrProcJud").Value) = True, "", rsProcJud.Fields("ProcJudNrProcJud").Value)
                                    ' A null or zero codSusp is sent as 0.
                                    aProcJudTrab(VB6ArrayMethods.UBound6(aProcJudTrab, 1)).codSusp = If(IsDBNull(rsProcJud.Fields("ProcJudCodSusp").Value) = True, 0, If(rsProcJud.Fields("ProcJudCodSusp").Value = 0, 0, rsProcJud.Fields("ProcJudCodSusp").Value))
                                    rsProcJud.MoveNext
                                Loop
                                ' This is assigned inside the receipt loop. A later receipt with
                                ' process rows replaces the list set by an earlier one, and a
                                ' receipt without rows leaves the previous list in place.
                                .evtTSVTermino.infoTSVTermino.verbasResc.procJudTrab = aProcJudTrab
                            End If

                            ' infoMV depends on the header's indMV. A null or zero value sets the
                            ' whole group to Nothing; otherwise indMV is copied and pay from other
                            ' employers is read for the receipt's Competencia.
                            If IsDBNull(rsCursor.Fields("indMV").Value) = False AndAlso rsCursor.Fields("indMV").Value <> 0 Then
                                '---- infoMV
                                .evtTSVTermino.infoTSVTermino.verbasResc.infoMV.indMV = If(IsDBNull(rsCursor.Fields("indMV").Value) = True, VB6VariantMethods.Empty6, If(rsCursor.Fields("indMV").Value = 0, VB6VariantMethods.Empty6, rsCursor.Fields("indMV").Value))

                                '---- remunOutrEmpr
                                sSQL = ""
                                sSQL = sSQL & " SELECT * FROM ESO_S2399_REMUN_OUTR_REM_MV "
                                sSQL = sSQL & " WHERE DataGeracao = @" & rsBenef.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & rsBenef.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & rsBenef.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND chvIdentificacao = $[" & rsBenef.Fields("chvIdentificacao").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & rsBenef.Fields("Competencia").Value

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    rsOutrasEmpresas = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' remunOutrEmpr is set only when rows exist; with no rows it is
                                ' left as it was and infoMV carries only indMV.
                                If Not rsOutrasEmpresas.EOF Then
                                    VB6ArrayMethods.Redim6(aRemunOutrasEmpresas, 0, -1)
                                    Do While Not rsOutrasEmpresas.EOF
                                        VB6ArrayMethods.RedimPreserve6(aRemunOutrasEmpresas, 0, VB6ArrayMethods.UBound6(aRemunOutrasEmpresas, 1) + 1)
                                        ' A null inscription type or category becomes 0, a null
                                        ' number becomes "", and a null amount becomes 0.
                                        aRemunOutrasEmpresas(VB6ArrayMethods.UBound6(aRemunOutrasEmpresas, 1)).tpInsc = If(IsDBNull(rsOutrasEmpresas.Fields("OutrRemTpInsc").Value) = True, 0, rsOutrasEmpresas.Fields("OutrRemTpInsc").Value)
                                        aRemunOutrasEmpresas(VB6ArrayMethods.UBound6(aRemunOutrasEmpresas, 1)).nrInsc = If(IsDBNull(rsOutrasEmpresas.Fields("OutrRemNrInsc").Value) = True, "", rsOutrasEmpresas.Fields("OutrRemNrInsc").Value)
                                        aRemunOutrasEmpresas(VB6ArrayMethods.UBound6(aRemunOutrasEmpresas, 1)).codCateg = If(IsDBNull(rsOutrasEmpresas.Fields("codCateg").Value) = True, 0, rsOutrasEmpresas.Fields("codCateg").Value)
                                        aRemunOutrasEmpresas(VB6ArrayMethods.UBound6(aRemunOutrasEmpresas, 1)).vlrRemunOE = If(IsDBNull(rsOutrasEmpresas.Fields("OutrRemVlrRemunOE").Value) = True, 0, ESO_Valida_Valor(rsOutrasEmpresas.Fields("OutrRemVlrRemunOE").Value, 2))
                                        rsOutrasEmpresas.MoveNext
                                    Loop
                                    .evtTSVTermino.infoTSVTermino.verbasResc.infoMV.remunOutrEmpr = aRemunOutrasEmpresas
                                End If
                            Else
                                .evtTSVTermino.infoTSVTermino.verbasResc.infoMV = Nothing
                            End If

                            rsBenef.MoveNext

                        Loop

                    Else
                        ' A header with no receipt rows sends dmDev as Nothing. Otherwise dmDev
                        ' holds one entry per receipt row, in the order the query returned them.
                        aDmDev = Nothing
                    End If
                    .evtTSVTermino.infoTSVTermino.verbasResc.dmDev = aDmDev

                    ' When gTipoAmbAtualeSocial is 1, a termination dated before dtValid loses the
                    ' whole verbasResc group. Both dates are formatted the same way, year first,
                    ' so comparing the strings follows date order. A dtDeslig that is not a date
                    ' skips the check.
                    If gTipoAmbAtualeSocial = 1 Then
                        If VB6Methods.IsDate6(rsCursor.Fields("dtDeslig").Value) Then
                            If VB6Methods.Format6(rsCursor.Fields("dtDeslig").Value, "YYYY/MM/DD", 0, 0) < VB6Methods.Format6(dtValid, "YYYY/MM/DD", 0, 0) Then
                                .evtTSVTermino.infoTSVTermino.verbasResc = Nothing
                            End If
                        End If
                    End If

                    '<xs:element name="TPrevVinculoInfoQuarentena">

                    If IsDBNull(rsCursor.Fields("dtFimQuar").Value) = False AndAlso rsCursor.Fields("dtFimQuar").Value <> "" Then
                        ' quarentena is kept only when dtFimQuar is neither null nor empty;
                        ' otherwise the group is set to Nothing.
                        .evtTSVTermino.infoTSVTermino.quarentena.dtFimQuar = If(IsDBNull(rsCursor.Fields("dtFimQuar").Value) = True, VB6VariantMethods.Empty6, If(rsCursor.Fields("dtFimQuar").Value = "", VB6VariantMethods.Empty6, ESO_Valida_Data(rsCursor.Fields("dtFimQuar").Value)))
                    Else
                        .evtTSVTermino.infoTSVTermino.quarentena = Nothing
                    End If

                    'alterado em 31/03/2022, parametro movido para controle de empresa, referente ao chamado 39774
                    If gCaminhoGeraXMLeSocial = "" Then
                        ' This leaves in the middle of the loop. The current record is not yet
                        ' marked, files already written stay, the progress window is closed and
                        ' no final message is shown.
                        oProgresso.CR_Termina()
                        VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    ' The folder is created when it does not exist. MkDir makes only the last
                    ' level of the path, and a failure there goes to Trata_Erro.
                    If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                    With oGeraXML
                        .CaminhoArquivo = gCaminhoGeraXMLeSocial
                        ' The event is written under CaminhoArquivo. Any nonzero return is treated
                        ' as a failure, and signing is skipped.
                        iRetorno = .GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.T_evtTSVTermino_Ver_S_01_00_00, oESocialGera)

                    End With

                    If iRetorno = 0 Then
                        ' The signer gets the folder text joined directly to "S2399_", idEvento
                        ' and ".xml", with no separator added. So the folder parameter has to end
                        ' in one, and the name has to match the file GerarArquivo wrote.
                        iRetAssina = oAssinaXML.AssinarArquivo(
                            gCaminhoGeraXMLeSocial & "S2399_" & (If(IsDBNull(rsCursor.Fields("idEvento").Value) = True, "", rsCursor.Fields("idEvento").Value) & ".xml"),
                            vSerialCertificado, vCaminhoCertificado)
                    End If

                    ' iRetorno is checked first because iRetAssina is only refreshed when
                    ' generation succeeded, and may otherwise still hold an earlier record's code.
                    ' Each failure appends the event id and a tag to sMsg. Example: signing code 3
                    ' adds " <idEvento> - HASSINA 3".
                    If iRetorno <> 0 Then
                        bGerou = False
                        sMsg = sMsg & " " & rsCursor.Fields("idEvento").Value & " - HGERA " & iRetorno
                    ElseIf iRetAssina <> 0 Then
                        bGerou = False
                        sMsg = sMsg & " " & rsCursor.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                    Else
                        '----- Atualiza o campo Exportar como S para considerar o registro exportado e não copiar novamente para o banco de eSocial no caso de retificação
                        sSQL = ""
                        ' The update uses the batch key from the list text plus idEvento, so it
                        ' flags every S-2399 row of this batch that carries that event id. This
                        ' flag is what lets nEscala = "1" skip the record on a later run.
                        sSQL = sSQL & " UPDATE ESO_S2399_REMUN SET "
                        sSQL = sSQL & " Exportado = $[S] "
                        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                        sSQL = sSQL & " AND Evento = $[S-2399]"
                        sSQL = sSQL & " AND idEvento = $[" & rsCursor.Fields("idEvento").Value & "]"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                        Else
                            iRetorno = oErr.CR_ExibeErros(crErrSqlVencUpd, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, crCritico, "Método: MontaSet", 0)
                            ' Leaving here means the file is already generated and signed, but the
                            ' record is not flagged and the final message is not shown.
                            Exit Sub
                        End If
                    End If

                End With

                ' Progress is updated after every record, whether it failed or not, and the titles
                ' are reassigned each time.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iProg * dPct)

                rsCursor.MoveNext

            Loop

        End If

        ' The bar is set to 100 explicitly because iProg * dPct may not land exactly on 100.
        ' Example: 3 records give 3 * 33.33 = 99.99.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        ' This lets pending window messages run after the progress window closes, before the
        ' message box opens.
        VB6Methods.DoEvents6()

        ' The success message and the S-2399 event control update through CR_f77CtrGerEventoSet
        ' happen only when the batch had rows and none of them failed.
        If bGerou = True Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            Call oModObj.CR_f77CtrGerEventoSet("S-2399")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsg, MsgBoxStyle.Exclamation)
        End If

        rsCursor = Nothing

        Exit Sub

Trata_Erro:

        ' Every runtime error in the method ends here. The remaining records are not processed,
        ' and neither the success nor the failure summary is shown.
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, crCritico, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        Exit Sub
        Resume

    End Sub

End Class
