Imports System.IO
Imports System.Security.Cryptography.Xml
Imports System.Xml

' The work of the web service stand-in (see Servidor.vb) on the program's batch tables, as the
' panel reads them: ESO_PROT_CONT (the batch, StatusLote 1 built, 2 sent, 3 failed, 4 processed
' with errors, 9 processed), ESO_PROT_CONT_EVT (each event's answer and receipt),
' ESO_PROT_CONT_OCR_ENVIO / _PROC / _EVT (occurrences of the sending, of the processing and of each
' event) and ESO_EVENTO_CONTROLE (the event's receipt). The batch is the XML file the program's
' batch builder left: <company parameter 5>Lotes\<control code>.xml. Protocols and receipts are
' made from the batch's and the events' own codes; an event passes when its XML passes the plain
' checks of fProblemas, else its faults are its occurrences.
Namespace WebServiceH

    Module Lotes

        Private Const ctNsLote As String = "http://www.esocial.gov.br/schema/lote/eventos/envio/v1_1_1"
        Private Const ctNsEvento As String = "http://www.esocial.gov.br/schema/evt/"

        ''' <summary>Sends every built batch (status 1): a readable batch gets its protocol and is
        ''' sent (2), any other fails (3) with the occurrence of its sending.</summary>
        Public Function EnviaLotes(ByVal oBD As ADODB.Connection) As String
            Dim iEnviados As Integer
            Dim iRecusados As Integer
            Dim oFalha As String() = Nothing
            Dim oLote As XmlElement

            For Each sLote As String In fLista(oBD, "SELECT CodProtControle FROM ESO_PROT_CONT WHERE StatusLote = 1 ORDER BY CodProtControle")
                oLote = fLeLote(oBD, sLote, oFalha)
                If oLote Is Nothing Then
                    sOcorrencia(oBD, "ESO_PROT_CONT_OCR_ENVIO", "codOcrEnvio", "DescOcrEnvio", "LocalEnvio", sLote, Nothing, oFalha)
                    sExecuta(oBD, "UPDATE ESO_PROT_CONT SET StatusLote = 3, DataConsulta = ?, HoraConsulta = ? WHERE CodProtControle = ?", Today, fHora(), sLote)
                    iRecusados += 1
                Else
                    sExecuta(oBD, "UPDATE ESO_PROT_CONT SET StatusLote = 2, codProtLote = ?, DataRecepcao = ?, HoraRecepcao = ?, DataConsulta = ?, HoraConsulta = ?, versaoAplicrec = ? WHERE CodProtControle = ?",
                             fProtocolo(sLote, fFilho(fFilho(oLote, "ideEmpregador"), "tpInsc").InnerText), Today, fHora(), Today, fHora(),
                             "WebServiceH " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), sLote)
                    iEnviados += 1
                End If
            Next
            Return iEnviados & " lote(s) enviado(s), " & iRecusados & " recusado(s)"
        End Function

        ''' <summary>Queries every sent batch (status 2).</summary>
        Public Function ConsultaLotes(ByVal oBD As ADODB.Connection) As String
            Dim iLotes As Integer
            For Each sLote As String In fLista(oBD, "SELECT CodProtControle FROM ESO_PROT_CONT WHERE StatusLote = 2 ORDER BY CodProtControle")
                sProcessa(oBD, sLote)
                iLotes += 1
            Next
            Return iLotes & " lote(s) consultado(s)"
        End Function

        ''' <summary>Queries the batch of an eSocial protocol again, also one processed before.</summary>
        Public Function ConsultaLote(ByVal oBD As ADODB.Connection, ByVal pProtocolo As String) As String
            Dim aLotes As List(Of String) = fLista(oBD, "SELECT CodProtControle FROM ESO_PROT_CONT WHERE codProtLote = ? AND StatusLote IN (2, 4, 9)", pProtocolo)
            If aLotes.Count = 0 Then Return "Protocolo não encontrado: " & pProtocolo
            sProcessa(oBD, aLotes(0))
            Return "Lote " & pProtocolo & " consultado"
        End Function

        ' The result of a batch: each of its events gets its receipt or its occurrences; the batch
        ' is processed (9) when every event passed, with errors (4) when one didn't, and fails (3)
        ' when its file can't be read any more.
        Private Sub sProcessa(ByVal oBD As ADODB.Connection, ByVal sLote As String)
            Dim oFalha As String() = Nothing
            Dim oLote As XmlElement = fLeLote(oBD, sLote, oFalha)
            Dim oEvento As XmlElement
            Dim aProblemas As List(Of String())
            Dim aTabelas As List(Of String)
            Dim sRecibo As String
            Dim iErros As Integer

            sExecuta(oBD, "DELETE FROM ESO_PROT_CONT_OCR_PROC WHERE CodProtControle = ?", sLote)
            sExecuta(oBD, "DELETE FROM ESO_PROT_CONT_OCR_EVT WHERE CodProtControle = ?", sLote)
            If oLote Is Nothing Then
                sOcorrencia(oBD, "ESO_PROT_CONT_OCR_PROC", "codOcrProc", "DescOcrProc", "LocalProc", sLote, Nothing, oFalha)
                sExecuta(oBD, "UPDATE ESO_PROT_CONT SET StatusLote = 3, DataConsulta = ?, HoraConsulta = ? WHERE CodProtControle = ?", Today, fHora(), sLote)
                Exit Sub
            End If

            ' The event tables that keep the receipt the eSocial returns.
            aTabelas = fLista(oBD, "SELECT TABLE_NAME FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND COLUMN_NAME IN ('idEvento', 'nrReciboRetorno') GROUP BY TABLE_NAME HAVING COUNT(*) = 2")

            For Each sId As String In fLista(oBD, "SELECT IdEvento FROM ESO_PROT_CONT_EVT WHERE CodProtControle = ? ORDER BY IdEvento", sLote)
                oEvento = Nothing
                For Each oNo As XmlNode In fFilho(oLote, "eventos").ChildNodes
                    If TypeOf oNo Is XmlElement AndAlso CType(oNo, XmlElement).GetAttribute("Id") = sId Then oEvento = CType(oNo, XmlElement)
                Next
                If oEvento Is Nothing Then
                    aProblemas = New List(Of String()) From {New String() {"501", "O evento " & sId & " não consta do arquivo do lote.", "/eSocial/envioLoteEventos/eventos"}}
                Else
                    aProblemas = fProblemas(oEvento, fFilho(fFilho(oLote, "ideEmpregador"), "nrInsc").InnerText)
                End If

                If aProblemas.Count = 0 Then
                    sRecibo = fRecibo(sId, fTexto(oEvento, "tpAmb"))
                    sExecuta(oBD, "UPDATE ESO_PROT_CONT_EVT SET nrRecibo = ?, codRespostaEvento = 201, DescRespEventoA = 'Sucesso.' WHERE CodProtControle = ? AND IdEvento = ?", sRecibo, sLote, sId)
                    sExecuta(oBD, "UPDATE ESO_EVENTO_CONTROLE SET nroRecibo = ?, ProtocoloControle = ? WHERE Idchave = ?", sRecibo, sLote, sId)
                    For Each sTabela As String In aTabelas
                        sExecuta(oBD, "UPDATE " & sTabela & " SET nrReciboRetorno = ? WHERE idEvento = ?", sRecibo, sId)
                    Next
                Else
                    iErros += 1
                    sExecuta(oBD, "UPDATE ESO_PROT_CONT_EVT SET nrRecibo = NULL, codRespostaEvento = 401, DescRespEventoA = ? WHERE CodProtControle = ? AND IdEvento = ?",
                             "Evento rejeitado: " & aProblemas.Count & " ocorrência(s).", sLote, sId)
                    sExecuta(oBD, "UPDATE ESO_EVENTO_CONTROLE SET ProtocoloControle = ? WHERE Idchave = ?", sLote, sId)
                    For Each oProblema As String() In aProblemas
                        sOcorrencia(oBD, "ESO_PROT_CONT_OCR_EVT", "Codocorrencia", "descocrevt", "LocalEvt", sLote, sId, oProblema)
                    Next
                End If
            Next

            sExecuta(oBD, "UPDATE ESO_PROT_CONT SET StatusLote = ?, DataConsulta = ?, HoraConsulta = ? WHERE CodProtControle = ?", If(iErros = 0, 9, 4), Today, fHora(), sLote)
        End Sub

        ' The batch's envioLoteEventos, or Nothing with the fault {code, text, place} in pFalha:
        ' the file of company parameter 5 missing, not XML, not a batch of events, or empty.
        Private Function fLeLote(ByVal oBD As ADODB.Connection, ByVal sLote As String, ByRef pFalha As String()) As XmlElement
            Dim sArquivo As String
            Dim oDoc As New XmlDocument
            Dim oEnvio As XmlElement

            ' "HP" company group(1) date(8) time(6) sequence(5).
            If Len(sLote) < 23 OrElse Left(sLote, 2) <> "HP" Then
                pFalha = New String() {"101", "Código de controle do lote inválido.", sLote}
                Return Nothing
            End If
            sArquivo = fValor(oBD, "SELECT EmpConteudoParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = ? AND EmpNroSequencial = 5", Mid(sLote, 3, Len(sLote) - 22)) & "Lotes\" & sLote & ".xml"
            ' The program writes Windows paths.
            If Path.DirectorySeparatorChar = "/"c Then sArquivo = sArquivo.Replace("\"c, "/"c)
            If Not File.Exists(sArquivo) Then
                pFalha = New String() {"102", "Arquivo do lote não encontrado.", sArquivo}
                Return Nothing
            End If
            Try
                oDoc.PreserveWhitespace = True
                oDoc.Load(sArquivo)
            Catch ex As XmlException
                pFalha = New String() {"103", "O arquivo do lote não é um XML válido: " & ex.Message, sArquivo}
                Return Nothing
            End Try
            oEnvio = fFilho(oDoc.DocumentElement, "envioLoteEventos")
            If oDoc.DocumentElement.LocalName <> "eSocial" OrElse oDoc.DocumentElement.NamespaceURI <> ctNsLote OrElse oEnvio Is Nothing Then
                pFalha = New String() {"104", "O arquivo não é um lote de envio de eventos (" & ctNsLote & ").", "/eSocial"}
                Return Nothing
            End If
            If fFilho(fFilho(oEnvio, "ideEmpregador"), "nrInsc") Is Nothing OrElse fFilho(fFilho(oEnvio, "ideEmpregador"), "tpInsc") Is Nothing Then
                pFalha = New String() {"105", "Lote sem a identificação do empregador.", "/eSocial/envioLoteEventos/ideEmpregador"}
                Return Nothing
            End If
            If fFilho(oEnvio, "eventos") Is Nothing OrElse fFilho(fFilho(oEnvio, "eventos"), "evento") Is Nothing Then
                pFalha = New String() {"106", "Lote sem eventos.", "/eSocial/envioLoteEventos/eventos"}
                Return Nothing
            End If
            Return oEnvio
        End Function

        ' The plain checks of an event of the batch: an eSocial event document whose event group
        ' has the Id of the batch's evento, a valid environment, the batch's employer, and a
        ' signature that matches. Each fault is {code, text, place}.
        Private Function fProblemas(ByVal oEvento As XmlElement, ByVal sNrInscLote As String) As List(Of String())
            Dim aProblemas As New List(Of String())
            Dim sId As String = oEvento.GetAttribute("Id")
            Dim sLocal As String = "/eSocial/envioLoteEventos/eventos/evento[@Id='" & sId & "']"
            Dim oESocial As XmlElement = Nothing
            Dim oGrupo As XmlElement = Nothing
            Dim oAssinatura As XmlElement = Nothing
            Dim oDoc As XmlDocument
            Dim oVerifica As SignedXml
            Dim bConfere As Boolean

            For Each oNo As XmlNode In oEvento.ChildNodes
                If TypeOf oNo Is XmlElement Then oESocial = CType(oNo, XmlElement) : Exit For
            Next
            If oESocial Is Nothing OrElse oESocial.LocalName <> "eSocial" OrElse Not oESocial.NamespaceURI.StartsWith(ctNsEvento) Then
                aProblemas.Add(New String() {"502", "O conteúdo do evento não é um documento de evento do eSocial.", sLocal})
                Return aProblemas
            End If
            For Each oNo As XmlNode In oESocial.ChildNodes
                If TypeOf oNo Is XmlElement AndAlso oNo.LocalName.StartsWith("evt") Then oGrupo = CType(oNo, XmlElement)
                If TypeOf oNo Is XmlElement AndAlso oNo.LocalName = "Signature" AndAlso oNo.NamespaceURI = SignedXml.XmlDsigNamespaceUrl Then oAssinatura = CType(oNo, XmlElement)
            Next
            If oGrupo Is Nothing Then
                aProblemas.Add(New String() {"503", "O documento não tem o grupo do evento.", sLocal & "/eSocial"})
                Return aProblemas
            End If
            sLocal = sLocal & "/eSocial/" & oGrupo.LocalName
            If oGrupo.GetAttribute("Id") <> sId Then
                aProblemas.Add(New String() {"504", "O Id do evento (" & oGrupo.GetAttribute("Id") & ") difere do Id informado no lote.", sLocal & "/@Id"})
            End If
            If fTexto(oGrupo, "tpAmb") <> "1" AndAlso fTexto(oGrupo, "tpAmb") <> "2" Then
                aProblemas.Add(New String() {"505", "Tipo de ambiente (tpAmb) inválido: '" & fTexto(oGrupo, "tpAmb") & "'.", sLocal & "/ideEvento/tpAmb"})
            End If
            ' The employer by the root of its inscription (the first 8 digits).
            If Left(fTexto(fFilho(oGrupo, "ideEmpregador"), "nrInsc"), 8) <> Left(sNrInscLote, 8) Then
                aProblemas.Add(New String() {"506", "O empregador do evento (" & fTexto(fFilho(oGrupo, "ideEmpregador"), "nrInsc") & ") difere do empregador do lote (" & sNrInscLote & ").", sLocal & "/ideEmpregador/nrInsc"})
            End If
            If oAssinatura Is Nothing Then
                aProblemas.Add(New String() {"507", "O evento não está assinado.", sLocal})
            Else
                ' The signature covers the event document as it was signed: checked on a copy of it.
                Try
                    oDoc = New XmlDocument
                    oDoc.PreserveWhitespace = True
                    oDoc.LoadXml(oESocial.OuterXml)
                    oVerifica = New SignedXml(oDoc)
                    oVerifica.LoadXml(CType(oDoc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
                    bConfere = oVerifica.CheckSignature()
                Catch
                    bConfere = False
                End Try
                If Not bConfere Then aProblemas.Add(New String() {"508", "A assinatura digital do evento não confere com o seu conteúdo.", sLocal})
            End If
            Return aProblemas
        End Function

        ' The eSocial protocol of a batch: 1, the employer's kind of inscription, the month of the
        ' batch and the 19 digits of its date, time and sequence.
        Private Function fProtocolo(ByVal sLote As String, ByVal sTpInsc As String) As String
            Return "1." & sTpInsc & "." & Left(Right(sLote, 19), 6) & "." & Right(sLote, 19)
        End Function

        ' The receipt of an event: 1, the environment and the last 19 digits of the event's Id
        ' (its date, time and sequence).
        Private Function fRecibo(ByVal sId As String, ByVal sTpAmb As String) As String
            Dim sDigitos As String = ""
            For Each c As Char In sId
                If Char.IsDigit(c) Then sDigitos &= c
            Next
            Return "1." & sTpAmb & "." & Right(New String("0"c, 19) & sDigitos, 19)
        End Function

        ' The first child element of that name (any namespace), or Nothing.
        Private Function fFilho(ByVal oPai As XmlElement, ByVal sNome As String) As XmlElement
            If oPai Is Nothing Then Return Nothing
            For Each oNo As XmlNode In oPai.ChildNodes
                If TypeOf oNo Is XmlElement AndAlso oNo.LocalName = sNome Then Return CType(oNo, XmlElement)
            Next
            Return Nothing
        End Function

        ' The text of the first element of that name below oPai, or "".
        Private Function fTexto(ByVal oPai As XmlElement, ByVal sNome As String) As String
            If oPai Is Nothing Then Return ""
            For Each oNo As XmlNode In oPai.GetElementsByTagName("*")
                If oNo.LocalName = sNome Then Return oNo.InnerText
            Next
            Return ""
        End Function

        ' Records an occurrence {code, text, place}; the text and the place are cut into the eight
        ' 200-character columns A to H.
        Private Sub sOcorrencia(ByVal oBD As ADODB.Connection, ByVal sTabela As String, ByVal sCodigo As String, ByVal sDescricao As String, ByVal sLocalizacao As String,
                                ByVal sLote As String, ByVal sIdEvento As String, ByVal oOcorrencia As String())
            Dim sColunas As String = "CodProtControle, Tipo, " & sCodigo
            Dim aValores As New List(Of Object) From {sLote, 1, oOcorrencia(0)}
            If sIdEvento IsNot Nothing Then
                sColunas &= ", idevento"
                aValores.Add(sIdEvento)
            End If
            For i As Integer = 0 To 7
                sColunas &= ", " & sDescricao & Chr(65 + i) & ", " & sLocalizacao & Chr(65 + i)
                aValores.Add(Mid(oOcorrencia(1), i * 200 + 1, 200))
                aValores.Add(Mid(oOcorrencia(2), i * 200 + 1, 200))
            Next
            sExecuta(oBD, "INSERT INTO " & sTabela & " (" & sColunas & ") VALUES (?" & New String(","c, aValores.Count - 1).Replace(",", ", ?") & ")", aValores.ToArray())
        End Sub

        Private Function fHora() As String
            Return Now.ToString("HH:mm:ss")
        End Function

        Private Function fComando(ByVal oBD As ADODB.Connection, ByVal sSQL As String, ByVal aValores As Object()) As ADODB.Command
            Dim oCmd As New ADODB.Command
            oCmd.ActiveConnection = oBD
            oCmd.CommandText = sSQL
            For Each oValor As Object In aValores
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, oValor))
            Next
            Return oCmd
        End Function

        Private Sub sExecuta(ByVal oBD As ADODB.Connection, ByVal sSQL As String, ByVal ParamArray aValores As Object())
            fComando(oBD, sSQL, aValores).Execute()
        End Sub

        Private Function fLista(ByVal oBD As ADODB.Connection, ByVal sSQL As String, ByVal ParamArray aValores As Object()) As List(Of String)
            Dim aLista As New List(Of String)
            Dim rs As ADODB.Recordset = fComando(oBD, sSQL, aValores).Execute()
            Do While Not rs.EOF
                aLista.Add(CStr(rs.Fields(0).Value))
                rs.MoveNext()
            Loop
            Return aLista
        End Function

        Private Function fValor(ByVal oBD As ADODB.Connection, ByVal sSQL As String, ByVal ParamArray aValores As Object()) As String
            Dim aLista As List(Of String) = fLista(oBD, sSQL, aValores)
            Return If(aLista.Count = 0, "", aLista(0))
        End Function

    End Module

End Namespace
