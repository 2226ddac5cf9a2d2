' Turns each pending worker row of ESO_CAD_TRABALHADOR for the generation date and time selected
' in lstLista into an S-2300 eSocial XML file, signs that file, and flags the row as exported.
' pGeraXML2300 first reads a filial parameter that decides whether already exported rows are
' selected again, counts the rows for the progress bar and opens the parent recordset. For each
' row it fills a fresh eSocial object section by section and loads that worker's dependents from
' ESO_CAD_TRABALHADOR_DEP. It then passes the object to ClsGeraXML and signs the file named
' S2300_<idEvento>.xml with ClsAssinaXML. Generation and signing errors are collected in sMsgErro
' instead of stopping the loop, and bGerouArq decides the closing message and whether the S-2300
' control record is written.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Takes no arguments and works only on form and module state. The selected lstLista text
    ''' supplies the date as its first 10 characters and the time as the 8 characters starting at
    ''' position 14, so characters 11 to 13 are skipped. Both values must match the stored
    ''' DataGeracao and HoraGeracao exactly, because the selection, the row count and the
    ''' exported-flag update all filter on them.
    ''' </summary>
    Private Sub pGeraXML2300()
        '========================================================================================
        'Funcao     : pGeraXML2300()
        'Parametros : Nenhum
        'Retorno    : Nenhum
        'Objetivos  : Função apoio que Gera XML do Evento S-2300 tabela ESO_Cad_Trabalhador
        '             Prepara classes para geração final do evento
        'Ambiente   : eSocial   ESPECÍFICO PARA O PROGRAMA - ES77ESO.DLL
        'Alterações: - 11/05/2018 - Consiste Data Desligamento nulo do Cadastro do Empregado
        '            - 05/07/2018 - Não validar o Estado Civil se o campo estiver vazio Pois é tipo Number
        '            - 12/07/2018 - Atualização para layout da S-1.0
        '            - 09/07/2019 - Adequação para layout s-1.0-V.2.2.03
        '            - 17/04/2020 - Atender o campo tpOc, na estrtura gOc, tabela ESO_CadastroVinc
        '                           sempre que o dado cadastrado de OC, estiver de acordo com
        '                           o layout S-1.0-V.2.3.02
        '========================================================================================
        Dim sSQL$ = ""                                                              'SQL a Executar
        ' Holds the parent worker rows and stays open for the whole loop, because idEvento and the
        ' other columns are read from it again after the file is generated.
        Dim rsRecordSet As ADODB.Recordset                                          'Variáveis de conexões
        ' Reopened once per worker for that worker's dependents. The previous one is closed before
        ' each reuse and again at every exit path.
        Dim rsDep As ADODB.Recordset
        ' Receives the result of oErr.CR_ExibeErros, which is only shown and never tested
        ' afterwards.
        Dim iRet As Short                                                           'Retorno de funções
        ' Filial parameter text. "1" restricts the selection to rows not yet exported. Any other
        ' value, including the "0" fallback, selects every row of the load.
        Dim sConteudoParamFilial$ = ""
        ' One-based position of the current row. It is multiplied by dPercInc to get the progress
        ' percentage.
        Dim lNumContagem As Integer                                                 'Número de registros processados
        ' A new instance is created for each row, so optional groups that an earlier row set to
        ' Nothing are present again for the next row.
        Dim eSocial As HGeraXML.ns_evtTSVInicio.eSocial                         'Tipo principal do evento a ser gerado
        ' endBR and endEX are created once and reused for every row. Each branch of the address
        ' test assigns every field of its object before linking it to the event, so values from an
        ' earlier row do not remain in the chosen address type.
        Dim endBR As New HGeraXML.ns_evtTSVInicio.TEnderecoBrasil                                           'Tipo complexo do xsd do evento
        Dim endEX As New HGeraXML.ns_evtTSVInicio.TEnderecoExterior                                         'Tipo complexo do xsd do evento
        ' Starts unallocated. It is reset to empty only when the current worker has dependents,
        ' then grows by one slot per dependent row.
        Dim vTipoDependente() As HGeraXML.ns_evtTSVInicio.TDependente                                       'Tipo array complexo do xsd do evento
        Dim oGeraXML As New HGeraXML.ClsGeraXML                                     'Objeto para Geração XML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML                               'Objeto para Assinatura Digital XML por Certificado Digital
        ' Non-zero return from GerarArquivo means the file was not generated. The assignment check
        ' tests it before iRetAssinarXML, so the signing result is never read for a row that
        ' failed generation.
        Dim iRetGerarXML As Short                                                   'Retorno método geração XML, nº sólicitação e descrição erro
        ' Assigned only when generation returned 0. Before the first signing call it holds the
        ' Short default of 0.
        Dim iRetAssinarXML As Short                                                   'Retorno método geração XML, nº sólicitação e descrição erro
        ' Accumulates one " <idEvento> - HGERA <code>" or " <idEvento> - HASSINA <code>" entry per
        ' failed row. It is appended to the final warning.
        Dim sMsgErro As String = ""                                                 'Variável complemento mensagem de erro
        ' Set True as soon as at least one row is selected, and set False by any failed generation
        ' or signing. A single failing row therefore produces the warning message even when other
        ' rows were written.
        Dim bGerouArq As Boolean                                                    'Variável que flag se gerou arquivo XML
        ' Row count from ESO_ContaReg. It is used only to derive dPercInc.
        Dim lNumSeq As Integer                                                      'Seqüencial para Contador Barra Progresso
        ' Percentage added per row. For example, 8 rows give 100 / 8 = 12.5, so the third row
        ' shows 37.5. It stays 0 when the count is 0.
        Dim dPercInc As Double                                                      'Percentual Incremental
        ' Any runtime error below jumps to TrataErro. That handler reports the error with Erl(),
        ' closes the progress window and closes whichever recordsets exist.
        On Error GoTo TrataErro
        '==============================================================================================================================
        'Procedimento
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivSel, 0) Then Exit Sub 'Privilégio do usuário frente ao menu'
        '////////////////////////////////////////////////////////////////
        '
        '---------------------------------------------------------------------------------------------------------------
        'Lê Parâmetro de Empresa nº 2 - Filial com Responsabilidade Ativa
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
        ' The filial parameter is looked up by the current company, the responsible filial read
        ' from company parameter 1 into iFilialResp, and sequence 630. MontaSet performs the read,
        ' and Retorno 0 means the value was found.
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If (oParFil.Retorno = 0) Then
            sConteudoParamFilial = oParFil.FilConteudoParam
        Else
            ' When the parameter cannot be read, "0" is used. This means the exported filter below
            ' is not applied and every row of the load is processed.
            sConteudoParamFilial = "0"
        End If
        'Cálculo do valor do incremento na Barra de Progresso
        lNumSeq = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", sConteudoParamFilial)
        ' This guard avoids a division by zero when nothing is pending. The bar then stays at 0
        ' until it is forced to 100 after the loop.
        If lNumSeq <> 0 Then
            dPercInc = 100 / lNumSeq
        End If
        '---------------------------------------------------------------------------------------------------------------------
        'Carrega datas ESO_CAD_TRABALHADOR de Inclusão , Alteração ,  Exclusão  pendentes
        sSQL = ""
        ' The query is written in the notation CR_Traduz accepts: the date follows @ and text
        ' values sit inside $[ ]. The translated statement is taken from oSQL.CR_SQLGerado before
        ' it is executed.
        sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR "
        ' The date is the first 10 characters of the selected list entry.
        sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)                'Data da geração do arquivo magnético
        ' The time is the 8 characters starting at position 14 of the same list entry.
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"           'Hora da geração do arquivo magnético
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"          'Cód da Empresa
        sSQL = sSQL & " AND Evento = $[S-2300]"                                            'Evento ao Ambiente do eSocial
        '-----------------------------------------------------------------------------------------------------------------------
        'Empregado Orientação nº 2 de Carga Evento (S)imultâneo (não funciona para parcial ,toda a carga deve ser efetuada)
        If sConteudoParamFilial = "1" Then
            ' With the parameter equal to "1", rows already flagged S are skipped, and null
            ' Exportado counts as not exported. A rerun after partial failures therefore picks up
            ' only the rows that were not flagged.
            sSQL &= " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        '============================================================================================================================
        'Monta SQL para a Tabela pai
        If oSQL.CR_Traduz(sSQL, False) Then
            ' The recordset is opened on the shared HSIS connection and read forward with MoveNext
            ' until EOF.
            rsRecordSet = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If translation fails, error 1019 is shown with the message and the translated SQL.
            ' The method returns before the progress window is used or any file is written.
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////////////////////////
        'ESO_CAD_TRABALHADOR, Verifica se a consulta é vazia na tabela ESO_CAD_TRABALHADOR
        If Not rsRecordSet.EOF Then
            'Define que está gerando arquivo
            bGerouArq = True
            ' The counter restarts at zero so the first row shows one step of progress.
            lNumContagem = 0
            '///////////////////////////////////////////////////////////////////////////////////////////////////////
            'ESO_CAD_TRABALHADOR
            'L O O P I N G-----------------------------------------------------------------------------------------
            'Varre os dados da tabela para jogar para arquivo magnético enquanto não EOF
            Do While Not rsRecordSet.EOF
                '///////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR  - atualiza colunas de exportação tabela origem ESO_CAD_TRABALHADOR
                '-----------------------------------------------------------------------------------------------------
                '///////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR
                '///////////////////////////////////////////////////////////
                'Instância tipo principal
                eSocial = New HGeraXML.ns_evtTSVInicio.eSocial
                'Guarda nev
                lNumContagem += 1
                'Declaração evento principal
                eSocial.evtTSVInicio.Id = If(IsDBNull(rsRecordSet.Fields("idEvento").Value), "", rsRecordSet.Fields("idEvento").Value)
                '---------------------------------------------------------------------------------------------------------------------------------------------------
                'ESO_CAD_TRABALHADOR  - Evento (S)imultâneo (não funciona para parcial ,toda a carga deve ser efetuada) Empregado Orientação nº 2
                eSocial.evtTSVInicio.ideEvento.indRetif = If(IsDBNull(rsRecordSet.Fields("indRetificacao").Value), 0, rsRecordSet.Fields("indRetificacao").Value) 'Indicador de Evento em Retificação Enviado ao ASE 
                ''---------------------------------------------------------------------------------------------------------------
                'ESO_CAD_TRABALHADOR  - Número recibo entrega arquivo XML ao ambiente do eSocial -Retificação...
                If Not IsDBNull(rsRecordSet.Fields("indRetificacao").Value) AndAlso rsRecordSet.Fields("indRetificacao").Value = 2 Then
                    '//////////////////////////////////////////////////////////////////////////////////////////////////////
                    'Atribui valor ao nrRecibo do evento b,e,c,f - apenas quando for retificação!!!**** vide schema XSD ####
                    eSocial.evtTSVInicio.ideEvento.nrRecibo = If(IsDBNull(rsRecordSet.Fields("nrRecibo").Value), "", rsRecordSet.Fields("nrRecibo").Value)
                Else
                    'Caso não seja retificação, define como vazio!!!
                    '//////////////////////////////////////////////////////////////////////////////////////////////////
                    'Atribui valor ao nrRecibo do evento b,e,c,f - Valor Empty quando for Inclusão!!!**** vide schema XSD
                    eSocial.evtTSVInicio.ideEvento.nrRecibo = Empty6
                End If
                ' Null numeric codes in ideEvento and ideEmpregador fall back to 0 and null text
                ' falls back to "". Every identification member therefore receives a value, even
                ' when its column is null.
                eSocial.evtTSVInicio.ideEvento.tpAmb = If(IsDBNull(rsRecordSet.Fields("tpAmb").Value), 0, rsRecordSet.Fields("tpAmb").Value) 'Identificação ambiente da geração do evento
                eSocial.evtTSVInicio.ideEvento.procEmi = If(IsDBNull(rsRecordSet.Fields("procEmi").Value), 0, rsRecordSet.Fields("procEmi").Value) 'Identificação tipo processo emissor
                eSocial.evtTSVInicio.ideEvento.verProc = If(IsDBNull(rsRecordSet.Fields("verProc").Value), "", rsRecordSet.Fields("verProc").Value) 'Versão processo tipo processo emissor = 1 (Aplicativo do empregador)
                eSocial.evtTSVInicio.ideEmpregador.tpInsc = If(IsDBNull(rsRecordSet.Fields("tpInscricao").Value), 0, rsRecordSet.Fields("tpInscricao").Value) 'Código identificação tipo de inscrição empresa
                eSocial.evtTSVInicio.ideEmpregador.nrInsc = If(IsDBNull(rsRecordSet.Fields("nrInscricao").Value), "", rsRecordSet.Fields("nrInscricao").Value)
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR - Informação do Trabalhador
                eSocial.evtTSVInicio.trabalhador.cpfTrab = If(IsDBNull(rsRecordSet.Fields("cpfTrab").Value), "", rsRecordSet.Fields("cpfTrab").Value)
                ' Optional trabalhador fields use a two-level test: both null and an empty string
                ' map to Empty6. Required fields such as cpfTrab and nmTrab map null to "".
                eSocial.evtTSVInicio.trabalhador.nisTrab = If(IsDBNull(rsRecordSet.Fields("nisTrab").Value), Empty6, If(rsRecordSet.Fields("nisTrab").Value = "", Empty6, rsRecordSet.Fields("nisTrab").Value))
                eSocial.evtTSVInicio.trabalhador.nmTrab = If(IsDBNull(rsRecordSet.Fields("nomeTrab").Value), "", rsRecordSet.Fields("nomeTrab").Value)
                eSocial.evtTSVInicio.trabalhador.sexo = If(IsDBNull(rsRecordSet.Fields("Sexo").Value), "", rsRecordSet.Fields("Sexo").Value)
                ' A null RacaCor becomes 0.
                eSocial.evtTSVInicio.trabalhador.racaCor = If(IsDBNull(rsRecordSet.Fields("RacaCor").Value), 0, rsRecordSet.Fields("RacaCor").Value)
                ' EstadoCivil is numeric, so 0 is treated as "not informed" in the same way as
                ' null. The Specified flag and the value assigned on the following line use the
                ' same test, so they agree.
                If Not IsDBNull(rsRecordSet.Fields("EstadoCivil").Value) AndAlso rsRecordSet.Fields("EstadoCivil").Value <> 0 Then
                    eSocial.evtTSVInicio.trabalhador.estCivSpecified = True
                Else
                    eSocial.evtTSVInicio.trabalhador.estCivSpecified = False
                End If
                eSocial.evtTSVInicio.trabalhador.estCiv = If(IsDBNull(rsRecordSet.Fields("EstadoCivil").Value), Empty6, If(rsRecordSet.Fields("EstadoCivil").Value = 0, Empty6, rsRecordSet.Fields("EstadoCivil").Value))
                ' The education level is padded to two characters with Right("0" & value, 2). For
                ' example, 7 becomes "07" and 12 stays "12", because Right of "012" is "12".
                eSocial.evtTSVInicio.trabalhador.grauInstr = If(IsDBNull(rsRecordSet.Fields("grauInstrucao").Value), "", VB.Right("0" & rsRecordSet.Fields("grauInstrucao").Value, 2)) 'preencher com zeros a esquerda , conforme layout
                eSocial.evtTSVInicio.trabalhador.nmSoc = If(IsDBNull(rsRecordSet.Fields("nomeSoc").Value), Empty6, If(rsRecordSet.Fields("nomeSoc").Value = "", Empty6, rsRecordSet.Fields("nomeSoc").Value))
                ' A null birth date becomes Empty6. Any other value goes through ESO_Valida_Data,
                ' and the same rule applies to every date field below.
                eSocial.evtTSVInicio.trabalhador.nascimento.dtNascto = If(IsDBNull(rsRecordSet.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtNascto").Value))
                ' The birth municipality code is optional, so null and "" both become Empty6.
                eSocial.evtTSVInicio.trabalhador.nascimento.codMunic = If(IsDBNull(rsRecordSet.Fields("codMunicipioNascto").Value), Empty6, If(rsRecordSet.Fields("codMunicipioNascto").Value = "", Empty6, rsRecordSet.Fields("codMunicipioNascto").Value))
                ' ufSpecified is True only for a non-empty ufNascto. This matches the test the
                ' next assignment uses to choose between Empty6 and the converted code.
                If Not IsDBNull(rsRecordSet.Fields("ufNascto").Value) AndAlso rsRecordSet.Fields("ufNascto").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.nascimento.ufSpecified = True
                Else
                    eSocial.evtTSVInicio.trabalhador.nascimento.ufSpecified = False
                End If
                ' The stored state is converted with CR_f77GetUFeSocial. Prefixing "" forces the
                ' field value to a string before the call, and the CTPS, CNH, address and
                ' institution states are converted the same way.
                eSocial.evtTSVInicio.trabalhador.nascimento.uf = If(IsDBNull(rsRecordSet.Fields("ufNascto").Value), Empty6, If(rsRecordSet.Fields("ufNascto").Value = "", Empty6, CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufNascto").Value)))
                ' Country of birth and nationality are required, so null becomes "" rather than
                ' Empty6.
                eSocial.evtTSVInicio.trabalhador.nascimento.paisNascto = If(IsDBNull(rsRecordSet.Fields("paisNascto").Value), "", rsRecordSet.Fields("paisNascto").Value) ' Valor Numérico entre 10 e 160
                eSocial.evtTSVInicio.trabalhador.nascimento.paisNac = If(IsDBNull(rsRecordSet.Fields("paisNacionalidade").Value), "", rsRecordSet.Fields("paisNacionalidade").Value)
                ' Both parents' names are optional, so null and empty values both become Empty6.
                eSocial.evtTSVInicio.trabalhador.nascimento.nmMae = If(IsDBNull(rsRecordSet.Fields("NomeMae").Value), Empty6, If(rsRecordSet.Fields("NomeMae").Value = "", Empty6, rsRecordSet.Fields("NomeMae").Value))
                eSocial.evtTSVInicio.trabalhador.nascimento.nmPai = If(IsDBNull(rsRecordSet.Fields("nomePai").Value), Empty6, If(rsRecordSet.Fields("nomePai").Value = "", Empty6, rsRecordSet.Fields("nomePai").Value))
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR - Empregado Orientação nº11 de Documento de Identificação do empregado
                If Not IsDBNull(rsRecordSet.Fields("nrCtps").Value) AndAlso rsRecordSet.Fields("nrCtps").Value <> "" Then
                    ' Each document group (CTPS, RIC, RG, RNE, OC, CNH) is filled only when its
                    ' number column is non-null and non-empty. The companion columns still fall
                    ' back to "" or Empty6 when null.
                    eSocial.evtTSVInicio.trabalhador.documentos.CTPS.nrCtps = If(IsDBNull(rsRecordSet.Fields("nrCtps").Value), "", rsRecordSet.Fields("nrCtps").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.CTPS.serieCtps = If(IsDBNull(rsRecordSet.Fields("serieCtps").Value), "", rsRecordSet.Fields("serieCtps").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.CTPS.ufCtps = If(IsDBNull(rsRecordSet.Fields("ufCtps").Value), "", CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufCtps").Value))
                Else
                    ' Setting the group to Nothing removes CTPS from the event object for this
                    ' row. The same happens to the other document groups.
                    eSocial.evtTSVInicio.trabalhador.documentos.CTPS = Nothing
                End If
                ' RIC is included only when nrRIC is filled. Its expedition date is optional.
                If Not IsDBNull(rsRecordSet.Fields("nrRIC").Value) AndAlso rsRecordSet.Fields("nrRIC").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.documentos.RIC.nrRic = If(IsDBNull(rsRecordSet.Fields("nrRIC").Value), "", rsRecordSet.Fields("nrRIC").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.RIC.orgaoEmissor = If(IsDBNull(rsRecordSet.Fields("orgaoEmissorRIC").Value), "", rsRecordSet.Fields("orgaoEmissorRIC").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.RIC.dtExped = If(IsDBNull(rsRecordSet.Fields("dtExpedicaoRIC").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtExpedicaoRIC").Value))
                Else
                    eSocial.evtTSVInicio.trabalhador.documentos.RIC = Nothing
                End If
                ' RG is included only when nrRG is filled.
                If Not IsDBNull(rsRecordSet.Fields("nrRG").Value) AndAlso rsRecordSet.Fields("nrRG").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.documentos.RG.nrRg = If(IsDBNull(rsRecordSet.Fields("nrRG").Value), "", rsRecordSet.Fields("nrRG").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.RG.orgaoEmissor = If(IsDBNull(rsRecordSet.Fields("orgaoEmissorRG").Value), "", rsRecordSet.Fields("orgaoEmissorRG").Value)
                    ' dtExpedSpecified depends on both a non-null value and IsDate6 accepting it.
                    ' The value on the line after the If uses only the null test, so a non-date
                    ' text still passes to ESO_Valida_Data while the flag is False.
                    If Not IsDBNull(rsRecordSet.Fields("dtExpedicaoRG").Value) AndAlso IsDate6(rsRecordSet.Fields("dtExpedicaoRG").Value) Then
                        eSocial.evtTSVInicio.trabalhador.documentos.RG.dtExpedSpecified = True
                    Else
                        eSocial.evtTSVInicio.trabalhador.documentos.RG.dtExpedSpecified = False
                    End If
                    eSocial.evtTSVInicio.trabalhador.documentos.RG.dtExped = If(IsDBNull(rsRecordSet.Fields("dtExpedicaoRG").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtExpedicaoRG").Value))
                Else
                    eSocial.evtTSVInicio.trabalhador.documentos.RG = Nothing
                End If
                ' RNE is included only when nrRNE is filled.
                If Not IsDBNull(rsRecordSet.Fields("nrRNE").Value) AndAlso rsRecordSet.Fields("nrRNE").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.documentos.RNE.nrRne = If(IsDBNull(rsRecordSet.Fields("nrRNE").Value), "", rsRecordSet.Fields("nrRNE").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.RNE.orgaoEmissor = If(IsDBNull(rsRecordSet.Fields("orgaoEmissorRNE").Value), "", rsRecordSet.Fields("orgaoEmissorRNE").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.RNE.dtExped = If(IsDBNull(rsRecordSet.Fields("dtExpedicaoRNE").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtExpedicaoRNE").Value))
                Else
                    eSocial.evtTSVInicio.trabalhador.documentos.RNE = Nothing
                End If
                ' The OC group, with its issue and validity dates, is included only when nrOC is
                ' filled.
                If Not IsDBNull(rsRecordSet.Fields("nrOC").Value) AndAlso rsRecordSet.Fields("nrOC").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.documentos.OC.nrOc = If(IsDBNull(rsRecordSet.Fields("nrOC").Value), "", rsRecordSet.Fields("nrOC").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.OC.orgaoEmissor = If(IsDBNull(rsRecordSet.Fields("orgaoEmissorOC").Value), "", rsRecordSet.Fields("orgaoEmissorOC").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.OC.dtExped = If(IsDBNull(rsRecordSet.Fields("dtExpedicaoOC").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtExpedicaoOC").Value))
                    ' A null validity date becomes Empty6.
                    eSocial.evtTSVInicio.trabalhador.documentos.OC.dtValid = If(IsDBNull(rsRecordSet.Fields("dtValidadeOC").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtValidadeOC").Value))
                    'Empregador: Orientação nº 05 de Inclusão de outros documentos no CAD Vinculo.
                Else
                    eSocial.evtTSVInicio.trabalhador.documentos.OC = Nothing
                End If
                ' The CNH group is included only when nrCNH is filled. Its expedition, validity
                ' and first-licence dates each map null to Empty6.
                If Not IsDBNull(rsRecordSet.Fields("nrCNH").Value) AndAlso rsRecordSet.Fields("nrCNH").Value <> "" Then
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.nrRegCnh = If(IsDBNull(rsRecordSet.Fields("nrCNH").Value), "", rsRecordSet.Fields("nrCNH").Value)
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.dtExped = If(IsDBNull(rsRecordSet.Fields("dtExpedicaoCNH").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtExpedicaoCNH").Value))
                    ' The licence state goes through the same UF conversion as the other state
                    ' fields.
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.ufCnh = If(IsDBNull(rsRecordSet.Fields("ufCNH").Value), "", CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufCNH").Value))
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.dtValid = If(IsDBNull(rsRecordSet.Fields("dtValidadeCNH").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtValidadeCNH").Value))
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.dtPriHab = If(IsDBNull(rsRecordSet.Fields("dtPriHab").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtPriHab").Value))
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH.categoriaCnh = If(IsDBNull(rsRecordSet.Fields("categoriaCNH").Value), "", rsRecordSet.Fields("categoriaCNH").Value)
                Else
                    eSocial.evtTSVInicio.trabalhador.documentos.CNH = Nothing
                End If
                '///////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR
                If Not IsDBNull(rsRecordSet.Fields("paisResidenciaEndExt").Value) AndAlso rsRecordSet.Fields("paisResidenciaEndExt").Value <> "" Then
                    ' A non-empty country of residence selects the foreign address, and the
                    ' Brazilian address columns are then ignored. Otherwise the Brazilian address
                    ' is always written, even when its columns are null.
                    endEX.paisResid = If(IsDBNull(rsRecordSet.Fields("paisResidenciaEndExt").Value), "", rsRecordSet.Fields("paisResidenciaEndExt").Value)
                    endEX.dscLograd = If(IsDBNull(rsRecordSet.Fields("descLogradouroEndExt").Value), "", rsRecordSet.Fields("descLogradouroEndExt").Value)
                    '--> Preencher com S/N
                    endEX.nrLograd = If(IsDBNull(rsRecordSet.Fields("nrLogradouroEndExt").Value), "S/N", If(rsRecordSet.Fields("nrLogradouroEndExt").Value = "", "S/N", rsRecordSet.Fields("nrLogradouroEndExt").Value))
                    ' Foreign complement, district and postal code are optional, so null and ""
                    ' become Empty6. A missing street number becomes "S/N".
                    endEX.complemento = If(IsDBNull(rsRecordSet.Fields("complementoEndExt").Value), Empty6, If(rsRecordSet.Fields("complementoEndExt").Value = "", Empty6, rsRecordSet.Fields("complementoEndExt").Value))
                    endEX.bairro = If(IsDBNull(rsRecordSet.Fields("bairroEndExt").Value), Empty6, If(rsRecordSet.Fields("bairroEndExt").Value = "", Empty6, rsRecordSet.Fields("bairroEndExt").Value))
                    endEX.nmCid = If(IsDBNull(rsRecordSet.Fields("nomeCidadeEndExt").Value), "", rsRecordSet.Fields("nomeCidadeEndExt").Value)
                    endEX.codPostal = If(IsDBNull(rsRecordSet.Fields("codPostalEndExt").Value), Empty6, If(rsRecordSet.Fields("codPostalEndExt").Value = "", Empty6, rsRecordSet.Fields("codPostalEndExt").Value))
                    ' The address Item holds exactly one of the two address types, and which one
                    ' appears in the event depends only on which object is assigned here.
                    eSocial.evtTSVInicio.trabalhador.endereco.Item = endEX
                Else
                    ' In the Brazilian branch, required text fields such as street type, street,
                    ' CEP and municipality fall back to "" when null.
                    endBR.tpLograd = If(IsDBNull(rsRecordSet.Fields("tpLogradouroEndBR").Value), "", rsRecordSet.Fields("tpLogradouroEndBR").Value)
                    endBR.dscLograd = If(IsDBNull(rsRecordSet.Fields("descLogradouroEndBR").Value), "", rsRecordSet.Fields("descLogradouroEndBR").Value)
                    ' A null or empty street number becomes "" here, unlike the foreign branch,
                    ' which substitutes "S/N".
                    endBR.nrLograd = If(IsDBNull(rsRecordSet.Fields("nrLogradouroEndBR").Value), "", If(rsRecordSet.Fields("nrLogradouroEndBR").Value = "", "", rsRecordSet.Fields("nrLogradouroEndBR").Value))
                    endBR.complemento = If(IsDBNull(rsRecordSet.Fields("complementoEndBR").Value), Empty6, If(rsRecordSet.Fields("complementoEndBR").Value = "", Empty6, rsRecordSet.Fields("complementoEndBR").Value))
                    endBR.bairro = If(IsDBNull(rsRecordSet.Fields("bairroEndBR").Value), Empty6, If(rsRecordSet.Fields("bairroEndBR").Value = "", Empty6, rsRecordSet.Fields("bairroEndBR").Value))
                    endBR.cep = If(IsDBNull(rsRecordSet.Fields("cepEndBR").Value), "", rsRecordSet.Fields("cepEndBR").Value)
                    endBR.codMunic = If(IsDBNull(rsRecordSet.Fields("codMunicipioEndBR").Value), "", rsRecordSet.Fields("codMunicipioEndBR").Value)
                    ' The Brazilian address state is converted with CR_f77GetUFeSocial unless it
                    ' is null.
                    endBR.uf = If(IsDBNull(rsRecordSet.Fields("ufEndBR").Value), "", CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufEndBR").Value))
                    ' The Brazilian address object replaces any address Item on this row's event.
                    eSocial.evtTSVInicio.trabalhador.endereco.Item = endBR
                End If
10825:          Select Case True
                    ' The foreign-worker group is built only when dtChegadaEstrang is non-null and
                    ' a valid date. Otherwise the whole group is set to Nothing, whatever the
                    ' other foreigner columns hold.
                    Case Not IsDBNull(rsRecordSet.Fields("dtChegadaEstrang").Value) AndAlso IsDate(rsRecordSet.Fields("dtChegadaEstrang").Value)
                        ' The arrival-date flag is always True in this branch, because the case
                        ' condition already proved the date is valid.
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro.dtChegadaSpecified = True
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro.dtChegada = If(IsDBNull(rsRecordSet.Fields("dtChegadaEstrang").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtChegadaEstrang").Value))
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro.classTrabEstrang = If(IsDBNull(rsRecordSet.Fields("classTrabEstrang").Value), 0, rsRecordSet.Fields("classTrabEstrang").Value)
                        ' Only the exact text "S" yields "S". Every other value yields "N".
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro.casadoBr = If(rsRecordSet.Fields("casadoBrEstrang").Value = "S", "S", "N")
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro.filhosBr = If(rsRecordSet.Fields("filhosBrEstrang").Value = "S", "S", "N")
                    Case Else
                        eSocial.evtTSVInicio.trabalhador.trabEstrangeiro = Nothing
                End Select
                ' Prefixing "" turns a null column into "", so a null disability flag and any
                ' value other than "S" both produce "N". The infoDeficiencia group is always
                ' present.
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.defFisica = If("" & rsRecordSet.Fields("defMotoraInfoDefic").Value = "S", "S", "N")
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.defVisual = If("" & rsRecordSet.Fields("defVisualInfoDefic").Value = "S", "S", "N")
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.defAuditiva = If("" & rsRecordSet.Fields("defAuditivaInfoDefic").Value = "S", "S", "N")
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.defMental = If("" & rsRecordSet.Fields("defMentalInfoDefic").Value = "S", "S", "N")
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.defIntelectual = If("" & rsRecordSet.Fields("defIntelectualInfoDefic").Value = "S", "S", "N")
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.reabReadap = If("" & rsRecordSet.Fields("reabilitacaoInfoDefic").Value = "S", "S", "N")
                ' The disability remark is optional, so null and "" become Empty6.
                eSocial.evtTSVInicio.trabalhador.infoDeficiencia.observacao = If(IsDBNull(rsRecordSet.Fields("ObservacaoInfoDefic").Value), Empty6, If(rsRecordSet.Fields("ObservacaoInfoDefic").Value = "", Empty6, rsRecordSet.Fields("ObservacaoInfoDefic").Value))
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR - Empregado Orientação nº12 de Dados do Dependente do Trabalhador
                sSQL = ""
                ' The dependents are selected with this worker row's own DataGeracao, HoraGeracao,
                ' CodEmpresa and chvIdentificacao, not with the list selection. The ORDER BY keeps
                ' the array in NroDependente order.
                sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR_DEP "
                sSQL = sSQL & " WHERE DataGeracao = @" & rsRecordSet.Fields("DataGeracao").Value        'Data da geração do arquivo magnético
                sSQL = sSQL & " AND HoraGeracao = $[" & rsRecordSet.Fields("HoraGeracao").Value & "]"   'Hora da geração do arquivo magnético
                sSQL = sSQL & " AND CodEmpresa = $[" & rsRecordSet.Fields("CodEmpresa").Value & "]"        'Cód da Empresa
                'Chave da tabela origem (ESO_CAD_TRABALHADOR_DEP)
                sSQL &= " AND chvIdentificacao = $[" & rsRecordSet.Fields("chvIdentificacao").Value & "]"
                sSQL &= " ORDER BY NroDependente ASC "
                'Monta SQL para a Tabela de dependentes
                If Not rsDep Is Nothing Then rsDep.Close()
                rsDep = Nothing
                ' The dependents SQL goes through the same translation step as the parent query.
                If oSQL.CR_Traduz(sSQL, False) Then
                    rsDep = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    ' Leaving here happens before the current record is marked exported and before
                    ' its file is built.
                    rsRecordSet.Close()
                    Exit Sub
                End If
                ' With no dependent rows, the array and the dependente member of the fresh eSocial
                ' object are left untouched.
                If Not rsDep.EOF Then
                    'Limpa array pois encontrou dependentes na carga!!!
                    Redim6(vTipoDependente, 0, -1)
                    ' Each dependent row grows the array by one slot and fills that last slot.
                    Do While Not rsDep.EOF
                        ' After the reset to bounds 0..-1, UBound6 is -1, so the first dependent
                        ' gets index 0. For example, the third dependent lands in index 2.
                        RedimPreserve6(vTipoDependente, 0, UBound6(vTipoDependente, 1) + 1)
                        vTipoDependente(UBound6(vTipoDependente, 1)).tpDep = If(IsDBNull(rsDep.Fields("tpDep").Value), "", rsDep.Fields("tpDep").Value)
                        vTipoDependente(UBound6(vTipoDependente, 1)).nmDep = If(IsDBNull(rsDep.Fields("nomeDep").Value), "", rsDep.Fields("nomeDep").Value)
                        ' A null dependent birth date becomes Empty6. Otherwise the date goes
                        ' through ESO_Valida_Data.
                        vTipoDependente(UBound6(vTipoDependente, 1)).dtNascto = If(IsDBNull(rsDep.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(rsDep.Fields("dtNascto").Value))
                        ' The dependent's CPF is optional, so null and "" become Empty6.
                        vTipoDependente(UBound6(vTipoDependente, 1)).cpfDep = If(IsDBNull(rsDep.Fields("cpfDep").Value), Empty6, If(rsDep.Fields("cpfDep").Value = "", Empty6, rsDep.Fields("cpfDep").Value))
                        ' The IRRF, family allowance and incapacity flags use the "" prefix, so
                        ' null becomes "N".
                        vTipoDependente(UBound6(vTipoDependente, 1)).depIRRF = If("" & rsDep.Fields("depIRRF").Value = "S", "S", "N")
                        vTipoDependente(UBound6(vTipoDependente, 1)).depSF = If("" & rsDep.Fields("depSF").Value = "S", "S", "N")
                        vTipoDependente(UBound6(vTipoDependente, 1)).incTrab = If("" & rsDep.Fields("incTrab").Value = "S", "S", "N")
                        ' Moving to the next dependent ends the inner loop at EOF. The parent
                        ' recordset is not affected.
                        rsDep.MoveNext()
                    Loop
                    ' The complete array is attached only after all dependent rows have been read.
                    eSocial.evtTSVInicio.trabalhador.dependente = vTipoDependente
                End If
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR - Empregado Orientação nº11 de Informação de Contato ao Trabalhador 
                'Geração Arquivo XML a partir da orientação, apenas quando os campos obrigarem independente do parâmetro lGeraContatoEmp contido em vc_xlm_esociais.dat
                If Not IsDBNull(rsRecordSet.Fields("fonePrincipalContato").Value) AndAlso rsRecordSet.Fields("fonePrincipalContato").Value <> "" AndAlso
                    Not IsDBNull(rsRecordSet.Fields("foneAlternativoContato").Value) AndAlso rsRecordSet.Fields("foneAlternativoContato").Value <> "" AndAlso
                    Not IsDBNull(rsRecordSet.Fields("emaiPrincipalContato").Value) AndAlso rsRecordSet.Fields("emaiPrincipalContato").Value <> "" AndAlso
                    Not IsDBNull(rsRecordSet.Fields("emaiAlternativoContato").Value) AndAlso rsRecordSet.Fields("emaiAlternativoContato").Value <> "" Then
                    ' The contact group is written only when all four contact columns are
                    ' non-empty. If any one is missing, the whole group is set to Nothing. Phone
                    ' numbers pass through ESO_Valida_Fone.
                    eSocial.evtTSVInicio.trabalhador.contato.fonePrinc = If(IsDBNull(rsRecordSet.Fields("fonePrincipalContato").Value), Empty6, If(rsRecordSet.Fields("fonePrincipalContato").Value = "", Empty6, ESO_Valida_Fone("" & rsRecordSet.Fields("fonePrincipalContato").Value)))
                    eSocial.evtTSVInicio.trabalhador.contato.foneAlternat = If(IsDBNull(rsRecordSet.Fields("foneAlternativoContato").Value), Empty6, If(rsRecordSet.Fields("foneAlternativoContato").Value = "", Empty6, ESO_Valida_Fone("" & rsRecordSet.Fields("foneAlternativoContato").Value)))
                    eSocial.evtTSVInicio.trabalhador.contato.emailPrinc = If(IsDBNull(rsRecordSet.Fields("emaiPrincipalContato").Value), Empty6, If(rsRecordSet.Fields("emaiPrincipalContato").Value = "", Empty6, rsRecordSet.Fields("emaiPrincipalContato").Value))
                    eSocial.evtTSVInicio.trabalhador.contato.emailAlternat = If(IsDBNull(rsRecordSet.Fields("emaiAlternativoContato").Value), Empty6, If(rsRecordSet.Fields("emaiAlternativoContato").Value = "", Empty6, rsRecordSet.Fields("emaiAlternativoContato").Value))
                Else
                    ' Setting contato to Nothing drops the group, so partial contact data is never
                    ' sent.
                    eSocial.evtTSVInicio.trabalhador.contato = Nothing
                End If
                '///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR - Empregado Orientação 22 dos indicativos CAD, conseguirá saber qual é o tipo de cadastro para geração do xml
                eSocial.evtTSVInicio.infoTSVInicio.cadIni = If(IsDBNull(rsRecordSet.Fields("cadIni").Value), "", rsRecordSet.Fields("cadIni").Value)
                eSocial.evtTSVInicio.infoTSVInicio.codCateg = If(IsDBNull(rsRecordSet.Fields("codCateg").Value), 0, rsRecordSet.Fields("codCateg").Value)
                ' The start date comes from DtAdmissao, and null becomes Empty6.
                eSocial.evtTSVInicio.infoTSVInicio.dtInicio = If(IsDBNull(rsRecordSet.Fields("DtAdmissao").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("DtAdmissao").Value))
                ' codCateg is compared as text. natAtividade applies only to categories 201, 202,
                ' 401, 731, 734 and 738. Inside this branch, a null or 0 natAtividade becomes
                ' Empty6 while the Specified flag stays True.
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso (rsRecordSet.Fields("codCateg").Value = "201" OrElse rsRecordSet.Fields("codCateg").Value = "202" OrElse rsRecordSet.Fields("codCateg").Value = "401" OrElse rsRecordSet.Fields("codCateg").Value = "731" OrElse rsRecordSet.Fields("codCateg").Value = "734" OrElse rsRecordSet.Fields("codCateg").Value = "738") Then
                    eSocial.evtTSVInicio.infoTSVInicio.natAtividadeSpecified = True
                    eSocial.evtTSVInicio.infoTSVInicio.natAtividade = If(IsDBNull(rsRecordSet.Fields("natAtividade").Value), Empty6, If(rsRecordSet.Fields("natAtividade").Value = 0, Empty6, rsRecordSet.Fields("natAtividade").Value))
                Else
                    ' For every other category, or a null category, the flag is False and the
                    ' value is Empty6.
                    eSocial.evtTSVInicio.infoTSVInicio.natAtividadeSpecified = False
                    eSocial.evtTSVInicio.infoTSVInicio.natAtividade = Empty6
                End If
                'Adicionada categoria 305 - Trab. temporário (Lei 6019/74)
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso (rsRecordSet.Fields("codCateg").Value = "201" OrElse rsRecordSet.Fields("codCateg").Value = "202" OrElse rsRecordSet.Fields("codCateg").Value = "701" OrElse rsRecordSet.Fields("codCateg").Value = "711" OrElse rsRecordSet.Fields("codCateg").Value = "712" OrElse rsRecordSet.Fields("codCateg").Value = "721" OrElse rsRecordSet.Fields("codCateg").Value = "722" OrElse rsRecordSet.Fields("codCateg").Value = "723" OrElse rsRecordSet.Fields("codCateg").Value = "731" OrElse rsRecordSet.Fields("codCateg").Value = "734" OrElse rsRecordSet.Fields("codCateg").Value = "738" Or rsRecordSet.Fields("codCateg").Value = "305" OrElse rsRecordSet.Fields("codCateg").Value = "902" OrElse rsRecordSet.Fields("codCateg").Value = "410") Then
                    ' cargoFuncao is built only for the listed categories and only when CodCargo
                    ' is filled. For example, category "305" with an empty CodCargo gets no
                    ' cargoFuncao.
                    If Not IsDBNull(rsRecordSet.Fields("CodCargo").Value) AndAlso rsRecordSet.Fields("CodCargo").Value <> "" Then
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.cargoFuncao.codCargo = If(IsDBNull(rsRecordSet.Fields("CodCargo").Value), "", rsRecordSet.Fields("CodCargo").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.cargoFuncao.codFuncao = If(IsDBNull(rsRecordSet.Fields("CodFuncao").Value), Empty6, If(rsRecordSet.Fields("CodFuncao").Value = "", Empty6, rsRecordSet.Fields("CodFuncao").Value))
                    Else
                        ' Within the eligible categories, a missing job code removes the
                        ' cargoFuncao group.
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.cargoFuncao = Nothing
                    End If
                Else
                    ' Categories outside the list never carry cargoFuncao.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.cargoFuncao = Nothing
                End If
                'Alterada validação do info remunerações pois estava sendo gerado por default os campos!!!
                'Carga inicial 09/03/2020
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso (rsRecordSet.Fields("codCateg").Value = "721" OrElse rsRecordSet.Fields("codCateg").Value = "722" OrElse rsRecordSet.Fields("codCateg").Value = "723" OrElse rsRecordSet.Fields("codCateg").Value = "771" OrElse rsRecordSet.Fields("codCateg").Value = "305") Then
                    ' Remuneration is built only for categories 721, 722, 723, 771 and 305. The
                    ' fixed salary is formatted by ESO_Valida_Valor with 2 decimals, and a null
                    ' salary becomes 0.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.remuneracao.vrSalFx = If(IsDBNull(rsRecordSet.Fields("vlrSalFixo").Value), 0, ESO_Valida_Valor(rsRecordSet.Fields("vlrSalFixo").Value, 2))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.remuneracao.undSalFixo = If(IsDBNull(rsRecordSet.Fields("unidSalFixo").Value), 0, rsRecordSet.Fields("unidSalFixo").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.remuneracao.dscSalVar = If(IsDBNull(rsRecordSet.Fields("descSalVariavel").Value), Empty6, If(rsRecordSet.Fields("descSalVariavel").Value = "", Empty6, rsRecordSet.Fields("descSalVariavel").Value))
                Else
                    ' For every other category, the remuneration group is removed.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.remuneracao = Nothing
                End If
                'Profissional contratado temporariamente Lei 6019/74 esta categoria não deve gerar o campo optanteFGTS
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso VB.Left(rsRecordSet.Fields("codCateg").Value, 2) <> "90" Then
                    ' FGTS is built only when the category does not start with "90", which
                    ' excludes for example "901" and "902", and only when dtOpcaoFGTS is not null.
                    ' Otherwise the fgts group is Nothing.
                    If Not IsDBNull(rsRecordSet.Fields("dtOpcaoFGTS").Value) Then
                        ' A null option indicator becomes 0.
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts.opcFGTS = If(IsDBNull(rsRecordSet.Fields("optanteFGTS").Value), 0, rsRecordSet.Fields("optanteFGTS").Value)
                        ' This date test also requires IsDate, so a non-date text leaves
                        ' dtOpcFGTSSpecified False.
                        If Not IsDBNull(rsRecordSet.Fields("dtOpcaoFGTS").Value) AndAlso IsDate(rsRecordSet.Fields("dtOpcaoFGTS").Value) Then
                            eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts.dtOpcFGTSSpecified = True
                        Else
                            eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts.dtOpcFGTSSpecified = False
                        End If
                        ' The option date is still converted by ESO_Valida_Data even when the
                        ' Specified flag is False.
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts.dtOpcFGTS = If(IsDBNull(rsRecordSet.Fields("dtOpcaoFGTS").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtOpcaoFGTS").Value))
                    Else
                        ' A null option date removes the FGTS group.
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts = Nothing
                    End If
                Else
                    ' A category starting with "90", or a null category, removes the FGTS group.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.fgts = Nothing
                End If
                'infoDirigenteSindical
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso rsRecordSet.Fields("codCateg").Value = "401" Then
                    ' The union-leader group exists only for category 401. Its origin category
                    ' falls back to 0, and its origin CNPJ and registration become Empty6 when
                    ' empty.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoDirigenteSindical.categOrig = If(IsDBNull(rsRecordSet.Fields("codCategOrigemTSVDS").Value), 0, rsRecordSet.Fields("codCategOrigemTSVDS").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoDirigenteSindical.cnpjOrigem = If(IsDBNull(rsRecordSet.Fields("cnpjOrigemTSVDS").Value), Empty6, If(rsRecordSet.Fields("cnpjOrigemTSVDS").Value = "", Empty6, rsRecordSet.Fields("cnpjOrigemTSVDS").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoDirigenteSindical.dtAdmOrig = If(IsDBNull(rsRecordSet.Fields("dtAdmissaoOrigemTSVDS").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtAdmissaoOrigemTSVDS").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoDirigenteSindical.matricOrig = If(IsDBNull(rsRecordSet.Fields("matricOrigemTSVDS").Value), Empty6, If(rsRecordSet.Fields("matricOrigemTSVDS").Value = "", Empty6, rsRecordSet.Fields("matricOrigemTSVDS").Value))
                Else
                    ' For every other category, the union-leader group is removed.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoDirigenteSindical = Nothing
                End If
                'infoTrabCedido
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso rsRecordSet.Fields("codCateg").Value = "410" Then
                    ' The ceded-worker group exists only for category 410. Its numeric codes fall
                    ' back to 0 and its text fields to "".
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig = If(IsDBNull(rsRecordSet.Fields("categOrigemCedente").Value), 0, rsRecordSet.Fields("categOrigemCedente").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.cnpjCednt = If(IsDBNull(rsRecordSet.Fields("cnpjCedente").Value), "", rsRecordSet.Fields("cnpjCedente").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.matricCed = If(IsDBNull(rsRecordSet.Fields("matriculaCedente").Value), "", rsRecordSet.Fields("matriculaCedente").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.dtAdmCed = If(IsDBNull(rsRecordSet.Fields("dtAdmissaoCedente").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtAdmissaoCedente").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.tpRegTrab = If(IsDBNull(rsRecordSet.Fields("tpRegTrabCedente").Value), 0, rsRecordSet.Fields("tpRegTrabCedente").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.tpRegPrev = If(IsDBNull(rsRecordSet.Fields("tpRegPrevCedente").Value), 0, rsRecordSet.Fields("tpRegPrevCedente").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido.infOnus = If(IsDBNull(rsRecordSet.Fields("infoOnusCedente").Value), 0, rsRecordSet.Fields("infoOnusCedente").Value)
                Else
                    ' For every other category, the ceded-worker group is removed.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoTrabCedido = Nothing
                End If
                'infoEstagiario
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) AndAlso rsRecordSet.Fields("codCateg").Value = "901" Then
                    ' The intern group exists only for category 901. Inside it, the integration
                    ' agent and the supervisor are each optional subgroups.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.natEstagio = If(IsDBNull(rsRecordSet.Fields("natEstagioTSVES").Value), "", rsRecordSet.Fields("natEstagioTSVES").Value)
                    ' nivEstagio uses Val on the text form. A null value therefore becomes Val("")
                    ' = 0, and "2" becomes 2.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.nivEstagio = Val("" & rsRecordSet.Fields("nivEstagioTSVES").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.areaAtuacao = If(IsDBNull(rsRecordSet.Fields("areaAtuacaoTSVES").Value), Empty6, If(rsRecordSet.Fields("areaAtuacaoTSVES").Value = "", Empty6, rsRecordSet.Fields("areaAtuacaoTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.nrApol = If(IsDBNull(rsRecordSet.Fields("nrApoliceTSVES").Value), Empty6, If(rsRecordSet.Fields("nrApoliceTSVES").Value = "", Empty6, rsRecordSet.Fields("nrApoliceTSVES").Value))
                    ' A null or zero grant amount leaves vlrBolsaSpecified False. The value line
                    ' uses the same test, so a zero grant becomes Empty6.
                    If IsDBNull(rsRecordSet.Fields("vlrBolsaTSVES").Value) OrElse rsRecordSet.Fields("vlrBolsaTSVES").Value = 0 Then
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.vlrBolsaSpecified = False
                    Else
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.vlrBolsaSpecified = True
                    End If
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.vlrBolsa = If(IsDBNull(rsRecordSet.Fields("vlrBolsaTSVES").Value), Empty6, If(rsRecordSet.Fields("vlrBolsaTSVES").Value = 0, Empty6, ESO_Valida_Valor(rsRecordSet.Fields("vlrBolsaTSVES").Value, 2)))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.dtPrevTerm = If(IsDBNull(rsRecordSet.Fields("dtPrevistoTerminoTSVES").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtPrevistoTerminoTSVES").Value))
                    ' The school's CNPJ, address parts, CEP, municipality and state are optional,
                    ' so each becomes Empty6 when null or empty. Only nmRazao falls back to "".
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.cnpjInstEnsino = If(IsDBNull(rsRecordSet.Fields("cnpjInstEnsinoTSVES").Value), Empty6, If(rsRecordSet.Fields("cnpjInstEnsinoTSVES").Value = "", Empty6, rsRecordSet.Fields("cnpjInstEnsinoTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.nmRazao = If(IsDBNull(rsRecordSet.Fields("nomeRazaoInstEnsTSVES").Value), "", rsRecordSet.Fields("nomeRazaoInstEnsTSVES").Value)
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.dscLograd = If(IsDBNull(rsRecordSet.Fields("descLogradouroInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("descLogradouroInstEnsTSVES").Value = "", Empty6, rsRecordSet.Fields("descLogradouroInstEnsTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.nrLograd = If(IsDBNull(rsRecordSet.Fields("nrLogradouroInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("nrLogradouroInstEnsTSVES").Value = "", Empty6, rsRecordSet.Fields("nrLogradouroInstEnsTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.bairro = If(IsDBNull(rsRecordSet.Fields("bairroInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("bairroInstEnsTSVES").Value = "", Empty6, rsRecordSet.Fields("bairroInstEnsTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.cep = If(IsDBNull(rsRecordSet.Fields("cepInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("cepInstEnsTSVES").Value = "", Empty6, rsRecordSet.Fields("cepInstEnsTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.codMunic = If(IsDBNull(rsRecordSet.Fields("codMunicipioInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("codMunicipioInstEnsTSVES").Value = "", Empty6, rsRecordSet.Fields("codMunicipioInstEnsTSVES").Value))
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.instEnsino.uf = If(IsDBNull(rsRecordSet.Fields("ufInstEnsTSVES").Value), Empty6, If(rsRecordSet.Fields("ufInstEnsTSVES").Value = "", Empty6, CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufInstEnsTSVES").Value)))
                    ' The integration agent group is built only when its CNPJ is filled. A missing
                    ' street number is replaced with "S/N", as in the foreign address.
                    If Not IsDBNull(rsRecordSet.Fields("cnpjAgIntTSVES").Value) AndAlso rsRecordSet.Fields("cnpjAgIntTSVES").Value <> "" Then
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.cnpjAgntInteg = If(IsDBNull(rsRecordSet.Fields("cnpjAgIntTSVES").Value), "", rsRecordSet.Fields("cnpjAgIntTSVES").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.nmRazao = If(IsDBNull(rsRecordSet.Fields("nomeRazaoAgIntTSVES").Value), "", rsRecordSet.Fields("nomeRazaoAgIntTSVES").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.dscLograd = If(IsDBNull(rsRecordSet.Fields("descLogradouroAgIntTSVES").Value), "", rsRecordSet.Fields("descLogradouroAgIntTSVES").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.nrLograd = If(IsDBNull(rsRecordSet.Fields("nrLogradouroAgIntTSVES").Value), "S/N", If(rsRecordSet.Fields("nrLogradouroAgIntTSVES").Value = "", "S/N", rsRecordSet.Fields("nrLogradouroAgIntTSVES").Value))
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.bairro = If(IsDBNull(rsRecordSet.Fields("bairroAgIntTSVES").Value), Empty6, If(rsRecordSet.Fields("bairroAgIntTSVES").Value = "", Empty6, rsRecordSet.Fields("bairroAgIntTSVES").Value))
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.cep = If(IsDBNull(rsRecordSet.Fields("cepAgIntTSVES").Value), "", rsRecordSet.Fields("cepAgIntTSVES").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.codMunic = If(IsDBNull(rsRecordSet.Fields("codMunicipioAgIntTSVES").Value), Empty6, If(rsRecordSet.Fields("codMunicipioAgIntTSVES").Value = "", Empty6, rsRecordSet.Fields("codMunicipioAgIntTSVES").Value))
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao.uf = If(IsDBNull(rsRecordSet.Fields("ufAgIntTSVES").Value), "", CR_f77GetUFeSocial("" & rsRecordSet.Fields("ufAgIntTSVES").Value))
                    Else
                        ' Without an agent CNPJ, the integration agent subgroup is removed.
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.ageIntegracao = Nothing
                    End If
                    ' The supervisor subgroup is built only when the coordinator's CPF is filled.
                    If Not IsDBNull(rsRecordSet.Fields("cpfCoordenadorTSVES").Value) AndAlso rsRecordSet.Fields("cpfCoordenadorTSVES").Value <> "" Then
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.supervisorEstagio.cpfSupervisor = If(IsDBNull(rsRecordSet.Fields("cpfCoordenadorTSVES").Value), "", rsRecordSet.Fields("cpfCoordenadorTSVES").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.supervisorEstagio.nmSuperv = If(IsDBNull(rsRecordSet.Fields("nomeCoordenadorTSVES").Value), "", rsRecordSet.Fields("nomeCoordenadorTSVES").Value)
                    Else
                        eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario.supervisorEstagio = Nothing
                    End If
                Else
                    ' For every category other than 901, the whole intern group is removed.
                    eSocial.evtTSVInicio.infoTSVInicio.infoComplementares.infoEstagiario = Nothing
                End If
                '///////////////////////////////////////////////////////////////////////////////
                'ESO_CAD_TRABALHADOR, informação da categoria testada que não faz parte das categorias com campos obrigatórios para alteração após geração inicial, setados abaixo
                'Diante do tipo do cadastro, se inclusão (1), alteração(2) ou exclusão(3)!!!
                'Início e Fim de  alteração do Cadastro inicial de Vínculo!!!
                Select Case True
                    ' The CPF change group is built only when cpfAntMD holds a value. Its date
                    ' falls back to Empty6 and its remark to "".
                    Case Not IsDBNull(rsRecordSet.Fields("cpfAntMD").Value) AndAlso rsRecordSet.Fields("cpfAntMD").Value <> ""
                        eSocial.evtTSVInicio.infoTSVInicio.mudancaCPF.cpfAnt = If(IsDBNull(rsRecordSet.Fields("cpfAntMD").Value), "", rsRecordSet.Fields("cpfAntMD").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.mudancaCPF.dtAltCPF = If(IsDBNull(rsRecordSet.Fields("dtAltCPFMD").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtAltCPFMD").Value))
                        eSocial.evtTSVInicio.infoTSVInicio.mudancaCPF.observacao = If(IsDBNull(rsRecordSet.Fields("observacaoMD").Value), "", rsRecordSet.Fields("observacaoMD").Value)
                    Case Else
                        ' Without a previous CPF, mudancaCPF is removed.
                        eSocial.evtTSVInicio.infoTSVInicio.mudancaCPF = Nothing
                End Select
                'Categorias sem informações complementares
                If Not IsDBNull(rsRecordSet.Fields("codCateg").Value) Then
                    ' Categories 734, 738, 741, 751, 761, 771 and 781 lose infoComplementares
                    ' entirely. This must run after the blocks above, because they assign members
                    ' of infoComplementares and would fail on Nothing.
                    Select Case rsRecordSet.Fields("codCateg").Value
                        Case "734", "738", "741", "751", "761", "771", "781"
                            eSocial.evtTSVInicio.infoTSVInicio.infoComplementares = Nothing
                    End Select
                End If
                Select Case True
                    ' The leave group is built only when dtIniAfast is a valid date. The leave
                    ' reason then falls back to "" when null.
                    Case Not IsDBNull(rsRecordSet.Fields("dtIniAfast").Value) AndAlso IsDate(rsRecordSet.Fields("dtIniAfast").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.afastamento.dtIniAfast = If(IsDBNull(rsRecordSet.Fields("dtIniAfast").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtIniAfast").Value))
                        eSocial.evtTSVInicio.infoTSVInicio.afastamento.codMotAfast = If(IsDBNull(rsRecordSet.Fields("CodMotAfast").Value), "", rsRecordSet.Fields("CodMotAfast").Value)
                    Case Else
                        ' Without a valid leave start date, the afastamento group is removed.
                        eSocial.evtTSVInicio.infoTSVInicio.afastamento = Nothing
                End Select
                Select Case True
                    ' The termination group is built only when dtDeslig is a valid date, so a null
                    ' termination date removes it.
                    Case Not IsDBNull(rsRecordSet.Fields("dtDeslig").Value) AndAlso IsDate(rsRecordSet.Fields("dtDeslig").Value)
                        eSocial.evtTSVInicio.infoTSVInicio.termino.dtTerm = If(IsDBNull(rsRecordSet.Fields("dtDeslig").Value), Empty6, ESO_Valida_Data(rsRecordSet.Fields("dtDeslig").Value))
                    Case Else
                        eSocial.evtTSVInicio.infoTSVInicio.termino = Nothing
                End Select
                'VALIDAR SE O CAMINHO DESTINO FOI INFORMADO !!!!
                If gCaminhoGeraXMLeSocial = "" Then
                    ' Without the destination path from company parameter 4, the run stops on the
                    ' first row before any file is written. Progress is closed and both recordsets
                    ' are released.
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation + vbOKOnly, Nothing)
                    oProgresso.CR_Termina()
                    rsRecordSet.Close()
                    rsRecordSet = Nothing
                    If Not rsDep Is Nothing Then rsDep.Close()
                    rsDep = Nothing
                    Exit Sub
                Else
                    'VALIDAR SE A PASTA DESTINO EXISTE !!!!
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        ' When Dir6 finds no folder, MkDir creates only the last level of the
                        ' path. A missing parent folder raises an error, which TrataErro handles.
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                    '----
                    'Atribui caminho destino para geração arquivo XML
                    oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                    '//////////////////////////////////////////////////////
                    'Chama método de geração XML
                    iRetGerarXML = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.eSocialTSVInicio, eSocial)
                    'Se não ocorreu erro de geração XML, assina o arquivo
                    If iRetGerarXML = 0 Then
                        'Chama método para assinar arquivo XML passando o parâmetro arquivo XML origem, o serial do certificado digital e
                        'Diretório do certificado digital
                        iRetAssinarXML = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2300_" & If(IsDBNull(rsRecordSet.Fields("idEvento").Value), "", rsRecordSet.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If
                    'Mostra progressão de registros do laço por casos específicos do loop
                    oProgresso.CR_iTituloProcesso = "Processando... "
                    ' The window titles are set again on every row before the progress bar is
                    ' updated.
                    oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                    ' Progress is the row position times dPercInc. For example, with 4 rows, the
                    ' second row shows 2 × 25 = 50.
                    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", lNumContagem * dPercInc)
                    'Ocorre erro na geração arquivo XML?
                    If iRetGerarXML <> 0 Then 'Houve algum erro?
                        ' A generation failure records the idEvento and the HGERA code, clears
                        ' bGerouArq and leaves the row unflagged, and the loop then continues with
                        ' the next row.
                        bGerouArq = False
                        sMsgErro &= " " & rsRecordSet.Fields("idEvento").Value & " - HGERA " & iRetGerarXML
                        'Ocorre erro na assinatura arquivo XML?
                    ElseIf iRetAssinarXML <> 0 Then 'Houve algum erro?
                        ' A signing failure is recorded the same way with the HASSINA code. The
                        ' row stays unflagged.
                        bGerouArq = False
                        sMsgErro &= " " & rsRecordSet.Fields("idEvento").Value & " - HASSINA " & iRetAssinarXML
                    Else
                        '1) Empregado Orientação nº 2 de Carga Evento (S)imultâneo (não funciona para parcial ,toda a carga deve ser efetuada)
                        'Atualiza a tabela de origem o campo exportação S=Eevento exportado conforme as condições a seguir:
                        sSQL = ""
                        ' The exported flag is set on the rows matching the selected date, time,
                        ' company, event S-2300 and this row's idEvento.
                        sSQL = sSQL & " UPDATE ESO_CAD_TRABALHADOR SET "
                        sSQL = sSQL & " Exportado = $[S] "                                      'Evento Exportado
                        sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)     'Data da geração do arquivo magnético
                        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]" 'Hora da geração do arquivo magnético
                        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"   'Cód da Empresa
                        sSQL = sSQL & " AND Evento = $[S-2300]"                                 'Indentificação do evento
                        'Chave da tabela origem (ESO_CAD_TRABALHADOR)
                        sSQL &= " AND idEvento = $[" & rsRecordSet.Fields("idEvento").Value & "]"
                        'Monta SQL para Atualização na Tabela Origem ESO_CAD_TRABALHADOR
                        If oSQL.CR_Traduz(sSQL, False) Then
                            ' The record is marked exported only after its XML was built and
                            ' signed. A failure leaves it unmarked, so when the filial parameter
                            ' is "1" the next run selects it again.
                            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                        Else
                            ' A translation failure here stops the whole run after closing both
                            ' recordsets. Rows flagged in earlier iterations keep their S, and
                            ' later rows are not processed.
                            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            rsRecordSet.Close()
                            rsDep.Close()
                            Exit Sub
                        End If
                    End If
                End If
                'Próximo Registro
                rsRecordSet.MoveNext()
            Loop
        End If
        'Mostra progressão de registros do laço por casos específicos do loop
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        ' The bar is forced to 100 and closed even when no row was selected.
        oProgresso.CR_Termina()
        ' DoEvents6 lets pending window messages run, so the progress window finishes closing
        ' before the message box appears.
        DoEvents6()
        ' bGerouArq is False when no rows were selected or when any row failed. With no rows,
        ' sMsgErro is empty, so the warning carries no detail.
        If bGerouArq Then
            ' Writing the S-2300 generation control record happens only on the success path.
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", vbInformation + vbOKOnly, Nothing)
            '//////////////////////////////////////////////////////////////////////////
            'Gravação Controle Geração Arquivo para o Evento
            oModObj.CR_f77CtrGerEventoSet("S-2300")
        Else
            ' The collected per-row error codes are appended to the warning text.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, vbExclamation + vbOKOnly, Nothing)
        End If
        'Fecha recordset
        If Not rsRecordSet Is Nothing Then rsRecordSet.Close()
        rsRecordSet = Nothing
        If Not rsDep Is Nothing Then rsDep.Close()
        rsDep = Nothing
11790:
11795:
11800:
11805:
11810:
        ' Exit Sub keeps the normal path from falling into the error handler.
        Exit Sub
TrataErro:
        ' Erl() reports the last numeric line label reached before the error, so the message
        ' locates the failing section.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
        ' Whichever recordsets were opened are closed before leaving after an error.
        If Not rsRecordSet Is Nothing Then rsRecordSet.Close()
        If Not rsDep Is Nothing Then rsDep.Close()
        Exit Sub
        Resume
    End Sub
End Class
