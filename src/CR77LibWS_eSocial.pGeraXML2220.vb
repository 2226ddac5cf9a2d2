' Builds one eSocial S-2220 occupational health monitoring XML for each ESO_MONIT_SAU_TRAB row of
' a given generation date, time and company, signs each file and marks its row exported.
' pGeraXML2220 reads the header rows, runs a second query per row for its exams in
' ESO_MONIT_SAU_TRAB_EXAMES, fills an HGeraXML evtMonit object, then passes it to ClsGeraXML to
' write and to ClsAssinaXML to sign. A row gets Exportado set only when its file was both
' generated and signed, and failures are gathered into a final message. Progress is reported per
' event through oProgresso, and any runtime error jumps to one handler that reports it and leaves
' the routine.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Module CR77LibWS_eSocial

  ' Descrição : Gerar Arquivo XML Monitoração da Saude do Trabalhador (S-2220) no padrão do eSocial
  '
  ' Parâmetros : Data de exportação a partir da qual será efetuada a exportação
  '              Hora da Geração do Evento
  '              Indica se a mensagem final deve ser exibida
  '
  Public Sub pGeraXML2220(ByVal pDataGeracao As String, _
                          ByVal pHoraGeracao As String, _
                          ByRef pMsgFim As Boolean)

    'Variáveis para criação do XML
    Dim s2220Exame As HGeraXML.ns_evtMonit.EvtMonitExMedOcupAsoExame()
    Dim xmlGera As New HGeraXML.ClsGeraXML
    Dim xmlAssina As New HAssinaXML.ClsAssinaXML
    ' Total count from ESO_ContaReg, used only to size the progress steps.
    Dim lngNumReg As Integer ' Num de registro selecionados
    Dim intRetorno As Short ' Retorno de funções
    Dim intRetornoAss As Short
    ' Percent added per event: with 4 records it is 100 / 4 = 25, so the third event shows 75. It
    ' stays 0 when the count is 0.
    Dim dblFator As Double ' Controle da progressão
    Dim strSQL As String, strSQL1 As String ' String com instrução SQL
    Dim rsMonitSauTrab As ADODB.Recordset
    Dim rsMonitSauTrabExame As ADODB.Recordset
    Dim vMsgFim As String = "" 'Mensagem de Retorno Final
    Dim TipoAmbiente As String = ""
    Dim ObsProc As String = ""
    ' Set True only once rows exist and set False by any failed event. It is never reset to True,
    ' so success is reported only if every event both generated and signed.
    Dim gerouXml As Boolean
    Dim totalAtual As Short
    Dim oEvento As Object

    ' Any runtime error from here on skips the rest of the export, including closing the progress
    ' display, and goes straight to TrataErro.
    On Error GoTo TrataErro

    TipoAmbiente = gTipoAmbAtualeSocial

    lngNumReg = ESO_ContaReg(pDataGeracao, pHoraGeracao, ZENTATRA.CodEmpresa, "ESO_MONIT_SAU_TRAB", TipoAmbiente)
    If lngNumReg <> 0 Then
      dblFator = 100 / lngNumReg
    End If

    ' Monta SQL para seleção das monitorações a exportar
    strSQL = ""
    strSQL += " SELECT * FROM ESO_MONIT_SAU_TRAB "
    strSQL += " WHERE DataGeracao = @" & pDataGeracao
    strSQL += " AND HoraGeracao = $[" & pHoraGeracao & "]"
    strSQL += " AND CodEmpresa = $[" & ZENTATRA.CodEmpresa & "]"
    strSQL += " AND Evento = $[S-2220]"
    ' When the current environment is "1", rows already marked S are skipped. Any other value
    ' selects every matching row again, exported or not.
    If TipoAmbiente = "1" Then
      strSQL += " AND (Exportado Is Null OR Exportado <> $[S]) "
    End If

    ' The @, $[ ] and % markers around values are left for CR_Traduz to turn into final SQL. Only
    ' CR_SQLGerado is executed, and a failed translation shows error 1019 and ends the routine
    ' before any file is made.
    If oSQL.CR_Traduz(strSQL, False) Then
      rsMonitSauTrab = ZENTATRA.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
    Else
      intRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
      Exit Sub
    End If

    ' Eventos a serem exportados
    If Not rsMonitSauTrab.EOF Then

      gerouXml = True
      totalAtual = 0
      Do While Not rsMonitSauTrab.EOF

        'Monta cabeçalho do arquivo
        oEvento = New HGeraXML.ns_evtMonit.eSocial
        ' Counts events processed so far, so the progress bar can advance even when an event
        ' fails.
        totalAtual = totalAtual + 1

        'Dados básicos do Evento
        oEvento.evtMonit.id = If(IsDBNull(rsMonitSauTrab.Fields("idEvento").Value), "", _
                                                          rsMonitSauTrab.Fields("idEvento").Value)

        ' A null retification indicator is sent as 0.
        oEvento.evtMonit.ideEvento.indRetif = If(IsDBNull(rsMonitSauTrab.Fields("indRetificacao").Value), 0, _
                                                  rsMonitSauTrab.Fields("indRetificacao").Value)

        'Numero do recibo
        If Not IsDBNull(rsMonitSauTrab.Fields("indRetificacao").Value) Then
          ' Only a retification (2) carries the receipt number of the event it replaces. Every
          ' other value, and null, gets Empty6.
          If rsMonitSauTrab.Fields("indRetificacao").Value = 2 Then
            oEvento.evtMonit.ideEvento.nrRecibo = If(IsDBNull(rsMonitSauTrab.Fields("nrRecibo").Value), "", _
              rsMonitSauTrab.Fields("nrRecibo").Value)
          Else
            oEvento.evtMonit.ideEvento.nrRecibo = Empty6
          End If
        Else
          oEvento.evtMonit.ideEvento.nrRecibo = Empty6
        End If

        oEvento.evtMonit.ideEvento.tpAmb = If(IsDBNull(rsMonitSauTrab.Fields("tpAmb").Value), 0, _
                                                rsMonitSauTrab.Fields("tpAmb").Value)
        '--------------Alteração -Inicio - 16/10/2023 - SITXXXXX
        oEvento.evtMonit.ideEvento.procEmi = If(IsDBNull(rsMonitSauTrab.Fields("procEmi").Value), 0, _
                                                rsMonitSauTrab.Fields("procEmi").Value)
        oEvento.evtMonit.ideEvento.verProc = If(IsDBNull(rsMonitSauTrab.Fields("verProc").Value), "", _
                                                rsMonitSauTrab.Fields("verProc").Value)
        '--------------Alteração -Final - 16/10/2023 - SITXXXXX

        oEvento.evtMonit.ideEmpregador.tpInsc = If(IsDBNull(rsMonitSauTrab.Fields("tpInscricao").Value), 0, _
                                                rsMonitSauTrab.Fields("tpInscricao").Value)

        oEvento.evtMonit.ideEmpregador.nrInsc = If(IsDBNull(rsMonitSauTrab.Fields("nrInscricao").Value), "", _
                                                rsMonitSauTrab.Fields("nrInscricao").Value)

        ' Identificação do trabalhador e do vínculo
        oEvento.evtMonit.ideVinculo.cpfTrab = If(IsDBNull(rsMonitSauTrab.Fields("cpfTrab").Value), "", _
                                                  rsMonitSauTrab.Fields("cpfTrab").Value)

        ' Null and empty-string NIS values are both sent as Empty6.
        oEvento.evtMonit.ideVinculo.nisTrab = If(IsDBNull(rsMonitSauTrab.Fields("nisTrab").Value), Empty6, _
                                                  If(rsMonitSauTrab.Fields("nisTrab").Value = "", Empty6, rsMonitSauTrab.Fields("nisTrab").Value))

        ' AndAlso keeps a null ESTipoVinculo from being compared with 2. When it is 2, the
        ' matricula is dropped and CodCateg is filled below; otherwise the reverse, so only one of
        ' the two is set.
        If Not IsDBNull(rsMonitSauTrab.Fields("ESTipoVinculo").Value) AndAlso rsMonitSauTrab.Fields("ESTipoVinculo").Value = 2 Then
          oEvento.evtMonit.ideVinculo.matricula = Nothing
        Else
          oEvento.evtMonit.ideVinculo.matricula = If(IsDBNull(rsMonitSauTrab.Fields("matricula").Value), Empty6, _
                                                      If(rsMonitSauTrab.Fields("matricula").Value = "", Empty6, rsMonitSauTrab.Fields("matricula").Value))
        End If

        If Not IsDBNull(rsMonitSauTrab.Fields("ESTipoVinculo").Value) AndAlso rsMonitSauTrab.Fields("ESTipoVinculo").Value = 2 Then
          oEvento.evtMonit.ideVinculo.CodCateg = If(IsDBNull(rsMonitSauTrab.Fields("CodCateg").Value), "", _
                                                           rsMonitSauTrab.Fields("CodCateg").Value)
        Else
          oEvento.evtMonit.ideVinculo.CodCateg = Nothing
        End If

        'Informações do Exame Médico Ocupacional    ------

        oEvento.evtMonit.exMedOcup.tpExameOcup = If(IsDBNull(rsMonitSauTrab.Fields("tpASO").Value), 0, _
                                                rsMonitSauTrab.Fields("tpASO").Value)

        oEvento.evtMonit.exMedOcup.aso.dtASO = If(IsDBNull(rsMonitSauTrab.Fields("dtASO").Value), Empty6, _
                                                ESO_Valida_Data(rsMonitSauTrab.Fields("dtASO").Value))

        oEvento.evtMonit.exMedOcup.aso.resaso = If(IsDBNull(rsMonitSauTrab.Fields("resultadoASO").Value), 0, _
                                                rsMonitSauTrab.Fields("resultadoASO").Value)

        ' Informações relativas ao exame médico
        strSQL1 = ""
        strSQL1 += " SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES "
        ' The exam query keys on the current header row's own columns (date, time, company,
        ' branch, identification key, ASO date and type), not on the routine's parameters.
        strSQL1 += " WHERE DataGeracao = @" & rsMonitSauTrab.Fields("DataGeracao").Value
        strSQL1 += " AND HoraGeracao = $[" & rsMonitSauTrab.Fields("HoraGeracao").Value & "]"
        strSQL1 += " AND CodEmpresa = $[" & rsMonitSauTrab.Fields("CodEmpresa").Value & "]"
        strSQL1 += " AND NroFilial = %" & rsMonitSauTrab.Fields("NroFilial").Value
        strSQL1 += " AND chvIdentificacao = $[" & rsMonitSauTrab.Fields("chvIdentificacao").Value & "]"
        strSQL1 += " AND dtASO = @" & rsMonitSauTrab.Fields("dtASO").Value
        strSQL1 += " AND tpASO = %" & rsMonitSauTrab.Fields("tpASO").Value

        If oSQL.CR_Traduz(strSQL1, False) Then
          rsMonitSauTrabExame = ZENTATRA.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
          intRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
          Exit Sub
        End If

        ' Starts the exam list empty (bounds 0 to -1) for every event, so exams from the previous
        ' event are not carried into this one.
        Redim6(s2220Exame, 0, -1)

        If Not rsMonitSauTrabExame.EOF Then
          'Adicionado leitura de varios registros para gerar varios resultados de exames
          Do While Not rsMonitSauTrabExame.EOF
            ' Reset per exam row so the observation text of one exam does not leak into the next.
            ObsProc = ""
            ' The four ObsProc columns are joined in order with nulls skipped. For example "abc",
            ' null, "def", null gives "abcdef", and four nulls give "", which is then sent as
            ' Empty6.
            ObsProc = ObsProc & If(IsDBNull(rsMonitSauTrabExame.Fields("ObsProc").Value), "", _
                      rsMonitSauTrabExame.Fields("ObsProc").Value)
            ObsProc = ObsProc & If(IsDBNull(rsMonitSauTrabExame.Fields("ObsProc1").Value), "", _
                      rsMonitSauTrabExame.Fields("ObsProc1").Value)
            ObsProc = ObsProc & If(IsDBNull(rsMonitSauTrabExame.Fields("ObsProc2").Value), "", _
                      rsMonitSauTrabExame.Fields("ObsProc2").Value)
            ObsProc = ObsProc & If(IsDBNull(rsMonitSauTrabExame.Fields("ObsProc3").Value), "", _
                      rsMonitSauTrabExame.Fields("ObsProc3").Value)
            ' Grows the array by one, so the new exam always sits at the current upper bound that
            ' the following assignments use.
            RedimPreserve6(s2220Exame, 0, UBound6(s2220Exame, 1) + 1)
            s2220Exame(UBound6(s2220Exame, 1)).dtExm = If(IsDBNull(rsMonitSauTrabExame.Fields("dtExame").Value), Empty6, _
                                                ESO_Valida_Data(rsMonitSauTrabExame.Fields("dtExame").Value))

            ' A null or 0 procedure code is sent as Empty6.
            s2220Exame(UBound6(s2220Exame, 1)).procRealizado = If(IsDBNull(rsMonitSauTrabExame.Fields("procRealizado").Value), Empty6, If(rsMonitSauTrabExame.Fields("procRealizado").Value = 0, Empty6, rsMonitSauTrabExame.Fields("procRealizado").Value))

            s2220Exame(UBound6(s2220Exame, 1)).obsProc = If(ObsProc = "", Empty6, ObsProc)

            ' A null exam order is sent as 0.
            s2220Exame(UBound6(s2220Exame, 1)).ordExame = If(IsDBNull(rsMonitSauTrabExame.Fields("ordemExame").Value), 0, _
                                                rsMonitSauTrabExame.Fields("ordemExame").Value)

            ' A zero or null indResultado clears the Specified flag so the serializer leaves indResult
            ' out, and indResult itself is set to Empty6 below.
            If IsDBNull(rsMonitSauTrabExame.Fields("indResultado").Value) OrElse rsMonitSauTrabExame.Fields("indResultado").Value = 0 Then
              s2220Exame(UBound6(s2220Exame, 1)).indResultSpecified = False
            Else
              s2220Exame(UBound6(s2220Exame, 1)).indResultSpecified = True
            End If

            s2220Exame(UBound6(s2220Exame, 1)).indResult = If(IsDBNull(rsMonitSauTrabExame.Fields("indResultado").Value), Empty6, If(rsMonitSauTrabExame.Fields("indResultado").Value = 0, Empty6, rsMonitSauTrabExame.Fields("indResultado").Value))
            rsMonitSauTrabExame.MoveNext()
          Loop
        End If

        ' The event gets the array built for this header row, which is empty when no exam rows
        ' matched.
        oEvento.evtMonit.exMedOcup.aso.exame = s2220Exame

        'Informações do Médico Coordenador do PCMSO
        oEvento.evtMonit.exMedOcup.aso.medico.cpfMed = If(IsDBNull(rsMonitSauTrab.Fields("cpfMedicoAso").Value), "", _
                                                    rsMonitSauTrab.Fields("cpfMedicoAso").Value)

        ' Unlike the worker's NIS, a missing or empty doctor NIS is set to Nothing rather than
        ' Empty6.
        oEvento.evtMonit.exMedOcup.aso.medico.nisMed = If(IsDBNull(rsMonitSauTrab.Fields("nisMedicoAso").Value), Nothing, _
                                                    If(rsMonitSauTrab.Fields("nisMedicoAso").Value = "", Nothing, rsMonitSauTrab.Fields("nisMedicoAso").Value))

        oEvento.evtMonit.exMedOcup.aso.medico.nmMed = If(IsDBNull(rsMonitSauTrab.Fields("nomeMedico").Value), "", _
                                                    rsMonitSauTrab.Fields("nomeMedico").Value)

        oEvento.evtMonit.exMedOcup.aso.medico.nrCRM = If(IsDBNull(rsMonitSauTrab.Fields("nrCRM").Value), "", _
                                                    rsMonitSauTrab.Fields("nrCRM").Value)

        ' The UF column is forced to text with "" & before CR_f77GetUFeSocial converts it.
        oEvento.evtMonit.exMedOcup.aso.medico.ufCRM = If(IsDBNull(rsMonitSauTrab.Fields("ufCRM").Value), "", _
                                                      CR_f77GetUFeSocial("" & rsMonitSauTrab.Fields("ufCRM").Value))

        'Informações do Responsável pela Monitoração Médica da Saúde do Trabalhador
        oEvento.evtMonit.exMedOcup.respmonit.cpfResp = If(IsDBNull(rsMonitSauTrab.Fields("cpfResponsavelMonit").Value), "", _
                                                    rsMonitSauTrab.Fields("cpfResponsavelMonit").Value)
        oEvento.evtMonit.exMedOcup.respmonit.nmResp = If(IsDBNull(rsMonitSauTrab.Fields("nomeResponsavelMonit").Value), "", _
                                                    rsMonitSauTrab.Fields("nomeResponsavelMonit").Value)
        oEvento.evtMonit.exMedOcup.respmonit.nrCRM = If(IsDBNull(rsMonitSauTrab.Fields("nrCRMRespMonit").Value), "", _
                                                    rsMonitSauTrab.Fields("nrCRMRespMonit").Value)
        oEvento.evtMonit.exMedOcup.respmonit.ufCRM = If(IsDBNull(rsMonitSauTrab.Fields("ufCRMRespMonit").Value), "", _
                                                CR_f77GetUFeSocial("" & rsMonitSauTrab.Fields("ufCRMRespMonit").Value))

        '
        ' Verifica se diretório existe antes de exportar xml
        '
        If gCaminhoGeraXMLeSocial = "" Then
          ' This check runs inside the loop. An empty path setting ends the routine at the first
          ' event, before any file is written or any row is marked.
          MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
          Exit Sub
        End If

        ' Creates the output folder when Dir6 finds no directory there.
        If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
          MkDir(gCaminhoGeraXMLeSocial)
        End If

        ' Gerando XML
        xmlGera.CaminhoArquivo = gCaminhoGeraXMLeSocial
        ' A return of 0 means success; any other value is kept and reported as HGERA with that
        ' code.
        intRetorno = xmlGera.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.eS2220, oEvento)

        ' Assinando XML que foi gerado com sucesso.
        If intRetorno = 0 Then
          ' Signing is attempted only after a successful generation. The path is the folder
          ' setting followed directly by S2220_, the event id and .xml, so id ABC names
          ' S2220_ABC.xml.
          intRetornoAss = xmlAssina.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2220_" & If(IsDBNull(rsMonitSauTrab.Fields("idEvento").Value), "", _
                                                        rsMonitSauTrab.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
        End If

        'Controle de progesso
        oProgresso.CR_iTituloProcesso = "Processando... "
        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
        ' Progress is set absolutely, not added to: event totalAtual times dblFator, for example 2
        ' × 25 = 50.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", totalAtual * dblFator)

        ' Generation failure is checked first, so HASSINA is reported only for events whose
        ' generation returned 0.
        If intRetorno <> 0 Then
          gerouXml = False
          ' Each failure adds " id - HGERA code" or " id - HASSINA code" to the text shown in the
          ' final warning.
          vMsgFim = vMsgFim & " " & rsMonitSauTrab.Fields("idEvento").Value & " - HGERA " & intRetorno
        ElseIf intRetornoAss <> 0 Then
          gerouXml = False
          vMsgFim = vMsgFim & " " & rsMonitSauTrab.Fields("idEvento").Value & " - HASSINA " & intRetornoAss
        Else
          ' Marca o evento no Bd como exportado

          strSQL = ""
          ' The mark is written only after the XML is built and signed, so a record whose
          ' generation or signing fails keeps its previous Exportado value.
          strSQL += " UPDATE ESO_MONIT_SAU_TRAB SET "
          ' The extra idEvento filter limits the mark to the event just signed, within the same
          ' date, time, company and S-2220 scope as the selection.
          strSQL += " Exportado = $[S] "
          strSQL += " WHERE DataGeracao = @" & pDataGeracao
          strSQL += " AND HoraGeracao = $[" & pHoraGeracao & "]"
          strSQL += " AND CodEmpresa = $[" & ZENTATRA.CodEmpresa & "]"
          strSQL += " AND Evento = $[S-2220]"
          strSQL += " AND idEvento = $[" & rsMonitSauTrab.Fields("idEvento").Value & "]"

          ' A translation failure here ends the routine, leaving later rows unprocessed and
          ' earlier rows already marked.
          If oSQL.CR_Traduz(strSQL, False) Then
            ZENTATRA.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
          Else
            intRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
            Exit Sub
          End If
        End If

        ' Advances to the next header row whether or not this event succeeded.
        rsMonitSauTrab.MoveNext()
      Loop
    End If

    ' Forces the bar to 100 at the end, including when nothing was selected.
    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
    oProgresso.CR_Termina()
    DoEvents6()

    ' With pMsgFim False, no message is shown and CR_f77CtrGerEventoSet is not called.
    If pMsgFim Then
      If gerouXml Then
        MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
        ' Called only when every event was generated and signed, and only when the final message
        ' is requested.
        oModObj.CR_f77CtrGerEventoSet("S-2220")
      Else
        ' Also shown when no rows were selected, since gerouXml then stays False.
        MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vMsgFim, vbExclamation, Nothing)
      End If
    End If

    rsMonitSauTrab = Nothing
    rsMonitSauTrabExame = Nothing

    Exit Sub
TrataErro:
    ' Reports the error number, its description and Erl in the title, then leaves the routine.
    intRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, _
                       "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
  End Sub

End Module
