' Exports one saved batch of S-2230 eSocial records from ESO_AFAST_TEMPORARIO as signed XML files,
' one file per record. The batch is chosen by the date and time read from the current lstLista
' text, and an optional branch parameter limits the batch to rows not yet exported. Each row is
' mapped into a new HGeraXML.ns_evtAfastTemp.eSocial object, which wGeraXML writes to the
' configured folder and wAssinaXML then signs. Only a row whose file was both built and signed
' gets Exportado set to S, and the progress window advances once per row. At the end one message
' box reports either success or the ids and error codes of the rows that failed.
Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    Private Sub BKPpGeraXML2230()

10000:
        Dim vSQLInt As String = ""
        Dim wrst As ADODB.Recordset = Nothing
        ' Declared as Object and replaced with a fresh eSocial instance for every row, so no value
        ' from the previous row can carry into the next file.
        Dim wrst_eSocial_Cria_Estrut_Tipo_eSocial As Object = Nothing
        Dim wGeraXML As New HGeraXML.ClsGeraXML
        Dim wAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim wStErr As Short
        Dim wStErr2 As Short
        Dim iTotal As Integer
        Dim dProgressStep As Double
        ' Defaults to False, so a batch with no matching rows ends with the "no XML generated"
        ' message and an empty error list.
        Dim lGerouXML As Boolean
        ' Holds the single infoAtestado entry; it is rebuilt for every row that has a valid start
        ' date.
        Dim vAloneLst300 As HGeraXML.ns_evtAfastTemp.EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado()
        Dim wMsgErro As String = ""
        ' Flag that decides whether rows already exported are left out, both in the count and in
        ' the select; only the value "1" adds the filter.
        Dim wPesqFilial As String = ""

        On Error GoTo TrataErro

        ' Without the export privilege the method returns before it touches the database or the
        ' progress window.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivHabExport, 0) = False Then
            Exit Sub
        End If

        ' Company eSocial parameter 1 gives the branch whose settings are read next; Val turns a
        ' non-numeric value into branch 0.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 630 of that branch supplies the filter flag; when MontaSet reports a non-zero
        ' Retorno the flag falls back to "0", meaning no filter.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            wPesqFilial = oParFil.FilConteudoParam
        Else
            wPesqFilial = "0"
        End If

        ' The batch key is taken from the list text by position: the first 10 characters are the
        ' date and the 8 characters from position 14 are the time. The same slices are reused in
        ' the select and in every update, so all three must agree.
        iTotal = CR77Lib.ESO_ContaReg(Left(lstLista.Text, 10), _
                                      Mid(lstLista.Text, 14, 8), _
                                      CR77LibLogin.HSIS.CodEmpresa, _
                                      "ESO_AFAST_TEMPORARIO", _
                                      wPesqFilial)

        ' The step is the share of 100 that one record is worth, e.g. 4 rows give 25, so the third
        ' row sets the bar to 75; with a zero count the step stays 0.
        If iTotal <> 0 Then
            dProgressStep = (100 / iTotal)
        End If

        vSQLInt = ""
        vSQLInt = vSQLInt & " SELECT * FROM ESO_AFAST_TEMPORARIO "
        ' The query text goes through oSQL.CR_Traduz, and only the generated SQL in CR_SQLGerado
        ' is executed; if translation fails, the error and the SQL are shown and the method exits
        ' before any file is written.
        vSQLInt = vSQLInt & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
        vSQLInt = vSQLInt & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        vSQLInt = vSQLInt & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        vSQLInt = vSQLInt & " AND Evento = $[S-2230]"
        If wPesqFilial = "1" Then
            vSQLInt = vSQLInt & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' Ordering by idEvento makes files be produced, and failures be listed, in event-id order.
        vSQLInt = vSQLInt & " ORDER BY idEvento ASC "

        If oSQL.CR_Traduz(vSQLInt, vbFalse) = vbTrue Then
            wrst = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            wStErr = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
        End If

        If wrst.EOF = False Then

            ' Set once before the loop and only ever cleared inside it, so a single failed row
            ' makes the final message report no generation. Rows that succeeded earlier stay
            ' marked as exported.
            lGerouXML = True

            Dim iContReg As Short = 0

            Do While Not wrst.EOF = True

                wrst_eSocial_Cria_Estrut_Tipo_eSocial = New HGeraXML.ns_evtAfastTemp.eSocial
                iContReg = iContReg + 1

                With wrst_eSocial_Cria_Estrut_Tipo_eSocial

                    .EvtAfastTemp.Id = IIf(IsDBNull(wrst.Fields("idEvento").Value), "", wrst.Fields("idEvento").Value)
                    ' A null indRetificacao becomes 0; a receipt number is sent only when the
                    ' indicator is exactly 2, and in every other case nrRecibo is left as Nothing.
                    .EvtAfastTemp.ideEvento.indRetif = IIf(IsDBNull(wrst.Fields("indRetificacao").Value), 0, wrst.Fields("indRetificacao").Value)

                    If Not IsDBNull(wrst.Fields("indRetificacao").Value) Then
                        If wrst.Fields("indRetificacao").Value = 2 Then
                            .evtAfastTemp.ideEvento.nrRecibo = IIf(IsDBNull(wrst.Fields("nrRecibo").Value), "", wrst.Fields("nrRecibo").Value)
                        Else
                            .evtAfastTemp.ideEvento.nrRecibo = Nothing
                        End If
                    Else
                        .evtAfastTemp.ideEvento.nrRecibo = Nothing
                    End If
                    .EvtAfastTemp.ideEvento.tpAmb = IIf(IsDBNull(wrst.Fields("tpAmb").Value), 0, wrst.Fields("tpAmb").Value)
                    .EvtAfastTemp.ideEvento.procEmi = IIf(IsDBNull(wrst.Fields("procEmi").Value), 0, wrst.Fields("procEmi").Value)
                    .EvtAfastTemp.ideEvento.verProc = IIf(IsDBNull(wrst.Fields("verProc").Value), "", wrst.Fields("verProc").Value)

                    .EvtAfastTemp.ideEmpregador.tpInsc = IIf(IsDBNull(wrst.Fields("tpInscricao").Value), 0, wrst.Fields("tpInscricao").Value)
                    .EvtAfastTemp.ideEmpregador.nrInsc = IIf(IsDBNull(wrst.Fields("nrInscricao").Value), "", wrst.Fields("nrInscricao").Value)

                    .EvtAfastTemp.ideVinculo.cpfTrab = IIf(IsDBNull(wrst.Fields("cpfTrab").Value), "", wrst.Fields("cpfTrab").Value)

                    ' For category codes 901, 903 and 904, nisTrab is forced to Nothing and the
                    ' jump skips the normal assignment; for other rows a null or empty nisTrab
                    ' also becomes Nothing.
                    If Not IsDBNull(wrst.Fields("codCateg").Value) Then
                        If wrst.Fields("codCateg").Value = "901" OrElse wrst.Fields("codCateg").Value = "903" OrElse wrst.Fields("codCateg").Value = "904" Then
                            .EvtAfastTemp.ideVinculo.nisTrab = Nothing
                            GoTo TAG_nisTrab_JaFeito
                        End If
                    End If

                    .EvtAfastTemp.ideVinculo.nisTrab = If(IsDBNull(wrst.Fields("nisTrab").Value), Nothing, If(wrst.Fields("nisTrab").Value = "", Nothing, wrst.Fields("nisTrab").Value))

TAG_nisTrab_JaFeito:

                    ' matricula and codCateg are filled in opposite cases. When ESTipoVinculo is
                    ' 2, codCateg is sent and matricula is Nothing. Otherwise, including a null
                    ' ESTipoVinculo, matricula is sent (Nothing if null or empty) and codCateg is
                    ' Nothing.
                    If Not IsDBNull(wrst.Fields("ESTipoVinculo").Value) Then
                        If Not IsDBNull(wrst.Fields("ESTipoVinculo").Value) Then
                            If wrst.Fields("ESTipoVinculo").Value = 2 Then
                                .EvtAfastTemp.ideVinculo.matricula = Nothing
                            Else
                                .EvtAfastTemp.ideVinculo.matricula = If(IsDBNull(wrst.Fields("matricula").Value), Nothing, If(wrst.Fields("matricula").Value = "", Nothing, wrst.Fields("matricula").Value))
                            End If
                        Else
                            .EvtAfastTemp.ideVinculo.matricula = If(IsDBNull(wrst.Fields("matricula").Value), Nothing, If(wrst.Fields("matricula").Value = "", Nothing, wrst.Fields("matricula").Value))
                        End If
                    Else
                        .EvtAfastTemp.ideVinculo.matricula = If(IsDBNull(wrst.Fields("matricula").Value), Nothing, If(wrst.Fields("matricula").Value = "", Nothing, wrst.Fields("matricula").Value))
                    End If

                    If Not IsDBNull(wrst.Fields("ESTipoVinculo").Value) Then
                        If Not IsDBNull(wrst.Fields("ESTipoVinculo").Value) Then
                            If wrst.Fields("ESTipoVinculo").Value = 2 Then
                                .evtAfastTemp.ideVinculo.codCateg = IIf(IsDBNull(wrst.Fields("codCateg").Value), "", wrst.Fields("codCateg").Value)
                            Else
                                .evtAfastTemp.ideVinculo.codCateg = Nothing
                            End If
                        Else
                            .evtAfastTemp.ideVinculo.codCateg = Nothing
                        End If
                    Else
                        .evtAfastTemp.ideVinculo.codCateg = Nothing
                    End If

                    ' The whole start block, and infoRetif with it, depends on dtAfastamento being
                    ' present and a valid date; otherwise both are set to Nothing and only the
                    ' end-of-leave part below can still be filled.
                    If Not IsDBNull(wrst.Fields("dtAfastamento").Value) Then
                        If IsDate(wrst.Fields("dtAfastamento").Value) Then
                            .evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast = IIf(IsDBNull(wrst.Fields("dtAfastamento").Value), Nothing, CR77Lib.ESO_Valida_Data(wrst.Fields("dtAfastamento").Value))

                            ' A null motive code becomes an empty string here, while every
                            ' motive-based branch below tests for null first and treats it as
                            ' matching no code.
                            .evtAfastTemp.infoAfastamento.iniAfastamento.CodMotAfast = IIf(IsDBNull(wrst.Fields("codMotAfastamento").Value), "", wrst.Fields("codMotAfastamento").Value)

                            ' infoMesmoMtv is kept only for motive codes 01 and 03, with null or
                            ' empty stored as Nothing. For any other motive it is cleared after
                            ' the label is skipped past.
                            If Not IsDBNull(wrst.Fields("codMotAfastamento").Value) Then
                                If wrst.Fields("codMotAfastamento").Value = "01" OrElse wrst.Fields("codMotAfastamento").Value = "03" Then
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = If(IsDBNull(wrst.Fields("infoMesmoMtv").Value), Nothing, If(wrst.Fields("infoMesmoMtv").Value = "", Nothing, wrst.Fields("infoMesmoMtv").Value))
                                    GoTo TAG_Status_JaFeito
                                End If
                            End If

                            .evtAfastTemp.infoAfastamento.iniAfastamento.infoMesmoMtv = Nothing

TAG_Status_JaFeito:

                            ' Only motives 01 and 03 send tpAcidTransito. A null tpAcidenteTransito
                            ' becomes 0.
                            If Not IsDBNull(wrst.Fields("codMotAfastamento").Value) Then
                                If wrst.Fields("codMotAfastamento").Value = "01" OrElse wrst.Fields("codMotAfastamento").Value = "03" Then
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = IIf(IsDBNull(wrst.Fields("tpAcidenteTransito").Value), 0, wrst.Fields("tpAcidenteTransito").Value)
                                Else
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = Nothing
                                End If
                            Else
                                .evtAfastTemp.infoAfastamento.iniAfastamento.tpAcidTransito = Nothing
                            End If

                            ' The observation is built only when its first part is non-empty.
                            ' Parts 2 to 4 are appended and the result is cut to 255 characters,
                            ' e.g. parts of 200 and 100 characters keep just the first 255.
                            If Not IsDBNull(wrst.Fields("observacaoAf1").Value) Then
                                If wrst.Fields("observacaoAf1").Value <> "" Then
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.Observacao = Left("" & wrst.Fields("observacaoAf1").Value &
                                                                                                   "" & wrst.Fields("observacaoAf2").Value &
                                                                                                   "" & wrst.Fields("observacaoAf3").Value &
                                                                                                   "" & wrst.Fields("observacaoAf4").Value, 255)
                                Else
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.Observacao = Nothing
                                End If
                            Else
                                .evtAfastTemp.infoAfastamento.iniAfastamento.Observacao = Nothing
                            End If

                            ' A one-element array is always prepared, but it is attached to
                            ' infoAtestado only when a doctor name is present and the motive is
                            ' 01, 03 or 35; otherwise infoAtestado keeps the value the new eSocial
                            ' object was created with.
                            ReDim vAloneLst300(0)
                            vAloneLst300(0) = New HGeraXML.ns_evtAfastTemp.EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado

                            If Not IsDBNull(wrst.Fields("nomeMedico").Value) Then
                                If wrst.Fields("nomeMedico").Value <> "" Then
                                    If Not IsDBNull(wrst.Fields("codMotAfastamento").Value) Then
                                        If wrst.Fields("codMotAfastamento").Value = "01" OrElse wrst.Fields("codMotAfastamento").Value = "03" OrElse wrst.Fields("codMotAfastamento").Value = "35" Then

                                            vAloneLst300(0).codCID = If(IsDBNull(wrst.Fields("codCID").Value), Nothing, If(wrst.Fields("codCID").Value = "", Nothing, wrst.Fields("codCID").Value))
                                            ' A null or zero day count becomes Nothing, so no
                                            ' zero-day value is sent.
                                            vAloneLst300(0).qtdDiasAfast = If(IsDBNull(wrst.Fields("qtdDiasAfastamento").Value), Nothing, If(wrst.Fields("qtdDiasAfastamento").Value = 0, Nothing, wrst.Fields("qtdDiasAfastamento").Value))
                                            vAloneLst300(0).emitente.nmEmit = IIf(IsDBNull(wrst.Fields("nomeMedico").Value), "", wrst.Fields("nomeMedico").Value)
                                            vAloneLst300(0).emitente.ideOC = IIf(IsDBNull(wrst.Fields("ideOC").Value), 0, wrst.Fields("ideOC").Value)
                                            vAloneLst300(0).emitente.nrOc = IIf(IsDBNull(wrst.Fields("nrCRM").Value), "", wrst.Fields("nrCRM").Value)

                                            ' ufOCSpecified is kept in step with ufOC: it is True
                                            ' exactly when ufCRM is non-empty, which is also the
                                            ' only case where ufOC gets a converted value from
                                            ' CR_f77GetUFeSocial.
                                            If Not IsDBNull(wrst.Fields("ufCRM").Value) Then
                                                If wrst.Fields("ufCRM").Value <> "" Then
                                                    vAloneLst300(0).emitente.ufOCSpecified = True
                                                Else
                                                    vAloneLst300(0).emitente.ufOCSpecified = False
                                                End If
                                            Else
                                                vAloneLst300(0).emitente.ufOCSpecified = False
                                            End If

                                            vAloneLst300(0).emitente.ufOC = If(IsDBNull(wrst.Fields("ufCRM").Value), Nothing, If(wrst.Fields("ufCRM").Value = "", Nothing, CR77Lib.CR_f77GetUFeSocial("" & wrst.Fields("ufCRM").Value)))

                                            .evtAfastTemp.infoAfastamento.iniAfastamento.infoAtestado = vAloneLst300

                                        End If
                                    End If
                                End If
                            End If

                            ' infoCessao is filled only for motive 14, with a null CNPJ sent as ""
                            ' and a null onus indicator as 0; any other or null motive removes the
                            ' group.
                            If Not IsDBNull(wrst.Fields("codMotAfastamento").Value) Then
                                If wrst.Fields("codMotAfastamento").Value = "14" Then
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.cnpjCess = IIf(IsDBNull(wrst.Fields("cnpjCessionario").Value), "", wrst.Fields("cnpjCessionario").Value)
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao.infOnus = IIf(IsDBNull(wrst.Fields("infoOnus").Value), 0, wrst.Fields("infoOnus").Value)
                                Else
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao = Nothing
                                End If
                            Else
                                .evtAfastTemp.infoAfastamento.iniAfastamento.infoCessao = Nothing
                            End If

                            ' infoMandSind follows the same pattern for motive 24, using the union
                            ' CNPJ and the pay-onus indicator.
                            If Not IsDBNull(wrst.Fields("codMotAfastamento").Value) Then
                                If wrst.Fields("codMotAfastamento").Value = "24" Then
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.cnpjSind = IIf(IsDBNull(wrst.Fields("cnpjSindicato").Value), "", wrst.Fields("cnpjSindicato").Value)
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.infOnusRemun = IIf(IsDBNull(wrst.Fields("infoOnusRemuneracao").Value), 0, wrst.Fields("infoOnusRemuneracao").Value)
                                Else
                                    .evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind = Nothing
                                End If
                            Else
                                .evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind = Nothing
                            End If

                            ' infoRetif is sent only when RetifOrigRetif is non-null and non-zero;
                            ' a null or zero value removes the whole group.
                            If Not IsDBNull(wrst.Fields("RetifOrigRetif").Value) Then
                                If wrst.Fields("RetifOrigRetif").Value <> 0 Then
                                    .evtAfastTemp.infoAfastamento.infoRetif.origRetif = wrst.Fields("RetifOrigRetif").Value
                                    ' tpProcSpecified is True only for a non-zero RetifTpProc,
                                    ' while tpProc itself receives 0 when the column is null, so
                                    ' the flag tells a real process type from that default.
                                    If Not IsDBNull(wrst.Fields("RetifTpProc").Value) Then
                                        If wrst.Fields("RetifTpProc").Value <> 0 Then
                                            .EvtAfastTemp.infoAfastamento.infoRetif.tpProcSpecified = True
                                        Else
                                            .EvtAfastTemp.infoAfastamento.infoRetif.tpProcSpecified = False
                                        End If
                                    Else
                                        .EvtAfastTemp.infoAfastamento.infoRetif.tpProcSpecified = False
                                    End If
                                    .evtAfastTemp.infoAfastamento.infoRetif.tpProc = IIf(IsDBNull(wrst.Fields("RetifTpProc").Value), 0, wrst.Fields("RetifTpProc").Value)
                                    ' A null or empty process number is sent as Nothing.
                                    .EvtAfastTemp.infoAfastamento.infoRetif.nrProc = If(IsDBNull(wrst.Fields("RetifNrProc").Value), Nothing, If(wrst.Fields("RetifNrProc").Value = "", Nothing, wrst.Fields("RetifNrProc").Value))
                                Else
                                    .evtAfastTemp.infoAfastamento.infoRetif = Nothing
                                End If
                            Else
                                .evtAfastTemp.infoAfastamento.infoRetif = Nothing
                            End If
                        Else
                            ' No valid start date: both the retification data and the start data
                            ' are dropped for this row.
                            .evtAfastTemp.infoAfastamento.infoRetif = Nothing
                            .evtAfastTemp.infoAfastamento.iniAfastamento = Nothing
                        End If
                    Else
                        .evtAfastTemp.infoAfastamento.infoRetif = Nothing
                        .evtAfastTemp.infoAfastamento.iniAfastamento = Nothing
                    End If

                    ' fimAfastamento is filled independently of the start block, so a row may
                    ' carry a start, an end, both, or neither; a missing or invalid dtRetorno
                    ' removes the group.
                    If Not IsDBNull(wrst.Fields("dtRetorno").Value) Then
                        If IsDate(wrst.Fields("dtRetorno").Value) Then
                            .evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = IIf(IsDBNull(wrst.Fields("dtRetorno").Value), Nothing, CR77Lib.ESO_Valida_Data(wrst.Fields("dtRetorno").Value))
                        Else
                            .evtAfastTemp.infoAfastamento.fimAfastamento = Nothing
                        End If
                    Else
                        .evtAfastTemp.infoAfastamento.fimAfastamento = Nothing
                    End If

                    ' The path is checked for each record, before that record is marked.
                    ' An empty path ends the export with no summary. MkDir creates only the last
                    ' folder level.
                    If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                        MsgBox("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If Dir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                            MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                        End If
                    End If

                    '####################################################################################
                    'Carregar Variavel Com Caminho Onde Será Gerado o Arquivo XML
                    '####################################################################################
                    wGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                    ' The file is built from this row's eSocial object using the S2230 layout; a
                    ' non-zero return code skips signing and is reported below as HGERA.
                    wStErr = wGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.gS2230, wrst_eSocial_Cria_Estrut_Tipo_eSocial)

                    '########################################################################
                    'Assinar o Arquivo
                    '########################################################################

                    If wStErr = 0 Then
                        ' The signing call builds the file name by appending S2230_<idEvento>.xml
                        ' directly onto the folder path, with no separator added, and signs it
                        ' with the configured certificate serial and path.
                        wStErr2 = wAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial _
                                                            & "S2230_" & IIf(IsDBNull(wrst.Fields("idEvento").Value), "", wrst.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                    End If

                    oProgresso.CR_iTituloProcesso = "Processando... "
                    oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                    ' Progress is the running row count times the step, e.g. row 3 of 4 gives 75.
                    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContReg * dProgressStep)

                    ' The generation error is checked before the signing error. A failed row adds
                    ' its idEvento and code to wMsgErro, is not marked, and the loop moves on to
                    ' the next row.
                    If wStErr <> 0 Then
                        lGerouXML = False
                        wMsgErro = wMsgErro & " " & wrst.Fields("idEvento").Value & " - " & "HGERA " & wStErr
                    ElseIf wStErr2 <> 0 Then
                        lGerouXML = False
                        wMsgErro = wMsgErro & " " & wrst.Fields("idEvento").Value & " - " & "HASSINA " & wStErr2
                    Else
                        vSQLInt = ""

                        ' The record is marked exported only after its XML was built and signed.
                        vSQLInt = vSQLInt & " UPDATE ESO_AFAST_TEMPORARIO SET "
                        vSQLInt = vSQLInt & " Exportado = $[S] "
                        ' The update repeats the select's batch filters and adds this row's
                        ' idEvento, so only the row just signed is flagged. With the branch flag
                        ' set to "1", that row is left out of later runs.
                        vSQLInt = vSQLInt & " WHERE DataGeracao = @" & Left(lstLista.Text, 10)
                        vSQLInt = vSQLInt & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                        vSQLInt = vSQLInt & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                        vSQLInt = vSQLInt & " AND Evento = $[S-2230]"
                        vSQLInt = vSQLInt & " AND idEvento = $[" & wrst.Fields("idEvento").Value & "]"

                        If oSQL.CR_Traduz(vSQLInt, vbFalse) = True Then
                            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                        Else
                            ' A failed translation here ends the method at once; rows already
                            ' processed keep their files and Exportado marks.
                            wStErr = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                    End If

                End With

                ' Advancing happens after every row, whether it failed or succeeded, so one bad
                ' record never stops the rest of the batch.
                wrst.MoveNext()

            Loop

        End If

        ' The bar is forced to 100 and closed even when the loop ran zero times. DoEvents6 lets
        ' the form repaint before the message box appears.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VBLibrary.VB6Methods.DoEvents6()

        ' Only a run with at least one row and no failures reaches this branch. That is also the
        ' only case that calls CR_f77CtrGerEventoSet for S-2230.
        If lGerouXML = True Then
            MsgBox("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", vbInformation)
            oModObj.CR_f77CtrGerEventoSet("S-2230")
        Else
            MsgBox("ATENÇÃO - Não houve geração de arquivos XML!" & wMsgErro, vbExclamation)
        End If

        wrst = Nothing

        Exit Sub

TrataErro:
        ' Erl() gives the last numeric line label reached; 10000 is the only such label in this
        ' method, so it appears in the message with the runtime error number and text.
        wStErr = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

    End Sub

End Class
