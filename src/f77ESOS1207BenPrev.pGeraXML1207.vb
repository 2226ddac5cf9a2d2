' Builds one signed eSocial S-1207 XML file per pending row of ESO_S1207_BEN_PREV for the
' generation batch selected in lstLista. Each main row fills an evtBenPrRP object with event,
' employer and beneficiary data. Its distinct payment rows from ESO_S1207_BEN_PREV_REC become
' dmDev entries, and each entry gets its rubric items from ESO_S1207_BEN_PREV_REC_ITENS. The
' object is then written by ClsGeraXML and signed by ClsAssinaXML. Only rows whose file was
' generated and signed are flagged Exportado; a progress window tracks the loop, and a final
' message reports success or the failing event ids.
Partial Friend Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form
	
    Private Sub pGeraXML1207()

        Dim vOcorrencias() As HGeraXML.ns_evtBenPrRP.EvtBenPrRPDmDev
        Dim vOcorrenciasItens() As HGeraXML.ns_evtBenPrRP.EvtBenPrRPDmDevItens

        Dim sSQL As String = ""
        Dim rsFolha As ADODB.Recordset
        Dim rsOcorrencias As ADODB.Recordset
        Dim rsOcorrenciasItens As ADODB.Recordset
        Dim oEsocial As Object = Nothing
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim oGeraXML As New HGeraXML.ClsGeraXML

        Dim iRetorno As Short         '************   Retorno GeraXML
        Dim iNumReg As Integer
        Dim iRetAssina As Short         '************   Retorno Assinatura
        Dim iContProgresso As Short
        Dim dQtdeProgresso As Double
        Dim bXMLGerado As Boolean
        Dim sMensAlerta As String = ""
        Dim sIdEvento As String = ""

        On Error GoTo GerarXML_Err

        ' Leaves silently, before any query or progress display, when the privilege check fails.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivUsuReadOnly, 0) Then Exit Sub

        ' Val turns a non-numeric company parameter into 0, so the parameter lookup below then
        ' uses filial 0.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' A failed parameter lookup leaves sIdEvento at "0", which disables the not-yet-exported
        ' filter further down.
        If oParFil.Retorno = 0 Then
            sIdEvento = oParFil.FilConteudoParam
        Else
            sIdEvento = "0"
        End If

        ' The batch key is cut from the list text: the first ten characters are DataGeracao and
        ' the eight characters from the fourteenth on are HoraGeracao. The same cut is repeated in
        ' the select and in the update, so all three must stay in step.
        iNumReg = ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1207_BEN_PREV", sIdEvento)
        ' With 4 records each row advances the bar by 25 (25, 50, 75, 100); with 0 records the
        ' division is skipped and the step stays 0.
        If iNumReg Then
            dQtdeProgresso = 100 / iNumReg
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1207_BEN_PREV "
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1207]"

        ' Only when the parameter equals "1" are rows already flagged Exportado = S skipped, so
        ' any other value regenerates the whole batch.
        If sIdEvento = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' Every query is passed through oSQL.CR_Traduz, and only the resulting CR_SQLGerado is
        ' executed; a translation failure shows error 1019 and ends the routine.
        If oSQL.CR_Traduz(sSQL, False) Then
            rsOcorrencias = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, _
                            vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If

        If Not rsOcorrencias.EOF Then
            ' Starts as True and is only ever set to False, so one failed event makes the closing
            ' message a warning even if other files were written.
            bXMLGerado = True
            iContProgresso = 0
            Do While Not rsOcorrencias.EOF

                ' A new object per row keeps fields from the previous event out of this one.
                oEsocial = New HGeraXML.ns_evtBenPrRP.eSocial

                iContProgresso = iContProgresso + 1

                oEsocial.evtBenPrRP.id = If(IsDBNull(rsOcorrencias.Fields("idEvento").Value), "", rsOcorrencias.Fields("idEvento").Value)  '     ID do evento a ser enviada
                oEsocial.evtBenPrRP.ideEvento.indRetif = If(IsDBNull(rsOcorrencias.Fields("indRetificacao").Value), 0, rsOcorrencias.Fields("indRetificacao").Value)
                ' The receipt number is filled only for rectification indicator 2; for any other
                ' value, including null, it is set to Empty6.
                If Not IsDBNull(rsOcorrencias.Fields("indRetificacao").Value) AndAlso rsOcorrencias.Fields("indRetificacao").Value = 2 Then
                    oEsocial.evtBenPrRP.ideEvento.nrRecibo = If(IsDBNull(rsOcorrencias.Fields("nrRecibo").Value), "", rsOcorrencias.Fields("nrRecibo").Value)
                Else
                    oEsocial.evtBenPrRP.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
                End If
                oEsocial.evtBenPrRP.ideEvento.indApuracao = If(IsDBNull(rsOcorrencias.Fields("indApuracao").Value), 0, rsOcorrencias.Fields("indApuracao").Value)
                oEsocial.evtBenPrRP.ideEvento.perApur = If(IsDBNull(rsOcorrencias.Fields("perApuracao").Value), "", rsOcorrencias.Fields("perApuracao").Value)
                oEsocial.evtBenPrRP.ideEvento.tpAmb = If(IsDBNull(rsOcorrencias.Fields("tpAmb").Value), 0, rsOcorrencias.Fields("tpAmb").Value)
                oEsocial.evtBenPrRP.ideEvento.procEmi = If(IsDBNull(rsOcorrencias.Fields("procEmi").Value), 0, rsOcorrencias.Fields("procEmi").Value)
                oEsocial.evtBenPrRP.ideEvento.verProc = If(IsDBNull(rsOcorrencias.Fields("verProc").Value), "", rsOcorrencias.Fields("verProc").Value)

                oEsocial.evtBenPrRP.ideEmpregador.tpInsc = If(IsDBNull(rsOcorrencias.Fields("tpInscricao").Value), 0, rsOcorrencias.Fields("tpInscricao").Value)
                oEsocial.evtBenPrRP.ideEmpregador.nrInsc = If(IsDBNull(rsOcorrencias.Fields("nrInscricao").Value), "", rsOcorrencias.Fields("nrInscricao").Value)

                oEsocial.evtBenPrRP.ideBenef.cpfBenef = If(IsDBNull(rsOcorrencias.Fields("cpfTrab").Value), "", rsOcorrencias.Fields("cpfTrab").Value)

                ' Payment rows are matched to the main row by date, time, company, CPF and
                ' Competencia, and are ordered so that dmDev entries come out sorted by tpBenef,
                ' nrBenef and ideRecPgto.
                sSQL = ""
                sSQL = sSQL & " SELECT DISTINCT tpBenef, nrBenef, ideRecPgto "
                sSQL = sSQL & " FROM ESO_S1207_BEN_PREV_REC "
                sSQL = sSQL & " WHERE DataGeracao = @" & rsOcorrencias.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & rsOcorrencias.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & rsOcorrencias.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND CpfTrab = $[" & rsOcorrencias.Fields("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & rsOcorrencias.Fields("Competencia").Value
                sSQL = sSQL & " ORDER BY tpBenef , nrBenef, ideRecPgto"

                If oSQL.CR_Traduz(sSQL, False) Then
                    rsFolha = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, _
                                                    vbCritical, "Método: MontaSet", 0)
                    Exit Sub
                End If

                If Not rsFolha.EOF Then

                    ' Resets the array to no elements; each payment row then grows it by one, and
                    ' UBound6 addresses the slot just added. If a row has no payments, dmDev is
                    ' never assigned on its fresh object.
                    VBLibrary.VB6ArrayMethods.Redim6(vOcorrencias, 0, -1)

                    Do While Not rsFolha.EOF

                        VBLibrary.VB6ArrayMethods.RedimPreserve6(vOcorrencias, 0, VBLibrary.VB6ArrayMethods.UBound6(vOcorrencias, 1) + 1)

                        vOcorrencias(VBLibrary.VB6ArrayMethods.UBound6(vOcorrencias, 1)).tpBenef = Val(If(IsDBNull(rsFolha.Fields("tpBenef").Value), 0, rsFolha.Fields("tpBenef").Value))
                        vOcorrencias(VBLibrary.VB6ArrayMethods.UBound6(vOcorrencias, 1)).nrBenefic = If(IsDBNull(rsFolha.Fields("nrBenef").Value), "", rsFolha.Fields("nrBenef").Value)
                        vOcorrencias(VBLibrary.VB6ArrayMethods.UBound6(vOcorrencias, 1)).ideDmDev = If(IsDBNull(rsFolha.Fields("ideRecPgto").Value), "", rsFolha.Fields("ideRecPgto").Value)

                        '***** Montando rubricas do funcionário *****
                        sSQL = ""
                        ' Items are keyed additionally by the current payment's ideRecPgto, so
                        ' each dmDev entry receives only its own rubrics.
                        sSQL = sSQL & " SELECT * FROM ESO_S1207_BEN_PREV_REC_ITENS "
                        sSQL = sSQL & " WHERE DataGeracao = @" & rsOcorrencias.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & rsOcorrencias.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & rsOcorrencias.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND CpfTrab = $[" & rsOcorrencias.Fields("cpfTrab").Value & "]"
                        sSQL = sSQL & " AND ideRecPgto = $[" & rsFolha.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & rsOcorrencias.Fields("Competencia").Value
                        sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, codRubr "

                        If oSQL.CR_Traduz(sSQL, False) Then
                            rsOcorrenciasItens = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, _
                                                            vbCritical, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' The item list is emptied for every payment row, including rows with no
                        ' items, which then get an empty itens array.
                        VBLibrary.VB6ArrayMethods.Redim6(vOcorrenciasItens, 0, -1)

                        If Not rsOcorrenciasItens.EOF Then

                            Do While Not rsOcorrenciasItens.EOF

                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vOcorrenciasItens, 0, VBLibrary.VB6ArrayMethods.UBound6(vOcorrenciasItens, 1) + 1)

                                vOcorrenciasItens(VBLibrary.VB6ArrayMethods.UBound6(vOcorrenciasItens, 1)).codRubr = If(IsDBNull(rsOcorrenciasItens.Fields("codRubr").Value), "", rsOcorrenciasItens.Fields("codRubr").Value)
                                ' Both null and an empty value give "".
                                vOcorrenciasItens(VBLibrary.VB6ArrayMethods.UBound6(vOcorrenciasItens, 1)).ideTabRubr = If(IsDBNull(rsOcorrenciasItens.Fields("ideTabRubr").Value), "", If(rsOcorrenciasItens.Fields("ideTabRubr").Value = "", "", rsOcorrenciasItens.Fields("ideTabRubr").Value))
                                ' A null value becomes 0 before it is passed to ESO_Valida_Valor
                                ' with argument 2.
                                vOcorrenciasItens(VBLibrary.VB6ArrayMethods.UBound6(vOcorrenciasItens, 1)).vrRubr = ESO_Valida_Valor(If(IsDBNull(rsOcorrenciasItens.Fields("vrRubr").Value), 0, rsOcorrenciasItens.Fields("vrRubr").Value), 2)

                                rsOcorrenciasItens.MoveNext()

                            Loop

                        End If

                        rsOcorrenciasItens.Close()

                        ' The items are assigned through CloneArray6 before the array is reset for
                        ' the next payment row.
                        vOcorrencias(VBLibrary.VB6ArrayMethods.UBound6(vOcorrencias, 1)).itens = VBLibrary.VB6Support.CloneArray6(vOcorrenciasItens, False)

                        rsFolha.MoveNext()

                    Loop

                    oEsocial.EvtBenPrRP.dmDev = vOcorrencias

                End If

                rsFolha.Close()

                ' The output folder is checked for every event. An empty setting exits the whole
                ' routine here, before the progress window is closed and before the final message.
                ' A folder that does not exist is created with MkDir.
                If gCaminhoGeraXMLeSocial = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Exit Sub
                Else
                    If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If

                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                ' The value returned by GerarArquivo decides the next steps: 0 lets signing run,
                ' and any other value is reported as HGERA.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.HTipoArquivoXSD_S_1207, oEsocial)
                If iRetorno = 0 Then
                    ' The file name is built as the folder text followed directly by "S1207_", the
                    ' event id and ".xml", so the folder setting must carry its own trailing
                    ' separator for this to point at the generated file.
                    iRetAssina = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1207_" & If(IsDBNull(rsOcorrencias.Fields("idEvento").Value), "", rsOcorrencias.Fields("idEvento").Value) & ".xml", vSerialCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' The bar position is the row count so far times the per-row step, for example the
                ' third of 4 rows sets 75.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContProgresso * dQtdeProgresso)

                ' A generation error is checked before a signing error, and each appends "
                ' <idEvento> - HGERA <code>" or " - HASSINA <code>" to the alert text.
                If iRetorno <> 0 Then
                    bXMLGerado = False
                    sMensAlerta = sMensAlerta & " " & rsOcorrencias.Fields("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetAssina <> 0 Then
                    bXMLGerado = False
                    sMensAlerta = sMensAlerta & " " & rsOcorrencias.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                Else
                    ' Marks only this event's row, and only after its file was built and signed.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1207_BEN_PREV SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-1207]"
                    ' Besides the batch key, the idEvento condition narrows the update to the
                    ' current row.
                    sSQL = sSQL & " AND idEvento = $[" & rsOcorrencias.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) Then
                        ' The update runs with options -1 and its result is not kept.
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, Type.Missing, -1)
                    Else
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, _
                                                        vbCritical, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                rsOcorrencias.MoveNext()

            Loop

        End If

        ' Forces the bar to 100 even when no rows were found or the step was 0.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        VBLibrary.VB6Methods.DoEvents6()

        ' Only a run with at least one row and no failure records the S-1207 generation through
        ' CR_f77CtrGerEventoSet.
        If bXMLGerado Then
            VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-1207")
        Else
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMensAlerta, vbExclamation, Nothing)
        End If

        rsOcorrencias = Nothing
        rsFolha = Nothing

        Exit Sub

GerarXML_Err:
        ' Any runtime error in the routine ends up here and is shown with the process title and
        ' the failing position from Erl().
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

    End Sub
	
End Class
