' Builds the eSocial S-1000 employer-information files for one generation batch. The batch's rows
' are read from ESO_S1000_TAB_EMPREGADOR, and each row is mapped into a new eSocial object as an
' inclusion, alteration or exclusion, with the batch's software-house records attached. Each
' object goes to HGeraXML, which writes the file, and then to HAssinaXML, which signs it. The
' row's Exportado column is set to S only after both calls return zero. A branch parameter decides
' whether rows already marked are skipped, and Option Strict Off is what lets the late-bound vObj
' reach its members.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Exports every S-1000 row of the batch selected in lstLista. Each row is written to its own
    ''' XML file, which is then signed, and the row is marked as exported only when both succeeded.
    ''' Failures are collected and reported at the end.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Holds the software-house entries read for the current row. It is reset to empty and
        ' regrown for every row whose batch has software-house records, and the whole array is
        ' handed to the inclusion or alteration payload.
        Dim vSoftHouse() As HGeraXML.ns_evtInfoEmpregador.TInfoEmpregadorSoftwareHouse
        ' Result of the XML generator, where zero is taken as success. The same variable also
        ' receives the return of the error dialogs, which is never inspected.
        Dim iRetorno As Short
        ' Signing result. It is assigned only when generation returned zero and is read only in
        ' that same case, so a value left by an earlier row never decides the current one.
        Dim iRetAssina As Short

        ' One-based position of the row being processed, used only to scale the progress bar.
        ' Being a Short, it overflows past 32767 rows, and that error is routed to the handler at
        ' the end.
        Dim iContador As Short
        ' Progress share per row, 100 divided by the row count. For example, 4 rows give 25, so
        ' the bar reads 25, 50, 75 and 100. It stays 0 when the count is 0.
        Dim iPercPorEvento As Double

        ' Starts False and becomes True only when the selection returns at least one row. Any
        ' failed generation or signing clears it again, so the success message needs a non-empty
        ' batch where every row succeeded.
        Dim bExportadoOk As Boolean

        ' Shared buffer for every SQL statement built below. It is emptied before each new
        ' statement so no text from the previous query is carried over.
        Dim sMsg As String = ""
        ' Rows of the selected batch. The main loop walks them once, from first to last, and reads
        ' the current row's fields throughout the iteration.
        Dim rsTabelaeSocial As ADODB.Recordset
        ' Software-house records for the current row's batch. They are re-queried on every pass of
        ' the main loop, and each query replaces the previous recordset.
        Dim rsTabelaSH As ADODB.Recordset

        Dim vObj As Object
        ' Late-bound holder for the eSocial message. This placeholder is replaced by a new eSocial
        ' object at the top of each iteration, before any member is read or written.
        vObj = New Object

        ''//Neste módulo declaramos um objeto "vObj" do tipo "Object" para cada mensagem do eSocial
        ''//Vamos inicializar o objeto vObj com o tipo específico de mensagem que será gerada, aqui estamos associados ao tipo de evento S-1000
        Dim TMensagemeSocial_Inclusao As HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorInclusao
        ' Inclusion, alteration and exclusion payloads. For each row one of them is filled and
        ' attached as the event's item.
        TMensagemeSocial_Inclusao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorInclusao

        Dim TMensagemeSocial_Alteracao As HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorAlteracao
        TMensagemeSocial_Alteracao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorAlteracao

        Dim TMensagemeSocial_Exclusao As HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorExclusao
        TMensagemeSocial_Exclusao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorExclusao


        '//Objeto para geração dos arquivos XML
        Dim oGeraXML As HGeraXML.ClsGeraXML
        ' One generator and one signer are created up front and reused for every row. The
        ' generator's output folder is assigned again before each call.
        oGeraXML = New HGeraXML.ClsGeraXML
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML
        oAssinaXML = New HAssinaXML.ClsAssinaXML

        ' Collects one entry per failed row: a space, the event id, HGERA or HASSINA, and the
        ' nonzero code. It is appended to the final warning.
        Dim sHint As String = ""

        ' From here on, any runtime error jumps to the handler at the end, which reports it and
        ' leaves the method. This includes late-binding failures on vObj and null-reference errors
        ' on payload branches.
        On Error GoTo Trata_Erro_Exportacao

        ' Keeps the normal cursor while the work runs; progress is shown through
        ' CR77Lib.oProgresso instead.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault



            ' The user must hold the export privilege. Otherwise the method returns silently,
            ' before any parameter, query or file work.
            If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExportacao, 0) Then Exit Sub

            '//Primeiro vamos buscar o número da filial, se ESocial estiver configurado para um número de filial separado do protheus, então utilizamos este parametro da filial
            iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

            ' oParFil is pointed at this company, that branch and parameter sequence 630. MontaSet
            ' then loads it, and a Retorno of 0 means the parameter was found.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp

            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()

            Dim sConfigUsaLoteAssinaturaXML As String = ""
            ' A missing parameter counts as "0". Only the exact text "1" changes behaviour, by
            ' restricting the selection to rows not yet exported; any other content exports the
            ' whole batch again.
            If oParFil.Retorno = 0 Then
                sConfigUsaLoteAssinaturaXML = oParFil.FilConteudoParam
            Else
                sConfigUsaLoteAssinaturaXML = "0"
            End If

            Dim iRegistros As Integer

            ' The list entry must keep a fixed layout. The first ten characters are the generation
            ' date and the eight characters starting at position 14 are the time, with characters
            ' 11 to 13 skipped. The same slices key the row query and the final UPDATE. This
            ' count, which also receives the lot setting, only scales the progress bar; the loop
            ' runs on the query below.
            iRegistros = CR77Lib.ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1000_TAB_EMPREGADOR", sConfigUsaLoteAssinaturaXML)

            ' With a count of zero the share stays 0, so the bar is never driven by a division by
            ' zero.
            If iRegistros <> 0 Then
                iPercPorEvento = 100 / iRegistros '//Número de ocorrências do mesmo arquivo XML gerado
            End If

            '//selecionamos os registros da tabela de eventos para exportação
            sMsg = ""
            ' The statement is written for CR_Traduz, which produces the executable text in
            ' CR_SQLGerado. The date, time and company are concatenated into it as literal text
            ' rather than passed as parameters.
            sMsg = sMsg & " SELECT * FROM ESO_S1000_TAB_EMPREGADOR "
            sMsg = sMsg & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
            sMsg = sMsg & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
            sMsg = sMsg & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
            ' Exported rows carry Exportado = S. The Is Null test keeps rows that were never
            ' marked, because in SQL a comparison with NULL is not true and a plain <> would drop
            ' them.
            If sConfigUsaLoteAssinaturaXML = "1" Then
                sMsg = sMsg & " AND (Exportado Is Null OR Exportado <> $[S]) "
            End If

            ' Only the translated text is executed. If translation fails, error 1019 is shown with
            ' the message and the generated SQL, and the method stops before any row or file is
            ' touched.
            If CR77Lib.oSQL.CR_Traduz(sMsg, False) Then ' O arquivo .oSQL será o componente de montagem do SQL, para o objeto. CR_Traduz é um método, para traduzir geral o SQL
                rsTabelaeSocial = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
            Else
                iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                Exit Sub
            End If

            ' An empty result skips the loop and leaves bExportadoOk False, so the user sees the
            ' no-files warning even though nothing failed.
            If Not rsTabelaeSocial.EOF Then
                bExportadoOk = True
                iContador = 0
                '
                '*** Otimização - Início - acelerar o processo de geração de XML de eventos de tabela com XMLSpy
                Do While Not rsTabelaeSocial.EOF

                    ''//inicializamos o objeto vObj com um novo eSocial, isto servirá de base para o novo lote
                    vObj = New HGeraXML.ns_evtInfoEmpregador.eSocial() '//Agora não estamos mais gerando vários eventos em um único lote

                    ' A new eSocial root and new payloads are created per row because each row
                    ' becomes its own file. Recreating the payloads also matters because earlier
                    ' rows may have set sub-objects such as dadosIsencao or infoOP to Nothing.
                    ' Assigning into those branches on a reused payload would then raise an error.
                    TMensagemeSocial_Inclusao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorInclusao
                    TMensagemeSocial_Alteracao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorAlteracao
                    TMensagemeSocial_Exclusao = New HGeraXML.ns_evtInfoEmpregador.EvtInfoEmpregadorInfoEmpregadorExclusao


                    ' Incremented before the row is built, so the first row already reports one
                    ' share of progress.
                    iContador = iContador + 1

                    'Evento do eSocial
                    vObj.EvtInfoEmpregador.id = If(IsDBNull(rsTabelaeSocial("idEvento").Value), "", rsTabelaeSocial("idEvento").Value)

                    'Identificação do evento
                    vObj.EvtInfoEmpregador.ideEvento.tpAmb = If(IsDBNull(rsTabelaeSocial("tpAmb").Value), 0, rsTabelaeSocial("tpAmb").Value)
                    ' Header fields fall back to 0 for numeric columns and empty text for string
                    ' columns when the value is NULL. The same fallback rule is used for nearly
                    ' every mapped column below.
                    vObj.EvtInfoEmpregador.ideEvento.procEmi = If(IsDBNull(rsTabelaeSocial("procEmi").Value), 0, rsTabelaeSocial("procEmi").Value)
                    vObj.EvtInfoEmpregador.ideEvento.verProc = If(IsDBNull(rsTabelaeSocial("verProc").Value), "", rsTabelaeSocial("verProc").Value)

                    'Identificação do empregador
                    vObj.EvtInfoEmpregador.ideEmpregador.tpInsc = If(IsDBNull(rsTabelaeSocial("tpInscricao").Value), 0, rsTabelaeSocial("tpInscricao").Value)
                    ' tpInscricao is tested again later. A value of 1 selects the company-only
                    ' fields and the situacaoPJ branch, while NULL or any other value takes the
                    ' other branches.
                    vObj.EvtInfoEmpregador.ideEmpregador.nrInsc = If(IsDBNull(rsTabelaeSocial("nrInscricao").Value), "", rsTabelaeSocial("nrInscricao").Value)

                    If rsTabelaeSocial.Fields("Operacao").Value = "I" Then

                        'Informações de período de validade
                        'Início da validade do leiaute
                        TMensagemeSocial_Inclusao.idePeriodo.iniValid = If(IsDBNull(rsTabelaeSocial("dtIniValidade").Value), "", rsTabelaeSocial("dtIniValidade").Value)
                        'Final da validade do leiaute
                        TMensagemeSocial_Inclusao.idePeriodo.fimValid = If(IsDBNull(rsTabelaeSocial("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rsTabelaeSocial("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("dtFimValidade").Value))

                        'Informações básicas do empregador
                        'Razão Social / Nome Empresarial
                        TMensagemeSocial_Inclusao.infoCadastro.nmRazao = If(IsDBNull(rsTabelaeSocial("nomeRazao").Value), "", rsTabelaeSocial("nomeRazao").Value)
                        'Classificação Tributária
                        TMensagemeSocial_Inclusao.infoCadastro.classTrib = If(IsDBNull(rsTabelaeSocial("classTrib").Value), "", VB.Right("00" & rsTabelaeSocial("classTrib").Value, 2))
                        'Indicativo de desoneração da folha de pagamento
                        TMensagemeSocial_Inclusao.infoCadastro.indDesFolha = If(IsDBNull(rsTabelaeSocial("indDesFolha").Value), 0, rsTabelaeSocial("indDesFolha").Value)
                        'Indicativo da opção pela forma de tributação da contribuição previdenciária
                        If Not IsDBNull(rsTabelaeSocial("indOpcCP").Value) AndAlso (rsTabelaeSocial("indOpcCP").Value <> 0) Then
                            ' indOpcCP is marked as supplied only when it is non-null and
                            ' non-zero. Zero or NULL leaves the Specified flag False and the value
                            ' unassigned.
                            TMensagemeSocial_Inclusao.infoCadastro.indOpcCPSpecified = True
                            TMensagemeSocial_Inclusao.infoCadastro.indOpcCP = If(IsDBNull(rsTabelaeSocial("indOpcCP").Value), 0, rsTabelaeSocial("indOpcCP").Value)
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.indOpcCPSpecified = False
                        End If
                        'Indicativo de porte do empregador
                        If Not IsDBNull(rsTabelaeSocial("indPorte").Value) Then
                            ' indPorte is copied only when it equals S. Any other value, and NULL,
                            ' leaves the field at the default of the new payload.
                            If rsTabelaeSocial("indPorte").Value = "S" Then
                                TMensagemeSocial_Inclusao.infoCadastro.indPorte = If(IsDBNull(rsTabelaeSocial("indPorte").Value), "", rsTabelaeSocial("indPorte").Value)
                            End If
                        End If
                        'Indicativo de opção pelo registro eletrônico de empregados
                        TMensagemeSocial_Inclusao.infoCadastro.indOptRegEletron = If(IsDBNull(rsTabelaeSocial("indOptRegEletron").Value), 0, rsTabelaeSocial("indOptRegEletron").Value)
                        ' For tpInscricao 1, the cooperative and construction flags are marked as
                        ' supplied only when their columns are non-null, while their values fall
                        ' back to 0. For any other type, all four of these fields are set to the
                        ' Empty value instead.
                        If Not IsDBNull(rsTabelaeSocial("tpInscricao").Value) AndAlso rsTabelaeSocial("tpInscricao").Value = 1 Then
                            If Not IsDBNull(rsTabelaeSocial("indCooperativa").Value) Then
                                TMensagemeSocial_Inclusao.infoCadastro.indCoopSpecified = True
                            Else
                                TMensagemeSocial_Inclusao.infoCadastro.indCoopSpecified = False
                            End If
                            If Not IsDBNull(rsTabelaeSocial("indConstrutora").Value) Then
                                TMensagemeSocial_Inclusao.infoCadastro.indConstrSpecified = True
                            Else
                                TMensagemeSocial_Inclusao.infoCadastro.indConstrSpecified = False
                            End If
                            'Indicativo de cooperativa
                            TMensagemeSocial_Inclusao.infoCadastro.indCoop = If(IsDBNull(rsTabelaeSocial("indCooperativa").Value), 0, rsTabelaeSocial("indCooperativa").Value)
                            'Indicativo de obra de construção (empresa construtora)
                            TMensagemeSocial_Inclusao.infoCadastro.indConstr = If(IsDBNull(rsTabelaeSocial("indConstrutora").Value), 0, rsTabelaeSocial("indConstrutora").Value)
                            'Natureza jurídica do empregador
                            TMensagemeSocial_Inclusao.infoCadastro.natJurid = If(IsDBNull(rsTabelaeSocial("natJuridica").Value), "", rsTabelaeSocial("natJuridica").Value)
                            'Indicativo de empreendimento econômico
                            TMensagemeSocial_Inclusao.infoCadastro.indEntEd = If(IsDBNull(rsTabelaeSocial("indEntEd").Value), "", rsTabelaeSocial("indEntEd").Value)
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.indCoop = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Inclusao.infoCadastro.indConstr = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Inclusao.infoCadastro.natJurid = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Inclusao.infoCadastro.indEntEd = VBLibrary.VB6VariantMethods.Empty6
                        End If

                        'Indicativo de Empresa de Trabalho Temporário (ETT)
                        TMensagemeSocial_Inclusao.infoCadastro.indEtt = If(IsDBNull(rsTabelaeSocial("indEtt").Value), "", rsTabelaeSocial("indEtt").Value)
                        ' The temporary-work registration number is copied only when indEtt is S.
                        ' Otherwise it is set to Empty even if the column holds a number.
                        If Not IsDBNull(rsTabelaeSocial("indEtt").Value) AndAlso rsTabelaeSocial("indEtt").Value = "S" Then
                            'Número de registro da empresa de trabalho temporário no Ministério do Trabalho e Emprego
                            TMensagemeSocial_Inclusao.infoCadastro.nrRegEtt = If(IsDBNull(rsTabelaeSocial("nrRegEtt").Value), "", rsTabelaeSocial("nrRegEtt").Value)
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.nrRegEtt = VBLibrary.VB6VariantMethods.Empty6
                        End If

                        'Dados Isenção da Multa
                        If Not IsDBNull(rsTabelaeSocial("ideMinLei").Value) Then
                            ' The exemption block is built only when ideMinLei is non-null and
                            ' non-empty; otherwise dadosIsencao is set to Nothing. Certificate,
                            ' renewal and publication dates go through ESO_Valida_Data as strings,
                            ' and NULL dates become Empty.
                            If rsTabelaeSocial("ideMinLei").Value <> "" Then
                                'Identificação da lei que concedeu a imunidade:
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.ideMinLei = If(IsDBNull(rsTabelaeSocial("ideMinLei").Value), "", rsTabelaeSocial("ideMinLei").Value)
                                'Número do Certificado  
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.nrCertif = If(IsDBNull(rsTabelaeSocial("nrCertificado").Value), "", rsTabelaeSocial("nrCertificado").Value)
                                'Data de Emissão do Certificado
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.dtEmisCertif = If(IsDBNull(rsTabelaeSocial("dtEmissaoCertificado").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtEmissaoCertificado").Value)))
                                'Data de Vencimento do Certificado
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.dtVencCertif = If(IsDBNull(rsTabelaeSocial("dtVenctoCertificado").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtVenctoCertificado").Value)))
                                'Número do protocolo de renovação do certificado
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.nrProtRenov = If(IsDBNull(rsTabelaeSocial("nrProtRenovacao").Value), "", rsTabelaeSocial("nrProtRenovacao").Value)
                                'Data do protocolo de renovação
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.dtProtRenov = If(IsDBNull(rsTabelaeSocial("dtProtRenovacao").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtProtRenovacao").Value)))
                                'Data de publicação do ato de concessão ou de renovação do benefício no Diário Oficial da União
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.dtDou = If(IsDBNull(rsTabelaeSocial("dtDou").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtDou").Value)))
                                'Número da página em que o extrato do ato de concessão ou de renovação do benefício foi publicado no Diário Oficial da União
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao.pagDou = If(IsDBNull(rsTabelaeSocial("pagDou").Value), 0, rsTabelaeSocial("pagDou").Value)
                            Else
                                TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao = Nothing
                            End If

                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.dadosIsencao = Nothing
                        End If

                        ' Contact fields are always written, with empty text for NULL columns. No
                        ' condition removes the contact block.
                        TMensagemeSocial_Inclusao.infoCadastro.contato.nmCtt = If(IsDBNull(rsTabelaeSocial("nomeContato").Value), "", rsTabelaeSocial("nomeContato").Value)
                        TMensagemeSocial_Inclusao.infoCadastro.contato.cpfCtt = If(IsDBNull(rsTabelaeSocial("cpfContato").Value), "", rsTabelaeSocial("cpfContato").Value)
                        TMensagemeSocial_Inclusao.infoCadastro.contato.foneFixo = If(IsDBNull(rsTabelaeSocial("foneFixoContato").Value), "", rsTabelaeSocial("foneFixoContato").Value)
                        TMensagemeSocial_Inclusao.infoCadastro.contato.foneCel = If(IsDBNull(rsTabelaeSocial("foneCelularContato").Value), "", rsTabelaeSocial("foneCelularContato").Value)
                        TMensagemeSocial_Inclusao.infoCadastro.contato.email = If(IsDBNull(rsTabelaeSocial("emailContato").Value), "", rsTabelaeSocial("emailContato").Value)

                        'Informações de órgão do Governo Federal
                        If Not IsDBNull(rsTabelaeSocial("nrSiafi").Value) Then
                            ' The government-body block needs a non-empty nrSiafi. Inside it,
                            ' infoEFR is kept only when ideEFR is S, and infoEnte also needs a
                            ' non-empty nmEnte. So ideEFR S with an empty nmEnte keeps infoEFR but
                            ' drops infoEnte, while any ideEFR other than S drops both.
                            If rsTabelaeSocial("nrSiafi").Value <> "" Then
                                'Código SIAFI
                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.nrSiafi = If(IsDBNull(rsTabelaeSocial("nrSiafi").Value), "", rsTabelaeSocial("nrSiafi").Value)
                                'Indicativo de que o Ente Federativo é responsável pelo pagamento dos servidores da obra de construção civil executada por administração direta ou por meio de autarquias e fundações.
                                If Not IsDBNull(rsTabelaeSocial("ideEFR").Value) Then
                                    If rsTabelaeSocial("ideEFR").Value = "S" Then
                                        'Indicativo do ente da Federação responsável pelo registro
                                        TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEFR.ideEFR = If(IsDBNull(rsTabelaeSocial("ideEFR").Value), "", rsTabelaeSocial("ideEFR").Value)
                                        ' A NULL cnpjEFR becomes Empty rather than empty text, in
                                        ' the same way as codMunic below.
                                        TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEFR.cnpjEFR = If(IsDBNull(rsTabelaeSocial("cnpjEFR").Value), VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("cnpjEFR").Value)
                                        'Informações do Ente Público
                                        If Not IsDBNull(rsTabelaeSocial("nmEnte").Value) Then
                                            If rsTabelaeSocial("nmEnte").Value <> "" Then
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.nmEnte = If(IsDBNull(rsTabelaeSocial("nmEnte").Value), "", rsTabelaeSocial("nmEnte").Value)
                                                ' The state goes through CR_f77GetUFeSocial.
                                                ' Prefixing "" turns the column value into a string
                                                ' before the call.
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.uf = If(IsDBNull(rsTabelaeSocial("ufEnteFed").Value), "", CR77Lib.CR_f77GetUFeSocial("" & rsTabelaeSocial("ufEnteFed").Value))
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.codMunic = If(IsDBNull(rsTabelaeSocial("codMunic").Value), VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("codMunic").Value)
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.indRPPS = If(IsDBNull(rsTabelaeSocial("indRPPS").Value), "", rsTabelaeSocial("indRPPS").Value)
                                                ' subteto and vrSubteto fall back to 0 when NULL.
                                                ' They are only written when infoEnte survives the
                                                ' nmEnte test.
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.subteto = If(IsDBNull(rsTabelaeSocial("subteto").Value), 0, rsTabelaeSocial("subteto").Value)
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte.vrSubteto = If(IsDBNull(rsTabelaeSocial("vrSubteto").Value), 0, rsTabelaeSocial("vrSubteto").Value)
                                            Else
                                                TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
                                            End If
                                        Else
                                            TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
                                        End If
                                    Else
                                        TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEFR = Nothing
                                        TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
                                    End If
                                Else
                                    TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEFR = Nothing
                                    TMensagemeSocial_Inclusao.infoCadastro.infoOP.infoEnte = Nothing
                                End If
                            Else
                                TMensagemeSocial_Inclusao.infoCadastro.infoOP = Nothing
                            End If
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.infoOP = Nothing
                        End If

                        'Organismos Internacionais segurados no Brasil
                        If Not IsDBNull(rsTabelaeSocial("indAcordoIsencaoMulta").Value) Then
                            ' The international-organisation block exists only for a non-null,
                            ' non-zero agreement indicator. Zero and NULL both set it to Nothing.
                            If rsTabelaeSocial("indAcordoIsencaoMulta").Value <> 0 Then
                                'Registro de Organismo Internacional com acordo de isenção parcial de multa
                                TMensagemeSocial_Inclusao.infoCadastro.infoOrgInternacional.indAcordoIsenMulta = If(IsDBNull(rsTabelaeSocial("indAcordoIsencaoMulta").Value), 0, rsTabelaeSocial("indAcordoIsencaoMulta").Value)
                            Else
                                TMensagemeSocial_Inclusao.infoCadastro.infoOrgInternacional = Nothing
                            End If
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.infoOrgInternacional = Nothing
                        End If

                        'Informações Complementares
                        If Not IsDBNull(rsTabelaeSocial("tpInscricao").Value) AndAlso rsTabelaeSocial("tpInscricao").Value = 1 Then
                            ' Exactly one situation branch survives. tpInscricao 1 keeps
                            ' situacaoPJ with indSituacaoEspecial. NULL or any other type keeps
                            ' situacaoPF with indSitPF. The unused branch is set to Nothing.
                            TMensagemeSocial_Inclusao.infoCadastro.infoComplementares.situacaoPF = Nothing
                            TMensagemeSocial_Inclusao.infoCadastro.infoComplementares.situacaoPJ.indSitPJ = If(IsDBNull(rsTabelaeSocial("indSituacaoEspecial").Value), 0, rsTabelaeSocial("indSituacaoEspecial").Value)
                        Else
                            TMensagemeSocial_Inclusao.infoCadastro.infoComplementares.situacaoPJ = Nothing
                            TMensagemeSocial_Inclusao.infoCadastro.infoComplementares.situacaoPF.indSitPF = If(IsDBNull(rsTabelaeSocial("indSitPF").Value), 0, rsTabelaeSocial("indSitPF").Value)
                        End If

                        ' Attaching the payload as the item is what puts the inclusion data into
                        ' the event passed to the generator.
                        vObj.EvtInfoEmpregador.infoEmpregador.Item = TMensagemeSocial_Inclusao

                    ElseIf rsTabelaeSocial.Fields("Operacao").Value = "A" Then

                        'Informações de período de validade
                        'Início da validade do leiaute
                        TMensagemeSocial_Alteracao.idePeriodo.iniValid = If(IsDBNull(rsTabelaeSocial("dtIniValidade").Value), "", rsTabelaeSocial("dtIniValidade").Value)
                        'Final da validade do leiaute
                        TMensagemeSocial_Alteracao.idePeriodo.fimValid = If(IsDBNull(rsTabelaeSocial("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rsTabelaeSocial("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("dtFimValidade").Value))

                        'Informações básicas do empregador
                        'Razão Social / Nome Empresarial
                        TMensagemeSocial_Alteracao.infoCadastro.nmRazao = If(IsDBNull(rsTabelaeSocial("nomeRazao").Value), "", rsTabelaeSocial("nomeRazao").Value)
                        'Classificação Tributária
                        TMensagemeSocial_Alteracao.infoCadastro.classTrib = If(IsDBNull(rsTabelaeSocial("classTrib").Value), "", VB.Right("00" & rsTabelaeSocial("classTrib").Value, 2))
                        'Indicativo de desoneração da folha de pagamento
                        TMensagemeSocial_Alteracao.infoCadastro.indDesFolha = If(IsDBNull(rsTabelaeSocial("indDesFolha").Value), 0, rsTabelaeSocial("indDesFolha").Value)
                        'Indicativo da opção pela forma de tributação da contribuição previdenciária
                        If Not IsDBNull(rsTabelaeSocial("indOpcCP").Value) AndAlso (rsTabelaeSocial("indOpcCP").Value <> 0) Then
                            ' The alteration branch repeats the inclusion mapping field by field.
                            ' A change to how a column is mapped normally has to be made in both
                            ' branches to keep the two events consistent.
                            TMensagemeSocial_Alteracao.infoCadastro.indOpcCPSpecified = True
                            TMensagemeSocial_Alteracao.infoCadastro.indOpcCP = If(IsDBNull(rsTabelaeSocial("indOpcCP").Value), 0, rsTabelaeSocial("indOpcCP").Value)
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.indOpcCPSpecified = False
                        End If
                        'Indicativo de porte do empregador
                        If Not IsDBNull(rsTabelaeSocial("indPorte").Value) Then
                            If rsTabelaeSocial("indPorte").Value = "S" Then
                                ' Inside this test indPorte is neither NULL nor anything but S, so
                                ' the 0 fallback is never reached and S is what gets copied.
                                TMensagemeSocial_Alteracao.infoCadastro.indPorte = If(IsDBNull(rsTabelaeSocial("indPorte").Value), 0, rsTabelaeSocial("indPorte").Value)
                            End If
                        End If
                        'Indicativo de opção pelo registro eletrônico de empregados
                        TMensagemeSocial_Alteracao.infoCadastro.indOptRegEletron = If(IsDBNull(rsTabelaeSocial("indOptRegEletron").Value), 0, rsTabelaeSocial("indOptRegEletron").Value)
                        If Not IsDBNull(rsTabelaeSocial("tpInscricao").Value) AndAlso rsTabelaeSocial("tpInscricao").Value = 1 Then
                            If Not IsDBNull(rsTabelaeSocial("indCooperativa").Value) Then
                                TMensagemeSocial_Alteracao.infoCadastro.indCoopSpecified = True
                            Else
                                TMensagemeSocial_Alteracao.infoCadastro.indCoopSpecified = False
                            End If
                            If Not IsDBNull(rsTabelaeSocial("indConstrutora").Value) Then
                                TMensagemeSocial_Alteracao.infoCadastro.indConstrSpecified = True
                            Else
                                TMensagemeSocial_Alteracao.infoCadastro.indConstrSpecified = False
                            End If
                            'Indicativo de cooperativa
                            TMensagemeSocial_Alteracao.infoCadastro.indCoop = If(IsDBNull(rsTabelaeSocial("indCooperativa").Value), 0, rsTabelaeSocial("indCooperativa").Value)
                            'Indicativo de obra de construção (empresa construtora)
                            TMensagemeSocial_Alteracao.infoCadastro.indConstr = If(IsDBNull(rsTabelaeSocial("indConstrutora").Value), 0, rsTabelaeSocial("indConstrutora").Value)
                            'Natureza jurídica do empregador
                            TMensagemeSocial_Alteracao.infoCadastro.natJurid = If(IsDBNull(rsTabelaeSocial("natJuridica").Value), "", rsTabelaeSocial("natJuridica").Value)
                            'Indicativo de empreendimento econômico
                            TMensagemeSocial_Alteracao.infoCadastro.indEntEd = If(IsDBNull(rsTabelaeSocial("indEntEd").Value), "", rsTabelaeSocial("indEntEd").Value)
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.indCoop = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Alteracao.infoCadastro.indConstr = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Alteracao.infoCadastro.natJurid = VBLibrary.VB6VariantMethods.Empty6
                            TMensagemeSocial_Alteracao.infoCadastro.indEntEd = VBLibrary.VB6VariantMethods.Empty6
                        End If

                        'Indicativo de Empresa de Trabalho Temporário (ETT)
                        TMensagemeSocial_Alteracao.infoCadastro.indEtt = If(IsDBNull(rsTabelaeSocial("indEtt").Value), "", rsTabelaeSocial("indEtt").Value)
                        If Not IsDBNull(rsTabelaeSocial("indEtt").Value) AndAlso rsTabelaeSocial("indEtt").Value = "S" Then
                            'Número de registro da empresa de trabalho temporário no Ministério do Trabalho e Emprego
                            TMensagemeSocial_Alteracao.infoCadastro.nrRegEtt = If(IsDBNull(rsTabelaeSocial("nrRegEtt").Value), "", rsTabelaeSocial("nrRegEtt").Value)
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.nrRegEtt = VBLibrary.VB6VariantMethods.Empty6
                        End If

                        'Dados Isenção da Multa
                        If Not IsDBNull(rsTabelaeSocial("ideMinLei").Value) Then
                            If rsTabelaeSocial("ideMinLei").Value <> "" Then
                                'Identificação da lei que concedeu a imunidade:
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.ideMinLei = If(IsDBNull(rsTabelaeSocial("ideMinLei").Value), "", rsTabelaeSocial("ideMinLei").Value)
                                'Número do Certificado  
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.nrCertif = If(IsDBNull(rsTabelaeSocial("nrCertificado").Value), "", rsTabelaeSocial("nrCertificado").Value)
                                'Data de Emissão do Certificado
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.dtEmisCertif = If(IsDBNull(rsTabelaeSocial("dtEmissaoCertificado").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtEmissaoCertificado").Value)))
                                'Data de Vencimento do Certificado
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.dtVencCertif = If(IsDBNull(rsTabelaeSocial("dtVenctoCertificado").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtVenctoCertificado").Value)))
                                'Número do protocolo de renovação do certificado
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.nrProtRenov = If(IsDBNull(rsTabelaeSocial("nrProtRenovacao").Value), "", rsTabelaeSocial("nrProtRenovacao").Value)
                                'Data do protocolo de renovação
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.dtProtRenov = If(IsDBNull(rsTabelaeSocial("dtProtRenovacao").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtProtRenovacao").Value)))
                                'Data de publicação do ato de concessão ou de renovação do benefício no Diário Oficial da União
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.dtDou = If(IsDBNull(rsTabelaeSocial("dtDou").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(CStr(rsTabelaeSocial("dtDou").Value)))
                                'Número da página em que o extrato do ato de concessão ou de renovação do benefício foi publicado no Diário Oficial da União
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao.pagDou = If(IsDBNull(rsTabelaeSocial("pagDou").Value), 0, rsTabelaeSocial("pagDou").Value)
                            Else
                                TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao = Nothing
                            End If
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.dadosIsencao = Nothing
                        End If

                        TMensagemeSocial_Alteracao.infoCadastro.contato.nmCtt = If(IsDBNull(rsTabelaeSocial("nomeContato").Value), "", rsTabelaeSocial("nomeContato").Value)
                        TMensagemeSocial_Alteracao.infoCadastro.contato.cpfCtt = If(IsDBNull(rsTabelaeSocial("cpfContato").Value), "", rsTabelaeSocial("cpfContato").Value)
                        TMensagemeSocial_Alteracao.infoCadastro.contato.foneFixo = If(IsDBNull(rsTabelaeSocial("foneFixoContato").Value), "", rsTabelaeSocial("foneFixoContato").Value)
                        TMensagemeSocial_Alteracao.infoCadastro.contato.foneCel = If(IsDBNull(rsTabelaeSocial("foneCelularContato").Value), "", rsTabelaeSocial("foneCelularContato").Value)
                        TMensagemeSocial_Alteracao.infoCadastro.contato.email = If(IsDBNull(rsTabelaeSocial("emailContato").Value), "", rsTabelaeSocial("emailContato").Value)

                        'Informações de órgão do Governo Federal
                        If Not IsDBNull(rsTabelaeSocial("nrSiafi").Value) Then
                            If rsTabelaeSocial("nrSiafi").Value <> "" Then
                                'Código SIAFI
                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.nrSiafi = If(IsDBNull(rsTabelaeSocial("nrSiafi").Value), "", rsTabelaeSocial("nrSiafi").Value)
                                'Indicativo de que o Ente Federativo é responsável pelo pagamento dos servidores da obra de construção civil executada por administração direta ou por meio de autarquias e fundações.
                                If Not IsDBNull(rsTabelaeSocial("ideEFR").Value) Then
                                    If rsTabelaeSocial("ideEFR").Value = "S" Then
                                        'Indicativo do ente da Federação responsável pelo registro
                                        TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEFR.ideEFR = If(IsDBNull(rsTabelaeSocial("ideEFR").Value), "", rsTabelaeSocial("ideEFR").Value)
                                        TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEFR.cnpjEFR = If(IsDBNull(rsTabelaeSocial("cnpjEFR").Value), VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("cnpjEFR").Value)
                                        'Informações do Ente Público
                                        If Not IsDBNull(rsTabelaeSocial("nmEnte").Value) Then
                                            If rsTabelaeSocial("nmEnte").Value <> "" Then
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.nmEnte = If(IsDBNull(rsTabelaeSocial("nmEnte").Value), "", rsTabelaeSocial("nmEnte").Value)
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.uf = If(IsDBNull(rsTabelaeSocial("ufEnteFed").Value), "", CR77Lib.CR_f77GetUFeSocial("" & rsTabelaeSocial("ufEnteFed").Value))
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.codMunic = If(IsDBNull(rsTabelaeSocial("codMunic").Value), VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("codMunic").Value)
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.indRPPS = If(IsDBNull(rsTabelaeSocial("indRPPS").Value), "", rsTabelaeSocial("indRPPS").Value)
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.subteto = If(IsDBNull(rsTabelaeSocial("subteto").Value), 0, rsTabelaeSocial("subteto").Value)
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte.vrSubteto = If(IsDBNull(rsTabelaeSocial("vrSubteto").Value), 0, rsTabelaeSocial("vrSubteto").Value)
                                            Else
                                                TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
                                            End If
                                        Else
                                            TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
                                        End If
                                    Else
                                        TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEFR = Nothing
                                        TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
                                    End If
                                Else
                                    TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEFR = Nothing
                                    TMensagemeSocial_Alteracao.infoCadastro.infoOP.infoEnte = Nothing
                                End If
                            Else
                                TMensagemeSocial_Alteracao.infoCadastro.infoOP = Nothing
                            End If
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.infoOP = Nothing
                        End If

                        'Organismos Internacionais segurados no Brasil
                        If Not IsDBNull(rsTabelaeSocial("indAcordoIsencaoMulta").Value) Then
                            If rsTabelaeSocial("indAcordoIsencaoMulta").Value <> 0 Then
                                'Registro de Organismo Internacional com acordo de isenção parcial de multa
                                TMensagemeSocial_Alteracao.infoCadastro.infoOrgInternacional.indAcordoIsenMulta = If(IsDBNull(rsTabelaeSocial("indAcordoIsencaoMulta").Value), 0, rsTabelaeSocial("indAcordoIsencaoMulta").Value)
                            Else
                                TMensagemeSocial_Alteracao.infoCadastro.infoOrgInternacional = Nothing
                            End If
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.infoOrgInternacional = Nothing
                        End If

                        'Informações Complementares
                        If Not IsDBNull(rsTabelaeSocial("tpInscricao").Value) AndAlso rsTabelaeSocial("tpInscricao").Value = 1 Then
                            TMensagemeSocial_Alteracao.infoCadastro.infoComplementares.situacaoPF = Nothing
                            TMensagemeSocial_Alteracao.infoCadastro.infoComplementares.situacaoPJ.indSitPJ = If(IsDBNull(rsTabelaeSocial("indSituacaoEspecial").Value), 0, rsTabelaeSocial("indSituacaoEspecial").Value)
                        Else
                            TMensagemeSocial_Alteracao.infoCadastro.infoComplementares.situacaoPJ = Nothing
                            TMensagemeSocial_Alteracao.infoCadastro.infoComplementares.situacaoPF.indSitPF = If(IsDBNull(rsTabelaeSocial("indSitPF").Value), 0, rsTabelaeSocial("indSitPF").Value)
                        End If

                        '//Novo período de validade
                        TMensagemeSocial_Alteracao.novaValidade.iniValid = If(IsDBNull(rsTabelaeSocial("dtIniNovaValidadeAlt").Value), "", rsTabelaeSocial("dtIniNovaValidadeAlt").Value)
                        ' The new validity start falls back to empty text. An end that is NULL or
                        ' an empty string becomes Empty, the same rule used for fimValid of the
                        ' current period; for example, "" gives Empty and a stored period is
                        ' copied as is.
                        TMensagemeSocial_Alteracao.novaValidade.fimValid = If(IsDBNull(rsTabelaeSocial("dtFimNovaValidadeAlt").Value), VBLibrary.VB6VariantMethods.Empty6, If(rsTabelaeSocial("dtFimNovaValidadeAlt").Value = "", VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("dtFimNovaValidadeAlt").Value))

                        ' Attaches the alteration payload, including the new validity period, as
                        ' the event's item.
                        vObj.EvtInfoEmpregador.infoEmpregador.Item = TMensagemeSocial_Alteracao

                    ElseIf rsTabelaeSocial.Fields("Operacao").Value = "E" Then
                        ' An exclusion carries only the validity period being removed. No
                        ' registration, contact or software-house data is attached to it.
                        TMensagemeSocial_Exclusao.idePeriodo.iniValid = If(IsDBNull(rsTabelaeSocial("dtIniValidade").Value), "", rsTabelaeSocial("dtIniValidade").Value)
                        TMensagemeSocial_Exclusao.idePeriodo.fimValid = If(IsDBNull(rsTabelaeSocial("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rsTabelaeSocial("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rsTabelaeSocial("dtFimValidade").Value))

                        vObj.EvtInfoEmpregador.infoEmpregador.Item = TMensagemeSocial_Exclusao
                    End If


                    'SoftwareHouse de uso do Empregador
                    sMsg = ""
                    sMsg = sMsg & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE "
                    ' Software-house rows are matched on the current row's generation date, time
                    ' and company only, not on idEvento, so every row of a batch receives the same
                    ' list. The keys come from the row itself, not from the list entry.
                    sMsg = sMsg & " WHERE DataGeracao = @" & rsTabelaeSocial.Fields("DataGeracao").Value
                    sMsg = sMsg & " AND HoraGeracao = $[" & rsTabelaeSocial.Fields("HoraGeracao").Value & "]"
                    sMsg = sMsg & " AND CodEmpresa = $[" & rsTabelaeSocial.Fields("CodEmpresa").Value & "]"

                    If CR77Lib.oSQL.CR_Traduz(sMsg, False) Then ' O arquivo .oSQL será o componente de montagem do SQL, para o objeto. CR_Traduz é um método, para traduzir geral o SQL
                        rsTabelaSH = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                    Else
                        ' A translation failure here ends the method mid-batch. Rows handled in
                        ' earlier iterations keep their files and Exportado marks.
                        iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If

                    ' With no matching records, softwareHouse is left untouched on the new
                    ' payload, and vSoftHouse keeps whatever an earlier row loaded.
                    If Not rsTabelaSH.EOF Then
                        '//para usar array dinamico usamos o VB6ArrayMethods.Redim6
                        VBLibrary.VB6ArrayMethods.Redim6(vSoftHouse, 0, -1)
                        '//Com o ReDim Preserve redimensionamos a matriz preservando o conteudo.
                        Do While Not rsTabelaSH.EOF

                            ' Redim6 with bounds 0 to -1 starts an empty array. Each record grows
                            ' it by one and writes into the new top slot, so three records end
                            ' with indices 0, 1 and 2.
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(vSoftHouse, 0, VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1) + 1)

                            vSoftHouse(VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1)).cnpjSoftHouse = If(IsDBNull(rsTabelaSH("cnpjSoftwareHouse").Value), "", rsTabelaSH("cnpjSoftwareHouse").Value)
                            vSoftHouse(VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1)).nmRazao = If(IsDBNull(rsTabelaSH("nomeRazaoSH").Value), "", rsTabelaSH("nomeRazaoSH").Value)
                            vSoftHouse(VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1)).nmCont = If(IsDBNull(rsTabelaSH("nomeContatoSH").Value), "", rsTabelaSH("nomeContatoSH").Value)
                            vSoftHouse(VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1)).telefone = If(IsDBNull(rsTabelaSH("telefoneSH").Value), "", rsTabelaSH("telefoneSH").Value)
                            ' The e-mail is lower-cased. The other software-house fields are
                            ' copied as stored, with empty text for NULL.
                            vSoftHouse(VBLibrary.VB6ArrayMethods.UBound6(vSoftHouse, 1)).email = If(IsDBNull(rsTabelaSH("emailSH").Value), "", LCase(rsTabelaSH("emailSH").Value))

                            rsTabelaSH.MoveNext()

                        Loop

                        ' Only inclusion and alteration payloads receive the list. For an
                        ' exclusion it is read but not attached.
                        If rsTabelaeSocial.Fields("Operacao").Value = "I" Then
                            TMensagemeSocial_Inclusao.infoCadastro.softwareHouse = vSoftHouse
                        ElseIf rsTabelaeSocial.Fields("Operacao").Value = "A" Then
                            TMensagemeSocial_Alteracao.infoCadastro.softwareHouse = vSoftHouse
                        End If
                    End If


                    CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                    CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                    ' The progress value is iContador times the share, converted to Short. With 3
                    ' rows the steps are 33.33 to 33, 66.67 to 67, and 100.
                    CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iContador * iPercPorEvento))

                    ' The output folder is checked on every row. If it is empty, the method shows
                    ' the message and exits, leaving files and marks of rows already done in
                    ' place. If it does not exist yet, it is created.
                    If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                        VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                        Exit Sub
                    Else
                        If VBLibrary.VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                            MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                        End If
                    End If

                    ' The folder is passed to the generator before each call, so a setting changed
                    ' elsewhere is picked up on the next row.
                    oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                    ' GerarArquivo receives the S-1000 schema selector and the late-bound root. A
                    ' zero return is treated as a written file, and any other value is reported
                    ' under HGERA.
                    iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.haS1000, vObj)

                    If iRetorno = 0 Then
                        ' The signed path is the folder, then "S1000_", the idEvento and ".xml",
                        ' with no separator added. So the folder setting must end with one, and
                        ' the generator must have written that same name. A null certificate
                        ' serial is passed as empty text.
                        iRetAssina = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1000_" & If(IsDBNull(rsTabelaeSocial("idEvento").Value), "", rsTabelaeSocial("idEvento").Value) & ".xml", If(CR77LibWS_eSocial.vSerialCertificado, ""), CR77LibWS_eSocial.vCaminhoCertificado)
                    End If
                    ' Failures are recorded per row and the loop continues, so one bad row does
                    ' not stop the others. For example, event X failing to sign with code 2 adds "
                    ' X - HASSINA 2" to sHint.
                    If iRetorno <> 0 Then
                        bExportadoOk = False
                        sHint = sHint & " " & rsTabelaeSocial("idEvento").Value & " - HGERA " & iRetorno
                    ElseIf iRetAssina <> 0 Then
                        bExportadoOk = False
                        sHint = sHint & " " & rsTabelaeSocial("idEvento").Value & " - HASSINA " & iRetAssina
                    Else
                        sMsg = ""
                        sMsg = sMsg & " UPDATE ESO_S1000_TAB_EMPREGADOR SET "
                        sMsg = sMsg & " Exportado = $[S] "
                        sMsg = sMsg & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                        sMsg = sMsg & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                        sMsg = sMsg & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                        ' The UPDATE is keyed by the batch date, time and company plus this row's
                        ' idEvento. Only the current row is marked, and only after its XML was
                        ' built and signed.
                        sMsg = sMsg & " AND idEvento = $[" & rsTabelaeSocial("idEvento").Value & "]"

                        ' If translation fails here, the method exits with this row's file written
                        ' and signed but the row not marked. With the lot setting 1, it will be
                        ' selected again next time.
                        If CR77Lib.oSQL.CR_Traduz(sMsg, False) Then ' O arquivo .oSQL será o componente de montagem do SQL, para o objeto. CR_Traduz é um método, para traduzir geral o SQL
                            CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                    End If

                    'Próximo Registro
                    rsTabelaeSocial.MoveNext()
                Loop

                '*** Otimização - Final - acelerar o processo de geração de XML de eventos de tabela com XMLSpy

            End If

            ' The bar is forced to 100 and closed even when the batch was empty. DoEvents lets the
            ' form repaint before the modal message appears.
            CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            CR77Lib.oProgresso.CR_Termina()
            VBLibrary.VB6Methods.DoEvents6()

            ' CR_f77CtrGerEventoSet records S-1000 only after a fully successful run. A partial
            ' failure shows only the warning with sHint, although the rows that succeeded were
            ' already marked as exported.
            If bExportadoOk Then
                VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)

                CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1000")
            Else
                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sHint, MsgBoxStyle.Exclamation, Nothing)
            End If


        ' The recordsets are released by dropping the references. This is reached only on the
        ' normal path, not after any of the early exits above.
        rsTabelaeSocial = Nothing
        rsTabelaSH = Nothing

        Exit Sub

Trata_Erro_Exportacao:
        ' Shows the error number and description under a title that includes the Erl value, then
        ' leaves the method.
        iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        Exit Sub
        Resume

    End Sub

End Class
