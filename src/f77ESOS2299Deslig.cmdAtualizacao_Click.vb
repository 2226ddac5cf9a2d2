' Generates eSocial S-2299 dismissal records for one competence and date range and writes them
' through the oEsoS2299Rem family of objects. A summary log reports how many dismissal headers
' were written. The handler first checks the inputs, then collects the list filters and the
' checked payroll sheets of grCot, and reads company, filial and global parameters into shared
' fields. Exactly one of three branches then runs: company transfers, CPF changes, or rescission
' payroll rows. The payroll branch walks header rows grouped by person. It writes one dismissal
' header per person, plus receipts, items, health plan and retroactive agreement records for each
' row. On every exit from the Try, the Finally block re-enables the button and closes the progress
' window.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS2299Deslig
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' All the work runs synchronously on the UI thread. DoEvents6 in the payroll loop lets the
    ''' form process messages, which is why the button is disabled for the whole run and re-enabled
    ''' only in Finally.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Every variable in this Dim is an ADODB.Recordset. oRs drives the main payroll loop. oRs1
        ' holds rubric detail rows, oRs3 the rescission selection, and oRs4 the retroactive header
        ' rows. oRsMov and oRsMovEntrada hold movement history for the transfer and CPF branches.
        ' oRsRateio, oRsGps, oRsOper, oRsPlano and oRsConv serve the apportionment, GPS, health
        ' plan and intermittent convocation lookups.
        Dim oRs, oRs1, oRs3, oRs4, oRsAcordo, oRsCompetOrig, oRsPlano, oRsOper, oRsRateio, oRsGps, oRsMov, oRsMovEntrada, oRsConv As ADODB.Recordset
        ' i and iPosPonto are Short, so the list indexes and grid rows they walk must stay within
        ' the Short range. i is also reused by the inner multiple-bond loop, which runs after the
        ' filter loops have finished with it.
        Dim i, iPosPonto As Short
        Dim sSql As String = ""
        Dim sCampos As String = ""
        Dim sTabelas As String = ""
        Dim sWhere As String = ""
        Dim sWhereCompl As String = ""
        Dim sSqlCompl As String = ""
        Dim sFiltroAcordo As String = ""
        Dim sOrderBy As String = ""
        Dim dtGeracao As Date
        Dim sHrGeracao As String = ""
        ' lNumLinhas holds the row count of the main query and sets the progress step. iCont
        ' counts the main rows already handled, so the progress percentage is iCont times that
        ' step.
        Dim lNumLinhas, iCont As Integer
        Dim PercProgresso As Double
        Dim dAguarde As Double
        ' The four filter arrays are filled from index 1 upward. Element 0 comes from the initial
        ' ReDim and is never read, so UBound of each array equals the number of entries collected,
        ' and the SQL builders loop from 1.
        Dim lvCodFiltros() As Short
        Dim lvCodLotacao() As String
        Dim lvTipoPessoa() As String
        Dim lvCodPessoa() As Integer
        Dim iIndice As Short
        Dim sRecibo As String = ""
        Dim sCompetencia As String = ""
        Dim lCompetFiltro As Integer
        Dim iNroFilialIni As Short
        Dim lTpRecSefip As Short
        Dim sCodFolha As String = ""
        Dim sNomeFolha As String = ""
        Dim sIdeRecPgto As String = ""
        ' These hold the formatted text of the two date boxes as Object. They are passed to
        ' CR_FormatData for every date comparison in the transfer, CPF and payroll queries.
        Dim sDtInicioFiltro As Object = Nothing
        Dim sDtFimFiltro As Object = Nothing
        Dim dRemunMVinc As Double
        Dim dBaseCalc As Double
        Dim iNumArquivo As Short
        ' totalRegins is an Object set to 0 before counting and incremented with late-bound
        ' addition under Option Strict Off. Only dismissal headers written by oEsoS2299Rem are
        ' counted; child records saved through the other objects do not change it.
        Dim totalRegins As Object = Nothing
        Dim iIndConv As Integer
        ' iCodPessoaAnt remembers the person whose dismissal header was last handled. Because the
        ' main query is ordered by person, all rows of one person are adjacent, and the header
        ' block runs once per person instead of once per payroll row.
        Dim iCodPessoaAnt As Integer

        Try
            ' Without the access privilege the handler leaves silently. The Finally block still
            ' runs, so the button and mouse pointer are reset even though nothing was started.
            If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAcesso, 0) Then
                Exit Sub
            End If

            ' When CR_f77CtrGerEventoPrevio returns True for S-2299, nothing is generated. The
            ' jump leaves the Try block, so Finally runs before control reaches the closing label.
            If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-2299") Then
                GoTo LbCancela
            End If
            If iNumArquivo <> 0 Then
                VB6FileMethods.FileClose6(iNumArquivo)
            End If
            ' Each click builds a fresh summary manager. The log file name joins the temp
            ' directory, the fixed prefix and the station number; the same pieces are printed into
            ' the log header below.
            oResumo = Nothing
            oResumo = New CRResMgr80.CRGerenciadorResumos
            With oResumo
                .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
                .CR_NomeArquivo = "Log_S2299_"
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeEst
                .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao

                .CR_Titulo = "Resumo de Geração do Evento S-2299"
                .CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
                .CR_GravaTexto("Data Corrente: " & CStr(Today))
                .CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
                ' The station number is left-padded to four digits by taking the rightmost four
                ' characters of "0000" plus the number. For example, station 7 gives "00007", then
                ' "0007", so the printed name ends in Log_S2299_0007.txt.
                .CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S2299_" & Strings.Right("0000" & CStr(CR77LibLogin.HSIS.NroEstacao), 4) & ".txt")
                .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                .CR_GravaTexto(" ")
            End With

            ' FolhaAberta is reset on every click and may only turn True in the first grid pass
            ' below.
            FolhaAberta = False

            ' The competence is checked only when the box value has exactly six characters. The
            ' first four and last two characters are joined: "202405" gives "2024" and "05", so
            ' "202405". With any other length, sCompetencia stays empty, the later CInt conversion
            ' raises, and the Catch block reports it.
            If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
                sCompetencia = Strings.Left(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)), 4) & Strings.Right(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)), 2)
                ' An invalid competence shows the validation message and returns focus to the
                ' competence box before exiting. No record has been written at this point.
                If CR77Lib.oLib.CR_fValidaCompetencia(sCompetencia) <> CRLib80.crEnumValCompetencia.crCompetValida Then
                    With CR77Lib.oErr
                        .CR_Msg(535, 16, "Crítica")
                    End With
                    txeCompetFiltro.SetFocus()
                    Exit Sub
                End If
            End If

            ' Both range limits must parse as dates before any other check uses them. The failing
            ' box receives focus so the user can correct it.
            If Not VB6Methods.IsDate6(txeDataInicial.FormattedText) Then
                With CR77Lib.oErr
                    .CR_Msg(22, 64, "Crítica")
                End With
                txeDataInicial.SetFocus()
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(txeDataFinal.FormattedText) Then
                With CR77Lib.oErr
                    .CR_Msg(22, 64, "Crítica")
                End With
                txeDataFinal.SetFocus()
                Exit Sub
            End If

            ' DateDiff6 counts days from the start to the end. A negative result means the end
            ' date precedes the start date, and the run stops with focus on the start box.
            If VB6VariantMethods.DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                With CR77Lib.oErr
                    .CR_Msg(238, 16, "Crítica")
                End With
                txeDataInicial.SetFocus()
                Exit Sub
            End If

            ' Both dates must share month and year. For example, 01/05 to 31/05 of one year
            ' passes, while 25/04 to 05/05 is rejected even though it spans only eleven days.
            If Not Month(CDate(txeDataInicial.FormattedText)) = Month(CDate(txeDataFinal.FormattedText)) Or Not Year(CDate(txeDataInicial.FormattedText)) = Year(CDate(txeDataFinal.FormattedText)) Then
                VB6Methods.MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            'Filtro de Filiais
            ReDim Preserve lvCodFiltros(0)
            ' Each selected filial entry contributes the text before its first hyphen, trimmed and
            ' passed to Val; "12 - Centro" becomes 12. An entry with no hyphen makes InStr return
            ' 0, and Left then receives -1 and raises.
            If lstDados(0).SelCount > 0 Then
                iIndice = 0
                For i = 0 To lstDados(0).ListCount - 1
                    If lstDados(0).Selected(i) = True Then
                        iIndice = iIndice + 1
                        ReDim Preserve lvCodFiltros(iIndice)
                        lvCodFiltros(iIndice) = Val(Trim(Strings.Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-") - 1)))
                    End If
                Next
            End If

            'Filtro de Lotações
            ReDim Preserve lvCodLotacao(0)
            ' Lotação codes are kept as trimmed text, because they are later quoted inside the IN
            ' list rather than written as numbers.
            If lstDados(1).SelCount > 0 Then
                iIndice = 0
                For i = 0 To lstDados(1).ListCount - 1
                    If lstDados(1).Selected(i) = True Then
                        iIndice = iIndice + 1
                        ReDim Preserve lvCodLotacao(iIndice)
                        lvCodLotacao(iIndice) = Trim(Strings.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-") - 1))
                    End If
                Next
            End If

            'Filtro de Tipos de pessoas
            ReDim Preserve lvTipoPessoa(0)
            ' When no person type is selected, every entry in the list is collected instead. The
            ' type filter therefore always restricts the payroll query to the listed types, never
            ' to none.
            If lstDados(2).SelCount > 0 Then
                iIndice = 0
                For i = 0 To lstDados(2).ListCount - 1
                    If lstDados(2).Selected(i) = True Then
                        iIndice = iIndice + 1
                        ReDim Preserve lvTipoPessoa(iIndice)
                        lvTipoPessoa(iIndice) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                    End If
                Next
            Else
                iIndice = 0
                For i = 0 To lstDados(2).ListCount - 1
                    iIndice = iIndice + 1
                    ReDim Preserve lvTipoPessoa(iIndice)
                    lvTipoPessoa(iIndice) = Trim(Strings.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                Next
            End If

            'Filtro de Pessoas
            ReDim Preserve lvCodPessoa(0)
            ' A selected person entry yields its code from its last ten characters through Val. An
            ' entry ending in "0000001234" gives 1234, so the list text must keep the code
            ' right-aligned in that width.
            If lstDados(3).SelCount > 0 Then
                iIndice = 0
                For i = 0 To lstDados(3).ListCount - 1
                    If lstDados(3).Selected(i) = True Then
                        iIndice = iIndice + 1
                        ReDim Preserve lvCodPessoa(iIndice)
                        lvCodPessoa(iIndice) = Val(Strings.Right(lstDados(3).List(i), 10))
                    End If
                Next
            End If

            ' lCompetFiltro is the yyyymm integer of the competence, for example 202405. It is
            ' stamped on every record written by any branch of this run.
            lCompetFiltro = CInt(sCompetencia)

            iNroFilialIni = 0

            ' First grid pass. Rows with a blank column 0 are skipped, and the process lookup key
            ' is built from the first two and last two characters of column 0. Rows whose state is
            ' 2 are ignored. For the others, a column 6 text not starting with "1" sets
            ' FolhaAberta to True, and once True it stays True for the rest of the pass.
            For i = 1 To grCot.Rows - 1
                grCot.Row = i : grCot.Col = 0
                If grCot.Text <> "" Then
                    If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", Strings.Left(grCot.Text, 2) & Strings.Right(grCot.Text, 2)) <> 2 Then
                        grCot.Col = 6
                        If Strings.Left(grCot.Text, 1) = "1" Then
                            If Not FolhaAberta Then
                                FolhaAberta = False
                            End If
                        Else
                            FolhaAberta = True
                        End If
                    End If
                End If
            Next

            'se é assinalada uma folha a ser integrada, carrega campos nos vetores
            iNroFilialIni = 0
            ' Second grid pass. A row counts as chosen when the picture in column 2 is the very
            ' object held by picOk, since Is compares references. Each chosen row appends one
            ' entry to the form-level vt arrays, which are resized in step so that a single index
            ' describes one sheet.
            For i = 1 To grCot.Rows - 1
                grCot.Row = i
                grCot.Col = 2
                If grCot.CellPicture Is picOk.Picture Then
                    iNroFilialIni = iNroFilialIni + 1
                    ReDim Preserve vtCodFolha(iNroFilialIni)
                    ReDim Preserve vtCompetFolha(iNroFilialIni)
                    ReDim Preserve vtDtInicVigencia(iNroFilialIni)
                    ReDim Preserve vtDtFimVigencia(iNroFilialIni)
                    ReDim Preserve vtTpFol(iNroFilialIni)
                    ReDim Preserve vtCaracFolha(iNroFilialIni)
                    grCot.Col = 0
                    iPosPonto = InStr(grCot.Text, ".")
                    ' The sheet code joins the text before the first dot with the last two
                    ' characters; "001.01" becomes "001" and "01", so "00101". A code without a
                    ' dot makes iPosPonto 0, and Left then raises.
                    vtCodFolha(iNroFilialIni) = Strings.Left(grCot.Text, iPosPonto - 1) & Strings.Right(grCot.Text, 2)
                    grCot.Col = 3
                    vtDtInicVigencia(iNroFilialIni) = grCot.Text
                    ' The competence of the sheet comes from its start date in column 3, with the
                    ' month padded by "0#". A start of 01/05/2024 gives "2024" and "05", stored as
                    ' 202405.
                    vtCompetFolha(iNroFilialIni) = CInt(CStr(Year(CDate(grCot.Text))) & VB6Methods.Format6(Month(CDate(grCot.Text)), "0#", 0, 0))
                    grCot.Col = 4
                    vtDtFimVigencia(iNroFilialIni) = grCot.Text
                    grCot.Col = 5
                    ' The sheet type from CR_fGetTipoFolha is kept in vtTpFol. Later, sheets of
                    ' type 2 are matched by code and characteristic only, while other types must
                    ' also match their exact start and end dates.
                    lTpRecSefip = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, vtCodFolha(iNroFilialIni))
                    vtTpFol(iNroFilialIni) = lTpRecSefip
                    vtCaracFolha(iNroFilialIni) = CR77Lib.CR_fCaracFolhaNum(grCot.Text, lTpRecSefip)
                    ' The entry for this row was already added to the vt arrays, so answering Yes
                    ' keeps the sheet in the filter and jumps to the next row. Answering No ends
                    ' the whole run.
                    If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", vtCodFolha(iNroFilialIni)) = 2 Then
                        grCot.Col = 0
                        sCodFolha = grCot.Text
                        grCot.Col = 1
                        sNomeFolha = grCot.Text
                        If VB6Methods.MsgBox6("A folha " & sCodFolha & " - " & sNomeFolha & " NÃO está assinalada no Cadastro de Folhas" & " como integrando a geração do eSocial! Prossegue assim mesmo?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
                            GoTo LbNxFol
                        Else
                            Exit Sub
                        End If
                    End If
                Else
                    ' For a row that is not chosen but whose process state is 1, the user must
                    ' confirm leaving it out. Any answer other than Yes ends the run, while Yes
                    ' simply moves to the next row.
                    grCot.Col = 0
                    If grCot.Text <> "" Then
                        iPosPonto = InStr(grCot.Text, ".")
                        sCodFolha = Strings.Left(grCot.Text, iPosPonto - 1) & Strings.Right(grCot.Text, 2)
                        If CR77Lib.oModObj.CR_f77GetFolhaProcesso(61, "000", sCodFolha) = 1 Then
                            grCot.Col = 0
                            sCodFolha = grCot.Text
                            grCot.Col = 1
                            sNomeFolha = grCot.Text
                            If VB6Methods.MsgBox6("A folha " & sCodFolha & " - " & sNomeFolha & " está assinalada no Cadastro de Folhas" & " como integrando a geração do eSocial! Prossegue assim mesmo?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") <> MsgBoxResult.Yes Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
' Loop-end label, so the confirmation above can skip the remaining statements for the row and
' continue with the next one.
LbNxFol:
            Next

            ' At least one chosen sheet is required unless transfer verification is checked. The
            ' transfer branch reads only movement history and never uses the sheet arrays.
            If Me.chkVerifTransfEmpresa.Value = VBRUN.CheckBoxConstants.vbUnchecked AndAlso iNroFilialIni = 0 Then
                With CR77Lib.oErr
                    .CR_Msg(267, 16, "Crítica")
                End With
                Exit Sub
            End If

            'cmpusrMVinco é utilizado para identificar pessoas que possuem outros vínculos trabalhistas.
            CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 33, sParam)
            ' The two module options land in iGrpRubMVinc and iCmpUsrMVinc through Val. The
            ' multiple-bond block later runs only when both values are nonzero, and an empty
            ' option yields 0.
            iGrpRubMVinc = Val(Trim(sParam))
            CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 38, sParam)
            iCmpUsrMVinc = Val(Trim(sParam))

            dAguarde = VB6Methods.Timer6()

repetir_Aguarde:

            ' This busy loop waits until Timer is more than one second past the value read just
            ' before it, or wraps at midnight.
            If VB6Methods.Timer6() <= dAguarde + 1 AndAlso VB6Methods.Timer6() >= dAguarde Then GoTo repetir_Aguarde

            ' The generation date and time are taken once, after the wait, and stamped on every
            ' record of this run. All rows from one click therefore share the same DataGeracao and
            ' HoraGeracao pair. The date makes a round trip through "dd/mm/yyyy" text, which drops
            ' any time part before CDate reads it back.
            dtGeracao = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))

            sHrGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

            ' The count starts at zero here and is shown in the summary even when no record was
            ' written.
            totalRegins = 0

            ' A nonzero CR_Retorno from the company lookup cancels the run. sTipoEmpresa then
            ' decides the company number used below and the tpInscricao value of every header.
            With CR77Lib.oEmp
                .CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .CR_TotalSet = False
                .CR_BuscaEmpresas()
                If .CR_Retorno <> 0 Then GoTo LbCancela
                sTipoEmpresa = .CR_TipoEmpresa
            End With
            'Recupera Filial Matriz/Empregador do Evento S1000
            iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
            ' Val of a missing parameter gives 0, which stops the run with a message asking for
            ' eSocial company parameter 1.
            If iFilialResp = 0 Then
                VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            ' With tipo empresa 1 the company number is the full CGC; with any other value it is
            ' the CPF. If the filial lookup fails, sNrInEmpresa keeps whatever value it already
            ' held.
            With oFilial
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = iFilialResp
                .Habilitado = eStatus.Todos
                .TotalSet = False
                .MontaSet()
                If .Retorno = 0 Then
                    If Val(sTipoEmpresa) = 1 Then
                        sNrInEmpresa = .CGCCompleto
                    Else
                        sNrInEmpresa = .CPFNumero
                    End If
                End If
            End With

            'Data Inicial de Validade do Evento Periódico (Layout)
            With oParFil
                ' Filial parameter 1 is read for the filial loaded just above. Its first four and
                ' last two characters are joined into the yyyymm integer lCompetIniVal.
                .FilCodEmpresa = oFilial.CodEmpresa
                .FilNroFilial = oFilial.NroFilial
                .FilNroSequencial = 1
                .MontaSet()
                If .Retorno = 0 Then
                    dtIniValidade = .FilConteudoParam
                    lCompetIniVal = CInt(Strings.Left(.FilConteudoParam, 4) & Strings.Right(.FilConteudoParam, 2))
                End If
            End With

            'Natureza Jurídica
            With oParFil
                ' Parameter 20 supplies the legal nature. It is combined with tpInscricao and the
                ' company number by ESO_NrInsc_NatJur whenever a header's nrInscricao is computed.
                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 20
                .MontaSet()
                If .Retorno = 0 Then
                    sNatJuridica = .FilConteudoParam
                End If
            End With

            'Identificação do ambiente(produção/homologação)
            With oParFil
                ' Parameter 630 is mandatory. Its value becomes tpAmb on every header, and a
                ' missing parameter stops the run before any query.
                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 630
                .MontaSet()
                If .Retorno = 0 Then
                    iIdentifAmbiente = .FilConteudoParam
                Else
                    VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If
            End With
            'Recupera código da rubrica de dias trabalhados
            With oParFil
                ' Parameter 640 is read into idRubDiasTrabCI only when present. Otherwise the
                ' field keeps its earlier value.
                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 640
                .MontaSet()
                If .Retorno = 0 Then
                    idRubDiasTrabCI = Val(.FilConteudoParam)
                End If
            End With
            'Utilização da ficha financeira para rateio
            With oParFil
                ' Parameter 650 chooses where rubric details come from. Value 1 reads
                ' FICHAFINANC_DETALHE directly, while value 2 reads RATEIO_LOTAC split by filial
                ' and lotação.
                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 650
                .MontaSet()
                If .Retorno = 0 Then
                    idUtlFichaRateio = Val(.FilConteudoParam)
                End If
            End With

            ' Only 1 and 2 are accepted. With 2, iMetodoRateio must also be 1 or 2. Method 1 maps
            ' each lotação to a GPS through GPS_MAPA, and method 2 treats rtlCodLotacao itself as
            ' the GPS code, as the apportionment queries show.
            If Not idUtlFichaRateio = 1 And Not idUtlFichaRateio = 2 Then
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            ElseIf idUtlFichaRateio = 2 Then
11610:          If Not iMetodoRateio = 1 And Not iMetodoRateio = 2 Then
11615:              VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada" & ". Método: (" & CStr(iMetodoRateio) & ")", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
            End If

            'Parâmetro global para informação dos registros de funcionários na DCTFWeb
            With oParGlo
                ' Global parameter 1 chooses the matricula source in the payroll branch: 1 gives
                ' the matricula number, 2 the registration number, 3 the company code plus a
                ' 12-digit person code, and any other value CR_f77GetMatrESocial.
                .GloNroSequencial = 1
                .TotalSet = False
                .MontaSet()
                If .Retorno = 0 Then
                    iTipoMatricula = Val(.GloConteudoParam)
                End If
            End With
            'Utiliza Lotação ou GPS para informação de Tabelas do Trabalhador
            With oParGlo
                ' Global parameter 2 defaults to 1 when missing. With 1 the lotação code of items
                ' and health plan records comes from fihCodLotacao; otherwise it comes from
                ' fihCodGRPS.
                .GloNroSequencial = 2
                .TotalSet = False
                .MontaSet()
                If .Retorno = 0 Then
                    iOrigLotacTrib = Val(.GloConteudoParam)
                Else
                    iOrigLotacTrib = 1
                End If
            End With

            ' The hourglass stays on until Finally restores the default pointer, whether the run
            ' ends normally, by cancel or by error.
            MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim sLiquido As Boolean

            ' The value of opRet_000 is captured, and after the button is disabled the same choice
            ' is reasserted on one of the two option buttons.
            sLiquido = opRet_000.Value

            ' Disabling the button keeps a second click from starting while DoEvents6 lets
            ' messages through. Finally turns it back on.
            cmdAtualizacao.Enabled = False
            If sLiquido = True Then
                opRet_000.Value = True
            Else
                opRet_001.Value = True
            End If
            sDtInicioFiltro = txeDataInicial.FormattedText
            sDtFimFiltro = txeDataFinal.FormattedText

            'TRANSFERENCIA DE EMPRESA
            If chkVerifTransfEmpresa.Value = VBRUN.CheckBoxConstants.vbChecked Then

                ' Transfer branch. The query takes this company's movements in the date range
                ' whose types are among the four S-suffixed codes, newest first. Joining person
                ' and person type supplies the eSocial category and vínculo for the record.
                sSql = "SELECT * FROM HIST_MOVIMENTACAO, PESSOA_PESS, TIPO_PESSOA"
                sSql = sSql & " WHERE hmvCodEmpresa ='" & CR77LibLogin.HSIS.CodEmpresa & "'"
                sSql = sSql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(sDtFimFiltro, CR77LibLogin.HSIS.BDClasse)
                sSql = sSql & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(sDtInicioFiltro, CR77LibLogin.HSIS.BDClasse)
                sSql = sSql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
                sSql = sSql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
                sSql = sSql & " AND hmvCodPessoa=pesCodPessoa"
                sSql = sSql & " AND pesTipoPessoa=tppCodTipoPessoa"
                sSql = sSql & " ORDER BY hmvDataMovimentacao DESC"
                oRsMov = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                Do Until oRsMov.EOF
                    ' For each exit movement, the inner query takes the person's movements on or
                    ' after the exit date with the E-suffixed counterparts of those codes, in any
                    ' company. Only its first row is examined, and with no ORDER BY the database
                    ' decides which row that is.
                    sSql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & oRsMov.Fields("hmvCodPessoa").Value
                    sSql = sSql & " AND hmvDataMovimentacao >= " & CR77Lib.oLib.CR_FormatData(CStr(oRsMov.Fields("hmvDataMovimentacao").Value), CR77LibLogin.HSIS.BDClasse)
                    sSql = sSql & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
                    sSql = sSql & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
                    oRsMovEntrada = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                    If Not oRsMovEntrada.EOF Then
                        ' A record is built only when the entry movement belongs to a different
                        ' company. Movements that stay within the same company are passed over.
                        If oRsMovEntrada.Fields("hmvCodEmpresa").Value <> oRsMov.Fields("hmvCodEmpresa").Value Then
                            ' A transfer without an eSocial movement code shows one message for
                            ' that person and skips to the next exit movement; the loop is not
                            ' stopped.
                            If IsDBNull(oRsMov.Fields("hmvCodMovimESocial").Value) OrElse Trim(oRsMov.Fields("hmvCodMovimESocial").Value) = "" Then
                                VB6Methods.MsgBox6("Colaborador " & oRsMovEntrada.Fields("hmvNroMatrExterno").Value & " transferido para empr. " & oRsMovEntrada.Fields("hmvCodEmpresa").Value & " sem preenchimento do cód. movimentação eSocial", MsgBoxStyle.Critical, "Crítica")
                                GoTo LbNxRescPessoaEmprOrig
                            End If
                            With oEsoS2299Rem
                                .DataGeracao = dtGeracao
                                .HoraGeracao = sHrGeracao
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = lCompetFiltro
                                ' F_LEGAIS.oCadPes is shared across all branches. The company and
                                ' person are set before the two Busca calls, and its fields are
                                ' read right afterward, so no other lookup may run in between.
                                With F_LEGAIS.oCadPes
                                    .CR_iPessoaFisica = True
                                    .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .CR_EEMCodPessoa = oRsMov.Fields("hmvCodPessoa").Value
                                    .CR_BuscaDadosPessoais()
                                    .CR_BuscaDadosFuncionais()
                                End With
                                .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                ' CR77Lib.I_TpMatrESocial chooses between the numeric and the text
                                ' matricula field of the movement. A blank or "0" value falls back
                                ' to the previous matricula held in the person record.
                                If CR77Lib.I_TpMatrESocial = 1 Then
                                    .matricula = "" & oRsMov.Fields("hmvESMatrESocial").Value
                                    If Trim(.matricula) = "" Or Trim(.matricula) = "0" Then
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior
                                    End If
                                Else
                                    .matricula = "" & oRsMov.Fields("hmvESMatrESocialTx").Value
                                    If Trim(.matricula) = "" Or Trim(.matricula) = "0" Then
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior
                                    End If
                                End If
                                ' "0" & field yields "0" for a null field and, for example, "05"
                                ' for 5, which converts back to 5 when assigned under Option
                                ' Strict Off.
                                .ESTipoCategoria = 0 & oRsMov.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = 0 & oRsMov.Fields("tppESTipoVinculo").Value
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = "S-2299"
                                ' VerifExistenciaRecAnterior fills sRecibo. With opRet(0)
                                ' selected, only people who already have a receipt get a record,
                                ' marked indRetificacao 2 and carrying that receipt. Otherwise
                                ' only people without one get a record, marked 1. Any mismatch
                                ' skips the person without saving.
                                .VerifExistenciaRecAnterior(sRecibo)
                                'se for retificacao e havia registro anterior ou nao era retificacao e nao havia recibo do registro, abre campos de lote etc
                                If opRet(0).Value = True Then
                                    If sRecibo = "" Then
                                        GoTo LbNxRescPessoaEmprOrig
                                    Else
                                        .indRetificacao = 2
                                        .nrRecibo = sRecibo
                                    End If
                                Else
                                    If sRecibo <> "" Then
                                        GoTo LbNxRescPessoaEmprOrig
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If
                                End If
                                ' procEmi is fixed at 1, and verProc joins a fixed prefix with the
                                ' running version, so every record of this run carries the same
                                ' version text.
                                .tpAmb = iIdentifAmbiente
                                .procEmi = 1 'Empregador
                                .verProc = "Humanus_" & CR77LibLogin.HSIS.VERSAO
                                'Dados primarios do rec
                                .tpInscricao = Val(sTipoEmpresa)

                                ' nrInscricao must be set before CR_f77GetIdEvento runs below,
                                ' because that call takes it as an input.
                                .nrInscricao = CR77Lib.ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                                .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                                .indMV = 0
                                ' The dismissal reason is the movement's eSocial code, and the
                                ' dismissal date is the exit movement date as text.
                                .mtvDeslig = "" & oRsMov.Fields("hmvCodMovimESocial").Value

                                .dtDeslig = "" & oRsMov.Fields("hmvDataMovimentacao").Value

                                ' A transfer carries no notice payment, alimony, death
                                ' certificate, labor process or consignment, so those fields are
                                ' given empty or zero defaults.
                                .indPagtoAPI = "N"
                                .dtProjFimAPI = ""
                                .idPensaoAlim = 0
                                .percAliment = 0
                                .vrPensaoAlim = 0
                                .nrCertObito = ""
                                .nrProcTrab = ""
                                .observacao = ""
                                ' The successor number is the CNPJ or CPF of the company and
                                ' filial of the entry movement. When that lookup returns blank,
                                ' the entry row's hmvReserva field is used instead.
                                .cnpjSucessora = CR77Lib.oModObj.CR_fGetCgcCpfEmpresa(oRsMovEntrada.Fields("hmvCodEmpresa").Value, oRsMovEntrada.Fields("hmvNroFilial").Value)
                                If Trim(.cnpjSucessora) = "" Then
                                    .cnpjSucessora = oRsMovEntrada.Fields("hmvReserva").Value
                                End If
                                ' The successor type follows the number's length: 14 or more
                                ' characters give 1, 11 to 13 give 2, and anything shorter,
                                ' including an empty value, gives 0.
                                If VB6Methods.Len6(.cnpjSucessora) >= 14 Then
                                    .tpInscSuc = 1
                                ElseIf VB6Methods.Len6(.cnpjSucessora) >= 11 Then
                                    .tpInscSuc = 2
                                Else
                                    .tpInscSuc = 0
                                End If
                                .dtFimQuar = ""
                                .idConsig = "N"
                                .insConsig = ""
                                .nrContr = ""
                                .novoCPF = ""
                                ' ExcluiVinc, BuscaChave, idEvento and Salva run in this order in
                                ' all three branches. idEvento comes last because it needs
                                ' tpInscricao, nrInscricao and Evento already set.
                                .ExcluiVinc()
                                'Busca o único vínculo dessa pessoas (ou cria um novo caso não exista)
                                .BuscaChave()

                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                                .nrReciboRetorno = ""

                                ' Only this header write is counted; the branch writes no child
                                ' records.
                                totalRegins = totalRegins + 1
                                .Salva(1)
                            End With
                        End If
                    End If
' Every skip in this branch lands here, so the exit cursor always advances and the loop cannot
' stall on one movement.
LbNxRescPessoaEmprOrig:
                    oRsMov.MoveNext()
                Loop
            End If

            ' The CPF and payroll branches run only when transfer verification is unchecked. The
            ' payroll branch additionally requires the CPF option to be unchecked, so one click
            ' runs exactly one branch.
            If chkVerifTransfEmpresa.Value <> VBRUN.CheckBoxConstants.vbChecked Then
                'MUDANÇA DE CPF
                If chkVerifMudancaCPF.Value = VBRUN.CheckBoxConstants.vbChecked Then

                    ' CPF-change branch. The query lists people of this company whose CPF change
                    ' date falls in the range, oldest first, together with the former CPF, the
                    ' former matricula and the change observation.
                    sSql = "SELECT mteCodPessoa, pffEScpfAntMdCpf, pffESmatricAntMdCpf, pffESdtAltCPFMdCpf, pffESobservacaoMdCpf, tppESTipoCategoria, tppESTipoVinculo"
                    sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
                    sSql = sSql & " WHERE mteCodPessoa=pffCodPessoa"
                    sSql = sSql & " AND pffCodPessoa=pesCodPessoa"
                    sSql = sSql & " AND pesTipoPessoa=tppCodTipoPessoa"
                    sSql = sSql & " AND mteCodEmpresa ='" & CR77LibLogin.HSIS.CodEmpresa & "'"
                    sSql = sSql & " AND pffESdtAltCPFMdCpf <= " & CR77Lib.oLib.CR_FormatData(sDtFimFiltro, CR77LibLogin.HSIS.BDClasse)
                    sSql = sSql & " AND pffESdtAltCPFMdCpf >=" & CR77Lib.oLib.CR_FormatData(sDtInicioFiltro, CR77LibLogin.HSIS.BDClasse)
                    sSql = sSql & " ORDER BY pffESdtAltCPFMdCpf ASC"
                    oRsMov = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                    Do Until oRsMov.EOF
                        With oEsoS2299Rem
                            .DataGeracao = dtGeracao
                            .HoraGeracao = sHrGeracao
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = lCompetFiltro
                            With F_LEGAIS.oCadPes
                                .CR_iPessoaFisica = True
                                .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .CR_EEMCodPessoa = oRsMov.Fields("mteCodPessoa").Value
                                .CR_BuscaDadosPessoais()
                                .CR_BuscaDadosFuncionais()
                            End With
                            .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                            ' The record identifies the worker by the former CPF and matricula,
                            ' and novoCPF carries the current CPF from the person record, so one
                            ' record links both numbers.
                            .cpfTrab = oRsMov.Fields("pffEScpfAntMdCpf").Value
                            .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                            .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                            .matricula = "" & oRsMov.Fields("pffESmatricAntMdCpf").Value
                            .ESTipoCategoria = 0 & oRsMov.Fields("tppESTipoCategoria").Value
                            .ESTipoVinculo = 0 & oRsMov.Fields("tppESTipoVinculo").Value
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-2299"

                            ' Same receipt rule as in the transfer branch: a rectification run
                            ' needs an existing receipt, while an original run needs none. A
                            ' person that does not fit is skipped.
                            .VerifExistenciaRecAnterior(sRecibo)
                            'se for retificacao e havia registro anterior ou nao era retificacao e nao havia recibo do registro, abre campos de lote etc
                            If opRet(0).Value = True Then
                                If sRecibo = "" Then
                                    GoTo LbNxEvento_S2299
                                Else
                                    .indRetificacao = 2
                                    .nrRecibo = sRecibo
                                End If
                            Else
                                If sRecibo <> "" Then
                                    GoTo LbNxEvento_S2299
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            End If
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1 'Empregador
                            .verProc = "Humanus_" & CR77LibLogin.HSIS.VERSAO
                            'Dados primarios do rec
                            .tpInscricao = Val(sTipoEmpresa)
                            .nrInscricao = CR77Lib.ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                            .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                            .indMV = 0
                            ' The reason code is the same fixed value for every record in this
                            ' branch, and the dismissal date is the CPF change date.
                            .mtvDeslig = "36"
                            .dtDeslig = "" & oRsMov.Fields("pffESdtAltCPFMdCpf").Value
                            .indPagtoAPI = "N"
                            .dtProjFimAPI = ""
                            .idPensaoAlim = 0
                            .percAliment = 0
                            .vrPensaoAlim = 0
                            .nrCertObito = ""
                            .nrProcTrab = ""
                            .observacao = ""
                            ' A CPF change has no successor, so the number is empty and its type
                            ' is 0.
                            .cnpjSucessora = ""
                            .tpInscSuc = 0
                            .dtFimQuar = ""
                            .idConsig = "N"
                            .insConsig = ""
                            .nrContr = ""
                            .novoCPF = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                            .ExcluiVinc()
                            'Busca o único vínculo dessa pessoas (ou cria um novo caso não exista)
                            .BuscaChave()

                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                            .nrReciboRetorno = ""

                            totalRegins = totalRegins + 1
                            .Salva(1)
                        End With
' All skips in this branch land here, before the cursor advances.
LbNxEvento_S2299:
                        oRsMov.MoveNext()
                    Loop
                End If

                ' Payroll branch. It runs only when neither the transfer nor the CPF option is
                ' checked, and it is the only branch that uses the chosen sheets and the list
                ' filters.
                If chkVerifMudancaCPF.Value <> VBRUN.CheckBoxConstants.vbChecked Then

                    'INICIO DO SQL DA PARTE REFERENTE AO CABEC DO EVENTO S-2299
                    '----------------------------------------------------------
                    sCampos = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*,  "
                    sCampos = sCampos & " TIPO_PESSOA.*, GPRS.*, FILIAL.*"
                    ' sTabelas and sWhere are not changed after this filter is built. The
                    ' retroactive agreement queries reuse them with their own columns and
                    ' complements, so any edit here also changes those queries.
                    sTabelas = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
                    sTabelas = sTabelas & " FICHAFINANC_HEADER, TIPOFOLHA, PESSOA_FIS_FUNC"
                    sTabelas = sTabelas & ",FILIAL, GPRS, TIPO_PESSOA,  PARAMCALC"
                    ' Rows are limited to this company, rescission dates inside the range,
                    ' mteCandidato 0 and mteUltSituacao '3'. The joins supply filial, GPS, person
                    ' type and calculation parameter columns to each row.
                    sWhere = " WHERE fihCodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
                    sWhere = sWhere & " AND fihCodPessoa =  pfiCodPessoa"
                    sWhere = sWhere & " AND fihCodPessoa = pffCodPessoa"
                    sWhere = sWhere & " AND  pffDtRescisao BETWEEN " & CR77Lib.oLib.CR_FormatData(sDtInicioFiltro, CR77LibLogin.HSIS.BDClasse)
                    sWhere = sWhere & " AND " & CR77Lib.oLib.CR_FormatData(sDtFimFiltro, CR77LibLogin.HSIS.BDClasse)
                    sWhere = sWhere & " AND mteCandidato = 0"
                    sWhere = sWhere & " AND mteUltSituacao = '3'"
                    sWhere = sWhere & " AND mteCodEmpresa = fihCodEmpresa"
                    sWhere = sWhere & " AND mteCodPessoa =  fihCodPessoa"
                    sWhere = sWhere & " AND fihTipoFolhaSecund = tflCodFolha"
                    sWhere = sWhere & " AND mteCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                    sWhere = sWhere & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                    sWhere = sWhere & " AND tppCodTipoPessoa=fihTipoPessoa"
                    ' The header must match a PARAMCALC row on competence, sheet, start date and
                    ' characteristic with pclValidFolha 0. A header without such a row is left
                    ' out.
                    sWhere = sWhere & " AND fihCodEmpresa = pclCodEmpresa"
                    sWhere = sWhere & " AND fihDataCompet = pclDataCompetencia"
                    sWhere = sWhere & " AND fihTipoFolhaSecund = pclCodFolha"
                    sWhere = sWhere & " AND fihDtInicVigencia = pclDtInicVigencia"
                    sWhere = sWhere & " AND fihCaracFolha = pclCaracFolha"
                    sWhere = sWhere & " AND pclValidFolha = 0"

                    'Inclui folhas nos filtros
                    For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
                        ' The first sheet opens "AND ((" and later sheets add "OR (". The closing
                        ' parenthesis follows the loop, giving " AND ((A) OR (B))" for two sheets.
                        ' Type 2 sheets match code and characteristic only; the others also match
                        ' exact start and end dates.
                        If i = 1 Then
                            'incluir codigos da folha, competencia de pagto e caracteristicas da folha
                            If vtTpFol(i) <> 2 Then
                                sWhere = sWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
                            Else
                                sWhere = sWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
                            End If
                        Else
                            If vtTpFol(i) <> 2 Then
                                sWhere = sWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
                            Else
                                sWhere = sWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
                            End If
                        End If
                    Next
                    ' The outer parenthesis is closed only when at least one sheet was added,
                    ' matching the "((" opened for the first sheet.
                    If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
                        sWhere = sWhere & ") "
                    End If

                    'Inclui filiais nos filtros
                    If lstDados(0).SelCount > 0 Then
                        ' The selected filiais become an unquoted list; codes 1 and 3 give " AND
                        ' fihNroFilial In (1,3)".
                        For i = 1 To VB6ArrayMethods.UBound6(lvCodFiltros, 1)
                            If i = 1 Then
                                sWhere = sWhere & " AND fihNroFilial In (" & CStr(lvCodFiltros(i))
                            Else
                                sWhere = sWhere & "," & CStr(lvCodFiltros(i))
                            End If
                        Next
                        sWhere = sWhere & ")"
                    End If
                    'Inclui lotações nos filtros
                    If lstDados(1).SelCount > 0 Then
                        ' Lotação codes are quoted one by one; "A1" and "B2" give " AND
                        ' fihCodLotacao In ('A1','B2')".
                        For i = 1 To VB6ArrayMethods.UBound6(lvCodLotacao, 1)
                            If i = 1 Then
                                sWhere = sWhere & " AND fihCodLotacao In ('" & lvCodLotacao(i) & "'"
                            Else
                                sWhere = sWhere & ",'" & lvCodLotacao(i) & "'"
                            End If
                        Next
                        sWhere = sWhere & ")"
                    End If
                    'Inclui tipo de pessoas nos filtros
                    For i = 1 To VB6ArrayMethods.UBound6(lvTipoPessoa, 1)
                        ' The person-type list is applied without checking the selection, because
                        ' the array was filled from the whole list when nothing was selected.
                        If i = 1 Then
                            sWhere = sWhere & " AND fihTipoPessoa In ('" & lvTipoPessoa(i) & "'"
                        Else
                            sWhere = sWhere & ",'" & lvTipoPessoa(i) & "'"
                        End If
                    Next
                    ' This closing parenthesis is appended unconditionally, pairing with the "In
                    ' (" written for the first type.
                    sWhere = sWhere & ")"
                    'Inclui pessoas nos filtros
                    If lstDados(3).SelCount > 0 Then
                        ' Selected persons become an unquoted numeric list, for example " AND
                        ' fihCodPessoa In (1234,5678)".
                        For i = 1 To VB6ArrayMethods.UBound6(lvCodPessoa, 1)
                            If i = 1 Then
                                sWhere = sWhere & " AND fihCodPessoa In (" & CStr(lvCodPessoa(i))
                            Else
                                sWhere = sWhere & "," & CStr(lvCodPessoa(i))
                            End If
                        Next
                        sWhere = sWhere & ")"
                    End If

                    'Já que inclui rescisoes de funcionários sem acordo coletivo de trabalho com cód. 12 que são contratados
                    'a termo, essas contratações nao serão geradas para evitar duplicidade de informação de movimentação
13180:              sWhereCompl = " AND (pclESTpAcordo Is Null Or pclESTpAcordo = 0)"
                    ' Rows are ordered by person and then by characteristic. The change test on
                    ' iCodPessoaAnt depends on a person's rows being adjacent, and sWhereCompl
                    ' above keeps out rows with an agreement type.
                    sSqlCompl = " ORDER BY fihCodPessoa, fihCaracFolha ASC"
                    ' An empty result shows a message and cancels, so the counting below always
                    ' sees at least one row.
                    oRs = CR77LibLogin.HSIS.BDConexao.Execute(sCampos & sTabelas & sWhere & sWhereCompl & sSqlCompl, , 0)
                    If oRs.EOF Then
                        With CR77Lib.oErr
                            .CR_Msg(289, 16, "Crítica")
                        End With
                        GoTo LbCancela
                    End If
                    ' The progress window cannot be interrupted by the user and starts at zero.
                    With CR77Lib.oProgresso
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Desligamento (S-2299)"
                        .CR_iTituloProcesso = "Processando..."
                        .CR_SetProgresso("", 0)
                    End With
                    lNumLinhas = 0
                    ' The rows are counted by walking the recordset, and the query is run again
                    ' below to get a fresh cursor. Execute returns a forward-only cursor that
                    ' cannot be rewound. With 8 rows, PercProgresso is 12.5 per row.
                    Do While oRs.EOF = False
                        lNumLinhas = lNumLinhas + 1
                        oRs.MoveNext()
                    Loop

                    If lNumLinhas <> 0 Then
                        PercProgresso = 100 / lNumLinhas
                        iCont = 0
                    End If
                    iCont = 0

                    ' The reset to 0 makes the first row always count as a change of person.
                    iCodPessoaAnt = 0
                    oRs = CR77LibLogin.HSIS.BDConexao.Execute(sCampos & sTabelas & sWhere & sWhereCompl & sSqlCompl, , 0)

                    Do Until oRs.EOF
                        ' iCodPessoaAnt is updated only for rows whose sheet type is 3. If a
                        ' person's first rows belong to other sheets, the test repeats on each row
                        ' until a type 3 row appears. Receipts, items and retroactive records
                        ' below run for every row either way.
                        If iCodPessoaAnt <> oRs.Fields("mteCodPessoa").Value Then

                            'VAR Z2.2) SE folha for rescisao,
                            'insere um novo registo de S-2299 referente ao cabec
                            'do evento de desligamento
                            If CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, oRs.Fields("fihTipoFolhaSecund").Value) = 3 Then

                                ' The person is marked as handled before the receipt check. When
                                ' that check skips, later rows of the same person bypass this
                                ' header block but still reach the receipt blocks.
                                iCodPessoaAnt = oRs.Fields("mteCodPessoa").Value

                                With oEsoS2299Rem
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = sHrGeracao
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = lCompetFiltro

                                    With F_LEGAIS.oCadPes
                                        .CR_iPessoaFisica = True
                                        .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value
                                        .CR_BuscaDadosPessoais()
                                        .CR_BuscaDadosFuncionais()
                                    End With
                                    .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                                    .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                    .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                    .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                    .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                    If iTipoMatricula = 1 Then
                                        .matricula = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                    ElseIf iTipoMatricula = 2 Then
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then 'Código empresa + matrícula
                                        ' With matricula type 3, the company code is followed by
                                        ' the person code padded to twelve digits; company "001"
                                        ' with person 345 gives "001000000000345".
                                        .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & VB6Methods.Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000", 0, 0)
                                    Else
                                        .matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
                                    End If
                                    .ESTipoCategoria = 0 & oRs.Fields("tppESTipoCategoria").Value
                                    .ESTipoVinculo = 0 & oRs.Fields("tppESTipoVinculo").Value
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-2299"
                                    .VerifExistenciaRecAnterior(sRecibo)
                                    'se for retificacao e havia registro anterior ou nao era retificacao e nao havia recibo do registro, abre campos de lote etc
                                    If opRet(0).Value = True Then
                                        If sRecibo = "" Then
                                            GoTo LbNxCodPessoa
                                        Else
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        End If
                                    Else
                                        If sRecibo <> "" Then
                                            GoTo LbNxCodPessoa
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    End If
                                    .tpAmb = iIdentifAmbiente
                                    .procEmi = 1 'Empregador
                                    .verProc = "Humanus_" & CR77LibLogin.HSIS.VERSAO
                                    'Dados primarios do rec
                                    .tpInscricao = Val(sTipoEmpresa)

                                    .nrInscricao = CR77Lib.ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                                    ' The name is passed through ESO_Valida_Texto with a
                                    ' 60-character limit. The transfer and CPF branches copy the
                                    ' name without that call.
                                    .nomeTrab = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)

                                    'Busca flag do evento periódico de Informações do Trabalhador
                                    fBuscaInfDepMV(F_LEGAIS.oCadPes.CR_EEMCodPessoa, CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), idMltVinc)
                                    ' idMltVinc is read right after fBuscaInfDepMV runs for this
                                    ' person and the competence text, and becomes indMV.
                                    .indMV = idMltVinc

                                    ' The rescission selection is read without an EOF test, so the
                                    ' person must have a row in SELECAO_RESCISAO. Otherwise the
                                    ' field access raises, and the Catch ends the whole run.
                                    sSql = "SELECT * FROM SELECAO_RESCISAO"
                                    sSql = sSql & " WHERE rscCodPessoa = " & CStr(F_LEGAIS.oCadPes.CR_EEMCodPessoa)
                                    oRs3 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                    .mtvDeslig = "" & oRs3.Fields("rscESCausaRscESocial").Value
                                    .dtDeslig = "" & oRs3.Fields("rscDataRescisao").Value
                                    ' With an indemnified notice, the projected end is the notice
                                    ' start plus the notice days minus one. A start of 01/03 with
                                    ' 30 days gives 30/03.
                                    If oRs3.Fields("rscAvisoIndenizado").Value = 1 Then
                                        .indPagtoAPI = "S"
                                        .dtProjFimAPI = VB6VariantMethods.DateAdd6("d", oRs3.Fields("rscNroDiasAviso").Value - 1, oRs3.Fields("rscInicAvisoPrevio").Value)
                                    Else
                                        .indPagtoAPI = "N"
                                        .dtProjFimAPI = ""
                                    End If
                                    ' Alimony fields start at zero and stay there unless the user
                                    ' fields named by global parameters 45, 10 and 46 are numeric
                                    ' and hold values for this person.
                                    .idPensaoAlim = 0
                                    .vrPensaoAlim = 0
                                    .percAliment = 0
                                    'a pensão alimentícia será gerada para as folhas de 13o salário e rescisão, se houver campos usr.
                                    'parametrizados (44, 45, 46, 10), nos campos aba 3
                                    sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(45)
                                    If VB6Methods.IsNumeric6(Trim(sNroCmpUs)) Then
                                        ' The type text is upper-cased. "P" gives type 1 and reads
                                        ' the percentage, and "V" gives type 2 and reads the
                                        ' value. The substring "PV" then forces 3. So "PV" ends as
                                        ' 3, while "VP" ends as 2, because "PV" is not found in
                                        ' it.
                                        If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, Val(Trim(sNroCmpUs))) Then
                                            Dim sTpPensao As String = UCase(oEstCUs.VcuString)
                                            If InStr(sTpPensao, "P") <> 0 Then
                                                .idPensaoAlim = 1
                                                sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(10)
                                                If VB6Methods.IsNumeric6(Trim(sNroCmpUs)) Then
                                                    If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, Val(Trim(sNroCmpUs))) Then
                                                        ' The Double value wins over the integer one, and
                                                        ' either is formatted with two decimals; 30 becomes
                                                        ' "30.00". When both are zero, the field keeps its
                                                        ' zero default.
                                                        If oEstCUs.VcuValorDbl <> 0 Then
                                                            .percAliment = VB6Methods.Format6(oEstCUs.VcuValorDbl, "0.00", 0, 0)
                                                        ElseIf oEstCUs.VcuValorInt <> 0 Then
                                                            .percAliment = VB6Methods.Format6(oEstCUs.VcuValorInt, "0.00", 0, 0)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If InStr(sTpPensao, "V") <> 0 Then
                                                .idPensaoAlim = 2
                                                sNroCmpUs = CR77Lib.oModObj.CR_fGetParamGlobal(46)
                                                If VB6Methods.IsNumeric6(Trim(sNroCmpUs)) Then
                                                    If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, Val(Trim(sNroCmpUs))) Then
                                                        If oEstCUs.VcuValorDbl <> 0 Then
                                                            .vrPensaoAlim = VB6Methods.Format6(oEstCUs.VcuValorDbl, "0.00", 0, 0)
                                                        ElseIf oEstCUs.VcuValorInt <> 0 Then
                                                            .vrPensaoAlim = VB6Methods.Format6(oEstCUs.VcuValorInt, "0.00", 0, 0)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            If InStr(sTpPensao, "PV") <> 0 Then
                                                .idPensaoAlim = 3
                                            End If
                                        End If
                                    End If
                                    ' The notice fulfilment, death certificate, labor process,
                                    ' observation and successor data all come from the same
                                    ' rescission selection row.
                                    .idCumprParc = 0 & oRs3.Fields("rscESIndCumprAvPrevio").Value
                                    .nrCertObito = "" & oRs3.Fields("rscESNrAtestadoObito").Value
                                    .nrProcTrab = "" & oRs3.Fields("rscESNrProcTrabalhista").Value
                                    .observacao = "" & oRs3.Fields("rscESTpAvisoPrevioObs").Value
                                    .cnpjSucessora = "" & oRs3.Fields("rscESNrInscricaoSucessao").Value
                                    ' Same length rule as in the transfer branch: 14 characters or
                                    ' more give 1, 11 to 13 give 2, and shorter values give 0.
                                    If VB6Methods.Len6(.cnpjSucessora) >= 14 Then
                                        .tpInscSuc = 1
                                    ElseIf VB6Methods.Len6(.cnpjSucessora) >= 11 Then
                                        .tpInscSuc = 2
                                    Else
                                        .tpInscSuc = 0
                                    End If
                                    .dtFimQuar = "" & oRs3.Fields("rscESDtFimQuarentena").Value
                                    .idConsig = ""
                                    .insConsig = "" & oRs3.Fields("rscConsInsConsig").Value
                                    .nrContr = "" & oRs3.Fields("rscConsNrContr").Value
                                    .insConsig0 = "" & oRs3.Fields("rscConsInsConsig1").Value
                                    .nrContr0 = "" & oRs3.Fields("rscConsNrContr1").Value
                                    .insConsig1 = "" & oRs3.Fields("rscConsInsConsig2").Value
                                    .nrContr1 = "" & oRs3.Fields("rscConsNrContr2").Value
                                    .insConsig2 = "" & oRs3.Fields("rscConsInsConsig3").Value
                                    .nrContr2 = "" & oRs3.Fields("rscConsNrContr3").Value
                                    .insConsig3 = "" & oRs3.Fields("rscConsInsConsig4").Value
                                    .nrContr3 = "" & oRs3.Fields("rscConsNrContr4").Value
                                    .insConsig3 = "" & oRs3.Fields("rscConsInsConsig5").Value
                                    .nrContr3 = "" & oRs3.Fields("rscConsNrContr5").Value
                                    ' The intermittent work days are looked up by the worker's CPF
                                    ' and the competence text of the filter box.
                                    .infQtdDiasTrabInterm = CR77Lib.oModObj.CR_f77NroDiasTrabInterm(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito, CR77Lib.oModObj.GetTextBoxValue(txeCompetFiltro))
                                    .novoCPF = ""
                                    ' The write sequence matches the other branches, so idEvento
                                    ' is computed only after nrInscricao has been set above.
                                    .ExcluiVinc()
                                    'Busca o único vínculo dessa pessoas (ou cria um novo caso não exista)
                                    .BuscaChave()

                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))

                                    .nrReciboRetorno = ""

                                    totalRegins = totalRegins + 1
                                    .Salva(1)
                                End With
                            End If

                            'VAR Z2.3) SE folha for rescisao,
                            '  verifica se a pessoa possui outros vínculos trabalhistas, para casos de multiplos vínculos. Se possuir, cria um registro de outros vínculos
                            If CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, oRs.Fields("fihTipoFolhaSecund").Value) = 3 Then

                                ' This block relies on F_LEGAIS.oCadPes still holding the person
                                ' loaded by the header block just above, because both run only for
                                ' a type 3 sheet row.
                                With oEsoS2299RemMV
                                    If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 Then
                                        If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iCmpUsrMVinc) Then
                                            Dim vlVincsMV() As String
                                            Dim vlVincHist() As String

                                            ' The user field iCmpUsrMVinc holds a comma-separated
                                            ' list of further user field numbers. Each of those
                                            ' holds hyphen-separated parts. For example,
                                            ' "1-12345678000190-5-101" gives inscription type "1",
                                            ' the number, "5" for fBuscaVlrSubGrupo, and category
                                            ' "101". A value with fewer than four parts raises on
                                            ' the missing index.
                                            vlVincsMV = VB6Methods.Split6(Trim(oEstCUs.VcuString), ",", -1, CompareMethod.Binary)
                                            For i = 0 To VB6ArrayMethods.UBound6(vlVincsMV, 1)
                                                oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, vlVincsMV(i))
                                                vlVincHist = VB6Methods.Split6(Trim(oEstCUs.VcuString), "-", -1, CompareMethod.Binary)

                                                ' dRemunMVinc is read right after fBuscaVlrSubGrupo
                                                ' runs with the person, the competence, iGrpRubMVinc
                                                ' and the third part.
                                                fBuscaVlrSubGrupo(F_LEGAIS.oCadPes.CR_EEMCodPessoa, lCompetFiltro, iGrpRubMVinc, vlVincHist(2), dRemunMVinc)

                                                .DataGeracao = dtGeracao
                                                .HoraGeracao = sHrGeracao
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = lCompetFiltro
                                                .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                                .OutrRemTpInsc = vlVincHist(0)
                                                .OutrRemNrInsc = vlVincHist(1)
                                                .OutrRemVlrRemunOE = dRemunMVinc
                                                .CodCateg = vlVincHist(3)
                                                ' BuscaChave returning True means a record with this
                                                ' key already exists, so it is not written again.
                                                ' Repeated runs do not duplicate other-bond rows.
                                                If Not .BuscaChave() Then
                                                    .Salva(1)
                                                End If
                                            Next
                                        End If
                                    End If
                                End With

                                'BLOCO DE PROCESSOS DE SUSPENSÕES DE INSS/FGTS
                                With oEsoS2299RemPJ
                                    ' Each of the four process kinds is written only when its flag
                                    ' is 1 and its process number is not empty. The suspension
                                    ' code is looked up from the company and that process number,
                                    ' and an existing key is not written again.
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                                        .DataGeracao = dtGeracao
                                        .HoraGeracao = sHrGeracao
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = lCompetFiltro
                                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                        .ProcJudTpTrib = 1
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudINSS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                                        .DataGeracao = dtGeracao
                                        .HoraGeracao = sHrGeracao
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = lCompetFiltro
                                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                        .ProcJudTpTrib = 2
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudFGTS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                                        .DataGeracao = dtGeracao
                                        .HoraGeracao = sHrGeracao
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = lCompetFiltro
                                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                        .ProcJudTpTrib = 2
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudCSind = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                                        .DataGeracao = dtGeracao
                                        .HoraGeracao = sHrGeracao
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = lCompetFiltro
                                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                        .ProcJudTpTrib = 2
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                End With
                            End If
                        End If

                        'VAR Z2.4) Monta o ideRecPgto
                        sIdeRecPgto = oRs.Fields("fihTipoFolhaSecund").Value & "_" & _
                                      VB6Methods.Format6(oRs.Fields("fihDataCompet").Value, "####/##", 0, 0) & "_" & _
                                      oRs.Fields("fihDtInicVigencia").Value & "_" & _
                                      oRs.Fields("fihCaracFolha").Value & "_" & _
                                      oRs.Fields("fihTipoPessoa").Value

                        'GRAVA DADOS DE CIR NO 2299.Vinc PARA DADOS EXCLUSIVOS NECESSÁRIOS AO EVENTO 2299
                        '--------------------------------------------------------------------------------
                        With oEsoS2299RemRec
                            ' The receipt key was built just above. Sheet "00101", competence
                            ' 202405 formatted as "2024/05", the start date, characteristic 1 and
                            ' type "A" give "00101_2024/05_<start date>_1_A". Receipts, items,
                            ' health plan and retroactive records of this row all share it.
                            .DataGeracao = dtGeracao
                            .HoraGeracao = sHrGeracao
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = lCompetFiltro
                            .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                            .ideRecPgto = sIdeRecPgto
                            ' vrRec starts at zero and receives the net pay found among the
                            ' rubrics below. A row with no net-pay rubric keeps zero.
                            .vrRec = 0
                            .dtPgto = oRs.Fields("fihDataPagto").Value
                            .nrProcJudCSR = ""
                            .codConv0 = ""
                            .codConv1 = ""
                            .codConv2 = ""
                            .codConv3 = ""
                            .codConv4 = ""
                            .codConv5 = ""
                            .codConv6 = ""
                            .codConv7 = ""
                            .codConv8 = ""
                            .codConv9 = ""
                            ' Intermittent convocations are those ending within the sheet's
                            ' vigência, in ascending code order. The first ten fill codConv0 to
                            ' codConv9, and any further ones are passed over, while the ten fields
                            ' were already cleared above.
                            sSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
                            sSql = sSql & " WHERE hciCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sSql = sSql & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtFimVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " ORDER BY hciCodConv ASC"
                            oRsConv = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                            If Not oRsConv.EOF Then
                                iIndConv = 0
                                Do Until oRsConv.EOF
                                    If iIndConv = 0 Then
                                        .codConv0 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 1 Then
                                        .codConv1 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 2 Then
                                        .codConv2 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 3 Then
                                        .codConv3 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 4 Then
                                        .codConv4 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 5 Then
                                        .codConv5 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 6 Then
                                        .codConv6 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 7 Then
                                        .codConv7 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 8 Then
                                        .codConv8 = oRsConv.Fields("hciCodConv").Value
                                    ElseIf iIndConv = 9 Then
                                        .codConv9 = oRsConv.Fields("hciCodConv").Value
                                    End If
                                    oRsConv.MoveNext()
                                    iIndConv = iIndConv + 1
                                Loop
                            End If
                        End With

                        ' Direct mode: rubric details are read from the payroll detail table of
                        ' this exact header row.
                        If idUtlFichaRateio = 1 Then
                            'BLOCO QUE VERIFICA A UTILIZAÇÃO NORMAL DA FICHA FINANCEIRA (TODOS OS DETALHES COM CODIGO FILIAL E LOTAÇÃO DO FUNCIONÁRIO )
                            sSql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                            sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sSql = sSql & " AND finDataCompet = " & oRs.Fields("fihDataCompet").Value
                            sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                            sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                            sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                            sSql = sSql & " AND finCodigoRubrica = rubCodigoRubrica"
                            'BLOCO QUE CONTROLA GERAÇÃO DE DETALHE INVÁLIDO
                            sSql = sSql & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                            ' Each rubric condition is joined by OR with the net-pay binding, so
                            ' net-pay rubrics pass even without an eSocial nature. Only positive
                            ' amounts are returned.
                            sSql = sSql & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                            sSql = sSql & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                            sSql = sSql & " AND finValorMonetario > 0 "
                            oRs1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                            Do Until oRs1.EOF
                                With oEsoS2299RemRecIt
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = sHrGeracao
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = lCompetFiltro
                                    .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                    .ideRecPgto = sIdeRecPgto
                                    ' The establishment comes from the GPS collection type. Types
                                    ' 11, 21, 22 and 23 give type 3 with the CAEPF, 24 gives type
                                    ' 2 with the filial CPF, 3 gives type 4 with the CEI, and
                                    ' anything else gives type 1 with the filial CGC. A null type
                                    ' becomes Val("0"), which is 0 and takes Case Else.
                                    Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                                        Case 11, 21, 22, 23
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                                        Case 24
                                            .ideEstabLotTpInsc = 2 ' CPF
                                            .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                                        Case 3
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                                    End Select
                                    If iOrigLotacTrib = 1 Then
                                        .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                                    Else
                                        .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                                    End If
                                    ' The local key joins the inscription type, the number and the
                                    ' lotação code as text; 1, "12345678000190" and "L01" give
                                    ' "112345678000190L01".
                                    .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                    .codRubr = oRs1.Fields("finCodigoRubrica").Value
                                    .ideTabRubr = "HUMARUBR"
                                    ' For rubrics flagged to divide by daily hours, the reference
                                    ' is divided by fihHorasDia. For example, 88 reference hours
                                    ' with 8 hours a day give 11, formatted as "11.00" before
                                    ' CR_fTrunca.
                                    If Not IsDBNull(oRs1.Fields("rubESRefDivCHDia").Value) AndAlso oRs1.Fields("rubESRefDivCHDia").Value = 1 Then
                                        dBaseCalc = CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value)
                                        dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dBaseCalc / oRs.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                    Else
                                        dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
                                    End If
                                    ' The base value goes to exactly one field. The factor flag
                                    ' puts it in fatorRubr with vrUnit from the rubric, the
                                    ' unit-value flag puts it in vrUnit with the factor from the
                                    ' rubric, and otherwise it goes to qtdRubr with factor and
                                    ' unit from the rubric, or "0" when null.
                                    If Not IsDBNull(oRs1.Fields("rubESAlimFator").Value) AndAlso oRs1.Fields("rubESAlimFator").Value = 1 Then
                                        'Com indicação de fator, o campo qtdRubr recebe valor proporcional
                                        .fatorRubr = dBaseCalc
                                        .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                    ElseIf Not IsDBNull(oRs1.Fields("rubESAlimVlUnit").Value) AndAlso oRs1.Fields("rubESAlimVlUnit").Value = 1 Then
                                        'Com indicação de vlr. unitário, o campo qtdRubr recebe valor proporcional
                                        .vrUnit = dBaseCalc
                                        .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                    Else
                                        .qtdRubr = dBaseCalc
                                        If Not IsDBNull(oRs1.Fields("rubESFator").Value) Then
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor("0"), "##0.0000", 0, 0), 2)
                                        End If
                                        If Not IsDBNull(oRs1.Fields("rubESVlUnit").Value) Then
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor("0"), "##0.0000", 0, 0), 2)
                                        End If
                                    End If
                                    .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                    .indSimples = oRs.Fields("fihESIndSimples").Value
                                    ' The exposure degree is copied only for persons whose social
                                    ' security regime is 1; all others get 0.
                                    If oRs.Fields("tppESTpRegimePrev").Value = 1 Then
                                        .grauExp = oRs.Fields("fihESGrauExp").Value
                                    Else
                                        .grauExp = 0
                                    End If
                                    ' A net-pay rubric is not saved as an item. Its value is set
                                    ' on the parent receipt's vrRec instead, so in this mode the
                                    ' last net-pay row read for the header is the one kept.
                                    If UCase("" & oRs1.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                        oEsoS2299RemRec.vrRec = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                    Else
                                        .SalvaDireto(1)
                                    End If
                                End With
                                oRs1.MoveNext()
                            Loop
                            ' After the per-item calls with 1, SalvaDireto is called once with 9
                            ' for the header row.
                            oEsoS2299RemRecIt.SalvaDireto(9)
                            With oEsoS2299RemRec
                                ' The receipt is written after its items so that vrRec already
                                ' holds the net pay. An existing key is left untouched.
                                If Not .BuscaChave() Then
                                    .Salva(1)
                                End If
                            End With
                        Else
                            'BLOCO QUE VERIFICA A UTILIZAÇÃO DE RATEIO DA FICHA FINANCEIRA (DETALHES SEM CODIGO FILIAL E LOTAÇÃO)
                            'verifica rateios areais
                            sSql = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                            ' Apportionment mode. The query takes the distinct filial and lotação
                            ' pairs recorded for this header row within its own filial.
                            sSql = sSql & " WHERE rtlCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sSql = sSql & " AND rtlCodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                            sSql = sSql & " AND rtlNroFilial = " & oRs.Fields("fihNroFilial").Value
                            sSql = sSql & " AND rtlDataCompet = " & oRs.Fields("fihDataCompet").Value
                            sSql = sSql & " AND rtlTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                            sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                            sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " AND rtlCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                            oRsRateio = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                            If oRsRateio.EOF Then GoTo LbNxGrpsExisteMaisEm_RTL '...não existe rateio areal

LbNxGrpsExisteMaisEm_RTL:
                            Do Until oRsRateio.EOF
                            ' The GPS row is looked up again for each filial/lotação pair
                            ' walked in the loop.
                            If iMetodoRateio = 1 Then
                                'Carrega dados de GPS (explode Lotação da Ficha X Tabela Lotação X )
15190:                          sSql = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                ' Method 1 resolves the pair through GPS_MAPA. When no mapping
                                ' exists, the message names company, filial and lotação, and the
                                ' jump leaves the rest of this row, including its receipt, health
                                ' plan and retroactive blocks, unprocessed.
                                sSql = sSql & " WHERE GPS_MAPA.CodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                                sSql = sSql & " AND GPS_MAPA.NroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
                                sSql = sSql & " AND GPS_MAPA.CodLotacao = '" & oRsRateio.Fields("rtlCodLotacao").Value & "'"
                                sSql = sSql & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                sSql = sSql & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                sSql = sSql & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                sSql = sSql & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                                oRsGps = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                If oRsGps.EOF Then
                                    VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & oRs.Fields("fihCodEmpresa").Value & "/" & oRsRateio.Fields("rtlNroFilial").Value & "/" & oRsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
15245:                              GoTo LbNxCodPessoa
                                End If
                            Else
                                'Carrega dados da empresa/filial de RATEIO_LOTAC diretamente no cód. da GPS
                                sSql = "SELECT * FROM GPRS, FILIAL "
                                ' Method 2 uses the lotação code of the pair directly as the GPS
                                ' code, unquoted, so it must be numeric text. A missing GPS also
                                ' abandons the rest of the row.
                                sSql = sSql & " WHERE GPRS.grpCodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                                sSql = sSql & " AND GPRS.grpCodGRPS = " & oRsRateio.Fields("rtlCodLotacao").Value
                                sSql = sSql & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
                                sSql = sSql & " AND FILIAL.filNroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
                                oRsGps = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                If oRsGps.EOF Then
                                    VB6Methods.MsgBox6("GPS inexistente! Empresa/filial/lotação (" & oRs.Fields("fihCodEmpresa").Value & "/" & oRsRateio.Fields("rtlNroFilial").Value & "/" & oRsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    GoTo LbNxCodPessoa
                                End If
                            End If
15255:
                                ' Rubrics of one filial and lotação pair are read with the same
                                ' filters as direct mode, but amounts come from rtlValorMonetario.
                                sSql = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                sSql = sSql & " WHERE rtlCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                                sSql = sSql & " AND rtlCodEmpresa = '" & oRs.Fields("fihCodEmpresa").Value & "'"
                                sSql = sSql & " AND rtlNroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
                                sSql = sSql & " AND rtlCodLotacao = '" & oRsRateio.Fields("rtlCodLotacao").Value & "'"
                                sSql = sSql & " AND rtlDataCompet = " & oRs.Fields("fihDataCompet").Value
                                sSql = sSql & " AND rtlTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                                sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                                sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                sSql = sSql & " AND rtlCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                                sSql = sSql & " AND rtlCodigoRubrica = rubCodigoRubrica"
                                'BLOCO QUE CONTROLA GERAÇÃO DE DETALHE INVÁLIDO
                                sSql = sSql & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                sSql = sSql & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                sSql = sSql & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                sSql = sSql & " AND rtlValorMonetario > 0 "
                                oRs1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                Do Until oRs1.EOF
                                    With oEsoS2299RemRecIt
                                        .DataGeracao = dtGeracao
                                        .HoraGeracao = sHrGeracao
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = lCompetFiltro
                                        .chvIdentificacao = oRs.Fields("fihCodPessoa").Value

                                        .ideRecPgto = sIdeRecPgto

                                        ' The establishment identification uses the GPS row found
                                        ' for this pair rather than the header's own GPS.
                                        Select Case Val(0 & oRsGps.Fields("grpESTipoRecolhimento").Value)
                                            Case 11, 21, 22, 23
                                                .ideEstabLotTpInsc = 3
                                                .ideEstabLotNrInsc = oRsGps.Fields("grpCodCAEPF").Value
                                            Case 24
                                                .ideEstabLotTpInsc = 2 ' CPF
                                                .ideEstabLotNrInsc = oRsGps.Fields("filCPFNumero").Value
                                            Case 3
                                                .ideEstabLotTpInsc = 4
                                                .ideEstabLotNrInsc = oRsGps.Fields("grpCodCEIRecolhCEI").Value
                                            Case Else
                                                .ideEstabLotTpInsc = 1
                                                .ideEstabLotNrInsc = oRsGps.Fields("filCGCCompleto").Value
                                        End Select
                                        ' In apportionment mode, the lotação code always comes
                                        ' from the apportionment row, whatever iOrigLotacTrib
                                        ' says.
                                        .ideEstabLotCodLotacao = oRs1.Fields("rtlCodLotacao").Value
                                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                        .codRubr = oRs1.Fields("rtlCodigoRubrica").Value
                                        .ideTabRubr = "HUMARUBR"
                                        If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESRefDivCHDia").Value) = 1 Then
                                            dBaseCalc = CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value)
                                            dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dBaseCalc / oRs.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                        Else
                                            dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value), "##0.00", 0, 0), 2)
                                        End If
                                        If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimFator").Value) = 1 Then
                                            'Com indicação de fator, o campo qtdRubr recebe valor proporcional
                                            .fatorRubr = dBaseCalc
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                        ElseIf CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimVlUnit").Value) = 1 Then
                                            'Com indicação de vlr. unitário, o campo qtdRubr recebe valor proporcional
                                            .vrUnit = dBaseCalc
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            .qtdRubr = dBaseCalc
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                        End If
                                        .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                        .indSimples = oRs.Fields("fihESIndSimples").Value
                                        If oRs.Fields("tppESTpRegimePrev").Value = 1 Then
                                            .grauExp = oRs.Fields("fihESGrauExp").Value
                                        Else
                                            .grauExp = 0
                                        End If
                                        If UCase("" & oRs1.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                            ' Net pay accumulates across pairs with +=. For
                                            ' example, 1000.00 in one pair and 500.00 in another
                                            ' give vrRec 1500.00 on the receipt.
                                            oEsoS2299RemRec.vrRec += CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            .SalvaDireto(1)
                                        End If
                                    End With
                                    oRs1.MoveNext()
                                Loop
                                oRsRateio.MoveNext()
                            Loop
                            ' The closing call with 9 runs once after all pairs, then the receipt
                            ' is written with the accumulated net pay.
                            oEsoS2299RemRecIt.SalvaDireto(9)
                            With oEsoS2299RemRec
                                If Not .BuscaChave() Then
                                    .Salva(1)
                                End If
                            End With
                        End If

                        'VAR Z2.5) Itera no Plano de Saúde preenchendo S-2299-Rem.planoSaude
                        'Possui assistência médica
15680:                  sSql = "SELECT DISTINCT prsCGCCompleto"
15685:                  sSql = sSql & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                        ' The first query lists distinct operator CNPJs with a positive amount or
                        ' co-participation for this header row, so each operator is handled once.
                        sSql = sSql & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                        sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                        sSql = sSql & " AND finDataCompet =  " & oRs.Fields("fihDataCompet").Value
                        sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                        sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                        sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                        sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                        sSql = sSql & " AND fihCodPessoa = finCodPessoa"
                        sSql = sSql & " AND fihDataCompet = finDataCompet"
                        sSql = sSql & " AND fihTipoFolha = finTipoFolha"
                        sSql = sSql & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                        sSql = sSql & " AND fihDtInicVigencia = finDtInicVigencia"
                        sSql = sSql & " AND fihCaracFolha = finCaracFolha"
                        sSql = sSql & " AND fihCodEmpresa = dcrCodEmpresa"
                        sSql = sSql & " AND finCodFornecedor = prsCodPrestador"
                        sSql = sSql & " AND prsCodEmpresa = dcrCodEmpPrest"
                        sSql = sSql & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
15775:                  sSql = sSql & " ORDER BY prsCGCCompleto ASC"
15780:                  oRsOper = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                        Do Until oRsOper.EOF
                            ' For one operator, amounts are summed per dependent number. Dependent
                            ' 0 stands for the holder, and the ascending order puts it first when
                            ' present.
                            sSql = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                            sSql = sSql & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                            sSql = sSql & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                            sSql = sSql & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                            sSql = sSql & " WHERE finCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sSql = sSql & " AND finDataCompet =  " & oRs.Fields("fihDataCompet").Value
                            sSql = sSql & " AND finTipoFolha = '" & oRs.Fields("fihTipoFolha").Value & "'"
                            sSql = sSql & " AND finTipoFolhaSecund = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                            sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " AND finCaracFolha = " & oRs.Fields("fihCaracFolha").Value
                            sSql = sSql & " AND fihCodPessoa = finCodPessoa"
                            sSql = sSql & " AND fihDataCompet = finDataCompet"
                            sSql = sSql & " AND fihTipoFolha = finTipoFolha"
                            sSql = sSql & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                            sSql = sSql & " AND fihDtInicVigencia = finDtInicVigencia"
                            sSql = sSql & " AND fihCaracFolha = finCaracFolha"
                            sSql = sSql & " AND fihCodEmpresa = dcrCodEmpresa"
                            sSql = sSql & " AND finCodFornecedor = prsCodPrestador"
                            sSql = sSql & " AND prsCodEmpresa = dcrCodEmpPrest"
                            sSql = sSql & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                            sSql = sSql & " AND prsCGCCompleto = '" & oRsOper.Fields("prsCGCCompleto").Value & "'"
                            sSql = sSql & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                            'NÃO DEVEM SER AGLUTINADOS! SERÃO INDICADOS DETALHADAMENTE PARA NÃO OFUSCAR O DETALHAMENTO
                            sSql = sSql & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"
                            oRsPlano = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                            ' The holder amount is the monthly sum plus co-participation, or the
                            ' sum alone when co-participation is null; 150.00 plus 30.00 gives
                            ' 180.00. When the first grouped row is a dependent, vrPgTit is 0.
                            If Not oRsPlano.EOF Then
                                With oEsoS2299RemRecPlSauOp
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = sHrGeracao
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = lCompetFiltro
                                    .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                    .ideRecPgto = sIdeRecPgto
                                    Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                                        Case 11, 21, 22, 23
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                                        Case 24
                                            .ideEstabLotTpInsc = 2 ' CPF
                                            .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                                        Case 3
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                                    End Select
                                    If iOrigLotacTrib = 1 Then
                                        .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                                    Else
                                        .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                                    End If
                                    .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                    .cnpjOper = "" & oRsPlano.Fields("prsCGCCompleto").Value
                                    .regANS = "" & oRsPlano.Fields("prsRegistroANS").Value

                                    If oRsPlano.Fields("finNroDependente").Value = 0 Then
                                        If Not IsDBNull(oRsPlano.Fields("VlrCoParticipacao").Value) Then
                                            .vrPgTit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("ValorMonetario").Value)) + CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("VlrCoParticipacao").Value)), "##0.0000", 0, 0), 2)
                                        Else
                                            .vrPgTit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("ValorMonetario").Value)), "##0.0000", 0, 0), 2)
                                        End If
                                    Else
                                        .vrPgTit = 0
                                    End If

                                    ' The operator record is written once per key, so reruns or
                                    ' repeated rows do not duplicate it.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With

                                ' The holder row is skipped only when present. When the first row
                                ' is a dependent, the loop below handles it as a dependent too.
                                If oRsPlano.Fields("finNroDependente").Value = 0 Then oRsPlano.MoveNext()

                                Do Until oRsPlano.EOF
                                    'Eventualmente um funcionário não tem todos os dependentes declarados nas quebras do finvalormonetario.
                                    'Nesse caso, os detalhes não serão reportados como depend.
                                    With oDep
                                        ' The dependent is loaded by person and number. Only
                                        ' dependents with an eSocial type other than blank or "00"
                                        ' and ESPlanPrivSaude 0 are written; the rest are left out
                                        ' without a message.
                                        .CodPessoa = oRs.Fields("fihCodPessoa").Value
                                        .NroDepend = oRsPlano.Fields("finNroDependente").Value
                                        .TotalSet = False
                                        .MontaSet()

                                        If oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then
                                            With oEsoS2299RemRecPlSauOpDep
                                                .DataGeracao = dtGeracao
                                                .HoraGeracao = sHrGeracao
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = lCompetFiltro
                                                .ideRecPgto = sIdeRecPgto
                                                Select Case Val(0 & oRs.Fields("grpESTipoRecolhimento").Value)
                                                    Case 11, 21, 22, 23
                                                        .ideEstabLotTpInsc = 3
                                                        .ideEstabLotNrInsc = oRs.Fields("grpCodCAEPF").Value
                                                    Case 24
                                                        .ideEstabLotTpInsc = 2 ' CPF
                                                        .ideEstabLotNrInsc = oRs.Fields("filCPFNumero").Value
                                                    Case 3
                                                        .ideEstabLotTpInsc = 4
                                                        .ideEstabLotNrInsc = oRs.Fields("grpCodCEIRecolhCEI").Value
                                                    Case Else
                                                        .ideEstabLotTpInsc = 1
                                                        .ideEstabLotNrInsc = oRs.Fields("filCGCCompleto").Value
                                                End Select
                                                If iOrigLotacTrib = 1 Then
                                                    .ideEstabLotCodLotacao = oRs.Fields("fihCodLotacao").Value
                                                Else
                                                    .ideEstabLotCodLotacao = oRs.Fields("fihCodGRPS").Value
                                                End If
                                                .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                                .cnpjOper = "" & oRsPlano.Fields("prsCGCCompleto").Value
                                                .NroSeq = oRsPlano.Fields("finNroDependente").Value
                                                .dtNasctoDep = oDep.DataNascDep
                                                .tpDep = oDep.ESTpDepESocial
                                                .cpfDep = oDep.CPFNumeroDigito
                                                ' The dependent name is limited to 70 characters,
                                                ' and the amount uses the same sum of monthly value
                                                ' and co-participation as the holder.
                                                .nmDep = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 70)
                                                If Not IsDBNull(oRsPlano.Fields("VlrCoParticipacao").Value) Then
                                                    .vlrPgDep = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("ValorMonetario").Value)) + CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("VlrCoParticipacao").Value)), "##0.0000", 0, 0), 2)
                                                Else
                                                    .vlrPgDep = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(oRsPlano.Fields("ValorMonetario").Value)), "##0.0000", 0, 0), 2)
                                                End If
                                                If Not .BuscaChave() Then
                                                    .Salva(1)
                                                End If
                                            End With
                                        End If
                                    End With

                                    oRsPlano.MoveNext()
                                Loop
                            End If
                            ' After all dependents of one operator, the outer cursor moves to the
                            ' next operator CNPJ.
                            oRsOper.MoveNext()
                        Loop

                        'BLOCO QUE VERIFICA RETROATIVIDADES DE ACORDO COLETIVO DE TRABALHO RESULTANTES DO CALCULO DE RESCISÃO
                        If Not (oRs.Fields("tppESTpRegimePrev").Value <> 1) Then

                            ' Retroactive agreement block for regime 1, which is what the double
                            ' negation above tests. sCampos and sSqlCompl are reassigned here; the
                            ' main recordset was already opened, so this does not change it.
                            sCampos = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, "
                            sCampos = sCampos & " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig  "

                            sSqlCompl = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                            sSqlCompl = sSqlCompl & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                            sSqlCompl = sSqlCompl & " AND tppCodTipoPessoa=fihTipoPessoa"
                            sFiltroAcordo = ""
                            ' The agreement filter takes this person's headers whose calculation
                            ' parameters name the current competence, sheet, start date and
                            ' characteristic in any of the three consolidated slots.
                            sFiltroAcordo = sFiltroAcordo & " AND fihCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sFiltroAcordo = sFiltroAcordo & " AND ((pclESDataCompetenciaCons = " & oRs.Fields("fihDataCompet").Value
                            sFiltroAcordo = sFiltroAcordo & " AND pclESCodFolhaCons = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
                            sFiltroAcordo = sFiltroAcordo & " AND pclESInicVigenciaCons = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sFiltroAcordo = sFiltroAcordo & " AND pclESCaracFolhaCons = " & oRs.Fields("fihCaracFolha").Value & ") OR "
                            sFiltroAcordo = sFiltroAcordo & " (pclESDataCompetenciaCons1 = " & oRs.Fields("fihDataCompet").Value
                            sFiltroAcordo = sFiltroAcordo & " AND pclESCodFolhaCons1 = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
16425:                      sFiltroAcordo = sFiltroAcordo & " AND pclESInicVigenciaCons1 = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
16430:                      sFiltroAcordo = sFiltroAcordo & " AND pclESCaracFolhaCons1 = " & oRs.Fields("fihCaracFolha").Value & ") OR "
16435:                      sFiltroAcordo = sFiltroAcordo & " (pclESDataCompetenciaCons2 = " & oRs.Fields("fihDataCompet").Value
                            sFiltroAcordo = sFiltroAcordo & " AND pclESCodFolhaCons2 = '" & oRs.Fields("fihTipoFolhaSecund").Value & "'"
16445:                      sFiltroAcordo = sFiltroAcordo & " AND pclESInicVigenciaCons2 = " & CR77Lib.oLib.CR_FormatData(oRs.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
16450:                      sFiltroAcordo = sFiltroAcordo & " AND pclESCaracFolhaCons2 = " & oRs.Fields("fihCaracFolha").Value & "))"
16455:                      sOrderBy = " ORDER BY fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihTipoFolha, fihTipoFolhaSecund, "
                            sOrderBy = sOrderBy & " fihDiaInicVigenciaOrig ASC"
                            ' This query reuses sTabelas and sWhere from the main query, so the
                            ' rescission date, sheet and list filters also apply to the
                            ' retroactive rows.
                            oRsAcordo = CR77LibLogin.HSIS.BDConexao.Execute(sCampos & sTabelas & sWhere & sSqlCompl & sFiltroAcordo & sOrderBy, , 0)
                            Do Until oRsAcordo.EOF
                                ' Agreements missing either the original start day or the
                                ' agreement date are passed over.
                                If Not IsDBNull(oRsAcordo.Fields("fihDiaInicVigenciaOrig").Value) AndAlso Not IsDBNull(oRsAcordo.Fields("fihESDtAcordo").Value) Then
                                    sCampos = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"

                                    sSqlCompl = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                                    sSqlCompl = sSqlCompl & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                                    sSqlCompl = sSqlCompl & " AND tppCodTipoPessoa=fihTipoPessoa"
                                    sSqlCompl = sSqlCompl & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(oRsAcordo.Fields("fihESDtAcordo").Value, CR77LibLogin.HSIS.BDClasse)
                                    sSqlCompl = sSqlCompl & " AND fihESTpAcordo = " & oRsAcordo.Fields("fihESTpAcordo").Value
                                    sSqlCompl = sSqlCompl & " AND fihTipoFolha = '" & oRsAcordo.Fields("fihTipoFolha").Value & "'"
                                    sSqlCompl = sSqlCompl & " AND fihTipoFolhaSecund = '" & oRsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSqlCompl = sSqlCompl & " AND fihDiaInicVigenciaOrig =  " & oRsAcordo.Fields("fihDiaInicVigenciaOrig").Value

                                    sOrderBy = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"
                                    ' For each agreement, the distinct original competences and
                                    ' start dates are listed in ascending order. Each one then
                                    ' drives its own header query below.
                                    oRsCompetOrig = CR77LibLogin.HSIS.BDConexao.Execute(sCampos & sTabelas & sWhere & sSqlCompl & sFiltroAcordo & sOrderBy, , 0)
                                    If oRsCompetOrig.EOF Then Exit Do
                                    Do Until oRsCompetOrig.EOF
                                        ' Full header rows for one original period are fetched,
                                        ' joining the GPS through fihCodGPSOrig instead of the
                                        ' current GPS code.
                                        sCampos = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                                        sSqlCompl = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                                        sSqlCompl = sSqlCompl & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                                        sSqlCompl = sSqlCompl & " AND tppCodTipoPessoa=fihTipoPessoa"
                                        sSqlCompl = sSqlCompl & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(oRsAcordo.Fields("fihESDtAcordo").Value, CR77LibLogin.HSIS.BDClasse)
                                        sSqlCompl = sSqlCompl & " AND fihESTpAcordo = " & oRsAcordo.Fields("fihESTpAcordo").Value
                                        sSqlCompl = sSqlCompl & " AND fihTipoFolha = '" & oRsAcordo.Fields("fihTipoFolha").Value & "'"
                                        sSqlCompl = sSqlCompl & " AND fihTipoFolhaSecund = '" & oRsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
                                        sSqlCompl = sSqlCompl & " AND fihDiaInicVigenciaOrig =  " & oRsAcordo.Fields("fihDiaInicVigenciaOrig").Value
                                        sSqlCompl = sSqlCompl & " AND fihDataCompetOrig = " & oRsCompetOrig.Fields("fihDataCompetOrig").Value
                                        sSqlCompl = sSqlCompl & " AND fihDtInicVigenciaOrig = " & CR77Lib.oLib.CR_FormatData(oRsCompetOrig.Fields("fihDtInicVigenciaOrig").Value, CR77LibLogin.HSIS.BDClasse)
                                        sOrderBy = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"
                                        oRs4 = CR77LibLogin.HSIS.BDConexao.Execute(sCampos & sTabelas & sWhere & sSqlCompl & sFiltroAcordo & sOrderBy, , 0)
                                        Do Until oRs4.EOF
                                            ' The agreement type 1 to 6 maps to the letters A to
                                            ' F, and any other value becomes a single space. The
                                            ' period key joins the agreement date text, that
                                            ' letter and the receipt key.
                                            With oEsoS2299RemRecPAnt
                                                .DataGeracao = dtGeracao
                                                .HoraGeracao = sHrGeracao
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = lCompetFiltro
                                                .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                                .dtAcConv = "" & oRsAcordo.Fields("fihESDtAcordo").Value
                                                Select Case oRsAcordo.Fields("fihESTpAcordo").Value
                                                    Case 1 ' CONVENÇÃO ORIGINAL DE ABRANGÊNCIA ESTADUAL
                                                        .tpAcConv = "A"
                                                    Case 2 ' CONVENÇÃO ORIGINAL DE ABRANGÊNCIA INTERESTADUAL
                                                        .tpAcConv = "B"
                                                    Case 3 ' CONVENÇÃO ADITIVA A UMA CONVENÇÃO INICIAL
                                                        .tpAcConv = "C"
                                                    Case 4 ' CONVENÇÃO CONSOLIDADORA
                                                        .tpAcConv = "D"
                                                    Case 5 ' ACORDO COLETIVO ORIGINAL
                                                        .tpAcConv = "E"
                                                    Case 6 ' ACORDO COLETIVO ADITIVO
                                                        .tpAcConv = "F"
                                                    Case Else
                                                        .tpAcConv = " "
                                                End Select
                                                .compAcConv = oRs4.Fields("fihEScompacconv").Value
                                                .DtEfAcConv = "" & oRsAcordo.Fields("fihESDtEfAcConv").Value
                                                .dsc = CR77Lib.ESO_Valida_Texto(CStr("" & oRs4.Fields("fihESDscAcConv").Value), 255)
                                                .ideRecPgto = sIdeRecPgto
                                                .vrRec = 0
                                                .ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
                                                .ESTipoCategoria = 0 & oRs4.Fields("tppESTipoCategoria").Value
                                                .ESTipoVinculo = 0 & oRs4.Fields("tppESTipoVinculo").Value
                                                .CodCateg = "" & oRs4.Fields("fihESCodCategOrig").Value
                                                .indSimples = 0 & oRs4.Fields("fihESIndSimples").Value
                                                If oRs.Fields("tppESTpRegimePrev").Value = 1 Then
                                                    .grauExp = 0 & oRs4.Fields("fihESGrauExp").Value
                                                Else
                                                    .grauExp = 0
                                                End If
                                                .dtPgto = "" & oRs4.Fields("fihDataPagto").Value
                                            End With

                                            ' Retroactive items use the stricter rubric filter
                                            ' with no net-pay exception, so the period's vrRec
                                            ' stays at its zero start.
                                            If idUtlFichaRateio = 1 Then
                                                'BLOCO QUE VERIFICA A UTILIZAÇÃO NORMAL DA FICHA FINANCEIRA (TODOS OS DETALHES COM CODIGO FILIAL E LOTAÇÃO DO FUNCIONÁRIO )
                                                sSql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                                sSql = sSql & " WHERE finCodPessoa = " & oRs4.Fields("fihCodPessoa").Value
                                                sSql = sSql & " AND finDataCompet = " & oRs4.Fields("fihDataCompet").Value
                                                sSql = sSql & " AND finTipoFolha = '" & oRs4.Fields("fihTipoFolha").Value & "'"
                                                sSql = sSql & " AND finTipoFolhaSecund = '" & oRs4.Fields("fihTipoFolhaSecund").Value & "'"
                                                sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs4.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                sSql = sSql & " AND finCaracFolha = " & oRs4.Fields("fihCaracFolha").Value
                                                sSql = sSql & " AND finCodigoRubrica = rubCodigoRubrica"
                                                'BLOCO QUE CONTROLA GERAÇÃO DE DETALHE INVÁLIDO
                                                sSql = sSql & " AND rubESNatRub Is Not Null"
                                                sSql = sSql & " AND rubESNatRub <> 0 "
                                                sSql = sSql & " AND rubESCompEvento = 1"
                                                sSql = sSql & " AND finValorMonetario > 0 "
                                                oRs1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                Do Until oRs1.EOF
                                                    With oEsoS2299RemRecItPAnt
                                                        .DataGeracao = dtGeracao
                                                        .HoraGeracao = sHrGeracao
                                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                        .Competencia = lCompetFiltro
                                                        .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                                        .ideChavePeriodo = oEsoS2299RemRecPAnt.ideChavePeriodo
                                                        ' The reference period is taken from the original
                                                        ' competence; 202403 becomes "2024-03".
                                                        .perRef = Strings.Left(CStr(oRsCompetOrig.Fields("fihDataCompetOrig").Value), 4) & "-" & Strings.Right(CStr(oRsCompetOrig.Fields("fihDataCompetOrig").Value), 2)

                                                        Select Case Val(0 & oRs4.Fields("grpESTipoRecolhimento").Value)
                                                            Case 11, 21, 22, 23
                                                                .ideEstabLotTpInsc = 3
                                                                .ideEstabLotNrInsc = oRs4.Fields("grpCodCAEPF").Value
                                                            Case 24
                                                                .ideEstabLotTpInsc = 2 ' CPF
                                                                .ideEstabLotNrInsc = oRs4.Fields("filCPFNumero").Value
                                                            Case 3
                                                                .ideEstabLotTpInsc = 4
                                                                .ideEstabLotNrInsc = oRs4.Fields("grpCodCEIRecolhCEI").Value
                                                            Case Else
                                                                .ideEstabLotTpInsc = 1
                                                                .ideEstabLotNrInsc = oRs4.Fields("filCGCCompleto").Value
                                                        End Select
                                                        ' The lotação comes from the original lotação or
                                                        ' original GPS fields, following the same
                                                        ' iOrigLotacTrib rule as the current items.
                                                        If iOrigLotacTrib = 1 Then
                                                            .ideEstabLotCodLotacao = oRs4.Fields("fihCodLotacaoOrig").Value
                                                        Else
                                                            .ideEstabLotCodLotacao = oRs4.Fields("fihCodGPSOrig").Value
                                                        End If
                                                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                        .codRubr = oRs1.Fields("finCodigoRubrica").Value
                                                        .ideTabRubr = "HUMARUBR"

                                                        'BASECALC É RUBRICA QUE DEFINE BASE PARA OUTRAS RUBRICAS
                                                        If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESRefDivCHDia").Value) = 1 Then
                                                            dBaseCalc = CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value)
                                                            dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dBaseCalc / oRs.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                                        Else
                                                            dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
                                                        End If
                                                        If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimFator").Value) = 1 Then
                                                            'Com indicação de fator, o campo qtdRubr recebe valor proporcional
                                                            .fatorRubr = dBaseCalc
                                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                        ElseIf CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimVlUnit").Value) = 1 Then
                                                            'Com indicação de vlr. unitário, o campo qtdRubr recebe valor proporcional
                                                            .vrUnit = dBaseCalc
                                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                        Else
                                                            .qtdRubr = dBaseCalc
                                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                        End If
                                                        .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                                        .SalvaDireto(1)
                                                    End With
                                                    oRs1.MoveNext()
                                                Loop
                                                ' A single closing call with 9 follows all items of
                                                ' this header row in direct mode.
                                                oEsoS2299RemRecItPAnt.SalvaDireto(9)
                                            Else
                                                'BLOCO QUE VERIFICA A UTILIZAÇÃO DE RATEIO DA FICHA FINANCEIRA (DETALHES SEM CODIGO FILIAL E LOTAÇÃO)
                                                'verifica rateios areais
                                                sSql = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                                ' Apportionment mode for retroactive rows. Distinct
                                                ' filial and lotação pairs are read for the original
                                                ' header row, and a GPS lookup failure abandons the
                                                ' rest of the current main row.
                                                sSql = sSql & " WHERE rtlCodPessoa = " & oRs4.Fields("fihCodPessoa").Value
                                                sSql = sSql & " AND rtlCodEmpresa = '" & oRs4.Fields("fihCodEmpresa").Value & "'"
                                                sSql = sSql & " AND rtlNroFilial = " & oRs4.Fields("fihNroFilial").Value
                                                sSql = sSql & " AND rtlDataCompet = " & oRs4.Fields("fihDataCompet").Value
                                                sSql = sSql & " AND rtlTipoFolha = '" & oRs4.Fields("fihTipoFolha").Value & "'"
                                                sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs4.Fields("fihTipoFolhaSecund").Value & "'"
                                                sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs4.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                sSql = sSql & " AND rtlCaracFolha = " & oRs4.Fields("fihCaracFolha").Value
                                                oRsRateio = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                If Not oRsRateio.EOF Then
                                                    If iMetodoRateio = 1 Then
                                                        'Carrega dados de GPS (explode Lotação da Ficha X Tabela Lotação X )
17190:                                                  sSql = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                                        sSql = sSql & " WHERE GPS_MAPA.CodEmpresa = '" & oRs4.Fields("fihCodEmpresa").Value & "'"
                                                        sSql = sSql & " AND GPS_MAPA.NroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
                                                        sSql = sSql & " AND GPS_MAPA.CodLotacao = '" & oRsRateio.Fields("rtlCodLotacao").Value & "'"
                                                        sSql = sSql & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                                        sSql = sSql & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                                        sSql = sSql & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                                        sSql = sSql & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                                                        oRsGps = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                        If oRsGps.EOF Then
                                                            VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & oRs4.Fields("fihCodEmpresa").Value & "/" & oRsRateio.Fields("rtlNroFilial").Value & "/" & oRsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                                            GoTo LbNxCodPessoa
                                                        End If
                                                    Else
                                                        'Carrega dados da empresa/filial de RATEIO_LOTAC diretamente no cód. da GPS
                                                        sSql = "SELECT * FROM GPRS, FILIAL "
                                                        sSql = sSql & " WHERE GPRS.grpCodEmpresa = '" & oRs4.Fields("fihCodEmpresa").Value & "'"
                                                        sSql = sSql & " AND GPRS.grpCodGRPS = " & oRsRateio.Fields("rtlCodLotacao").Value
                                                        sSql = sSql & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
                                                        sSql = sSql & " AND FILIAL.filNroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
                                                        oRsGps = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                        If oRsGps.EOF Then
                                                            VB6Methods.MsgBox6("GPS inexistente! Empresa/filial/lotação (" & oRs4.Fields("fihCodEmpresa").Value & "/" & oRsRateio.Fields("rtlNroFilial").Value & "/" & oRsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                                            GoTo LbNxCodPessoa
                                                        End If
                                                    End If
17255:
                                                End If
17260:                                          Do Until oRsRateio.EOF
                                                    ' The rubric query of each pair mirrors the direct
                                                    ' retroactive filter and reads amounts from the
                                                    ' apportionment table.
                                                    sSql = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                                    sSql = sSql & " WHERE rtlCodPessoa = " & oRs4.Fields("fihCodPessoa").Value
                                                    sSql = sSql & " AND rtlCodEmpresa = '" & oRs4.Fields("fihCodEmpresa").Value & "'"
                                                    sSql = sSql & " AND rtlNroFilial = " & oRsRateio.Fields("rtlNroFilial").Value
17285:                                              sSql = sSql & " AND rtlCodLotacao = '" & oRsRateio.Fields("rtlCodLotacao").Value & "'"
17290:                                              sSql = sSql & " AND rtlDataCompet = " & oRs4.Fields("fihDataCompet").Value
                                                    sSql = sSql & " AND rtlTipoFolha = '" & oRs4.Fields("fihTipoFolha").Value & "'"
                                                    sSql = sSql & " AND rtlTipoFolhaSecund = '" & oRs4.Fields("fihTipoFolhaSecund").Value & "'"
                                                    sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(oRs4.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                    sSql = sSql & " AND rtlCaracFolha = " & oRs4.Fields("fihCaracFolha").Value
                                                    sSql = sSql & " AND rtlCodigoRubrica = rubCodigoRubrica"
                                                    'BLOCO QUE CONTROLA GERAÇÃO DE DETALHE INVÁLIDO
                                                    sSql = sSql & " AND rubESNatRub Is Not Null"
                                                    sSql = sSql & " AND rubESNatRub <> 0 "
                                                    sSql = sSql & " AND rubESCompEvento = 1"
                                                    sSql = sSql & " AND rtlValorMonetario > 0 "
                                                    oRs1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                    Do Until oRs1.EOF
                                                        With oEsoS2299RemRecItPAnt
                                                            .DataGeracao = dtGeracao
                                                            .HoraGeracao = sHrGeracao
                                                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                            .Competencia = lCompetFiltro
                                                            .chvIdentificacao = oRs.Fields("fihCodPessoa").Value
                                                            .ideChavePeriodo = oEsoS2299RemRecPAnt.ideChavePeriodo
                                                            .perRef = Strings.Left(CStr(oRsCompetOrig.Fields("fihDataCompetOrig").Value), 4) & "-" & Strings.Right(CStr(oRsCompetOrig.Fields("fihDataCompetOrig").Value), 2)

                                                            Select Case Val(0 & oRsGps.Fields("grpESTipoRecolhimento").Value)
                                                                Case 11, 21, 22, 23
                                                                    .ideEstabLotTpInsc = 3
                                                                    .ideEstabLotNrInsc = oRsGps.Fields("grpCodCAEPF").Value
                                                                Case 24
                                                                    .ideEstabLotTpInsc = 2 ' CPF
                                                                    .ideEstabLotNrInsc = oRsGps.Fields("filCPFNumero").Value
                                                                Case 3
                                                                    .ideEstabLotTpInsc = 4
                                                                    .ideEstabLotNrInsc = oRsGps.Fields("grpCodCEIRecolhCEI").Value
                                                                Case Else
                                                                    .ideEstabLotTpInsc = 1
                                                                    .ideEstabLotNrInsc = oRsGps.Fields("filCGCCompleto").Value
                                                            End Select
                                                            .ideEstabLotCodLotacao = oRs1.Fields("rtlCodLotacao").Value
                                                            .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                            .codRubr = oRs1.Fields("rtlCodigoRubrica").Value
                                                            .ideTabRubr = "HUMARUBR"
                                                            'BASECALC É RUBRICA QUE DEFINE BASE PARA OUTRAS RUBRICAS
                                                            If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESRefDivCHDia").Value) = 1 Then
                                                                dBaseCalc = CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value)
                                                                dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dBaseCalc / oRs.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                                            Else
                                                                dBaseCalc = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorReferencia").Value), "##0.00", 0, 0), 2)
                                                            End If
                                                            If CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimFator").Value) = 1 Then
                                                                'Com indicação de fator, o campo qtdRubr recebe valor proporcional
                                                                .fatorRubr = dBaseCalc
                                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                            ElseIf CR77Lib.IsDBNullToDouble(oRs1.Fields("rubESAlimVlUnit").Value) = 1 Then
                                                                'Com indicação de vlr. unitário, o campo qtdRubr recebe valor proporcional
                                                                .vrUnit = dBaseCalc
                                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                            Else
                                                                .qtdRubr = dBaseCalc
                                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                            End If
                                                            .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(oRs1.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                                            .SalvaDireto(1)
                                                        End With
                                                        oRs1.MoveNext()
                                                    Loop
                                                    ' In this loop, the closing call with 9 runs after
                                                    ' each pair's items rather than once per header.
                                                    oEsoS2299RemRecItPAnt.SalvaDireto(9)
                                                    oRsRateio.MoveNext()
                                                Loop
                                            End If
                                            ' The retroactive period is written after its items,
                                            ' once per key.
                                            With oEsoS2299RemRecPAnt
                                                If Not .BuscaChave() Then
                                                    .Salva(1)
                                                End If
                                            End With
                                            oRs4.MoveNext()
                                        Loop
                                        oRsCompetOrig.MoveNext()
                                    Loop
                                End If
                                oRsAcordo.MoveNext()
                            Loop
                        End If
' Every skip in the payroll branch lands here, so progress advances once per main row. With a step
' of 12.5, the third row shows 37.5 percent.
LbNxCodPessoa:
                        iCont = iCont + 1
                        CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ..."
                        CR77Lib.oProgresso.CR_SetProgresso("Desligamento (S-2299)...", iCont * PercProgresso)
                        ' DoEvents6 lets the form repaint between rows, while the disabled button
                        ' blocks a second click.
                        VB6Methods.DoEvents6()
                        oRs.MoveNext()
                    Loop
                End If
            End If

            'GRAVA Texto no Log
            txeCompet.Text = ""
            ' The processed competence text is copied into txeCompet for display.
            txeCompet.Text = txeCompetFiltro.Text

            ' The generation stamp line is written only when at least one header was saved, but
            ' the total line is written in every case.
            If totalRegins <> 0 Then
                oResumo.CR_GravaTexto("Geração " & dtGeracao & " - " & sHrGeracao)
                oResumo.CR_GravaTexto(" ")
            End If
            oResumo.CR_GravaTexto("Total de Registros Processados...........: " & totalRegins)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
            ' The summary is shown before the file handle check and the release of oResumo.
            oResumo.CR_ExibeResumo(True)

            If iNumArquivo <> 0 Then
                VB6FileMethods.FileClose6(iNumArquivo)
            End If
            oResumo = Nothing

            ' The jump leaves the Try block, so Finally runs before control reaches the end label.
            GoTo LbCancela

        Catch ex As Exception
            ' Any exception shows its message and stack trace. Records saved before the error stay
            ' in place, since nothing in this handler undoes them.
            System.Windows.Forms.MessageBox.Show(ex.Message & " - " & ex.StackTrace, "Desligamento (S-2299)", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        Finally
            ' Finally runs after normal completion, early exits, cancels and errors alike. It
            ' re-enables the button, ends the progress window and resets the pointer.
            cmdAtualizacao.Enabled = True
            CR77Lib.oProgresso.CR_Termina()
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

' Cancel target; nothing runs after it, so every jump here ends the handler.
LbCancela:
17800:
17805:
    End Sub

End Class
