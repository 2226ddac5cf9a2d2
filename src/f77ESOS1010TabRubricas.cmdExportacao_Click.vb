' Turns the rows of one generation batch in ESO_S1010_TAB_RUBRICA into S-1010 XML files. The batch
' comes from the entry picked in lstLista: its first 10 characters give the batch date and
' characters 14 to 21 give the batch time. A branch parameter decides whether rows already marked
' Exportado = S are queried again, and company eSocial parameter 4 gives the output directory. For
' each row, the flat numbered process columns are packed into four arrays and placed in an
' inclusion, alteration or exclusion block, then the shared generator and signer objects write and
' sign the file before the row's prepared UPDATE runs. Errors that are not handled inline jump to
' TrataErro, which releases the recordset and closes the progress window.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1010TabRubricas
    Inherits VB6Form

    ''' <summary>
    ''' Writes one signed S-1010 XML file per row of the selected generation batch and marks each
    ''' row with Exportado = S. The mark is set once that row's file is built and signed. Progress
    ''' is shown per row, and failures are collected into a single message at the end.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' The generator and signer are created once per click and reused for every row. Each row
        ' sets CaminhoArquivo again and passes a newly built event object to GerarArquivo.
        Dim oXML As New HGeraXML.ClsGeraXML
        Dim oAss As New HAssinaXML.ClsAssinaXML
        Dim iErro As Short
        Dim iErroAss As Short
        Dim iQtdPasso As Short
        Dim dPercent As Double
        Dim sSQL As String = ""
        Dim oS1010 As HGeraXML.ns_evtTabRubrica.eSocial
        Dim oInfoRubInc As HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaInclusao
        Dim oInfoRubAlt As HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaAlteracao
        Dim oInfoRubExc As HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaExclusao
        Dim aIdeProcessoCP() As HGeraXML.ns_evtTabRubrica.TDadosRubricaIdeProcessoCP
        Dim aIdeProcessoIRRF() As HGeraXML.ns_evtTabRubrica.TDadosRubricaIdeProcessoIRRF
        Dim aIdeProcessoFGTS() As HGeraXML.ns_evtTabRubrica.TDadosRubricaIdeProcessoFGTS
        Dim aIdeProcessoSIND() As HGeraXML.ns_evtTabRubrica.TDadosRubricaIdeProcessoSIND
        Dim oRs As ADODB.Recordset
        ' Starts False and becomes True only when the query returns at least one row. Any row
        ' whose generation or signing fails sets it back to False for the whole run, and that
        ' choice decides between the success message and the warning message.
        Dim bExportou As Boolean
        ' Collects one " idEvento - HGERA n" or " idEvento - HASSINA n" entry per failed row, in
        ' row order, and is appended to the final warning.
        Dim sMsgErroAss As String = ""
        Dim iTotalReg As Integer
        ' Holds the branch parameter content. Only the exact value "1" adds the filter that skips
        ' rows already exported; every other value, including the "0" fallback, selects the whole
        ' batch.
        Dim sPermiteExportado As String = ""
        ' From here on, any runtime error jumps to TrataErro instead of leaving the click handler,
        ' for example reading a column the table lacks or a failed database call.
        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Without the crPrivIns privilege the handler returns at once, and nothing is queried,
        ' written or marked.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then
            Exit Sub
        End If

        ' The branch whose parameters are read comes from company eSocial parameter 1. Val yields
        ' 0 for text that does not start with a number, so a blank parameter reads branch 0. A
        ' value beyond the Short range makes CShort raise an overflow, which goes to TrataErro.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Company, branch and sequence number must all be set on oParFil before MontaSet runs the
        ' lookup, which then fills Retorno and FilConteudoParam.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        ' Only a Retorno of 0 lets the stored content be used. Any other result falls back to "0",
        ' which keeps already exported rows in the selection.
        If oParFil.Retorno = 0 Then
            sPermiteExportado = oParFil.FilConteudoParam
        Else
            sPermiteExportado = "0"
        End If

        ' The total counts rows with the same batch date, time, company, table name and Exportado
        ' setting, and it is used only to size each progress step. The list text is cut into the
        ' date (characters 1 to 10) and the time (characters 14 to 21), skipping the three
        ' characters between them.
        iTotalReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), _
            HSIS.CodEmpresa, "ESO_S1010_TAB_RUBRICA", sPermiteExportado)

        ' The guard prevents a division by zero, so with an empty count dPercent stays 0. With 4
        ' rows each step is 100 / 4 = 25, and progress reads 25, 50, 75 and 100.
        If iTotalReg <> 0 Then
            dPercent = 100 / iTotalReg
        End If

        sSQL = ""
        ' The statement is written in the placeholder syntax that oSQL.CR_Traduz takes as input.
        ' Only its translated form in CR_SQLGerado is sent to the database.
        sSQL = sSQL & " SELECT * FROM ESO_S1010_TAB_RUBRICA "

        ' The batch is identified by date, time and company together. The UPDATE inside the loop
        ' repeats the same three keys, so it only touches rows of this batch.
        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

        ' Rows never exported can hold a null Exportado, and a plain <> test in SQL does not match
        ' nulls. The Is Null branch keeps those rows in the selection.
        If sPermiteExportado = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' A failed translation is reported and the handler returns before any recordset is opened
        ' or progress is shown, so nothing needs cleaning up on this path.
        If Not oSQL.CR_Traduz(sSQL, False) Then
            iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, _
                16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' Every column of the table is read, and the loop addresses dozens of them by name. The
        ' only columns guarded by an existence check are CP slots 8 to 15.
        oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        ' bExportou is set to True only here. An empty result skips the loop and ends with the
        ' warning message and an empty error list.
        If Not oRs.EOF Then
            bExportou = True
            iQtdPasso = 0
            ' Each pass builds one event from the current row alone. The four process arrays and
            ' the info objects are reset inside the loop, so no entry carries over from one row
            ' into the next.
            While Not oRs.EOF
                ' The marking UPDATE is prepared before the XML is built but runs only after the
                ' file is generated and signed. A failure in either step leaves the row unmarked,
                ' so it is picked up by the next export.
                sSQL = ""
                sSQL = sSQL & " UPDATE ESO_S1010_TAB_RUBRICA SET "
                sSQL = sSQL & " Exportado = $[S] "

                sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                ' idEvento narrows the UPDATE to the current row within the batch. Rows in the
                ' same batch that share an idEvento are marked together by either row's update.
                sSQL = sSQL & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

                ' If the UPDATE cannot be translated, the whole export stops: the recordset is
                ' closed and the progress window is forced to 100 and ended. Rows already
                ' processed keep their files and their marks.
                If Not oSQL.CR_Traduz(sSQL, False) Then
                    iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, _
                        16, "Método: MontaSet", 0)
                    oRs.Close()
                    oRs = Nothing
                    oProgresso.CR_SetProgresso( _
                            "Gerando envio do Evento ao Ambiente do eSocial...", 100)
                    oProgresso.CR_Termina()
                    Exit Sub
                End If

                ' sSQL now holds the final UPDATE text, and it runs later only if signing
                ' succeeds.
                sSQL = oSQL.CR_SQLGerado
                ' New event and info objects are created for every row. Only the block matching
                ' Operacao is attached to the event; the other two are left unused.
                oS1010 = New HGeraXML.ns_evtTabRubrica.eSocial
                oInfoRubInc = New HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaInclusao
                oInfoRubAlt = New HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaAlteracao
                oInfoRubExc = New HGeraXML.ns_evtTabRubrica.EvtTabRubricaInfoRubricaExclusao

                ' Counts every row read, including failed ones, so the progress bar advances once
                ' per row.
                iQtdPasso = iQtdPasso + 1

                ' Header fields map DBNull to "" for text and to 0 for numbers, so a null never
                ' reaches the event object.
                oS1010.evtTabRubrica.Id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) 'Id - Str
                oS1010.evtTabRubrica.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value) 'Tipo Ambiente - Int8
                oS1010.evtTabRubrica.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value) 'Tipo de Processo de Emissão do Evento - Int8
                oS1010.evtTabRubrica.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value) 'Versão do Processo de Emissão do Evento - Str
                oS1010.evtTabRubrica.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value) 'Tipo de Inscrição - Int8
                oS1010.evtTabRubrica.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value) 'Número de Inscrição - Str

                ' Redim6 with bounds 0 to -1 leaves an empty array whose UBound6 is -1. Each
                ' filled slot grows the array by one through RedimPreserve6 and writes the new
                ' last element. Empty slots are skipped, so the array stays packed: if only CP0
                ' and CP3 hold process numbers, they land at indices 0 and 1.
                Redim6(aIdeProcessoCP, 0, -1)
                ' A slot counts only when its process number is neither null nor empty. The tests
                ' are nested so the comparison with "" runs only on a non-null value. The other
                ' fields of a counted slot are optional.
                If Not IsDBNull(oRs.Fields("nrProcessoCP0").Value) Then
                    If oRs.Fields("nrProcessoCP0").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        ' tpProc is coded from the stored letter: "A" gives 1, any other non-null
                        ' value gives 2, and null gives 0.
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP0").Value), 0, If(oRs.Fields("tpProcessoCP0").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP0").Value), "", oRs.Fields("nrProcessoCP0").Value)
                        ' A null extDecisao becomes 0; any stored value is passed on as read.
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP0").Value), 0, oRs.Fields("extDecisaoCP0").Value)

                        ' For slots 0 to 10, codSusp is assigned only when its column is non-null
                        ' and non-empty; otherwise it is left unassigned. The null test inside the
                        ' assignment repeats the outer check, and a stored 0 still yields 0.
                        If Not IsDBNull(oRs.Fields("codSuspCP0").Value) Then
                            If oRs.Fields("codSuspCP0").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP0").Value), 0, If(oRs.Fields("codSuspCP0").Value = 0, 0, oRs.Fields("codSuspCP0").Value))
                            End If
                        End If
                    End If
                End If

                ' Slots 1 to 7 repeat slot 0 field by field, each appending to the same array
                ' after the entries already added for this row.
                If Not IsDBNull(oRs.Fields("nrProcessoCP1").Value) Then
                    If oRs.Fields("nrProcessoCP1").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP1").Value), 0, If(oRs.Fields("tpProcessoCP1").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP1").Value), "", oRs.Fields("nrProcessoCP1").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP1").Value), 0, oRs.Fields("extDecisaoCP1").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP1").Value) Then
                            If oRs.Fields("codSuspCP1").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP1").Value), 0, If(oRs.Fields("codSuspCP1").Value = 0, 0, oRs.Fields("codSuspCP1").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP2").Value) Then
                    If oRs.Fields("nrProcessoCP2").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP2").Value), 0, If(oRs.Fields("tpProcessoCP2").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP2").Value), "", oRs.Fields("nrProcessoCP2").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP2").Value), 0, oRs.Fields("extDecisaoCP2").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP2").Value) Then
                            If oRs.Fields("codSuspCP2").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP2").Value), 0, If(oRs.Fields("codSuspCP2").Value = 0, 0, oRs.Fields("codSuspCP2").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP3").Value) Then
                    If oRs.Fields("nrProcessoCP3").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP3").Value), 0, If(oRs.Fields("tpProcessoCP3").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP3").Value), "", oRs.Fields("nrProcessoCP3").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP3").Value), 0, oRs.Fields("extDecisaoCP3").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP3").Value) Then
                            If oRs.Fields("codSuspCP3").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP3").Value), 0, If(oRs.Fields("codSuspCP3").Value = 0, 0, oRs.Fields("codSuspCP3").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP4").Value) Then
                    If oRs.Fields("nrProcessoCP4").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP4").Value), 0, If(oRs.Fields("tpProcessoCP4").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP4").Value), "", oRs.Fields("nrProcessoCP4").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP4").Value), 0, oRs.Fields("extDecisaoCP4").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP4").Value) Then
                            If oRs.Fields("codSuspCP4").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP4").Value), 0, If(oRs.Fields("codSuspCP4").Value = 0, 0, oRs.Fields("codSuspCP4").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP5").Value) Then
                    If oRs.Fields("nrProcessoCP5").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP5").Value), 0, If(oRs.Fields("tpProcessoCP5").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP5").Value), "", oRs.Fields("nrProcessoCP5").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP5").Value), 0, oRs.Fields("extDecisaoCP5").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP5").Value) Then
                            If oRs.Fields("codSuspCP5").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP5").Value), 0, If(oRs.Fields("codSuspCP5").Value = 0, 0, oRs.Fields("codSuspCP5").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP6").Value) Then
                    If oRs.Fields("nrProcessoCP6").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP6").Value), 0, If(oRs.Fields("tpProcessoCP6").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP6").Value), "", oRs.Fields("nrProcessoCP6").Value)
                        ' Slot 6 alone maps a stored extDecisao of 0 to Empty6 instead of passing
                        ' 0 through; the other CP slots keep 0.
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP6").Value), 0, If(oRs.Fields("extDecisaoCP6").Value = 0, Empty6, oRs.Fields("extDecisaoCP6").Value))
                        If Not IsDBNull(oRs.Fields("codSuspCP6").Value) Then
                            If oRs.Fields("codSuspCP6").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP6").Value), 0, If(oRs.Fields("codSuspCP6").Value = 0, 0, oRs.Fields("codSuspCP6").Value))
                            End If
                        End If
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoCP7").Value) Then
                    If oRs.Fields("nrProcessoCP7").Value <> "" Then
                        RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP7").Value), 0, If(oRs.Fields("tpProcessoCP7").Value = "A", 1, 2))
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP7").Value), "", oRs.Fields("nrProcessoCP7").Value)
                        aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP7").Value), 0, oRs.Fields("extDecisaoCP7").Value)

                        If Not IsDBNull(oRs.Fields("codSuspCP7").Value) Then
                            If oRs.Fields("codSuspCP7").Value <> "" Then
                                aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP7").Value), 0, If(oRs.Fields("codSuspCP7").Value = 0, 0, oRs.Fields("codSuspCP7").Value))
                            End If
                        End If
                    End If
                End If


                ' Slots 8 to 15 are read only when the table has the extDecisaoCP8 column. That
                ' single check guards every field of those eight slots, so on a table without the
                ' column the CP list holds at most eight entries. The check runs again for every
                ' row.
                If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then

                    ' Slots 8 to 10 follow the pattern of slots 0 to 7, assigning codSusp only
                    ' when its column is non-null and non-empty.
                    If Not IsDBNull(oRs.Fields("nrProcessoCP8").Value) Then
                        If oRs.Fields("nrProcessoCP8").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP8").Value), 0, If(oRs.Fields("tpProcessoCP8").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP8").Value), "", oRs.Fields("nrProcessoCP8").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP8").Value), 0, oRs.Fields("extDecisaoCP8").Value)
                            If Not IsDBNull(oRs.Fields("codSuspCP8").Value) Then
                                If oRs.Fields("codSuspCP8").Value <> "" Then
                                    aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP8").Value), 0, If(oRs.Fields("codSuspCP8").Value = 0, 0, oRs.Fields("codSuspCP8").Value))
                                End If
                            End If
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP9").Value) Then
                        If oRs.Fields("nrProcessoCP9").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP9").Value), 0, If(oRs.Fields("tpProcessoCP9").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP9").Value), "", oRs.Fields("nrProcessoCP9").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP9").Value), 0, oRs.Fields("extDecisaoCP9").Value)
                            If Not IsDBNull(oRs.Fields("codSuspCP9").Value) Then
                                If oRs.Fields("codSuspCP9").Value <> "" Then
                                    aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP9").Value), 0, If(oRs.Fields("codSuspCP9").Value = 0, 0, oRs.Fields("codSuspCP9").Value))
                                End If
                            End If
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP10").Value) Then
                        If oRs.Fields("nrProcessoCP10").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP10").Value), 0, If(oRs.Fields("tpProcessoCP10").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP10").Value), "", oRs.Fields("nrProcessoCP10").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP10").Value), 0, oRs.Fields("extDecisaoCP10").Value)
                            If Not IsDBNull(oRs.Fields("codSuspCP10").Value) Then
                                If oRs.Fields("codSuspCP10").Value <> "" Then
                                    aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP10").Value), 0, If(oRs.Fields("codSuspCP10").Value = 0, 0, oRs.Fields("codSuspCP10").Value))
                                End If
                            End If
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP11").Value) Then
                        If oRs.Fields("nrProcessoCP11").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP11").Value), 0, If(oRs.Fields("tpProcessoCP11").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP11").Value), "", oRs.Fields("nrProcessoCP11").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP11").Value), 0, oRs.Fields("extDecisaoCP11").Value)
                            ' From slot 11 onward, codSusp is assigned whenever the process number
                            ' is filled. A null or empty value gives 0.
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP11").Value) OrElse oRs.Fields("codSuspCP11").Value = "", 0, If(oRs.Fields("codSuspCP11").Value = 0, 0, oRs.Fields("codSuspCP11").Value))
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP12").Value) Then
                        If oRs.Fields("nrProcessoCP12").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP12").Value), 0, If(oRs.Fields("tpProcessoCP12").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP12").Value), "", oRs.Fields("nrProcessoCP12").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP12").Value), 0, oRs.Fields("extDecisaoCP12").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP12").Value) OrElse oRs.Fields("codSuspCP12").Value = "", 0, If(oRs.Fields("codSuspCP12").Value = 0, 0, oRs.Fields("codSuspCP12").Value))
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP13").Value) Then
                        If oRs.Fields("nrProcessoCP13").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP13").Value), 0, If(oRs.Fields("tpProcessoCP13").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP13").Value), "", oRs.Fields("nrProcessoCP13").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP13").Value), 0, oRs.Fields("extDecisaoCP13").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP13").Value) OrElse oRs.Fields("codSuspCP13").Value = "", 0, If(oRs.Fields("codSuspCP13").Value = 0, 0, oRs.Fields("codSuspCP13").Value))
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP14").Value) Then
                        If oRs.Fields("nrProcessoCP14").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP14").Value), 0, If(oRs.Fields("tpProcessoCP14").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP14").Value), "", oRs.Fields("nrProcessoCP14").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP14").Value), 0, oRs.Fields("extDecisaoCP14").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP14").Value) OrElse oRs.Fields("codSuspCP14").Value = "", 0, If(oRs.Fields("codSuspCP14").Value = 0, 0, oRs.Fields("codSuspCP14").Value))
                        End If
                    End If

                    If Not IsDBNull(oRs.Fields("nrProcessoCP15").Value) Then
                        If oRs.Fields("nrProcessoCP15").Value <> "" Then
                            RedimPreserve6(aIdeProcessoCP, 0, UBound6(aIdeProcessoCP, 1) + 1)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).tpProc = If(IsDBNull(oRs.Fields("tpProcessoCP15").Value), 0, If(oRs.Fields("tpProcessoCP15").Value = "A", 1, 2))
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoCP15").Value), "", oRs.Fields("nrProcessoCP15").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).extDecisao = If(IsDBNull(oRs.Fields("extDecisaoCP15").Value), 0, oRs.Fields("extDecisaoCP15").Value)
                            aIdeProcessoCP(UBound6(aIdeProcessoCP, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspCP15").Value) OrElse oRs.Fields("codSuspCP15").Value = "", 0, If(oRs.Fields("codSuspCP15").Value = 0, 0, oRs.Fields("codSuspCP15").Value))
                        End If
                    End If

                End If
                ' The IRRF list is reset to empty for each row and filled from slots 0 to 9 in the
                ' same packed way. Its entries carry only nrProc and codSusp.
                Redim6(aIdeProcessoIRRF, 0, -1)

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF0").Value) Then
                    If oRs.Fields("nrProcessoIRRF0").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF0").Value), "", oRs.Fields("nrProcessoIRRF0").Value)
                        ' codSusp is always assigned for a counted slot. OrElse runs the
                        ' empty-string test only when the value is not null, and both null and
                        ' empty give 0.
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF0").Value) OrElse oRs.Fields("codSuspIRRF0").Value = "", 0, If(oRs.Fields("codSuspIRRF0").Value = 0, 0, oRs.Fields("codSuspIRRF0").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF1").Value) Then
                    If oRs.Fields("nrProcessoIRRF1").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF1").Value), "", oRs.Fields("nrProcessoIRRF1").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF1").Value) OrElse oRs.Fields("codSuspIRRF1").Value = "", 0, If(oRs.Fields("codSuspIRRF1").Value = 0, 0, oRs.Fields("codSuspIRRF1").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF2").Value) Then
                    If oRs.Fields("nrProcessoIRRF2").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF2").Value), "", oRs.Fields("nrProcessoIRRF2").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF2").Value) OrElse oRs.Fields("codSuspIRRF2").Value = "", 0, If(oRs.Fields("codSuspIRRF2").Value = 0, 0, oRs.Fields("codSuspIRRF2").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF3").Value) Then
                    If oRs.Fields("nrProcessoIRRF3").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF3").Value), "", oRs.Fields("nrProcessoIRRF3").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF3").Value) OrElse oRs.Fields("codSuspIRRF3").Value = "", 0, If(oRs.Fields("codSuspIRRF3").Value = 0, 0, oRs.Fields("codSuspIRRF3").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF4").Value) Then
                    If oRs.Fields("nrProcessoIRRF4").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF4").Value), "", oRs.Fields("nrProcessoIRRF4").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF4").Value) OrElse oRs.Fields("codSuspIRRF4").Value = "", 0, If(oRs.Fields("codSuspIRRF4").Value = 0, 0, oRs.Fields("codSuspIRRF4").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF5").Value) Then
                    If oRs.Fields("nrProcessoIRRF5").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF5").Value), "", oRs.Fields("nrProcessoIRRF5").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF5").Value) OrElse oRs.Fields("codSuspIRRF5").Value = "", 0, If(oRs.Fields("codSuspIRRF5").Value = 0, 0, oRs.Fields("codSuspIRRF5").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF6").Value) Then
                    If oRs.Fields("nrProcessoIRRF6").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF6").Value), "", oRs.Fields("nrProcessoIRRF6").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF6").Value) OrElse oRs.Fields("codSuspIRRF6").Value = "", 0, If(oRs.Fields("codSuspIRRF6").Value = 0, 0, oRs.Fields("codSuspIRRF6").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF7").Value) Then
                    If oRs.Fields("nrProcessoIRRF7").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF7").Value), "", oRs.Fields("nrProcessoIRRF7").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF7").Value) OrElse oRs.Fields("codSuspIRRF7").Value = "", 0, If(oRs.Fields("codSuspIRRF7").Value = 0, 0, oRs.Fields("codSuspIRRF7").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF8").Value) Then
                    If oRs.Fields("nrProcessoIRRF8").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF8").Value), "", oRs.Fields("nrProcessoIRRF8").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF8").Value) OrElse oRs.Fields("codSuspIRRF8").Value = "", 0, If(oRs.Fields("codSuspIRRF8").Value = 0, 0, oRs.Fields("codSuspIRRF8").Value))
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoIRRF9").Value) Then
                    If oRs.Fields("nrProcessoIRRF9").Value <> "" Then
                        RedimPreserve6(aIdeProcessoIRRF, 0, UBound6(aIdeProcessoIRRF, 1) + 1)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoIRRF9").Value), "", oRs.Fields("nrProcessoIRRF9").Value)
                        aIdeProcessoIRRF(UBound6(aIdeProcessoIRRF, 1)).codSusp = If(IsDBNull(oRs.Fields("codSuspIRRF9").Value) OrElse oRs.Fields("codSuspIRRF9").Value = "", 0, If(oRs.Fields("codSuspIRRF9").Value = 0, 0, oRs.Fields("codSuspIRRF9").Value))
                    End If
                End If

                ' FGTS entries carry only nrProc, taken from slots 0 to 9 that are neither null
                ' nor empty and packed from index 0.
                Redim6(aIdeProcessoFGTS, 0, -1)

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS0").Value) Then
                    If oRs.Fields("nrProcessoFGTS0").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS0").Value), "", oRs.Fields("nrProcessoFGTS0").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS1").Value) Then
                    If oRs.Fields("nrProcessoFGTS1").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS1").Value), "", oRs.Fields("nrProcessoFGTS1").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS2").Value) Then
                    If oRs.Fields("nrProcessoFGTS2").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS2").Value), "", oRs.Fields("nrProcessoFGTS2").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS3").Value) Then
                    If oRs.Fields("nrProcessoFGTS3").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS3").Value), "", oRs.Fields("nrProcessoFGTS3").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS4").Value) Then
                    If oRs.Fields("nrProcessoFGTS4").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS4").Value), "", oRs.Fields("nrProcessoFGTS4").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS5").Value) Then
                    If oRs.Fields("nrProcessoFGTS5").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS5").Value), "", oRs.Fields("nrProcessoFGTS5").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS6").Value) Then
                    If oRs.Fields("nrProcessoFGTS6").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS6").Value), "", oRs.Fields("nrProcessoFGTS6").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS7").Value) Then
                    If oRs.Fields("nrProcessoFGTS7").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS7").Value), "", oRs.Fields("nrProcessoFGTS7").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS8").Value) Then
                    If oRs.Fields("nrProcessoFGTS8").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS8").Value), "", oRs.Fields("nrProcessoFGTS8").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoFGTS9").Value) Then
                    If oRs.Fields("nrProcessoFGTS9").Value <> "" Then
                        RedimPreserve6(aIdeProcessoFGTS, 0, UBound6(aIdeProcessoFGTS, 1) + 1)
                        aIdeProcessoFGTS(UBound6(aIdeProcessoFGTS, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoFGTS9").Value), "", oRs.Fields("nrProcessoFGTS9").Value)
                    End If
                End If

                ' SIND entries are built the same way as the FGTS entries, from slots 0 to 9, and
                ' are reset for every row.
                Redim6(aIdeProcessoSIND, 0, -1)

                If Not IsDBNull(oRs.Fields("nrProcessoSIND0").Value) Then
                    If oRs.Fields("nrProcessoSIND0").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND0").Value), "", oRs.Fields("nrProcessoSIND0").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND1").Value) Then
                    If oRs.Fields("nrProcessoSIND1").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND1").Value), "", oRs.Fields("nrProcessoSIND1").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND2").Value) Then
                    If oRs.Fields("nrProcessoSIND2").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND2").Value), "", oRs.Fields("nrProcessoSIND2").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND3").Value) Then
                    If oRs.Fields("nrProcessoSIND3").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND3").Value), "", oRs.Fields("nrProcessoSIND3").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND4").Value) Then
                    If oRs.Fields("nrProcessoSIND4").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND4").Value), "", oRs.Fields("nrProcessoSIND4").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND5").Value) Then
                    If oRs.Fields("nrProcessoSIND5").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND5").Value), "", oRs.Fields("nrProcessoSIND5").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND6").Value) Then
                    If oRs.Fields("nrProcessoSIND6").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND6").Value), "", oRs.Fields("nrProcessoSIND6").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND7").Value) Then
                    If oRs.Fields("nrProcessoSIND7").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND7").Value), "", oRs.Fields("nrProcessoSIND7").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND8").Value) Then
                    If oRs.Fields("nrProcessoSIND8").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND8").Value), "", oRs.Fields("nrProcessoSIND8").Value)
                    End If
                End If

                If Not IsDBNull(oRs.Fields("nrProcessoSIND9").Value) Then
                    If oRs.Fields("nrProcessoSIND9").Value <> "" Then
                        RedimPreserve6(aIdeProcessoSIND, 0, UBound6(aIdeProcessoSIND, 1) + 1)
                        aIdeProcessoSIND(UBound6(aIdeProcessoSIND, 1)).nrProc = If(IsDBNull(oRs.Fields("nrProcessoSIND9").Value), "", oRs.Fields("nrProcessoSIND9").Value)
                    End If
                End If

                ' Operacao picks the block attached to infoRubrica: "I" for inclusion, "A" for
                ' alteration, "E" for exclusion. For any other value no block is attached, and the
                ' row still continues to the directory check and file generation.
                If oRs.Fields("Operacao").Value = "I" Then

                    oInfoRubInc.ideRubrica.codRubr = If(IsDBNull(oRs.Fields("CodRubrica").Value), "", oRs.Fields("CodRubrica").Value)
                    ' The table identifier is the same fixed literal in all three blocks; only
                    ' codRubr and the validity dates come from the row.
                    oInfoRubInc.ideRubrica.ideTabRubr = "HUMARUBR"
                    oInfoRubInc.ideRubrica.iniValid = If(IsDBNull(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    ' An end of validity that is null or empty becomes Empty6, while a missing
                    ' start of validity becomes "".
                    oInfoRubInc.ideRubrica.fimValid = If(IsDBNull(oRs.Fields("dtFimValidade").Value), Empty6, If(oRs.Fields("dtFimValidade").Value = "", Empty6, oRs.Fields("dtFimValidade").Value))

                    oInfoRubInc.dadosRubrica.dscRubr = If(IsDBNull(oRs.Fields("descRubrica").Value), "", oRs.Fields("descRubrica").Value)
                    oInfoRubInc.dadosRubrica.natRubr = If(IsDBNull(oRs.Fields("natRubrica").Value), 0, oRs.Fields("natRubrica").Value)
                    ' tpRubr is read from indProvDesc, and both null and empty become 0.
                    oInfoRubInc.dadosRubrica.tpRubr = If(IsDBNull(oRs.Fields("indProvDesc").Value), 0, If(oRs.Fields("indProvDesc").Value = "", 0, oRs.Fields("indProvDesc").Value))

                    ' Incidence codes are padded to two characters by prefixing "0" and keeping
                    ' the last two. For example, 1 gives "01", 11 gives "11", and a
                    ' three-character value such as 123 is cut to "23". Null gives "".
                    oInfoRubInc.dadosRubrica.codIncCP = If(IsDBNull(oRs.Fields("codIncidCP").Value), "", Strings.Right("0" & oRs.Fields("codIncidCP").Value, 2))
                    oInfoRubInc.dadosRubrica.codIncIRRF = If(IsDBNull(oRs.Fields("codIncidIRRF").Value), "", Strings.Right("0" & oRs.Fields("codIncidIRRF").Value, 2))
                    oInfoRubInc.dadosRubrica.codIncFGTS = If(IsDBNull(oRs.Fields("codIncidFGTS").Value), "", Strings.Right("0" & oRs.Fields("codIncidFGTS").Value, 2))
                    oInfoRubInc.dadosRubrica.codIncSIND = If(IsDBNull(oRs.Fields("codIncidSIND").Value), "", Strings.Right("0" & oRs.Fields("codIncidSIND").Value, 2))
                    oInfoRubInc.dadosRubrica.observacao = If(IsDBNull(oRs.Fields("Observacao").Value), Empty6, If(oRs.Fields("Observacao").Value = "", Empty6, oRs.Fields("Observacao").Value))
                    ' A process list is attached only when it has at least one entry (UBound6 is
                    ' not -1), so rows without processes leave the property unset. The value
                    ' attached comes from CloneArray6.
                    If UBound6(aIdeProcessoCP, 1) <> -1 Then
                        oInfoRubInc.dadosRubrica.ideProcessoCP = CloneArray6(aIdeProcessoCP, False)
                    End If
                    If UBound6(aIdeProcessoIRRF, 1) <> -1 Then
                        oInfoRubInc.dadosRubrica.ideProcessoIRRF = CloneArray6(aIdeProcessoIRRF, False)
                    End If
                    If UBound6(aIdeProcessoFGTS, 1) <> -1 Then
                        oInfoRubInc.dadosRubrica.ideProcessoFGTS = CloneArray6(aIdeProcessoFGTS, False)
                    End If
                    If UBound6(aIdeProcessoSIND, 1) <> -1 Then
                        oInfoRubInc.dadosRubrica.ideProcessoSIND = CloneArray6(aIdeProcessoSIND, False)
                    End If

                    ' The inclusion block becomes the event's single infoRubrica item.
                    oS1010.evtTabRubrica.infoRubrica.Item = oInfoRubInc

                ElseIf oRs.Fields("Operacao").Value = "A" Then

                    oInfoRubAlt.ideRubrica.codRubr = If(IsDBNull(oRs.Fields("CodRubrica").Value), "", oRs.Fields("CodRubrica").Value)
                    oInfoRubAlt.ideRubrica.ideTabRubr = "HUMARUBR"
                    oInfoRubAlt.ideRubrica.iniValid = If(IsDBNull(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    oInfoRubAlt.ideRubrica.fimValid = If(IsDBNull(oRs.Fields("dtFimValidade").Value), Empty6, If(oRs.Fields("dtFimValidade").Value = "", Empty6, oRs.Fields("dtFimValidade").Value))


                    oInfoRubAlt.dadosRubrica.dscRubr = If(IsDBNull(oRs.Fields("descRubrica").Value), "", oRs.Fields("descRubrica").Value)
                    oInfoRubAlt.dadosRubrica.natRubr = If(IsDBNull(oRs.Fields("natRubrica").Value), 0, oRs.Fields("natRubrica").Value)
                    oInfoRubAlt.dadosRubrica.tpRubr = If(IsDBNull(oRs.Fields("indProvDesc").Value), 0, If(oRs.Fields("indProvDesc").Value = "", 0, oRs.Fields("indProvDesc").Value))

                    oInfoRubAlt.dadosRubrica.codIncCP = If(IsDBNull(oRs.Fields("codIncidCP").Value), "", Strings.Right("0" & oRs.Fields("codIncidCP").Value, 2))
                    oInfoRubAlt.dadosRubrica.codIncIRRF = If(IsDBNull(oRs.Fields("codIncidIRRF").Value), "", Strings.Right("0" & oRs.Fields("codIncidIRRF").Value, 2))
                    oInfoRubAlt.dadosRubrica.codIncFGTS = If(IsDBNull(oRs.Fields("codIncidFGTS").Value), "", Strings.Right("0" & oRs.Fields("codIncidFGTS").Value, 2))
                    oInfoRubAlt.dadosRubrica.codIncSIND = If(IsDBNull(oRs.Fields("codIncidSIND").Value), "", Strings.Right("0" & oRs.Fields("codIncidSIND").Value, 2))
                    oInfoRubAlt.dadosRubrica.observacao = If(IsDBNull(oRs.Fields("Observacao").Value), Empty6, If(oRs.Fields("Observacao").Value = "", Empty6, oRs.Fields("Observacao").Value))
                    If UBound6(aIdeProcessoCP, 1) <> -1 Then
                        oInfoRubAlt.dadosRubrica.ideProcessoCP = CloneArray6(aIdeProcessoCP, False)
                    End If
                    If UBound6(aIdeProcessoIRRF, 1) <> -1 Then
                        oInfoRubAlt.dadosRubrica.ideProcessoIRRF = CloneArray6(aIdeProcessoIRRF, False)
                    End If
                    If UBound6(aIdeProcessoFGTS, 1) <> -1 Then
                        oInfoRubAlt.dadosRubrica.ideProcessoFGTS = CloneArray6(aIdeProcessoFGTS, False)
                    End If
                    If UBound6(aIdeProcessoSIND, 1) <> -1 Then
                        oInfoRubAlt.dadosRubrica.ideProcessoSIND = CloneArray6(aIdeProcessoSIND, False)
                    End If
                    ' Only the alteration block carries novaValidade. It follows the same null
                    ' rules as ideRubrica: "" for a missing start and Empty6 for a missing or
                    ' empty end.
                    oInfoRubAlt.novaValidade.iniValid = If(IsDBNull(oRs.Fields("dtIniNovaValidadeAlt").Value), "", oRs.Fields("dtIniNovaValidadeAlt").Value)
                    oInfoRubAlt.novaValidade.fimValid = If(IsDBNull(oRs.Fields("dtFimNovaValidadeAlt").Value), Empty6, If(oRs.Fields("dtFimNovaValidadeAlt").Value = "", Empty6, oRs.Fields("dtFimNovaValidadeAlt").Value))

                    oS1010.evtTabRubrica.infoRubrica.Item = oInfoRubAlt

                ElseIf oRs.Fields("Operacao").Value = "E" Then

                    ' Exclusion sends only the rubric identification. The process arrays built
                    ' above are not attached for this operation.
                    oInfoRubExc.ideRubrica.codRubr = If(IsDBNull(oRs.Fields("CodRubrica").Value), "", oRs.Fields("CodRubrica").Value)
                    oInfoRubExc.ideRubrica.ideTabRubr = "HUMARUBR"
                    oInfoRubExc.ideRubrica.iniValid = If(IsDBNull(oRs.Fields("dtIniValidade").Value), "", oRs.Fields("dtIniValidade").Value)
                    oInfoRubExc.ideRubrica.fimValid = If(IsDBNull(oRs.Fields("dtFimValidade").Value), Empty6, If(oRs.Fields("dtFimValidade").Value = "", Empty6, oRs.Fields("dtFimValidade").Value))
                    ' Whichever branch ran leaves exactly one block in Item, so the generator
                    ' receives only the structure matching the operation.
                    oS1010.evtTabRubrica.infoRubrica.Item = oInfoRubExc

                End If

                ' Company parameter 4 is the output directory, and it is read again for every row.
                ' When it is empty, the export stops at this row; earlier rows stay marked and
                ' their files stay written.
                If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) = "" Then
                    ' This exit skips the cleanup at the end of the handler, so the recordset and
                    ' the progress window are released here.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    oRs.Close()
                    oRs = Nothing
                    oProgresso.CR_SetProgresso( _
                            "Gerando envio do Evento ao Ambiente do eSocial...", 100)
                    oProgresso.CR_Termina()
                    Exit Sub
                Else
                    ' When Dir6 finds no directory at that path, MkDir creates it before the
                    ' generator writes there.
                    If Dir6(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4), FileAttribute.Directory) = "" Then
                        MkDir(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4))
                    End If
                End If

                ' The parameter is read again each time it is used. The generator writes to this
                ' directory, and the same text is the prefix of the file name passed to the
                ' signer.
                oXML.CaminhoArquivo = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
                ' A return of 0 is treated as success. Any other code skips signing and the
                ' UPDATE, and it is reported later with the HGERA tag.
                iErro = oXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.ESOC_S1010_TABRUBRICA, oS1010)
                If iErro = 0 Then
                    ' The signer receives the directory text joined directly with S1010_, the
                    ' idEvento and .xml, with no separator added. Parameter 4 therefore has to end
                    ' with a path separator for this name to fall inside the directory. The
                    ' certificate serial and path come from vSerialCertificado and
                    ' vCaminhoCertificado.
                    iErroAss = oAss.AssinarArquivo(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) & "S1010_" & _
                        If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml", _
                        vSerialCertificado, vCaminhoCertificado)
                    ' Only here, after both steps returned 0, is the row marked as exported, by
                    ' running the UPDATE prepared at the top of the loop.
                    If iErroAss = 0 Then
                        HSIS.BDConexao.Execute(sSQL)
                    End If
                End If

                ' The titles are set again on every row before the percentage update. With 3 rows
                ' dPercent is 33.33..., so the last row reaches 100 within rounding.
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente " & _
                    "do eSocial...", iQtdPasso * dPercent)

                ' iErro is tested first because iErroAss is reassigned only when generation
                ' succeeds. After a generation failure it may still hold the code from an earlier
                ' row, and this order keeps that stale value out of the message.
                If iErro <> 0 Then
                    bExportou = False
                    ' One failed row is enough to turn bExportou off for the whole run, even if
                    ' later rows succeed.
                    sMsgErroAss = sMsgErroAss & " " & oRs.Fields("idEvento").Value & " - HGERA " & iErro
                ElseIf iErroAss <> 0 Then
                    bExportou = False
                    sMsgErroAss = sMsgErroAss & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iErroAss
                End If

                ' The loop always advances, so a failing row does not stop the following rows from
                ' being processed.
                oRs.MoveNext()
            End While
        End If

        ' Progress is forced to 100 and the window is ended even when the loop was skipped. The
        ' total from ESO_ContaReg and the rows actually read come from separate queries.
        oProgresso.CR_SetProgresso( _
                "Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        ' DoEvents6 lets pending window messages run before the message box is shown.
        DoEvents6()

        ' Success is reported, and CR_f77CtrGerEventoSet is called with "S-1010", only when rows
        ' existed and every row was generated and signed without error.
        If bExportou Then
            MsgBox6("Arquivos XML gerados com sucesso em " & oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4) & " ", MsgBoxStyle.Information)
            oModObj.CR_f77CtrGerEventoSet("S-1010")
        Else
            ' Shown when the batch was empty or any row failed. Rows that succeeded before or
            ' after a failure keep their files and their Exportado mark. The appended list names
            ' each failed idEvento with its component tag and code.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErroAss, MsgBoxStyle.Exclamation)
        End If

        ' Reached only after the loop; each early exit closes the recordset on its own path.
        oRs.Close()
        oRs = Nothing

        Exit Sub
TrataErro:
        ' Reports the error number and description through oErr, then the handler exits without
        ' resuming, so the remaining rows of the batch are not processed.
        iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, _
                                   16, "Exportação XML ambiente eSocial " & _
                                   "Lin.: " & Erl, 0)
        ' oRs is still Nothing if the error happened before the query ran, and it may already be
        ' closed, so both cases are checked before Close.
        If Not oRs Is Nothing Then
            If oRs.State <> ADODB.ObjectStateEnum.adStateClosed Then oRs.Close()
            oRs = Nothing
        End If
        ' The progress window is forced to 100 and ended on this error path too, so it does not
        ' stay open after the failure.
        oProgresso.CR_SetProgresso( _
                "Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        Exit Sub
        Resume

    End Sub

End Class
