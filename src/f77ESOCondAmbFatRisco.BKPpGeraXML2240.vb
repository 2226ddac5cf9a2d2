' Builds one eSocial S-2240 XML file for each event row in ESO_COND_AMB_TRAB that matches the date
' and time picked in lstLista. Each file is then signed. For each event, child tables keyed by the
' event's DataGeracao, HoraGeracao, CodEmpresa and chvIdentificacao fill the environment,
' activity, risk factor, EPI and responsible-person parts of a fresh ns_evtExpRisco.eSocial
' object. Risk factors run a further EPI query per CodAgente inside their own loop. The object
' goes to HGeraXML.ClsGeraXML for writing and the written file to HAssinaXML.ClsAssinaXML for
' signing. A row's prepared UPDATE runs only when both steps return 0, and a progress window and a
' final message report the whole batch.
Imports ADODB
Imports HGeraXML
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VB = Microsoft.VisualBasic

Partial Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' The routine reads the selected batch from lstLista.Text and relies on the shared objects
    ''' oSQL, oErr, oParFil, oProgresso, oModObj and HSIS. It returns nothing. Its outcome is the
    ''' XML files on disk, the Exportado flags in the database and the message shown at the end.
    ''' </summary>
    Private Sub BKPpGeraXML2240()

        ' Any runtime error jumps to the handler at the end, which shows the error and leaves the
        ' routine. Events already written and marked exported stay that way.
        On Error GoTo Erro_geraXMLESocial_S_2240

        ' Holds the HGeraXML result code, where 0 means success. The error handler and the
        ' SQL-failure branches also reuse it to hold the result of CR_ExibeErros.
        Dim iRetGeraArq As Short
        Dim iRetAssinaArq As Short

        ' A user without the execute privilege leaves at once with no message and nothing
        ' generated.
        If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPriv_Executar, 0) = False Then
            Exit Sub
        End If

        ' These arrays are rebuilt for every event with Redim6(…, 0, -1) and then grown one slot
        ' per row. An upper bound of -1 therefore means the array is empty.
        Dim tInfoAmb() As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoInfoAmb
        Dim tAtivPericInsal() As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoInfoAtivAtivPericInsal
        Dim tFatRisco() As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoFatRisco
        Dim tEpi() As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoFatRiscoEpcEpiEpi
        Dim tRespReg() As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoRespReg

        ' The recordsets other than rsESO_Eventos are reopened for each event, and rsESO_EPi for
        ' each risk factor. Each new Execute replaces the previous recordset held in the variable.
        Dim rsESO_Eventos As ADODB.Recordset
        Dim rsESO_Ambiente As ADODB.Recordset
        Dim rsESO_CodAtiv As ADODB.Recordset
        Dim rsESO_FatRisco As ADODB.Recordset
        Dim rsESO_EPi As ADODB.Recordset
        Dim rsESO_resp As ADODB.Recordset

        Dim iCont_ESO_Eventos As Integer
        Dim iCont_Evento As Short
        ' The percentage step for each event: 100 divided by the event count. It stays 0 when the
        ' count is 0, which avoids dividing by zero.
        Dim pcProgressoAux As Double
        ' Set True only once the event query returns rows, and set False by any failed generation
        ' or signature. It stays False after a failure, so the success message appears only when
        ' every event in the batch succeeded. An empty batch also ends with the failure message.
        Dim bGerou_Arquivo As Boolean
        ' Typed as Object, so the ns_evtExpRisco members below are resolved late. A misspelled
        ' member only fails at run time.
        Dim eSocial As Object = Nothing '--> raiz do XML do leiaute 
        Dim Ol_AssinaXML As New HAssinaXML.ClsAssinaXML
        Dim Ol_GeraXML As New HGeraXML.ClsGeraXML()
        Dim lsEvento As String
        Dim sMsgErro As String

        Dim sAmbiente As String

        Dim sFiltroEvento As String
        Dim sSQLExportado As String

        sAmbiente = ""
        sMsgErro = ""
        sFiltroEvento = ""
        lsEvento = ""

        ' The branch whose parameters are read comes from a company eSocial parameter. The 630
        ' setting of that branch then decides the export filter.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sFiltroEvento = oParFil.FilConteudoParam
        Else
            sFiltroEvento = "0"
        End If

        ' lstLista.Text is expected to hold the generation date in its first 10 characters and the
        ' time in characters 14 to 21. For example, a 21-character entry gives the date from
        ' characters 1–10 and the time from 14–21.
        iCont_ESO_Eventos = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_COND_AMB_TRAB", sFiltroEvento)

        If iCont_ESO_Eventos <> 0 Then
            ' Example: with 4 events the step is 25, so the progress bar reads 25, 50, 75 and 100
            ' as iCont_Evento goes from 1 to 4.
            pcProgressoAux = 100 / iCont_ESO_Eventos
        End If

        lsEvento = ""

        ' The query uses the @ and $[...] markers that oSQL.CR_Traduz turns into executable SQL.
        ' Only S-2240 rows of the current company for the selected date and time are taken.
        lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB "
        lsEvento = lsEvento & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        lsEvento = lsEvento & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsEvento = lsEvento & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        lsEvento = lsEvento & " AND Evento = $[S-2240]"
        ' When parameter 630 holds "1", rows already flagged Exportado = 'S' are skipped. Any
        ' other value, including the "0" used when the parameter lookup fails, selects them again.
        If (sFiltroEvento = "1") Then
            lsEvento = lsEvento & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' Only a successful translation is executed. On failure, error 1019 is shown with the
        ' message and the generated text, and the whole routine stops.
        If oSQL.CR_Traduz(lsEvento, False) = True Then
            rsESO_Eventos = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no matching rows the loop is skipped and the failure message is shown at the end.
        If Not rsESO_Eventos.EOF Then

            bGerou_Arquivo = True
            iCont_Evento = 0

            ' Each pass handles one event completely: it prepares the UPDATE, fills the XML
            ' object, writes and signs the file, updates progress and, on success, marks the row
            ' exported.
            Do While Not rsESO_Eventos.EOF

                lsEvento = ""

                ' The UPDATE that marks the row exported is prepared here but run only after its
                ' XML has been generated and signed, so a failed event is not left as 'S'.
                lsEvento = lsEvento & " UPDATE ESO_COND_AMB_TRAB SET "
                lsEvento = lsEvento & " Exportado = $[S] "
                lsEvento = lsEvento & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                lsEvento = lsEvento & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                lsEvento = lsEvento & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                lsEvento = lsEvento & " AND Evento = $[S-2240]"
                ' idEvento limits the UPDATE to the single event being processed, so a failure on
                ' one event leaves the other rows in the batch untouched.
                lsEvento = lsEvento & " AND idEvento = $[" & rsESO_Eventos.Fields.Item("idEvento").Value & "]"
                If oSQL.CR_Traduz(lsEvento, False) = True Then
                    sSQLExportado = oSQL.CR_SQLGerado
                Else
                    iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                eSocial = New ns_evtExpRisco.eSocial

                iCont_Evento = iCont_Evento + 1

                'LEIAUTE 2.1

                'criando a tag id evento
                eSocial.EvtExpRisco.Id = If(IsDBNull(rsESO_Eventos.Fields.Item("idEvento").Value), "", rsESO_Eventos.Fields.Item("idEvento").Value)

                '###############################################################
                '#################### BEGIN: IDEEVENTO #########################
                '###############################################################
                eSocial.EvtExpRisco.ideEvento.indRetif = If(IsDBNull(rsESO_Eventos.Fields.Item("indRetificacao").Value), 0, rsESO_Eventos.Fields.Item("indRetificacao").Value)

                'OBRIGATÓRIO ATRIBUTO NRRECIBO EXCETO QUANDO INDRETIF = '1' (ORIGINAL)
                If Not IsDBNull(rsESO_Eventos.Fields.Item("indRetificacao").Value) AndAlso rsESO_Eventos.Fields.Item("indRetificacao").Value = 2 Then
                    'OBRIGATÓRIO QUANDO INDRETIF = '2'
                    'REGRAS DE VALIDAÇÃO: Preenchimento obrigatório e exclusivo quando
                    'a tag <indRetif> for igual a [2]. Se a tag <indRetif>
                    'for igual a [1], não pode ser informado. Caso
                    'contrário, retorna erro.
                    eSocial.evtExpRisco.ideEvento.nrRecibo = If(IsDBNull(rsESO_Eventos.Fields.Item("nrRecibo").Value), "", rsESO_Eventos.Fields.Item("nrRecibo").Value)
                Else
                    ' Empty6 is used throughout for values left out of the XML. Here nrRecibo is
                    ' filled only when indRetificacao is 2, and every other value, including null,
                    ' leaves it out.
                    eSocial.evtExpRisco.ideEvento.nrRecibo = Empty6
                End If
                ' Null tpAmb and procEmi become 0 and a null verProc becomes "". These defaults
                ' pass to the XML object unchanged.
                eSocial.EvtExpRisco.ideEvento.tpAmb = If(IsDBNull(rsESO_Eventos.Fields.Item("tpAmb").Value), 0, rsESO_Eventos.Fields.Item("tpAmb").Value)
                eSocial.EvtExpRisco.ideEvento.procEmi = If(IsDBNull(rsESO_Eventos.Fields.Item("procEmi").Value), 0, rsESO_Eventos.Fields.Item("procEmi").Value)
                eSocial.EvtExpRisco.ideEvento.verProc = If(IsDBNull(rsESO_Eventos.Fields.Item("verProc").Value), "", rsESO_Eventos.Fields.Item("verProc").Value)
                '###############################################################
                '##################### END: IDEEVENTO ##########################
                '###############################################################

                '###############################################################
                '#################### BEGIN: IDEEMPREGADOR #####################
                '###############################################################
                eSocial.EvtExpRisco.ideEmpregador.tpInsc = If(IsDBNull(rsESO_Eventos.Fields.Item("tpInscricao").Value), 0, rsESO_Eventos.Fields.Item("tpInscricao").Value)
                ' A null registration number is sent as an empty string rather than left out.
                eSocial.EvtExpRisco.ideEmpregador.nrInsc = If(IsDBNull(rsESO_Eventos.Fields.Item("nrInscricao").Value), "", rsESO_Eventos.Fields.Item("nrInscricao").Value)
                '###############################################################
                '##################### END: IDEEMPREGADOR ######################
                '###############################################################

                '###############################################################
                '#################### BEGIN: IDEVINCULO ########################
                '###############################################################
                eSocial.EvtExpRisco.ideVinculo.cpfTrab = If(IsDBNull(rsESO_Eventos.Fields.Item("cpfTrab").Value), "", rsESO_Eventos.Fields.Item("cpfTrab").Value)
                ' A null or empty nisTrab or matricula is turned into Empty6, so the element is
                ' dropped instead of written empty.
                eSocial.EvtExpRisco.ideVinculo.nisTrab = If(IsDBNull(rsESO_Eventos.Fields.Item("nisTrab").Value), Empty6, If(rsESO_Eventos.Fields.Item("nisTrab").Value = "", Empty6, rsESO_Eventos.Fields.Item("nisTrab").Value))

                eSocial.EvtExpRisco.ideVinculo.matricula = If(IsDBNull(rsESO_Eventos.Fields.Item("matricula").Value), Empty6, If(rsESO_Eventos.Fields.Item("matricula").Value = "", Empty6, rsESO_Eventos.Fields.Item("matricula").Value))

                ' The category code is sent only when ESTipoVinculo is 2. Otherwise CodCateg is
                ' set to Nothing, and a null or empty code under type 2 becomes Empty6.
                If Not IsDBNull(rsESO_Eventos.Fields.Item("ESTipoVinculo").Value) AndAlso rsESO_Eventos.Fields.Item("ESTipoVinculo").Value = 2 Then
                    'Preenchimento obrigatório quando o vínculo de trabalho for estatutário. Se preenchido, deve ser um código válido conforme leiaute 16 do e-Social
                    eSocial.EvtExpRisco.ideVinculo.CodCateg = If(IsDBNull(rsESO_Eventos.Fields.Item("CodCateg").Value), Empty6, If(rsESO_Eventos.Fields.Item("CodCateg").Value = "", Empty6, rsESO_Eventos.Fields.Item("CodCateg").Value))
                Else
                    eSocial.EvtExpRisco.ideVinculo.CodCateg = Nothing
                End If


                '###############################################################
                '##################### END: IDEVINCULO #########################
                '###############################################################

                '###############################################################
                '#################### BEGIN: INFOEXPRISCO ######################
                '###############################################################
                'INICIO CONDIÇÕES AMBIENTAIS DO TRABALHO

                'OBG - Data de início do exercício da condição ambiental de trabalho.
                eSocial.EvtExpRisco.infoExpRisco.dtIniCondicao = If(IsDBNull(rsESO_Eventos.Fields.Item("dtIniCondicao").Value), Empty6, ESO_Valida_Data(rsESO_Eventos.Fields.Item("dtIniCondicao").Value))

                'CONDIÇÃO AMBIENTAL DE TRABALHO
                lsEvento = ""

                ' The child queries below are keyed by the current event row's own DataGeracao,
                ' HoraGeracao, CodEmpresa and chvIdentificacao rather than by lstLista. Ordering
                ' by nroSeql fixes the order of the infoAmb entries and of the text joined into
                ' dscAtivDes.
                lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB_ATIV "
                lsEvento = lsEvento & " WHERE DataGeracao = @" & rsESO_Eventos.Fields.Item("DataGeracao").Value
                lsEvento = lsEvento & " AND HoraGeracao = $[" & rsESO_Eventos.Fields.Item("HoraGeracao").Value & "]"
                lsEvento = lsEvento & " AND CodEmpresa = $[" & rsESO_Eventos.Fields.Item("CodEmpresa").Value & "]"
                lsEvento = lsEvento & " AND chvIdentificacao = $[" & rsESO_Eventos.Fields.Item("chvIdentificacao").Value & "]"
                lsEvento = lsEvento & " ORDER BY nroSeql ASC"

                If oSQL.CR_Traduz(lsEvento, False) = True Then
                    rsESO_Ambiente = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
                sAmbiente = ""
                'OBG - Indicação do código do ambiente conforme tabela 24
                'OBG - Descrição das atividades exercidas pelo trabalhador no ambiente de trabalho, com potencial de causar danos à saúde.
                Redim6(tInfoAmb, 0, -1)

                ' Each environment row adds one infoAmb entry and appends its description to
                ' sAmbiente.
                If Not rsESO_Ambiente.EOF Then
                    Do While Not rsESO_Ambiente.EOF
                        RedimPreserve6(tInfoAmb, 0, UBound6(tInfoAmb, 1) + 1)

                        tInfoAmb(UBound6(tInfoAmb, 1)).codAmb = If(IsDBNull(rsESO_Ambiente.Fields.Item("CodAmbiente").Value), "", rsESO_Ambiente.Fields.Item("CodAmbiente").Value)

                        ' Example: rows A1 with "Solda" and A2 with "Corte" give "A1: Solda A2:
                        ' Corte". The four dscAtivDes parts are joined with nothing between them.
                        If sAmbiente <> "" Then
                            sAmbiente = sAmbiente & " "
                        End If
                        sAmbiente = sAmbiente & If(IsDBNull(rsESO_Ambiente.Fields.Item("CodAmbiente").Value), "", rsESO_Ambiente.Fields.Item("CodAmbiente").Value) & ": "
                        sAmbiente = sAmbiente & "" & rsESO_Ambiente.Fields.Item("dscAtivDes").Value
                        sAmbiente = sAmbiente & "" & rsESO_Ambiente.Fields.Item("dscAtivDes1").Value
                        sAmbiente = sAmbiente & "" & rsESO_Ambiente.Fields.Item("dscAtivDes2").Value
                        sAmbiente = sAmbiente & "" & rsESO_Ambiente.Fields.Item("dscAtivDes3").Value
                        rsESO_Ambiente.MoveNext()

                    Loop
                End If

                ' An event with no environment rows gets an empty infoAmb array.
                eSocial.EvtExpRisco.infoExpRisco.infoAmb = tInfoAmb

                ' All environment descriptions become one dscAtivDes text, passed through
                ' ESO_Valida_Texto with 999, the size given for the long texts in this routine.
                eSocial.EvtExpRisco.infoExpRisco.infoAtiv.dscAtivDes = ESO_Valida_Texto(sAmbiente, 999)

                'TABELA DAS ATIVIDADES OU OPERAÇÕES CONFORME ANEXO ESTÁTICO Nº 16
                lsEvento = ""

                ' Activity codes are read in CodAmbiente order, so the ativPericInsal list follows
                ' the environments.
                lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB_COD_ATIV "
                lsEvento = lsEvento & " WHERE DataGeracao = @" & rsESO_Eventos.Fields.Item("DataGeracao").Value
                lsEvento = lsEvento & " AND HoraGeracao = $[" & rsESO_Eventos.Fields.Item("HoraGeracao").Value & "]"
                lsEvento = lsEvento & " AND CodEmpresa = $[" & rsESO_Eventos.Fields.Item("CodEmpresa").Value & "]"
                lsEvento = lsEvento & " AND chvIdentificacao = $[" & rsESO_Eventos.Fields.Item("chvIdentificacao").Value & "]"
                lsEvento = lsEvento & " ORDER BY CodAmbiente ASC"

                If oSQL.CR_Traduz(lsEvento, False) = True Then
                    rsESO_CodAtiv = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
                'DEVE SER UTILIZADA A CODIFICAÇÃO ESTABELECIDA
                'NO QUADRO CNAE 2.0 (28 DE JUNHO DE 2010) DO INSTITUTO
                'BRASILEIRO DE GEOGRAFIA E ESTATÍSTICA - IBGE

                'OBG - Informar o NR apenas quando existir no quadro CNAE 2.0
                'OBG - Será obrigatória a informação desta tag, em todos os ambientes de trabalho, sempre que o quadro CNAE conter a atividade.

                Redim6(tAtivPericInsal, 0, -1)

                ' Each activity row adds one entry to tAtivPericInsal, whose code is then set
                ' through the local tValorAtivPeric.
                If Not rsESO_CodAtiv.EOF Then
                    Do While Not rsESO_CodAtiv.EOF
                        RedimPreserve6(tAtivPericInsal, 0, UBound6(tAtivPericInsal, 1) + 1)

                        Dim tValorAtivPeric As ns_evtExpRisco.EvtExpRiscoInfoExpRiscoInfoAtivAtivPericInsal = tAtivPericInsal(UBound6(tAtivPericInsal, 1))

                        ' A null or empty codAtiv is replaced with "99.999".
                        tValorAtivPeric.codAtiv = If(IsDBNull(rsESO_CodAtiv.Fields.Item("codAtiv").Value), "99.999", If(rsESO_CodAtiv.Fields.Item("codAtiv").Value = "", "99.999", rsESO_CodAtiv.Fields.Item("codAtiv").Value))

                        rsESO_CodAtiv.MoveNext()

                    Loop
                Else
                    ' With no activity rows, the list still gets a single "99.999" entry, so
                    ' ativPericInsal is never empty.
                    RedimPreserve6(tAtivPericInsal, 0, UBound6(tAtivPericInsal, 1) + 1)

                    tAtivPericInsal(UBound6(tAtivPericInsal, 1)).codAtiv = "99.999"

                End If

                eSocial.EvtExpRisco.infoExpRisco.infoAtiv.ativPericInsal = tAtivPericInsal

                'FIM CONDIÇÕES AMBIENTAIS DO TRABALHADOR

                'INICIO FATORES DE RISCO

                lsEvento = ""

                ' Risk factors are read with no ORDER BY, so their order in the XML is whatever
                ' order the database returns.
                lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB_RISCO "
                lsEvento = lsEvento & " WHERE DataGeracao = @" & rsESO_Eventos.Fields.Item("DataGeracao").Value
                lsEvento = lsEvento & " AND HoraGeracao = $[" & rsESO_Eventos.Fields.Item("HoraGeracao").Value & "]"
                lsEvento = lsEvento & " AND CodEmpresa = $[" & rsESO_Eventos.Fields.Item("CodEmpresa").Value & "]"
                lsEvento = lsEvento & " AND chvIdentificacao = $[" & rsESO_Eventos.Fields.Item("chvIdentificacao").Value & "]"
                If oSQL.CR_Traduz(lsEvento, False) = True Then
                    rsESO_FatRisco = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                'Fator de Risco
                Redim6(tFatRisco, 0, -1)

                ' Each row becomes one fatRisco entry. Its EPI rows are fetched inside this loop
                ' before moving to the next factor.
                If Not rsESO_FatRisco.EOF Then
                    Do While Not rsESO_FatRisco.EOF
                        RedimPreserve6(tFatRisco, 0, UBound6(tFatRisco, 1) + 1)

                        ' A null CodAgente becomes "". The same raw CodAgente value is reused
                        ' below as the key of the EPI query.
                        tFatRisco(UBound6(tFatRisco, 1)).codFatRis = If(IsDBNull(rsESO_FatRisco.Fields.Item("CodAgente").Value), "", rsESO_FatRisco.Fields.Item("CodAgente").Value)

                        'OBG - Indica se o fator de risco possui avaliação qualitativa (classificação exata 15.9.6 da PORTARIA MTE Nº 1.510, de 21 de agosto de 2009 – DOU de 26 de agosto de 2009, republicada em 23 de novembro de 2009)): [1] sim, [2] não.

                        tFatRisco(UBound6(tFatRisco, 1)).tpAval = If(IsDBNull(rsESO_FatRisco.Fields.Item("TpAval").Value), 0, rsESO_FatRisco.Fields.Item("TpAval").Value)

                        'Preenchimento obrigatório quando a tag <tpAval> for igual a [1].
                        If Not IsDBNull(rsESO_FatRisco.Fields.Item("TpAval").Value) AndAlso rsESO_FatRisco.Fields.Item("TpAval").Value = 1 Then
                            ' intConcSpecified is True only when TpAval is 1, so intConc is marked
                            ' as present just for those factors even though it is always assigned
                            ' below.
                            tFatRisco(UBound6(tFatRisco, 1)).intConcSpecified = True
                        Else
                            tFatRisco(UBound6(tFatRisco, 1)).intConcSpecified = False
                        End If
                        ' Intensidade do fator de risco ou concentração da substância química. OBG - Somente se a tag <tpAval> for igual a [1].

                        tFatRisco(UBound6(tFatRisco, 1)).intConc = If(IsDBNull(rsESO_FatRisco.Fields.Item("intensidConcentracao").Value), Empty6, If(rsESO_FatRisco.Fields.Item("intensidConcentracao").Value = "", Empty6, rsESO_FatRisco.Fields.Item("intensidConcentracao").Value))

                        ' A null limTolerancia becomes 0. Other values go through ESO_Valida_Valor
                        ' with 0 as its second argument.
                        tFatRisco(UBound6(tFatRisco, 1)).limTol = If(IsDBNull(rsESO_FatRisco.Fields.Item("limTolerancia").Value), 0, ESO_Valida_Valor(rsESO_FatRisco.Fields.Item("limTolerancia").Value, 0))

                        ' unMed is filled and marked specified only for a non-null, non-zero
                        ' UnMed. Zero and null both leave it unspecified.
                        If Not IsDBNull(rsESO_FatRisco.Fields.Item("UnMed").Value) AndAlso rsESO_FatRisco.Fields.Item("UnMed").Value <> 0 Then
                            tFatRisco(UBound6(tFatRisco, 1)).unMedSpecified = True
                            tFatRisco(UBound6(tFatRisco, 1)).unMed = If(IsDBNull(rsESO_FatRisco.Fields.Item("UnMed").Value), 0, rsESO_FatRisco.Fields.Item("UnMed").Value)
                        Else
                            tFatRisco(UBound6(tFatRisco, 1)).unMedSpecified = False
                        End If

                        ' A null or empty measurement technique becomes Empty6. Insalubridade,
                        ' Periculosidade and AposentEsp fall back to "" instead.
                        tFatRisco(UBound6(tFatRisco, 1)).tecMedicao = If(IsDBNull(rsESO_FatRisco.Fields.Item("tecMedicao").Value), Empty6, If(rsESO_FatRisco.Fields.Item("tecMedicao").Value = "", Empty6, rsESO_FatRisco.Fields.Item("tecMedicao").Value))

                        tFatRisco(UBound6(tFatRisco, 1)).insalubridade = If(IsDBNull(rsESO_FatRisco.Fields.Item("Insalubridade").Value), "", rsESO_FatRisco.Fields.Item("Insalubridade").Value)

                        tFatRisco(UBound6(tFatRisco, 1)).periculosidade = If(IsDBNull(rsESO_FatRisco.Fields.Item("Periculosidade").Value), "", rsESO_FatRisco.Fields.Item("Periculosidade").Value)

                        tFatRisco(UBound6(tFatRisco, 1)).aposentEsp = If(IsDBNull(rsESO_FatRisco.Fields.Item("AposentEsp").Value), "", rsESO_FatRisco.Fields.Item("AposentEsp").Value)

                        ' The description depends on its first part alone. When dscFatRisc1 is
                        ' null or empty, the whole text is dropped even if parts 2 to 4 hold text;
                        ' otherwise all four are joined and passed to ESO_Valida_Texto with 999.
                        If IsDBNull(rsESO_FatRisco.Fields.Item("dscFatRisc1").Value) OrElse (rsESO_FatRisco.Fields.Item("dscFatRisc1").Value = "") Then
                            tFatRisco(UBound6(tFatRisco, 1)).dscFatRisc = Empty6
                        Else
                            tFatRisco(UBound6(tFatRisco, 1)).dscFatRisc = ESO_Valida_Texto("" & rsESO_FatRisco.Fields.Item("dscFatRisc1").Value & "" & rsESO_FatRisco.Fields.Item("dscFatRisc2").Value & "" & rsESO_FatRisco.Fields.Item("dscFatRisc3").Value & "" & rsESO_FatRisco.Fields.Item("dscFatRisc4").Value, 999)
                        End If

                        'EPC e EPI
                        tFatRisco(UBound6(tFatRisco, 1)).epcEpi.utilizEPC = If(IsDBNull(rsESO_FatRisco.Fields.Item("utilizacaoEPC").Value), 0, rsESO_FatRisco.Fields.Item("utilizacaoEPC").Value)

                        ' eficEpc is filled only when utilizacaoEPC is 2 and set to Nothing for
                        ' every other value, including null.
                        If Not IsDBNull(rsESO_FatRisco.Fields.Item("utilizacaoEPC").Value) AndAlso rsESO_FatRisco.Fields.Item("utilizacaoEPC").Value = 2 Then
                            'Preenchimento obrigatório quando a tag <utilizEPC> for igual a [2]
                            tFatRisco(UBound6(tFatRisco, 1)).epcEpi.eficEpc = If(IsDBNull(rsESO_FatRisco.Fields.Item("eficaciaEpc").Value), "", rsESO_FatRisco.Fields.Item("eficaciaEpc").Value)
                        Else
                            tFatRisco(UBound6(tFatRisco, 1)).epcEpi.eficEpc = Nothing
                        End If

                        'OBG - Indicar se é utilizado EPI para eliminar e/ou neutralizar o risco conforme tabela 17
                        tFatRisco(UBound6(tFatRisco, 1)).epcEpi.utilizEPI = If(IsDBNull(rsESO_FatRisco.Fields.Item("utilizacaoEPI").Value), 0, rsESO_FatRisco.Fields.Item("utilizacaoEPI").Value)

                        'EPI
                        lsEvento = ""

                        ' EPI rows belong to one risk factor, matched by the event keys plus
                        ' CodAgente. A factor whose CodAgente is null is placed into the $[...]
                        ' text as an empty value.
                        lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB_EPI "
                        lsEvento = lsEvento & " WHERE DataGeracao = @" & rsESO_Eventos.Fields.Item("DataGeracao").Value
                        lsEvento = lsEvento & " AND HoraGeracao = $[" & rsESO_Eventos.Fields.Item("HoraGeracao").Value & "]"
                        lsEvento = lsEvento & " AND CodEmpresa = $[" & rsESO_Eventos.Fields.Item("CodEmpresa").Value & "]"
                        lsEvento = lsEvento & " AND chvIdentificacao = $[" & rsESO_Eventos.Fields.Item("chvIdentificacao").Value & "]"
                        lsEvento = lsEvento & " AND codAgente = $[" & rsESO_FatRisco.Fields.Item("CodAgente").Value & "]"
                        If oSQL.CR_Traduz(lsEvento, False) = True Then
                            rsESO_EPi = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' tEpi is emptied for every risk factor, so EPI rows from the previous
                        ' factor are not carried into the next one.
                        Redim6(tEpi, 0, -1)

                        If Not rsESO_EPi.EOF Then
                            Do While Not rsESO_EPi.EOF
                                RedimPreserve6(tEpi, 0, UBound6(tEpi, 1) + 1)

                                '2.1 - Mantido, Registro não obrigatório
                                tEpi(UBound6(tEpi, 1)).caEPI = If(IsDBNull(rsESO_EPi.Fields.Item("caEPI").Value), Empty6, If(rsESO_EPi.Fields.Item("caEPI").Value = "", Empty6, rsESO_EPi.Fields.Item("caEPI").Value))

                                'Escrita condicional para ver se "caEPI" está vazio, caso esteja, termine de montar o dscEPI com o informado na coluna dscEpi. - OS 89955+
                                If IsDBNull(rsESO_EPi.Fields.Item("caEPI").Value) OrElse (rsESO_EPi.Fields.Item("caEPI").Value = "") Then
                                    ' The EPI description is built only when caEPI is null or
                                    ' empty. It joins dscEpi1 to dscEpi4 when dscEpi1 is not null.
                                    ' When caEPI is filled, dscEPI is always left out.
                                    tEpi(UBound6(tEpi, 1)).dscEPI = If(IsDBNull(rsESO_EPi.Fields.Item("dscEpi1").Value), Empty6, ESO_Valida_Texto(rsESO_EPi.Fields.Item("dscEpi1").Value & "" & rsESO_EPi.Fields.Item("dscEpi2").Value & "" & rsESO_EPi.Fields.Item("dscEpi3").Value & "" & rsESO_EPi.Fields.Item("dscEpi4").Value, 999))
                                Else
                                    tEpi(UBound6(tEpi, 1)).dscEPI = Empty6
                                End If

                                ' The remaining EPI attributes are copied as they are, with null
                                ' turned into "".
                                tEpi(UBound6(tEpi, 1)).eficEpi = If(IsDBNull(rsESO_EPi.Fields.Item("eficaciaEPI").Value), "", rsESO_EPi.Fields.Item("eficaciaEPI").Value)

                                tEpi(UBound6(tEpi, 1)).medProtecao = If(IsDBNull(rsESO_EPi.Fields.Item("medProtecao").Value), "", rsESO_EPi.Fields.Item("medProtecao").Value)

                                tEpi(UBound6(tEpi, 1)).condFuncto = If(IsDBNull(rsESO_EPi.Fields.Item("condFuncionamento").Value), "", rsESO_EPi.Fields.Item("condFuncionamento").Value)

                                tEpi(UBound6(tEpi, 1)).usoInint = If(IsDBNull(rsESO_EPi.Fields.Item("usoIninterrupto").Value), "", rsESO_EPi.Fields.Item("usoIninterrupto").Value)

                                tEpi(UBound6(tEpi, 1)).przValid = If(IsDBNull(rsESO_EPi.Fields.Item("prazoValidade").Value), "", rsESO_EPi.Fields.Item("prazoValidade").Value)

                                tEpi(UBound6(tEpi, 1)).periodicTroca = If(IsDBNull(rsESO_EPi.Fields.Item("periodicTroca").Value), "", rsESO_EPi.Fields.Item("periodicTroca").Value)

                                tEpi(UBound6(tEpi, 1)).higienizacao = If(IsDBNull(rsESO_EPi.Fields.Item("higienizacao").Value), "", rsESO_EPi.Fields.Item("higienizacao").Value)

                                'fim ESO_ConAmbTrabEPi
                                rsESO_EPi.MoveNext()

                            Loop

                        End If
                        ' The EPI list is attached only when at least one row was read, so a
                        ' factor without EPI rows keeps epcEpi.epi as the new eSocial object left
                        ' it.
                        If UBound6(tEpi, 1) <> -1 Then
                            tFatRisco(UBound6(tFatRisco, 1)).epcEpi.epi = CloneArray6(tEpi, False)
                        End If

                        rsESO_FatRisco.MoveNext()

                    Loop
                End If

                ' An event with no risk-factor rows gets an empty fatRisco array.
                eSocial.EvtExpRisco.infoExpRisco.fatrisco = tFatRisco

                'FIM FATORES DE RISCO
                'Fim Condições - INFOEXPRISCO

                'INCIIAL RESPONSÁVEIS PELO REGISTRO AMBIENTAL

                lsEvento = ""

                ' Responsible-person rows are read with no ORDER BY. Besides the respReg entries,
                ' the first row returned also supplies the observation texts.
                lsEvento = lsEvento & " SELECT * FROM ESO_COND_AMB_TRAB_RESP "
                lsEvento = lsEvento & " WHERE DataGeracao = @" & rsESO_Eventos.Fields.Item("DataGeracao").Value
                lsEvento = lsEvento & " AND HoraGeracao = $[" & rsESO_Eventos.Fields.Item("HoraGeracao").Value & "]"
                lsEvento = lsEvento & " AND CodEmpresa = $[" & rsESO_Eventos.Fields.Item("CodEmpresa").Value & "]"
                lsEvento = lsEvento & " AND chvIdentificacao = $[" & rsESO_Eventos.Fields.Item("chvIdentificacao").Value & "]"
                If oSQL.CR_Traduz(lsEvento, False) = True Then
                    rsESO_resp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetGeraArq = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' tRespReg is reset so an event with no responsible rows sends an empty respReg
                ' array.
                Redim6(tRespReg, 0, -1)

                If Not rsESO_resp.EOF Then
                    ' meterg and obscompl come only from the first responsible row. Each is
                    ' dropped when its first part is null, and otherwise built by joining four
                    ' parts and passing the result to ESO_Valida_Texto with 999.
                    eSocial.EvtExpRisco.infoExpRisco.obs.meterg = If(IsDBNull(rsESO_resp.Fields.Item("metErg1").Value), Empty6, ESO_Valida_Texto("" & rsESO_resp.Fields.Item("metErg1").Value & "" & rsESO_resp.Fields.Item("metErg2").Value & "" & rsESO_resp.Fields.Item("metErg3").Value & "" & rsESO_resp.Fields.Item("metErg4").Value, 999))
                    eSocial.EvtExpRisco.infoExpRisco.obs.obscompl = If(IsDBNull(rsESO_resp.Fields.Item("Observacao1").Value), Empty6, ESO_Valida_Texto("" & rsESO_resp.Fields.Item("Observacao1").Value & "" & rsESO_resp.Fields.Item("Observacao2").Value & "" & rsESO_resp.Fields.Item("Observacao3").Value & "" & rsESO_resp.Fields.Item("Observacao4").Value, 999))
                    ' Each responsible row adds one respReg entry. Null text becomes "" and a null
                    ' ideOC becomes 0, while dscOC uses Nothing for null or empty. ufOC is
                    ' converted through CR_f77GetUFeSocial.
                    Do While Not rsESO_resp.EOF
                        RedimPreserve6(tRespReg, 0, UBound6(tRespReg, 1) + 1)


                        'CPF DO RESPONSÁVEL PELOS REGISTROS AMBIENTAIS
                        tRespReg(UBound6(tRespReg, 1)).cpfResp = If(IsDBNull(rsESO_resp.Fields.Item("cpfResp").Value), "", rsESO_resp.Fields.Item("cpfResp").Value)

                        'Obg - número de inscrição no PIS
                        tRespReg(UBound6(tRespReg, 1)).nisResp = If(IsDBNull(rsESO_resp.Fields.Item("nisRespRegAmb").Value), "", rsESO_resp.Fields.Item("nisRespRegAmb").Value)

                        'Obg - Nome do profissional que assina o PPP
                        tRespReg(UBound6(tRespReg, 1)).nmResp = If(IsDBNull(rsESO_resp.Fields.Item("nmResp").Value), "", rsESO_resp.Fields.Item("nmResp").Value)

                        'Obg - Informar o tipo de órgão de fiscalização do exercicio profissional legal - vide anexo 6 tabela 5
                        tRespReg(UBound6(tRespReg, 1)).ideOC = If(IsDBNull(rsESO_resp.Fields.Item("ideOC").Value), 0, rsESO_resp.Fields.Item("ideOC").Value)

                        'Obg - Informar a sigla do órgão
                        tRespReg(UBound6(tRespReg, 1)).dscOC = If(IsDBNull(rsESO_resp.Fields.Item("dscOC").Value), Nothing, If(rsESO_resp.Fields.Item("dscOC").Value = "", Nothing, rsESO_resp.Fields.Item("dscOC").Value))

                        'Obg - Inscrição do responsável pelos registros ambientais do estabelecimento no respectivo órgão de classe. 
                        tRespReg(UBound6(tRespReg, 1)).nrOC = If(IsDBNull(rsESO_resp.Fields.Item("nrOcRegAmb").Value), "", rsESO_resp.Fields.Item("nrOcRegAmb").Value)

                        'Obg - Informar a UF de inscrição do profissional que assina o PPP
                        'Com a alteração do Layout para 2.1 - esse campo passou a ser opcional
                        'ufOc

                        tRespReg(UBound6(tRespReg, 1)).ufOC = If(IsDBNull(rsESO_resp.Fields.Item("ufOcRegAmb").Value), "", CR_f77GetUFeSocial("" & rsESO_resp.Fields.Item("ufOcRegAmb").Value))

                        ' Moving on only after all fields are copied keeps every entry built from
                        ' a single row.
                        rsESO_resp.MoveNext()

                    Loop
                End If

                ' Observation texts left as Empty6 are set to Nothing so they are not written.
                If eSocial.EvtExpRisco.infoExpRisco.obs.meterg = Empty6 Then
                    eSocial.EvtExpRisco.infoExpRisco.obs.meterg = Nothing
                End If
                If eSocial.EvtExpRisco.infoExpRisco.obs.obscompl = Empty6 Then
                    eSocial.EvtExpRisco.infoExpRisco.obs.obscompl = Nothing
                End If

                If eSocial.EvtExpRisco.infoExpRisco.obs.meterg = Empty6 And eSocial.EvtExpRisco.infoExpRisco.obs.obscompl = Empty6 Then
                    eSocial.EvtExpRisco.infoExpRisco.obs = Nothing

                End If

                ' The respReg array is attached last, which completes the event object before the
                ' file is written.
                eSocial.EvtExpRisco.infoExpRisco.respReg = tRespReg
                'FIM RESPONSÁVEIS PELO REGISTRO AMBIENTAL
                '##############################################################################################################################################
                '##################################################################### end:  evento #######################################################################
                '##############################################################################################################################################

                '#################################################################
                'ASSINATURA E GERAÇÃO DO XML EVENTO S-2240 AMBIENTE DO ESOCIAL
                '#################################################################
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' Leaving here stops mid-batch, and earlier rows that succeeded are already
                    ' marked exported.
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    ' The XML folder comes from CR77LibWS_eSocial.gCaminhoGeraXMLeSocial. It is
                    ' checked again for every event, inside the loop.
                    Exit Sub
                End If

                ' The folder is created when Dir6 does not find it, so the first write into a new
                ' path does not fail.
                If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    Call MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                'Obtem o caminho da pasta onde os arquivos XML serão gerados
                Ol_GeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                'Chama o método para gerar o arquivo XML....
                iRetGeraArq = Ol_GeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.Eventos, eSocial)

                ' Signing is attempted only when the file was written. The file name is the folder
                ' text followed by "S2240_", idEvento and ".xml", so the folder value must already
                ' end with a path separator. Example: folder C:\xml\ and event ID ABC give
                ' C:\xml\S2240_ABC.xml.
                If iRetGeraArq = 0 Then
                    'Chama o método para assinar o arquivo XML....
                    iRetAssinaArq = Ol_AssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2240_" & If(IsDBNull(rsESO_Eventos.Fields.Item("idEvento").Value), "", rsESO_Eventos.Fields.Item("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' Progress advances for every event, whether it failed or not. With 4 events, the
                ' third call passes 3 × 25 = 75.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", (iCont_Evento * pcProgressoAux))

                ' A write failure is reported with its HGERA code and a signing failure with its
                ' HASSINA code. Both are appended to sMsgErro after the event ID, for example "
                ' ABC - HGERA 3".
                If Not iRetGeraArq = 0 Then
                    bGerou_Arquivo = False
                    sMsgErro = sMsgErro & " " & rsESO_Eventos.Fields.Item("idEvento").Value & " - HGERA " & iRetGeraArq
                ElseIf Not iRetAssinaArq = 0 Then
                    bGerou_Arquivo = False
                    sMsgErro = sMsgErro & " " & rsESO_Eventos.Fields.Item("idEvento").Value & " - HASSINA " & iRetAssinaArq
                Else
                    ' Only an event that was both written and signed runs its prepared UPDATE and
                    ' is flagged Exportado = 'S'. Failed events keep their flag and are selected
                    ' again on the next run when filter 630 is "1".
                    HSIS.BDConexao.Execute(sSQLExportado, , -1)
                End If

                rsESO_Eventos.MoveNext()

            Loop

        End If

        ' The bar is forced to 100 before closing, because the per-event steps may not add up
        ' exactly.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        DoEvents6()

        ' Success records S-2240 through CR_f77CtrGerEventoSet. Any failure instead shows the
        ' warning with the collected event IDs and codes, even though the events that succeeded
        ' were already flagged.
        If bGerou_Arquivo = True Then
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-2240")

        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, vbExclamation, Nothing)
        End If

        ' Only the references are dropped here. The recordsets are not explicitly closed.
        rsESO_Eventos = Nothing
        rsESO_Ambiente = Nothing
        rsESO_CodAtiv = Nothing
        rsESO_FatRisco = Nothing
        rsESO_EPi = Nothing
        rsESO_resp = Nothing


        Exit Sub

' Runtime errors are shown through oErr with code 16 and a caption that includes Erl, then the
' routine ends. The progress window and recordsets are left as they were when the error happened.
Erro_geraXMLESocial_S_2240:

        iRetGeraArq = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        Exit Sub

        Resume

    End Sub

End Class
