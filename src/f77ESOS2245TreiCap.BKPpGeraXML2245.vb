' Turns the S-2245 (training and qualification) rows of one generation batch, picked in lstLista,
' into eSocial XML files, one per row, and signs each file with the configured certificate. Each
' parent row from ESO_S2245_TREI_CAP is mapped onto a fresh event object, its professionals are
' loaded from ESO_S2245_TREI_CAP_PROF, and the result goes first to ClsGeraXML and then to
' ClsAssinaXML. A row is flagged Exportado only when both steps succeed. Progress is shown per
' row, and a final message reports success or lists the failed events with their error codes.
Imports ADODB
Imports CR77Bal
Imports CR77Util
Imports CR77Glob
Imports CR77Lib
Imports CR77TelaLib
Imports CR77LibWS_eSocial
Imports System.Math
Imports CR77LibLogin
Imports VBLibrary

Partial Friend Class f77ESOS2245TreiCap
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Every SQL text here is written with markers such as @, $[ ] and %, so it must pass through
    ''' oSQL.CR_Traduz before HSIS.BDConexao can execute it; if translation fails, the error is
    ''' shown and the whole run stops.
    ''' </summary>
    Private Sub BKPpGeraXML2245()

        'Declaração de Variaveis

        Dim oEvt2245 As New HGeraXML.ns_evtTreiCap.eSocial
        Dim oClasseXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iErro As Short
        Dim iAssinaErro As Short
        Dim rsResp As Recordset
        Dim rsResp2 As Recordset
        Dim lsSQL As String = ""
        Dim iReg As Integer
        Dim iWhile As Double
        Dim lTransXML As Boolean
        Dim lTextoLog As String = ""
        Dim iSeq As Short
        Dim lsParamExpNaoExp As String = ""

        Dim oProfResp() As HGeraXML.ns_evtTreiCap.EvtTreiCapTreiCapInfoComplemIdeProfResp
        On Error GoTo Trata_Erro

        ' A user without the privilege leaves at once and sees no message.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub
        ' Company eSocial parameter 1 names the responsible filial; Val turns a non-numeric value
        ' into 0.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))


        'Pesquisar o código de filial responsavel na empresa S-1000
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Sequence 630 of that filial decides whether rows already exported are skipped. A failed
        ' lookup falls back to "0", and only the value "1" adds the filter further down.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            lsParamExpNaoExp = oParFil.FilConteudoParam
        Else
            lsParamExpNaoExp = "0"
        End If

        ' The batch key is read from the selected list text: characters 1–10 are the generation
        ' date and the 8 characters from position 14 are the generation time.
        iReg = ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S2245_TREI_CAP", lsParamExpNaoExp)

        If iReg <> 0 Then
            ' Sets the progress share of each row, e.g. 4 rows give 25 per row. When the count is
            ' 0 the step stays 0 and the bar only jumps to 100 at the end.
            iWhile = (100 / (iReg))
        End If

        lsSQL = ""
        lsSQL = lsSQL & " SELECT * FROM ESO_S2245_TREI_CAP "
        lsSQL = lsSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        lsSQL = lsSQL & " AND Evento = $[S-2245]"

        If lsParamExpNaoExp = "1" Then
            lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(lsSQL, False) Then
            rsResp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' lTransXML becomes True only when the batch has rows. An empty batch therefore ends with
        ' the warning message and an empty log.
        If Not rsResp.EOF Then
            lTransXML = True
            iSeq = 0
            While Not rsResp.EOF

                'Inicializar o objeto do evento  ns_evtTreiCap 
                oEvt2245 = New HGeraXML.ns_evtTreiCap.eSocial
                iSeq += 1

                oEvt2245.evtTreiCap.Id = If(IsDBNull(rsResp.Fields("idEvento").Value), "", rsResp.Fields("idEvento").Value)

                oEvt2245.evtTreiCap.ideEvento.indRetif = If(IsDBNull(rsResp.Fields("indRetificacao").Value), 0, rsResp.Fields("indRetificacao").Value)

                ' A receipt number is sent only for a rectifying event (indRetificacao = 2);
                ' otherwise the element is left empty.
                If Not IsDBNull(rsResp.Fields("indRetificacao").Value) AndAlso rsResp.Fields("indRetificacao").Value = 2 Then
                    oEvt2245.evtTreiCap.ideEvento.nrRecibo = If(IsDBNull(rsResp.Fields("nrRecibo").Value), "", rsResp.Fields("nrRecibo").Value)
                Else
                    oEvt2245.evtTreiCap.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                End If

                oEvt2245.evtTreiCap.ideEvento.tpAmb = If(IsDBNull(rsResp.Fields("tpAmb").Value), 0, rsResp.Fields("tpAmb").Value)
                oEvt2245.evtTreiCap.ideEvento.procEmi = If(IsDBNull(rsResp.Fields("procEmi").Value), 0, rsResp.Fields("procEmi").Value)
                oEvt2245.evtTreiCap.ideEvento.verProc = If(IsDBNull(rsResp.Fields("verProc").Value), "", rsResp.Fields("verProc").Value)

                oEvt2245.evtTreiCap.ideEmpregador.tpInsc = If(IsDBNull(rsResp.Fields("tpInscricao").Value), 0, rsResp.Fields("tpInscricao").Value)
                oEvt2245.evtTreiCap.ideEmpregador.nrInsc = If(IsDBNull(rsResp.Fields("nrInscricao").Value), "", rsResp.Fields("nrInscricao").Value)

                oEvt2245.evtTreiCap.ideVinculo.cpfTrab = If(IsDBNull(rsResp.Fields("cpfTrab").Value), "", rsResp.Fields("cpfTrab").Value)

                ' A null or empty NIS or matricula becomes Empty6 rather than an empty string.
                oEvt2245.evtTreiCap.ideVinculo.nisTrab = If(IsDBNull(rsResp.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(rsResp.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, rsResp.Fields("nisTrab").Value))
                oEvt2245.evtTreiCap.ideVinculo.matricula = If(IsDBNull(rsResp.Fields("matricula").Value), VB6VariantMethods.Empty6, If(rsResp.Fields("matricula").Value = "", VB6VariantMethods.Empty6, rsResp.Fields("matricula").Value))

                ' The category code is filled only when the worker's link type, looked up from
                ' chvIdentificacao, is 2; for any other type codCateg is Nothing.
                If oModObj.CR_f77GetNroTipoVinculo(Val(rsResp.Fields("chvIdentificacao").Value)) = 2 Then
                    oEvt2245.evtTreiCap.ideVinculo.codCateg = If(IsDBNull(rsResp.Fields("CodCateg").Value), "", rsResp.Fields("CodCateg").Value)
                Else
                    oEvt2245.evtTreiCap.ideVinculo.codCateg = Nothing
                End If

                oEvt2245.evtTreiCap.treiCap.codTreiCap = If(IsDBNull(rsResp.Fields("codTreiCap").Value), "", ESO_Valida_Texto(VB6SpecialMethods.ByVal6(rsResp.Fields("codTreiCap").Value), 4))
                ' The observation joins the four Observacao columns and limits the result through
                ' ESO_Valida_Texto with 999. It is built only when the first column has text, so
                ' text held only in Observacao1–3 is not sent.
                oEvt2245.evtTreiCap.treiCap.obsTreiCap = If(IsDBNull(rsResp.Fields("Observacao").Value), VB6VariantMethods.Empty6, If(rsResp.Fields("Observacao").Value = "", VB6VariantMethods.Empty6, ESO_Valida_Texto("" & rsResp.Fields("Observacao").Value & "" & rsResp.Fields("Observacao1").Value & "" & rsResp.Fields("Observacao2").Value & "" & rsResp.Fields("Observacao3").Value, 999)))

                oEvt2245.evtTreiCap.treiCap.infoComplem.dtTreiCap = If(IsDBNull(rsResp.Fields("dtTreiCap").Value), "", ESO_Valida_Data(rsResp.Fields("dtTreiCap").Value))
                oEvt2245.evtTreiCap.treiCap.infoComplem.durTreiCap = If(IsDBNull(rsResp.Fields("durTreiCap").Value), 0, rsResp.Fields("durTreiCap").Value)
                oEvt2245.evtTreiCap.treiCap.infoComplem.modTreiCap = If(IsDBNull(rsResp.Fields("modTreiCap").Value), 0, rsResp.Fields("modTreiCap").Value)
                oEvt2245.evtTreiCap.treiCap.infoComplem.tpTreiCap = If(IsDBNull(rsResp.Fields("tpTreiCap").Value), 0, rsResp.Fields("tpTreiCap").Value)
                oEvt2245.evtTreiCap.treiCap.infoComplem.indTreinAnt = If(IsDBNull(rsResp.Fields("indTreinAnt").Value), VB6VariantMethods.Empty6, If(rsResp.Fields("indTreinAnt").Value = "", VB6VariantMethods.Empty6, rsResp.Fields("indTreinAnt").Value))

                ' The professionals are matched on the parent row's own key columns: date, time,
                ' company, filial, worker key, training code and training date.
                lsSQL = ""
                lsSQL = lsSQL & " SELECT * FROM ESO_S2245_TREI_CAP_PROF "
                lsSQL = lsSQL & " WHERE DataGeracao = @" & rsResp.Fields("DataGeracao").Value
                lsSQL = lsSQL & " AND HoraGeracao = $[" & rsResp.Fields("HoraGeracao").Value & "]"
                lsSQL = lsSQL & " AND CodEmpresa = $[" & rsResp.Fields("CodEmpresa").Value & "]"
                lsSQL = lsSQL & " AND NroFilial = %" & rsResp.Fields("NroFilial").Value
                lsSQL = lsSQL & " AND chvIdentificacao =$[" & rsResp.Fields("chvIdentificacao").Value & "]"
                lsSQL = lsSQL & " AND codTreiCap =$[" & rsResp.Fields("codTreiCap").Value & "]"
                lsSQL = lsSQL & " AND dtTreiCap = @" & rsResp.Fields("dtTreiCap").Value

                If oSQL.CR_Traduz(lsSQL, False) Then
                    rsResp2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
                ' Resets the array to an empty range (0 to -1), so professionals from the previous
                ' row are never reused. Each child row then grows it by one and fills the new last
                ' slot.
                VB6ArrayMethods.Redim6(oProfResp, 0, -1)
                If Not rsResp2.EOF Then
                    While Not rsResp2.EOF
                        VB6ArrayMethods.RedimPreserve6(oProfResp, 0, VB6ArrayMethods.UBound6(oProfResp, 1) + 1)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).cpfProf = If(IsDBNull(rsResp2.Fields("cpfProf").Value), "", rsResp2.Fields("cpfProf").Value)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).nmProf = If(IsDBNull(rsResp2.Fields("nomeProf").Value), "", rsResp2.Fields("nomeProf").Value)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).tpProf = If(IsDBNull(rsResp2.Fields("tpProf").Value), 0, rsResp2.Fields("tpProf").Value)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).formProf = If(IsDBNull(rsResp2.Fields("formProf").Value), "", rsResp2.Fields("formProf").Value)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).codCBO = If(IsDBNull(rsResp2.Fields("CodCBO").Value), "", rsResp2.Fields("CodCBO").Value)
                        oProfResp(VB6ArrayMethods.UBound6(oProfResp, 1)).nacProf = If(IsDBNull(rsResp2.Fields("NacProf").Value), 0, rsResp2.Fields("NacProf").Value)
                        rsResp2.MoveNext()
                    End While
                End If
                rsResp2.Close()

                ' The array is assigned even when it is empty, which happens when the row has no
                ' professionals.
                oEvt2245.evtTreiCap.treiCap.infoComplem.ideProfResp = oProfResp

                'Validar o caminho informado do diretorio do sistema
                If gCaminhoGeraXMLeSocial = "" Then
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If
                If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                oClasseXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 means the file was generated; any other value is treated as a
                ' failure code.
                iErro = oClasseXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.Evt_TreiCap, oEvt2245)

                If iErro = 0 Then
                    ' Signing runs only after successful generation and works on the file
                    ' S2245_<idEvento>.xml. The path is joined directly to that name, so the
                    ' parameter is expected to end with a folder separator.
                    iAssinaErro = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2245_" & If(IsDBNull(rsResp.Fields("idEvento").Value), "", rsResp.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If


                'Gerar Log do processo
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is row number times the share, e.g. row 3 of 4 gives 75.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iSeq * iWhile)

                ' A single failed row turns lTransXML False for the whole run and adds its
                ' idEvento with an HGERA or HASSINA code to the log. iAssinaErro is read only when
                ' generation succeeded, which is exactly when it was just set for this row.
                If iErro <> 0 Then
                    lTransXML = False
                    lTextoLog = lTextoLog & " " & rsResp.Fields("idEvento").Value & " - HGERA " & iErro
                ElseIf iAssinaErro <> 0 Then
                    lTransXML = False
                    lTextoLog = lTextoLog & " " & rsResp.Fields("idEvento").Value & " - HASSINA " & iAssinaErro
                Else
                    ' The row is flagged as exported only after its XML is built and signed, so a
                    ' row whose generation or signing fails is picked up again by the next run.
                    lsSQL = ""
                    lsSQL = lsSQL & " UPDATE ESO_S2245_TREI_CAP SET "
                    lsSQL = lsSQL & " Exportado = $[S] "
                    lsSQL = lsSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    lsSQL = lsSQL & " AND Evento = $[S-2245]"
                    ' The update is limited to this event inside the selected batch, so the other
                    ' rows of the batch keep their flag.
                    lsSQL = lsSQL & " AND idEvento = $[" & rsResp.Fields("idEvento").Value & "]"

                    If oSQL.CR_Traduz(lsSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                rsResp.MoveNext()

            End While
        End If

        ' The bar is forced to 100 before it is closed, because the per-row steps need not add up
        ' to exactly 100.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VB6Methods.DoEvents6()

        ' CR_f77CtrGerEventoSet for S-2245 is recorded only when every row was generated and
        ' signed.
        If lTransXML Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-2245")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & lTextoLog, vbExclamation, Nothing)
        End If

        rsResp.Close()
        rsResp = Nothing
        rsResp2 = Nothing
        Exit Sub

Trata_Erro:
        ' Any runtime error is reported with its number and description and ends the method.
        iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)
        Exit Sub
        Resume
    End Sub
End Class
