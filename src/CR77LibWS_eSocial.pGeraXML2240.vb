' Reads the S-2240 rows of ESO_COND_AMB_TRAB for one generation date, time and company and turns
' each row into an HGeraXML evtExpRisco object. Its ambient, risk factor, EPI and responsible
' lists come from four child tables, which are matched on the parent row's DataGeracao,
' HoraGeracao, CodEmpresa and chvIdentificacao. Each finished object is written to
' gCaminhoGeraXMLeSocial through ClsGeraXML and the file is then signed through ClsAssinaXML. The
' parent row is marked Exportado = S only when both steps return 0. Generation and signing
' failures are collected in a message string and the loop goes on, but SQL translation failures
' and runtime errors end the sub. A progress window moves forward once per row, and the final
' message depends on whether every row succeeded.
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Module CR77LibWS_eSocial

    ''' <summary>
    ''' Builds one S-2240 eSocial XML file per record in ESO_COND_AMB_TRAB for this generation date,
    ''' time and company, and signs it. Each record is marked exported once its file is signed. A final
    ''' message is shown only when pMsgFim is True. Any database or SQL translation error shows
    ''' error 1019 and leaves the sub.
    ''' </summary>
    Public Sub pGeraXML2240(pDataGeracao As String, pHoraGeracao As String, ByRef pMsgFim As Boolean)

        ' RX holds the parent event rows and stays open for the whole loop. RXAmb, RXRisco,
        ' RXRisco_EPI and RXResp are child queries that are reopened and closed for each event, or
        ' for each risk row in the case of RXRisco_EPI.
        Dim RX As ADODB.Recordset
        Dim RXAmb As ADODB.Recordset
        Dim RXRisco As ADODB.Recordset
        Dim RXRisco_EPI As ADODB.Recordset
        Dim RXResp As ADODB.Recordset
        Dim xCont As Short
        Dim wAux As String = ""
        Dim wAuxAtiv As String = ""

        ' xContTot and xVlrAux only scale the progress bar. They have no effect on which rows are
        ' processed.
        Dim xContTot As Integer
        Dim xVlrAux As Double
        Dim pTipoAmb As String = ""

        ' One generator and one signer are created here and reused for every event in the loop,
        ' with the output folder set on the generator before each file is written.
        Dim xAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim xGeraXML As New HGeraXML.ClsGeraXML
        Dim xEsocial As Object = Nothing
        ' vMsgGerados collects an entry for each failed event, holding the idEvento followed by
        ' HGERA or HASSINA and the returned code. It is shown only in the final warning.
        Dim vMsgGerados As String = ""
        Dim vRetorno As Short
        Dim vRetornoAss As Short

        ' These arrays are rebuilt from empty for each event, and xEvtExpRiscoEpi is rebuilt for
        ' each risk row. Each is then assigned into the current xEsocial object.
        Dim xEvtExpRiscoInfoAmb() As HGeraXML.ns_evtExpRisco.EvtExpRiscoInfoExpRiscoInfoAmb
        Dim xEvtExpRiscoFatRisco() As HGeraXML.ns_evtExpRisco.EvtExpRiscoInfoExpRiscoFatRisco
        Dim xEvtExpRiscoEpi() As HGeraXML.ns_evtExpRisco.EvtExpRiscoInfoExpRiscoFatRiscoEpcEpiEpi
        Dim xEvtExpRiscoResp() As HGeraXML.ns_evtExpRisco.EvtExpRiscoInfoExpRiscoRespReg

        ' vSimExp becomes True when at least one parent row exists, and any single failed event
        ' sets it back to False. One failure is enough to turn the final message into the warning,
        ' even when other files were produced.
        Dim vSimExp As Boolean

        ' Any runtime error from here on jumps to TrataErro. That handler reports the error and
        ' closes whichever recordsets are still open.
        On Error GoTo TrataErro

        pTipoAmb = gTipoAmbAtualeSocial

        ' The count is used only for the percentage step. For example, 4 rows give xVlrAux = 25,
        ' so the bar reaches 25, 50, 75 and 100. When the count is 0, xVlrAux stays 0 and every
        ' step reports 0.
        xContTot = ESO_ContaReg(pDataGeracao, pHoraGeracao, HSIS.CodEmpresa, "ESO_COND_AMB_TRAB", pTipoAmb)
        If xContTot <> 0 Then
            xVlrAux = (100 / xContTot)
        End If

        ' The query is written with @ and $[...] markers and handed to oSQL.CR_Traduz. Only when
        ' that returns True is the text in CR_SQLGerado executed, and every query in this sub
        ' follows the same pattern.
        wAux = ""
        wAux = wAux & " SELECT * FROM ESO_COND_AMB_TRAB "
        wAux = wAux & " WHERE DataGeracao = @" & pDataGeracao
        wAux = wAux & " AND HoraGeracao = $[" & pHoraGeracao & "]"
        wAux = wAux & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        wAux = wAux & " AND Evento = $[S-2240]"

        ' The filter on unexported rows is added only when the environment code is "1". With any
        ' other value, rows already marked Exportado = S are generated again.
        If pTipoAmb = "1" Then
            wAux = wAux & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(wAux, False) = True Then
            RX = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If
        ' When no parent row matches, vSimExp stays False. The loop is skipped and, if pMsgFim is
        ' True, the warning is shown with an empty failure list.
        If Not RX.EOF Then
            vSimExp = True
            xCont = 0
            Do While Not RX.EOF 'Início do Laço de Gravação ("Gravação Verdadeira")
                'Montagem do Recordset e CAMPOS a serem gravados
                xEsocial = New HGeraXML.ns_evtExpRisco.eSocial
                ' xCont is the 1-based position of the current row and is multiplied by xVlrAux
                ' for the progress value.
                xCont = xCont + 1

                'Modelo FIXO => Montagem da identificação do evento
                xEsocial.evtExpRisco.id = If(IsDBNull(RX.Fields("idEvento").Value), "", RX.Fields("idEvento").Value)
                ' A null indRetificacao becomes 0. The receipt number is filled only when the
                ' value is 2; every other value, null included, gets Empty6.
                xEsocial.evtExpRisco.ideEvento.indRetif = If(IsDBNull(RX.Fields("indRetificacao").Value), 0, RX.Fields("indRetificacao").Value)
                If Not IsDBNull(RX.Fields("indRetificacao").Value) AndAlso RX.Fields("indRetificacao").Value = 2 Then
                    xEsocial.evtExpRisco.ideEvento.nrRecibo = If(IsDBNull(RX.Fields("nrRecibo").Value), "", RX.Fields("nrRecibo").Value)
                Else
                    xEsocial.evtExpRisco.ideEvento.nrRecibo = Empty6
                End If

                ' tpAmb and procEmi fall back to 0 and verProc to an empty string when the column
                ' is null.
                xEsocial.evtExpRisco.ideEvento.tpAmb = If(IsDBNull(RX.Fields("tpAmb").Value), 0, RX.Fields("tpAmb").Value)
                xEsocial.evtExpRisco.ideEvento.procEmi = If(IsDBNull(RX.Fields("procEmi").Value), 0, RX.Fields("procEmi").Value)
                xEsocial.evtExpRisco.ideEvento.verProc = If(IsDBNull(RX.Fields("verProc").Value), "", RX.Fields("verProc").Value)

                'Montagem do identificação do Empregador
                'Modelo FIXO. Se não quiser preencher todas as opções do XSD, comentar as linhas sem dados ou que não quer informar.
                xEsocial.evtExpRisco.ideEmpregador.tpInsc = If(IsDBNull(RX.Fields("tpInscricao").Value), 0, RX.Fields("tpInscricao").Value)
                xEsocial.evtExpRisco.ideEmpregador.nrInsc = If(IsDBNull(RX.Fields("nrInscricao").Value), "", RX.Fields("nrInscricao").Value)

                'ideVinculo (Identificação do teabalhador)
                xEsocial.evtExpRisco.ideVinculo.cpfTrab = If(IsDBNull(RX.Fields("cpfTrab").Value), "", RX.Fields("cpfTrab").Value)
                ' For nisTrab and matricula, null and empty text are treated alike and both become
                ' Empty6.
                xEsocial.evtExpRisco.ideVinculo.nisTrab = If(IsDBNull(RX.Fields("nisTrab").Value), Empty6, If(RX.Fields("nisTrab").Value = "", Empty6, RX.Fields("nisTrab").Value))
                xEsocial.evtExpRisco.ideVinculo.matricula = If(IsDBNull(RX.Fields("matricula").Value), Empty6, If(RX.Fields("matricula").Value = "", Empty6, RX.Fields("matricula").Value))
                ' CodCateg is sent only when ESTipoVinculo is 2. Otherwise it is set to Nothing,
                ' so the element is left out of the object.
                If Not IsDBNull(RX.Fields("ESTipoVinculo").Value) AndAlso RX.Fields("ESTipoVinculo").Value = 2 Then
                    xEsocial.evtExpRisco.ideVinculo.CodCateg = If(IsDBNull(RX.Fields("CodCateg").Value), Empty6, If(RX.Fields("CodCateg").Value = "", Empty6, RX.Fields("CodCateg").Value))
                Else
                    xEsocial.evtExpRisco.ideVinculo.CodCateg = Nothing
                End If

                'Tratativa dos dados das informações da condição ambiente de trabalho
                xEsocial.evtExpRisco.infoExpRisco.dtIniCondicao = If(IsDBNull(RX.Fields("dtIniCondicao").Value), Empty6, ESO_Valida_Data(RX.Fields("dtIniCondicao").Value))

                ' The activity rows are ordered by nroSeql, which fixes the order in which their
                ' codes and descriptions are joined into dscAtivDes.
                wAux = ""
                wAux = wAux & " SELECT * FROM ESO_COND_AMB_TRAB_ATIV "
                wAux = wAux & " WHERE DataGeracao = @" & RX.Fields("DataGeracao").Value
                wAux = wAux & " AND HoraGeracao = $[" & RX.Fields("HoraGeracao").Value & "]"
                wAux = wAux & " AND CodEmpresa = $[" & RX.Fields("CodEmpresa").Value & "]"
                wAux = wAux & " AND chvIdentificacao = $[" & RX.Fields("chvIdentificacao").Value & "]"
                wAux = wAux & " ORDER BY nroSeql ASC"

                If oSQL.CR_Traduz(wAux, False) = True Then
                    RXAmb = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    Exit Sub
                End If

                wAuxAtiv = ""
                ' Redim6 with an upper bound of -1 leaves the array empty. Each later
                ' RedimPreserve6 to UBound6 + 1 therefore appends at index 0, 1, 2 and so on, and
                ' the last element is always the one being filled.
                Redim6(xEvtExpRiscoInfoAmb, 0, -1)

                If Not RXAmb.EOF Then
                    Do While Not RXAmb.EOF
                        RedimPreserve6(xEvtExpRiscoInfoAmb, 0, UBound6(xEvtExpRiscoInfoAmb, 1) + 1)
                        xEvtExpRiscoInfoAmb(UBound6(xEvtExpRiscoInfoAmb, 1)).codAmb = If(IsDBNull(RXAmb.Fields("CodAmbiente").Value), "", RXAmb.Fields("CodAmbiente").Value)
                        ' A space is added only between entries, never before the first. For
                        ' example, ambient A with text X and ambient B with text Y give "A: X B:
                        ' Y".
                        If Not (wAuxAtiv = "") Then
                            wAuxAtiv = wAuxAtiv & " "
                        End If
                        wAuxAtiv = wAuxAtiv & (If(IsDBNull(RXAmb.Fields("CodAmbiente").Value), "", RXAmb.Fields("CodAmbiente").Value) & ": ")
                        ' The four description columns are joined with no separator. Prefixing ""
                        ' turns a null column into empty text instead of failing the
                        ' concatenation.
                        wAuxAtiv = wAuxAtiv & ("" & RXAmb.Fields("dscAtivDes").Value)
                        wAuxAtiv = wAuxAtiv & ("" & RXAmb.Fields("dscAtivDes1").Value)
                        wAuxAtiv = wAuxAtiv & ("" & RXAmb.Fields("dscAtivDes2").Value)
                        wAuxAtiv = wAuxAtiv & ("" & RXAmb.Fields("dscAtivDes3").Value)
                        RXAmb.MoveNext()
                    Loop
                End If
                ' RXAmb is closed here, before the next child query reuses the connection for this
                ' event.
                RXAmb.Close()

                'Campo dscAtivDes "Descrição das atividades realizadas"
                xEsocial.evtExpRisco.infoExpRisco.infoAmb = xEvtExpRiscoInfoAmb
                ' The joined activity text from every ambient row is passed through
                ' ESO_Valida_Texto with 999 before being stored as a single dscAtivDes.
                xEsocial.evtExpRisco.infoExpRisco.infoAtiv.dscAtivDes = ESO_Valida_Texto(wAuxAtiv, 999)
                'Fim do trecho de montagem do infoAmb - Informações do Ambiente 

                'Montagem do "Fatores de risco", que também inclui o EPC e EPI
                wAux = ""
                wAux = wAux & " SELECT * FROM ESO_COND_AMB_TRAB_RISCO "
                wAux = wAux & " WHERE DataGeracao = @" & RX.Fields("DataGeracao").Value
                wAux = wAux & " AND HoraGeracao = $[" & RX.Fields("HoraGeracao").Value & "]"
                wAux = wAux & " AND CodEmpresa = $[" & RX.Fields("CodEmpresa").Value & "]"
                wAux = wAux & " AND chvIdentificacao = $[" & RX.Fields("chvIdentificacao").Value & "]"

                If oSQL.CR_Traduz(wAux, False) = True Then
                    RXRisco = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' The risk factor list starts empty for each event. When the risk table has no
                ' rows, an empty array is still assigned to fatRisco.
                Redim6(xEvtExpRiscoFatRisco, 0, -1)

                If Not RXRisco.EOF Then
                    Do While Not RXRisco.EOF
                        RedimPreserve6(xEvtExpRiscoFatRisco, 0, UBound6(xEvtExpRiscoFatRisco, 1) + 1)
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).codFatRis = If(IsDBNull(RXRisco.Fields("CodAgente").Value), "", RXRisco.Fields("CodAgente").Value)
                        ' A null TpAval becomes 0. intConcSpecified is True only when TpAval is
                        ' exactly 1, so intConc is flagged for output only for that evaluation
                        ' type.
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).tpAval = If(IsDBNull(RXRisco.Fields("TpAval").Value), 0, RXRisco.Fields("TpAval").Value)
                        If Not IsDBNull(RXRisco.Fields("TpAval").Value) AndAlso RXRisco.Fields("TpAval").Value = 1 Then
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).intConcSpecified = True
                        Else
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).intConcSpecified = False
                        End If
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).intConc = If(IsDBNull(RXRisco.Fields("intensidConcentracao").Value), Empty6, If(RXRisco.Fields("intensidConcentracao").Value = "", Empty6, RXRisco.Fields("intensidConcentracao").Value))
                        ' A null limTolerancia becomes 0. Any other value goes through
                        ' ESO_Valida_Valor with 0 as its second argument.
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).limTol = If(IsDBNull(RXRisco.Fields("limTolerancia").Value), 0, ESO_Valida_Valor(RXRisco.Fields("limTolerancia").Value, 0))
                        ' unMed is flagged and filled only when UnMed is present and non-zero.
                        ' Otherwise unMedSpecified is False and unMed keeps whatever value the
                        ' class gives it.
                        If Not IsDBNull(RXRisco.Fields("UnMed").Value) AndAlso RXRisco.Fields("UnMed").Value <> 0 Then
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).unMedSpecified = True
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).unMed = If(IsDBNull(RXRisco.Fields("UnMed").Value), 0, RXRisco.Fields("UnMed").Value)
                        Else
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).unMedSpecified = False
                        End If
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).tecMedicao = If(IsDBNull(RXRisco.Fields("tecMedicao").Value), Empty6, If(RXRisco.Fields("tecMedicao").Value = "", Empty6, RXRisco.Fields("tecMedicao").Value))
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).insalubridade = If(IsDBNull(RXRisco.Fields("Insalubridade").Value), "", RXRisco.Fields("Insalubridade").Value)
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).periculosidade = If(IsDBNull(RXRisco.Fields("Periculosidade").Value), "", RXRisco.Fields("Periculosidade").Value)
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).aposentEsp = If(IsDBNull(RXRisco.Fields("AposentEsp").Value), "", RXRisco.Fields("AposentEsp").Value)
                        ' The risk description is built only when the first part dscFatRisc1 has
                        ' text. The remaining three parts are then appended without separators, so
                        ' text in parts 2 to 4 is dropped when part 1 is empty.
                        If IsDBNull(RXRisco.Fields("dscFatRisc1").Value) OrElse RXRisco.Fields("dscFatRisc1").Value = "" Then
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).dscFatRisc = Empty6
                        Else
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).dscFatRisc = ESO_Valida_Texto("" & RXRisco.Fields("dscFatRisc1").Value & "" & RXRisco.Fields("dscFatRisc2").Value & "" & RXRisco.Fields("dscFatRisc3").Value & "" & RXRisco.Fields("dscFatRisc4").Value, 999)
                        End If
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).epcEpi.utilizEPC = If(IsDBNull(RXRisco.Fields("utilizacaoEPC").Value), 0, RXRisco.Fields("utilizacaoEPC").Value)
                        ' eficEpc is filled only when utilizacaoEPC is 2, and is Nothing for every
                        ' other value, null included.
                        If Not IsDBNull(RXRisco.Fields("utilizacaoEPC").Value) AndAlso RXRisco.Fields("utilizacaoEPC").Value = 2 Then
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).epcEpi.eficEpc = If(IsDBNull(RXRisco.Fields("eficaciaEpc").Value), "", RXRisco.Fields("eficaciaEpc").Value)
                        Else
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).epcEpi.eficEpc = Nothing
                        End If
                        xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).epcEpi.utilizEPI = If(IsDBNull(RXRisco.Fields("utilizacaoEPI").Value), 0, RXRisco.Fields("utilizacaoEPI").Value)

                        ' The EPI query adds codAgente from the current risk row to the event
                        ' keys. EPI rows therefore attach only to the risk factor with the same
                        ' agent code.
                        wAux = ""
                        wAux = wAux & " SELECT * FROM ESO_COND_AMB_TRAB_EPI "
                        wAux = wAux & " WHERE DataGeracao = @" & RX.Fields("DataGeracao").Value
                        wAux = wAux & " AND HoraGeracao = $[" & RX.Fields("HoraGeracao").Value & "]"
                        wAux = wAux & " AND CodEmpresa = $[" & RX.Fields("CodEmpresa").Value & "]"
                        wAux = wAux & " AND chvIdentificacao = $[" & RX.Fields("chvIdentificacao").Value & "]"
                        wAux = wAux & " AND codAgente = $[" & RXRisco.Fields("CodAgente").Value & "]"

                        If oSQL.CR_Traduz(wAux, False) = True Then
                            RXRisco_EPI = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' The EPI array is emptied again for every risk row, so EPIs from one
                        ' agent never carry over into the next.
                        Redim6(xEvtExpRiscoEpi, 0, -1)

                        If Not RXRisco_EPI.EOF Then
                            Do While Not RXRisco_EPI.EOF
                                RedimPreserve6(xEvtExpRiscoEpi, 0, UBound6(xEvtExpRiscoEpi, 1) + 1)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).caEPI = If(IsDBNull(RXRisco_EPI.Fields("caEPI").Value), Empty6, If(RXRisco_EPI.Fields("caEPI").Value = "", Empty6, RXRisco_EPI.Fields("caEPI").Value))
                                ' The EPI description is used only when caEPI is null or empty.
                                ' When a caEPI value is present, dscEPI is set to Empty6 instead,
                                ' so each EPI carries either the code or the text.
                                If IsDBNull(RXRisco_EPI.Fields("caEPI").Value) OrElse RXRisco_EPI.Fields("caEPI").Value = "" Then
                                    xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).dscEPI = If(IsDBNull(RXRisco_EPI.Fields("dscEpi1").Value), Empty6, ESO_Valida_Texto(RXRisco_EPI.Fields("dscEpi1").Value & "" & RXRisco_EPI.Fields("dscEpi2").Value & "" & RXRisco_EPI.Fields("dscEpi3").Value & "" & RXRisco_EPI.Fields("dscEpi4").Value, 999))
                                Else
                                    xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).dscEPI = Empty6
                                End If
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).eficEpi = If(IsDBNull(RXRisco_EPI.Fields("eficaciaEPI").Value), "", RXRisco_EPI.Fields("eficaciaEPI").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).medProtecao = If(IsDBNull(RXRisco_EPI.Fields("medProtecao").Value), "", RXRisco_EPI.Fields("medProtecao").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).condFuncto = If(IsDBNull(RXRisco_EPI.Fields("condFuncionamento").Value), "", RXRisco_EPI.Fields("condFuncionamento").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).usoInint = If(IsDBNull(RXRisco_EPI.Fields("usoIninterrupto").Value), "", RXRisco_EPI.Fields("usoIninterrupto").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).przValid = If(IsDBNull(RXRisco_EPI.Fields("prazoValidade").Value), "", RXRisco_EPI.Fields("prazoValidade").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).periodicTroca = If(IsDBNull(RXRisco_EPI.Fields("periodicTroca").Value), "", RXRisco_EPI.Fields("periodicTroca").Value)
                                xEvtExpRiscoEpi(UBound6(xEvtExpRiscoEpi, 1)).higienizacao = If(IsDBNull(RXRisco_EPI.Fields("higienizacao").Value), "", RXRisco_EPI.Fields("higienizacao").Value)
                                RXRisco_EPI.MoveNext()
                            Loop
                        End If
                        ' RXRisco_EPI is opened and closed once per risk row, inside the RXRisco
                        ' loop.
                        RXRisco_EPI.Close()

                        ' epcEpi.epi is assigned only when at least one EPI row was read. With no
                        ' EPI rows, the risk factor's epi member is left untouched.
                        If (UBound6(xEvtExpRiscoEpi, 1)) >= 0 Then
                            xEvtExpRiscoFatRisco(UBound6(xEvtExpRiscoFatRisco, 1)).epcEpi.epi = CloneArray6(xEvtExpRiscoEpi, False)
                        End If

                        ' MoveNext advances to the next risk row only after that row's EPI query
                        ' has been built, because the query reads CodAgente from the current
                        ' RXRisco row.
                        RXRisco.MoveNext()
                    Loop
                End If
                RXRisco.Close()

                ' fatRisco receives the array as it stands after the loop, even when it has no
                ' elements.
                xEsocial.evtExpRisco.infoExpRisco.fatRisco = xEvtExpRiscoFatRisco

                'Montagem do Registrp do ambiente (respReg)
                wAux = ""
                wAux = wAux & " SELECT * FROM ESO_COND_AMB_TRAB_RESP "
                wAux = wAux & " WHERE DataGeracao = @" & RX.Fields("DataGeracao").Value
                wAux = wAux & " AND HoraGeracao = $[" & RX.Fields("HoraGeracao").Value & "]"
                wAux = wAux & " AND CodEmpresa = $[" & RX.Fields("CodEmpresa").Value & "]"
                wAux = wAux & " AND chvIdentificacao = $[" & RX.Fields("chvIdentificacao").Value & "]"

                If oSQL.CR_Traduz(wAux, False) = True Then
                    RXResp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' The responsible list starts empty for each event, so respReg is an empty array
                ' when the table has no rows.
                Redim6(xEvtExpRiscoResp, 0, -1)

                ' obs.metErg and obs.obsCompl are taken once, from the first responsible row,
                ' before the loop moves on. Each one is built from four joined parts and only when
                ' its first part is not null; otherwise it stays Empty6.
                If Not RXResp.EOF Then

                    'Os campos de métodos de medições e observações são obrigatórios. 
                    'Portanto, precisam ser preenchidos, independentemente se houver riscos.
                    xEsocial.evtExpRisco.infoExpRisco.obs.metErg = If(IsDBNull(RXResp.Fields("metErg1").Value), Empty6, ESO_Valida_Texto("" & RXResp.Fields("metErg1").Value & "" & RXResp.Fields("metErg2").Value & "" & RXResp.Fields("metErg3").Value & "" & RXResp.Fields("metErg4").Value, 999))
                    ' As with metErg on the line above, a null first part gives Empty6 and the
                    ' other three parts are appended without separators.
                    xEsocial.evtExpRisco.infoExpRisco.obs.obsCompl = If(IsDBNull(RXResp.Fields("Observacao1").Value), Empty6, ESO_Valida_Texto("" & RXResp.Fields("Observacao1").Value & "" & RXResp.Fields("Observacao2").Value & "" & RXResp.Fields("Observacao3").Value & "" & RXResp.Fields("Observacao4").Value, 999))

                    Do While Not RXResp.EOF
                        RedimPreserve6(xEvtExpRiscoResp, 0, UBound6(xEvtExpRiscoResp, 1) + 1)
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).cpfResp = If(IsDBNull(RXResp.Fields("cpfResp").Value), "", RXResp.Fields("cpfResp").Value)
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).nisResp = If(IsDBNull(RXResp.Fields("nisRespRegAmb").Value), "", RXResp.Fields("nisRespRegAmb").Value)
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).nmResp = If(IsDBNull(RXResp.Fields("nmResp").Value), "", RXResp.Fields("nmResp").Value)
                        ' A null ideOC becomes 0. dscOC becomes Nothing for both null and empty
                        ' text, so that element can be left out.
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).ideOC = If(IsDBNull(RXResp.Fields("ideOC").Value), 0, RXResp.Fields("ideOC").Value)
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).dscOC = If(IsDBNull(RXResp.Fields("dscOC").Value), Nothing, If(RXResp.Fields("dscOC").Value = "", Nothing, RXResp.Fields("dscOC").Value))
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).nrOC = If(IsDBNull(RXResp.Fields("nrOcRegAmb").Value), "", RXResp.Fields("nrOcRegAmb").Value)
                        ' A present UF value is converted through CR_f77GetUFeSocial before being
                        ' stored, and a null value becomes an empty string.
                        xEvtExpRiscoResp(UBound6(xEvtExpRiscoResp, 1)).ufOC = If(IsDBNull(RXResp.Fields("ufOcRegAmb").Value), "", CR_f77GetUFeSocial("" & RXResp.Fields("ufOcRegAmb").Value))
                        RXResp.MoveNext()
                    Loop

                End If
                RXResp.Close()

                ' Observation fields still equal to Empty6 are set to Nothing here, so that only
                ' filled fields remain in obs.
                If xEsocial.evtExpRisco.infoExpRisco.obs.metErg = Empty6 Then
                    xEsocial.evtExpRisco.infoExpRisco.obs.metErg = Nothing
                End If

                If xEsocial.evtExpRisco.infoExpRisco.obs.obsCompl = Empty6 Then
                    xEsocial.evtExpRisco.infoExpRisco.obs.obsCompl = Nothing
                End If

                ' The whole obs group is set to Nothing when both fields compare equal to Empty6.
                If xEsocial.evtExpRisco.infoExpRisco.obs.metErg = Empty6 And xEsocial.evtExpRisco.infoExpRisco.obs.obsCompl = Empty6 Then
                    xEsocial.evtExpRisco.infoExpRisco.obs = Nothing
                End If

                xEsocial.evtExpRisco.infoExpRisco.respReg = xEvtExpRiscoResp

                'Se o objeto estiver vazio, então o campo será Nothing
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    RX.Close()
                    Exit Sub
                Else
                    ' The folder is created only when Dir6 does not find it. MkDir creates a
                    ' single level, so the parent path must already exist.
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If

                xGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                ' GerarArquivo receives the whole xEsocial object. A return of 0 means the file
                ' was written, and any other value is kept in vRetorno for the failure message.
                vRetorno = xGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.tpArqXSD_eSocial, xEsocial)

                ' Signing runs only after a successful generation. The file name is the folder
                ' joined directly to "S2240_" plus idEvento plus ".xml", so gCaminhoGeraXMLeSocial
                ' must end with a path separator for the name to match the written file.
                If vRetorno = 0 Then
                    'Se não retornar nenhum erro no GeraXML, então chama o AssinaXML
                    vRetornoAss = xAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2240_" & If(IsDBNull(RX.Fields("idEvento").Value), "", RX.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                ' The titles are set again on every pass; only the progress value changes between
                ' events.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

                ' For example, with 4 rows and the third row current, xCont * xVlrAux = 3 * 25 =
                ' 75. CShort turns that into the value shown.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(xCont * xVlrAux))

                ' vRetorno is tested first. vRetornoAss is assigned only when generation
                ' succeeded, so a value left over from an earlier event is never checked once
                ' generation has failed.
                If vRetorno <> 0 Then 'Houve erro na geração do arquivo XML
                    vSimExp = False

                    ' Each failure appends a space, the idEvento and HGERA with the code. The
                    ' accumulated text is shown after the final warning.
                    vMsgGerados = vMsgGerados & " " & RX.Fields("idEvento").Value & " - HGERA " & vRetorno
                ElseIf vRetornoAss <> 0 Then 'Houve Erro no processo de Assinatura do arquivo XML
                    vSimExp = False

                    vMsgGerados = vMsgGerados & " " & RX.Fields("idEvento").Value & " - HASSINA " & vRetornoAss
                Else
                    ' The record is marked exported only after its XML was built and signed.
                    wAux = ""
                    ' The update repeats the parent query's date, time, company and event filters
                    ' and adds idEvento, so it marks only the row that was just generated and
                    ' signed.
                    wAux = wAux & " UPDATE ESO_COND_AMB_TRAB SET "
                    wAux = wAux & " Exportado = $[S] "
                    wAux = wAux & " WHERE DataGeracao = @" & pDataGeracao
                    wAux = wAux & " AND HoraGeracao = $[" & pHoraGeracao & "]"
                    wAux = wAux & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    wAux = wAux & " AND Evento = $[S-2240]"
                    wAux = wAux & " AND idEvento = $[" & RX.Fields("idEvento").Value & "]"
                    If oSQL.CR_Traduz(wAux, False) = True Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A translation failure here ends the sub. The row stays unmarked, and any
                        ' files already written remain in the folder.
                        vRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If
                ' RX advances only after the per-event child recordsets have all been closed.
                RX.MoveNext()

            Loop
        End If

        ' The bar is forced to 100 and closed after the loop, whatever position the last step
        ' reached.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        ' DoEvents6 lets the interface process pending events before any message box appears.
        DoEvents6()

        ' The closing message appears only when the caller asks for it. The S-2240 generation
        ' control is updated only when every event was generated and signed without error.
        If pMsgFim = True Then
            If vSimExp = True Then
                MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
                oModObj.CR_f77CtrGerEventoSet("S-2240")
            Else
                MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vMsgGerados, vbExclamation, Nothing)
            End If
        End If

        'Fechamento dos Objetos RecordSet criados para processar o evento
        RX.Close()
        ' The child recordsets were already closed inside the loop; here only the references are
        ' cleared.
        RX = Nothing
        RXAmb = Nothing
        RXRisco = Nothing
        RXRisco_EPI = Nothing
        RXResp = Nothing

        Exit Sub

TrataErro:
        ' The error report includes Err.Number, Err.Description and Erl. Each recordset is then
        ' closed only if it exists and is still open, because the error may have happened before
        ' or after any of them was opened or closed.
        vRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        If RX IsNot Nothing AndAlso RX.State = ADODB.ObjectStateEnum.adStateOpen Then RX.Close()
        If RXAmb IsNot Nothing AndAlso RXAmb.State = ADODB.ObjectStateEnum.adStateOpen Then RXAmb.Close()
        If RXRisco IsNot Nothing AndAlso RXRisco.State = ADODB.ObjectStateEnum.adStateOpen Then RXRisco.Close()
        If RXRisco_EPI IsNot Nothing AndAlso RXRisco_EPI.State = ADODB.ObjectStateEnum.adStateOpen Then RXRisco_EPI.Close()
        If RXResp IsNot Nothing AndAlso RXResp.State = ADODB.ObjectStateEnum.adStateOpen Then RXResp.Close()
        Exit Sub
        Resume
    End Sub

End Module
