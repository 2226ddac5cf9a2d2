Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods

Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Exports the S-2205 events for the generation chosen in lstLista. It reads the first 10
    ''' characters of lstLista.Text as the date and the 8 characters from position 14 as the time,
    ''' so the 3 characters between them are skipped. It stops silently without the execution
    ''' privilege. Each worker row is marked Exportado = 'S' only after its XML was built and
    ''' signed, so a row whose XML or signing fails stays unmarked.
    ''' </summary>
    Private Sub pGeraXML2205()

        ' Reused for three statements: the main SELECT, the per-worker dependant SELECT and the
        ' per-row UPDATE. Each is rebuilt from "" before use, so none carries text from the
        ' previous one. Every statement goes through oSQL.CR_Traduz, and only its CR_SQLGerado
        ' output is executed.
        Dim sSQL As String = ""
        ' Holds the worker rows for the chosen generation. It stays open for the whole loop, and
        ' each exit path closes it: the normal end, each early Exit Sub and the error handler.
        Dim oRs As ADODB.Recordset
        ' Created anew at the top of every loop pass. Sections that one worker sets to Nothing
        ' (CTPS, RG, trabEstrangeiro, contato and so on) therefore start again from the class
        ' defaults for the next worker instead of staying empty.
        Dim vControle As HGeraXML.ns_evtAltCadastral.eSocial
        ' Created once before the loop and reused for every Brazilian-address worker. Each pass
        ' rewrites all eight of its fields before it is attached to endereco.Item, so no value
        ' from an earlier worker survives. A blank or null number becomes "S/N".
        Dim vEnderecoBR As New HGeraXML.ns_evtAltCadastral.TEnderecoBrasil
        ' Used instead of the Brazilian address whenever paisResidenciaEndExt is non-null and
        ' non-empty. Like vEnderecoBR it is a single instance, with all its fields rewritten each
        ' time it is chosen.
        Dim vEnderecoEXT As New HGeraXML.ns_evtAltCadastral.TEnderecoExterior
        ' CaminhoArquivo is set to gCaminhoGeraXMLeSocial on every row just before GerarArquivo.
        ' The loop treats a return of 0 as success.
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        ' Holds the GerarArquivo result that decides whether a row is signed and marked. The error
        ' branches also store the return of oErr.CR_ExibeErros in it, but that value is not read
        ' afterwards because those branches leave the Sub.
        Dim iRetorno_HGerarXML As Short
        ' Collects one entry per failed row, each made of a space, the idEvento, then " - HGERA "
        ' or " - HASSINA " and the return code. It is appended to the final warning, so two
        ' failures give text such as " ID1 - HGERA 3 ID2 - HASSINA 5".
        Dim sMsgRegistroErro As String = ""
        ' Obtained from ESO_ContaReg with the same date, time, company and sUsaRetEnv used by the
        ' main query. It serves only to size each progress step through vPerc.
        Dim iQtdRegistrosGerados As Integer
        ' A one-based count of rows processed so far, multiplied by vPerc for the progress bar. It
        ' is a Short, so a generation with more than 32767 rows raises an overflow that goes to
        ' TrataErro.
        Dim iContRegistrosGerados As Short
        ' Starts False and becomes True only when the query returns at least one row; any failed
        ' row turns it False again. An empty generation and a partly failed one therefore both end
        ' in the "no XML generated" warning, and only a run with every row succeeding updates the
        ' control record through CR_f77CtrGerEventoSet.
        Dim bSucesso As Boolean
        ' The percentage added per row. For example, 8 rows give 12.5, so the third row sets the
        ' bar to 37.5. With a count of 0 it stays 0, and the bar jumps straight to 100 at the end.
        Dim vPerc As Double
        ' Reset to an empty array with Redim6(..., 0, -1) and then grown by one slot per dependant
        ' row, so UBound6 always points at the slot being filled. It is attached to dependente
        ' only when the worker has at least one dependant; otherwise the fresh vControle keeps its
        ' default.
        Dim vDependente() As HGeraXML.ns_evtAltCadastral.TDependente
        ' Reopened for every worker with a query keyed by that worker's DataGeracao, HoraGeracao,
        ' CodEmpresa and chvIdentificacao, ordered by NroDependente so the array follows that
        ' order. It is closed after each use, before the next worker reopens it.
        Dim oRsDep As ADODB.Recordset
        ' Signs the file written by oGeraXML, using the certificate serial and path held in
        ' vSerialCertificado and vCaminhoCertificado.
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        ' Assigned only when GerarArquivo returned 0 on the current row. The ElseIf that tests it
        ' is reached only in that same case, so a value left over from an earlier row is never
        ' read.
        Dim iRetorno_AssinaXML As Short
        ' Holds the content of company parameter 630 for the responsible branch, or "0" when
        ' MontaSet does not return 0. Only the exact text "1" adds the not-yet-exported filter to
        ' the main query. The same value is passed to ESO_ContaReg so that the count and the row
        ' set are built under the same setting.
        Dim sUsaRetEnv As String = ""

        ' Any runtime error jumps to TrataErro, which reports Erl(). That makes the numeric labels
        ' (1000, 16000, 270000 and so on) the location shown to the user. An unlabelled statement
        ' reports the last label before it.
        On Error GoTo TrataErro

1000:   If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crevPrivExecucao, 0) Then
2000:       Exit Sub
3000:   End If
        'INICIALIZAÇÃO DO ASSINADOR DIGITAL
5000:   iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        'Validação do parâmetro que indica se o sistema usara aCBC o retorno do envio
        'Codigo do parâmetro de empresa=630
        '0 para CBC, diferente de 0 para HGERAXML, sendo o padrao 0
6000:   oParFil.FilCodEmpresa = HSIS.CodEmpresa
7000:   oParFil.FilNroFilial = iFilialResp
8000:   oParFil.FilNroSequencial = 630
9000:   oParFil.MontaSet()
10000:  If oParFil.Retorno = 0 Then
11000:      sUsaRetEnv = oParFil.FilConteudoParam
12000:  Else
13000:      sUsaRetEnv = "0"
14000:  End If

16000:  iQtdRegistrosGerados = ESO_ContaReg(Strings.Left(lstLista.Text, 10),
                                 Mid(lstLista.Text, 14, 8),
                                 HSIS.CodEmpresa,
                                 "ESO_CAD_TRABALHADOR", sUsaRetEnv)

18000:  If iQtdRegistrosGerados Then
            ' The Integer is used as a condition, so any non-zero count is True. A count of 0
            ' skips the division and leaves vPerc at 0.
            vPerc = 100 / iQtdRegistrosGerados
        End If
20000:  sSQL = ""
21000:  sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR "
22000:  sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
23000:  sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
24000:  sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
25000:  sSQL = sSQL & " AND Evento = $[S-2205]"
26000:  If sUsaRetEnv = "1" Then
            ' With parameter 630 equal to "1", rows already marked Exportado = 'S' are left out,
            ' so running the same generation again retries only rows that failed. With any other
            ' value every S-2205 row of the generation is read again, including rows already
            ' marked.
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

28000:  If oSQL.CR_Traduz(sSQL, False) Then
29000:      oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
30000:  Else
31000:      iRetorno_HGerarXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
32000:      Exit Sub
33000:  End If

34000:  If Not oRs.EOF Then

36000:      bSucesso = True

37000:      iContRegistrosGerados = 0

39000:      Do While Not oRs.EOF
57000:          'MONTA O XML
58000:          vControle = New HGeraXML.ns_evtAltCadastral.eSocial

60000:          iContRegistrosGerados = iContRegistrosGerados + 1

                ' Monta Controle
61000:          vControle.evtAltCadastral.Id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)

62000:          vControle.evtAltCadastral.ideEvento.indRetif = If(IsDBNull(oRs.Fields("indRetificacao").Value), 0, oRs.Fields("indRetificacao").Value)
63000:          If Not IsDBNull(oRs.Fields("indRetificacao").Value) AndAlso oRs.Fields("indRetificacao").Value = 2 Then
64000:              vControle.evtAltCadastral.ideEvento.nrRecibo = If(IsDBNull(oRs.Fields("nrRecibo").Value), "", oRs.Fields("nrRecibo").Value)
65000:          Else
66000:              vControle.evtAltCadastral.ideEvento.nrRecibo = Empty6
67000:          End If
68000:          vControle.evtAltCadastral.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
69000:          vControle.evtAltCadastral.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
70000:          vControle.evtAltCadastral.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)
71000:          vControle.evtAltCadastral.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
72000:          vControle.evtAltCadastral.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)
73000:          vControle.evtAltCadastral.ideTrabalhador.cpfTrab = If(IsDBNull(oRs.Fields("cpfTrab").Value), "", oRs.Fields("cpfTrab").Value)
74000:          vControle.evtAltCadastral.alteracao.dtAlteracao = If(IsDBNull(oRs.Fields("dtAlteracao").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtAlteracao").Value))
75000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nisTrab = If(IsDBNull(oRs.Fields("nisTrab").Value), Empty6, If(oRs.Fields("nisTrab").Value = "", Empty6, oRs.Fields("nisTrab").Value))
76000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nmTrab = If(IsDBNull(oRs.Fields("nomeTrab").Value), "", oRs.Fields("nomeTrab").Value)
77000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.sexo = If(IsDBNull(oRs.Fields("Sexo").Value), "", oRs.Fields("Sexo").Value)
78000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.racaCor = If(IsDBNull(oRs.Fields("RacaCor").Value), 0, oRs.Fields("RacaCor").Value)

80000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.dtNascto = If(IsDBNull(oRs.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtNascto").Value))
81000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.codMunic = If(IsDBNull(oRs.Fields("codMunicipioNascto").Value), Empty6, If(oRs.Fields("codMunicipioNascto").Value = "", Empty6, oRs.Fields("codMunicipioNascto").Value))
83000:          If (Not IsDBNull(oRs.Fields("ufNascto").Value)) AndAlso oRs.Fields("ufNascto").Value <> "" Then
84000:              vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.ufSpecified = True
85000:          Else
86000:              vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.ufSpecified = False
87000:          End If
89000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.uf = If(IsDBNull(oRs.Fields("ufNascto").Value), Empty6, If(oRs.Fields("ufNascto").Value = "", Empty6, CR_f77GetUFeSocial("" & oRs.Fields("ufNascto").Value)))

                'TABELA 11 DO ESOCIAL
90000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.paisNascto = If(IsDBNull(oRs.Fields("paisNascto").Value), "", oRs.Fields("paisNascto").Value)

                'TABELA 12 DO ESOCIAL
91000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.paisNac = If(IsDBNull(oRs.Fields("paisNacionalidade").Value), "", oRs.Fields("paisNacionalidade").Value)
92000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.nmMae = If(IsDBNull(oRs.Fields("NomeMae").Value), Empty6, If(oRs.Fields("NomeMae").Value = "", Empty6, oRs.Fields("NomeMae").Value))

93000:          vControle.evtAltCadastral.alteracao.dadosTrabalhador.nascimento.nmPai = If(IsDBNull(oRs.Fields("nomePai").Value), Empty6, If(oRs.Fields("nomePai").Value = "", Empty6, oRs.Fields("nomePai").Value))

95000:          'TABELA 13 DO ESOCIAL
                '1-SOLTEIRO
                '2-CASADO
                '3-SEPARADO JUDICIALMENTE / DIVORCIADO
                '4-VIUVO
                '5-UNIAO ESTAVEL
96000:          If (Not IsDBNull(oRs.Fields("EstadoCivil").Value)) AndAlso oRs.Fields("EstadoCivil").Value <> 0 Then
97000:              vControle.evtAltCadastral.alteracao.dadosTrabalhador.estCivSpecified = True
98000:          Else
99000:              vControle.evtAltCadastral.alteracao.dadosTrabalhador.estCivSpecified = False
100000:         End If
102000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.estCiv = If(IsDBNull(oRs.Fields("EstadoCivil").Value), Empty6, If(oRs.Fields("EstadoCivil").Value = 0, Empty6, oRs.Fields("EstadoCivil").Value))

                'TABELA 14 DO ESOCIAL
103000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.grauInstr = If(IsDBNull(oRs.Fields("grauInstrucao").Value), "", Strings.Right("0" & oRs.Fields("grauInstrucao").Value, 2))

104000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.nmSoc = If(IsDBNull(oRs.Fields("nomeSoc").Value), Empty6, If(oRs.Fields("nomeSoc").Value = "", Empty6, oRs.Fields("nomeSoc").Value))

106000:         If (Not IsDBNull(oRs.Fields("nrCtps").Value)) AndAlso oRs.Fields("nrCtps").Value <> "" Then
107000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CTPS.nrCtps = If(IsDBNull(oRs.Fields("nrCtps").Value), "", oRs.Fields("nrCtps").Value)
108000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CTPS.serieCtps = If(IsDBNull(oRs.Fields("serieCtps").Value), "", oRs.Fields("serieCtps").Value)
109000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CTPS.ufCtps = If(IsDBNull(oRs.Fields("ufCtps").Value), "", CR_f77GetUFeSocial("" & oRs.Fields("ufCtps").Value))
110000:         Else
111000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CTPS = Nothing
112000:         End If

114000:         If (Not IsDBNull(oRs.Fields("nrRIC").Value)) AndAlso oRs.Fields("nrRIC").Value <> "" Then
115000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RIC.nrRic = If(IsDBNull(oRs.Fields("nrRIC").Value), "", oRs.Fields("nrRIC").Value)
116000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RIC.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRIC").Value), "", oRs.Fields("orgaoEmissorRIC").Value)
117000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RIC.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRIC").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtExpedicaoRIC").Value))
118000:         Else
119000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RIC = Nothing
120000:         End If

122000:         If (Not IsDBNull(oRs.Fields("nrRG").Value)) AndAlso oRs.Fields("nrRG").Value <> "" Then
123000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG.nrRg = If(IsDBNull(oRs.Fields("nrRG").Value), "", oRs.Fields("nrRG").Value)
124000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRG").Value), "", oRs.Fields("orgaoEmissorRG").Value)

126000:
127000:
128000:            If Not IsDBNull(oRs.Fields("dtExpedicaoRG").Value) AndAlso IsDate6(oRs.Fields("dtExpedicaoRG").Value) Then
129000:                 vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG.dtExpedSpecified = True
130000:             Else
131000:                 vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG.dtExpedSpecified = False
132000:             End If

133000:
135000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRG").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtExpedicaoRG").Value))
136000:         Else
137000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RG = Nothing
138000:         End If

140000:         If (Not IsDBNull(oRs.Fields("nrRNE").Value)) AndAlso oRs.Fields("nrRNE").Value <> "" Then
141000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RNE.nrRne = If(IsDBNull(oRs.Fields("nrRNE").Value), "", oRs.Fields("nrRNE").Value)

142000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RNE.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRNE").Value), "", oRs.Fields("orgaoEmissorRNE").Value)

143000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RNE.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRNE").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtExpedicaoRNE").Value))
144000:         Else
145000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.RNE = Nothing
146000:         End If

148000:         If (Not IsDBNull(oRs.Fields("nrOC").Value)) AndAlso oRs.Fields("nrOC").Value <> "" Then
149000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.OC.nrOc = If(IsDBNull(oRs.Fields("nrOC").Value), "", oRs.Fields("nrOC").Value)
150000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.OC.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorOC").Value), "", oRs.Fields("orgaoEmissorOC").Value)
151000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.OC.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoOC").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtExpedicaoOC").Value))
152000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.OC.dtValid = If(IsDBNull(oRs.Fields("dtValidadeOC").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtValidadeOC").Value))
153000:         Else
154000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.OC = Nothing
155000:         End If

157000:         If (Not IsDBNull(oRs.Fields("nrCNH").Value)) AndAlso oRs.Fields("nrCNH").Value <> "" Then
158000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.nrRegCnh = If(IsDBNull(oRs.Fields("nrCNH").Value), "", oRs.Fields("nrCNH").Value)
159000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoCNH").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtExpedicaoCNH").Value))

160000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.ufCnh = If(IsDBNull(oRs.Fields("ufCNH").Value), "", CR_f77GetUFeSocial("" & oRs.Fields("ufCNH").Value))

161000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.dtValid = If(IsDBNull(oRs.Fields("dtValidadeCNH").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtValidadeCNH").Value))
162000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.dtPriHab = If(IsDBNull(oRs.Fields("dtPriHab").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtPriHab").Value))
163000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH.categoriaCnh = If(IsDBNull(oRs.Fields("categoriaCNH").Value), "", oRs.Fields("categoriaCNH").Value)
164000:         Else
165000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.documentos.CNH = Nothing
166000:         End If

                'ENDERECO NO EXTERIOR
168000:         If Not IsDBNull(oRs.Fields("paisResidenciaEndExt").Value) AndAlso oRs.Fields("paisResidenciaEndExt").Value <> "" Then
169000:             vEnderecoEXT.paisResid = If(IsDBNull(oRs.Fields("paisResidenciaEndExt").Value), "", oRs.Fields("paisResidenciaEndExt").Value)
170000:             vEnderecoEXT.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroEndExt").Value), "", oRs.Fields("descLogradouroEndExt").Value)
172000:
173000:             vEnderecoEXT.nrLograd = If(Not IsDBNull(oRs.Fields("nrLogradouroEndExt").Value), If(oRs.Fields("nrLogradouroEndExt").Value = "", "S/N", oRs.Fields("nrLogradouroEndExt").Value), "S/N")
175000:             vEnderecoEXT.complemento = If(IsDBNull(oRs.Fields("complementoEndExt").Value), Empty6, If(oRs.Fields("complementoEndExt").Value = "", Empty6, oRs.Fields("complementoEndExt").Value))
176000:             vEnderecoEXT.bairro = If(IsDBNull(oRs.Fields("bairroEndExt").Value), Empty6, If(oRs.Fields("bairroEndExt").Value = "", Empty6, oRs.Fields("bairroEndExt").Value))
177000:             vEnderecoEXT.nmCid = If(IsDBNull(oRs.Fields("nomeCidadeEndExt").Value), "", oRs.Fields("nomeCidadeEndExt").Value)
178000:             vEnderecoEXT.codPostal = If(IsDBNull(oRs.Fields("codPostalEndExt").Value), Empty6, If(oRs.Fields("codPostalEndExt").Value = "", Empty6, oRs.Fields("codPostalEndExt").Value))
179000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.endereco.Item = vEnderecoEXT
180000:         Else
                    ' ENDERECO NO BRASIL
181000:             vEnderecoBR.tpLograd = If(IsDBNull(oRs.Fields("tpLogradouroEndBR").Value), "", oRs.Fields("tpLogradouroEndBR").Value)
182000:             vEnderecoBR.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroEndBR").Value), "", oRs.Fields("descLogradouroEndBR").Value)
184000:
185000:             vEnderecoBR.nrLograd = If(Not IsDBNull(oRs.Fields("nrLogradouroEndBR").Value), If(oRs.Fields("nrLogradouroEndBR").Value = "", "S/N", oRs.Fields("nrLogradouroEndBR").Value), "S/N")
187000:             vEnderecoBR.complemento = If(IsDBNull(oRs.Fields("complementoEndBR").Value), Empty6, If(oRs.Fields("complementoEndBR").Value = "", Empty6, oRs.Fields("complementoEndBR").Value))
188000:             vEnderecoBR.bairro = If(IsDBNull(oRs.Fields("bairroEndBR").Value), Empty6, If(oRs.Fields("bairroEndBR").Value = "", Empty6, oRs.Fields("bairroEndBR").Value))
189000:             vEnderecoBR.cep = If(IsDBNull(oRs.Fields("cepEndBR").Value), "", oRs.Fields("cepEndBR").Value)
190000:             vEnderecoBR.codMunic = If(IsDBNull(oRs.Fields("codMunicipioEndBR").Value), "", oRs.Fields("codMunicipioEndBR").Value)
191000:             vEnderecoBR.uf = If(IsDBNull(oRs.Fields("ufEndBR").Value), "", CR_f77GetUFeSocial("" & oRs.Fields("ufEndBR").Value))
192000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.endereco.Item = vEnderecoBR
193000:         End If
195000:         If Not IsNull6(oRs.Fields("dtChegadaEstrang").Value) AndAlso IsDate(oRs.Fields("dtChegadaEstrang").Value) Then
197000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro.dtChegadaSpecified = True
199000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro.dtChegada = If(IsDBNull(oRs.Fields("dtChegadaEstrang").Value), Empty6, ESO_Valida_Data(oRs.Fields("dtChegadaEstrang").Value))
200000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro.classTrabEstrang = If(IsDBNull(oRs.Fields("classTrabEstrang").Value), 0, oRs.Fields("classTrabEstrang").Value)
201000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro.casadoBr = If(oRs.Fields("casadoBrEstrang").Value = "S", "S", "N")
202000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro.filhosBr = If(oRs.Fields("filhosBrEstrang").Value = "S", "S", "N")
203000:         Else
204000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.trabEstrangeiro = Nothing
205000:         End If

                'Info Deficiente
207000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.defFisica = If("" & oRs.Fields("defMotoraInfoDefic").Value = "S", "S", "N")
208000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.defVisual = If("" & oRs.Fields("defVisualInfoDefic").Value = "S", "S", "N")
209000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.defAuditiva = If("" & oRs.Fields("defAuditivaInfoDefic").Value = "S", "S", "N")
210000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.defMental = If("" & oRs.Fields("defMentalInfoDefic").Value = "S", "S", "N")
211000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.defIntelectual = If("" & oRs.Fields("defIntelectualInfoDefic").Value = "S", "S", "N")
212000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.reabReadap = If("" & oRs.Fields("reabilitacaoInfoDefic").Value = "S", "S", "N")
213000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.infoCota = If(oRs.Fields("infoCota").Value = "S", "S", "N")
214000:         vControle.evtAltCadastral.alteracao.dadosTrabalhador.infoDeficiencia.observacao = If(IsDBNull(oRs.Fields("ObservacaoInfoDefic").Value), Empty6, If(oRs.Fields("ObservacaoInfoDefic").Value = "", Empty6, oRs.Fields("ObservacaoInfoDefic").Value))

                'Dependentes

216000:         sSQL = ""
217000:         sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR_DEP "
218000:         sSQL = sSQL & " WHERE DataGeracao = @" & oRs.Fields("DataGeracao").Value
219000:         sSQL = sSQL & " AND HoraGeracao = $[" & oRs.Fields("HoraGeracao").Value & "]"
220000:         sSQL = sSQL & " AND CodEmpresa = $[" & oRs.Fields("CodEmpresa").Value & "]"
221000:         sSQL = sSQL & " AND chvIdentificacao = $[" & oRs.Fields("chvIdentificacao").Value & "]"
222000:         sSQL = sSQL & " ORDER BY NroDependente ASC "

224000:         If oSQL.CR_Traduz(sSQL, False) Then
225000:             oRsDep = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
226000:         Else
227000:             iRetorno_HGerarXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    ' When the dependant query cannot be translated, the progress window and the
                    ' worker recordset are closed before leaving. The final message is not shown,
                    ' and rows marked earlier in the loop stay marked.
                    oProgresso.CR_Termina()
                    oRs.Close()
228000:             Exit Sub
229000:         End If

231000:         If Not oRsDep.EOF Then
232000:             Redim6(vDependente, 0, -1)
233000:             Do While Not oRsDep.EOF
234000:                 RedimPreserve6(vDependente, 0, UBound6(vDependente, 1) + 1)
235000:                 vDependente(UBound6(vDependente, 1)).tpDep = If(IsDBNull(oRsDep.Fields("tpDep").Value), "", oRsDep.Fields("tpDep").Value)
236000:                 vDependente(UBound6(vDependente, 1)).nmDep = If(IsDBNull(oRsDep.Fields("nomeDep").Value), "", oRsDep.Fields("nomeDep").Value)
237000:                 vDependente(UBound6(vDependente, 1)).dtNascto = If(IsDBNull(oRsDep.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(oRsDep.Fields("dtNascto").Value))
238000:                 vDependente(UBound6(vDependente, 1)).cpfDep = If(IsDBNull(oRsDep.Fields("cpfDep").Value), Empty6, If(oRsDep.Fields("cpfDep").Value = "", Empty6, oRsDep.Fields("cpfDep").Value))
239000:                 vDependente(UBound6(vDependente, 1)).depIRRF = If("" & oRsDep.Fields("depIRRF").Value = "S", "S", "N")
240000:                 vDependente(UBound6(vDependente, 1)).depSF = If("" & oRsDep.Fields("depSF").Value = "S", "S", "N")

241000:                 ' DADOS OBRIGATORIOS NO ESOCIAL
242000:                 vDependente(UBound6(vDependente, 1)).incTrab = If("" & oRsDep.Fields("incTrab").Value = "S", "S", "N")
243000:                 oRsDep.MoveNext()
244000:             Loop
245000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.dependente = vDependente
246000:         End If
                ' Closed whether or not the worker had dependants, so the next pass can reopen the
                ' same variable. Because of this, TrataErro checks its State before closing it.
                oRsDep.Close()

248000:         ' Aposentadoria
249000:         If Not IsDBNull(oRs.Fields("trabAposentado").Value) AndAlso oRs.Fields("trabAposentado").Value = "S" Then
250000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.aposentadoria.trabAposent = If(oRs.Fields("trabAposentado").Value = "S", "S", "N")
251000:         Else
252000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.aposentadoria = Nothing
253000:         End If

255000:         If Not IsDBNull(oRs.Fields("fonePrincipalContato").Value) AndAlso oRs.Fields("fonePrincipalContato").Value <> "" AndAlso Not IsDBNull(oRs.Fields("foneAlternativoContato").Value) AndAlso oRs.Fields("foneAlternativoContato").Value <> "" AndAlso Not IsDBNull(oRs.Fields("emaiPrincipalContato").Value) AndAlso oRs.Fields("emaiPrincipalContato").Value <> "" AndAlso Not IsDBNull(oRs.Fields("emaiAlternativoContato").Value) AndAlso oRs.Fields("emaiAlternativoContato").Value <> "" Then
                    'Dados Contato
256000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.contato.fonePrinc = If(IsDBNull(oRs.Fields("fonePrincipalContato").Value), Empty6, If(oRs.Fields("fonePrincipalContato").Value = "", Empty6, ESO_Valida_Fone("" & oRs.Fields("fonePrincipalContato").Value)))
257000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.contato.foneAlternat = If(IsDBNull(oRs.Fields("foneAlternativoContato").Value), Empty6, If(oRs.Fields("foneAlternativoContato").Value = "", Empty6, ESO_Valida_Fone(ByVal6(oRs.Fields("foneAlternativoContato").Value))))
258000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.contato.emailPrinc = If(IsDBNull(oRs.Fields("emaiPrincipalContato").Value), Empty6, If(oRs.Fields("emaiPrincipalContato").Value = "", Empty6, oRs.Fields("emaiPrincipalContato").Value))
259000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.contato.emailAlternat = If(IsDBNull(oRs.Fields("emaiAlternativoContato").Value), Empty6, If(oRs.Fields("emaiAlternativoContato").Value = "", Empty6, oRs.Fields("emaiAlternativoContato").Value))
260000:         Else
261000:             vControle.evtAltCadastral.alteracao.dadosTrabalhador.contato = Nothing
262000:         End If

264000:         If gCaminhoGeraXMLeSocial = "" Then
265000:             MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    ' A blank XML folder parameter stops the whole export, closing the worker
                    ' recordset on the way out. The check runs inside the loop, after that row's
                    ' dependants are read and before any generation.
                    oRs.Close()
266000:             Exit Sub
267000:         Else
268000:             If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        ' The folder is created only when Dir6 with vbDirectory returns "", which
                        ' is how a missing directory is detected. A failure here goes to
                        ' TrataErro.
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

269000:             oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
270000:             iRetorno_HGerarXML = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.eAlteracaoCadastral, vControle)

271000:             If iRetorno_HGerarXML = 0 Then
                        ' The signer receives a file name built from the folder text, immediately
                        ' followed by "S2205_", the idEvento and ".xml", with no separator added.
                        ' The folder value must therefore already end in a path separator, and
                        ' this name has to match the one GerarArquivo wrote. A null idEvento
                        ' yields "S2205_.xml".
                        iRetorno_AssinaXML = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2205" & "_" & If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If
272000:         End If

274000:         oProgresso.CR_iTituloProcesso = "Processando... "
275000:         oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
276000:         oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContRegistrosGerados * vPerc)

278000:         If iRetorno_HGerarXML <> 0 Then
279000:             bSucesso = False
280000:             sMsgRegistroErro = sMsgRegistroErro & " " & oRs.Fields("idEvento").Value & " - HGERA " & iRetorno_HGerarXML
281000:         ElseIf iRetorno_AssinaXML <> 0 Then
282000:             bSucesso = False
283000:             sMsgRegistroErro = sMsgRegistroErro & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iRetorno_AssinaXML
                Else
                    '1 Update na Tabela de Controle indicando que o registro foi processado
41000:              sSQL = ""
42000:              sSQL = sSQL & " UPDATE ESO_CAD_TRABALHADOR SET "
43000:              sSQL = sSQL & " Exportado = $[S] "
44000:              sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
45000:              sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
46000:              sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
47000:              sSQL = sSQL & " AND Evento = $[S-2205]"
48000:              sSQL = sSQL & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

50000:              If oSQL.CR_Traduz(sSQL, False) Then
51000:                  HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
52000:              Else
53000:                  iRetorno_HGerarXML = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        ' A failed translation of the UPDATE stops the run after this row's XML
                        ' was already generated and signed. That row stays unmarked, so with
                        ' parameter 630 equal to "1" it is picked up again on the next run. Rows
                        ' marked before it keep their 'S'.
                        oProgresso.CR_Termina()
                        oRs.Close()
54000:                  Exit Sub
55000:              End If
284000:         End If
286000:         oRs.MoveNext()
288000:     Loop
290000: End If

292000: oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
293000: oProgresso.CR_Termina()

294000: DoEvents6()

296000: If bSucesso Then
297000:     MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            '2. Atualizar a parametriução na tabela de parâmetros indicando os dados do arquivo gerado e serviço procesado.
298000:     oModObj.CR_f77CtrGerEventoSet("S-2205")
299000: Else
300000:     MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgRegistroErro, vbExclamation, Nothing)
301000: End If

        ' Reached only on normal completion. The early Exit Sub paths and the error path close
        ' the recordsets themselves.
        oRs.Close()
        ' Both recordsets are already closed at this point; the references are only released.
        oRs = Nothing
        oRsDep = Nothing

        ' Keeps normal completion from falling through into the error handler.
        Exit Sub

' Reports the error with its number, description and last label, then ends the progress window.
' Only recordsets that exist and are still open are closed. The State checks matter because oRsDep
' is closed after every worker, and closing a closed recordset here would raise a second error
' inside the handler. UPDATEs already executed are not undone, so rows marked before the error
' keep Exportado = 'S'.
TrataErro:
        iRetorno_HGerarXML = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
        ' oRsDep is Nothing if the error happens before the first dependant query, and closed if
        ' it happens between workers; both cases are skipped.
        If Not oRsDep Is Nothing AndAlso oRsDep.State = ADODB.ObjectStateEnum.adStateOpen Then oRsDep.Close()
        ' oRs is Nothing when the failure comes before the main query runs, for example in the
        ' parameter lookup or in ESO_ContaReg.
        If Not oRs Is Nothing AndAlso oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
        Exit Sub
        Resume

    End Sub

End Class
