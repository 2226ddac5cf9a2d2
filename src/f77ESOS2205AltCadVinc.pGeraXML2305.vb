' Exports the S-2306 events of one generation as signed XML files. After a privilege check it
' reads branch parameter 630, counts the rows for the progress bar and opens an ADO recordset. For
' each row it fills a fresh evtTSVAltContr object, has ClsGeraXML write it into
' gCaminhoGeraXMLeSocial and has ClsAssinaXML sign that file with the form's certificate serial
' and path. Each row that passes both steps is marked exported at once, and failures are gathered
' into one closing message. The selected lstLista entry, oSQL, oErr and oProgresso are form state
' used throughout.
Imports VBLibrary

Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Generates one signed S-2306 XML file for each ESO_CAD_TRABALHADOR row of the generation
    ''' picked in lstLista. Its text holds the date in the first 10 characters and the time in
    ''' characters 14 to 21. Each row is marked Exportado = S only after its XML was built and
    ''' signed. A failed row stays unmarked, and when parameter 630 is "1" it is selected again.
    ''' Optional groups depend on codCateg. natAtividade is sent only for 201, 202,
    ''' 401, 731, 734 and 738, and a zero value counts as absent. cargoFuncao is sent only for its
    ''' listed categories and only when CodCargo is filled. remuneracao is sent only for 721, 722,
    ''' 723, 771 and 305, and infoEstagiario only for 901. nrRecibo is sent only when indRetificacao
    ''' is 2.
    ''' </summary>
    Private Sub pGeraXML2305()

        ' Holds first the SELECT and then, for each successful row, the UPDATE, and it is reset to
        ' an empty string before each build. The @ and $[...] markers are not executed as written:
        ' oSQL.CR_Traduz turns the text into CR_SQLGerado, which is what runs, and a False return
        ' shows the translator's message and leaves. The UPDATE rereads lstLista.Text for every
        ' row, so the list selection must not change while the loop runs. It matches on idEvento
        ' within the generation, so two rows sharing one idEvento would both be marked by the
        ' first success.
        Dim sSQL As String = ""
        ' Opened by the SELECT and read forward with MoveNext. Each exit taken after it opens
        ' closes it first: the empty output folder, the failed UPDATE translation, the normal end
        ' and the error handler. When the SELECT returns no rows the loop is skipped and bGeraXML
        ' stays False, so the user sees the no-files warning with nothing appended.
        Dim oRs As ADODB.Recordset
        ' Recreated at the top of every row, so groups set to Nothing or left empty for one row
        ' never carry into the next. For codCateg 901, vlrBolsaSpecified is False when
        ' vlrBolsaTSVES is null or 0 and True otherwise. A grant of 0 is therefore sent without
        ' vlrBolsa, while a grant of 850.5 is passed to ESO_Valida_Valor with 2 as its second
        ' argument. When cnpjAgIntTSVES is filled but its street number is null or empty, nrLograd
        ' becomes S/N.
        Dim oVerXML As HGeraXML.ns_evtTSVAltContr.eSocial

        ' One generator and one signer serve every row, and the output folder is set again per
        ' row. The signer receives the folder, then "S2306_", then idEvento and ".xml", joined
        ' directly. So the folder value must end with a path separator, and the file must be
        ' written under that name. An empty folder setting exits in the middle of the loop. The
        ' current row is then left unmarked, and the progress window and final message are
        ' skipped.
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML

        ' Result code of GerarArquivo for the current row, where 0 means the file was written. Any
        ' other value marks the row failed and is appended to sMsgXML after HGERA. The same
        ' variable also receives the return of oErr.CR_ExibeErros on the failure paths, after
        ' which the routine leaves.
        Dim iRetorno As Short
        ' Result code of AssinarArquivo, set only when generation returned 0. It is not cleared
        ' between rows, yet a value left by an earlier row is never read. The ElseIf that tests it
        ' is reached only when iRetorno is 0, which is exactly when iRetAss was just reassigned. A
        ' nonzero value marks the row failed with HASSINA.
        Dim iRetAss As Short
        ' Row count from ESO_ContaReg for the same date, time, company and table, with the
        ' parameter 630 value passed along. It only drives the progress percentage. The If guards
        ' the division: with 0 rows dPercInc stays 0, and the bar jumps straight to the final 100.
        Dim lTotReg As Integer
        ' Counts the rows handled, failed ones included, and is multiplied by dPercInc for the
        ' bar. Being a Short, it overflows past 32767 rows, and the raised error lands in
        ' LocalErr.
        Dim lContReg As Short
        ' Share of the bar per row, 100 divided by lTotReg. With 8 rows it is 12.5, so after the
        ' third row the bar shows 3 * 12.5 = 37.5.
        Dim dPercInc As Double
        ' Becomes True only once the recordset has rows. It turns False on the first failed
        ' generation or signature and is never set back. A single failure among many successes
        ' therefore still ends with the warning, and CR_f77CtrGerEventoSet for S-2306 runs only
        ' when every row of the pass succeeded.
        Dim bGeraXML As Boolean

        ' Collects one entry per failed row: a space, the idEvento, then " - HGERA " or " -
        ' HASSINA " and the returned code. A generator result of 3, for example, adds " <idEvento>
        ' - HGERA 3". The text is shown only in the final warning.
        Dim sMsgXML As String = ""
        ' Content of parameter 630 for the branch that CR_f77GetParamEmpESocial returns for index
        ' 1, read into iFilialResp with Val. It becomes "0" when the oParFil lookup does not
        ' return CR_SUCESSO. The same value is passed to ESO_ContaReg. It adds the Exportado
        ' filter to the SELECT only when it is exactly "1", so any other content, including a
        ' blank or " 1", exports every S-2306 row of the generation again.
        Dim sConsisteIdCadastro As String = ""

        ' From here every runtime error jumps to LocalErr, including errors from the ADO calls,
        ' the generator, the signer and the field reads. Erl() there returns the last numeric
        ' label passed, so a statement without its own label reports the label before it. The
        ' privilege check right after leaves silently, with no message, when CR_f76ChecaUsrPriv
        ' returns False.
        On Error GoTo LocalErr

1000:   If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, Seguranca.CR_SOMENTE_CONSULTA, 0) Then
2000:       Exit Sub
3000:   End If

5000:   iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

6000:   oParFil.FilCodEmpresa = HSIS.CodEmpresa
7000:   oParFil.FilNroFilial = iFilialResp
8000:   oParFil.FilNroSequencial = 630 'N4
9000:   oParFil.MontaSet()

10000:  If oParFil.Retorno = DAO.RetConsulta.CR_SUCESSO Then
11000:      sConsisteIdCadastro = oParFil.FilConteudoParam
12000:  Else
13000:      sConsisteIdCadastro = "0"
14000:  End If

16000:  lTotReg = ESO_ContaReg(Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", sConsisteIdCadastro)

18000:  If lTotReg Then dPercInc = 100 / lTotReg

20000:  sSQL = ""
21000:  sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR "
22000:  sSQL = sSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
23000:  sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
24000:  sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
25000:  sSQL = sSQL & " AND Evento = $[S-2306]"

26000:  If sConsisteIdCadastro = "1" Then sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "

28000:  If oSQL.CR_Traduz(sSQL, False) Then
29000:      oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
30000:  Else
31000:      iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf _
                                  & oSQL.CR_SQLGerado, CR_Erro16, "Método: MontaSet", 0)
32000:      Exit Sub
33000:  End If

35000:  If Not oRs.EOF Then
37000:      bGeraXML = True
38000:      lContReg = 0
40000:      Do While Not oRs.EOF

58000:
59000:          oVerXML = New HGeraXML.ns_evtTSVAltContr.eSocial

61000:          lContReg = lContReg + 1
62000:          oVerXML.evtTSVAltContr.Id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)
63000:          oVerXML.evtTSVAltContr.ideEvento.indRetif = If(IsDBNull(oRs.Fields("indRetificacao").Value), 0, oRs.Fields("indRetificacao").Value)
64000:          If Not IsDBNull(oRs.Fields("indRetificacao").Value) AndAlso oRs.Fields("indRetificacao").Value = 2 Then
65000:              oVerXML.evtTSVAltContr.ideEvento.nrRecibo = If(IsDBNull(oRs.Fields("nrRecibo").Value), "", oRs.Fields("nrRecibo").Value)
66000:          Else
67000:              oVerXML.evtTSVAltContr.ideEvento.nrRecibo = VB6VariantMethods.Empty6
68000:          End If
69000:          oVerXML.evtTSVAltContr.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
70000:          oVerXML.evtTSVAltContr.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
71000:          oVerXML.evtTSVAltContr.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)
72000:          oVerXML.evtTSVAltContr.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
73000:          oVerXML.evtTSVAltContr.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)
74000:          oVerXML.evtTSVAltContr.ideTrabSemVinculo.cpfTrab = If(IsDBNull(oRs.Fields("cpfTrab").Value), "", oRs.Fields("cpfTrab").Value)
75000:          oVerXML.evtTSVAltContr.ideTrabSemVinculo.nisTrab = If(IsDBNull(oRs.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nisTrab").Value))
76000:          oVerXML.evtTSVAltContr.ideTrabSemVinculo.codCateg = If(IsDBNull(oRs.Fields("CodCateg").Value), "", oRs.Fields("CodCateg").Value)
77000:          oVerXML.evtTSVAltContr.infoTSVAlteracao.dtAlteracao = If(IsDBNull(oRs.Fields("dtAlteracao").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(oRs.Fields("dtAlteracao").Value))

79000:          'VAMOS MANTER TUDO, ATÉ A ANALISE DO CONTADOR
80000:          'Natureza de Atividade - B - Auditoria de Consistência
                'Códigos de categorias que devem ser informados:
                '201 – Servidor público titular de cargo efetivo, inclusive o participante de consórcio público
                '202 – Servidor público ocupante de cargo exclusivamente em comissão declarado em lei de livre nomeação e exoneração, inclusive o participante de consórcio público
                '401 – Trabalhador sem vínculo de emprego/estatutário - servidor público não titular de cargo efetivo que não esteja amparado pelo RPPS
                '731 – Empregado aprendiz - Contrato de aprendizagem firmado diretamente com o empregador ou com entidade sem fins lucrativos que tenha por objetivo a assistência ao adolescente e à educação profissional
                '734 – Empregado aprendiz - Contrato de aprendizagem firmado no âmbito de programa social desenvolvido por entidades sem fins lucrativos, que não envolva atividades que demandem contratação de formação profissional
                '738 – Empregado aprendiz – Contrato de aprendizagem firmado diretamente com o empregador sob a Condição de Aprendiz com Deficiência
81000:          If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso (oRs.Fields("codCateg").Value = "201" OrElse oRs.Fields("codCateg").Value = "202" OrElse
                                                                       oRs.Fields("codCateg").Value = "401" OrElse oRs.Fields("codCateg").Value = "731" OrElse
                                                                       oRs.Fields("codCateg").Value = "734" OrElse oRs.Fields("codCateg").Value = "738") Then
82000:              oVerXML.evtTSVAltContr.infoTSVAlteracao.natAtividadeSpecified = True
83000:              oVerXML.evtTSVAltContr.infoTSVAlteracao.natAtividade = If(IsDBNull(oRs.Fields("natAtividade").Value), VB6VariantMethods.Empty6, If(oRs.Fields("natAtividade").Value = 0, VB6VariantMethods.Empty6, oRs.Fields("natAtividade").Value))
84000:          Else
85000:              oVerXML.evtTSVAltContr.infoTSVAlteracao.natAtividadeSpecified = False
86000:              oVerXML.evtTSVAltContr.infoTSVAlteracao.natAtividade = VB6VariantMethods.Empty6
87000:          End If

88000:
90000:
92000:          If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso (oRs.Fields("codCateg").Value = "201" OrElse
                                                                       oRs.Fields("codCateg").Value = "202" OrElse
                                                                       oRs.Fields("codCateg").Value = "721" OrElse
                                                                       oRs.Fields("codCateg").Value = "722" OrElse
                                                                       oRs.Fields("codCateg").Value = "723" OrElse
                                                                       oRs.Fields("codCateg").Value = "731" OrElse
                                                                       oRs.Fields("codCateg").Value = "734" OrElse
                                                                       oRs.Fields("codCateg").Value = "738" OrElse
                                                                       oRs.Fields("codCateg").Value = "305" OrElse
                                                                       oRs.Fields("codCateg").Value = "902" OrElse
                                                                       oRs.Fields("codCateg").Value = "410") Then
93000:              If Not IsDBNull(oRs.Fields("CodCargo").Value) AndAlso oRs.Fields("CodCargo").Value <> "" Then
94000:                  oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.cargoFuncao.codCargo = If(IsDBNull(oRs.Fields("CodCargo").Value), "", oRs.Fields("CodCargo").Value)
95000:                  oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.cargoFuncao.codFuncao = If(IsDBNull(oRs.Fields("CodFuncao").Value), VB6VariantMethods.Empty6, If(oRs.Fields("CodFuncao").Value = "", VB6VariantMethods.Empty6, oRs.Fields("CodFuncao").Value))
96000:              Else
97000:                  oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.cargoFuncao = Nothing
98000:              End If
99000:          Else
100000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.cargoFuncao = Nothing
101000:         End If

103000:         If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso (oRs.Fields("codCateg").Value = "721" OrElse
                                                                       oRs.Fields("codCateg").Value = "722" OrElse
                                                                       oRs.Fields("codCateg").Value = "723" OrElse
                                                                       oRs.Fields("codCateg").Value = "771" OrElse
                                                                       oRs.Fields("codCateg").Value = "305") Then
104000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.remuneracao.vrSalFx = If(IsDBNull(oRs.Fields("vlrSalFixo").Value), 0, ESO_Valida_Valor(oRs.Fields("vlrSalFixo").Value, 2))
105000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.remuneracao.undSalFixo = If(IsDBNull(oRs.Fields("unidSalFixo").Value), 0, oRs.Fields("unidSalFixo").Value)
106000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.remuneracao.dscSalVar = If(IsDBNull(oRs.Fields("descSalVariavel").Value), VB6VariantMethods.Empty6, If(oRs.Fields("descSalVariavel").Value = "", VB6VariantMethods.Empty6, oRs.Fields("descSalVariavel").Value))
107000:         Else
108000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.remuneracao = Nothing
109000:         End If

111000:         If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso oRs.Fields("codCateg").Value = "901" Then
112000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.natEstagio = If(IsDBNull(oRs.Fields("natEstagioTSVES").Value), "", oRs.Fields("natEstagioTSVES").Value)
113000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.nivEstagio = Val("" & oRs.Fields("nivEstagioTSVES").Value)
114000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.areaAtuacao = If(IsDBNull(oRs.Fields("areaAtuacaoTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("areaAtuacaoTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("areaAtuacaoTSVES").Value))
115000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.nrApol = If(IsDBNull(oRs.Fields("nrApoliceTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nrApoliceTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nrApoliceTSVES").Value))

117000:             If IsDBNull(oRs.Fields("vlrBolsaTSVES").Value) OrElse oRs.Fields("vlrBolsaTSVES").Value = 0 Then
118000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.vlrBolsaSpecified = False
119000:             Else
120000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.vlrBolsaSpecified = True
121000:             End If

123000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.vlrBolsa = If(IsDBNull(oRs.Fields("vlrBolsaTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("vlrBolsaTSVES").Value = 0, VB6VariantMethods.Empty6, ESO_Valida_Valor(oRs.Fields("vlrBolsaTSVES").Value, 2)))
124000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.dtPrevTerm = If(IsDBNull(oRs.Fields("dtPrevistoTerminoTSVES").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(oRs.Fields("dtPrevistoTerminoTSVES").Value))

126000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.cnpjInstEnsino = If(IsDBNull(oRs.Fields("cnpjInstEnsinoTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("cnpjInstEnsinoTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("cnpjInstEnsinoTSVES").Value))
127000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.nmRazao = If(IsDBNull(oRs.Fields("nomeRazaoInstEnsTSVES").Value), "", oRs.Fields("nomeRazaoInstEnsTSVES").Value)
128000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("descLogradouroInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("descLogradouroInstEnsTSVES").Value))
129000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.nrLograd = If(IsDBNull(oRs.Fields("nrLogradouroInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nrLogradouroInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nrLogradouroInstEnsTSVES").Value))
130000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.bairro = If(IsDBNull(oRs.Fields("bairroInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("bairroInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("bairroInstEnsTSVES").Value))
131000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.cep = If(IsDBNull(oRs.Fields("cepInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("cepInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("cepInstEnsTSVES").Value))
132000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.codMunic = If(IsDBNull(oRs.Fields("codMunicipioInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("codMunicipioInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("codMunicipioInstEnsTSVES").Value))
133000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.instEnsino.uf = If(IsDBNull(oRs.Fields("ufInstEnsTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("ufInstEnsTSVES").Value = "", VB6VariantMethods.Empty6, CR_f77GetUFeSocial("" & oRs.Fields("ufInstEnsTSVES").Value)))

135000:             If Not IsDBNull(oRs.Fields("cnpjAgIntTSVES").Value) AndAlso oRs.Fields("cnpjAgIntTSVES").Value <> "" Then
136000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.cnpjAgntInteg = If(IsDBNull(oRs.Fields("cnpjAgIntTSVES").Value), "", oRs.Fields("cnpjAgIntTSVES").Value)
137000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.nmRazao = If(IsDBNull(oRs.Fields("nomeRazaoAgIntTSVES").Value), "", oRs.Fields("nomeRazaoAgIntTSVES").Value)
138000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroAgIntTSVES").Value), "", oRs.Fields("descLogradouroAgIntTSVES").Value)

140000:                 'Regra passou a ser obrigatório somente se o CNPJAgIntegração for informado
                        'Se não for informado e não houver número, enviamos vázio.
141000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.nrLograd = If(IsDBNull(oRs.Fields("nrLogradouroAgIntTSVES").Value), "S/N", If(oRs.Fields("nrLogradouroAgIntTSVES").Value = "", "S/N", oRs.Fields("nrLogradouroAgIntTSVES").Value))

143000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.bairro = If(IsDBNull(oRs.Fields("bairroAgIntTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("bairroAgIntTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("bairroAgIntTSVES").Value))
144000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.cep = If(IsDBNull(oRs.Fields("cepAgIntTSVES").Value), "", oRs.Fields("cepAgIntTSVES").Value)
145000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.codMunic = If(IsDBNull(oRs.Fields("codMunicipioAgIntTSVES").Value), VB6VariantMethods.Empty6, If(oRs.Fields("codMunicipioAgIntTSVES").Value = "", VB6VariantMethods.Empty6, oRs.Fields("codMunicipioAgIntTSVES").Value))
146000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao.uf = If(IsDBNull(oRs.Fields("ufAgIntTSVES").Value), "", CR_f77GetUFeSocial("" & oRs.Fields("ufAgIntTSVES").Value))
147000:             Else
148000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.ageIntegracao = Nothing
149000:             End If

151000:             If Not IsDBNull(oRs.Fields("cpfCoordenadorTSVES").Value) AndAlso oRs.Fields("cpfCoordenadorTSVES").Value <> "" Then
152000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.supervisorEstagio.cpfSupervisor = If(IsDBNull(oRs.Fields("cpfCoordenadorTSVES").Value), "", oRs.Fields("cpfCoordenadorTSVES").Value)
153000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.supervisorEstagio.nmSuperv = If(IsDBNull(oRs.Fields("nomeCoordenadorTSVES").Value), "", oRs.Fields("nomeCoordenadorTSVES").Value)
154000:             Else
155000:                 oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario.supervisorEstagio = Nothing
156000:             End If
158000:         Else
159000:             oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares.infoEstagiario = Nothing
160000:         End If

162000:
163000:         If Not IsDBNull(oRs.Fields("codCateg").Value) Then
164000:             Select Case oRs.Fields("codCateg").Value
                        ' For these categories infoComplementares is dropped whole after the
                        ' blocks above filled it, so those earlier choices do not reach the XML.
                        ' codCateg 771 gets remuneracao filled and then removed here, and 734 or
                        ' 738 lose cargoFuncao the same way. natAtividade sits on
                        ' infoTSVAlteracao, not inside infoComplementares, so for 734 and 738 it
                        ' stays set. Categories outside this list keep infoComplementares even
                        ' when all three of its groups were set to Nothing.
                        Case "701", "711", "712", "734", "738", "741", "751", "761", "771", "781"
166000:                     oVerXML.evtTSVAltContr.infoTSVAlteracao.infoComplementares = Nothing
167000:             End Select
168000:         End If

169000:
171000:         If gCaminhoGeraXMLeSocial = "" Then
172000:             VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    ' Closing here is needed because this exit bypasses the Close at the end. The
                    ' check runs inside the loop, after the row's object is already filled, so
                    ' with an empty setting it stops on the first row.
                    oRs.Close()
173000:             Exit Sub
174000:         Else
175000:             If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then MkDir(gCaminhoGeraXMLeSocial)

176000:             oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
177000:             iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.TSV2306, oVerXML)
178000:             If iRetorno = 0 Then iRetAss = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2306_" & If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml",
                                                       vSerialCertificado, vCaminhoCertificado)
179000:         End If

181000:         oProgresso.CR_iTituloProcesso = "Processando... "
182000:         oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
183000:         oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", lContReg * dPercInc)

185000:         If iRetorno Then
186000:             bGeraXML = False
187000:             sMsgXML = sMsgXML & " " & oRs.Fields("idEvento").Value & " - HGERA " & iRetorno
188000:         ElseIf iRetAss Then
189000:             bGeraXML = False
190000:             sMsgXML = sMsgXML & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iRetAss
                Else
                    'VINCULO CADASTRAL
42000:              sSQL = ""
43000:              sSQL = sSQL & " UPDATE ESO_CAD_TRABALHADOR SET "
44000:              sSQL = sSQL & " Exportado = $[S] "
45000:              sSQL = sSQL & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
46000:              sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
47000:              sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
48000:              sSQL = sSQL & " AND Evento = $[S-2306]"
49000:              sSQL = sSQL & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

51000:              If oSQL.CR_Traduz(sSQL, False) Then
52000:                  HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
53000:              Else
54000:                  iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf _
                                              & oSQL.CR_SQLGerado, CR_Erro16, "Método: MontaSet", 0)
                        ' A failed UPDATE translation stops the whole pass: the progress window
                        ' and the recordset are closed and no closing message appears. The current
                        ' row's file is already written and signed but the row stays unmarked, and
                        ' rows marked earlier in the loop keep Exportado = S.
                        oProgresso.CR_Termina()
                        oRs.Close()
55000:                  Exit Sub
56000:              End If
191000:         End If

193000:         oRs.MoveNext()
195000:     Loop
197000: End If

199000: oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
200000: oProgresso.CR_Termina()
201000: VB6Methods.DoEvents6()

203000: If bGeraXML Then
204000:     VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
205000:     oModObj.CR_f77CtrGerEventoSet("S-2306")
206000: Else
207000:     VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgXML, MsgBoxStyle.Exclamation)
208000: End If

        ' Reached after the final message on every normal path, including a SELECT that returned
        ' no rows, since the recordset is opened before the EOF test.
        oRs.Close()
        oRs = Nothing

        ' Keeps the normal path from running into LocalErr, which would otherwise show an error
        ' report.
        Exit Sub
LocalErr:

        ' This reports the error with the label reached. Rows already marked Exportado = S
        ' are not reverted.
        iRetorno = oErr.CR_ExibeErros(Err.Number,
                                    Err.Description,
                                    CR_Erro16,
                                    "Exportação XML ambiente eSocial Lin.: " & Erl(),
                                    0)
        ' Called wherever the failure happened, so it also runs when no progress had been shown
        ' yet, such as after an error in the parameter lookup.
        oProgresso.CR_Termina()
        ' oRs is still Nothing when the error comes before the SELECT runs, and the state test
        ' skips a recordset that is not open, so Close is only attempted on an open one.
        If Not oRs Is Nothing AndAlso oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
        ' The error is not rethrown, so the caller sees an ordinary return.
        Exit Sub
        Resume
    End Sub

End Class
