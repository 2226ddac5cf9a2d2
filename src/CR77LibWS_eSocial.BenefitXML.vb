Imports VBLibrary

' The export of the benefit events, moved here from the S-2410 screen so that both benefit screens
' reach it: the S-2400/S-2405 screen (f77ESOS2400BeneficiarioEntPubl) and the S-2410/S-2416/S-2420
' screen (f77EsoS2410BeneficiosPrevid). Each event's writer names its table, its event and the
' function that fills the event's XML object from one row; fMontaXML2400 is the S-2400 one.
Partial Module CR77LibWS_eSocial

    'Alteracoes de modificacoes de geracao XML realizadas junto ao layout S-1.1 a partir de 02/07/2020
    Friend Sub pGeraXMLBeneficio(ByVal pLista As String, ByVal pUsrPrivInd As String, ByVal pTabela As String, ByVal pEvento As String, ByVal pMontaXML As Func(Of ADODB.Recordset, Object))
        On Error GoTo ERR_OBTER

        Dim sSQL As String = ""
        Dim rsRetorno As ADODB.Recordset

        Dim oXML As Object
        Dim oParFil As New o77ParametroFilialEsocial
        Dim iFilialResp As Short
        Dim oGrvXML As HGeraXML.ClsGeraXML = New HGeraXML.ClsGeraXML()
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML()
        Dim tTexto As String = ""

        Dim i As Short
        Dim i_total_reg As Integer
        Dim iResultado As Short
        Dim iResultadoAssinatura As Short
        Dim lRegStOK As Boolean
        Dim dPercValor As Double
        Dim sEnvioAutomEvento As String = ""

        ' Without the privilege the routine ends with no message.
        If CR_f76ChecaUsrPriv(pUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crExecutaExcluir, 0) <> True Then
            Exit Sub
        End If

        ' The branch for the parameter lookup comes from company eSocial parameter 1.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 630 of the responsible branch decides whether already exported rows are
            ' skipped. A failed lookup falls back to "0".
            .FilNroSequencial = 630 'Nova Setagem do parametro 7 indicador de Envio Automático Somente para Recibos de Eventos.
            .MontaSet()

            If .Retorno = 0 Then
                sEnvioAutomEvento = .FilConteudoParam
            Else
                sEnvioAutomEvento = "0"
            End If
        End With

        ' The selected list entry holds the batch date in its first 10 characters and the time in
        ' characters 14 to 21. The same slices are used by the SELECT and the UPDATE, so they must
        ' stay in step with the list format.
        i_total_reg = ESO_ContaReg(Strings.Left(pLista, 10), Mid$(pLista, 14, 8), HSIS.CodEmpresa, pTabela, sEnvioAutomEvento)

        If i_total_reg <> 0 Then
            ' This is the progress step per record. For example, 4 records give 25, so the third
            ' record reports 75. With a count of 0 the step stays 0.
            dPercValor = (100 / i_total_reg)
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * FROM " & pTabela
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(pLista, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(pLista, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[" & pEvento & "]"

        ' When parameter 630 is "1", rows already marked S are skipped. Any other value, including
        ' the "0" fallback, reselects every row of the batch, even ones exported before.
        If sEnvioAutomEvento = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' The SQL uses placeholders that CR_Traduz turns into final SQL. If translation fails,
        ' error 1019 is shown and nothing is read.
        If oSQL.CR_Traduz(sSQL, False) = True Then
            rsRetorno = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iResultado = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no rows, the loop is skipped and the no-generation warning is shown with an empty
        ' list.
        If rsRetorno.EOF <> True Then
            lRegStOK = True
            i = 0
            While rsRetorno.EOF <> True

                '##########################################################################
                '
                ' Geração do Arquvo
                '
                '##########################################################################

                i = i + 1
                ' A new object for each record, so optional groups set for one record do not
                ' carry over to the next.
                oXML = pMontaXML(rsRetorno)

                ' The output path from company parameter 4 is checked inside the loop. When it is
                ' empty, the run stops at the first record, before that record is marked
                ' exported.
                If gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Call rsRetorno.Close()
                    Exit Sub
                End If

                ' Verifica se o diretorio existe
                If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                'Gera o objeto XML nesta camada
                oGrvXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                iResultado = oGrvXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.eSocial, oXML)

                ' Signing runs only when generation returned 0. The file name is the path, then
                ' the event code ("S2400_" for S-2400), then idEvento, then ".xml", with no
                ' separator added. For example, C:\xml\ and 123 give C:\xml\S2400_123.xml, so the
                ' path parameter must end with a backslash.
                If iResultado = 0 Then ' Gerado OK o XML
                    'Chama a Assinatura Digital do XML
                    iResultadoAssinatura = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & Replace(pEvento, "-", "") & "_" & If(IsDBNull(rsRetorno.Fields("idEvento").Value), "", rsRetorno.Fields("idEvento").Value) & ".xml",
                                                                     vSerialCertificado,
                                                                     vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", i * dPercValor)

                ' A generation failure is reported in place of any signing result. Each failure
                ' appends " idEvento - HGERA code" or " idEvento - HASSINA code" to the final
                ' message, for example " 123 - HGERA 5".
                If iResultado <> 0 Then
                    lRegStOK = False
                    tTexto = tTexto & " " & rsRetorno.Fields("idEvento").Value & " - HGERA " & iResultado
                ElseIf iResultadoAssinatura <> 0 Then
                    lRegStOK = False
                    tTexto = tTexto & " " & rsRetorno.Fields("idEvento").Value & " - HASSINA " & iResultadoAssinatura
                Else
                    '##########################################################################
                    ' Atualiza Tabela para Exportado
                    '##########################################################################
                    sSQL = ""
                    sSQL = sSQL & " UPDATE " & pTabela & " SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(pLista, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(pLista, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[" & pEvento & "]"
                    ' The same four batch filters as the SELECT, plus this row's idEvento, so only the
                    ' current record is updated and not the whole batch.
                    sSQL = sSQL & " AND idEvento = $[" & rsRetorno.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(sSQL, False) = True Then
                        ' Each row is marked Exported = S here, only after its XML was built and
                        ' signed. If generation or signing fails, the row stays unmarked, and when
                        ' parameter 630 is "1" it is selected again.
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        iResultado = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Call rsRetorno.Close()
                        Exit Sub
                    End If
                End If

                rsRetorno.MoveNext()
            End While
        End If 'rsRetorno.EOF <> True

        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VB6Methods.DoEvents6()

        ' This is true only when at least one row was read and none failed. An empty batch or a
        ' single failure shows the warning, even though the other files were written.
        If lRegStOK = True Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            ' The event's generation control is updated only when every record succeeded.
            Call oModObj.CR_f77CtrGerEventoSet(pEvento)
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & tTexto, vbExclamation, Nothing)
        End If

        Call rsRetorno.Close()
        rsRetorno = Nothing

        Exit Sub

ERR_OBTER:
        ' Any runtime error ends the whole batch here. Rows already updated keep Exported = S.
        iResultado = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        If Not rsRetorno Is Nothing Then rsRetorno.Close()
    End Sub

    ' The event's id, ideEvento and ideEmpregador: the same columns in every benefit table and the
    ' same elements in every benefit event.
    Friend Sub sMontaIdeXML(ByVal oEvt As Object, ByVal rsRetorno As ADODB.Recordset)
        oEvt.Id = If(IsDBNull(rsRetorno.Fields("idEvento").Value), "", rsRetorno.Fields("idEvento").Value)

        oEvt.ideEvento.indRetif = If(IsDBNull(rsRetorno.Fields("indRetificacao").Value), 0, rsRetorno.Fields("indRetificacao").Value)

        ' nrRecibo is sent only for a rectification (indRetificacao = 2). Otherwise it is
        ' left empty.
        If IsDBNull(rsRetorno.Fields("indRetificacao").Value) = False AndAlso rsRetorno.Fields("indRetificacao").Value = 2 Then 'Na retificação o sistema enviara obrigatoriamente o nrRecibo
            oEvt.ideEvento.nrRecibo = If(IsDBNull(rsRetorno.Fields("nrRecibo").Value), "", rsRetorno.Fields("nrRecibo").Value)
        Else
            oEvt.ideEvento.nrRecibo = VB6VariantMethods.Empty6
        End If

        oEvt.ideEvento.tpAmb = If(IsDBNull(rsRetorno.Fields("tpAmb").Value), 0, rsRetorno.Fields("tpAmb").Value)
        oEvt.ideEvento.procEmi = If(IsDBNull(rsRetorno.Fields("procEmi").Value), 0, rsRetorno.Fields("procEmi").Value)
        oEvt.ideEvento.verProc = If(IsDBNull(rsRetorno.Fields("verProc").Value), "", rsRetorno.Fields("verProc").Value)

        oEvt.ideEmpregador.tpInsc = If(IsDBNull(rsRetorno.Fields("tpInscricao").Value), 0, rsRetorno.Fields("tpInscricao").Value)
        oEvt.ideEmpregador.nrInsc = If(IsDBNull(rsRetorno.Fields("nrInscricao").Value), "", rsRetorno.Fields("nrInscricao").Value)
    End Sub

    ' S-2400: the beneficiary of one row of ESO_CAD_BENEFICIARIO. The benefit itself goes in S-2410,
    ' S-2416 and S-2420, so the event carries no infoBeneficio.
    Friend Function fMontaXML2400(ByVal rsRetorno As ADODB.Recordset) As Object
        Dim oXML As New HGeraXML.ns_evtCdBenPrRP.eSocial()

        Call sMontaIdeXML(oXML.evtCdBenPrRP, rsRetorno)

        oXML.evtCdBenPrRP.ideBenef.cpfBenef = If(IsDBNull(rsRetorno.Fields("cpfTrab").Value), "", rsRetorno.Fields("cpfTrab").Value)
        oXML.evtCdBenPrRP.ideBenef.nmBenefic = If(IsDBNull(rsRetorno.Fields("nomeTrab").Value), "", rsRetorno.Fields("nomeTrab").Value)

        oXML.evtCdBenPrRP.ideBenef.cpfBenef = If(IsDBNull(rsRetorno.Fields("cpfTrab").Value), "", rsRetorno.Fields("cpfTrab").Value)
        oXML.evtCdBenPrRP.ideBenef.nmBenefic = If(IsDBNull(rsRetorno.Fields("nomeTrab").Value), "", rsRetorno.Fields("nomeTrab").Value)
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.dtNascto = If(IsDBNull(rsRetorno.Fields("dtNascto").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(rsRetorno.Fields("dtNascto").Value))

        ' A municipality code of 0 is treated as absent, the same as a null value.
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.codMunic = If(IsDBNull(rsRetorno.Fields("codMunicipioNascto").Value), VB6VariantMethods.Empty6, If(Val(rsRetorno.Fields("codMunicipioNascto").Value) = 0, VB6VariantMethods.Empty6, Val(rsRetorno.Fields("codMunicipioNascto").Value)))

        ' An empty string counts as absent here, as it does for the mother's and father's
        ' names. Those fields are left empty rather than sent as "".
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.uf = If(IsDBNull(rsRetorno.Fields("ufNascto").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("ufNascto").Value = "", VB6VariantMethods.Empty6, CR_f77GetUFeSocial("" & rsRetorno.Fields("ufNascto").Value)))
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.paisNascto = If(IsDBNull(rsRetorno.Fields("paisNascto").Value), "", rsRetorno.Fields("paisNascto").Value)
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.paisNac = If(IsDBNull(rsRetorno.Fields("paisNacionalidade").Value), "", rsRetorno.Fields("paisNacionalidade").Value)
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.nmMae = If(IsDBNull(rsRetorno.Fields("NomeMae").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("NomeMae").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("NomeMae").Value))
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.dadosNasc.nmPai = If(IsDBNull(rsRetorno.Fields("nomePai").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("nomePai").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("nomePai").Value))
        oXML.evtCdBenPrRP.ideBenef.dadosBenef.endereco.Item = fEnderecoXML(rsRetorno)
        oXML.evtCdBenPrRP.infoBeneficio = Nothing
        Return oXML
    End Function

    ' The beneficiary's address of a row of ESO_CAD_BENEFICIARIO, for S-2400 and S-2405.
    Friend Function fEnderecoXML(ByVal rsRetorno As ADODB.Recordset) As Object
        Dim sXMLEnderecoExterior As New HGeraXML.ns_evtCdBenPrRP.TEnderecoExterior
        Dim sXMLEnderecoBrasil As New HGeraXML.ns_evtCdBenPrRP.TEnderecoBrasil

        ' The foreign address is used only when a country of residence is filled in.
        ' Otherwise the Brazilian address is sent, even if all its fields are null.
        If IsDBNull(rsRetorno.Fields("paisResidenciaEndExt").Value) = False AndAlso rsRetorno.Fields("paisResidenciaEndExt").Value <> "" Then
            sXMLEnderecoExterior.paisResid = (If(IsDBNull(rsRetorno.Fields("paisResidenciaEndExt").Value), "", rsRetorno.Fields("paisResidenciaEndExt").Value))
            sXMLEnderecoExterior.dscLograd = (If(IsDBNull(rsRetorno.Fields("descLogradouroEndExt").Value), "", rsRetorno.Fields("descLogradouroEndExt").Value))
            sXMLEnderecoExterior.nrLograd = (If(IsDBNull(rsRetorno.Fields("nrLogradouroEndExt").Value), "", rsRetorno.Fields("nrLogradouroEndExt").Value))
            sXMLEnderecoExterior.complemento = (If(IsDBNull(rsRetorno.Fields("complementoEndExt").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("complementoEndExt").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("complementoEndExt").Value)))
            sXMLEnderecoExterior.bairro = (If(IsDBNull(rsRetorno.Fields("bairroEndExt").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("bairroEndExt").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("bairroEndExt").Value)))
            sXMLEnderecoExterior.nmCid = (If(IsDBNull(rsRetorno.Fields("nomeCidadeEndExt").Value), "", rsRetorno.Fields("nomeCidadeEndExt").Value))
            sXMLEnderecoExterior.codPostal = (If(IsDBNull(rsRetorno.Fields("codPostalEndExt").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("codPostalEndExt").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("codPostalEndExt").Value)))

            Return sXMLEnderecoExterior
        Else
            sXMLEnderecoBrasil.tpLograd = (If(IsDBNull(rsRetorno.Fields("tpLogradouroEndBR").Value), "", rsRetorno.Fields("tpLogradouroEndBR").Value))
            sXMLEnderecoBrasil.dscLograd = (If(IsDBNull(rsRetorno.Fields("descLogradouroEndBR").Value), "", rsRetorno.Fields("descLogradouroEndBR").Value))
            sXMLEnderecoBrasil.nrLograd = (If(IsDBNull(rsRetorno.Fields("nrLogradouroEndBR").Value), "", rsRetorno.Fields("nrLogradouroEndBR").Value))
            sXMLEnderecoBrasil.complemento = (If(IsDBNull(rsRetorno.Fields("complementoEndBR").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("complementoEndBR").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("complementoEndBR").Value)))
            sXMLEnderecoBrasil.bairro = (If(IsDBNull(rsRetorno.Fields("bairroEndBR").Value), VB6VariantMethods.Empty6, If(rsRetorno.Fields("bairroEndBR").Value = "", VB6VariantMethods.Empty6, rsRetorno.Fields("bairroEndBR").Value)))
            sXMLEnderecoBrasil.cep = (If(IsDBNull(rsRetorno.Fields("cepEndBR").Value), "", rsRetorno.Fields("cepEndBR").Value))
            sXMLEnderecoBrasil.codMunic = (If(IsDBNull(rsRetorno.Fields("codMunicipioEndBR").Value), "", rsRetorno.Fields("codMunicipioEndBR").Value))
            sXMLEnderecoBrasil.uf = (If(IsDBNull(rsRetorno.Fields("ufEndBR").Value), "", CR_f77GetUFeSocial("" & rsRetorno.Fields("ufEndBR").Value)))

            Return sXMLEnderecoBrasil
        End If
    End Function

End Module
