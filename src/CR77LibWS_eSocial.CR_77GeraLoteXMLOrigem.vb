' Builds eSocial lot XML files from the individual event XML files waiting in the generation
' folder. After a license check, it loads the company, the responsible branch and the branch
' parameters that identify employer and transmitter. It then reads the source folder once, sorts
' each file by its five-character event type into one of three groups and moves it to the lot
' folder; under the CST0103 custom ID, files stay in place until the end. Each group is cut into
' lots of at most 50 events, and each lot is written by ClsGeraXML.GerarLote under a name from
' CR_77GetLoteControle. Normal runs, the missing-folder case and the error handler all end by
' closing the progress window when pExibe is set.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports CR77LibLogin
Imports HGeraXML
Imports System.Reflection
Imports System.Runtime.CompilerServices

Partial Module CR77LibWS_eSocial

    ''' <summary>
    ''' pExibe selects interactive mode. The file count then comes from pNumArquivos, progress and
    ''' timeout messages are shown, and pNumArquivos is counted down as files are read, so the
    ''' caller sees how many remain. Without pExibe the count comes from CR_77ContaArquivosXML and
    ''' nothing is shown.
    ''' </summary>
    Sub CR_77GeraLoteXMLOrigem(ByVal pExibe As Boolean, Optional ByRef pNumArquivos As Object = Nothing)

        Dim lLoop As Integer
        Dim lAux As Integer
        Dim lAux2 As Integer
        Dim lCont As Integer
        Dim lCont2 As Integer
        Dim lTotArquivos As Integer
        Dim lLimite As Integer
        Dim lTempo As Integer
        Dim dPercent As Double
        ' Events of the lot being built. It is reset to empty whenever a lot is written and grows
        ' one slot per added event, so its length always equals lCont.
        Dim vEvento() As NS_EnvioLoteEventos.TArquivoEsocial

        Dim sTipoEvento As String = ""
        Dim sIDEvento As String = ""
        Dim sArqNome As String = ""
        Dim sSearchName As String = ""
        Dim sDir_DirName As String = ""
        ' IDs of the events queued for each group. Each starts empty with upper bound -1, which
        ' makes the UBound6 + 1 append pattern and the UBound6 >= 0 non-empty tests below work.
        Dim vEventoGrupo1 As Object = Nothing
        Dim vEventoGrupo2 As Object = Nothing
        Dim vEventoGrupo3 As Object = Nothing
        ' Scratch lists used to reorder group 1 by operation: E first, then A, then I.
        Dim vTemp1 As Object = Nothing
        Dim vTemp2 As Object = Nothing
        Dim vTemp3 As Object = Nothing

        Dim sCGCCPF_Do_LOTE As String = ""
        Dim sTipoEmpresa_Do_LOTE As String = ""
        Dim sNroInsc_Do_LOTE As String = ""

        Dim sTipoInsc_Do_GERADOR As String = ""
        Dim sNroInsc_Do_GERADOR As String = ""
        Dim sTipoInsc_Do_TRANSMISSOR As String = ""
        Dim sNroInsc_Do_TRANSMISSOR As String = ""

        Dim oEsocial_GeraXML As New ClsGeraXML
        Dim oEsocial_Pub As New PubFunctions
        Dim oEsocial_LoteEventos As Object = Nothing
        Dim oEsocial_Evento As Object = Nothing

        Dim sDataHoraBanco As String = ""
        Dim sSQL As String = ""

        ' Any error shows a message and leaves through Fim, where the progress window is closed.
        On Error GoTo ErrP
        ' Maximum number of events per lot. When lCont reaches it, the lot is written and a new
        ' one is begun, so 120 events in one group give lots of 50, 50 and 20.
        lLimite = 50

        ' When the license check fails, the database date is compared with a fixed cutoff. A
        ' DateDiff from database date to cutoff at or below zero means the database date is on or
        ' after the cutoff, and the routine stops with a message; before the cutoff, processing
        ' goes on.
        If Not CR_f77VerificaLicenca(32, 120100032) Then
            Dim sHoraBanco As String = ""
            lLoop = BuscaDataHoraBanco(sDataHoraBanco, sHoraBanco)

            If DateDiff6("d", Format6(sDataHoraBanco, "yyyy/mm/dd"), Format6(CDate6("30/11/2017"), "yyyy/mm/dd")) <= 0 Then
                MsgBox6("Licença de uso do Painel de Comunicação do eSocial inválida!", MsgBoxStyle.Critical, "Aviso")
                Exit Sub
            End If
        End If

        oEsocial_GeraXML = New ClsGeraXML
        ' Lots are written to the Lotes subfolder of the lot path, which is created further down
        ' if it is absent.
        oEsocial_GeraXML.CaminhoArquivo = gCaminhoGeraLOTEeSocial & "Lotes\"

        Redim6(vEventoGrupo1, 0, -1)
        Redim6(vEventoGrupo2, 0, -1)
        Redim6(vEventoGrupo3, 0, -1)

        With oEmp

            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            ' A nonzero return from the company lookup ends the routine before any file or
            ' parameter is read.
            If .CR_Retorno <> 0 Then
                Exit Sub
            End If

            ' The company type picks between oFilial.CGCCompleto and oFilial.CPFNumero below, and
            ' its numeric value becomes the employer inscription type in every lot.
            sTipoEmpresa_Do_LOTE = .cr_tipoempresa

        End With

        ' Branch number taken from eSocial company parameter 1. It selects both the branch whose
        ' document identifies the lot and the branch whose parameters are read below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos
        oFilial.TotalSet = False
        oFilial.MontaSet()

        ' Type 1 uses the full CGC and any other type uses the CPF. If the branch lookup fails,
        ' the document stays empty.
        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa_Do_LOTE) = 1 Then
                sCGCCPF_Do_LOTE = oFilial.CGCCompleto
            Else
                sCGCCPF_Do_LOTE = oFilial.CPFNumero
            End If
        End If

        ' Parameter sequence 20 of the responsible branch supplies the generator inscription type.
        ' ESO_NrInsc_NatJur combines it with the company type and document to produce the employer
        ' number sent in every lot.
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then sTipoInsc_Do_GERADOR = .FilConteudoParam
        End With

        ' Holds the numeric company type despite its name; this value is what each lot sends as
        ' ideEmpregador.tpInsc.
        sNroInsc_Do_GERADOR = Val(sTipoEmpresa_Do_LOTE)
        sNroInsc_Do_LOTE = ESO_NrInsc_NatJur(Val(sTipoEmpresa_Do_LOTE), Val(sTipoInsc_Do_GERADOR), sCGCCPF_Do_LOTE)

        ' Sequences 660 and 670 give the transmitter inscription type and number. A failed lookup
        ' leaves the string empty, and Val then turns the type into 0 for tpInsc.
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 660
            .MontaSet()
            If .Retorno = 0 Then sTipoInsc_Do_TRANSMISSOR = .FilConteudoParam
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 670
            .MontaSet()
            If .Retorno = 0 Then sNroInsc_Do_TRANSMISSOR = .FilConteudoParam
        End With


        ' dPercent is each event's share of the progress bar: 40 files give 2.5, so the tenth
        ' event moves the bar to 25. It stays 0 when pExibe is off or the count is 0, which avoids
        ' dividing by zero.
        If pExibe Then
            lAux = Val(pNumArquivos)
            lTotArquivos = lAux

            If lTotArquivos <> 0 Then
                dPercent = 100 / lTotArquivos
            End If
        Else
            lAux = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
        End If

        ' Keeps the starting count so the CST0103 path can tell the first pass, which must start a
        ' new Dir6 listing, from later passes, which continue it.
        Dim iTotEventosGRUPO As Integer = lAux

        If Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", vbDirectory) = "" Then
            MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
        End If

        ' A missing source folder is created and the routine ends, since it cannot hold any files
        ' yet.
        If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
            MkDir(gCaminhoGeraXMLeSocial)
            GoTo Fim
        End If

        sDir_DirName = gCaminhoGeraXMLeSocial & "*.xml"

        ' With no XML files there is nothing to batch, but the cleanup at LimpaLote still runs.
        If Dir6(sDir_DirName, vbDirectory) = "" Then
            GoTo LimpaLote
        End If

        If Dir6(gCaminhoGeraLOTEeSocial, vbDirectory) = "" Then
            MkDir(gCaminhoGeraLOTEeSocial)
        End If

        ' Runs once per counted file rather than until the folder is empty, so lAux bounds how
        ' many files are read.
        While lAux <> 0

            ' Outside CST0103 each pass restarts Dir6 and takes the first match. This works
            ' because the file is removed from the source folder at the end of the pass. In
            ' CST0103 mode files stay put, so later passes call Dir6() to continue the same
            ' listing.
            If HSIS.CustomID <> "CST0103" Then
                sSearchName = Dir6(sDir_DirName, vbDirectory)
                ' The first five characters give the event type and the 36 characters from
                ' position 7 give the event ID; position 6 is skipped as a separator. A name of
                ' S2200, one separator, a 36-character ID and .xml yields type S2200 and that ID.
                sTipoEvento = UCase(Left(sSearchName, 5))
                sIDEvento = UCase(Mid(sSearchName, 7, 36))
            Else
                If lAux = iTotEventosGRUPO Then
                    sSearchName = Dir6(sDir_DirName, vbDirectory)
                    sTipoEvento = UCase(Left(sSearchName, 5))
                    sIDEvento = UCase(Mid(sSearchName, 7, 36))
                Else
                    sSearchName = Dir6()
                    sTipoEvento = UCase(Left(sSearchName, 5))
                    sIDEvento = UCase(Mid(sSearchName, 7, 36))
                End If
            End If

            ' Group 1 takes S1000 and the S1005 to S1080 codes listed, group 2 the S2xxx codes
            ' listed plus S3000, and group 3 the S1200 to S1300 codes listed.
            lAux2 = 0
            If sTipoEvento = "S1000" Then

                ' An event type outside all lists leaves lAux2 at 0.
                lAux2 = 1

            ElseIf sTipoEvento = "S1005" Or sTipoEvento = "S1010" Or sTipoEvento = "S1020" Or sTipoEvento = "S1030" Or _
                   sTipoEvento = "S1035" Or sTipoEvento = "S1040" Or sTipoEvento = "S1050" Or sTipoEvento = "S1060" Or _
                   sTipoEvento = "S1065" Or sTipoEvento = "S1070" Or sTipoEvento = "S1080" Then

                lAux2 = 1

            ElseIf sTipoEvento = "S2100" Or sTipoEvento = "S2190" Or sTipoEvento = "S2200" Or sTipoEvento = "S2300" Or _
                   sTipoEvento = "S2400" Or sTipoEvento = "S2205" Or sTipoEvento = "S2206" Or sTipoEvento = "S2306" Or _
                   sTipoEvento = "S2210" Or sTipoEvento = "S2220" Or sTipoEvento = "S2221" Or sTipoEvento = "S2230" Or _
                   sTipoEvento = "S3000" Or sTipoEvento = "S2240" Or sTipoEvento = "S2241" Or sTipoEvento = "S2245" Or _
                   sTipoEvento = "S2250" Or sTipoEvento = "S2260" Or sTipoEvento = "S2298" Or sTipoEvento = "S2299" Or _
                   sTipoEvento = "S2399" Or sTipoEvento = "S2400" Then

                lAux2 = 2

            ElseIf sTipoEvento = "S1200" Or sTipoEvento = "S1202" Or sTipoEvento = "S1207" Or sTipoEvento = "S1210" Or _
                   sTipoEvento = "S1250" Or sTipoEvento = "S1260" Or sTipoEvento = "S1270" Or sTipoEvento = "S1280" Or _
                   sTipoEvento = "S1295" Or sTipoEvento = "S1298" Or sTipoEvento = "S1299" Or sTipoEvento = "S1300" Then

                lAux2 = 3

            End If

            ' Only events accepted by CR_77VerificaLoteEvento are queued, stored in upper case.
            ' Outside CST0103 mode, rejected or unclassified files are still copied and deleted
            ' below, so they are not read again.
            If lAux2 = 1 Then
                If CR_77VerificaLoteEvento(sIDEvento) Then
                    RedimPreserve6(vEventoGrupo1, 0, UBound6(vEventoGrupo1) + 1)
                    vEventoGrupo1(UBound6(vEventoGrupo1)) = UCase(sIDEvento)
                End If
            ElseIf lAux2 = 2 Then
                If CR_77VerificaLoteEvento(sIDEvento) Then
                    RedimPreserve6(vEventoGrupo2, 0, UBound6(vEventoGrupo2) + 1)
                    vEventoGrupo2(UBound6(vEventoGrupo2)) = UCase(sIDEvento)
                End If
            ElseIf lAux2 = 3 Then
                If CR_77VerificaLoteEvento(sIDEvento) Then
                    RedimPreserve6(vEventoGrupo3, 0, UBound6(vEventoGrupo3) + 1)
                    vEventoGrupo3(UBound6(vEventoGrupo3)) = UCase(sIDEvento)
                End If
            End If

            ' Copies the file to the lot path unless it is already there. It then waits up to 60
            ' seconds, yielding with DoEvents6, for the copy to appear before deleting the source.
            ' After the timeout the wait loop gives up and the delete still runs.
            If HSIS.CustomID <> "CST0103" Then
                If Dir6(gCaminhoGeraLOTEeSocial & sSearchName) = "" Then
                    FileCopy(gCaminhoGeraXMLeSocial & Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive), gCaminhoGeraLOTEeSocial & Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), vbArchive))
                End If

                If Dir6(gCaminhoGeraLOTEeSocial & sSearchName) = "" Then
                    lTempo = Timer6()
                    While Dir6(gCaminhoGeraLOTEeSocial & sSearchName) = ""
                        DoEvents6()
                        If Timer6() > lTempo + 60 Then
                            If pExibe Then
                                MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & sSearchName, MsgBoxStyle.Information)
                                Exit While
                            Else
                                Exit While
                            End If
                        End If
                    End While
                End If

                Kill(gCaminhoGeraXMLeSocial & Dir6(gCaminhoGeraXMLeSocial & "*.XML", vbArchive))
            End If

            ' Counts down the remaining files. In interactive mode the ByRef pNumArquivos mirrors
            ' the count, and DoEvents6 keeps the interface responsive.
            lAux = lAux - 1
            If pExibe Then
                pNumArquivos = lAux
            End If
            If pExibe Then
                DoEvents6()
            End If

        End While

        ' The progress window titles are set only when there is a file count to measure progress
        ' against.
        If pExibe Then
            If lTotArquivos <> 0 Then
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Lotes para Transmissão"
            End If
        End If

        ' Group 1 is reordered before batching. Without the ESO_TEMP_GRUPO1 table, the order is
        ' all E operations, then A, then I, each keeping its read order. IDs whose operation is
        ' none of these three are dropped in both paths.
        If UBound6(vEventoGrupo1) >= 0 Then

            If Not fSeJaExisteTabela("ESO_TEMP_GRUPO1") Then

                Redim6(vTemp1, 0, -1)
                Redim6(vTemp2, 0, -1)
                Redim6(vTemp3, 0, -1)

                For lLoop = 0 To UBound6(vEventoGrupo1)
                    If CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "E" Then
                        RedimPreserve6(vTemp1, 0, UBound6(vTemp1) + 1)
                        vTemp1(UBound6(vTemp1)) = vEventoGrupo1(lLoop)
                    ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "A" Then
                        RedimPreserve6(vTemp2, 0, UBound6(vTemp2) + 1)
                        vTemp2(UBound6(vTemp2)) = vEventoGrupo1(lLoop)
                    ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "I" Then
                        RedimPreserve6(vTemp3, 0, UBound6(vTemp3) + 1)
                        vTemp3(UBound6(vTemp3)) = vEventoGrupo1(lLoop)
                    End If
                Next

                ' For IDs X (operation I), Y (E) and Z (A), the rebuilt list is Y, Z, X.
                Redim6(vEventoGrupo1, 0, -1)

                For lLoop = 0 To UBound6(vTemp1)
                    RedimPreserve6(vEventoGrupo1, 0, UBound6(vEventoGrupo1) + 1)
                    vEventoGrupo1(UBound6(vEventoGrupo1)) = vTemp1(lLoop)
                Next
                For lLoop = 0 To UBound6(vTemp2)
                    RedimPreserve6(vEventoGrupo1, 0, UBound6(vEventoGrupo1) + 1)
                    vEventoGrupo1(UBound6(vEventoGrupo1)) = vTemp2(lLoop)
                Next
                For lLoop = 0 To UBound6(vTemp3)
                    RedimPreserve6(vEventoGrupo1, 0, UBound6(vEventoGrupo1) + 1)
                    vEventoGrupo1(UBound6(vEventoGrupo1)) = vTemp3(lLoop)
                Next

            Else

                ' Rows are scoped by station number and company, so rows from other stations stay
                ' separate. Clearing first removes leftovers from an earlier run.
                sSQL = "DELETE FROM ESO_TEMP_GRUPO1 " & _
                       "WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                HSIS.BDConexao.Execute(sSQL)

                For lLoop = 0 To UBound6(vEventoGrupo1)
                    sSQL = ""
                    If CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "E" Then
                        sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(vEventoGrupo1(lLoop), "'", "''") & "', 'E')"
                    ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "A" Then
                        sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(vEventoGrupo1(lLoop), "'", "''") & "', 'A')"
                    ElseIf CR_77GetOperacaoEvento(vEventoGrupo1(lLoop)) = "I" Then
                        sSQL = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & Replace(HSIS.CodEmpresa, "'", "''") & "', '" & Replace(vEventoGrupo1(lLoop), "'", "''") & "', 'I')"
                    End If
                    If sSQL <> "" Then HSIS.BDConexao.Execute(sSQL)
                Next

                Redim6(vEventoGrupo1, 0, -1)

                ' The query sorts by idEvento descending and then by operation ascending, so the
                ' operation only orders rows that share an ID.
                Dim oRS As ADODB.Recordset = CR_f77Consulta("SELECT * FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = ? AND CodEmpresa = ? ORDER BY idEvento DESC, Operacao ASC", HSIS.NroEstacao, HSIS.CodEmpresa)

                If Not oRS.EOF Then
                    While Not oRS.EOF
                        RedimPreserve6(vEventoGrupo1, 0, UBound6(vEventoGrupo1) + 1)
                        vEventoGrupo1(UBound6(vEventoGrupo1)) = oRS.Fields("idEvento").Value
                        oRS.MoveNext()
                    End While
                End If
                oRS.Close()

                ' Clearing again leaves no rows for this station and company behind.
                sSQL = "DELETE FROM ESO_TEMP_GRUPO1 " & _
                       "WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                HSIS.BDConexao.Execute(sSQL)

            End If

            ' sArqNome is the lot file name taken from CR_77GetLoteControle for group 1. A new
            ' name is taken for every new lot.
            lCont = 0
            Redim6(vEvento, 0, -1)
            sArqNome = CR_77GetLoteControle(1)

            oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

            For lLoop = 0 To UBound6(vEventoGrupo1)

                ' The lot is full: the collected events are handed to a new envelope and written,
                ' then an empty lot is started under a fresh name.
                If lCont = lLimite Then
                    oEsocial_LoteEventos.eventos.Evento = vEvento
                    oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                    oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                    oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                               oEsocial_Evento, UCase(sArqNome))

                    oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    Redim6(vEvento, 0, -1)

                    sArqNome = CR_77GetLoteControle(1)
                    lCont = 0
                End If

                ' The event is passed to CR_77SalvaLoteEvento with the current lot name before it
                ' is added, so after a split it is paired with the new name.
                CR_77SalvaLoteEvento(UCase(sArqNome), vEventoGrupo1(lLoop))

                lCont = lCont + 1

                ' The lot object is replaced at each split, so the employer and transmitter
                ' identity and the group are set after every added event. This way each written
                ' lot carries them.
                oEsocial_LoteEventos.ideEmpregador.tpInsc = Val(sNroInsc_Do_GERADOR)
                oEsocial_LoteEventos.ideEmpregador.nrInsc = sNroInsc_Do_LOTE

                oEsocial_LoteEventos.ideTransmissor.tpInsc = Val(sTipoInsc_Do_TRANSMISSOR)
                oEsocial_LoteEventos.ideTransmissor.nrInsc = sNroInsc_Do_TRANSMISSOR

                oEsocial_LoteEventos.Grupo = 1

                ' Grows the lot array to lCont entries; the new event sits at index lCont - 1.
                RedimPreserve6(vEvento, 0, lCont - 1)

                vEvento(lCont - 1).Id = UCase(vEventoGrupo1(lLoop))

                ' In CST0103 mode the file has not been moved yet, so its XML is read through
                ' CR_77BuscaArquivoEventoOrigem, the same path the cleanup later copies from.
                ' Otherwise it is read through CR_77BuscaArquivoEvento.
                If HSIS.CustomID = "CST0103" Then
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEventoOrigem(vEventoGrupo1(lLoop)))
                Else
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo1(lLoop)))
                End If

                ' lCont2 counts events across all three groups, so progress keeps rising from one
                ' group to the next.
                lCont2 = lCont2 + 1

                If pExibe Then
                    oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...",
                                            CShort(lCont2 * dPercent))
                End If

            Next

            ' Writes the last, partly filled lot. Whenever the group had events, lCont is at least
            ' 1 here.
            If lCont > 0 Then
                oEsocial_LoteEventos.eventos.Evento = vEvento
                oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                           oEsocial_Evento, UCase(sArqNome))
            End If

        End If

        ' Group 2 keeps its read order and is split by size like group 1, with one extra rule for
        ' starting a new lot.
        If UBound6(vEventoGrupo2) >= 0 Then

            lCont = 0
            Redim6(vEvento, 0, -1)
            sArqNome = CR_77GetLoteControle(2)

            oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

            For lLoop = 0 To UBound6(vEventoGrupo2)

                ' An event for which CR_77GetEvento2230 returns True starts a new lot. The lot
                ' collected so far is written first, and the event becomes the first of a fresh
                ' one. The size check below still applies afterwards.
                If CR_77GetEvento2230(vEventoGrupo2(lLoop)) Then
                    oEsocial_LoteEventos.eventos.Evento = vEvento
                    oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                    oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                    oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                               oEsocial_Evento, UCase(sArqNome))

                    oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    Redim6(vEvento, 0, -1)

                    sArqNome = CR_77GetLoteControle(2)
                    lCont = 0
                End If

                ' Same 50-event split as in group 1.
                If lCont = lLimite Then
                    oEsocial_LoteEventos.eventos.Evento = vEvento
                    oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                    oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                    oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                               oEsocial_Evento, UCase(sArqNome))

                    oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    Redim6(vEvento, 0, -1)

                    sArqNome = CR_77GetLoteControle(2)
                    lCont = 0
                End If

                CR_77SalvaLoteEvento(UCase(sArqNome), vEventoGrupo2(lLoop))

                lCont = lCont + 1
                oEsocial_LoteEventos.ideEmpregador.tpInsc = Val(sNroInsc_Do_GERADOR)
                oEsocial_LoteEventos.ideEmpregador.nrInsc = sNroInsc_Do_LOTE

                oEsocial_LoteEventos.ideTransmissor.tpInsc = Val(sTipoInsc_Do_TRANSMISSOR)
                oEsocial_LoteEventos.ideTransmissor.nrInsc = sNroInsc_Do_TRANSMISSOR

                oEsocial_LoteEventos.Grupo = 2

                RedimPreserve6(vEvento, 0, lCont - 1)

                vEvento(lCont - 1).Id = UCase(vEventoGrupo2(lLoop))

                If HSIS.CustomID = "CST0103" Then
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEventoOrigem(vEventoGrupo2(lLoop)))
                Else
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo2(lLoop)))
                End If

                lCont2 = lCont2 + 1

                If pExibe Then
                    oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...",
                                                CShort(lCont2 * dPercent))
                End If

            Next

            If lCont > 0 Then
                oEsocial_LoteEventos.eventos.Evento = vEvento
                oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                           oEsocial_Evento, UCase(sArqNome))
            End If

        End If

        ' Group 3 is batched the same way as group 1, but in read order.
        If UBound6(vEventoGrupo3) >= 0 Then

            lCont = 0
            Redim6(vEvento, 0, -1)
            sArqNome = CR_77GetLoteControle(3)

            oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos

            For lLoop = 0 To UBound6(vEventoGrupo3)

                If lCont = lLimite Then
                    oEsocial_LoteEventos.eventos.Evento = vEvento
                    oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                    oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                    oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                                oEsocial_Evento, UCase(sArqNome))

                    oEsocial_LoteEventos = New NS_EnvioLoteEventos.eSocialEnvioLoteEventos
                    Redim6(vEvento, 0, -1)

                    sArqNome = CR_77GetLoteControle(3)
                    lCont = 0
                End If

                CR_77SalvaLoteEvento(UCase(sArqNome), vEventoGrupo3(lLoop))

                lCont = lCont + 1
                oEsocial_LoteEventos.ideEmpregador.tpInsc = Val(sNroInsc_Do_GERADOR)
                oEsocial_LoteEventos.ideEmpregador.nrInsc = sNroInsc_Do_LOTE

                oEsocial_LoteEventos.ideTransmissor.tpInsc = Val(sTipoInsc_Do_TRANSMISSOR)
                oEsocial_LoteEventos.ideTransmissor.nrInsc = sNroInsc_Do_TRANSMISSOR

                oEsocial_LoteEventos.Grupo = 3

                RedimPreserve6(vEvento, 0, lCont - 1)

                vEvento(lCont - 1).Id = UCase(vEventoGrupo3(lLoop))

                If HSIS.CustomID = "CST0103" Then
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEventoOrigem(vEventoGrupo3(lLoop)))
                Else
                    vEvento(lCont - 1).Any = oEsocial_Pub.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vEventoGrupo3(lLoop)))
                End If

                lCont2 = lCont2 + 1

                If pExibe Then
                    oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...",
                                    CShort(lCont2 * dPercent))
                End If

            Next

            If lCont > 0 Then

                oEsocial_LoteEventos.eventos.Evento = vEvento
                oEsocial_Evento = New NS_EnvioLoteEventos.eSocial
                oEsocial_Evento.envioLoteEventos = oEsocial_LoteEventos
                oEsocial_GeraXML.GerarLote(ClsGeraXML.hTipoArquivoXSD.eSocial_EnvioLoteEventos_v02_04_01,
                                          oEsocial_Evento, UCase(sArqNome))

            End If

        End If

' Reached both after batching and directly when the source folder has no XML files, so
' CR_77LimpaLoteVazio runs in both cases.
LimpaLote:
        Call CR_77LimpaLoteVazio()

        ' In CST0103 mode the queued event files are moved only now. Each one is copied from its
        ' origin path to its event path, waited for up to 60 seconds, and then its origin is
        ' deleted. Files that were never queued stay in the source folder.
        If HSIS.CustomID = "CST0103" Then
            For lLoop = 0 To UBound6(vEventoGrupo1)
                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo1(lLoop))) = "" Then
                    FileCopy(CR_77BuscaArquivoEventoOrigem(vEventoGrupo1(lLoop)), CR_77BuscaArquivoEvento(vEventoGrupo1(lLoop)))
                End If

                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo1(lLoop))) = "" Then
                    lTempo = Timer6()
                    While Dir6(CR_77BuscaArquivoEvento(vEventoGrupo1(lLoop))) = ""
                        DoEvents6()
                        If Timer6() > lTempo + 60 Then
                            If pExibe Then
                                MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & sSearchName, MsgBoxStyle.Information)
                                Exit While
                            Else
                                Exit While
                            End If
                        End If
                    End While
                End If

                Kill(CR_77BuscaArquivoEventoOrigem(vEventoGrupo1(lLoop)))
            Next

            For lLoop = 0 To UBound6(vEventoGrupo2)
                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo2(lLoop))) = "" Then
                    FileCopy(CR_77BuscaArquivoEventoOrigem(vEventoGrupo2(lLoop)), CR_77BuscaArquivoEvento(vEventoGrupo2(lLoop)))
                End If

                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo2(lLoop))) = "" Then
                    lTempo = Timer6()
                    While Dir6(CR_77BuscaArquivoEvento(vEventoGrupo2(lLoop))) = ""
                        DoEvents6()
                        If Timer6() > lTempo + 60 Then
                            If pExibe Then
                                MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & sSearchName, MsgBoxStyle.Information)
                                Exit While
                            Else
                                Exit While
                            End If
                        End If
                    End While
                End If

                Kill(CR_77BuscaArquivoEventoOrigem(vEventoGrupo2(lLoop)))
            Next

            For lLoop = 0 To UBound6(vEventoGrupo3)
                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo3(lLoop))) = "" Then
                    FileCopy(CR_77BuscaArquivoEventoOrigem(vEventoGrupo3(lLoop)), CR_77BuscaArquivoEvento(vEventoGrupo3(lLoop)))
                End If

                If Dir6(CR_77BuscaArquivoEvento(vEventoGrupo3(lLoop))) = "" Then
                    lTempo = Timer6()
                    While Dir6(CR_77BuscaArquivoEvento(vEventoGrupo3(lLoop))) = ""
                        DoEvents6()
                        If Timer6() > lTempo + 60 Then
                            If pExibe Then
                                MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & sSearchName, MsgBoxStyle.Information)
                                Exit While
                            Else
                                Exit While
                            End If
                        End If
                    End While
                End If

                Kill(CR_77BuscaArquivoEventoOrigem(vEventoGrupo3(lLoop)))
            Next
        End If

        ' Normal interactive end: the bar is set to 100 before the window closes, whatever value
        ' the rounding left.
        If pExibe Then

Sair:
            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            oProgresso.CR_Termina()
            DoEvents6()
        End If

        Exit Sub

' Shared exit for the missing-folder case and the error handler. Errors are ignored here, so
' closing the progress window cannot raise another one.
Fim:
        On Error Resume Next
        If pExibe Then oProgresso.CR_Termina()
        Exit Sub

ErrP:

        ' Shows the error number and description, then resumes at Fim so the progress window is
        ' closed.
        lLoop = oErr.CR_ExibeErros(Err().Number, Err().Description, 16)

        Resume Fim
        Resume

    End Sub

End Module
