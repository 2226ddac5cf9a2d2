' Exports the pending rows of ESO_S1060_TAB_AMB_TRABALHO for one generation date, time and company
' as eSocial environment-table XML files. Each row is mapped into a fresh evtTabAmbiente object,
' written to disk by ClsGeraXML, signed by ClsAssinaXML and then flagged as exported. The run
' depends on shared state set elsewhere: the open HSIS connection, the target folder
' gCaminhoGeraXMLeSocial and the certificate variables. Per-row failures do not stop the loop;
' they are collected into one message shown at the end. Errors in translating the SQL, or an empty
' folder setting, end the run early.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Environment
Imports System.Data.Odbc
Imports VBLibrary.VB6Reshape
Imports System
Imports System.Data.OleDb
Imports ADODB
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Objects
Imports VBLibrary.VB6DataObjects
Imports CR77Lib
Imports CR77LibFS
Imports CR77LibLogin
Imports CR77LibReflection
Imports CR77LibReponsaveis
Imports VBLibrary.VB6Components
Imports VBLibrary.VB6Events
Imports VBLibrary.VB6Compatibility
Imports VBLibrary.VB6ImportedAPI
Imports VBLibrary.VB6MathConstants

Partial Module CR77LibWS_eSocial

    ''' <summary>
    ''' pDataGeracao and pHoraGeracao pick the generation batch to export, and pMsgFim only decides
    ''' whether the closing message box is shown. The method reads pMsgFim but never assigns it,
    ''' even though it is passed ByRef.
    ''' </summary>
    Sub pGeraXML1060(ByVal pDataGeracao As String, ByVal pHoraGeracao As String, ByRef pMsgFim As Boolean)
        On Error GoTo CR_Erro

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim objEvtTab As Object
        Dim objEvtTabInclusao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao
        Dim objEvtTabAlteracao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao
        Dim objEvtTabExclusao As HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao
        Dim oARQ As New HGeraXML.ClsGeraXML
        Dim oASS As New HAssinaXML.ClsAssinaXML
        Dim resGeraArquivo As Short
        Dim vPerc As Double
        Dim msgErro As String = ""
        Dim vTot As Integer
        Dim assinaRetorno As Short
        Dim vSucesso As Boolean
        Dim vConta As Short
        Dim vtpAmb As String = ""
        vtpAmb = CStr(gTipoAmbAtualeSocial)
        ' The row count drives the progress bar only. With zero rows vPerc stays 0, which avoids
        ' dividing by zero.
        vTot = ESO_ContaReg(pDataGeracao, pHoraGeracao, CR77LibLogin.HSIS.CodEmpresa, "ESO_S1060_TAB_AMB_TRABALHO", vtpAmb)
        If vTot <> 0 Then
            vPerc = 100 / vTot
        End If
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO "
        ' The date uses the "@" marker and text values use "$[...]". CR_Traduz turns this portable
        ' text into the SQL actually executed.
        sSQL = sSQL & " WHERE DataGeracao = @" & pDataGeracao
        sSQL = sSQL & " AND HoraGeracao = $[" & pHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        ' Rows already flagged Exportado = S are skipped only when the current environment type is
        ' "1". For any other type, every row of the batch is selected again on each run.
        If vtpAmb = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        ' The CodAmbiente ordering sets the order in which files are produced and in which
        ' progress advances.
        sSQL = sSQL & " ORDER BY CodAmbiente ASC "
        ' If translation fails, an error is shown and the method leaves before any query runs, so
        ' rs is never opened.
        If oSQL.CR_Traduz(sSQL, False) Then
            rs = CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            resGeraArquivo = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        ' With no rows the loop is skipped and vSucesso stays False. When pMsgFim is set, the user
        ' then sees the "no files generated" warning.
        If Not rs.EOF Then
            vSucesso = True
            vConta = 0
            ' Each row is marked Exportado = S only after its file has been generated and signed,
            ' so a row whose generation or signing fails stays unmarked and is selected again by
            ' the next run.
            Do Until rs.EOF
                ' All four objects are created anew for every row, so no field value can leak from
                ' one row's event into the next.
                objEvtTab = New HGeraXML.ns_evtTabAmbiente.eSocial
                objEvtTabInclusao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteInclusao
                objEvtTabAlteracao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteAlteracao
                objEvtTabExclusao = New HGeraXML.ns_evtTabAmbiente.EvtTabAmbienteInfoAmbienteExclusao
                vConta = vConta + 1
                With objEvtTab
                    ' Null columns fall back to "" for text fields and 0 for numeric ones, so the
                    ' assignments never receive DBNull.
                    .evtTabAmbiente.id = If(IsDBNull(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)
                    .evtTabAmbiente.ideEvento.tpAmb = If(IsDBNull(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
                    .evtTabAmbiente.ideEvento.procEmi = If(IsDBNull(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
                    .evtTabAmbiente.ideEvento.verProc = If(IsDBNull(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)
                    .evtTabAmbiente.ideEmpregador.tpInsc = If(IsDBNull(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
                    .evtTabAmbiente.ideEmpregador.nrInsc = If(IsDBNull(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)
                    ' The description is spread over 24 columns, DescrAmbiente0 through
                    ' DescrAmbiente23. They are joined in order with no separator, and Null pieces
                    ' add nothing. For example, "Setor " followed by Null and then "A" gives
                    ' "Setor A".
                    Dim vDescrAmbiente As String = ""
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente0").Value), "", rs.Fields("DescrAmbiente0").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente1").Value), "", rs.Fields("DescrAmbiente1").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente2").Value), "", rs.Fields("DescrAmbiente2").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente3").Value), "", rs.Fields("DescrAmbiente3").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente4").Value), "", rs.Fields("DescrAmbiente4").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente5").Value), "", rs.Fields("DescrAmbiente5").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente6").Value), "", rs.Fields("DescrAmbiente6").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente7").Value), "", rs.Fields("DescrAmbiente7").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente8").Value), "", rs.Fields("DescrAmbiente8").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente9").Value), "", rs.Fields("DescrAmbiente9").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente10").Value), "", rs.Fields("DescrAmbiente10").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente11").Value), "", rs.Fields("DescrAmbiente11").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente12").Value), "", rs.Fields("DescrAmbiente12").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente13").Value), "", rs.Fields("DescrAmbiente13").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente14").Value), "", rs.Fields("DescrAmbiente14").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente15").Value), "", rs.Fields("DescrAmbiente15").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente16").Value), "", rs.Fields("DescrAmbiente16").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente17").Value), "", rs.Fields("DescrAmbiente17").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente18").Value), "", rs.Fields("DescrAmbiente18").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente19").Value), "", rs.Fields("DescrAmbiente19").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente20").Value), "", rs.Fields("DescrAmbiente20").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente21").Value), "", rs.Fields("DescrAmbiente21").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente22").Value), "", rs.Fields("DescrAmbiente22").Value)
                    vDescrAmbiente = vDescrAmbiente & If(IsDBNull(rs.Fields("DescrAmbiente23").Value), "", rs.Fields("DescrAmbiente23").Value)
                    ' Operacao decides which payload is attached to infoAmbiente. "I" and "A" both
                    ' carry the identity and the environment data, "A" also carries the new
                    ' validity period, and "E" carries only the identity. For any other value this
                    ' block attaches nothing.
                    If rs.Fields("Operacao").Value = "I" Then
                        objEvtTabInclusao.ideAmbiente.codAmb = If(IsDBNull(rs.Fields("CodAmbiente").Value), "", rs.Fields("CodAmbiente").Value)
                        objEvtTabInclusao.ideAmbiente.iniValid = If(IsDBNull(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                        ' A Null or empty end date becomes Empty6 rather than "", so an open-ended
                        ' validity is not sent as an empty string.
                        objEvtTabInclusao.ideAmbiente.fimValid = If(IsDBNull(rs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields("dtFimValidade").Value))
                        objEvtTabInclusao.dadosAmbiente.nmAmb = If(IsDBNull(rs.Fields("nmAmb").Value), "", rs.Fields("nmAmb").Value)
                        objEvtTabInclusao.dadosAmbiente.dscAmb = vDescrAmbiente
                        objEvtTabInclusao.dadosAmbiente.localAmb = If(IsDBNull(rs.Fields("LocalAmbiente").Value), 0, rs.Fields("LocalAmbiente").Value)
                        ' The Specified flag is set unconditionally. tpInsc is therefore marked
                        ' present even when the column was Null and the value fell back to 0.
                        objEvtTabInclusao.dadosAmbiente.tpInscSpecified = True
                        objEvtTabInclusao.dadosAmbiente.tpInsc = If(IsDBNull(rs.Fields("tpInscAmbiente").Value), 0, rs.Fields("tpInscAmbiente").Value)
                        objEvtTabInclusao.dadosAmbiente.nrInsc = If(IsDBNull(rs.Fields("nrInscAmbiente").Value), "", rs.Fields("nrInscAmbiente").Value)
                        ' codLotacao is filled only when tpInscAmbiente is exactly 2. For other
                        ' values, or for Null, it stays unset.
                        If Not IsDBNull(rs.Fields("tpInscAmbiente").Value) Then
                            If rs.Fields("tpInscAmbiente").Value = 2 Then
                                objEvtTabInclusao.dadosAmbiente.codLotacao = If(IsDBNull(rs.Fields("codLotacaoAmbiente").Value), "", rs.Fields("codLotacaoAmbiente").Value)
                            End If
                        End If
                        .evtTabAmbiente.infoAmbiente.Item = objEvtTabInclusao
                    ElseIf rs.Fields("Operacao").Value = "A" Then
                        objEvtTabAlteracao.ideAmbiente.codAmb = If(IsDBNull(rs.Fields("CodAmbiente").Value), "", rs.Fields("CodAmbiente").Value)
                        objEvtTabAlteracao.ideAmbiente.iniValid = If(IsDBNull(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                        objEvtTabAlteracao.ideAmbiente.fimValid = If(IsDBNull(rs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields("dtFimValidade").Value))
                        objEvtTabAlteracao.dadosAmbiente.nmAmb = If(IsDBNull(rs.Fields("nmAmb").Value), "", rs.Fields("nmAmb").Value)
                        objEvtTabAlteracao.dadosAmbiente.dscAmb = vDescrAmbiente
                        objEvtTabAlteracao.dadosAmbiente.localAmb = If(IsDBNull(rs.Fields("LocalAmbiente").Value), 0, rs.Fields("LocalAmbiente").Value)
                        objEvtTabAlteracao.dadosAmbiente.tpInscSpecified = True
                        objEvtTabAlteracao.dadosAmbiente.tpInsc = If(IsDBNull(rs.Fields("tpInscAmbiente").Value), 0, rs.Fields("tpInscAmbiente").Value)
                        objEvtTabAlteracao.dadosAmbiente.nrInsc = If(IsDBNull(rs.Fields("nrInscAmbiente").Value), "", rs.Fields("nrInscAmbiente").Value)
                        If Not IsDBNull(rs.Fields("tpInscAmbiente").Value) Then
                            If rs.Fields("tpInscAmbiente").Value = 2 Then
                                objEvtTabAlteracao.dadosAmbiente.codLotacao = If(IsDBNull(rs.Fields("codLotacaoAmbiente").Value), "", rs.Fields("codLotacaoAmbiente").Value)
                            End If
                        End If
                        ' novaValidade is taken from separate columns that only alteration rows
                        ' use, with the same Null and empty handling for its end date.
                        objEvtTabAlteracao.novaValidade.iniValid = If(IsDBNull(rs.Fields("dtIniNovaValidadeAlt").Value), "", rs.Fields("dtIniNovaValidadeAlt").Value)
                        objEvtTabAlteracao.novaValidade.fimValid = If(IsDBNull(rs.Fields("dtFimNovaValidadeAlt").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields("dtFimNovaValidadeAlt").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields("dtFimNovaValidadeAlt").Value))
                        .evtTabAmbiente.infoAmbiente.Item = objEvtTabAlteracao
                    ElseIf rs.Fields("Operacao").Value = "E" Then
                        ' An exclusion sends only the code and the validity window of the
                        ' environment being removed.
                        objEvtTabExclusao.ideAmbiente.codAmb = If(IsDBNull(rs.Fields("CodAmbiente").Value), "", rs.Fields("CodAmbiente").Value)
                        objEvtTabExclusao.ideAmbiente.iniValid = If(IsDBNull(rs.Fields("dtIniValidade").Value), "", rs.Fields("dtIniValidade").Value)
                        objEvtTabExclusao.ideAmbiente.fimValid = If(IsDBNull(rs.Fields("dtFimValidade").Value), VBLibrary.VB6VariantMethods.Empty6, If(rs.Fields("dtFimValidade").Value = "", VBLibrary.VB6VariantMethods.Empty6, rs.Fields("dtFimValidade").Value))
                        .evtTabAmbiente.infoAmbiente.Item = objEvtTabExclusao
                    End If
                End With
                ' The folder setting is checked inside the loop, before the row is marked. An empty
                ' setting ends the method there, closing the recordset.
                If gCaminhoGeraXMLeSocial = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", vbOKOnly + vbInformation)
                    rs.Close()
                    Exit Sub
                End If
                ' The folder is checked and created for every row. The same path is handed to the
                ' generator and reused below to build the name of the file to sign.
                If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, 16) = "" Then
                    MkDir(gCaminhoGeraXMLeSocial)
                End If
                oARQ.CaminhoArquivo = gCaminhoGeraXMLeSocial
                ' A return of 0 means the file was written. Any other value is kept as an error
                ' code and reported below as HGERA.
                resGeraArquivo = oARQ.GerarArquivo(CType(31, HGeraXML.ClsGeraXML.hTipoArquivoXSD), objEvtTab)
                If resGeraArquivo = 0 Then
                    ' Signing runs only after a successful generation. The path is the folder
                    ' joined directly with "S1060_", idEvento and ".xml", with no separator added.
                    ' So the folder setting must end in a path separator, and this name must match
                    ' the file GerarArquivo writes.
                    assinaRetorno = oASS.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1060_" & If(IsDBNull(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress equals rows handled times vPerc, truncated to Short. For example, with
                ' vTot = 4, vPerc is 25, and the third row reports 75.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(vConta * vPerc))
                ' Generation failure is tested first because assinaRetorno is not refreshed when
                ' generation fails. Each failure appends the idEvento and the failing step's
                ' return code to msgErro. One failing row is enough to make the final message a
                ' warning, even if other rows succeeded.
                If resGeraArquivo <> 0 Then
                    vSucesso = False
                    msgErro = msgErro & " " & rs.Fields("idEvento").Value & " - HGERA " & resGeraArquivo
                ElseIf assinaRetorno <> 0 Then
                    vSucesso = False
                    msgErro = msgErro & " " & rs.Fields("idEvento").Value & " - HASSINA " & assinaRetorno
                Else
                    ' The UPDATE repeats the batch keys and adds idEvento, so it flags only the
                    ' row just signed.
                    sSQL = ""
                    sSQL = sSQL & " UPDATE ESO_S1060_TAB_AMB_TRABALHO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & pDataGeracao
                    sSQL = sSQL & " AND HoraGeracao = $[" & pHoraGeracao & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"
                    If oSQL.CR_Traduz(sSQL, False) Then
                        CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                    Else
                        ' A translation failure here stops the whole run. Rows flagged earlier in
                        ' this run keep their flag, and the rows after this one are left for a
                        ' later run.
                        resGeraArquivo = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        rs.Close()
                        Exit Sub
                    End If
                End If
                rs.MoveNext()
            Loop
        End If
        ' The bar is forced to 100 and closed even when no rows were found or some rows failed.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        VBLibrary.VB6Methods.DoEvents6()
        ' On full success, CR_f77CtrGerEventoSet("S-1060") is called, but only when the closing
        ' message is requested. With pMsgFim False that call never happens.
        If pMsgFim Then
            If vSucesso Then
                VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation + vbOKOnly)
                CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1060")
            Else
                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & msgErro, vbOKOnly + vbExclamation)
            End If
        End If
        ' The recordset is closed here; the error handler closes it as well.
        rs.Close()
        rs = Nothing
        Exit Sub
CR_Erro:
        ' The error number and description are shown together with Erl(), and the progress window
        ' is closed so it is not left open.
        resGeraArquivo = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        CR77Lib.oProgresso.CR_Termina()
        ' rs may be Nothing or already closed here, for example when the error happens before the
        ' query runs or after the normal close. The state check avoids closing it twice.
        If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then
            rs.Close()
        End If
        rs = Nothing
    End Sub

End Module
