' Gathers the event XML files waiting in the eSocial XML folder, sorts them into three groups by
' event code, copies each one into the batch folder and deletes the original, then wraps each
' group's events into batch envelopes of at most fifty and writes each envelope through
' ClsGeraXML.GerarLote. The order of work is a license check, then employer and transmitter
' identification read from the company, branch and branch parameter records, then the file loop,
' then a reordering of group 1, then one batching loop per group, and finally removal of empty
' batches. The three group arrays carry event ids from the file loop to the batching loops.
' CR_77GetLoteControle supplies each batch id, and CR_77SalvaLoteEvento records which event went
' into which batch. Errors jump to L1, where error 55 resumes at the next statement and any other
' error is shown before the routine leaves through L0.
Imports ADODB
Imports VBLibrary
Imports CRLib80
Imports CRErro80
Imports CREmpMgr80
Imports CRCfgMgr80
Imports CRCadPes80
Imports HGeraXML

Partial Module CR77LibWS_eSocial

    'VRS022 - Implementação da Geração do LOTE de Mensageria ao ambiente WEB do eSocial
    Public Sub CR_77GeraLoteXML(pExibe As Boolean, Optional ByRef pNumArquivos As String = "")

        Dim i As Integer
        Dim iQtdeArquivos As Integer
        Dim iGrupo As Integer
        Dim iProgresso As Integer
        ' Share of the progress bar for each event, set only when pExibe is True; for example, 40
        ' files give 100 / 40 = 2.5 points per event.
        Dim iPerc As Double
        Dim oFile As VB6File
        Dim iTamGeraLOTEeSocial As Integer
        Dim i_Geraxml As Integer
        Dim oCtrlEnvioEvento As String = ""
        Dim oNomeArquivoXML As String = ""
        Dim oNomeArquivoLote As String = ""
        Dim oPathXMLeSocial As String = ""
        Dim sIdLote As String = ""
        Dim vEventoGrupo1 As Object = Nothing
        Dim vEventoGrupo2 As Object = Nothing
        Dim vEventoGrupo3 As Object = Nothing
        Dim vEventoGrupo1Ex As Object = Nothing
        Dim vEventoGrupo1Alt As Object = Nothing
        Dim vEventoGrupo1Inc As Object = Nothing
        Dim sInscCEI As String = ""
        Dim sTipEmpresa As String = ""
        Dim sTipInscCEI As String = ""
        Dim sTpInscEmpregador As String = ""
        Dim sNrInscEmpregador As String = ""
        Dim sTpInscTransmissor As String = ""
        Dim sNrInscTransmissor As String = ""
        Dim aEnvioLoteEventosEventoArquivo() As NS_EnvioLoteEventos.TArquivoEsocial

        Dim oGeraXML As New ClsGeraXML
        Dim PubFunctions As New PubFunctions
        Dim eSocialEnvioLoteEventos As NS_EnvioLoteEventos.eSocialEnvioLoteEventos
        Dim eSocial As NS_EnvioLoteEventos.eSocial
        Dim z As Integer
        Dim sData As String = ""
        Dim DGlobalFSO As New VB6FileSystemObject
        Dim iTamArqXML As Integer
        Dim iTamArqLote As Integer
        Dim sSQL As String = ""

        'VRS023 - Implementação da transmissão sob demanda ao ambiente WEB do eSocial. 
        On Error GoTo L1

        ' Each group loop writes its current envelope when the counter reaches this limit, before
        ' adding the next event. For example, 120 group 1 events are written as batches of 50, 50
        ' and 20.
        Dim iMaxQtde As Integer = 50 'Limite máximo de processamento da rotina (Montagem do XML final)

        ' When the license check fails, the date from BuscaDataHoraBanco is compared with a cutoff
        ' date fixed in the code. DateDiff6 returns zero or less once that date is reached, and
        ' the routine then stops with a message. Before the cutoff it goes on without a valid
        ' license.
        If Not CR_f77VerificaLicenca(32, 120100032) Then

            i = BuscaDataHoraBanco(sData, "")
            If DateDiff6("d", Format6(sData, "yyyy/mm/dd"), Format6(CDate6("30/11/2017"), "yyyy/mm/dd")) <= 0 Then
                MsgBox("Licença de uso do Painel de Comunicação do eSocial inválida!", vbCritical, "Aviso")
                Exit Sub
            End If

        End If

        ' The FileSystemObject is used only to read file sizes through GetFile(...).Size in the
        ' copy-wait loop below.
        DGlobalFSO = CreateObject6("Scripting.FileSystemObject", "")
        oGeraXML = New ClsGeraXML
        ' Batch envelopes go into the "Lotes" subfolder, which is created further down if it is
        ' missing and before the first GerarLote call.
        oGeraXML.CaminhoArquivo = gCaminhoGeraLOTEeSocial & "Lotes\"

        ' ReDim to (0 To -1) leaves an empty array whose UBound is -1. That lets each later "ReDim
        ' Preserve (0 To UBound + 1)" append one item and lets "UBound >= 0" test for a non-empty
        ' group.
        Redim vEventoGrupo1(0 To -1)
        Redim vEventoGrupo2(0 To -1)
        Redim vEventoGrupo3(0 To -1)

        'Montagem do Tipo de Empresa de acordo com as informações contidas no cadastro da Empresa
        With oEmp
            ' Loads the current company record; a non-zero CR_Retorno ends the routine with no
            ' message, before any file is read or moved.
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                Exit Sub
            Else
                sTipEmpresa = .CR_TipoEmpresa
            End If
        End With

        'Montagem da TAG Empregador
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' The branch number returned by parameter 1 of the company's eSocial settings is used for
        ' this branch lookup and for every branch parameter read below.
        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos
        With oFilial
            .TotalSet = False
            .MontaSet()
            ' A company type of 1 takes the branch's full CGC, and any other type takes its CPF.
            ' When the lookup fails, sTipInscCEI stays empty.
            If .Retorno = 0 Then
                If Val(sTipEmpresa) = 1 Then
                    sTipInscCEI = .CGCCompleto
                Else
                    sTipInscCEI = .CPFNumero
                End If
            End If
        End With

        'Montagem da TAG Estabelecimento
        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp

        ' The content of branch parameter sequence 20 becomes sInscCEI, which is later passed as a
        ' number to ESO_NrInsc_NatJur.
        oParFil.FilNroSequencial = 20
        With oParFil
            .MontaSet()
            If .Retorno = 0 Then
                sInscCEI = .FilConteudoParam
            End If
        End With

        'Montagem da variável de pEmpregador
        sTpInscEmpregador = Val(sTipEmpresa)
        ' Val turns a non-numeric or empty string into 0, so missing company or branch data
        ' reaches ESO_NrInsc_NatJur as zeros.
        sNrInscEmpregador = ESO_NrInsc_NatJur(Val(sTipEmpresa), Val(sInscCEI), sTipInscCEI)

        'Dados do Transmissor
        oParFil.BD = HSIS.BDConexao
        ' oParFil is one shared object, so all its keys are set again before each MontaSet; only
        ' the sequence number changes between the two reads.
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp

        ' Sequence 660 supplies the transmitter's inscription type and sequence 670 its number. If
        ' a read fails, the value stays empty and later becomes tpInsc 0 through Val.
        oParFil.FilNroSequencial = 660
        With oParFil
            .MontaSet()
            If .Retorno = 0 Then
                sTpInscTransmissor = .FilConteudoParam
            End If
        End With

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp

        oParFil.FilNroSequencial = 670
        With oParFil
            .MontaSet()
            If .Retorno = 0 Then
                sNrInscTransmissor = .FilConteudoParam
            End If
        End With

        ' With pExibe, the caller passes the file count as text and gets the remaining count back
        ' through the same ByRef argument. Without it, the count comes from CR_77ContaArquivosXML
        ' over the XML folder. A count of 0 leaves iPerc at 0, so the bar does not move.
        If pExibe Then
            iQtdeArquivos = Val(pNumArquivos)
            iTamGeraLOTEeSocial = iQtdeArquivos
            If iTamGeraLOTEeSocial <> 0 Then
                iPerc = (100 / iTamGeraLOTEeSocial)
            End If
        Else
            iQtdeArquivos = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
        End If

        ' MkDir creates a single folder level and raises an error if the folder exists, so the Dir
        ' checks guard each MkDir call.
        If Dir(gCaminhoGeraLOTEeSocial & "Lotes\", vbDirectory) = "" Then
            MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
        End If

        If Dir(gCaminhoGeraXMLeSocial, vbDirectory) <> "" Then

            'Checa os arquivos gerados na pasta de XML
            oPathXMLeSocial = gCaminhoGeraXMLeSocial & "*.xml"

            ' Dir with a wildcard returns the first matching file name, or an empty string when
            ' there is none, so this test skips all batching when the folder has no XML files.
            If Dir(oPathXMLeSocial, vbDirectory) <> "" Then

                If Dir(gCaminhoGeraLOTEeSocial, vbDirectory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial)
                End If

                ' Each pass takes the first name Dir returns. Because that file is deleted at the
                ' end of the pass, the next Dir call returns a different file, and the loop runs
                ' exactly iQtdeArquivos times.
                Do While iQtdeArquivos <> 0

                    oNomeArquivoXML = Dir(oPathXMLeSocial, vbDirectory)
                    ' The file name is read by position: characters 1 to 5 give the event code and
                    ' characters 7 to 42 give the 36-character event id. For example, "S2200_"
                    ' followed by a 36-character id and ".xml" gives code "S2200" and that id, and
                    ' the sixth character is skipped.
                    oCtrlEnvioEvento = UCase(Left(oNomeArquivoXML, 5))
                    oNomeArquivoLote = UCase(Mid(oNomeArquivoXML, 7, 36))
                    iGrupo = 0

                    ' These groups follow the eSocial split into table events (1), non-periodic
                    ' events (2) and periodic events (3). A code not listed leaves iGrupo at 0, so
                    ' the file is still copied and deleted but joins no batch.
                    If oCtrlEnvioEvento = "S1000" Then
                        iGrupo = 1
                    ElseIf oCtrlEnvioEvento = "S1005" Or oCtrlEnvioEvento = "S1010" Or _
                           oCtrlEnvioEvento = "S1020" Or oCtrlEnvioEvento = "S1030" Or _
                           oCtrlEnvioEvento = "S1035" Or oCtrlEnvioEvento = "S1040" Or _
                           oCtrlEnvioEvento = "S1050" Or oCtrlEnvioEvento = "S1060" Or _
                           oCtrlEnvioEvento = "S1065" Or oCtrlEnvioEvento = "S1070" Or oCtrlEnvioEvento = "S1080" Then

                        iGrupo = 1

                    ElseIf oCtrlEnvioEvento = "S2100" Or oCtrlEnvioEvento = "S2190" Or _
                           oCtrlEnvioEvento = "S2200" Or oCtrlEnvioEvento = "S2300" Or _
                           oCtrlEnvioEvento = "S2400" Or oCtrlEnvioEvento = "S2205" _
                            Or oCtrlEnvioEvento = "S2206" Or oCtrlEnvioEvento = "S2306" Or oCtrlEnvioEvento = "S2210" _
                            Or oCtrlEnvioEvento = "S2220" Or oCtrlEnvioEvento = "S2221" Or oCtrlEnvioEvento = "S2230" Or oCtrlEnvioEvento = "S3000" Or _
                           oCtrlEnvioEvento = "S2240" Or oCtrlEnvioEvento = "S2241" Or _
                           oCtrlEnvioEvento = "S2245" Or oCtrlEnvioEvento = "S2250" Or _
                           oCtrlEnvioEvento = "S2260" Or oCtrlEnvioEvento = "S2298" Or _
                           oCtrlEnvioEvento = "S2299" Or oCtrlEnvioEvento = "S2399" _
                           Or oCtrlEnvioEvento = "S2400" Then ' @VRT332 - Inclusão do evento S2399
                        iGrupo = 2

                    ElseIf oCtrlEnvioEvento = "S1200" Or oCtrlEnvioEvento = "S1202" Or _
                           oCtrlEnvioEvento = "S1207" Or oCtrlEnvioEvento = "S1210" Or _
                           oCtrlEnvioEvento = "S1250" Or oCtrlEnvioEvento = "S1260" Or _
                           oCtrlEnvioEvento = "S1270" Or oCtrlEnvioEvento = "S1280" Or _
                           oCtrlEnvioEvento = "S1295" Or oCtrlEnvioEvento = "S1298" Or _
                           oCtrlEnvioEvento = "S1299" Or oCtrlEnvioEvento = "S1300" Then

                        iGrupo = 3

                    End If

                    If iGrupo = 1 Then

                        ' Only ids accepted by CR_77VerificaLoteEvento are queued; a rejected file
                        ' is still copied and removed from the XML folder.
                        If CR_77VerificaLoteEvento(oNomeArquivoLote) Then
                            ReDim Preserve vEventoGrupo1(0 To UBound(vEventoGrupo1) + 1)
                            vEventoGrupo1(UBound(vEventoGrupo1)) = UCase(oNomeArquivoLote)
                        End If

                    ElseIf iGrupo = 2 Then
                        If CR_77VerificaLoteEvento(oNomeArquivoLote) Then
                            ReDim Preserve vEventoGrupo2(0 To UBound(vEventoGrupo2) + 1)
                            vEventoGrupo2(UBound(vEventoGrupo2)) = UCase(oNomeArquivoLote)
                        End If
                    ElseIf iGrupo = 3 Then
                        If CR_77VerificaLoteEvento(oNomeArquivoLote) Then
                            ReDim Preserve vEventoGrupo3(0 To UBound(vEventoGrupo3) + 1)
                            vEventoGrupo3(UBound(vEventoGrupo3)) = UCase(oNomeArquivoLote)
                        End If
                    End If

                    ' Both sizes are reset for each file so that a size from the previous file
                    ' cannot end the wait loop early.
                    iTamArqXML = 0
                    iTamArqLote = 0

                    oFile = DGlobalFSO.GetFile(gCaminhoGeraXMLeSocial & Dir(UCase(gCaminhoGeraXMLeSocial & "*.XML")))
                    iTamArqXML = oFile.Size()

                    'Necessária esta verificação, pois o arquivo pode ter sido gerado pela Integração ou Cadastro no eSocial
                    If Dir(gCaminhoGeraLOTEeSocial & oNomeArquivoXML) = "" Then
                        ' The event XML is copied to the batch root folder, not to "Lotes";
                        ' CR_77BuscaArquivoEvento later supplies each event's content for the
                        ' envelope.
                        FileCopy(gCaminhoGeraXMLeSocial & Dir(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive), _
                                        gCaminhoGeraLOTEeSocial & Dir(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive))
                    End If

                    ' The loop polls until the copy in the batch folder has the same size as the
                    ' source, and gives up after about 60 seconds. DoEvents6 keeps the interface
                    ' responsive while it waits.
                    z = Timer6()
                    Do

                        If Dir(gCaminhoGeraLOTEeSocial & oNomeArquivoXML) <> "" Then

                            oFile = DGlobalFSO.GetFile(gCaminhoGeraLOTEeSocial & Dir(UCase(gCaminhoGeraXMLeSocial & "*.XML")))
                            iTamArqLote = oFile.Size()

                            If iTamArqLote = iTamArqXML Then
                                Exit Do
                            End If

                        End If

                        DoEvents6()
                        ' Timer6 counts seconds since midnight, so a reading below the start means
                        ' midnight has passed. Moving the start back one day keeps the arithmetic
                        ' right: a start of 86390 and a reading of 5 give a start of -10 and 15
                        ' seconds elapsed.
                        If Timer6() < z - 1 Then z = z - 86400
                        ' After the timeout the loop exits in both modes, and only pExibe shows a
                        ' message. The source file is deleted in either case.
                        If Timer6() > z + 60 Then
                            If pExibe Then
                                MsgBox("ATENÇÃO - Não foi possível gerar lote do arquivo " & (oNomeArquivoXML), vbInformation)
                                Exit Do
                            Else
                                Exit Do
                            End If
                        End If

                    Loop

                    ' Deleting the source is what moves the outer loop to the next file, since the
                    ' next Dir call can no longer return this one.
                    Kill(gCaminhoGeraXMLeSocial & Dir(gCaminhoGeraXMLeSocial & "*.XML", vbArchive))

                    ' The remaining count is written back to pNumArquivos only in display mode, so
                    ' the caller can follow progress.
                    iQtdeArquivos = iQtdeArquivos - 1
                    If pExibe Then
                        pNumArquivos = CStr(iQtdeArquivos)
                    End If

                    If pExibe Then
                        DoEvents6()
                    End If

                Loop

                ' The progress titles are set only when a file count was given, which is also the
                ' only case in which iPerc is non-zero.
                If pExibe Then
                    If iTamGeraLOTEeSocial <> 0 Then
                        oProgresso.CR_iTituloProcesso = "Processando... "
                        oProgresso.CR_iTituloJanela = "Gerando Lotes para Transmissão"
                    End If
                End If

                ' Group 1 is reordered before batching. Without the ESO_TEMP_GRUPO1 table the ids
                ' are sorted in memory by operation, and with it they are sorted by the table
                ' query.
                If UBound(vEventoGrupo1) >= 0 Then

                    If Not fSeJaExisteTabela("ESO_TEMP_GRUPO1") Then

                        Redim vEventoGrupo1Ex(0 To -1)
                        Redim vEventoGrupo1Alt(0 To -1)
                        Redim vEventoGrupo1Inc(0 To -1)

                        ' The operations are sorted into exclusions (E), alterations (A) and
                        ' inclusions (I), then rebuilt in that order; for example, [I1, E1, A1]
                        ' becomes [E1, A1, I1]. An id whose operation is none of the three is left
                        ' out of group 1.
                        For i = 0 To UBound(vEventoGrupo1)
                            If CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "E" Then
                                ReDim Preserve vEventoGrupo1Ex(0 To UBound(vEventoGrupo1Ex) + 1)
                                vEventoGrupo1Ex(UBound(vEventoGrupo1Ex)) = vEventoGrupo1(i)
                            ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "A" Then
                                ReDim Preserve vEventoGrupo1Alt(0 To UBound(vEventoGrupo1Alt) + 1)
                                vEventoGrupo1Alt(UBound(vEventoGrupo1Alt)) = vEventoGrupo1(i)
                            ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "I" Then
                                ReDim Preserve vEventoGrupo1Inc(0 To UBound(vEventoGrupo1Inc) + 1)
                                vEventoGrupo1Inc(UBound(vEventoGrupo1Inc)) = vEventoGrupo1(i)
                            End If
                        Next

                        'Zera o array
                        Redim vEventoGrupo1(0 To -1)

                        For i = 0 To UBound(vEventoGrupo1Ex)
                            ReDim Preserve vEventoGrupo1(0 To UBound(vEventoGrupo1) + 1)
                            vEventoGrupo1(UBound(vEventoGrupo1)) = vEventoGrupo1Ex(i)
                        Next
                        For i = 0 To UBound(vEventoGrupo1Alt)
                            ReDim Preserve vEventoGrupo1(0 To UBound(vEventoGrupo1) + 1)
                            vEventoGrupo1(UBound(vEventoGrupo1)) = vEventoGrupo1Alt(i)
                        Next
                        For i = 0 To UBound(vEventoGrupo1Inc)
                            ReDim Preserve vEventoGrupo1(0 To UBound(vEventoGrupo1) + 1)
                            vEventoGrupo1(UBound(vEventoGrupo1)) = vEventoGrupo1Inc(i)
                        Next

                    Else

                        ' Rows for this workstation and company are deleted first so that rows
                        ' left by an earlier run do not mix with this run's events.
                        sSQL = "DELETE FROM ESO_TEMP_GRUPO1 " & _
                                "WHERE NroEstacao = " & HSIS.NroEstacao & " " & _
                                "AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                        HSIS.BDConexao.Execute(sSQL)

                        ' Each event is inserted with its operation letter.
                        ' CR_77GetEventoTempGrupo1 skips an id already present, so a repeated id
                        ' is kept once, and ids with any other operation are not inserted.
                        For i = 0 To UBound(vEventoGrupo1)

                            If CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "E" Then

                                'Checa se o Cadastro já existe (Evita erros de duplicidade)
                                If Not CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, vEventoGrupo1(i)) Then

                                    sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & _
                                           HSIS.NroEstacao & ", " & _
                                           "'" & Replace(HSIS.CodEmpresa, "'", "''") & "', " & _
                                           "'" & Replace(CStr(vEventoGrupo1(i)), "'", "''") & "', " & _
                                           "'E')"
                                    HSIS.BDConexao.Execute(sSQL)

                                End If

                            ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "A" Then

                                'Checa se o Cadastro já existe (Evita erros de duplicidade)
                                If Not CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, vEventoGrupo1(i)) Then

                                    sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & _
                                           HSIS.NroEstacao & ", " & _
                                           "'" & Replace(HSIS.CodEmpresa, "'", "''") & "', " & _
                                           "'" & Replace(CStr(vEventoGrupo1(i)), "'", "''") & "', " & _
                                           "'A')"
                                    HSIS.BDConexao.Execute(sSQL)

                                End If

                            ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(i)) = "I" Then

                                'Checa se o Cadastro já existe (Evita erros de duplicidade)
                                If Not CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, vEventoGrupo1(i)) Then

                                    sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & _
                                           HSIS.NroEstacao & ", " & _
                                           "'" & Replace(HSIS.CodEmpresa, "'", "''") & "', " & _
                                           "'" & Replace(CStr(vEventoGrupo1(i)), "'", "''") & "', " & _
                                           "'I')"
                                    HSIS.BDConexao.Execute(sSQL)

                                End If

                            End If

                        Next

                        'Zera o array
                        Redim vEventoGrupo1(0 To -1)

                        ' Rows come back ordered by id descending and then by operation, so this
                        ' path orders by id first, unlike the in-memory path.
                        sSQL = "SELECT * FROM ESO_TEMP_GRUPO1 " & _
                                "WHERE NroEstacao = " & HSIS.NroEstacao & " " & _
                                "AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "' " & _
                                "ORDER BY idEvento DESC, " & _
                                "Operacao ASC"
                        ' The recordset is walked to rebuild vEventoGrupo1 from idEvento only; an
                        ' empty result leaves the group empty and no group 1 batch is written.
                        With HSIS.BDConexao.Execute(sSQL, , 0)
                            If Not .EOF Then
                                Do While Not .EOF
                                    ReDim Preserve vEventoGrupo1(0 To UBound(vEventoGrupo1) + 1)
                                    vEventoGrupo1(UBound(vEventoGrupo1)) = .Fields("idEvento").Value
                                    .MoveNext()
                                Loop
                            End If
                            .Close()
                        End With

                        ' The rows are removed again after reading so the temporary table holds
                        ' nothing for this workstation once the order is taken.
                        sSQL = "DELETE FROM ESO_TEMP_GRUPO1 " & _
                               "WHERE NroEstacao = " & HSIS.NroEstacao & " " & _
                               "AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                        HSIS.BDConexao.Execute(sSQL)

                    End If

                    i_Geraxml = 0

                    Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                    ' Each batch id comes from CR_77GetLoteControle with the group number, and a
                    ' fresh id is fetched each time an envelope is written and a new one begins.
                    sIdLote = CR_77GetLoteControle(1)
                    eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

                    For i = 0 To UBound(vEventoGrupo1)

                        'Gera o Lote de eventos especificado no Init do processo
                        If i_Geraxml = iMaxQtde Then

                            ' The full envelope is written before the current event is added, so
                            ' the event that reaches the limit opens the next batch under the new
                            ' id.
                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                            eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                            sIdLote = CR_77GetLoteControle(1)
                            i_Geraxml = 0

                        End If

                        ' The event is linked to the batch id before it goes into the envelope, so
                        ' the link uses the same upper-cased id that GerarLote receives.
                        CR_77SalvaLoteEvento(UCase(sIdLote), vEventoGrupo1(i))

                        'Anexação de novo evento ao lote
                        eSocialEnvioLoteEventos.ideEmpregador.tpInsc = Val(sTpInscEmpregador)
                        ' The employer and transmitter header is set on every pass with the same
                        ' values, so any new envelope created after a flush gets it as soon as its
                        ' first event is added.
                        eSocialEnvioLoteEventos.ideEmpregador.nrInsc = sNrInscEmpregador
                        eSocialEnvioLoteEventos.ideTransmissor.tpInsc = Val(sTpInscTransmissor)
                        eSocialEnvioLoteEventos.ideTransmissor.nrInsc = sNrInscTransmissor
                        eSocialEnvioLoteEventos.grupo = 1

                        ' The event array grows by one slot per event, indexed by the batch
                        ' counter. Id holds the upper-cased event id, and Any holds the event's
                        ' XML loaded from the content returned by CR_77BuscaArquivoEvento.
                        ReDim Preserve aEnvioLoteEventosEventoArquivo(0 To i_Geraxml)
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Id = UCase(vEventoGrupo1(i))
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Any = PubFunctions.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo1(i)))

                        i_Geraxml += 1
                        ' iProgresso runs across all three groups, so the bar keeps rising; with
                        ' 10 files iPerc is 10, and the third event of any group puts the bar at
                        ' 30.
                        iProgresso += 1

                        If pExibe Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", iProgresso * iPerc)
                        End If

                    Next


                    ' This writes the last partial batch left after the loop; a group that ended
                    ' with a flush and no further events writes nothing here.
                    If i_Geraxml > 0 Then
                        If UBound(aEnvioLoteEventosEventoArquivo) >= 0 Then
                            'Monta e gera o Arquivos quando o mesmo possuir conteúdo a ser montado
                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                        End If
                    End If

                End If

                If UBound(vEventoGrupo2) >= 0 Then

                    i_Geraxml = 0
                    Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                    sIdLote = CR_77GetLoteControle(2)
                    eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

                    For i = 0 To UBound(vEventoGrupo2)

                        ' An event for which CR_77GetEvento2230 returns True closes the open
                        ' envelope and starts a new batch, so it always begins a batch. For
                        ' example, [A, X, B] with X flagged gives batches [A] and [X, B]. When X
                        ' comes first, the array is empty and nothing is written.
                        If CR_77GetEvento2230(vEventoGrupo2(i)) Then
                            'Sempre que houver evento novo, cabeçalho reiniciará
                            If UBound(aEnvioLoteEventosEventoArquivo) >= 0 Then
                                'Monta e gera o Arquivos quando o mesmo possuir conteúdo a ser montado
                                eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                                eSocial = New NS_EnvioLoteEventos.eSocial
                                eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                                oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                                eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                                Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                                sIdLote = CR_77GetLoteControle(2)
                                i_Geraxml = 0
                            End If
                        End If

                        'Gera o Lote de eventos especificado no Init do processo
                        If i_Geraxml = iMaxQtde Then

                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                            eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                            sIdLote = CR_77GetLoteControle(2)
                            i_Geraxml = 0

                        End If

                        ' As in group 1, the batch link is saved before the event is placed in the
                        ' envelope.
                        CR_77SalvaLoteEvento(UCase(sIdLote), vEventoGrupo2(i))

                        'Anexação de novo evento ao lote
                        eSocialEnvioLoteEventos.ideEmpregador.tpInsc = Val(sTpInscEmpregador)
                        eSocialEnvioLoteEventos.ideEmpregador.nrInsc = sNrInscEmpregador
                        eSocialEnvioLoteEventos.ideTransmissor.tpInsc = Val(sTpInscTransmissor)
                        eSocialEnvioLoteEventos.ideTransmissor.nrInsc = sNrInscTransmissor
                        ' Only the group number in the header differs from the group 1 loop.
                        eSocialEnvioLoteEventos.grupo = 2

                        ReDim Preserve aEnvioLoteEventosEventoArquivo(0 To i_Geraxml)
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Id = UCase(vEventoGrupo2(i))
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Any = PubFunctions.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo2(i)))

                        i_Geraxml += 1
                        iProgresso += 1

                        If pExibe Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", iProgresso * iPerc)
                        End If


                    Next

                    ' This writes the group 2 events left since the last flush.
                    If i_Geraxml > 0 Then
                        If UBound(aEnvioLoteEventosEventoArquivo) >= 0 Then
                            'Monta e gera o Arquivos quando o mesmo possuir conteúdo a ser montado
                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                        End If
                    End If

                End If

                ' Group 3 is batched in the order the files were read, with no reordering and no
                ' forced batch breaks.
                If UBound(vEventoGrupo3) >= 0 Then

                    i_Geraxml = 0
                    Redim aEnvioLoteEventosEventoArquivo(0 To -1) 'Zerado 
                    sIdLote = CR_77GetLoteControle(3)
                    eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

                    For i = 0 To UBound(vEventoGrupo3)

                        'Gera o Lote de eventos especificado no Init do processo
                        If i_Geraxml = iMaxQtde Then

                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                            eSocialEnvioLoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            Redim aEnvioLoteEventosEventoArquivo(0 To -1)
                            sIdLote = CR_77GetLoteControle(3)
                            i_Geraxml = 0

                        End If

                        ' Each periodic event is linked to the batch that is open at this point.
                        CR_77SalvaLoteEvento(UCase(sIdLote), vEventoGrupo3(i))

                        'Anexação de novo evento ao lote
                        eSocialEnvioLoteEventos.ideEmpregador.tpInsc = Val(sTpInscEmpregador)
                        eSocialEnvioLoteEventos.ideEmpregador.nrInsc = sNrInscEmpregador
                        eSocialEnvioLoteEventos.ideTransmissor.tpInsc = Val(sTpInscTransmissor)
                        eSocialEnvioLoteEventos.ideTransmissor.nrInsc = sNrInscTransmissor
                        ' Group 3 envelopes carry group number 3 in their header.
                        eSocialEnvioLoteEventos.grupo = 3

                        ReDim Preserve aEnvioLoteEventosEventoArquivo(0 To i_Geraxml)
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Id = UCase(vEventoGrupo3(i))
                        aEnvioLoteEventosEventoArquivo(i_Geraxml).Any = PubFunctions.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo3(i)))

                        i_Geraxml += 1
                        iProgresso += 1

                        If pExibe Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", iProgresso * iPerc)
                        End If


                    Next

                    ' This writes the group 3 events left since the last flush.
                    If i_Geraxml > 0 Then
                        If UBound(aEnvioLoteEventosEventoArquivo) >= 0 Then
                            'Monta e gera o Arquivos quando o mesmo possuir conteúdo a ser montado
                            eSocialEnvioLoteEventos.eventos.evento = aEnvioLoteEventosEventoArquivo
                            eSocial = New NS_EnvioLoteEventos.eSocial
                            eSocial.envioLoteEventos = eSocialEnvioLoteEventos
                            oGeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, eSocial, UCase(sIdLote))
                        End If
                    End If

                End If

            End If

        Else
            ' When the XML folder is missing, it is created and the routine ends through L0,
            ' where the progress window is closed. Nothing is batched.
            MkDir(gCaminhoGeraXMLeSocial)
            GoTo L0
        End If

        'Limpa os Lotes gerados sem itens e sem registro físico ligados a eles
        CR_77LimpaLoteVazio()

        ' On a normal finish the bar is set to 100 and the window is closed; the Else branch and
        ' errors skip this and close it at L0 instead.
        If pExibe Then
3:          oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            oProgresso.CR_Termina()

            DoEvents6()
        End If

L0:
        ' Resume Next here keeps a failure while closing the progress window from re-entering the
        ' handler at L1.
        On Error Resume Next
        If pExibe Then oProgresso.CR_Termina()
        Exit Sub

L1:

        ' Error 55 is the Visual Basic "file already open" error, and the routine continues at the
        ' statement after the one that raised it.
        If Err.Number = 55 Then
            Resume Next
        End If

        ' Any other error is shown through oErr, and Resume L0 clears the error state, closes the
        ' progress window and ends the routine.
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L0
        Resume

    End Sub


End Module
