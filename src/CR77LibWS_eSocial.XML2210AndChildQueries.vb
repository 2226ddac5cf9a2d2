Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Module CR77LibWS_eSocial
    ''' <summary>
    ''' Reads the S-2210 rows (ESO_ACID_TRABALHO) of the given generation date, time and company,
    ''' with their body parts (ESO_ACID_TRAB_PART_ATINGIDA) and causing agents
    ''' (ESO_ACID_TRAB_AG_CAUSADOR), and builds, writes and signs one XML file per CAT, as
    ''' pGeraXML2230 does for the leaves. Each row is marked Exportado = 'S' only after its XML
    ''' is built and signed; a row whose file or signature fails is only listed in the final message.
    ''' </summary>
    Public Sub pGeraXML2210(ByVal pDataGeracao As String, _
                            ByVal pHoraGeracao As String, _
                            ByRef pMsgFim As Boolean)

        ' zSql is rebuilt for the main select, for both child selects of each row and for each
        ' update, and every build starts with "=" so no earlier text stays in it.
        Dim zSql As String = ""
        Dim rsESocial As ADODB.Recordset
        Dim rsFilho As ADODB.Recordset
        ' A fresh instance is assigned at the top of each loop pass, and that instance is what
        ' GerarArquivo writes for the row.
        Dim oESocial As HGeraXML.ns_evtCAT.eSocial

        ' One generator and one signer serve all rows; the generator's CaminhoArquivo is set again
        ' before every GerarArquivo call.
        Dim oGeraXML As New HGeraXML.ClsGeraXML 'Classe que gera a Estrutura do XML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML 'Classe que efetua a assinatura Digital

        Dim nRetorno As Short 'Retorno da Função que gera o XML
        Dim nRetornoAssinatura As Short 'Retorno da Função que assina o XML
        ' nReg and vAcima drive the progress bar. For example, nReg 4 gives vAcima 25, so the
        ' third record shows 75 percent.
        Dim nReg As Integer 'Total de registros do select principal
        Dim vAcima As Double 'Percentual de cada registro na barra
        Dim nCnt As Integer 'Contagem dos registros
        ' Starts False and becomes True only when the select returns at least one row. With no
        ' rows and pMsgFim set, the "no generation" message appears with an empty zMsg.
        Dim lGerouTodosOsArquivos As Boolean
        ' Collects one " idEvento - HGERA code" or " idEvento - HASSINA code" entry per failed
        ' row, shown in the final message.
        Dim zMsg As String = ""
        Dim zExportAfastAcid As String = ""
        ' Both arrays are reset to empty with Redim6 for every CAT before they are filled from its
        ' child rows.
        Dim uParteAtingida() As HGeraXML.ns_evtCAT.EvtCATCatParteAtingida
        Dim uAgenteCausador() As HGeraXML.ns_evtCAT.EvtCATCatAgenteCausador

        ' Any runtime error jumps to L1, which shows the error and closes the progress window.
        ' Rows already marked Exportado keep that mark.
        On Error GoTo L1

        ' As in the S-2230 export, rows already exported are skipped only in environment "1".
        zExportAfastAcid = gTipoAmbAtualeSocial

        'Retorna o total de registros existentes no select
        nReg = ESO_ContaReg(pDataGeracao, pHoraGeracao, HSIS.CodEmpresa, "ESO_ACID_TRABALHO", zExportAfastAcid)
        ' This avoids a division by zero when ESO_ContaReg counts no rows; vAcima then stays 0.
        If nReg <> 0 Then
            vAcima = 100 / nReg
        End If

        ' The SQL is written in the notation that oSQL.CR_Traduz converts; the statement actually
        ' run is CR_SQLGerado.
        zSql = " SELECT * FROM ESO_ACID_TRABALHO "
        zSql += " WHERE DataGeracao = @" & pDataGeracao
        zSql += " AND HoraGeracao = $[" & pHoraGeracao & "]"
        zSql += " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        zSql += " AND Evento = $[S-2210]"
        If zExportAfastAcid = "1" Then
            ' Exportado Is Null is needed because a NULL column fails the "<> S" test under SQL
            ' NULL rules, so never-exported rows would otherwise be dropped.
            zSql += " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' Ordering by idEvento makes files, progress and the failure list follow the event id
        ' order.
        zSql += " ORDER BY idEvento ASC "

        ' When translation fails, the error is shown and the routine leaves before the progress
        ' window is touched.
        If oSQL.CR_Traduz(zSql, False) Then
            rsESocial = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            nRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: pGeraXML2210", 0)
            Exit Sub
        End If

        If Not rsESocial.EOF Then
            lGerouTodosOsArquivos = True
            nCnt = 0
            Do While Not rsESocial.EOF

                ' A new event object for every record, so no value carries over from the last one.
                oESocial = New HGeraXML.ns_evtCAT.eSocial
                nCnt = nCnt + 1

                With oESocial.evtCAT
                    ' The same idEvento also builds the signed file's name and selects the row in
                    ' the UPDATE below.
                    .Id = fTextoCampo(rsESocial, "idEvento")

                    'ideEvento
                    .ideEvento.indRetif = If(IsDBNull(rsESocial.Fields("indRetificacao").Value), 0, rsESocial.Fields("indRetificacao").Value)
                    ' AndAlso keeps a NULL from ever reaching the "= 2" comparison. Only a
                    ' rectification (2) carries the receipt of the event it corrects; anything
                    ' else sends Empty6.
                    If Not IsDBNull(rsESocial.Fields("indRetificacao").Value) AndAlso rsESocial.Fields("indRetificacao").Value = 2 Then
                        .ideEvento.nrRecibo = fTextoCampo(rsESocial, "nrRecibo")
                    Else
                        .ideEvento.nrRecibo = Empty6
                    End If
                    ' As with the other numeric columns here, a NULL becomes 0.
                    .ideEvento.tpAmb = If(IsDBNull(rsESocial.Fields("tpAmb").Value), 0, rsESocial.Fields("tpAmb").Value)
                    .ideEvento.procEmi = If(IsDBNull(rsESocial.Fields("procEmi").Value), 0, rsESocial.Fields("procEmi").Value)
                    .ideEvento.verProc = fTextoCampo(rsESocial, "verProc")

                    'ideEmpregador
                    .ideEmpregador.tpInsc = If(IsDBNull(rsESocial.Fields("tpInscricao").Value), 0, rsESocial.Fields("tpInscricao").Value)
                    .ideEmpregador.nrInsc = fTextoCampo(rsESocial, "nrInscricao")

                    'ideVinculo: workers without a link (ESTipoVinculo 2) are named by their category,
                    'the others by their registration number.
                    .ideVinculo.cpfTrab = fTextoCampo(rsESocial, "cpfTrab")
                    ' An empty NIS is sent as Empty6 rather than as "".
                    .ideVinculo.nisTrab = If(fTextoCampo(rsESocial, "nisTrab") = "", Empty6, fTextoCampo(rsESocial, "nisTrab"))
                    If Not IsDBNull(rsESocial.Fields("ESTipoVinculo").Value) AndAlso rsESocial.Fields("ESTipoVinculo").Value = 2 Then
                        .ideVinculo.matricula = Nothing
                        .ideVinculo.codCateg = fTextoCampo(rsESocial, "codCateg")
                    Else
                        .ideVinculo.matricula = If(fTextoCampo(rsESocial, "matricula") = "", Empty6, fTextoCampo(rsESocial, "matricula"))
                        .ideVinculo.codCateg = Empty6
                    End If

                    'cat
                    .cat.dtAcid = If(IsDBNull(rsESocial.Fields("dtAcidente").Value), Empty6, ESO_Valida_Data(rsESocial.Fields("dtAcidente").Value))
                    .cat.tpAcid = fTextoCampo(rsESocial, "tpAcidente")
                    ' The time is sent as HHMM: "08:30" gives "0830".
                    .cat.hrAcid = Replace(fTextoCampo(rsESocial, "horaAcidente"), ":", "")
                    ' The hours are padded to four digits, so 130 becomes "0130"; a NULL sends
                    ' Empty6.
                    .cat.hrsTrabAntesAcid = If(IsDBNull(rsESocial.Fields("horasTrabAntesAcidente").Value), Empty6, Format6(rsESocial.Fields("horasTrabAntesAcidente").Value, "0000"))
                    .cat.tpCat = If(IsDBNull(rsESocial.Fields("tpCat").Value), 0, rsESocial.Fields("tpCat").Value)
                    .cat.indCatObito = fTextoCampo(rsESocial, "indCatObito")
                    ' The death date goes only with a death CAT.
                    If .cat.indCatObito = "S" AndAlso Not IsDBNull(rsESocial.Fields("dtObito").Value) Then
                        .cat.dtObito = ESO_Valida_Data(rsESocial.Fields("dtObito").Value)
                    Else
                        .cat.dtObito = Empty6
                    End If
                    .cat.indComunPolicia = fTextoCampo(rsESocial, "indComunicPolicia")
                    .cat.codSitGeradora = fTextoCampo(rsESocial, "codSitGeradora")
                    .cat.iniciatCAT = If(IsDBNull(rsESocial.Fields("iniciatCAT").Value), 0, rsESocial.Fields("iniciatCAT").Value)
                    ' The four columns are joined with no separator before ESO_Valida_Texto gets
                    ' them with 999. NULL parts add nothing because fTextoCampo turns them into
                    ' "".
                    .cat.obsCAT = ESO_Valida_Texto(fTextoCampo(rsESocial, "observacaoCAT") & fTextoCampo(rsESocial, "observacaoCAT1") & fTextoCampo(rsESocial, "observacaoCAT2") & fTextoCampo(rsESocial, "observacaoCAT3"), 999)

                    'localAcidente
                    .cat.localAcidente.tpLocal = If(IsDBNull(rsESocial.Fields("tpLocal").Value), 0, rsESocial.Fields("tpLocal").Value)
                    .cat.localAcidente.dscLocal = fTextoCampo(rsESocial, "descLocal")
                    .cat.localAcidente.codAmb = fTextoCampo(rsESocial, "codAmbLocal")
                    .cat.localAcidente.tpLograd = fTextoCampo(rsESocial, "tpLograd")
                    .cat.localAcidente.dscLograd = fTextoCampo(rsESocial, "descLogradouro")
                    .cat.localAcidente.nrLograd = fTextoCampo(rsESocial, "nrLogradouroLocal")
                    .cat.localAcidente.complemento = fTextoCampo(rsESocial, "complementoLocal")
                    .cat.localAcidente.bairro = fTextoCampo(rsESocial, "bairroLocal")
                    .cat.localAcidente.cep = fTextoCampo(rsESocial, "cepLocal")
                    .cat.localAcidente.codMunic = fTextoCampo(rsESocial, "codMunicipio")
                    ' The UF is passed through CR_f77GetUFeSocial only when present; an empty UF
                    ' sends Empty6.
                    .cat.localAcidente.uf = If(fTextoCampo(rsESocial, "uf") = "", Empty6, CR_f77GetUFeSocial(fTextoCampo(rsESocial, "uf")))
                    .cat.localAcidente.pais = fTextoCampo(rsESocial, "paisLocalAcid")
                    .cat.localAcidente.codPostal = fTextoCampo(rsESocial, "codPostalLocalAcid")
                    ' The place's own inscription goes only when it has a type.
                    If Not IsDBNull(rsESocial.Fields("tpInscLocal").Value) AndAlso rsESocial.Fields("tpInscLocal").Value <> 0 Then
                        ' A type of 0 is treated the same as NULL, so the whole ideLocalAcid group
                        ' is dropped in both cases.
                        .cat.localAcidente.ideLocalAcid.tpInsc = rsESocial.Fields("tpInscLocal").Value
                        .cat.localAcidente.ideLocalAcid.nrInsc = fTextoCampo(rsESocial, "nrInscLocal")
                    Else
                        .cat.localAcidente.ideLocalAcid = Nothing
                    End If

                    'parteAtingida: one element a body part of the CAT.
                    zSql = " SELECT * FROM ESO_ACID_TRAB_PART_ATINGIDA "
                    ' Child rows are matched on the parent's full six-column key from
                    ' fChaveFilho2210, not on idEvento.
                    zSql += fChaveFilho2210(rsESocial)
                    zSql += " ORDER BY codParteAtingida ASC "
                    rsFilho = fAbreFilho2210(zSql)
                    ' On a failed translation, fAbreFilho2210 has already shown the error and
                    ' returns Nothing. The routine then stops with no final message, and rows
                    ' already processed keep their Exportado marks.
                    If rsFilho Is Nothing Then Exit Sub
                    ' Bounds 0 to -1 give an empty array, so a CAT with no body parts gets an
                    ' empty array, not Nothing. The first RedimPreserve6 makes index 0.
                    Redim6(uParteAtingida, 0, -1)
                    Do While Not rsFilho.EOF
                        ' Each pass grows the array by one and keeps earlier elements, so UBound6
                        ' then points at the new empty slot that the next lines fill.
                        RedimPreserve6(uParteAtingida, 0, UBound6(uParteAtingida, 1) + 1)
                        uParteAtingida(UBound6(uParteAtingida, 1)) = New HGeraXML.ns_evtCAT.EvtCATCatParteAtingida
                        uParteAtingida(UBound6(uParteAtingida, 1)).codParteAting = fTextoCampo(rsFilho, "codParteAtingida")
                        ' A NULL laterality is sent as 0.
                        uParteAtingida(UBound6(uParteAtingida, 1)).lateralidade = If(IsDBNull(rsFilho.Fields("lateralidade").Value), 0, rsFilho.Fields("lateralidade").Value)
                        rsFilho.MoveNext()
                    Loop
                    .cat.parteAtingida = uParteAtingida

                    'agenteCausador: one element a causing agent of the CAT.
                    zSql = " SELECT * FROM ESO_ACID_TRAB_AG_CAUSADOR "
                    zSql += fChaveFilho2210(rsESocial)
                    zSql += " ORDER BY codAgenteCausador ASC "
                    rsFilho = fAbreFilho2210(zSql)
                    ' This works the same way as the body-part query: a failed translation ends
                    ' the routine with its error already shown.
                    If rsFilho Is Nothing Then Exit Sub
                    Redim6(uAgenteCausador, 0, -1)
                    Do While Not rsFilho.EOF
                        ' This grows the array the same way as for body parts, one element per
                        ' child row, in codAgenteCausador order.
                        RedimPreserve6(uAgenteCausador, 0, UBound6(uAgenteCausador, 1) + 1)
                        uAgenteCausador(UBound6(uAgenteCausador, 1)) = New HGeraXML.ns_evtCAT.EvtCATCatAgenteCausador
                        uAgenteCausador(UBound6(uAgenteCausador, 1)).codAgntCausador = fTextoCampo(rsFilho, "codAgenteCausador")
                        rsFilho.MoveNext()
                    Loop
                    .cat.agenteCausador = uAgenteCausador

                    'atestado: only when the consultation that attended the accident was found,
                    'which the generation marks by the attending doctor's name.
                    If fTextoCampo(rsESocial, "nomeMedico") <> "" Then
                        .cat.atestado.codCNES = fTextoCampo(rsESocial, "codCNES")
                        ' A NULL attendance date sends Empty6; other dates go through
                        ' ESO_Valida_Data.
                        .cat.atestado.dtAtendimento = If(IsDBNull(rsESocial.Fields("dtAtendimento").Value), Empty6, ESO_Valida_Data(rsESocial.Fields("dtAtendimento").Value))
                        ' Like hrAcid, "14:05" becomes "1405".
                        .cat.atestado.hrAtendimento = Replace(fTextoCampo(rsESocial, "hrAtendimento"), ":", "")
                        .cat.atestado.indInternacao = fTextoCampo(rsESocial, "indInternacao")
                        .cat.atestado.durTrat = If(IsDBNull(rsESocial.Fields("durTratamento").Value), 0, rsESocial.Fields("durTratamento").Value)
                        .cat.atestado.indAfast = fTextoCampo(rsESocial, "indAfastamento")
                        .cat.atestado.dscLesao = fTextoCampo(rsESocial, "dscLesao")
                        ' Three observation-style fields are each joined from four columns and
                        ' passed to ESO_Valida_Texto with 200, 100 and 255 respectively.
                        .cat.atestado.dscCompLesao = ESO_Valida_Texto(fTextoCampo(rsESocial, "descLesao1") & fTextoCampo(rsESocial, "descLesao2") & fTextoCampo(rsESocial, "descLesao3") & fTextoCampo(rsESocial, "descLesao4"), 200)
                        .cat.atestado.diagProvavel = ESO_Valida_Texto(fTextoCampo(rsESocial, "diagProvavel1") & fTextoCampo(rsESocial, "diagProvavel2") & fTextoCampo(rsESocial, "diagProvavel3") & fTextoCampo(rsESocial, "diagProvavel4"), 100)
                        .cat.atestado.codCID = fTextoCampo(rsESocial, "codCID")
                        .cat.atestado.observacao = ESO_Valida_Texto(fTextoCampo(rsESocial, "observacao1") & fTextoCampo(rsESocial, "observacao2") & fTextoCampo(rsESocial, "observacao3") & fTextoCampo(rsESocial, "observacao4"), 255)
                        .cat.atestado.emitente.nmEmit = fTextoCampo(rsESocial, "nomeMedico")
                        .cat.atestado.emitente.ideOC = If(IsDBNull(rsESocial.Fields("ideOC").Value), 0, rsESocial.Fields("ideOC").Value)
                        .cat.atestado.emitente.nrOC = fTextoCampo(rsESocial, "nrCRM")
                        ' The council UF is converted the same way as the place UF above.
                        .cat.atestado.emitente.ufOC = If(fTextoCampo(rsESocial, "ufCRM") = "", Empty6, CR_f77GetUFeSocial(fTextoCampo(rsESocial, "ufCRM")))
                    Else
                        ' With no doctor's name, the whole atestado group is cleared rather than
                        ' sent with empty fields.
                        .cat.atestado = Nothing
                    End If

                    'catOrigem: the receipt of the CAT that a reopening or death CAT refers to.
                    If fTextoCampo(rsESocial, "nrCatOrigem") <> "" Then
                        .cat.catOrigem.nrRecCatOrig = fTextoCampo(rsESocial, "nrCatOrigem")
                    Else
                        ' With no origin receipt, the catOrigem group is cleared.
                        .cat.catOrigem = Nothing
                    End If
                End With

                ' This check runs inside the loop after the first row is built. A missing path
                ' stops the routine before any file is written, without closing the progress
                ' window.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Exit Sub
                End If

                'Checa se o Diretório de geração dos XMLs existe
                If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    ' MkDir creates only the last folder of the path; if a parent folder is
                    ' missing it raises an error that goes to L1.
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 is treated as success; any other value is reported below as HGERA
                ' plus the code.
                nRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.ARQ_XML, oESocial)

                ' The signer opens the file by the name GerarArquivo gave it: the folder, "S2210_",
                ' the event id and ".xml".
                If nRetorno = 0 Then
                    ' The signature is attempted only after a successful generation. Otherwise
                    ' nRetornoAssinatura keeps its earlier value, but the test below checks
                    ' nRetorno first, so that value is never used.
                    nRetornoAssinatura = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2210_" & fTextoCampo(rsESocial, "idEvento") & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' CShort rounds the percentage. For example, nReg 3 gives vAcima 33.33, and the
                ' second record shows 67.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(nCnt * vAcima))

                ' A failed row is not updated, so in environment "1" the next run selects it
                ' again.
                If nRetorno <> 0 Then
                    lGerouTodosOsArquivos = False
                    ' For an id ID7 with code 5, this adds " ID7 - HGERA 5".
                    zMsg = zMsg & " " & rsESocial.Fields("idEvento").Value & " - HGERA " & nRetorno
                ElseIf nRetornoAssinatura <> 0 Then
                    lGerouTodosOsArquivos = False
                    zMsg = zMsg & " " & rsESocial.Fields("idEvento").Value & " - HASSINA " & nRetornoAssinatura
                Else
                    'Monta o Update para informar que já foi gerado
                    zSql = " UPDATE ESO_ACID_TRABALHO SET "
                    zSql += " Exportado = $[S] "
                    zSql += " WHERE DataGeracao = @" & pDataGeracao
                    zSql += " AND HoraGeracao = $[" & pHoraGeracao & "]"
                    zSql += " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    zSql += " AND Evento = $[S-2210]"
                    zSql += " AND idEvento = $[" & rsESocial.Fields("idEvento").Value & "]"
                    If oSQL.CR_Traduz(zSql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        ' A failed translation here also stops the routine. The current row's file
                        ' exists but stays unmarked.
                        nRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: pGeraXML2210", 0)
                        Exit Sub
                    End If
                End If

                rsESocial.MoveNext()
            Loop
        End If

        ' The bar is set to 100 and closed even when there were no rows.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        ' DoEvents6 lets pending window messages run before any message box opens.
        DoEvents6()

        ' When pMsgFim is False, neither message is shown and CR_f77CtrGerEventoSet is not called.
        If pMsgFim Then
            ' This is True only if at least one row was read and none failed in generation or
            ' signature.
            If lGerouTodosOsArquivos Then
                MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
                ' The S-2210 generation control is recorded only on this full-success branch.
                oModObj.CR_f77CtrGerEventoSet("S-2210")
            Else
                ' zMsg lists every failed id with HGERA or HASSINA and its return code.
                MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & zMsg, vbExclamation, Nothing)
            End If
        End If

        rsESocial = Nothing
        Exit Sub

' The handler reports Err.Number and Err.Description under the S-2210 export title and then closes
' the progress window.
L1:
        nRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial (S-2210)", 0)
        oProgresso.CR_Termina()

    End Sub

    ' A text column of an S-2210 row: "" when NULL.
    Private Function fTextoCampo(ByVal pRs As ADODB.Recordset, ByVal pCampo As String) As String
        ' Callers use the "" result both as a field value and as an emptiness test, for example on
        ' nomeMedico and nrCatOrigem.
        fTextoCampo = If(IsDBNull(pRs.Fields(pCampo).Value), "", CStr(pRs.Fields(pCampo).Value))
    End Function

    ' The WHERE of a CAT's child rows: the six-part key of its ESO_ACID_TRABALHO row.
    Private Function fChaveFilho2210(ByVal pRs As ADODB.Recordset) As String
        ' The values are copied from the parent row into the same CR_Traduz notation as the main
        ' select. NroFilial uses the % marker, and the two dates use @.
        fChaveFilho2210 = " WHERE DataGeracao = @" & pRs.Fields("DataGeracao").Value &
                          " AND HoraGeracao = $[" & pRs.Fields("HoraGeracao").Value & "]" &
                          " AND CodEmpresa = $[" & pRs.Fields("CodEmpresa").Value & "]" &
                          " AND NroFilial = %" & pRs.Fields("NroFilial").Value &
                          " AND chvIdentificacao = $[" & pRs.Fields("chvIdentificacao").Value & "]" &
                          " AND DtOcorrencia = @" & pRs.Fields("DtOcorrencia").Value
    End Function

    ''' <summary>
    ''' This returns the opened child recordset, or Nothing after showing error 1019 under the
    ''' pGeraXML2210 method name.
    ''' </summary>
    Private Function fAbreFilho2210(ByVal pSql As String) As ADODB.Recordset
        ' Setting Nothing first makes the failure branch return Nothing.
        fAbreFilho2210 = Nothing
        If oSQL.CR_Traduz(pSql, False) Then
            fAbreFilho2210 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' The return value of CR_ExibeErros is not kept here; the caller only tests for
            ' Nothing.
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: pGeraXML2210", 0)
        End If
    End Function

End Module
