' Exports the S-1060 work-environment rows of one generation batch to signed eSocial XML files,
' one file per row, and marks each row that was generated and signed as exported. The batch is
' chosen from the date and time in the text of lstLista. BKPcmdExportacao_Click reads the rows,
' fills a fresh event object for each row according to its Operacao code, and passes it to
' ClsGeraXML and then ClsAssinaXML. It then updates the table and advances a progress window, and
' collects failures into one message shown at the end. EncerraExportacao is the shared cleanup for
' early exits and errors: it closes the recordset, and it closes the progress window only if that
' window was opened.
Imports ADODB
Imports DraneRio.CR77Lib
Imports VBLibrary

Partial Friend Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form

	'------------------------------------------------------------------------------------------------------------------------------
    Private Sub BKPcmdExportacao_Click()
        ''-- Variáveis do Método ASSINAR ARQUIVO XML -------------------------------
        Dim vlRetAssinatura As Short

        ''-- Variáveis do Método GERA ARQUIVO XML ----------------------------------
        Dim vlRetGera As Short

        ''-- Variáveis de Controle -------------------------------------------------
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset

        Dim EvtTabAmbienteInfoAmbienteInclusao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao
        Dim EvtTabAmbienteInfoAmbienteAlteracao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao
        Dim EvtTabAmbienteInfoAmbienteExclusao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao
        ' One generator and one signer are created for the whole run and reused for every row.
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML

        Dim cT As Double

        Dim iMaxReg As Integer
        Dim vi As Short

        Dim sParExpTrab As String = ""
        Dim bOk As Boolean
        Dim bProgresso As Boolean
        Dim sListaErro As String = ""

        Dim sIDEEVENTO As String = ""

        ' EvtTabAmbiente is typed Object, so the member accesses on it below are late bound and
        ' resolved at run time.
        Dim EvtTabAmbiente As Object = Nothing

        ' From here on, every runtime error goes to Trata_Erro, including errors raised inside the
        ' loop.
        On Error GoTo Trata_Erro

        Me.MousePointer = 0 'vbDefault

        ' If the privilege check fails, the handler returns before any parameter read, query or
        ' file work.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
            Exit Sub
        End If

        ' The filial whose parameters apply comes from eSocial company parameter 1. That filial's
        ' sequential parameter 630 then decides whether rows already exported are skipped.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))        '----- FILIAL RESPONSÁVEL 
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630      'NÚMERO SEQUENCIAL DO PARÂMETRO DE FILIAL (ver no CRCustom80)
        oParFil.MontaSet()
        ' Retorno 0 means the parameter was found. Any other value falls back to "0", which
        ' exports every row of the batch, whether exported or not.
        If oParFil.Retorno = 0 Then
            sParExpTrab = oParFil.FilConteudoParam
        Else
            sParExpTrab = "0"
        End If

        ' The batch key is taken from fixed positions of the selected list text: characters 1-10
        ' are the generation date and characters 14-21 the generation time, with 11-13 skipped.
        ' The same slicing is repeated here, in the SELECT and in the UPDATE, so a change to the
        ' list format must be made in all three places.
        iMaxReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid$(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1060_TAB_AMB_TRABALHO", sParExpTrab)

        ' cT is the percentage each row adds to the progress bar. With 4 rows cT is 25, so the bar
        ' shows 75 after the third row. With no rows iMaxReg is 0, the division is skipped and cT
        ' stays 0.
        If iMaxReg Then cT = (100 / iMaxReg)

        '-- Cláusula SELECT da Consulta --
        sSQL = ""
        ' The @ and $[...] markers are not plain SQL. CR_Traduz rewrites the text, and the
        ' statement actually run is read back from CR_SQLGerado.
        sSQL = sSQL & " SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO "
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

        ' Only with parameter value "1" are rows already flagged S left out, and a Null Exportado
        ' counts as not exported.
        If sParExpTrab = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' Ordering by CodAmbiente fixes the order in which files are written and in which failures
        ' appear in sListaErro.
        sSQL = sSQL & " ORDER BY CodAmbiente ASC "

        ' If translation fails, the handler leaves before any recordset or progress window is
        ' opened, so no cleanup is needed here.
        If Not oSQL.CR_Traduz(sSQL, False) Then
            vi = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        ' When the batch yields no rows, the loop is skipped and bOk keeps its default False. The
        ' closing message then reports that no XML was generated.
        If Not rs.EOF Then  'SE EXISTIR ALGUM EVENTO PARA SER EXPORTADO

            ' bOk starts True and is cleared by the first row whose generation or signing returns
            ' a non-zero code. Later rows are still processed.
            bOk = True
            '-- Carrega Todo o Recordset de Objetos
                vi = 0
                Do While Not rs.EOF

                    ' All four objects are recreated for every row, so values set for one row,
                    ' such as codLotacao, do not carry into the next file.
                    EvtTabAmbiente = New HGeraXML.ns_evtTabAmbiente.eSocial()
                    EvtTabAmbienteInfoAmbienteInclusao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao()
                    EvtTabAmbienteInfoAmbienteAlteracao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao()
                    EvtTabAmbienteInfoAmbienteExclusao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao()

                vi = vi + 1

                ' Each Null column is replaced by "" for text fields or by 0 for numeric ones, so
                ' a missing value is written as empty or zero instead of being assigned as DBNull.
                EvtTabAmbiente.EvtTabAmbiente.Id = If(IsDBNull(rs.Fields("idEvento").Value),
                                                     "", rs.Fields("idEvento").Value)

                EvtTabAmbiente.EvtTabAmbiente.ideEvento.tpAmb = If(IsDBNull(rs.Fields("tpAmb").Value),
                                                   0, rs.Fields("tpAmb").Value)
                EvtTabAmbiente.EvtTabAmbiente.ideEvento.procEmi = If(IsDBNull(rs.Fields("procEmi").Value),
                                                   0, rs.Fields("procEmi").Value)
                EvtTabAmbiente.EvtTabAmbiente.ideEvento.verProc = If(IsDBNull(rs.Fields("verProc").Value),
                                                   "", rs.Fields("verProc").Value)

                EvtTabAmbiente.EvtTabAmbiente.ideEmpregador.tpInsc = If(IsDBNull(rs.Fields("tpInscricao").Value),
                                     0, rs.Fields("tpInscricao").Value)
                EvtTabAmbiente.EvtTabAmbiente.ideEmpregador.nrInsc = If(IsDBNull(rs.Fields("nrInscricao").Value),
                                     "", rs.Fields("nrInscricao").Value)


                ' The description joins the 24 parts DescrAmbiente0 to DescrAmbiente23 in order,
                ' with no separator. Null parts add nothing, so parts "A", Null and "B" give "AB".
                ' The same text is used for dscAmb in both inclusion and alteration.
                sIDEEVENTO = ""
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente0").Value), "",
                                                  rs.Fields("DescrAmbiente0").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente1").Value), "",
                                                  rs.Fields("DescrAmbiente1").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente2").Value), "",
                                                  rs.Fields("DescrAmbiente2").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente3").Value), "",
                                                  rs.Fields("DescrAmbiente3").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente4").Value), "",
                                                  rs.Fields("DescrAmbiente4").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente5").Value), "",
                                                  rs.Fields("DescrAmbiente5").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente6").Value), "",
                                                  rs.Fields("DescrAmbiente6").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente7").Value), "",
                                                  rs.Fields("DescrAmbiente7").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente8").Value), "",
                                                  rs.Fields("DescrAmbiente8").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente9").Value), "",
                                                  rs.Fields("DescrAmbiente9").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente10").Value), "",
                                                  rs.Fields("DescrAmbiente10").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente11").Value), "",
                                                  rs.Fields("DescrAmbiente11").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente12").Value), "",
                                                  rs.Fields("DescrAmbiente12").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente13").Value), "",
                                                  rs.Fields("DescrAmbiente13").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente14").Value), "",
                                                  rs.Fields("DescrAmbiente14").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente15").Value), "",
                                                  rs.Fields("DescrAmbiente15").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente16").Value), "",
                                                  rs.Fields("DescrAmbiente16").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente17").Value), "",
                                                  rs.Fields("DescrAmbiente17").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente18").Value), "",
                                                  rs.Fields("DescrAmbiente18").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente19").Value), "",
                                                  rs.Fields("DescrAmbiente19").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente20").Value), "",
                                                  rs.Fields("DescrAmbiente20").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente21").Value), "",
                                                  rs.Fields("DescrAmbiente21").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente22").Value), "",
                                                  rs.Fields("DescrAmbiente22").Value)
                sIDEEVENTO = sIDEEVENTO & If(IsDBNull(rs.Fields("DescrAmbiente23").Value), "",
                                                  rs.Fields("DescrAmbiente23").Value)

                If rs.Fields("Operacao").Value = "I" Then
                    EvtTabAmbienteInfoAmbienteInclusao.ideAmbiente.codAmb =
                                        If(IsDBNull(rs.Fields("CodAmbiente").Value),
                                                       "", rs.Fields("CodAmbiente").Value)
                    EvtTabAmbienteInfoAmbienteInclusao.ideAmbiente.iniValid =
                                        If(IsDBNull(rs.Fields("dtIniValidade").Value),
                                                       "", rs.Fields("dtIniValidade").Value)
                    ' The end of validity is optional: both Null and an empty string map to
                    ' Empty6, and any other value is passed through unchanged.
                    EvtTabAmbienteInfoAmbienteInclusao.ideAmbiente.fimValid =
                                        If(IsDBNull(rs.Fields("dtFimValidade").Value),
                                                       VB6VariantMethods.Empty6,
                                                       If(rs.Fields("dtFimValidade").Value = "",
                                                       VB6VariantMethods.Empty6, rs.Fields("dtFimValidade").Value))

                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.nmAmb =
                                        If(IsDBNull(rs.Fields("nmAmb").Value), "", rs.Fields("nmAmb").Value)
                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.dscAmb = sIDEEVENTO
                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.localAmb =
                                        If(IsDBNull(rs.Fields("LocalAmbiente").Value), 0, rs.Fields("LocalAmbiente").Value)

                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.tpInscSpecified = True

                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.tpInsc =
                                        If(IsDBNull(rs.Fields("tpInscAmbiente").Value), 0,
                                                     rs.Fields("tpInscAmbiente").Value)
                    EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.nrInsc =
                                        If(IsDBNull(rs.Fields("nrInscAmbiente").Value), "",
                                                       rs.Fields("nrInscAmbiente").Value)

                    ' codLotacao is filled only when tpInscAmbiente is 2. A Null or any other
                    ' inscription type leaves it unset, and the outer Null test keeps the
                    ' comparison from running on a Null value.
                    If Not IsDBNull(rs.Fields("tpInscAmbiente").Value) Then
                        If rs.Fields("tpInscAmbiente").Value = 2 Then
                            EvtTabAmbienteInfoAmbienteInclusao.dadosAmbiente.codLotacao =
                                                If(IsDBNull(rs.Fields("codLotacaoAmbiente").Value), "",
                                                             rs.Fields("codLotacaoAmbiente").Value)
                        End If
                    End If

                    EvtTabAmbiente.EvtTabAmbiente.infoAmbiente.Item = EvtTabAmbienteInfoAmbienteInclusao

                ElseIf rs.Fields("Operacao").Value = "A" Then
                    ' Alteration carries the same identification and data fields as inclusion,
                    ' plus the novaValidade block below.
                    EvtTabAmbienteInfoAmbienteAlteracao.ideAmbiente.codAmb =
                                        If(IsDBNull(rs.Fields("CodAmbiente").Value), "", rs.Fields("CodAmbiente").Value)
                    EvtTabAmbienteInfoAmbienteAlteracao.ideAmbiente.iniValid =
                                        If(IsDBNull(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    EvtTabAmbienteInfoAmbienteAlteracao.ideAmbiente.fimValid =
                                        If(IsDBNull(rs.Fields("dtFimValidade").Value),
                                                      VB6VariantMethods.Empty6,
                                                      If(rs.Fields("dtFimValidade").Value = "", VB6VariantMethods.Empty6,
                                                      rs.Fields("dtFimValidade").Value))

                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.nmAmb =
                                        If(IsDBNull(rs.Fields("nmAmb").Value),
                                                     "", rs.Fields("nmAmb").Value)
                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.dscAmb = sIDEEVENTO
                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.localAmb =
                                        If(IsDBNull(rs.Fields("LocalAmbiente").Value), 0, rs.Fields("LocalAmbiente").Value)

                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.tpInscSpecified = True

                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.tpInsc =
                                    If(IsDBNull(rs.Fields("tpInscAmbiente").Value),
                                                 0, rs.Fields("tpInscAmbiente").Value)
                    EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.nrInsc =
                                    If(IsDBNull(rs.Fields("nrInscAmbiente").Value),
                                                 "", rs.Fields("nrInscAmbiente").Value)

                    If Not IsDBNull(rs.Fields("tpInscAmbiente").Value) Then
                        If rs.Fields("tpInscAmbiente").Value = 2 Then
                            EvtTabAmbienteInfoAmbienteAlteracao.dadosAmbiente.codLotacao =
                                        If(IsDBNull(rs.Fields("codLotacaoAmbiente").Value),
                                                     "", rs.Fields("codLotacaoAmbiente").Value)
                        End If
                    End If

                    ' The new validity period follows the same rules: a Null start becomes "", and
                    ' a Null or empty end becomes Empty6.
                    EvtTabAmbienteInfoAmbienteAlteracao.novaValidade.iniValid =
                                    If(IsDBNull(rs.Fields("dtIniNovaValidadeAlt").Value),
                                                       "", rs.Fields("dtIniNovaValidadeAlt").Value)
                    EvtTabAmbienteInfoAmbienteAlteracao.novaValidade.fimValid =
                                       If(IsDBNull(rs.Fields("dtFimNovaValidadeAlt").Value),
                                                       VB6VariantMethods.Empty6, If(rs.Fields("dtFimNovaValidadeAlt").Value = "",
                                                       VB6VariantMethods.Empty6, rs.Fields("dtFimNovaValidadeAlt").Value))
                    EvtTabAmbiente.EvtTabAmbiente.infoAmbiente.Item = EvtTabAmbienteInfoAmbienteAlteracao
                ElseIf rs.Fields("Operacao").Value = "E" Then
                    ' Exclusion only identifies the environment and its current validity period.
                    ' No dadosAmbiente is filled.
                    EvtTabAmbienteInfoAmbienteExclusao.ideAmbiente.codAmb =
                                            If(IsDBNull(rs.Fields("CodAmbiente").Value),
                                                           "", rs.Fields("CodAmbiente").Value)
                    EvtTabAmbienteInfoAmbienteExclusao.ideAmbiente.iniValid =
                                    If(IsDBNull(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                    EvtTabAmbienteInfoAmbienteExclusao.ideAmbiente.fimValid =
                                    If(IsDBNull(rs.Fields("dtFimValidade").Value),
                                                  VB6VariantMethods.Empty6, If(rs.Fields("dtFimValidade").Value = "",
                                                  VB6VariantMethods.Empty6, rs.Fields("dtFimValidade").Value))

                    EvtTabAmbiente.EvtTabAmbiente.infoAmbiente.Item = EvtTabAmbienteInfoAmbienteExclusao
                End If

                '---------------------------------------------------------------------------------------------------------,-
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' The output folder comes from company parameter 4, as the message says.
                    ' Without it the export stops at the current row, and rows processed before it
                    ' stay marked as exported.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    EncerraExportacao(rs, bProgresso)
                    Exit Sub
                End If

                ' Dir6 returning "" means the folder does not exist, so it is created before a
                ' file is written. The check repeats for each row.
                If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                       MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' A return of 0 is treated as success. Any other code skips signing and is
                ' reported as HGERA in the failure list.
                vlRetGera = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.Geracao_Arquivo_eSocialA, EvtTabAmbiente)

                ' The signed file is addressed as the folder path followed directly by S1060_, the
                ' idEvento and .xml. The configured path must therefore end with a separator for
                ' the name to resolve, and a Null idEvento gives S1060_.xml.
                If vlRetGera = 0 Then
                    'CAMINHO DO ARQUIVO ASSINADO, SERIAL E CAMINHO DO CERTIFICADO DIGITAL
                    vlRetAssinatura = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1060_" & If(IsDBNull(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml",
                               CR77LibWS_eSocial.vSerialCertificado,
                               CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' The progress window is updated after each row, whatever the row's outcome.
                ' bProgresso records that the window has been opened, so the cleanup knows it must
                ' close it.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", vi * cT)
                bProgresso = True
                '--'---------------------------------------------------------------------------------------------------------,-

                If vlRetGera <> 0 Then
                    bOk = False
                    ' Each failure appends a space, the idEvento and the failing step with its
                    ' code, for example " X - HGERA 3". Generation is tested before signing, so a
                    ' row reports at most one failure.
                    sListaErro = sListaErro & " " & rs.Fields("idEvento").Value & " - HGERA " & vlRetGera
                ElseIf vlRetAssinatura <> 0 Then
                    bOk = False
                    sListaErro = sListaErro & " " & rs.Fields("idEvento").Value & " - HASSINA " & vlRetAssinatura
                Else
                    '--- SETA O VALOR "S" PARA O CAMPO EXPORTADO
                    sSQL = ""
                    ' The row is marked exported only after its XML is built and signed, so a row
                    ' whose generation or signing fails stays unmarked and a later run of the same
                    ' batch exports it again.
                    sSQL = sSQL & " UPDATE ESO_S1060_TAB_AMB_TRABALHO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Mid$(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ' The update targets a single row by its batch key plus idEvento, so only the
                    ' row just processed is flagged.
                    sSQL = sSQL & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"

                    If Not oSQL.CR_Traduz(sSQL, False) Then
                        ' A translation failure here ends the loop early. Rows processed so far
                        ' remain flagged, and the summary message is not shown.
                        vi = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        EncerraExportacao(rs, bProgresso)
                        Exit Sub
                    End If

                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                End If

                ' Moving to the next row comes last because the UPDATE above still reads idEvento
                ' from the current row.
                rs.MoveNext()

            Loop
        End If

        ' The bar is set to 100 at the end, so it completes even when there were no rows and cT
        ' was 0.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)

        oProgresso.CR_Termina()

        DoEvents6()

        ' Success is reported, and the S-1060 event control updated through CR_f77CtrGerEventoSet,
        ' only when at least one row was read and every row was generated and signed. Otherwise
        ' the warning is shown, followed by sListaErro.
        If bOk Then
            '- Mensagem de geração dos arquivos
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-1060")
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sListaErro, MsgBoxStyle.Exclamation, Nothing)
        End If

        ' The recordset is closed here on the normal path. The exits inside the loop and the
        ' error handler close it through EncerraExportacao.
        rs.Close()
        rs = Nothing
        Exit Sub
Trata_Erro:
        ' Any runtime error in the handler lands here. The error is shown with its number, its
        ' description and the position from Erl(), and then the shared cleanup runs.
        vi = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        EncerraExportacao(rs, bProgresso)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Shared cleanup for the early exits and the error path. rs is ByRef, so the caller's variable
    ''' is set to Nothing. Nothing is accepted because an error can occur before the query runs. The
    ''' recordset is closed only if it is still open, and the progress window only when bProgresso
    ''' says it was shown.
    ''' </summary>
    Private Sub EncerraExportacao(ByRef rs As ADODB.Recordset, ByVal bProgresso As Boolean)
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        If bProgresso Then oProgresso.CR_Termina()
    End Sub
End Class
