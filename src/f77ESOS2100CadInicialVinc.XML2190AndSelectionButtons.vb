' Exports S-2190 preliminary-admission rows from ESO_CAD_TRABALHADOR to signed XML files, turns
' checked grid rows into S-3000 exclusion records, and looks up a person's latest salary or
' gratification history entry. cmdExportacao_Click picks the generator from mTipoEvento, and
' pGeraXML2190 runs for value 4. That export takes the batch date and time from lstLista.Text,
' builds one event per row, generates and signs its file, and marks the row exported only when
' both steps succeed. Grid selection is carried by the picture in column 0:
' cmdSelecionaTodos_Click sets picOk on rows that qualify, and cmdGeraExclEvento_Click acts on
' every row showing it. The remaining handlers move through search results and add people picked
' in CRMATR1 to a list.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VB6Form
	
    ''' <summary>
    ''' Branch number read from the company eSocial parameter ParEmpFilResp and used as the branch
    ''' key when reading parameter 630. Val turns empty or non-numeric text into 0.
    ''' </summary>
    Private iFilialResp As Short


    ''' <summary>
    ''' Runs only when the user holds the search privilege. It reads the rows of the batch chosen in
    ''' lstLista, fills a new evtAdmPrelim object per row, and calls the generator and then the
    ''' signer. It collects failures in mMsgErro and, at the end, shows either a success message or
    ''' a warning that lists them.
    ''' </summary>
    Private Sub pGeraXML2190()

        On Error GoTo Trata_Erro

        Dim dProgressoVlr As Double

        Dim sSQL As String = ""
        Dim rsGeraXML As ADODB.Recordset

        Dim eSocial1 As HGeraXML.ns_evtAdmPrelim.eSocial

        Dim iRetorno As Short
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim iCtaReg As Integer
        Dim mTodosGerados As Boolean
        Dim mMsgErro As String = ""

        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iRetAssina As Short

        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPesquisar) Then

            ' The parameter text comes back as a string, so Val converts it to the branch number.
            iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, eParamEmpESocialEnum.ParEmpFilResp))

            With oParFil
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 630
                .MontaSet()
            End With

            Dim sContMatEmp As String

            ' Parameter 630 decides whether rows already marked exported are skipped. If the
            ' lookup fails, "0" is used, which adds no Exportado filter, so every row of the batch
            ' is exported again.
            If oParFil.Retorno = 0 Then
                sContMatEmp = oParFil.FilConteudoParam
            Else
                sContMatEmp = "0"
            End If

            ' lstLista.Text is read by position: the first 10 characters are the generation date
            ' and characters 14 to 21 the time. An entry shaped like "dd/mm/yyyy - hh:mm:ss" gives
            ' "dd/mm/yyyy" and "hh:mm:ss". The same slices key the SELECT and every UPDATE below.
            Dim iTotRegs As Integer = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", sContMatEmp)

            ' Percentage added per row. For example, 8 rows give 12.5, so row 3 sets the bar to
            ' 37.5. With zero rows the value stays 0 and no division happens.
            If iTotRegs <> 0 Then
                dProgressoVlr = (100 / iTotRegs)
            End If

            sSQL = ""
            sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR "
            ' The @ and $[...] markup is not run as written. oSQL.CR_Traduz turns it into the
            ' statement that is executed, read back from CR_SQLGerado.
            sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
            sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
            sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
            sSQL = sSQL & " AND Evento = $[S-2190]"
            If sContMatEmp = "1" Then
                sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) " ' Necessario para quem já tinha gerado arquivos de eventos sem controle de empresa.
            End If

            ' If translation fails, the error is shown and the routine ends before any row is read
            ' or any file is written.
            If oSQL.CR_Traduz(sSQL) Then
                rsGeraXML = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, CRErro80.eTipoErro.Erro, "Método: MontaSet", 0)
                Exit Sub
            End If

            ' mTodosGerados is False unless rows exist. An empty batch therefore ends with the "no
            ' XML files generated" warning, which then carries an empty error list.
            If Not rsGeraXML.EOF Then

                mTodosGerados = True
                iCtaReg = 0
                Do Until rsGeraXML.EOF

                    ' A new event object for each row, so no value from the previous row carries
                    ' over into this file.
                    eSocial1 = New HGeraXML.ns_evtAdmPrelim.eSocial

                    iCtaReg = iCtaReg + 1

                    ' Each NULL column becomes "" for text or 0 for numbers. NULL dates become
                    ' Empty6, and other dates pass through ESO_Valida_Data.
                    eSocial1.evtAdmPrelim.Id = If(IsDBNull(rsGeraXML.Fields("idEvento").Value), "", rsGeraXML.Fields("idEvento").Value)
                    eSocial1.evtAdmPrelim.ideEvento.tpAmb = If(IsDBNull(rsGeraXML.Fields("tpAmb").Value), 0, rsGeraXML.Fields("tpAmb").Value)
                    eSocial1.evtAdmPrelim.ideEvento.procEmi = If(IsDBNull(rsGeraXML.Fields("procEmi").Value), 0, rsGeraXML.Fields("procEmi").Value)
                    eSocial1.evtAdmPrelim.ideEvento.verProc = If(IsDBNull(rsGeraXML.Fields("verProc").Value), "", rsGeraXML.Fields("verProc").Value)

                    eSocial1.evtAdmPrelim.ideEmpregador.tpInsc = If(IsDBNull(rsGeraXML.Fields("tpInscricao").Value), 0, rsGeraXML.Fields("tpInscricao").Value)
                    eSocial1.evtAdmPrelim.ideEmpregador.nrInsc = If(IsDBNull(rsGeraXML.Fields("nrInscricao").Value), "", rsGeraXML.Fields("nrInscricao").Value)

                    eSocial1.evtAdmPrelim.infoRegPrelim.cpfTrab = If(IsDBNull(rsGeraXML.Fields("cpfTrab").Value), "", rsGeraXML.Fields("cpfTrab").Value)
                    eSocial1.evtAdmPrelim.infoRegPrelim.dtNascto = If(IsDBNull(rsGeraXML.Fields("dtNascto").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(CStr(rsGeraXML.Fields("dtNascto").Value)))
                    eSocial1.evtAdmPrelim.infoRegPrelim.dtAdm = If(IsDBNull(rsGeraXML.Fields("DtAdmissao").Value), VB6VariantMethods.Empty6, ESO_Valida_Data(CStr(rsGeraXML.Fields("DtAdmissao").Value)))

                    ' The path check runs inside the loop before the UPDATE. An empty path ends the
                    ' export at the first row, which stays unmarked, and no summary message is
                    ' shown.
                    If gCaminhoGeraXMLeSocial = "" Then
                        MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                        oProgresso.CR_Termina()
                        rsGeraXML.Close()
                        rsGeraXML = Nothing
                        Exit Sub
                    End If

                    ' The output folder is created on first use if Dir6 cannot find it.
                    If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                    oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
                    ' A return of 0 counts as success. Only then is the signer called, and any
                    ' other value is recorded as an HGERA failure for this row.
                    iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.eSocial, eSocial1)

                    ' The signer gets the folder joined directly to "S2190_" plus idEvento plus
                    ' ".xml", with no separator added, so the configured folder must already end
                    ' with one. When generation fails, iRetAssina is not refreshed, but it is not
                    ' read on that path either.
                    If iRetorno = 0 Then
                        ' FAZ ASSINATURA 
                        iRetAssina = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2190_" & If(IsDBNull(rsGeraXML.Fields("idEvento").Value), "", rsGeraXML.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If

                    oProgresso.CR_iTituloProcesso = "Processando... "
                    oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                    ' Progress is the running row count times the per-row share. Titles are set on
                    ' every row, before the first SetProgresso call.
                    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCtaReg * dProgressoVlr)

                    If iRetorno <> 0 Then
                        mTodosGerados = False
                        ' Failures build up as " idEvento - HGERA code" or " idEvento - HASSINA
                        ' code" entries, which are appended to the final warning.
                        mMsgErro = mMsgErro & " " & rsGeraXML.Fields("idEvento").Value & " - HGERA " & iRetorno
                    Else
                        If iRetAssina <> 0 Then
                            mTodosGerados = False
                            mMsgErro = mMsgErro & " " & rsGeraXML.Fields("idEvento").Value & " - HASSINA " & iRetAssina
                        Else
                            ' The row is marked Exportado = 'S' only after its XML was built and
                            ' signed. A generation or signing failure leaves it unmarked.
                            sSQL = ""
                            sSQL = sSQL & " UPDATE ESO_CAD_TRABALHADOR SET "
                            sSQL = sSQL & " Exportado = $[S] "
                            sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                            sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                            sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                            sSQL = sSQL & " AND Evento = $[S-2190]"
                            ' Uses the same batch keys as the SELECT and narrows them to this
                            ' row's idEvento, so only the row just signed is marked.
                            sSQL = sSQL & " AND idEvento = $[" & rsGeraXML.Fields("idEvento").Value & "]"

                            If oSQL.CR_Traduz(sSQL) Then
                                HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                            Else
                                iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, CRErro80.eTipoErro.Erro, "Método: MontaSet", 0)
                                Exit Sub
                            End If
                        End If
                    End If

                    rsGeraXML.MoveNext()

                Loop

            End If

            ' The bar is forced to 100, because the per-row shares can fall short of it or be 0.
            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
            oProgresso.CR_Termina()

            DoEvents6()

            ' Success is reported only when at least one row existed and every row was generated
            ' and signed. One failure turns the result into the warning, even though files for the
            ' other rows were written and their rows marked.
            If mTodosGerados Then
                MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
                ' Armazena ultimo evento gerado no controle global
                oModObj.CR_f77CtrGerEventoSet("S-2190")
            Else
                MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & mMsgErro, MsgBoxStyle.Exclamation)
            End If

            ' rsGeraXML is only assigned when the SELECT translated. The early exits above return
            ' before reaching this point.
            If Not rsGeraXML Is Nothing Then

                rsGeraXML.Close()
            End If

            rsGeraXML = Nothing

        End If

        Exit Sub


' Any runtime error in the routine lands here. The error is shown, the progress window is closed,
' and the recordset is closed if it was opened.
Trata_Erro:

        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, CRErro80.eTipoErro.Erro, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
        If Not rsGeraXML Is Nothing Then rsGeraXML.Close()

    End Sub

    ''' <summary>
    ''' Reports, through its ByRef parameters, the newest history entry for pCodPessoa: its date as
    ''' dd/mm/yyyy, its reason text (cadDenominacao), its cadCodRAIS and, for gratifications, the
    ''' gratification code. When no row matches or an error occurs, the date and reason come back as
    ''' "" and the code as 0.
    ''' </summary>
    Public Function fGetDataAltHistCargoSalarioGratif(ByRef pCodPessoa As Integer, ByRef pPeriodoBusca As Object, ByRef pDataRetorno As Object, ByRef pMotivoRetorno As String, ByRef pTipoHist As Short, Optional ByRef pCadCodRAIS As Integer = 0, Optional ByRef pCodGratif As String = "") As Object

        Dim sSQL As String = ""
        Dim rsHist As ADODB.Recordset

        Dim dtInicio As Object = Nothing

        On Error GoTo Trata_Erro

        ' Outputs are reset first, so a caller never sees values left over from an earlier call.
        pCadCodRAIS = 0
        pCodGratif = ""

        ' First day of the search month: the date is formatted as dd/mm/yyyy, the last 7
        ' characters (mm/yyyy) are kept, and "01/" is put in front, so dd/mm/yyyy becomes
        ' 01/mm/yyyy.
        dtInicio = "01/" & Microsoft.VisualBasic.Right(Format6(pPeriodoBusca, "dd/mm/yyyy"), 7)

        sSQL = ""
        sSQL = " SELECT * FROM"
        sSQL = sSQL & " MATRICULA_EXTERNA, HSTSALAR,"
        ' 0 selects the salary history and 1 the gratification history. Any other value also reads
        ' the salary table but gets the date-range filter of the Else branch below.
        If pTipoHist = 0 Then
            sSQL = sSQL & " RGL_HISTORICO_SALARIAL"
        ElseIf pTipoHist = 1 Then ' Gratificação 
            sSQL = sSQL & " RGL_HISTORICO_GRATIFICACAO"
        Else
            sSQL = sSQL & " RGL_HISTORICO_SALARIAL"
        End If
        sSQL = sSQL & " WHERE mteCodPessoa = " & pCodPessoa
        sSQL = sSQL & " AND mteCodPessoa = codPessoa"
        sSQL = sSQL & " AND codMotivo = cadCodDetAssunto"

        If pTipoHist = 0 Then
            ' For salaries the entry is matched on the amount currently in F_LEGAIS.oCadPes,
            ' unformatted by CR_DesformatVlr, not on a date range.
            sSQL = sSQL & " AND ValorSalario = " & oLib.CR_DesformatVlr(F_LEGAIS.oCadPes.CR_PFFValorSalario)
        Else
            ' For the other types, entries from the first of the month up to pPeriodoBusca are
            ' accepted.
            sSQL = sSQL & " AND DataAlteracao >= " & oLib.CR_FormatData(CStr(dtInicio), HSIS.BDClasse)
            sSQL = sSQL & " AND DataAlteracao <= " & oLib.CR_FormatData(pPeriodoBusca, HSIS.BDClasse)
        End If

        ' Newest first, so the first row read is the latest change.
        sSQL = sSQL & " ORDER BY DataAlteracao DESC"
        rsHist = HSIS.BDConexao.Execute(sSQL, , 0)
        If Not rsHist.EOF Then
            pDataRetorno = If(IsDBNull(rsHist.Fields("DataAlteracao").Value), "", Format6(rsHist.Fields("DataAlteracao").Value, "dd/mm/yyyy"))
            pMotivoRetorno = If(IsDBNull(rsHist.Fields("cadDenominacao").Value), "", rsHist.Fields("cadDenominacao").Value)
            pCadCodRAIS = If(IsDBNull(rsHist.Fields("cadCodRAIS").Value), 0, rsHist.Fields("cadCodRAIS").Value)
            If pTipoHist = 1 Then ' Gratificação
                ' Concatenating with "" turns a NULL code into an empty string.
                pCodGratif = "" & rsHist.Fields("CodGratificacao").Value
            End If
        Else
            pCadCodRAIS = 0
            pDataRetorno = ""
            pMotivoRetorno = ""
        End If

' Reached on success too. Err.Number is then 0, so only the recordset cleanup runs.
Trata_Erro:
        If Err.Number <> 0 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, CRErro80.eTipoErro.Erro, "Verifica Histórico Salarial", 0)
            pCadCodRAIS = 0
            pDataRetorno = ""
            pMotivoRetorno = ""
        End If
        If Not rsHist Is Nothing Then
            rsHist.Close()
        End If

        rsHist = Nothing
        sSQL = ""

    End Function
    ''' <summary>
    ''' Maps the event type to its generator. Types 1 and 2 both use the S-2200 export, types 3 and
    ''' 8 both use the S-2300 export, and 4 uses S-2190. Any other value does nothing.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Select Case mTipoEvento
            Case 1 ' Admissao
                pGeraXML2200()
            Case 2 ' Alteração Cadastral
                pGeraXML2200()
            Case 3
                pGeraXML2300()
            Case 4
                pGeraXML2190()
            Case 8 ' Trabalhador Sem Vinculo
                pGeraXML2300()
        End Select
    End Sub

    ''' <summary>
    ''' For each checked grid row it reloads the stored event by grid columns 1 to 4 and 9. It marks
    ''' that record Exportado = "E" and then writes an S-3000 exclusion record. That record points
    ''' to the event's receipt number and gets a new idEvento.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
	
		Dim iCont As Short
		Dim eventosSelecionados As Short
        Dim mExcluidoOk As Boolean = False
        Dim mDataAtual As Date
        Dim mHoraAtual As String = ""

        ' Waits a little over one second, or until Timer6 wraps at midnight, so the hh:mm:ss stamp
        ' taken below cannot match a batch stamped in the previous second. Every S-3000 record
        ' created by this click shares that one date and time.
        Dim dtTimer As Double = Timer6() ' Retorna em segundos o momento atual.
        ' Waits a little over one second, so the hh:mm:ss stamp taken below cannot match a batch
        ' stamped in the previous second. The wait also ends if Timer6 wraps at midnight. Every
        ' S-3000 record created by this click shares that one date and time.
        Do
            ' Aguarda
            System.Threading.Thread.Sleep(50)
        Loop Until Timer6() > dtTimer + 1 Or Timer6() < dtTimer


        mDataAtual = Format6(Today, "dd/mm/yyyy")
        mHoraAtual = Format6(TimeOfDay, "hh:mm:ss")

        'Exclusao de Admissão
        If mTipoEvento = 1 Then

            For iCont = 1 To GridHeader.Rows - 1

                GridHeader.Row = iCont
                GridHeader.Col = 0

                ' A row counts as selected only if its column-0 picture is the same object as
                ' picOk.Picture, as set by cmdSelecionaTodos_Click.
                If GridHeader.CellPicture Is picOk.Picture Then

                    eventosSelecionados = eventosSelecionados + 1

                    With oEsoS2100
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                        ' Retorno = 0 means the stored record was found. If it was not found, the
                        ' row is counted as selected but nothing is written.
                        .TotalSet = False
                        .MontaSet()

                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            ' The source record is saved as excluded before the S-3000 record is
                            ' built from its fields.
                            .Salva(2)
                            With oExclEventos
                                .DataGeracao = mDataAtual
                                .HoraGeracao = mHoraAtual
                                .CodEmpresa = oEsoS2100.CodEmpresa
                                .NroFilial = oEsoS2100.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2100.Evento
                                .versao = oEsoS2100.verProc
                                .tpAmb = oEsoS2100.tpAmb
                                .procEmi = oEsoS2100.procEmi
                                .verProc = oEsoS2100.verProc
                                .tpInscricao = oEsoS2100.tpInscricao
                                .nrInscricao = oEsoS2100.nrInscricao
                                ' The exclusion points to the receipt returned for the original
                                ' event, which is why selection requires a receipt.
                                .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                .cpfTrab = oEsoS2100.cpfTrab
                                If mTipoEvento = 4 Then
                                    .nisTrab = ""
                                Else
                                    .nisTrab = oEsoS2100.nisTrab
                                End If
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()

                                ' The S-3000 record gets its own event id, built from the employer
                                ' inscription, and starts with no receipt.
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)
                                mExcluidoOk = True
                            End With
                        End If
                    End With

                End If

            Next

            ' These two checks are separate: rows can be selected while none is found, and then
            ' neither message is shown.
            If mExcluidoOk Then
                MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If


            If eventosSelecionados = 0 Then
                MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            End If

        Else

            ' Same steps as the admission branch, for every other event type.
            For iCont = 1 To GridHeader.Rows - 1

                GridHeader.Row = iCont
                GridHeader.Col = 0

                If GridHeader.CellPicture Is picOk.Picture Then

                    eventosSelecionados = eventosSelecionados + 1

                    With oEsoS2100
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                        .TotalSet = False
                        .MontaSet()

                        If .Retorno = 0 Then

                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(2)
                            With oExclEventos
                                .DataGeracao = mDataAtual
                                .HoraGeracao = mHoraAtual
                                .CodEmpresa = oEsoS2100.CodEmpresa
                                .NroFilial = oEsoS2100.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2100.Evento
                                .versao = oEsoS2100.verProc
                                .tpAmb = oEsoS2100.tpAmb
                                .procEmi = oEsoS2100.procEmi
                                .verProc = oEsoS2100.verProc
                                .tpInscricao = oEsoS2100.tpInscricao
                                .nrInscricao = oEsoS2100.nrInscricao
                                .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                .cpfTrab = oEsoS2100.cpfTrab
                                ' S-2190 records get no NIS on the exclusion. The other types copy
                                ' it from the source record.
                                If mTipoEvento = 4 Then
                                    .nisTrab = ""
                                Else
                                    .nisTrab = oEsoS2100.nisTrab
                                End If
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()

                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)
                                mExcluidoOk = True
                            End With
                        End If

                    End With
                End If

            Next

            If mExcluidoOk Then
                MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If

            If eventosSelecionados = 0 Then
                MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            End If
        End If


    End Sub

    ''' <summary>
    ''' Checks every non-empty row that is flagged "S" in column 17 and has a receipt in column 203.
    ''' Rows that fail either test stay as they are, and the warning is shown only once per click.
    ''' Rows checked earlier are never cleared.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click


        Dim i As Short
        Dim mShowAviso As Boolean = False

        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i

            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then

                If GridHeader.TextMatrix(GridHeader.Row, 17) <> "S" Or GridHeader.TextMatrix(GridHeader.Row, 203) = "" Then
                    If Not mShowAviso Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        mShowAviso = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next


    End Sub
    ''' <summary>
    ''' The extra parentheses pass the list by value, so sMarcaDesmarcaTodos cannot replace the
    ''' control held in lstDados.
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos((lstDados.Item(Index)), False)
    End Sub
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos((lstDados.Item(Index)), True)
    End Sub

	

	''' <summary>
	''' Moves to the next stored search position, stops at iCtVet, and reloads through
	''' cmdBusca_Click. It does nothing while no batch is chosen.
	''' </summary>
	Private Sub cmpProximo_Click() Handles cmpProximo.Click
		
		If lstLista.Text = "" Then Exit Sub
		
		PosVt = PosVt + 1
		If PosVt > iCtVet Then
			PosVt = iCtVet
		End If
		
		cmdBusca_Click()
		
	End Sub

    ''' <summary>
    ''' Passes errors raised by the CRMATR1 control to the shared error display, tagged as coming
    ''' from the enrolment picker.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim iRetorno As Short

        iRetorno = oErr.CR_ExibeErros(CodErro, Descricao, CRErro80.eTipoErro.Erro, "Seleção de Matrícula", Tipo)

    End Sub

    ''' <summary>
    ''' Adds the picked person to lstDados(3) only if the person type is enabled in lstDados(2) and
    ''' the person is not already listed. Person types are compared on the text before the first "-"
    ''' of each entry.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        On Error Resume Next

        DoEvents6()

        If Status Then

            With CRMATR1

                Dim mCont As Short
                Dim mExiste As Boolean = False

                For mCont = 0 To lstDados.Item(2).ListCount - 1
                    If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados.Item(2).List(mCont), InStr(lstDados.Item(2).List(mCont), "-") - 1)) Then
                        mExiste = True
                        Exit For
                    End If
                Next

                If Not mExiste Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If


                For mCont = 0 To lstDados.Item(3).ListCount - 1
                    ' Each entry ends with the person code right-aligned in 10 characters, so
                    ' Right(…, 10) recovers it. For example, code 123 is stored as seven spaces
                    ' then "123", and Val gives back 123.
                    If .CR_oCodPessoa = Val(Microsoft.VisualBasic.Right(lstDados.Item(3).List(mCont), 10)) Then
                        Exit Sub
                    End If
                Next

                ' The 200 spaces push the code out of sight in the list while keeping it at the
                ' end of the item for the duplicate check above.
                lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10), -1)

            End With
        End If

    End Sub

End Class
