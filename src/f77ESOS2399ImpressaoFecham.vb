' Prints or exports remuneration events from ESO_S2399_REMUN for the competence typed on the form.
' Unless the individual option is chosen, sImprime first marks each CPF's rows: the newest
' exported row gets UltEvtCompet 2 when it has a non-blank receipt and 1 when it has none, and
' every other row of that CPF gets 0. Options 0 and 1 then print a report filtered by those marks,
' and the individual option filters by the CPF set through the person selector. The export option
' instead writes a semicolon-separated file that sets rubric totals from the rows marked 2 against
' the values stored in ESO_S5001_BASETRAB under the same receipt, in two passes over the same
' rows: the first collects the columns, the second writes the header and the lines.
' fBuscaProcessoRubrica, cached per rubric code, decides how rubric codes 91 to 98 are bucketed.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Form state is shared between events: the selector event fills sCodCPF, sImprime fills
''' iFilialResp and the rubric fields, and fBuscaProcessoRubrica keeps its answers in vProcessoRub
''' for the life of the form.
''' </summary>
Friend Class f77ESOS2399ImpressaoFecham

   Inherits VBLibrary.VB6Form

   ''' <summary>
   ''' Report manager used only by the report path; Form_Load replaces this instance with a new one
   ''' before any print can run.
   ''' </summary>
   Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios = New CRRelMgr80.CRGerenciadorRelatorios
   ''' <summary>
   ''' CPF of the person picked in the selector, empty until a pick is made; the individual report
   ''' filters on it.
   ''' </summary>
   Dim sCodCPF As String = ""
   ''' <summary>
   ''' Branch number, taken with Val from the company parameter read in sImprime before the marking
   ''' loop, and passed to fBuscaProcessoRubrica.
   ''' </summary>
   Dim iFilialResp As Short
   ''' <summary>
   ''' Code of the current rubric item, 0 when the column is null; codes 91 to 98 are folded to 11
   ''' to 18 when the rubric has no suspending process.
   ''' </summary>
   Dim iRubESINSS As Short
   ''' <summary>
   ''' Total index chosen for the current item; 0 means no total is touched.
   ''' </summary>
   Dim iRubESINSSFN As Short
   ''' <summary>
   ''' Cache for fBuscaProcessoRubrica, indexed directly by rubric code from 0 to 5000: 0 means not
   ''' looked up, 1 True, 2 False.
   ''' </summary>
   Dim vProcessoRub(5000) As Short

   ''' <summary>
   ''' Entries for the S-2399 row being crossed, one per distinct ideChaveLocal and matricula,
   ''' filled from index 1 (index 0 stays unused); Redim6 clears it for each row, and the file gets
   ''' one line per entry.
   ''' </summary>
   Dim RegInc() As TD_RegInc

   '=========================================================================
   '=========================================================================
   '=========================================================================
   Private Sub sImprime()

10000: On Error GoTo L22

      ' Selection formula for the report path, with braces around table.field names; the export
      ' path never reaches the report, so there it stays empty.
      Dim sc As String
10010: sc = ""

      ' Progress step per row: 100 divided by the row count from the COUNT query. With 4 rows the
      ' bar reads 25, 50, 75, 100; with 3 rows CShort rounds 33.33 and 66.67 to 33 and 67. Pass 1
      ' of the crossing skips the COUNT query and reuses the value from pass 0, which is right
      ' because both passes read the same rows.
      Dim nR As Double
      ' File number from FreeFile6; it is meaningful only while bAbriuArq is True.
      Dim iArq As Short
      ' Set only after FileOpen6 returns, so the common exit closes a file only when one was
      ' opened; a dialog that raises an error or returns no name leaves it False.
      Dim bAbriuArq As Boolean
      ' Third-party slot: 1 for tpCREstab 1218-02, 2 for 1221-02, 0 for any other code, which is
      ' then not accumulated.
      Dim iTerc As Short
      ' Receives the result of the error display calls; the value is never examined.
      Dim iRet As Short

      ' In VB.NET all four names get the Recordset type. Rst holds the S-2399 rows (first the
      ' count, then the rows), RstInc the distinct establishment, lotação and key combinations of
      ' the current row, RstSE the rubric items of one combination joined to RUBRICA, and RstBase
      ' the ESO_S5001_BASETRAB rows whose nrRecArqBase equals the current row's receipt.
      Dim Rst, RstInc, RstSE, RstBase As ADODB.Recordset
      Dim sSql As String
      ' CPF of the previous row in the marking loop. The query orders by cpfTrab and then newest
      ' DataGeracao and HoraGeracao first, so the first row seen for a CPF is its newest, and only
      ' that row triggers the updates: rows A new, A old, B cause updates on the first A and on B
      ' only.
      Dim sCPFTrab As String
      ' Rows processed so far, which drives the progress bar; it is reset at the start of each
      ' crossing pass.
      Dim i As Integer
      ' Path chosen in the save dialog; an empty name ends the routine before anything is opened
      ' or changed.
      Dim sNomeArq As String
      ' First four and last two characters of the competence joined by a hyphen, so 202403 becomes
      ' 2024-03; fBuscaProcessoRubrica compares this text with dtIniValidade.
      Dim sPerComp As String

      ' All three are Boolean. bAchou tells whether a RegInc entry already matches, bAchouCPF
      ' whether a tpCR is already in CabPreenchido, and bTipoAmbInc holds fBuscaProcessoRubrica's
      ' answer for the current rubric.
      Dim bAchou, bAchouCPF, bTipoAmbInc As Boolean
      ' iLin indexes CabPreenchido and the per-slot arrays of RegInc(1), and after a For loop that
      ' finds nothing it ends one past the limit. iInd13 runs over the total indexes 1 to 100,
      ' which vTotIncid, vTotIncidRet5001, vTotIncidDifer and biRUB all share.
      Dim iLin, iInd13 As Short
      ' Flag per total index. It is set to 1 when any entry of any processed row has a nonzero own
      ' total, stored value or difference at that index, and it never goes back to 0. The header
      ' written at the start of pass 1 uses the flags gathered in pass 0 and adds five columns per
      ' flagged index to every line.
      Dim biRUB(100) As Short
      ' Up to ten tpCR codes from 'bases' rows, kept in slots 1 to 10 in the order first met
      ' during pass 0; slot 0 is unused and an empty slot ends the list. Each filled slot adds
      ' four header columns and four data columns.
      Dim CabPreenchido(10) As String
      ' Reused for the header line and then for each data line. Every data line must have as many
      ' columns as the header, which is why entries other than the first still write empty
      ' placeholders.
      Dim sLinCabPreenchido As String
      ' Crossing pass: 0 collects headers and flags without writing, 1 writes the header and the
      ' lines. The Do loop runs exactly twice unless an empty count jumps out during pass 0.
      Dim J As Short
      ' Index into RegInc. VB leaves a For counter at limit+1 when the loop ends without Exit For,
      ' so after a search with no match x is the next free index: with entries 1 and 2 and no
      ' match, x becomes 3 and RedimPreserve6 grows the array to hold it. After a match, x is the
      ' matching entry.
      Dim x As Short

10135: If Not oModObj.CR_f77ExisteColunaTabela("ESO_S2399_REMUN", "UltEvtCompet") Then
10140:    MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
10145:    Exit Sub
      End If

10155: If VB.Right(oModObj.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(oModObj.GetTextBoxValue(txeCompet)) Then
10160:    oErr.CR_Msg(535, 16, "Crítica")
10165:    Call txeCompet.SetFocus()
10170:    Exit Sub
      End If

10180: sPerComp = VB.Left(oModObj.GetTextBoxValue(txeCompet), 4) & "-" & VB.Right(oModObj.GetTextBoxValue(txeCompet), 2)

10185: If optOpc(3).Value Then

10190:    bAbriuArq = False

10195:    With oCmdDialog
10200:       .DialogTitle = "Salva arquivo como"
10205:       .Filter = "(*.txt)|*.txt|(*.csv)|*.csv"
10210:       .InitDir = HSIS.DiretorioTemp
10215:       .FileName = "E_" & HSIS.CodEmpresa & "_ArqS2399xS5001_" & oModObj.GetTextBoxValue(txeCompet)
10220:       .CancelError = True
10225:       .FilterIndex = 2
10230:       .Action = 2

10235:       sNomeArq = .FileName

10240:       If sNomeArq = "" Then
10245:          Exit Sub
            End If

10255:       iArq = FreeFile6(0)

10260:       FileOpen6(iArq, sNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

10265:       bAbriuArq = True

         End With

      End If

10280: Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

10285: If Not optOpc(2).Value Then

10290:    With oProgresso
10295:       .CR_iAtivaGlobal = False 'TRUE = Ativa indicador de progressão integrada na tela do SoC.
10300:       .CR_iPermiteInterromper = False
10305:       .CR_iTituloJanela = "Verificação Eventos Remuneração Trabalhador"
10310:       .CR_iTituloProcesso = "Processando..."
         End With

10320:    iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

10325:    sSql = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2399_REMUN"
10330:    sSql = sSql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
10335:    sSql = sSql & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
10340:    sSql = sSql & " AND Exportado = 'S'"
10345:    sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial

10350:    Rst = HSIS.BDConexao.Execute(sSql)

10355:    If Rst.EOF Then
10360:       GoTo L20
         End If

10370:    If Rst.Fields("TtCpf").Value = 0 Then
10375:       MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
10380:       oProgresso.CR_Termina()
10385:       GoTo L20
         End If

10395:    nR = (100 / Rst.Fields("TtCpf").Value)

10400:    sSql = "SELECT * FROM ESO_S2399_REMUN"
10405:    sSql = sSql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
10410:    sSql = sSql & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
10415:    sSql = sSql & " AND Exportado = 'S'"
10420:    sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
10425:    sSql = sSql & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"

10430:    Rst = HSIS.BDConexao.Execute(sSql)

10435:    i = 0
10440:    sCPFTrab = ""

10445:    Do While Not Rst.EOF

10450:       If Rst.Fields("cpfTrab").Value <> sCPFTrab Then

               'ATUALIZA SITUACAO DA EXPORTACAO

10455:          sSql = "UPDATE ESO_S2399_REMUN SET "
10460:          sSql = sSql & "UltEvtCompet = 0"
10465:          sSql = sSql & " WHERE "
10470:          sSql = sSql & " CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
10475:          sSql = sSql & " AND Competencia = " & Rst.Fields("Competencia").Value
10480:          sSql = sSql & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
10485:          sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial

10490:          HSIS.BDConexao.Execute(sSql)

10495:          If Not IsDBNull(Rst.Fields("nrReciboRetorno").Value) AndAlso Trim(Rst.Fields("nrReciboRetorno").Value) <> "" Then
10500:             sSql = "UPDATE ESO_S2399_REMUN SET "
10505:             sSql = sSql & "UltEvtCompet = 2"
10510:             sSql = sSql & " WHERE "
10515:             sSql = sSql & " DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
10520:             sSql = sSql & " AND HoraGeracao ='" & Rst.Fields("HoraGeracao").Value & "'"
10525:             sSql = sSql & " AND CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
10530:             sSql = sSql & " AND Competencia = " & Rst.Fields("Competencia").Value
10535:             sSql = sSql & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
10540:             sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial

10545:             HSIS.BDConexao.Execute(sSql)
               Else
10555:             sSql = "UPDATE ESO_S2399_REMUN SET "
10560:             sSql = sSql & "UltEvtCompet = 1"
10565:             sSql = sSql & " WHERE "
10570:             sSql = sSql & " DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
10575:             sSql = sSql & " AND HoraGeracao ='" & Rst.Fields("HoraGeracao").Value & "'"
10580:             sSql = sSql & " AND CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
10585:             sSql = sSql & " AND Competencia = " & Rst.Fields("Competencia").Value
10590:             sSql = sSql & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
10595:             sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial

10600:             HSIS.BDConexao.Execute(sSql)
               End If

10610:          sCPFTrab = Rst.Fields("cpfTrab").Value
            End If

10620:       i = i + 1
10625:       oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", CShort(i * nR))
10630:       Rst.MoveNext()

         Loop

10640:    oProgresso.CR_Termina()

      End If

10650: If Not optOpc(3).Value Then
10655:    GoTo L18
      End If

10665: For iInd13 = 1 To 100
10670:    biRUB(iInd13) = 0
      Next

10680: J = 0

10685: Do

10690:    If J = 1 Then
10695:       With oProgresso
10700:          .CR_iAtivaGlobal = False 'TRUE = Ativa indicador de progressão integrada na tela do SoC.
10705:          .CR_iPermiteInterromper = False
10710:          .CR_iTituloJanela = "Geração Cruzamento S-2399 x S-5001"
10715:          .CR_iTituloProcesso = "Processando..."
            End With

10725:       i = 0

10730:       sLinCabPreenchido = "Empresa;NroFilial;Competencia;CPF;Nome;ID;Nro.Recibo"

10735:       For iLin = 1 To 10
10740:          If CabPreenchido(iLin) <> "" Then
10745:             sLinCabPreenchido = sLinCabPreenchido & ";Codigo Receita; Valor Contrib.;Valor Desconto;Diferença"
               End If
            Next

10760:       sLinCabPreenchido = sLinCabPreenchido & ";Inscr.Estabelecimento; Cod.Lotacao; Matr.eSocial;Matr.Humanus"

10765:       For iInd13 = 1 To 100
10770:          If biRUB(iInd13) = 1 Then
10775:             sLinCabPreenchido = sLinCabPreenchido & ";Ind.13;Tp.Valor " & iInd13 & ";Valor Humanus; Valor eSocial; Diferença"
               End If
            Next

10790:       sLinCabPreenchido = sLinCabPreenchido & ";Terc.1218-02;Vlr.Contr.;Vlr.Descontado"
10795:       sLinCabPreenchido = sLinCabPreenchido & ";Terc.1221-02;Vlr.Contr.;Vlr.Descontado"

10800:       FilePrintLine6(iArq, sLinCabPreenchido)

         Else
10810:       With oProgresso
10815:          .CR_iAtivaGlobal = False 'TRUE = Ativa indicador de progressão integrada na tela do SoC.
10820:          .CR_iPermiteInterromper = False
10825:          .CR_iTituloJanela = "Geração Cruzamento S-2399 x S-5001"
10830:          .CR_iTituloProcesso = "Processando..."
            End With
10840:       i = 0

         End If

10850:    If J = 0 Then
10855:       sSql = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2399_REMUN"
10860:       sSql = sSql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
10865:       sSql = sSql & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
10870:       sSql = sSql & " AND Exportado = 'S'"
10875:       sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
10880:       sSql = sSql & " AND UltEvtCompet = 2"

10885:       Rst = HSIS.BDConexao.Execute(sSql)

10890:       If Rst.EOF Then
10895:          GoTo L20
            End If

10905:       If Rst.Fields("TtCpf").Value = 0 Then
10910:          MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
10915:          oProgresso.CR_Termina()
10920:          GoTo L20
            End If

10930:       nR = (100 / Rst.Fields("TtCpf").Value)
         End If

10940:    sSql = "SELECT * FROM ESO_S2399_REMUN"
10945:    sSql = sSql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
10950:    sSql = sSql & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
10955:    sSql = sSql & " AND Exportado = 'S'"
10960:    sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
10965:    sSql = sSql & " AND UltEvtCompet = 2"
10970:    sSql = sSql & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"

10975:    Rst = HSIS.BDConexao.Execute(sSql)

10980:    While Not Rst.EOF()

10985:       Redim6(RegInc, 0, 0)

10990:       sSql = "SELECT DISTINCT RECIT.ideEstabLotTpInsc, RECIT.ideEstabLotNrInsc,  "
10995:       sSql = sSql & " RECIT.ideEstabLotCodLotacao, REC.chvIdentificacao"
11000:       sSql = sSql & " FROM ESO_S2399_REMUN_REC REC, ESO_S2399_REMUN_REC_ITENS RECIT"
11005:       sSql = sSql & " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
11010:       sSql = sSql & " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'"
11015:       sSql = sSql & " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'"
11020:       sSql = sSql & " AND REC.chvIdentificacao = '" & Rst.Fields("chvIdentificacao").Value & "'"
11025:       sSql = sSql & " AND REC.Competencia = " & Rst.Fields("Competencia").Value

11030:       sSql = sSql & " AND REC.DataGeracao = RECIT.DataGeracao"
11035:       sSql = sSql & " AND REC.HoraGeracao = RECIT.HoraGeracao"
11040:       sSql = sSql & " AND REC.CodEmpresa = RECIT.CodEmpresa"
11045:       sSql = sSql & " AND REC.Competencia = RECIT.Competencia"
11050:       sSql = sSql & " AND REC.chvIdentificacao = RECIT.chvIdentificacao"
11055:       sSql = sSql & " AND REC.ideRecPgto = RECIT.ideRecPgto"

11060:       RstInc = HSIS.BDConexao.Execute(sSql)

11065:       Do While Not RstInc.EOF()

11070:          sSql = "SELECT REC.*, RECIT.*, rubESINSS, rubTipo, rubESInformativa, rubCodigoRubrica, REC.grauExp"
11075:          sSql = sSql & " FROM ESO_S2399_REMUN_REC REC, ESO_S2399_REMUN_REC_ITENS RECIT, RUBRICA"
11080:          sSql = sSql & " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
11085:          sSql = sSql & " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'"
11090:          sSql = sSql & " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'"
11095:          sSql = sSql & " AND REC.Competencia = " & Rst.Fields("Competencia").Value

11100:          sSql = sSql & " AND REC.DataGeracao = RECIT.DataGeracao"
11105:          sSql = sSql & " AND REC.HoraGeracao = RECIT.HoraGeracao"
11110:          sSql = sSql & " AND REC.CodEmpresa = RECIT.CodEmpresa"
11115:          sSql = sSql & " AND REC.Competencia = RECIT.Competencia"
11120:          sSql = sSql & " AND REC.chvIdentificacao = RECIT.chvIdentificacao"
11125:          sSql = sSql & " AND REC.ideRecPgto = RECIT.ideRecPgto"

11130:          sSql = sSql & " AND RECIT.codRubr = rubCodigoRubrica"
11135:          sSql = sSql & " AND RECIT.ideEstabLotTpInsc = " & RstInc.Fields("ideEstabLotTpInsc").Value
11140:          sSql = sSql & " AND RECIT.ideEstabLotNrInsc = '" & RstInc.Fields("ideEstabLotNrInsc").Value & "'"
11145:          sSql = sSql & " AND RECIT.ideEstabLotCodLotacao = '" & RstInc.Fields("ideEstabLotCodLotacao").Value & "'"
11150:          sSql = sSql & " AND RECIT.chvIdentificacao = '" & RstInc.Fields("chvIdentificacao").Value & "'"

11155:          RstSE = HSIS.BDConexao.Execute(sSql)

11160:          Do While Not RstSE.EOF()

11165:             bAchou = False

11170:             For x = 1 To UBound6(RegInc, 1)
11175:                If RstSE.Fields("ideChaveLocal").Value = RegInc(x).vChaveLoc And "" & Rst.Fields("matricula").Value = RegInc(x).vmatricula Then
11180:                   bAchou = True 'Já está sendo tratado o trabalhador com registros anteriores de remuneração
11185:                   Exit For
                     End If
                  Next

11200:             If Not bAchou Then

11205:                RedimPreserve6(RegInc, 0, x)

11210:                RegInc(x).vCodEmpresa = HSIS.CodEmpresa
11215:                RegInc(x).vNroFilial = Rst.Fields("NroFilial").Value
11220:                RegInc(x).vCompet = Rst.Fields("Competencia").Value
11225:                RegInc(x).vIndApur = 0
11230:                RegInc(x).vCpf = Rst.Fields("cpfTrab").Value
11235:                RegInc(x).vnomeTrab = Rst.Fields("nomeTrab").Value
                     ' Event id and receipt come from the S-2399 row and repeat on every line
                     ' written for that row.
                     RegInc(x).vidEvento = Rst.Fields("idEvento").Value
                     ' Rows reach the crossing only with UltEvtCompet = 2, and the marking loop
                     ' sets that value only for a row with a non-blank receipt.
                     RegInc(x).vnrReciboRetorno = Rst.Fields("nrReciboRetorno").Value

11240:                RegInc(x).vTpInsc = RstSE.Fields("ideEstabLotTpInsc").Value
11245:                RegInc(x).vNrInsc = RstSE.Fields("ideEstabLotNrInsc").Value
11250:                RegInc(x).vCodLot = RstSE.Fields("ideEstabLotCodLotacao").Value
11255:                RegInc(x).vChaveLoc = RstSE.Fields("ideChaveLocal").Value
11260:                RegInc(x).vmatricula = "" & Rst.Fields("matricula").Value
11265:                RegInc(x).vmatrHumanus = Rst.Fields("CodPessoa").Value
11270:                RegInc(x).vcodCateg = ""
11275:                RegInc(x).vindSimples = 0

                  End If

11285:             iRubESINSS = IIf(IsDBNull(RstSE.Fields("rubESINSS").Value), 0, RstSE.Fields("rubESINSS").Value)

11290:             bTipoAmbInc = fBuscaProcessoRubrica(HSIS.CodEmpresa, iFilialResp, sPerComp, RstSE.Fields("rubCodigoRubrica").Value)

11295:             If iRubESINSS <> 0 Then

11300:                iRubESINSSFN = 0

11305:                If Not bTipoAmbInc Then

11310:                   Select Case iRubESINSS
                           ' Without a suspending process for the rubric, codes 91 to 98 fold to
                           ' 11 to 18 in order: 93 becomes 13 and is then bucketed with 13, 14, 25
                           ' and 26. With a suspending process the codes stay as they are and fall
                           ' into the 91 to 98 cases below.
                           Case 91
11315:                         iRubESINSS = 11
                           Case 92
11325:                         iRubESINSS = 12
                           Case 93
11335:                         iRubESINSS = 13
                           Case 94
11345:                         iRubESINSS = 14
                           Case 95
11355:                         iRubESINSS = 15
                           Case 96
11365:                         iRubESINSS = 16
                           Case 97
11375:                         iRubESINSS = 17
                           Case 98
11385:                         iRubESINSS = 18
                        End Select

                     End If

11400:                Select Case iRubESINSS
                        ' The total index comes from grauExp: 0 or 1 gives 11, 2 gives 12, 3 gives
                        ' 13 and 4 gives 14. Any other grauExp leaves iRubESINSSFN at 0, so the
                        ' item adds to no total in this table.
                        Case 11, 12, 21, 22
                           If RstSE.Fields("grauExp").Value = 0 Or RstSE.Fields("grauExp").Value = 1 Then
11405:                         iRubESINSSFN = 11
                           ElseIf RstSE.Fields("grauExp").Value = 2 Then
11410:                         iRubESINSSFN = 12
                           ElseIf RstSE.Fields("grauExp").Value = 3 Then
11415:                         iRubESINSSFN = 13
                           ElseIf RstSE.Fields("grauExp").Value = 4 Then
11420:                         iRubESINSSFN = 14
                           End If
                        ' Same grauExp scale shifted to 15 to 18; code 26 with grauExp 2 goes to
                        ' 16.
                        Case 13, 14, 25, 26
                           If RstSE.Fields("grauExp").Value = 0 Or RstSE.Fields("grauExp").Value = 1 Then
11425:                         iRubESINSSFN = 15
                           ElseIf RstSE.Fields("grauExp").Value = 2 Then
11430:                         iRubESINSSFN = 16
                           ElseIf RstSE.Fields("grauExp").Value = 3 Then
11435:                         iRubESINSSFN = 17
                           ElseIf RstSE.Fields("grauExp").Value = 4 Then
11440:                         iRubESINSSFN = 18
                           End If
                        ' Codes 15 and 16 share index 19 whatever grauExp is.
                        Case 15, 16
11445:                      iRubESINSSFN = 19
                        ' Code 51 goes to index 31 whatever grauExp is.
                        Case 51
11450:                      iRubESINSSFN = 31
                        ' Reached only when fBuscaProcessoRubrica answered True. The index comes
                        ' from grauExp, not from the code, so 94 with grauExp 2 lands in 92 and 91
                        ' with grauExp 4 lands in 94.
                        Case 91, 92, 93, 94
                           If RstSE.Fields("grauExp").Value = 0 Or RstSE.Fields("grauExp").Value = 1 Then
11460:                         iRubESINSSFN = 91
                           ElseIf RstSE.Fields("grauExp").Value = 2 Then
11465:                         iRubESINSSFN = 92
                           ElseIf RstSE.Fields("grauExp").Value = 3 Then
11470:                         iRubESINSSFN = 93
                           ElseIf RstSE.Fields("grauExp").Value = 4 Then
11475:                         iRubESINSSFN = 94
                           End If
                        ' Same grauExp scale for codes 95 to 98; 95 with grauExp 3 goes to 97.
                        Case 95, 96, 97, 98
                           If RstSE.Fields("grauExp").Value = 0 Or RstSE.Fields("grauExp").Value = 1 Then
11480:                         iRubESINSSFN = 95
                           ElseIf RstSE.Fields("grauExp").Value = 2 Then
11485:                         iRubESINSSFN = 96
                           ElseIf RstSE.Fields("grauExp").Value = 3 Then
11490:                         iRubESINSSFN = 97
                           ElseIf RstSE.Fields("grauExp").Value = 4 Then
11495:                         iRubESINSSFN = 98
                           End If
                     End Select

11505:                If iRubESINSSFN <> 0 Then

11510:                   If RstSE.Fields("rubTipo").Value = "P" Then
11515:                      RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubTipo").Value = "D" Then
11525:                      RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubESInformativa").Value = 1 Then
11535:                      RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubESInformativa").Value = 2 Then
11545:                      RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        End If

11555:                   RegInc(x).vTotIncidInd13(iRubESINSSFN) = 0

11560:                   If iRubESINSS = 21 Or iRubESINSS = 22 Then
11565:                      iRubESINSSFN = 32
11570:                      If RstSE.Fields("rubTipo").Value = "P" Then
11575:                         RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                           ElseIf RstSE.Fields("rubTipo").Value = "D" Then
11585:                         RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                           ElseIf RstSE.Fields("rubESInformativa").Value = 1 Then
11595:                         RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                           ElseIf RstSE.Fields("rubESInformativa").Value = 2 Then
11605:                         RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                           End If
                        End If

11620:                   RegInc(x).vTotIncidInd13(iRubESINSSFN) = 0

                     End If

11630:                iRubESINSSFN = 0

11635:                Select Case iRubESINSS
                        ' A second table, applied after the first, whose totals take the opposite
                        ' sign: a P rubric subtracts and a D rubric adds. The codes matched here
                        ' are not matched by the first table, so each item feeds one of the two
                        ' tables, plus index 32 for codes 21 and 22.
                        Case 31, 32
11640:                      iRubESINSSFN = 21
                        Case 34
11645:                      iRubESINSSFN = 22
                        Case 35
11650:                      iRubESINSSFN = 23
                     End Select

11660:                If iRubESINSSFN <> 0 Then

11665:                   If RstSE.Fields("rubTipo").Value = "P" Then
11670:                      RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubTipo").Value = "D" Then
11680:                      RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubESInformativa").Value = 1 Then
11690:                      RegInc(x).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        ElseIf RstSE.Fields("rubESInformativa").Value = 2 Then
11700:                      RegInc(x).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstSE.Fields("vrRubr").Value)
                        End If

11710:                   RegInc(x).vTotIncidInd13(iRubESINSSFN) = 0

                     End If

                  End If

11725:             RstSE.MoveNext()

               Loop

               ' Closed before the next combination runs the item query again into the same
               ' variable.
               RstSE.Close()

11735:          RstInc.MoveNext()

            Loop

            ' Closed once every combination of the current S-2399 row has been processed.
            RstInc.Close()

            'Terceiros
11745:       sSql = "SELECT  * FROM ESO_S5001_BASETRAB"
11750:       sSql = sSql & " WHERE nrRecArqBase = '" & Rst.Fields("nrReciboRetorno").Value & "'"
11755:       sSql = sSql & " ORDER BY ChaveSequencia Asc"

11760:       RstBase = HSIS.BDConexao.Execute(sSql)

11765:       If Not RstBase.EOF Then

11770:          iLin = 0

11775:          Do While Not RstBase.EOF

11780:             Select Case RstBase.Fields("GrupoRetorno").Value

                     ' In pass 0 a tpCR not yet listed takes the first empty slot of
                     ' CabPreenchido; pass 1 only looks it up, so the slots stay the same between
                     ' passes. The amounts always go to RegInc(1), so only the first line of a row
                     ' shows them. For example, rows with tpCR K, M, K fill slots 1 and 2, and
                     ' slot 1 sums both K amounts.
                     Case "bases"
11785:                   If J = 0 Then

11790:                      bAchouCPF = False

11795:                      For iLin = 1 To 10
11800:                         If RstBase.Fields("tpCR").Value = CabPreenchido(iLin) Then
11805:                            bAchouCPF = True
11810:                            Exit For
                              End If
                           Next

11825:                      If Not bAchouCPF Then
11830:                         For iLin = 1 To 10
11835:                            If CabPreenchido(iLin) = "" Then
11840:                               CabPreenchido(iLin) = RstBase.Fields("tpCR").Value
11845:                               Exit For
                                 End If
                              Next
                           End If

                        Else

11870:                      For iLin = 1 To 10
11875:                         If RstBase.Fields("tpCR").Value = CabPreenchido(iLin) Then
11880:                            bAchouCPF = True
11885:                            Exit For
                              End If
                           Next

                        End If

11905:                   RegInc(1).vCalcCPtpCR(iLin) = RstBase.Fields("tpCR").Value
11910:                   RegInc(1).vcalcCPvrCpSeg(iLin) += oLib.CR_fFormataValor(RstBase.Fields("vrCPSeg").Value)
11915:                   RegInc(1).vcalcCPvrDescSeg(iLin) += oLib.CR_fFormataValor(RstBase.Fields("vrDescSeg").Value)

                     ' Adds the third-party amounts to the entry whose establishment type, number,
                     ' lotação and matricula all match; a row that matches no entry is left out.
                     Case "tercs"

11920:                   bAchou = False

11925:                   For x = 1 To UBound6(RegInc, 1)
11930:                      If RstBase.Fields("tpInscEstab").Value = RegInc(x).vTpInsc And _
                              RstBase.Fields("nrInscEstab").Value = RegInc(x).vNrInsc And _
                              RstBase.Fields("CodLotacao").Value = RegInc(x).vCodLot And _
                              "" & RstBase.Fields("matricula").Value = RegInc(x).vmatricula Then
11935:                         bAchou = True
11940:                         Exit For
                           End If
                        Next

11955:                   If bAchou Then

11960:                      If RstBase.Fields("tpCREstab").Value = "1218-02" Then
11965:                         iTerc = 1
                           ElseIf RstBase.Fields("tpCREstab").Value = "1221-02" Then
11975:                         iTerc = 2
                           Else
                              ' Any other tpCREstab gets no column and is not summed.
                              iTerc = 0
                           End If

                           If iTerc <> 0 Then
11985:                         RegInc(x).vCalcTerctpCR(iTerc) = RstBase.Fields("tpCREstab").Value
11990:                         RegInc(x).vCalcTercvrCsSegTerc(iTerc) += oLib.CR_fFormataValor(RstBase.Fields("vrCSSegTerc").Value)
11995:                         RegInc(x).vCalcTercvrDescTerc(iTerc) += oLib.CR_fFormataValor(RstBase.Fields("vrDescTerc").Value)
                           End If

                        End If

                     ' tpValor, converted with Val, is used as the total index, on the same 1 to
                     ' 100 scale as the rubric totals, so vTotIncidRet5001(i) lines up with
                     ' vTotIncid(i). For example, tpValor 11 with Valor 950 against a rubric total
                     ' of 1000 at index 11 later gives a difference of 50.00 and sets biRUB(11).
                     Case "basescs"

12005:                   bAchou = False

12010:                   For x = 1 To UBound6(RegInc, 1)
12015:                      If RstBase.Fields("tpInscEstab").Value = RegInc(x).vTpInsc And _
                              RstBase.Fields("nrInscEstab").Value = RegInc(x).vNrInsc And _
                              RstBase.Fields("CodLotacao").Value = RegInc(x).vCodLot And _
                              "" & RstBase.Fields("matricula").Value = RegInc(x).vmatricula Then
12020:                         bAchou = True
12025:                         Exit For
                           End If
                        Next

12040:                   If bAchou Then
12045:                      RegInc(x).vTotIncidRet5001(Val(RstBase.Fields("tpValor").Value)) += oLib.CR_fFormataValor(RstBase.Fields("Valor").Value)
                        End If

                  End Select

12060:             RstBase.MoveNext()

               Loop

            End If

            ' Closed whether or not the receipt had any rows.
            RstBase.Close()

12075:       For x = 1 To UBound6(RegInc, 1)
12080:          For iInd13 = 1 To 100
12085:             RegInc(x).vTotIncidDifer(iInd13) = Format6(RegInc(x).vTotIncid(iInd13) - RegInc(x).vTotIncidRet5001(iInd13), "#,##0.00", 0, 0)
12090:             If RegInc(x).vTotIncidDifer(iInd13) <> 0 Or _
                   RegInc(x).vTotIncid(iInd13) <> 0 Or _
                   RegInc(x).vTotIncidRet5001(iInd13) <> 0 Then
12095:                biRUB(iInd13) = 1
                  End If
               Next iInd13
            Next x

12115:       If J = 1 Then

12120:          For x = 1 To UBound6(RegInc, 1)
12125:             sLinCabPreenchido = RegInc(x).vCodEmpresa & ";" & RegInc(x).vNroFilial & ";" & RegInc(x).vCompet
12130:             sLinCabPreenchido = sLinCabPreenchido & ";" & VB.Left(Format6(RegInc(x).vCpf, "00000000000", 0, 0), 9) & "-" & VB.Right(Format6(RegInc(x).vCpf, "00000000000", 0, 0), 2)
12135:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vnomeTrab
                  ' These seven fixed columns match the first seven header names. The CPF column
                  ' before them pads the number to eleven digits and splits off the last two, so
                  ' 1234567890 prints as 012345678-90.
                  sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vidEvento
                  sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vnrReciboRetorno

12140:             If x = 1 Then
12145:                For iLin = 1 To 10
12150:                   If CabPreenchido(iLin) <> "" Then
12155:                      sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vCalcCPtpCR(iLin) & ";" & RegInc(x).vcalcCPvrCpSeg(iLin)
12160:                      sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vcalcCPvrDescSeg(iLin)
12165:                      sLinCabPreenchido = sLinCabPreenchido & ";" & Format6(RegInc(x).vcalcCPvrCpSeg(iLin) - RegInc(x).vcalcCPvrDescSeg(iLin), "#,##0.00", 0, 0)
                        End If
                     Next iLin
                  Else
12185:                For iLin = 1 To 10
12190:                   If CabPreenchido(iLin) <> "" Then
12195:                      sLinCabPreenchido = sLinCabPreenchido & ";;"
12200:                      sLinCabPreenchido = sLinCabPreenchido & ";"
12205:                      sLinCabPreenchido = sLinCabPreenchido & ";"
                        End If
                     Next iLin
                  End If

12225:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vTpInsc & "-" & RegInc(x).vNrInsc & ";" & RegInc(x).vCodLot
12230:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vmatricula & ";" & RegInc(x).vmatrHumanus

12235:             For iInd13 = 1 To 100
12240:                If biRUB(iInd13) = 1 Then
12245:                   sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vTotIncidInd13(iInd13) & ";" & iInd13 & ";" & RegInc(x).vTotIncid(iInd13)
12250:                   sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vTotIncidRet5001(iInd13) & ";" & RegInc(x).vTotIncidDifer(iInd13)
                     End If
                  Next iInd13

12265:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vCalcTerctpCR(1) & ";" & RegInc(x).vCalcTercvrCsSegTerc(1)
12270:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vCalcTercvrDescTerc(1)

12275:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vCalcTerctpCR(2) & ";" & RegInc(x).vCalcTercvrCsSegTerc(2)
12280:             sLinCabPreenchido = sLinCabPreenchido & ";" & RegInc(x).vCalcTercvrDescTerc(2)

12285:             FilePrintLine6(iArq, sLinCabPreenchido)

               Next x

            End If

12300:       i = i + 1

12305:       If J = 0 Then
12310:          oProgresso.CR_SetProgresso("Geração Cruzamento S-2399 x S-5001 Fase 1", CShort(i * nR))
            Else
12320:          oProgresso.CR_SetProgresso("Geração Cruzamento S-2399 x S-5001 Fase 2", CShort(i * nR))
            End If
12330:       Rst.MoveNext()

         End While

12340:    If J = 0 Then
12345:       J = 1
12350:       oProgresso.CR_Termina()
         Else
            ' Pass 1 is finished; leaving the loop skips the report and goes to the common exit.
            Exit Do
         End If

      Loop

12365: GoTo L20

' Report path, reached whenever the export option is off. Options 0 and 1 rely on the marks just
' refreshed by the marking loop. The remaining case filters on sCodCPF alone, without refreshing
' the marks. If Action returns False, the report's own error code and message are shown.
L18:

12380: Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

12385: sc = "{ESO_S2399_REMUN.CodEmpresa} = '" & HSIS.CodEmpresa & "'"
12390: sc = sc & " AND {ESO_S2399_REMUN.Competencia} = " & oModObj.GetTextBoxValue(txeCompet)

12395: Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 0)

12400: If optOpc(0).Value Then 'eventos enviados com sucesso
12405:    sc = sc & " AND {ESO_S2399_REMUN.UltEvtCompet} = 2"
12410:    sc = sc & " AND {ESO_S2399_REMUN.Exportado} = 'S'"
12415:    Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
12420:    Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)
      ElseIf optOpc(1).Value Then 'eventos enviados sem recibo
12430:    sc = sc & " AND {ESO_S2399_REMUN.UltEvtCompet} = 1"
12435:    sc = sc & " AND {ESO_S2399_REMUN.Exportado} = 'S'"
12440:    Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
12445:    Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)
      Else
12455:    sc = sc & " AND {ESO_S2399_REMUN.cpfTrab} = '" & sCodCPF & "'"
12460:    Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-2399)'", 1)
12465:    Report1.SetFormula("SubTitulo= 'Emissão Individual'", 2)
      End If

12475: Report1.SelectionFormula = sc

12480: Report1.ReportFileName = CR_f76MontaNomeExterno("rr2399", False, 0)

12485: If Not Report1.Action(1) Then
12490:    iRet = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
      End If

' Common exit for success, early stops and errors: it closes the export file only if one was
' opened, ends the progress window and restores the pointer.
L20:

12505: If optOpc(3).Value Then
12510:    If bAbriuArq Then FileClose6(iArq)
      End If

12520: oProgresso.CR_Termina()

12525: Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
12530: Exit Sub

' Erl() returns the numeric label of the last labelled statement that ran, and that label goes
' into the message title. Resume L20 then runs the common cleanup.
L22:
12540: iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Impressão Lin.: " & Erl(), 0)
12545: oProgresso.CR_Termina()
12550: Resume L20
12555: Resume

   End Sub
   '=========================================================================
   '=========================================================================
   '=========================================================================
   Private Function fBuscaProcessoRubrica(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pPerComp As String, ByVal pCodRubrica As Short)

      ' Returns True when the latest exported S-1010 record with a receipt for the rubric, valid
      ' from pPerComp or earlier, is not an exclusion and has any of process slots CP0–CP16 with a
      ' non-blank number and suspension code "90". The answer is cached in vProcessoRub.
      Dim sSql As String
      ' The exit block closes this recordset only when it exists and is open, because an error can
      ' arrive before it is assigned.
      Dim Rst0 As ADODB.Recordset

      On Error GoTo L2

      ' False is the answer for every path that does not set True, including errors that resume to
      ' the exit.
      fBuscaProcessoRubrica = False

      ' Cache lookup: 1 returns True and 2 returns False without a query. The key is the rubric
      ' code alone, and nothing in this class clears the cache, so the first answer for a code is
      ' reused by later calls on this form whatever company, branch or period they pass.
      If vProcessoRub(pCodRubrica) = 1 Then
         fBuscaProcessoRubrica = True
         Exit Function
      ElseIf vProcessoRub(pCodRubrica) = 2 Then
         Exit Function
      End If

      ' Only exported rows of the current environment that have a receipt and a validity start not
      ' after the period qualify; dtIniValidade is compared as text with a value such as 2024-03.
      sSql = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
      sSql = sSql & " WHERE CodEmpresa = '" & pCodEmpresa & "'"
      sSql = sSql & " AND NroFilial = " & pNroFilial
      sSql = sSql & " AND CodRubrica = " & pCodRubrica
      sSql = sSql & " AND Exportado = 'S'"
      sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
      sSql = sSql & " AND dtIniValidade <= '" & pPerComp & "'"
      sSql = sSql & " AND nroRecibo Is not Null"
      If HSIS.BDClasse <> 1 Then  'Diferente de Acess
         sSql = sSql & " AND nroRecibo <> '' "
      End If
      ' Newest generation first, so only the first returned row is examined.
      sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

      Rst0 = HSIS.BDConexao.Execute(sSql)

      ' With no qualifying row the answer is False, cached as 2.
      If Rst0.EOF Then
         fBuscaProcessoRubrica = False
         vProcessoRub(pCodRubrica) = 2
         GoTo L1
      End If

      ' An E row ends with False. An A row also sets False and 2 but falls through to the slot
      ' checks, which can still turn the answer to True.
      If Rst0.Fields("Operacao").Value = "E" Or Rst0.Fields("Operacao").Value = "A" Then
         fBuscaProcessoRubrica = False
         vProcessoRub(pCodRubrica) = 2
         If Rst0.Fields("Operacao").Value = "E" Then GoTo L1
      End If

      ' Unless a slot below matches, the answer stays False and is cached as 2.
      fBuscaProcessoRubrica = False
      vProcessoRub(pCodRubrica) = 2

      ' First of seventeen identical checks, CP0 to CP16. A non-null, non-blank process number
      ' together with a trimmed suspension code of exactly 90 makes the answer True, caches 1 and
      ' stops, so the first matching slot wins. A slot with a number but another code does not
      ' stop the search.
      If Not IsDBNull(Rst0.Fields("nrProcessoCP0").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP0").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP0").Value) Then
               If Trim(Rst0.Fields("codSuspCP0").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP1").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP1").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP1").Value) Then
               If Trim(Rst0.Fields("codSuspCP1").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP2").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP2").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP2").Value) Then
               If Trim(Rst0.Fields("codSuspCP2").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP3").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP3").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP3").Value) Then
               If Trim(Rst0.Fields("codSuspCP3").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP4").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP4").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP4").Value) Then
               If Trim(Rst0.Fields("codSuspCP4").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP5").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP5").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP5").Value) Then
               If Trim(Rst0.Fields("codSuspCP5").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP6").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP6").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP6").Value) Then
               If Trim(Rst0.Fields("codSuspCP6").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP7").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP7").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP7").Value) Then
               If Trim(Rst0.Fields("codSuspCP7").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP8").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP8").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP8").Value) Then
               If Trim(Rst0.Fields("codSuspCP8").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP9").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP9").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP9").Value) Then
               If Trim(Rst0.Fields("codSuspCP9").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP10").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP10").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP10").Value) Then
               If Trim(Rst0.Fields("codSuspCP10").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP11").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP11").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP11").Value) Then
               If Trim(Rst0.Fields("codSuspCP11").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP12").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP12").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP12").Value) Then
               If Trim(Rst0.Fields("codSuspCP12").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP13").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP13").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP13").Value) Then
               If Trim(Rst0.Fields("codSuspCP13").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP14").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP14").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP14").Value) Then
               If Trim(Rst0.Fields("codSuspCP14").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      If Not IsDBNull(Rst0.Fields("nrProcessoCP15").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP15").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP15").Value) Then
               If Trim(Rst0.Fields("codSuspCP15").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

      ' Last slot; if no slot matched, the False set before the checks stands.
      If Not IsDBNull(Rst0.Fields("nrProcessoCP16").Value) Then
         If Trim(Rst0.Fields("nrProcessoCP16").Value) <> "" Then
            If Not IsDBNull(Rst0.Fields("codSuspCP16").Value) Then
               If Trim(Rst0.Fields("codSuspCP16").Value) = "90" Then
                  fBuscaProcessoRubrica = True
                  vProcessoRub(pCodRubrica) = 1
                  GoTo L1
               End If
            End If
         End If
      End If

' Shared exit for every path, including an error that resumes here.
L1:
      If Not Rst0 Is Nothing Then
         If Rst0.State = ObjectStateEnum.adStateOpen Then
            Rst0.Close()
         End If
      End If
      Rst0 = Nothing
      Exit Function

L2:
      ' CR_TrataErros decides what follows: Retry runs the failing statement again, Ignore
      ' continues with the next statement, and any other answer goes to the exit with the value
      ' set so far. An error before the cache is written leaves the entry at 0, so the next call
      ' queries again.
      Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sBuscaProcRubrica")
         Case MsgBoxResult.Retry
            Resume
         Case MsgBoxResult.Ignore
            Resume Next
      End Select
      Resume L1
      Resume

   End Function
   ''' <summary>
   ''' Shows the selector's error under the matricula-selection title and passes the selector's Tipo
   ''' on; the return value is not used.
   ''' </summary>
   Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
      Dim nR As Short
      nR = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
   End Sub
   ''' <summary>
   ''' Runs when the selector answers. With Status True, the chosen person's CPF goes into sCodCPF
   ''' and the individual option is selected, and the report path reads that CPF as its filter.
   ''' </summary>
   Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta

      ' A failing CPF lookup is skipped, which leaves sCodCPF unchanged while the individual
      ' option is still selected.
      On Error Resume Next

      DoEvents6()
      If Status = True Then
         With Me.CRMATR1
            sCodCPF = oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
            optOpc(2).Value = True
         End With
      End If

   End Sub
   ''' <summary>
   ''' SAI unloads the form and returns at once. IMPRIME runs sImprime, which handles its own
   ''' errors. Other keys do nothing. Every path except SAI ends by restoring the default pointer,
   ''' and an error raised in this handler is shown and then resumes to that reset.
   ''' </summary>
   Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado

      Dim nR As Short

      On Error GoTo L1

      Select Case Button.Key
         Case "SAI"
            Unload6(Me)
            Exit Sub
         Case "IMPRIME"
            sImprime()
      End Select

' Reached after IMPRIME, after an unknown key, and after an error in this handler.
L0:
      Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

      Exit Sub

L1:
      nR = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
      Resume L0

   End Sub

   '=========================================================================
   '=========================================================================
   '=========================================================================
   Private Sub Form_Load() Handles MyBase.Load

      Call setaHelpContextID(Me)

      Call CR_s76CenterForm(Me)

      ' Replaces the instance created with the field, then sets the preview title used for this
      ' form's reports.
      Report1 = New CRRelMgr80.CRGerenciadorRelatorios
      Call CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")
      Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
      'Inclui Botões e Help na Barra de ferramentas
      Call CRTBAR1.CR_SetBarra("0000001")
      ' Settings for the person selector, written before CR_fStartMATRIC is called with CRMATR1;
      ' PermiteSelecao allows one person to be picked, and that pick reaches sCodCPF through the
      ' Resposta event.
      With MATRIC
         .Cadastro = 0
         .Pessoa = 0
         .Situacao = 0 '0 - Atual ou Mais Recente
         .PermiteSelecao = True 'permite selecionar individualmente
         .TituloQuadro = "Seleção Individual"
      End With
      Call CRLibMatric.CR_fStartMATRIC(CRMATR1)

   End Sub
   Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

   End Sub
   ''' <summary>
   ''' Once the form is first shown, it resizes to fit its controls, growing or shrinking as needed.
   ''' </summary>
   Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
      Me.AutoSize = True
      Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
   End Sub

End Class
