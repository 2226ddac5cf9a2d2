' Builds one eSocial S-2221 toxicological exam XML for each ESO_EXAME_TOX_TRAB row that matches a
' generation date, hour and company, then signs each file and marks its row as exported.
' pGeraXML2221 reads the rows and maps each column onto a fresh HGeraXML evtToxic object, turning
' null columns into 0, "", Empty6 or Nothing. It writes the file with ClsGeraXML.GerarArquivo into
' gCaminhoGeraXMLeSocial and signs it with ClsAssinaXML. The row's Exportado flag is set only when
' both calls return 0. Failures go into sAvisos, progress goes to oProgresso, and runtime errors
' jump to Trata_Erro.
Option Strict Off
Option Explicit On

Imports ADODB
Imports HGeraXML
Imports HAssinaXML
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Module CR77LibWS_eSocial

    ''' <summary>
    ''' pMsgFim only decides whether the closing message box is shown; the routine reads it but
    ''' never assigns it.
    ''' </summary>
    Sub pGeraXML2221(pDataGeracao As String, pHoraGeracao As String, ByRef pMsgFim As Boolean)

        Dim XML_eSocial As Object
        Dim sSQL As String
        Dim rs As Recordset
        Dim oXML As ClsGeraXML
        Dim oAssinaXML As HAssinaXML.ClsAssinaXML
        Dim iRetorno As Short
        Dim iRetAssina As Short
        Dim sAvisos As String
        Dim vInic As Double
        Dim vNrRegs As Integer
        Dim vTemXML As Boolean
        Dim vQtdTrab As Short

        Dim sADVersao As String

        On Error GoTo Trata_Erro

        oXML = New ClsGeraXML
        oAssinaXML = New HAssinaXML.ClsAssinaXML

        ' The environment type is kept as text because it is passed to ESO_ContaReg and compared
        ' with "1", which marks production.
        sADVersao = CStr(gTipoAmbAtualeSocial)

        'Indica qtd de registros a serem processados
        vNrRegs = ESO_ContaReg(pDataGeracao, pHoraGeracao, HSIS.CodEmpresa, "ESO_EXAME_TOX_TRAB", sADVersao)
        ' vInic is the percentage of progress per row, for example 4 rows give 25, so the third
        ' row reports CShort(3 * 25) = 75. With a zero count the division is skipped and vInic
        ' stays 0.
        If vNrRegs <> 0 Then
            vInic = 100 / vNrRegs
        End If

        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_EXAME_TOX_TRAB "
        ' Values are placed straight into the text using the @ and $[...] markers. The text only
        ' runs after oSQL.CR_Traduz accepts it, and the executed statement is CR_SQLGerado.
        sSQL = sSQL & " WHERE DataGeracao = @" & pDataGeracao
        sSQL = sSQL & " AND HoraGeracao = $[" & pHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-2221]"
        If sADVersao = "1" Then 'Ambiente de Produção
            ' Only production skips rows already flagged Exportado = S. In any other environment
            ' every matching row is generated again.
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) " 'Para monitorar que será gerados apenas novos arquivos
        End If

        If oSQL.CR_Traduz(sSQL, False) Then
            rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If the query cannot be translated, the error is shown and the routine returns before
            ' any file is written.
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no rows, vTemXML stays False, so the final message reports that no XML was
        ' generated.
        If Not rs.EOF Then

            ' vTemXML starts True and is cleared by any failed row. One failure therefore makes
            ' the whole run report no generation, even though the other rows were written and
            ' flagged.
            vTemXML = True
            vQtdTrab = 0
            Do While Not rs.EOF
                ' A new event object is made for each row so that values from the previous row
                ' cannot leak into this file.
                XML_eSocial = New HGeraXML.ns_evtToxic.eSocial

                vQtdTrab = CShort(vQtdTrab + 1)

                XML_eSocial.evtToxic.id = If(IsDBNull(rs("idEvento").Value) = True, "", rs("idEvento").Value)

                XML_eSocial.evtToxic.ideEvento.indRetif = If(IsDBNull(rs("indRetificacao").Value) = True, 0, rs("indRetificacao").Value)
                ' nrRecibo is copied only when indRetificacao is 2. A value of 1 or a null gives
                ' Empty6.
                If IsDBNull(rs("indRetificacao").Value) = False AndAlso rs("indRetificacao").Value = 2 Then
                    XML_eSocial.evtToxic.ideEvento.nrRecibo = If(IsDBNull(rs("nrRecibo").Value) = True, "", rs("nrRecibo").Value)
                Else
                    XML_eSocial.evtToxic.ideEvento.nrRecibo = Empty6
                End If

                XML_eSocial.evtToxic.ideEvento.tpAmb = If(IsDBNull(rs("tpAmb").Value) = True, 0, rs("tpAmb").Value)
                XML_eSocial.evtToxic.ideEvento.procEmi = If(IsDBNull(rs("procEmi").Value) = True, 0, rs("procEmi").Value)
                XML_eSocial.evtToxic.ideEvento.verProc = If(IsDBNull(rs("verProc").Value) = True, "", rs("verProc").Value)

                XML_eSocial.evtToxic.ideEmpregador.tpInsc = If(IsDBNull(rs("tpInscricao").Value) = True, 0, rs("tpInscricao").Value)
                XML_eSocial.evtToxic.ideEmpregador.nrInsc = If(IsDBNull(rs("nrInscricao").Value) = True, "", rs("nrInscricao").Value)

                XML_eSocial.evtToxic.ideVinculo.cpfTrab = If(IsDBNull(rs("cpfTrab").Value) = True, "", rs("cpfTrab").Value)
                ' A null and an empty nisTrab are treated alike and both become Empty6.
                XML_eSocial.evtToxic.ideVinculo.nisTrab = If(IsDBNull(rs("nisTrab").Value) = True, Empty6, If(rs("nisTrab").Value = "", Empty6, rs("nisTrab").Value))
                ' ESTipoVinculo = 2 leaves matricula as Nothing and fills CodCateg. Any other
                ' value, or a null, fills matricula and leaves CodCateg as Nothing, so only one of
                ' the two is set.
                If IsDBNull(rs("ESTipoVinculo").Value) = False AndAlso rs("ESTipoVinculo").Value = 2 Then
                    '-----------------------------
                    XML_eSocial.evtToxic.ideVinculo.matricula = Nothing
                    '-----------------------------
                Else
                    XML_eSocial.evtToxic.ideVinculo.matricula = If(IsDBNull(rs("matricula").Value) = True, Empty6, If(rs("matricula").Value = "", Empty6, rs("matricula").Value))
                End If
                If IsDBNull(rs("ESTipoVinculo").Value) = False AndAlso rs("ESTipoVinculo").Value = 2 Then
                    XML_eSocial.evtToxic.ideVinculo.CodCateg = If(IsDBNull(rs("CodCateg").Value) = True, "", rs("CodCateg").Value)
                Else
                    '--------------------------
                    XML_eSocial.evtToxic.ideVinculo.CodCateg = Nothing
                    '--------------------------
                End If

                ' A non-null exam date is passed through ESO_Valida_Data before it is stored.
                XML_eSocial.evtToxic.toxicologico.dtExame = If(IsDBNull(rs("dtExameTox").Value) = True, Empty6, ESO_Valida_Data(rs("dtExameTox").Value))
                ' When indRecusa is "S", every exam detail field is cleared. Otherwise each detail
                ' is copied, or left as Nothing when its column is null. indRecusa itself is still
                ' copied below in both cases.
                If IsDBNull(rs("indRecusa").Value) = False AndAlso rs("indRecusa").Value = "S" Then
                    XML_eSocial.evtToxic.toxicologico.codSeqExame = Nothing
                    XML_eSocial.evtToxic.toxicologico.nmMed = Nothing
                    XML_eSocial.evtToxic.toxicologico.CNPJLab = Nothing
                    XML_eSocial.evtToxic.toxicologico.nrCRM = Nothing
                    XML_eSocial.evtToxic.toxicologico.ufCRM = Nothing
                Else
                    XML_eSocial.evtToxic.toxicologico.codSeqExame = If(IsDBNull(rs("CodSeqlExameTox").Value), Nothing, rs("CodSeqlExameTox").Value)
                    XML_eSocial.evtToxic.toxicologico.nmMed = If(IsDBNull(rs("nomeMedTox").Value), Nothing, rs("nomeMedTox").Value)
                    XML_eSocial.evtToxic.toxicologico.CNPJLab = If(IsDBNull(rs("CnpjLabTox").Value), Nothing, rs("CnpjLabTox").Value)
                    XML_eSocial.evtToxic.toxicologico.nrCRM = If(IsDBNull(rs("nrCrmTox").Value), Nothing, rs("nrCrmTox").Value)
                    XML_eSocial.evtToxic.toxicologico.ufCRM = If(IsDBNull(rs("ufCrmTox").Value), Nothing, rs("ufCrmTox").Value)
                End If

                XML_eSocial.evtToxic.toxicologico.indRecusa = If(IsDBNull(rs("indRecusa").Value) = True, "", rs("indRecusa").Value)
                '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

                ''------ Valida se foram preenchidos os parâmetros gerais de empresa para criação da pasta eSocial ---------------------
                If gCaminhoGeraXMLeSocial = "" Then
                    ' This check runs inside the loop for each row. If it fails, the routine
                    ' exits, but rows handled before it have already been written and flagged.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                    Exit Sub
                Else
                    ' The folder is created only when Dir6 finds nothing at that path.
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If
                End If

                With oXML
                    .CaminhoArquivo = gCaminhoGeraXMLeSocial
                    ' A return of 0 means the file was generated, and only then is signing
                    ' attempted. iRetAssina is not reset per row, but it is read only when
                    ' iRetorno is 0.
                    iRetorno = oXML.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.eSocial_EventosTabelas_v02_05_00, XML_eSocial)
                    If iRetorno = 0 Then
                        ' The path is the folder, then "S2221_", then idEvento, then ".xml". No
                        ' separator is added between the folder and the file name.
                        iRetAssina = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2221_" & If(IsDBNull(rs("idEvento").Value) = True, "", rs("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If
                End With
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress is computed from the row counter, for example row 2 of 5 reports
                ' CShort(2 * 20) = 40.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(vQtdTrab * vInic))

                ' Each failure adds text such as " <idEvento> - HGERA <code>", telling apart
                ' generation errors from signing errors (HASSINA).
                If iRetorno <> 0 Then
                    vTemXML = False
                    sAvisos = sAvisos & " " & rs("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetAssina <> 0 Then
                    vTemXML = False
                    sAvisos = sAvisos & " " & rs("idEvento").Value & " - HASSINA " & iRetAssina
                Else
                    'Atualiza registro com campo Exportado = "S"
                    sSQL = ""
                    ' The row is flagged as exported only after its XML was generated and signed. The WHERE
                    ' repeats the batch filter of the SELECT, narrowed to this row's idEvento.
                    sSQL = sSQL & " UPDATE ESO_EXAME_TOX_TRAB SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & pDataGeracao
                    sSQL = sSQL & " AND HoraGeracao = $[" & pHoraGeracao & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-2221]"
                    ' idEvento narrows the update to this row. The update does not check the
                    ' current Exportado value.
                    sSQL = sSQL & " AND idEvento = $[" & rs("idEvento").Value & "]"
                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        ' A translation failure here closes the recordset and returns. The rows
                        ' that follow are not processed.
                        iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                        Exit Sub
                    End If
                End If

                ' The cursor moves on for every row, whatever the outcome, so a failed row does
                ' not stop the loop.
                rs.MoveNext()
            Loop
        End If
        ' The bar is set to 100 explicitly, because CShort rounding or a count different from the
        ' rows read can stop short of it.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        If pMsgFim Then
            If vTemXML Then
                MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
                ' The S-2221 generation control is set only when every row succeeded and the
                ' message was requested.
                oModObj.CR_f77CtrGerEventoSet("S-2221")
            Else
                MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sAvisos, MsgBoxStyle.Exclamation)
            End If
        End If
        ' The recordset is closed only if it was opened and is still open, then released.
        If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
        rs = Nothing

Exit Sub
Trata_Erro:
' The error number and description are shown with the routine's caption, then the recordset is
' closed if still open.
iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
End Sub

End Module
