' Builds eSocial batch XML files from the single-event XML files waiting in
' gCaminhoGeraXMLeSocial. It first passes a licence gate. It then loads the employer and
' transmitter identification from company and branch parameters. Next it walks the source folder
' one file at a time: it sorts each event id into one of three groups by its five-character type
' prefix, copies the file to gCaminhoGeraLOTEeSocial, waits until the copy's size matches and
' deletes the source. Each group is then cut into batches of at most nLimite events, each with its
' own lot number from CR_77GetLoteControle, linked event by event through CR_77SalvaLoteEvento and
' written by oHGeraXML.GerarLote. The module-level objects oEmp, oFilial, oParFil and oProgresso
' are reconfigured here before use, so their earlier settings are overwritten.
Imports VBLibrary


Partial Module CR77LibWS_eSocial

    '---------------
    ' 77 GERA LOTE XML
    '---------------
    Sub CR_77GeraLoteXMLS10(ByVal pExibe As Boolean, Optional ByRef pNumArquivos As String = "")

        ' Every failure in the routine, whether SQL, file or XML, jumps to the handler at the end.
        ' Work already done stays in place: batches written, copies made and sources deleted.
        On Error GoTo CR_77GeraLoteXMLS10_Erro

        ' Maximum events per batch envelope. Each group loop flushes the buffer when i1 reaches
        ' it, so 120 events in one group give batches of 50, 50 and 20 and draw three lot numbers.
        Dim nLimite As Integer = 50
        Dim i1 As Integer
        Dim iTipoArquivo As Integer
        Dim iArquivoAtual As Integer
        Dim nNumeroArquivos As Integer
        ' Percentage added per event placed in a batch: 100 divided by the count passed in. It
        ' stays 0 when pExibe is False or the count is 0.
        Dim nProgresso As Double
        Dim sFileName As String = ""
        Dim sTipoArq As String = ""
        Dim sNomeArq As String = ""
        Dim sIdEvento As String = ""
        Dim sLote As String = ""
        ' The three group lists hold event ids. Redim6 with upper bound -1 starts them empty, so
        ' UBound6 >= 0 is the test for whether a group has anything to batch.
        Dim voEventoS1000 As Object
        Dim voEventoS2000 As Object
        Dim voEventoS3000 As Object
        ' Scratch lists used to regroup the first group by operation code when ESO_TEMP_GRUPO1
        ' does not exist.
        Dim voEventoS1000_E As Object
        Dim voEventoS1000_A As Object
        Dim voEventoS1000_I As Object
        ' The batch being built. Index i1 is the next free slot, and the whole array becomes
        ' eventos.evento when the batch is flushed.
        Dim voEventoAux() As HGeraXML.NS_EnvioLoteEventos.TArquivoEsocial
        Dim vcNatJur As String = ""
        Dim vcTipoEmp As String = ""
        Dim vcNrInsc As String = ""
        Dim vcTipoInsc As String = ""
        ' Inscription number as returned by ESO_NrInsc_NatJur. This value, not vcNrInsc, goes into
        ' ideEmpregador.nrInsc of every batch.
        Dim vcNrInsc_Erro As String = ""
        Dim vcTipoInscTransmissor As String = ""
        Dim vcNrInscTransmissor As String = ""

        Dim oHGeraXML As New HGeraXML.ClsGeraXML
        Dim oLote As New HGeraXML.PubFunctions
        Dim oEnvioLoteEventos As HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
        Dim oeSocial As HGeraXML.NS_EnvioLoteEventos.eSocial

        Dim nQtdeItens As Integer

        Dim sDataSistema As String = ""
        Dim sHoraSistema As String
        Dim iRes As Integer

        Dim voFso As New VB6FileSystemObject
        Dim oFile As VB6File
        Dim nTamOrig As Integer
        Dim nTamDest As Integer
        Dim nTempo As Integer
        Dim nInicio As Integer

        Dim rs As ADODB.Recordset
        Dim sSql As String = ""

        '---------
        If CR_f77VerificaLicenca(eModulos.PainelComunicacaoESocial, eFuncionalidades.CriarLoteEnvio) = False Then
            ' Without a licence for batch creation, the database date decides. DateDiff counts the
            ' days from that date to a fixed cutoff, so a result of zero or less means the cutoff
            ' has been reached and the routine stops with a message. Before the cutoff, processing
            ' goes on unlicensed.
            sHoraSistema = ""
            iRes = BuscaDataHoraBanco(sDataSistema, sHoraSistema)
            If VB6VariantMethods.DateDiff6("d", VB6Methods.Format6(sDataSistema, "yyyy/mm/dd", 0, 0), VB6Methods.Format6(VB6Methods.CDate6("30/11/2017"), "yyyy/mm/dd", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                VB6Methods.MsgBox6("Licença de uso do Painel de Comunicação do eSocial inválida!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Aviso")
                Exit Sub
            End If
        End If
        ' The file system object used for GetFile below is replaced by a late-bound
        ' Scripting.FileSystemObject.
        voFso = VB6Methods.CreateObject6("Scripting.FileSystemObject", "")
        '---------

        oHGeraXML = New HGeraXML.ClsGeraXML
        ' The path given to oHGeraXML is the Lotes subfolder, created further down if missing. The
        ' copies of single events go to gCaminhoGeraLOTEeSocial itself.
        oHGeraXML.CaminhoArquivo = gCaminhoGeraLOTEeSocial & "Lotes\"

        '----
        VB6ArrayMethods.Redim6(voEventoS1000, 0, -1)
        VB6ArrayMethods.Redim6(voEventoS2000, 0, -1)
        VB6ArrayMethods.Redim6(voEventoS3000, 0, -1)
        ' Loads the company only to learn its employer type.
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            ' Any non-zero CR_Retorno ends the routine silently, before any file or table is
            ' touched.
            Call .CR_BuscaEmpresas()

            'Por enquanto, utiliza-se a OWN.
            If .CR_Retorno <> 0 Then
                Exit Sub
            End If
            vcTipoEmp = .CR_TipoEmpresa
        End With
        '
        '----
        'Configuração Por Filial...
        '
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' iFilialResp comes from company eSocial parameter 1 through Val, so a blank or
        ' non-numeric value becomes branch 0. That branch supplies the inscription and every later
        ' parameter read.
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            Call .MontaSet()
            '
            If .Retorno = 0 Then
                ' Employer type 1 takes the branch's full CGC and any other type takes its CPF. If
                ' the branch lookup fails, vcNrInsc stays empty and is still passed on.
                If Val(vcTipoEmp) = 1 Then
                    vcNrInsc = .CGCCompleto
                Else
                    vcNrInsc = .CPFNumero
                End If
            End If
        End With
        ' The same oParFil object serves the reads of sequentials 20, 660 and 670, so all its keys
        ' are set again each time. A failed read leaves its target string empty, and the headers
        ' then carry an empty or zero value.
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20 'TIPO EMPREGADOR
            Call .MontaSet()
            '
            If .Retorno = 0 Then
                vcNatJur = .FilConteudoParam
            End If
        End With
        ' Kept as text and turned back into a number with Val when the batch headers are filled.
        vcTipoInsc = Val(vcTipoEmp)
        ' The nature read from sequential 20 is converted with Val, so an empty parameter reaches
        ' ESO_NrInsc_NatJur as 0.
        vcNrInsc_Erro = ESO_NrInsc_NatJur(Val(vcTipoEmp), Val(vcNatJur), vcNrInsc)
        '
        '--------------------------------------------------------

        'TRANSMISSOR
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequential 660 supplies ideTransmissor.tpInsc for every batch.
            .FilNroSequencial = 660
            Call .MontaSet()
            '
            If .Retorno = 0 Then
                vcTipoInscTransmissor = .FilConteudoParam
            End If
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequential 670 supplies ideTransmissor.nrInsc for every batch.
            .FilNroSequencial = 670
            Call .MontaSet()
            '
            If .Retorno = 0 Then
                vcNrInscTransmissor = .FilConteudoParam
            End If
        End With
        '--------------------------------------------------------
        '
        '-----
        If pExibe = True Then
            ' With the display on, the caller's count drives both the file loop and the progress
            ' scale. Val turns a non-numeric count into 0, which skips the file loop entirely.
            nNumeroArquivos = CInt(Val(pNumArquivos))
            nTempo = nNumeroArquivos
            Select Case nTempo
                Case 0
                Case Else
                    ' Example: pNumArquivos of 8 gives 12.5, so the bar reaches 100 when the
                    ' eighth event is placed in a batch.
                    nProgresso = (100 / nTempo)
            End Select
        Else
            'Vai buscar quantos arquivos existe para transferir
            nNumeroArquivos = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
        End If
        '
        '------
        'Para poder gerar o lote, eh necessário que este diretório exista
        If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", vbDirectory) = vbNullString Then
            ' The Lotes path handed to oHGeraXML must exist before any batch is generated.
            MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
        End If
        '
        If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, vbDirectory) <> "" Then
            ' The file loop runs only when the source folder holds at least one .xml file. With no
            ' files, only CR_77LimpaLoteVazio and the progress close-out run.
            sFileName = gCaminhoGeraXMLeSocial & "*.xml"
            If VB6Methods.Dir6(sFileName, vbDirectory) <> "" Then
                If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial, vbDirectory) = vbNullString Then
                    ' Destination for the single-event copies, created before the first FileCopy
                    ' needs it.
                    MkDir(gCaminhoGeraLOTEeSocial)
                End If
                '
                'Vai varrer a coleção, evento por evento.
                '--------------------------
                Do While nNumeroArquivos
                    ' Dir6 is called afresh with the pattern on each pass, so it returns the first
                    ' remaining match. Because each pass deletes that file, the passes walk
                    ' through the folder one file after another.
                    sNomeArq = VB6Methods.Dir6(sFileName, vbDirectory)
                    '
                    sTipoArq = UCase(Left(sNomeArq, 5))
                    ' The type is the first five characters and the id is the 36 characters from
                    ' position 7, so position 6 is skipped. A name shorter than 42 characters
                    ' yields a shorter id.
                    sIdEvento = UCase(Mid(sNomeArq, 7, 36))
                    '
                    iTipoArquivo = 0
                    ' Group 1 takes S1000 and the listed S10xx prefixes. Group 2 takes the listed
                    ' S2100 to S2420 prefixes plus S3000. Group 3 takes the listed S12xx prefixes
                    ' and S1300.
                    If sTipoArq = "S1000" Then
                        iTipoArquivo = 1
                    ElseIf sTipoArq = "S1005" Or sTipoArq = "S1010" Or sTipoArq = "S1020" Or sTipoArq = "S1030" Or sTipoArq = "S1035" Or sTipoArq = "S1040" Or sTipoArq = "S1050" Or sTipoArq = "S1060" Or sTipoArq = "S1065" Or sTipoArq = "S1070" Or sTipoArq = "S1080" Then
                        iTipoArquivo = 1
                    ElseIf sTipoArq = "S2100" Or sTipoArq = "S2190" Or sTipoArq = "S2200" Or sTipoArq = "S2300" Or sTipoArq = "S2205" Or sTipoArq = "S2206" Or sTipoArq = "S2306" Or sTipoArq = "S2210" Or sTipoArq = "S2220" Or sTipoArq = "S2221" Or sTipoArq = "S2230" Or sTipoArq = "S2231" Or sTipoArq = "S3000" Or sTipoArq = "S2240" Or sTipoArq = "S2241" Or sTipoArq = "S2245" Or sTipoArq = "S2250" Or sTipoArq = "S2260" Or sTipoArq = "S2298" Or sTipoArq = "S2299" Or sTipoArq = "S2399" Or sTipoArq = "S2400" Or sTipoArq = "S2405" Or sTipoArq = "S2410" Or sTipoArq = "S2416" Or sTipoArq = "S2418" Or sTipoArq = "S2420" Then
                        iTipoArquivo = 2
                    ElseIf sTipoArq = "S1200" Or sTipoArq = "S1202" Or sTipoArq = "S1207" Or sTipoArq = "S1210" Or sTipoArq = "S1250" Or sTipoArq = "S1260" Or sTipoArq = "S1270" Or sTipoArq = "S1280" Or sTipoArq = "S1295" Or sTipoArq = "S1298" Or sTipoArq = "S1299" Or sTipoArq = "S1300" Then
                        iTipoArquivo = 3
                    End If
                    '
                    If iTipoArquivo = 1 Then
                        ' CR_77VerificaLoteEvento gates queuing. An id it rejects is not batched,
                        ' though its file is still moved.
                        If CR_77VerificaLoteEvento(sIdEvento) = True Then
                            ' Growing the list by one with RedimPreserve6 keeps discovery order.
                            ' For groups 2 and 3 that is the order in which events enter batches.
                            VB6ArrayMethods.RedimPreserve6(voEventoS1000, 0, VB6ArrayMethods.UBound6(voEventoS1000, 1) + 1)
                            voEventoS1000(VB6ArrayMethods.UBound6(voEventoS1000, 1)) = UCase(sIdEvento)
                        End If
                    ElseIf iTipoArquivo = 2 Then
                        If CR_77VerificaLoteEvento(sIdEvento) = True Then
                            VB6ArrayMethods.RedimPreserve6(voEventoS2000, 0, VB6ArrayMethods.UBound6(voEventoS2000, 1) + 1)
                            voEventoS2000(VB6ArrayMethods.UBound6(voEventoS2000, 1)) = UCase(sIdEvento)
                        End If
                    ElseIf iTipoArquivo = 3 Then
                        If CR_77VerificaLoteEvento(sIdEvento) = True Then
                            VB6ArrayMethods.RedimPreserve6(voEventoS3000, 0, VB6ArrayMethods.UBound6(voEventoS3000, 1) + 1)
                            voEventoS3000(VB6ArrayMethods.UBound6(voEventoS3000, 1)) = UCase(sIdEvento)
                        End If
                    End If
                    '
                    '--------------
                    'Nova forma de copiar, pois como existia copia a partir de arquivos realmente gerados as vezes
                    'demorava muito e aí não estava separando direito o lote ... como o de baixo para estar copiando
                    'efetivamente, fazemos com que espere o efetivo copiar de forma garantida ...
                    '--------------
                    nTamOrig = 0
                    nTamDest = 0
                    ' The source size is read from the first .XML match in the source folder and
                    ' becomes the target the wait loop compares against.
                    oFile = voFso.GetFile(gCaminhoGeraXMLeSocial & VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbNormal))
                    nTamOrig = oFile.Size
                    'Esta linha foi feita pois na linha de baixo apenas se esta copiando um arquivo que já existe, por isso a movimentação
                    'entre os arquivos estava bagunçando ... esta linha foi estudada na base do CR77
                    If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & sNomeArq, vbNormal) = vbNullString Then
                        ' Copies only when no file of that name is already in
                        ' gCaminhoGeraLOTEeSocial. An existing file is left untouched, and its
                        ' size is what the wait below checks.
                        FileCopy(gCaminhoGeraXMLeSocial & VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive), gCaminhoGeraLOTEeSocial & VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive))
                    End If

                    ' Polls until the destination exists with the source's size, pumping messages
                    ' with DoEvents6, and gives up after 60 seconds.
                    nInicio = VB6Methods.Timer6()
                    Do While True
                        If VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & sNomeArq, vbNormal) <> vbNullString Then
                            'Esta linha foi feita pois na linha de baixo apenas se esta copiando um arquivo que já existe, por isso a movimentação
                            'entre os arquivos estava bagunçando ... esta linha foi estudada na base do CR77
                            oFile = voFso.GetFile(gCaminhoGeraLOTEeSocial & VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbNormal))
                            ' An equal size is the only success condition. A partly written or
                            ' different file keeps the loop polling until the timeout.
                            nTamDest = oFile.Size
                            If nTamDest = nTamOrig Then
                                'Só pode ficar livre desta gravação quando tiver gerado talvez algum time de corte vem depois
                                Exit Do
                            End If
                        End If
                        VB6Methods.DoEvents6()
                        ' Timer6 restarts at midnight, so when it reads below the start the start
                        ' is moved back one day. Starting at 86390 and reading 5 after midnight
                        ' gives nInicio -10, so the timeout still falls at 50.
                        If VB6Methods.Timer6() < nInicio - 1 Then nInicio = nInicio - 86400
                        If VB6Methods.Timer6() > nInicio + 60 Then
                            ' On timeout, a message is shown only when pExibe is True. The loop
                            ' then moves on, and the source file is deleted just the same.
                            If pExibe = True Then
                                VB6Methods.MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & sNomeArq, MsgBoxStyle.Information, Nothing)
                            End If
                            Exit Do
                        End If
                    Loop
                    '------------
                    '
                    'Killa diretório de origem
                    Kill(gCaminhoGeraXMLeSocial & VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.XML", vbArchive))
                    ' The deletion just above is what moves Dir6 on to the next file. This
                    ' decrement is the only way out of the outer loop, so it runs once per file
                    ' whatever happened to the copy.
                    nNumeroArquivos = nNumeroArquivos - 1
                    '
                    If pExibe = True Then
                        ' The ByRef argument is handed back to the caller as the number of files
                        ' still to process.
                        pNumArquivos = nNumeroArquivos
                    End If
                    '
                    If pExibe = True Then
                        VB6Methods.DoEvents6()
                    End If
                    '
                Loop
                '--------------------------
                If pExibe = True Then
                    ' The progress window titles are set only when a non-zero count was passed in.
                    If nTempo <> 0 Then
                        With oProgresso
                            .CR_iTituloProcesso = "Processando... "
                            .CR_iTituloJanela = "Gerando Lotes para Transmissão"
                        End With
                    End If
                End If
                '
                'Grupo de Eventos S1000 _____________________________________________________________________________________________
                If VB6ArrayMethods.UBound6(voEventoS1000, 1) >= 0 Then
                    'Vai verificar se tem TEMP, mas tem que ser uma TEMP Geral pois podem ter dois S2400 de vcLoteControle
                    If fSeJaExisteTabela("ESO_TEMP_GRUPO1") = False Then
                        VB6ArrayMethods.Redim6(voEventoS1000_E, 0, -1)
                        VB6ArrayMethods.Redim6(voEventoS1000_A, 0, -1)
                        VB6ArrayMethods.Redim6(voEventoS1000_I, 0, -1)
                        For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000, 1)
                            ' CR_77GetOperacaoEvento may be called up to three times per id, once
                            ' for each branch tested.
                            If CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "E" Then
                                VB6ArrayMethods.RedimPreserve6(voEventoS1000_E, 0, VB6ArrayMethods.UBound6(voEventoS1000_E, 1) + 1)
                                voEventoS1000_E(VB6ArrayMethods.UBound6(voEventoS1000_E, 1)) = voEventoS1000(iArquivoAtual)
                            ElseIf CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "A" Then
                                VB6ArrayMethods.RedimPreserve6(voEventoS1000_A, 0, VB6ArrayMethods.UBound6(voEventoS1000_A, 1) + 1)
                                voEventoS1000_A(VB6ArrayMethods.UBound6(voEventoS1000_A, 1)) = voEventoS1000(iArquivoAtual)
                            ElseIf CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "I" Then
                                VB6ArrayMethods.RedimPreserve6(voEventoS1000_I, 0, VB6ArrayMethods.UBound6(voEventoS1000_I, 1) + 1)
                                voEventoS1000_I(VB6ArrayMethods.UBound6(voEventoS1000_I, 1)) = voEventoS1000(iArquivoAtual)
                            End If
                        Next
                        VB6ArrayMethods.Redim6(voEventoS1000, 0, -1)

                        ' Empty scratch lists have upper bound -1, so their copy loops do not run.
                        For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000_E, 1)
                            VB6ArrayMethods.RedimPreserve6(voEventoS1000, 0, VB6ArrayMethods.UBound6(voEventoS1000, 1) + 1)
                            voEventoS1000(VB6ArrayMethods.UBound6(voEventoS1000, 1)) = voEventoS1000_E(iArquivoAtual)
                        Next
                        For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000_A, 1)
                            VB6ArrayMethods.RedimPreserve6(voEventoS1000, 0, VB6ArrayMethods.UBound6(voEventoS1000, 1) + 1)
                            voEventoS1000(VB6ArrayMethods.UBound6(voEventoS1000, 1)) = voEventoS1000_A(iArquivoAtual)
                        Next
                        For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000_I, 1)
                            VB6ArrayMethods.RedimPreserve6(voEventoS1000, 0, VB6ArrayMethods.UBound6(voEventoS1000, 1) + 1)
                            voEventoS1000(VB6ArrayMethods.UBound6(voEventoS1000, 1)) = voEventoS1000_I(iArquivoAtual)
                        Next
                    Else
                        '-------------------
                        'Rateio dos Lotes, conforme ordem de Operação
                        sSql = "DELETE FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                        ' With the table present, this station's and company's rows are cleared
                        ' first, so leftovers from an earlier run cannot enter this ordering.
                        HSIS.BDConexao.Execute((sSql))
                        For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000, 1)
                            If CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "E" Then
                                If CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, voEventoS1000(iArquivoAtual)) = False Then
                                    ' Single quotes in the company code and the id are doubled so
                                    ' each value stays inside its SQL literal.
                                    sSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(voEventoS1000(iArquivoAtual), "'", "''") & "', 'E')"
                                    HSIS.BDConexao.Execute((sSql))
                                End If
                            ElseIf CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "A" Then
                                If CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, voEventoS1000(iArquivoAtual)) = False Then
                                    sSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(voEventoS1000(iArquivoAtual), "'", "''") & "', 'A')"
                                    HSIS.BDConexao.Execute((sSql))
                                End If
                            ElseIf CR_77GetOperacaoEvento(voEventoS1000(iArquivoAtual)) = "I" Then
                                If CR_77GetEventoTempGrupo1(HSIS.NroEstacao, HSIS.CodEmpresa, voEventoS1000(iArquivoAtual)) = False Then
                                    sSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(voEventoS1000(iArquivoAtual), "'", "''") & "', 'I')"
                                    HSIS.BDConexao.Execute((sSql))
                                End If
                            End If
                        Next
                        VB6ArrayMethods.Redim6(voEventoS1000, 0, -1)
                        sSql = "SELECT * FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "' ORDER BY idEvento DESC, Operacao ASC"
                        rs = HSIS.BDConexao.Execute((sSql), , 0)
                        If Not rs.EOF Then
                            While Not rs.EOF
                                VB6ArrayMethods.RedimPreserve6(voEventoS1000, 0, VB6ArrayMethods.UBound6(voEventoS1000, 1) + 1)
                                voEventoS1000(VB6ArrayMethods.UBound6(voEventoS1000, 1)) = rs.Fields("idEvento").Value
                                rs.MoveNext()
                            End While
                        End If
                        ' The recordset is closed before the rows are deleted again, leaving the
                        ' table empty for this station and company.
                        rs.Close()
                        '------------------
                        'Dá ruim com muito lote, mas mantive APENAS para testes futuros 121212
                        'Usar a operação para enviar os LOTES em S1000
                        '"Inclusão", "Alteração" e "Exclusão".
                        'Caso o Arquivo StX fora recusado, cabe somente uma Operação de Inclusão
                        'Se aceito, cabe Alteração e Exclusão
                        'Ressalto que para cada operação de Alteração ou Exclusão, será exigido o indicador do número do recibo do arquivo de retorno que está sendo alterado ou excluído.
                        '------------------
                        sSql = "DELETE FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                        HSIS.BDConexao.Execute((sSql))

                    End If

                    '
                    'Infelizmente precisa ser assim o controle de ESO_TEMP_GRUPO1, pois sempre ela vai existir, por isso, ela deve
                    'Ser tratada aqui da forma aberta e nao fechada, pois a gente não sabe se há cada momento esta temp
                    i1 = 0
                    ' Group 1 batching starts with an empty buffer, a new envelope and a lot
                    ' number from CR_77GetLoteControle(1).
                    VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                    sLote = CR_77GetLoteControle(1)
                    oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS1000, 1)
                        ' The flush happens before adding an event, once the buffer is full. The
                        ' buffered events become the envelope's list, which is wrapped in an
                        ' eSocial root and generated under the current lot number. Then a new
                        ' envelope, buffer and lot number are started.
                        If i1 = nLimite Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                            '
                            oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                            sLote = CR_77GetLoteControle(1)
                            i1 = 0
                        End If
                        '
                        CR_77SalvaLoteEvento(UCase(sLote), voEventoS1000(iArquivoAtual))

                        'Preenche o Cabeçalho
                        'Declara propriedades
                        oEnvioLoteEventos.ideEmpregador.tpInsc = Val(vcTipoInsc)
                        ' The CR_77SalvaLoteEvento call above runs after any flush, so it ties the
                        ' id to the lot that actually receives it. The header is rewritten on
                        ' every event, so a newly created envelope is filled before it can ever be
                        ' flushed.
                        oEnvioLoteEventos.ideEmpregador.nrInsc = vcNrInsc_Erro
                        '
                        oEnvioLoteEventos.ideTransmissor.tpInsc = Val(vcTipoInscTransmissor)
                        oEnvioLoteEventos.ideTransmissor.nrInsc = vcNrInscTransmissor
                        '
                        'Posição do grupo
                        oEnvioLoteEventos.grupo = 1
                        '
                        VB6ArrayMethods.RedimPreserve6(voEventoAux, 0, i1)
                        ' The buffer was grown to upper bound i1, so the new event sits at index
                        ' i1. Its content is the event XML returned by CR_77BuscaArquivoEvento,
                        ' loaded as an element by oLote.
                        voEventoAux(i1).Id = UCase(voEventoS1000(iArquivoAtual))
                        voEventoAux(i1).Any = oLote.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(voEventoS1000(iArquivoAtual)))
                        '
                        i1 = i1 + 1    'Iremos utilizar para ter a informação da qtde de arquivos gerados
                        ' nQtdeItens is never reset between groups, so the progress value keeps
                        ' growing across all three groups.
                        nQtdeItens = nQtdeItens + 1
                        If pExibe = True Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", nQtdeItens * nProgresso)
                        End If
                    Next
                    'Iremos verificar se acaso i1 for maior que zero, e este lote nao foi enviado ainda, este tambem será enviado
                    If i1 > 0 Then
                        ' Writes the last, partly filled buffer. Without this step, the events
                        ' after the last full batch would be linked to a lot number that has no
                        ' batch file.
                        If VB6ArrayMethods.UBound6(voEventoAux, 1) >= 0 Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                        End If
                    End If
                End If
                '___________________________________________________________________________________________________________________

                If VB6ArrayMethods.UBound6(voEventoS2000, 1) >= 0 Then
                    '
                    'Grupo S2000 e S3000 _____________________________________________________________________________________________
                    i1 = 0
                    VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                    ' Group 2 draws its lot numbers from CR_77GetLoteControle(2) and marks its
                    ' envelopes with grupo 2.
                    sLote = CR_77GetLoteControle(2)
                    oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS2000, 1)
                        ' When CR_77GetEvento2230 returns True and the buffer holds events, the
                        ' buffer is flushed first, so that event opens a new batch. For ids a, b
                        ' and c with only b flagged, the batches are [a] and [b, c].
                        If CR_77GetEvento2230(voEventoS2000(iArquivoAtual)) = True Then       'Alterado para mexer em estrutura somente
                            If UBound(voEventoAux) >= 0 Then
                                oEnvioLoteEventos.eventos.evento = voEventoAux
                                oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                                '
                                oeSocial.envioLoteEventos = oEnvioLoteEventos
                                oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                                '
                                oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                                VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                                sLote = CR_77GetLoteControle(2)
                                i1 = 0
                            End If
                        End If
                        ' After a flagged flush i1 is 0, so the size check cannot also fire for
                        ' the same event.
                        If i1 = nLimite Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                            '
                            oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                            sLote = CR_77GetLoteControle(2)
                            i1 = 0
                        End If
                        '
                        CR_77SalvaLoteEvento(UCase(sLote), voEventoS2000(iArquivoAtual))

                        'Preenche o Cabeçalho
                        'Declara propriedades
                        oEnvioLoteEventos.ideEmpregador.tpInsc = Val(vcTipoInsc)
                        oEnvioLoteEventos.ideEmpregador.nrInsc = vcNrInsc_Erro
                        '
                        oEnvioLoteEventos.ideTransmissor.tpInsc = Val(vcTipoInscTransmissor)
                        oEnvioLoteEventos.ideTransmissor.nrInsc = vcNrInscTransmissor
                        '
                        'Posição do grupo
                        oEnvioLoteEventos.grupo = 2
                        '
                        VB6ArrayMethods.RedimPreserve6(voEventoAux, 0, i1)
                        voEventoAux(i1).Id = UCase(voEventoS2000(iArquivoAtual))
                        voEventoAux(i1).Any = oLote.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(voEventoS2000(iArquivoAtual)))
                        '
                        i1 = i1 + 1    'Iremos utilizar para ter a informação da qtde de arquivos gerados
                        nQtdeItens = nQtdeItens + 1
                        If pExibe = True Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", nQtdeItens * nProgresso)
                        End If
                    Next
                    'Iremos verificar se acaso i1 for maior que zero, e este lote nao foi enviado ainda, este tambem será enviado
                    If i1 > 0 Then
                        ' Same closing flush as in group 1, applied to the last group 2 batch.
                        If VB6ArrayMethods.UBound6(voEventoAux, 1) >= 0 Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                        End If
                    End If
                    '___________________________________________________________________________________________________________________

                End If

                If VB6ArrayMethods.UBound6(voEventoS3000, 1) >= 0 Then
                    i1 = 0
                    VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                    ' Group 3 uses lot counter 3 and grupo 3 and splits by size only, with no
                    ' flagged-event break.
                    sLote = CR_77GetLoteControle(3)
                    oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    For iArquivoAtual = 0 To VB6ArrayMethods.UBound6(voEventoS3000, 1)
                        If i1 = nLimite Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                            '
                            oEnvioLoteEventos = New HGeraXML.NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                            VB6ArrayMethods.Redim6(voEventoAux, 0, -1)
                            sLote = CR_77GetLoteControle(3)
                            i1 = 0
                        End If
                        '
                        CR_77SalvaLoteEvento(UCase(sLote), voEventoS3000(iArquivoAtual))

                        'Preenche o Cabeçalho
                        'Declara propriedades
                        oEnvioLoteEventos.ideEmpregador.tpInsc = Val(vcTipoInsc)
                        oEnvioLoteEventos.ideEmpregador.nrInsc = vcNrInsc_Erro
                        '
                        oEnvioLoteEventos.ideTransmissor.tpInsc = Val(vcTipoInscTransmissor)
                        oEnvioLoteEventos.ideTransmissor.nrInsc = vcNrInscTransmissor
                        '
                        'Posição do grupo
                        oEnvioLoteEventos.grupo = 3
                        '
                        VB6ArrayMethods.RedimPreserve6(voEventoAux, 0, i1)
                        voEventoAux(i1).Id = UCase(voEventoS3000(iArquivoAtual))
                        voEventoAux(i1).Any = oLote.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(voEventoS3000(iArquivoAtual)))
                        '
                        i1 = i1 + 1    'Iremos utilizar para ter a informação da qtde de arquivos gerados
                        nQtdeItens = nQtdeItens + 1
                        If pExibe = True Then
                            oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", nQtdeItens * nProgresso)
                        End If
                    Next
                    'Iremos verificar se acaso i1 for maior que zero, e este lote nao foi enviado ainda, este tambem será enviado
                    If i1 > 0 Then
                        ' Writes the trailing group 3 batch, if any events are left in the buffer.
                        If VB6ArrayMethods.UBound6(voEventoAux, 1) >= 0 Then
                            oEnvioLoteEventos.eventos.evento = voEventoAux
                            oeSocial = New HGeraXML.NS_EnvioLoteEventos.eSocial
                            '
                            oeSocial.envioLoteEventos = oEnvioLoteEventos
                            oHGeraXML.GerarLote(tArqXSD.eSocialEnvioLoteEventos, oeSocial, UCase(sLote))
                        End If
                    End If
                    '___________________________________________________________________________________________________________________

                End If

            End If
            '
            'Funcao chamada para excluir lote vazio.
            Call CR_77LimpaLoteVazio()
            '
            If pExibe = True Then
3:
                ' Progress is forced to 100 and the window is closed, even when fewer events were
                ' batched than the count passed in.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
                oProgresso.CR_Termina()
                '
                VB6Methods.DoEvents6()
            End If
        Else
            ' A missing source folder is created, and nothing is batched on this run.
            MkDir(gCaminhoGeraXMLeSocial)
        End If
        '
CR_77GeraLoteXMLS10_Sai:
        Exit Sub

CR_77GeraLoteXMLS10_Erro:
        ' Error 55 resumes at the statement after the one that failed, so processing continues.
        If Err.Number = 55 Then
            Resume Next
        End If
        ' Any other error is shown from Err, and control then leaves through the exit label, so
        ' nothing after the failing step runs.
        iRes = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume CR_77GeraLoteXMLS10_Sai
        Resume
    End Sub


End Module
