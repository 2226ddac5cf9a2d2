Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Module CR77LibWS_eSocial
    ''' <summary>
    ''' Reads the S-2230 rows for the given generation date, time and company, and builds, writes
    ''' and signs one XML file per row. Each row is marked Exportado = 'S' only after its XML is built
    ''' and signed. A row whose file or signature fails stays unmarked, and is listed in the final
    ''' message.
    ''' </summary>
    Public Sub pGeraXML2230(ByVal pDataGeracao As String, _
                           ByVal pHoraGeracao As String, _
                           ByRef pMsgFim As Boolean)

        Dim zSql As String = ""
        Dim rsESocial As ADODB.Recordset
        ' Declared as Object, so the members used inside the With block are resolved at run time.
        ' A wrong member name fails only when that line runs, and the error goes to L1.
        Dim oESocial As Object = Nothing

        Dim oGeraXML As New HGeraXML.ClsGeraXML 'nova Classe que gera a Estrutura do XML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML 'Nova classe que efetua a assinatura Digital

        Dim nRetorno As Short 'Variável que contem o retorno da Função que gera o XML
        ' This is read only when nRetorno is 0, and in that case it was just set for the same
        ' record. So a value left from an earlier record is never reported.
        Dim nRetornoAssinatura As Short 'Variável que contem o retorno da Função que assina o XML

        Dim nReg As Integer 'Variável que contem o total de registros do select principal
        ' This is the share of the bar per record. For example, nReg = 4 gives 25, so the bar
        ' moves 25, 50, 75, 100. When nReg is 0 it stays 0, and the bar only jumps to 100 at the
        ' end.
        Dim vAcima As Double 'Variável que contem o percentual cada vez que vai passando pelo Loop
        ' Because this is a Short, more than 32767 records makes the increment overflow, and the
        ' error goes to L1.
        Dim nCnt As Short 'Variável de contagem (equivale ao n° do registro alterado)
        ' This stays False when the select returns no rows. With pMsgFim set, that shows the "no
        ' XML generated" warning with an empty error list.
        Dim lGerouTodosOsArquivos As Boolean 'Variável que controla a exibição da msg caso exista um XML inválido

        Dim zMsg As String = ""

        Dim oParam As New o77ParametroGlobalESocial 'Objeto que manipula a tabela de Parametros (no SET temos métodos para manipular a tabela)
        Dim zExportAfastAcid As String = ""
        ' This is an array because InfoAtestado takes an array. It is resized to a single element
        ' for each record before it is filled.
        Dim uInfoAtestado() As HGeraXML.ns_evtAfastTemp.EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
        Dim zGerarObservacaoCadDoenca As String = "" 'Variável contendo se sistema deve gerar obs do infoatestado de acordo com o cadastro de doencas (S ou N)
10075:  On Error GoTo L1

        oParam.BD = HSIS.BDConexao
        oParam.TipoBanco = HSIS.BDClasse
        ' This sequence number selects the global parameter whose content fills
        ' zGerarObservacaoCadDoenca.
        oParam.GloNroSequencial = 9
        oParam.TotalSet = False
        oParam.MontaSet()

        ' A non-zero Retorno leaves zGerarObservacaoCadDoenca as "", which later counts as "not
        ' S".
        If oParam.Retorno = 0 Then
            zGerarObservacaoCadDoenca = Trim(oParam.GloConteudoParam)
        End If

        ' Only when this value is "1" does the select skip rows already exported. With any other
        ' value, exported rows are selected and regenerated again.
        zExportAfastAcid = gTipoAmbAtualeSocial

        'Retorna o total de registros existentes no select
10145:  nReg = ESO_ContaReg(pDataGeracao, pHoraGeracao, HSIS.CodEmpresa, "ESO_AFAST_TEMPORARIO", zExportAfastAcid)

10150:  If nReg <> 0 Then
            'Monta o valor que cada registro representa na barra
            vAcima = 100 / (nReg)
        End If

10155:  zSql = ""
        'Monta o Select que vai rodar
10160:  zSql += " SELECT * FROM ESO_AFAST_TEMPORARIO "
10165:  zSql += " WHERE DataGeracao = @" & pDataGeracao
10170:  zSql += " AND HoraGeracao = $[" & pHoraGeracao & "]"
10175:  zSql += " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
10180:  zSql += " AND Evento = $[S-2230]"
10185:  If zExportAfastAcid = "1" Then
            ' The Is Null test is needed because a NULL Exportado never satisfies <> 'S' in SQL.
            ' Without it, rows never marked would be skipped.
            zSql += " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' Ordering by idEvento fixes the processing order, and with it the order of ids in the
        ' failure message.
        zSql += " ORDER BY idEvento ASC "

10190:  If oSQL.CR_Traduz(zSql, False) Then
10195:      rsESocial = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
10205:      nRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
10210:      Exit Sub
        End If

10220:  If Not rsESocial.EOF Then
10225:      lGerouTodosOsArquivos = True

10230:      nCnt = 0
10235:      Do While Not rsESocial.EOF

                'Instanciar o Objeto Evento gerado pela Biblioteca
10310:          oESocial = New HGeraXML.ns_evtAfastTemp.eSocial

10315:          nCnt = nCnt + 1

                ' A new event object is created for every record, so no value carries over from
                ' the previous row. Null fields become "", 0 or Empty6 depending on the tag.
                With oESocial
                    'Variavel XML -> Relacionando o campo da Base com Evento XML
                    'Chegou aqui, então efetua o preenchimento da estrutura do evento (XML)

                    'ACESSA A TAG ID DO EVENTO
                    'Realiza o preenchimento por Get/Let. Ao se referir ao objeto (eSocial) em VB NET ele vê que se trata de um evento específico
                    'então faz diferente em relação ao VB 6 que o objeto assume que seja o campo que esta sendo chamado.
10320:              .evtAfastTemp.id = If(IsDBNull(rsESocial.Fields("idEvento").Value), "", rsESocial.Fields("idEvento").Value)

                    'ACESSA A TAG indRetificação em ideEvento 
10325:              .evtAfastTemp.ideEvento.indRetif = If(IsDBNull(rsESocial.Fields("indRetificacao").Value), 0, rsESocial.Fields("indRetificacao").Value)

10330:              If Not IsDBNull(rsESocial.Fields("indRetificacao").Value) _
                    AndAlso rsESocial.Fields("indRetificacao").Value = 2 Then

10335:                  .evtAfastTemp.ideEvento.nrRecibo = If(IsDBNull(rsESocial.Fields("nrRecibo").Value), "", rsESocial.Fields("nrRecibo").Value)

                    Else
10345:                  .evtAfastTemp.ideEvento.nrRecibo = Empty6
                    End If

                    'ACESSA A TAG tpAmb em ideEvento 
10355:              .evtAfastTemp.ideEvento.tpAmb = If(IsDBNull(rsESocial.Fields("tpAmb").Value), 0, rsESocial.Fields("tpAmb").Value)
                    'ACESSA A TAG procEmi em ideEvento 
10360:              .evtAfastTemp.ideEvento.procEmi = If(IsDBNull(rsESocial.Fields("procEmi").Value), 0, rsESocial.Fields("procEmi").Value)
                    'ACESSA A TAG verProc em ideEvento
10365:              .evtAfastTemp.ideEvento.verProc = If(IsDBNull(rsESocial.Fields("verProc").Value), "", rsESocial.Fields("verProc").Value)

                    'ACESSA A TAG tpInsc em ideEmpregador
10370:              .evtAfastTemp.ideEmpregador.tpInsc = If(IsDBNull(rsESocial.Fields("tpInscricao").Value), 0, rsESocial.Fields("tpInscricao").Value)

                    'ACESSA A TAG nrInsc em ideEmpregador 
10375:              .evtAfastTemp.ideEmpregador.nrInsc = If(IsDBNull(rsESocial.Fields("nrInscricao").Value), "", rsESocial.Fields("nrInscricao").Value)

                    'ACESSA A TAG cpfTrab em ideVinculo
10380:              .evtAfastTemp.ideVinculo.cpfTrab = If(IsDBNull(rsESocial.Fields("cpfTrab").Value), "", rsESocial.Fields("cpfTrab").Value)
                    ' For categories 901, 903 and 904, nisTrab is set to Nothing rather than
                    ' Empty6, whatever the record holds.
                    If Not IsDBNull(rsESocial.Fields("CodCateg").Value) AndAlso (rsESocial.Fields("CodCateg").Value = "901" Or rsESocial.Fields("CodCateg").Value = "903" Or rsESocial.Fields("CodCateg").Value = "904") Then
                        .evtAfastTemp.ideVinculo.nisTrab = Nothing
                    Else
                        'ACESSA A TAG nisTrab em ideVinculo
10385:                  .evtAfastTemp.ideVinculo.nisTrab = If(IsDBNull(rsESocial.Fields("nisTrab").Value), Empty6, If(rsESocial.Fields("nisTrab").Value = "", Empty6, rsESocial.Fields("nisTrab").Value))
                    End If

                    ' For ESTipoVinculo = 2, matricula is dropped, and further down only this case
                    ' fills CodCateg. So matricula and CodCateg are never both taken from the
                    ' record.
                    If Not IsDBNull(rsESocial.Fields("ESTipoVinculo").Value) AndAlso rsESocial.Fields("ESTipoVinculo").Value = 2 Then
                        .evtAfastTemp.ideVinculo.matricula = Nothing
                    Else
                        'ACESSA A TAG matricula em ideVinculo
10390:                  .evtAfastTemp.ideVinculo.matricula = If(IsDBNull(rsESocial.Fields("matricula").Value), Empty6, If(rsESocial.Fields("matricula").Value = "", Empty6, rsESocial.Fields("matricula").Value))
                    End If

10395:              If Not IsDBNull(rsESocial.Fields("ESTipoVinculo").Value) AndAlso rsESocial.Fields("ESTipoVinculo").Value = 2 Then

                        'ACESSA A TAG CodCateg em ideVinculo
10400:                  .evtAfastTemp.ideVinculo.CodCateg = If(IsDBNull(rsESocial.Fields("CodCateg").Value), "", rsESocial.Fields("CodCateg").Value)
                    Else
                        'ACESSA A TAG CodCateg em ideVinculo
10410:                  .evtAfastTemp.ideVinculo.CodCateg = Empty6
                    End If

10420:              If Not IsDBNull(rsESocial.Fields("dtAfastamento").Value) AndAlso _
                       IsDate6(rsESocial.Fields("dtAfastamento").Value) Then

                        'ACESSA A TAG dtIniAfast em iniAfastamento
10425:                  .evtAfastTemp.infoafastamento.iniAfastamento.dtIniAfast = If(IsDBNull(rsESocial.Fields("dtAfastamento").Value), Empty6, ESO_Valida_Data(rsESocial.Fields("dtAfastamento").Value))

                        'ACESSA A TAG codMotAfast em iniAfastamento
10430:                  .evtAfastTemp.infoafastamento.iniAfastamento.CodMotAfast = If(IsDBNull(rsESocial.Fields("codMotAfastamento").Value), "", rsESocial.Fields("codMotAfastamento").Value)

10435:                  If Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) _
                        AndAlso (rsESocial.Fields("codMotAfastamento").Value = "01" OrElse rsESocial.Fields("codMotAfastamento").Value = "03") Then

                            'ACESSA A TAG infoMesmoMtv em iniAfastamento
10440:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoMesmoMtv = If(IsDBNull(rsESocial.Fields("infoMesmoMtv").Value), Empty6, If(rsESocial.Fields("infoMesmoMtv").Value = "", Empty6, rsESocial.Fields("infoMesmoMtv").Value))

                        Else
10450:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoMesmoMtv = Empty6
                        End If


10460:                  If Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) AndAlso _
                           rsESocial.Fields("codMotAfastamento").Value = "01" _
                        OrElse Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) AndAlso rsESocial.Fields("codMotAfastamento").Value = "03" Then

                            'ACESSA A TAG tpAcidTransito em iniAfastamento
10465:                      .evtAfastTemp.infoafastamento.iniAfastamento.tpAcidTransito = If(IsDBNull(rsESocial.Fields("tpAcidenteTransito").Value), Empty6, If(rsESocial.Fields("tpAcidenteTransito").Value = 0, Empty6, rsESocial.Fields("tpAcidenteTransito").Value))
                        Else
10475:                      .evtAfastTemp.infoafastamento.iniAfastamento.tpAcidTransito = Empty6
                        End If

10485:                  If Not IsDBNull(rsESocial.Fields("observacaoAf1").Value) AndAlso rsESocial.Fields("observacaoAf1").Value <> "" Then
                            'ACESSA A TAG Observacao em iniAfastamento
10490:                      .evtAfastTemp.infoafastamento.iniAfastamento.Observacao = Left("" & rsESocial.Fields("observacaoAf1").Value & "" & rsESocial.Fields("observacaoAf2").Value & "" & rsESocial.Fields("observacaoAf3").Value & "" & rsESocial.Fields("observacaoAf4").Value, 255)
                        Else
10500:                      .evtAfastTemp.infoafastamento.iniAfastamento.Observacao = Empty6
                        End If


10510:                  Redim6(uInfoAtestado, 0, 0)
                        ' Any value other than "S", including "" when the parameter was not found,
                        ' builds infoAtestado from the record's doctor fields.
                        If zGerarObservacaoCadDoenca <> "S" Then
10515:                      If Not IsDBNull(rsESocial.Fields("nomeMedico").Value) AndAlso _
                               rsESocial.Fields("nomeMedico").Value <> "" AndAlso _
                               Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) Then
                                ' Reason 35 gets an attestation here, but infoMesmoMtv above is
                                ' filled only for 01 and 03.
                                If rsESocial.Fields("codMotAfastamento").Value = "01" OrElse rsESocial.Fields("codMotAfastamento").Value = "03" OrElse rsESocial.Fields("codMotAfastamento").Value = "35" Then
10520:                              uInfoAtestado(0).codCID = If(IsDBNull(rsESocial.Fields("codCID").Value), Empty6, If(rsESocial.Fields("codCID").Value = "", Empty6, rsESocial.Fields("codCID").Value))

10525:                              uInfoAtestado(0).qtdDiasAfast = If(IsDBNull(rsESocial.Fields("qtdDiasAfastamento").Value), Empty6, If(rsESocial.Fields("qtdDiasAfastamento").Value = 0, Empty6, rsESocial.Fields("qtdDiasAfastamento").Value))

10530:                              uInfoAtestado(0).emitente.nmEmit = If(IsDBNull(rsESocial.Fields("nomeMedico").Value), "", rsESocial.Fields("nomeMedico").Value)

10535:                              uInfoAtestado(0).emitente.ideOC = If(IsDBNull(rsESocial.Fields("ideOC").Value), 0, rsESocial.Fields("ideOC").Value)

10540:                              uInfoAtestado(0).emitente.nrOc = If(IsDBNull(rsESocial.Fields("nrCRM").Value), "", rsESocial.Fields("nrCRM").Value)
                                    ' The Specified flag uses the same test as the ufOC value
                                    ' below, so it is True only when ufCRM holds a non-empty
                                    ' value.
                                    If Not IsDBNull(rsESocial.Fields("ufCRM").Value) AndAlso rsESocial.Fields("ufCRM").Value <> "" Then
                                        uInfoAtestado(0).emitente.ufOCSpecified = True
                                    Else
                                        uInfoAtestado(0).emitente.ufOCSpecified = False
                                    End If
10545:                              uInfoAtestado(0).emitente.ufOC = If(IsDBNull(rsESocial.Fields("ufCRM").Value), Empty6, If(rsESocial.Fields("ufCRM").Value = "", Empty6, CR_f77GetUFeSocial("" & rsESocial.Fields("ufCRM").Value)))
                                    ' InfoAtestado is assigned only on this path. For any other
                                    ' reason, or with no doctor name, this routine leaves the tag
                                    ' unset.
                                    .evtAfastTemp.infoafastamento.iniAfastamento.InfoAtestado = uInfoAtestado
                                End If
                            End If
                        End If

10560:                  If Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) AndAlso _
                       rsESocial.Fields("codMotAfastamento").Value = "14" Then

                            'ACESSA A TAG cnpjCess em infoCessao
10565:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoCessao.cnpjCess = If(IsDBNull(rsESocial.Fields("cnpjCessionario").Value), "", rsESocial.Fields("cnpjCessionario").Value)

                            'ACESSA A TAG infOnus em infoCessao
10570:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoCessao.infOnus = If(IsDBNull(rsESocial.Fields("infoOnus").Value), 0, rsESocial.Fields("infoOnus").Value)

                        Else
10580:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoCessao = Nothing
                        End If

10590:                  If Not IsDBNull(rsESocial.Fields("codMotAfastamento").Value) AndAlso _
                       rsESocial.Fields("codMotAfastamento").Value = "24" Then

                            'aCESSA A TAG cnpjSind EM infoMandSind
10595:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoMandSind.cnpjSind = If(IsDBNull(rsESocial.Fields("cnpjSindicato").Value), "", rsESocial.Fields("cnpjSindicato").Value)

                            'aCESSA A TAG infOnusRemun EM infoMandSind
10600:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoMandSind.infOnusRemun = If(IsDBNull(rsESocial.Fields("infoOnusRemuneracao").Value), 0, rsESocial.Fields("infoOnusRemuneracao").Value)

                        Else
10610:                      .evtAfastTemp.infoafastamento.iniAfastamento.infoMandSind = Nothing
                        End If

10620:                  If Not IsDBNull(rsESocial.Fields("RetifOrigRetif").Value) AndAlso rsESocial.Fields("RetifOrigRetif").Value <> 0 Then
                            'ACESSA A TAG origRetif em infoRetif 
10625:                      .evtAfastTemp.infoafastamento.infoRetif.origRetif = rsESocial.Fields("RetifOrigRetif").Value
                            'ACESSA A TAG tpProc em infoRetif 
                            If Not IsDBNull(rsESocial.Fields("RetifTpProc").Value) AndAlso rsESocial.Fields("RetifTpProc").Value <> 0 Then
                                ' tpProcspecified is True only for a non-null, non-zero
                                ' RetifTpProc. tpProc itself is assigned from the field either
                                ' way.
                                .evtAfastTemp.infoafastamento.infoRetif.tpProcspecified = True
                            Else
                                .evtAfastTemp.infoafastamento.infoRetif.tpProcspecified = False
                            End If
10630:                      .evtAfastTemp.infoafastamento.infoRetif.tpProc = If(IsDBNull(rsESocial.Fields("RetifTpProc").Value), 0, rsESocial.Fields("RetifTpProc").Value)
                            'ACESSA A TAG nrProc em infoRetif 
10635:                      .evtAfastTemp.infoafastamento.infoRetif.nrProc = If(IsDBNull(rsESocial.Fields("RetifNrProc").Value), Empty6, If(rsESocial.Fields("RetifNrProc").Value = "", Empty6, rsESocial.Fields("RetifNrProc").Value))
                        Else
10645:                      .evtAfastTemp.infoafastamento.infoRetif = Nothing
                        End If

                    Else
10660:                  .evtAfastTemp.infoafastamento.infoRetif = Nothing
                        'ACESSA A TAG iniAfastamento em infoafastamento 
10665:                  .evtAfastTemp.infoafastamento.iniAfastamento = Nothing
                    End If

10675:              If Not IsDBNull(rsESocial.Fields("dtRetorno").Value) AndAlso _
                       IsDate6(rsESocial.Fields("dtRetorno").Value) Then

                        'ACESSA A TAG dtTermAfast em fimAfastamento
10680:                  .evtAfastTemp.infoafastamento.fimAfastamento.dtTermAfast = If(IsDBNull(rsESocial.Fields("dtRetorno").Value), Empty6, ESO_Valida_Data(rsESocial.Fields("dtRetorno").Value))

                    Else
                        'ACESSA A TAG fimAfastamento (fimAfastamento) em infoafastamento 
10690:                  .evtAfastTemp.infoafastamento.fimAfastamento = Nothing
                    End If

10700:              If gCaminhoGeraXMLeSocial = "" Then
10705:                  MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                        rsESocial.Close()
                        rsESocial = Nothing
                        oProgresso.CR_Termina()
10710:                  Exit Sub
                    End If

                    'Checa se o Diretório de geração dos XMLs existe 
10720:              If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        ' The folder is checked for each record, and created when missing so the
                        ' generator has somewhere to write.
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                    'Informa o caminho no objeto de Geração de XML
10725:              oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                    'Efetua a geração do XML (Serializa o objeto no Arquivo XML)
                    'Note que os arquivos de bibliotecas (GerarXML e Assinatura possuem o m´método gerar e avaliam o Namespace 
                    'Portanto os métodos gerar quando são chamados do VB6 nos diz que "não existe, pois estão procurando o método
                    'sem ser os namespaces"
                    'Portando efetuamos a chamada a partir do objeto da biblioteca específica
10730:              nRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.ARQ_XML, oESocial)

                    'Efetua a chamada do componente da ASSINATURA do arquivo
10735:              If nRetorno = 0 Then
                        ' The signer opens the file by this name: the path, then "S2230_", then
                        ' idEvento, then ".xml". The path is joined with no separator, so it must
                        ' end with one. For example, "C:\XML\" and idEvento "X1" give
                        ' "C:\XML\S2230_X1.xml". Signing runs only when generation returned 0.
                        nRetornoAssinatura = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2230_" & If(IsDBNull(rsESocial.Fields("idEvento").Value), "", rsESocial.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If

                End With

                'exibe mensagem
10745:          oProgresso.CR_iTituloProcesso = "Processando... "
10750:          oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
10755:          oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(nCnt * vAcima))

10760:          If nRetorno <> 0 Then 'Se retornou mensagem de erro, cria uma msg que será exibida no final do processamento
10765:              lGerouTodosOsArquivos = False
10770:              zMsg = zMsg & " " & rsESocial.Fields("idEvento").Value & " - HGERA " & nRetorno
                ElseIf nRetornoAssinatura <> 0 Then
10780:              lGerouTodosOsArquivos = False
10785:              zMsg = zMsg & " " & rsESocial.Fields("idEvento").Value & " - HASSINA " & nRetornoAssinatura
                Else
10240:              zSql = ""
                    'Monta o Update para informar que já foi gerado
10245:              zSql += " UPDATE ESO_AFAST_TEMPORARIO SET "
10250:              zSql += " Exportado = $[S] "
10255:              zSql += " WHERE DataGeracao = @" & pDataGeracao
10260:              zSql += " AND HoraGeracao = $[" & pHoraGeracao & "]"
10265:              zSql += " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
10270:              zSql += " AND Evento = $[S-2230]"
10275:              zSql += " AND idEvento = $[" & rsESocial.Fields("idEvento").Value & "]"

10280:              If oSQL.CR_Traduz(zSql, False) Then
10285:                  HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
10295:                  nRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
10300:                  Exit Sub
                    End If
                End If


10795:          rsESocial.MoveNext()
            Loop
        End If

        'exibe mensagem
10810:  oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
10815:  oProgresso.CR_Termina()
10820:  DoEvents6()

        ' When pMsgFim is False, neither message is shown, and CR_f77CtrGerEventoSet is not called
        ' even if every file succeeded.
        If pMsgFim Then
10825:      If lGerouTodosOsArquivos Then
10830:          MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
10835:          oModObj.CR_f77CtrGerEventoSet("S-2230")
            Else
10845:          MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & zMsg, vbExclamation, Nothing)
            End If
        End If

        rsESocial.Close()
10855:  rsESocial = Nothing

10860:  Exit Sub

' Erl returns the last numbered label reached, so the message points to the failing step. Rows
' already updated before the error stay marked as exported.
L1:
10870:  nRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        If rsESocial IsNot Nothing AndAlso rsESocial.State = ADODB.ObjectStateEnum.adStateOpen Then rsESocial.Close()
        rsESocial = Nothing

    End Sub

End Module
