' Builds and signs one XML file for each S-2245 row in ESO_S2245_TREI_CAP that matches the given
' generation date, hour and current company, then flags each row whose file was built and signed
' as exported. pGeraXML2245 fills a new HGeraXML eSocial object from each parent row and loads the
' matching ESO_S2245_TREI_CAP_PROF rows into its ideProfResp array. It writes the file with
' ClsGeraXML and signs it with ClsAssinaXML. It depends on module-level state:
' gTipoAmbAtualeSocial, gCaminhoGeraXMLeSocial, vSerialCertificado, vCaminhoCertificado and the
' shared oSQL, oErr and oProgresso objects. A progress bar advances per row, and an optional
' closing message reports success or lists the failing event ids with their return codes.
Partial Module CR77LibWS_eSocial

    Public Sub pGeraXML2245(ByVal pDataGeracao As String, ByVal pHoraGeracao As String, ByRef pMsgFim As Boolean)
        Dim vSql As String = ""
        Dim rSet As ADODB.Recordset
        Dim rSet_V3 As ADODB.Recordset
        Dim objETreiCap As Object = Nothing
        Dim vIdeProfResp() As HGeraXML.ns_evtTreiCap.EvtTreiCapTreiCapInfoComplemIdeProfResp

        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim lRetGeraXML As Short
        Dim lRetAssinaXML As Short
        Dim sMsgRet As String = ""

        Dim vTotReg As Integer
        Dim vFator As Double
        Dim vCont As Short
        Dim vGerouXML As Boolean
        Dim vTpAmbTabela As String = ""

        On Error GoTo TrataErro
        vTpAmbTabela = gTipoAmbAtualeSocial
        ' The row count only scales the progress bar. When it is zero, vFator stays 0. With 4
        ' rows, vFator is 25, so progress reads 25, 50, 75 and then 100.
        vTotReg = ESO_ContaReg(pDataGeracao, pHoraGeracao, HSIS.CodEmpresa, "ESO_S2245_TREI_CAP", vTpAmbTabela)
        If vTotReg Then vFator = 100 / vTotReg

        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_S2245_TREI_CAP "
        ' The @, $[ ] and % markers are left for oSQL.CR_Traduz to rewrite; the statement that
        ' runs is CR_SQLGerado, not vSql.
        vSql = vSql & " WHERE DataGeracao = @" & pDataGeracao
        vSql = vSql & " AND HoraGeracao = $[" & pHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        vSql = vSql & " AND Evento = $[S-2245]"
        ' Only when the environment value is "1" are rows already flagged Exportado = "S" skipped,
        ' so a rerun picks up just the rows that failed before. With any other value, every
        ' matching row is processed again.
        If vTpAmbTabela = "1" Then
            vSql = vSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(vSql) Then
            rSet = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' A translation failure shows error 1019 and leaves before the progress window is
            ' closed or any message is shown.
            lRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If
        If Not rSet.EOF Then
            ' The flag starts True once any row exists. Any row that fails sets it False, and
            ' nothing sets it back, so one failure switches the closing message to the failure
            ' text even though other rows were exported.
            vGerouXML = True
            vCont = 0
            Do While Not rSet.EOF
                ' A fresh object per row keeps values from the previous row from leaking into this
                ' file.
                objETreiCap = New HGeraXML.ns_evtTreiCap.eSocial
                vCont = vCont + 1
                objETreiCap.evtTreiCap.id = IIf(IsDBNull(rSet.Fields("idEvento").Value), "", rSet.Fields("idEvento").Value)
                ' nrRecibo is copied only when indRetificacao equals 2. Any other value, or null,
                ' leaves it as Empty6.
                objETreiCap.evtTreiCap.ideEvento.indRetif = IIf(IsDBNull(rSet.Fields("indRetificacao").Value), 0, rSet.Fields("indRetificacao").Value)

                If Not IsDBNull(rSet.Fields("indRetificacao").Value) Then
                    If rSet.Fields("indRetificacao").Value = 2 Then
                        objETreiCap.evtTreiCap.ideEvento.nrRecibo = IIf(IsDBNull(rSet.Fields("nrRecibo").Value), "", rSet.Fields("nrRecibo").Value)
                    Else
                        objETreiCap.evtTreiCap.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
                    End If
                Else
                    objETreiCap.evtTreiCap.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
                End If
                objETreiCap.evtTreiCap.ideEvento.tpAmb = IIf(IsDBNull(rSet.Fields("tpAmb").Value), 0, rSet.Fields("tpAmb").Value)
                objETreiCap.evtTreiCap.ideEvento.procEmi = IIf(IsDBNull(rSet.Fields("procEmi").Value), 0, rSet.Fields("procEmi").Value)
                objETreiCap.evtTreiCap.ideEvento.verProc = IIf(IsDBNull(rSet.Fields("verProc").Value), "", rSet.Fields("verProc").Value)
                objETreiCap.evtTreiCap.ideEmpregador.tpInsc = IIf(IsDBNull(rSet.Fields("tpInscricao").Value), 0, rSet.Fields("tpInscricao").Value)
                objETreiCap.evtTreiCap.ideEmpregador.nrInsc = IIf(IsDBNull(rSet.Fields("nrInscricao").Value), "", rSet.Fields("nrInscricao").Value)
                objETreiCap.evtTreiCap.ideVinculo.cpfTrab = IIf(IsDBNull(rSet.Fields("cpfTrab").Value), "", rSet.Fields("cpfTrab").Value)
                ' Null and empty string both become Empty6, so these optional fields stay unset
                ' rather than being written as empty text. Required fields such as id and cpfTrab
                ' fall back to "" or 0 instead.
                objETreiCap.evtTreiCap.ideVinculo.nisTrab = If(IsDBNull(rSet.Fields("nisTrab").Value), VBLibrary.VB6VariantMethods.Empty6, IIf(rSet.Fields("nisTrab").Value = "", VBLibrary.VB6VariantMethods.Empty6, rSet.Fields("nisTrab").Value))
                objETreiCap.evtTreiCap.ideVinculo.matricula = If(IsDBNull(rSet.Fields("matricula").Value), VBLibrary.VB6VariantMethods.Empty6, IIf(rSet.Fields("matricula").Value = "", VBLibrary.VB6VariantMethods.Empty6, rSet.Fields("matricula").Value))
                ' CodCateg is filled only when CR_f77GetNroTipoVinculo returns 2 for the row's
                ' chvIdentificacao; otherwise it is set to Nothing.
                If CR77Lib.oModObj.CR_f77GetNroTipoVinculo(Val(rSet.Fields("chvIdentificacao").Value)) = 2 Then
                    objETreiCap.evtTreiCap.ideVinculo.CodCateg = IIf(IsDBNull(rSet.Fields("CodCateg").Value), "", rSet.Fields("CodCateg").Value)
                Else
                    objETreiCap.evtTreiCap.ideVinculo.CodCateg = Nothing
                End If
                objETreiCap.evtTreiCap.treicap.codTreiCap = If(IsDBNull(rSet.Fields("codTreiCap").Value), "", ESO_Valida_Texto(CStr(VBLibrary.VB6SpecialMethods.ByVal6(rSet.Fields("codTreiCap").Value)), 4))
                ' The four observation columns are joined and limited through ESO_Valida_Texto
                ' with 999. This happens only when Observacao itself is non-null and non-empty, so
                ' text held only in Observacao1 to Observacao3 is dropped.
                objETreiCap.evtTreiCap.treicap.obsTreiCap = If(IsDBNull(rSet.Fields("Observacao").Value), VBLibrary.VB6VariantMethods.Empty6, IIf(rSet.Fields("Observacao").Value = "", VBLibrary.VB6VariantMethods.Empty6, ESO_Valida_Texto("" & rSet.Fields("Observacao").Value & "" & rSet.Fields("Observacao1").Value & "" & rSet.Fields("Observacao2").Value & "" & rSet.Fields("Observacao3").Value, 999)))
                objETreiCap.evtTreiCap.treicap.infoComplem.dtTreiCap = IIf(IsDBNull(rSet.Fields("dtTreiCap").Value), "", ESO_Valida_Data(rSet.Fields("dtTreiCap").Value))
                objETreiCap.evtTreiCap.treicap.infoComplem.durTreiCap = IIf(IsDBNull(rSet.Fields("durTreiCap").Value), 0, rSet.Fields("durTreiCap").Value)
                objETreiCap.evtTreiCap.treicap.infoComplem.modTreiCap = IIf(IsDBNull(rSet.Fields("modTreiCap").Value), 0, rSet.Fields("modTreiCap").Value)
                objETreiCap.evtTreiCap.treicap.infoComplem.tpTreiCap = IIf(IsDBNull(rSet.Fields("tpTreiCap").Value), 0, rSet.Fields("tpTreiCap").Value)
                objETreiCap.evtTreiCap.treicap.infoComplem.indTreinAnt = If(IsDBNull(rSet.Fields("indTreinAnt").Value), VBLibrary.VB6VariantMethods.Empty6, IIf(rSet.Fields("indTreinAnt").Value = "", VBLibrary.VB6VariantMethods.Empty6, rSet.Fields("indTreinAnt").Value))

                vSql = ""
                vSql = vSql & " SELECT * FROM ESO_S2245_TREI_CAP_PROF "
                ' The child query is keyed on the parent row's own column values, including
                ' NroFilial, chvIdentificacao, codTreiCap and dtTreiCap, rather than on the
                ' procedure's parameters.
                vSql = vSql & " WHERE DataGeracao = @" & rSet.Fields("DataGeracao").Value
                vSql = vSql & " AND HoraGeracao = $[" & rSet.Fields("HoraGeracao").Value & "]"
                vSql = vSql & " AND CodEmpresa = $[" & rSet.Fields("CodEmpresa").Value & "]"
                vSql = vSql & " AND NroFilial = %" & rSet.Fields("NroFilial").Value
                vSql = vSql & " AND chvIdentificacao =$[" & rSet.Fields("chvIdentificacao").Value & "]"
                vSql = vSql & " AND codTreiCap =$[" & rSet.Fields("codTreiCap").Value & "]"
                vSql = vSql & " AND dtTreiCap = @" & rSet.Fields("dtTreiCap").Value
                If oSQL.CR_Traduz(vSql) Then
                    rSet_V3 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    lRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    Exit Sub
                End If
                ' Resetting to bounds 0 to -1 empties the array, so each parent row carries only
                ' its own professionals.
                VBLibrary.VB6ArrayMethods.Redim6(vIdeProfResp, 0, -1)
                If Not rSet_V3.EOF Then
                    Do While Not rSet_V3.EOF
                        ' Each child row grows the array by one, and UBound6 then points at the
                        ' new last slot. After two rows the bounds are 0 to 1 and the second row
                        ' fills index 1.
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(vIdeProfResp, 0, VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1) + 1)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).cpfProf = IIf(IsDBNull(rSet_V3.Fields("cpfProf").Value), "", rSet_V3.Fields("cpfProf").Value)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).nmProf = IIf(IsDBNull(rSet_V3.Fields("nomeProf").Value), "", rSet_V3.Fields("nomeProf").Value)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).tpProf = IIf(IsDBNull(rSet_V3.Fields("tpProf").Value), 0, rSet_V3.Fields("tpProf").Value)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).formProf = IIf(IsDBNull(rSet_V3.Fields("formProf").Value), "", rSet_V3.Fields("formProf").Value)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).codCBO = IIf(IsDBNull(rSet_V3.Fields("CodCBO").Value), "", rSet_V3.Fields("CodCBO").Value)
                        vIdeProfResp(VBLibrary.VB6ArrayMethods.UBound6(vIdeProfResp, 1)).nacProf = IIf(IsDBNull(rSet_V3.Fields("NacProf").Value), 0, rSet_V3.Fields("NacProf").Value)
                        rSet_V3.MoveNext()
                    Loop
                End If
                ' The array is assigned even when no professional rows were found, leaving
                ' ideProfResp empty.
                objETreiCap.evtTreiCap.treicap.infoComplem.ideProfResp = vIdeProfResp

                ' The path is checked before this row is marked exported. An empty path exits with
                ' the row unmarked and no closing message.
                If gCaminhoGeraXMLeSocial = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If
                ' Dir6 returning "" means the folder is absent, so it is created before the
                ' generator writes into it.
                If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(gCaminhoGeraXMLeSocial)
                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                lRetGeraXML = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.HGXML_S2245, objETreiCap)
                If lRetGeraXML = 0 Then
                    ' Signing runs only when generation returned 0. The file name joins the folder
                    ' path, "S2245_", idEvento and ".xml" with no separator added between them.
                    lRetAssinaXML = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2245_" & IIf(IsDBNull(rSet.Fields("idEvento").Value), "", rSet.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is vCont times vFator, so the last row reaches 100 when the count
                ' matches the rows read.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", vCont * vFator)

                ' A nonzero generation code is reported as HGERA with that code. A signing code is
                ' checked only after generation succeeds. Each failure appends the event id and
                ' code to sMsgRet for the closing message.
                If lRetGeraXML Then
                    vGerouXML = False
                    sMsgRet = sMsgRet & " " & rSet.Fields("idEvento").Value & " - HGERA " & lRetGeraXML
                Else
                    If lRetAssinaXML Then
                        vGerouXML = False
                        sMsgRet = sMsgRet & " " & rSet.Fields("idEvento").Value & " - HASSINA " & lRetAssinaXML
                    Else
                        ' The row is marked exported only after its XML was built and signed.
                        vSql = ""
                        vSql = vSql & " UPDATE ESO_S2245_TREI_CAP SET "
                        vSql = vSql & " Exportado = $[S] "
                        vSql = vSql & " WHERE DataGeracao = @" & pDataGeracao
                        vSql = vSql & " AND HoraGeracao = $[" & pHoraGeracao & "]"
                        vSql = vSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                        vSql = vSql & " AND Evento = $[S-2245]"
                        ' The update is narrowed to this row's idEvento but uses the procedure's
                        ' date, hour and company parameters.
                        vSql = vSql & " AND idEvento = $[" & rSet.Fields("idEvento").Value & "]"
                        If oSQL.CR_Traduz(vSql) Then
                            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                        Else
                            lRetGeraXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                    End If
                End If
                rSet.MoveNext()
            Loop
        End If
        ' The bar is forced to 100 and closed even when no rows were read.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VBLibrary.VB6Methods.DoEvents6()

        ' When pMsgFim is False, the procedure shows no message and does not call
        ' CR_f77CtrGerEventoSet.
        If pMsgFim Then
            If vGerouXML Then
                VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
                ' CR_f77CtrGerEventoSet for S-2245 is reached only when every row generated and
                ' signed without error.
                oModObj.CR_f77CtrGerEventoSet("S-2245")
            Else
                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgRet, MsgBoxStyle.Exclamation, Nothing)
            End If
        End If
        rSet = Nothing
        rSet_V3 = Nothing

        Exit Sub
TrataErro:
        ' Any runtime error is shown with its number, description and the line from Erl(), then
        ' the procedure exits. Rows already flagged stay flagged, and the progress window is not
        ' closed.
        lRetGeraXML = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial" & " Lin.: " & Erl(), 0)
        Exit Sub
        Resume
    End Sub
End Module
