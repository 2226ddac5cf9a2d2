' Prints S-2299 remuneration reports and writes a semicolon-separated file that crosses S-2299
' incidence totals against S-5001 returned bases, all for the competence typed in txeCompet. A
' toolbar click calls sImprime. Unless the individual option is chosen, sImprime first marks the
' newest export of each worker in ESO_S2299_REMUN through UltEvtCompet: 2 with a receipt, 1
' without, 0 for older rows. For the file option it then runs two passes over the receipted rows,
' fills RegInc per worker and lotação, and writes a header and rows; for the other options it
' hands a selection formula to Report1. fBuscaProcessoRubrica runs for each rubric line, decides
' whether the rubric's S-1010 record carries a suspension process, and caches the answer in
' vProcessoRub. The matricula selector sets sCodCPF and switches to the individual option.
Imports VBLibrary
'***** Fonte: f77ESOS2299ImpressaoFecham.frm
Partial Class f77ESOS2299ImpressaoFecham
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Report manager that prints rr2299. Form_Load replaces this instance. Before each run,
    ''' sImprime logs it on to the server and sets its title formulas and selection formula.
    ''' </summary>
    Private Report1 As New CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' CPF of the worker chosen in CRMATR1, filled by CRMATR1_Resposta. Only the individual report
    ''' option filters on it, and it stays empty until a worker has been selected.
    ''' </summary>
    Private sCodCPF As String = ""
    ''' <summary>
    ''' Branch taken from the company's eSocial parameter 1 through Val, so a non-numeric parameter
    ''' gives 0. It is set in the marking pass of sImprime and passed to fBuscaProcessoRubrica as
    ''' the S-1010 NroFilial, so the file build depends on that pass having run first.
    ''' </summary>
    Private iFilialResp As Short
    ''' <summary>
    ''' Incidence code of the current rubric line, read from RUBRICA.rubESINSS with DBNull taken as
    ''' 0. Codes 91–98 may be remapped to 11–18 before the column is chosen, and the later Select on
    ''' 31, 32, 34 and 35 sees the remapped value.
    ''' </summary>
    Private iRubESINSS As Short
    ''' <summary>
    ''' Column of vTotIncid chosen for the current rubric line. 0 means no column, and it is reset
    ''' to 0 before each of the two Select blocks, so a value from one rubric never carries into the
    ''' next.
    ''' </summary>
    Private iRubESINSSFN As Short
    ''' <summary>
    ''' Per-rubric cache for fBuscaProcessoRubrica, indexed by rubric code 0–5000. 0 means not yet
    ''' looked up, 1 means the rubric has a suspension process, and 2 means it has none. Rubric
    ''' codes passed in must fall inside that range.
    ''' </summary>
    Private vProcessoRub(5000) As Short
    ''' <summary>
    ''' Working rows for one S-2299 export, used from index 1 with index 0 left empty. There is one
    ''' row per distinct ideChaveLocal and matricula pair. RegInc(1) also holds the S-5001
    ''' contribution totals per tpCR, and only row 1 prints them.
    ''' </summary>
    Private RegInc() As TD_RegInc

    ''' <summary>
    ''' Validates the competence and, for the file option, opens the output file first. It then runs
    ''' the UltEvtCompet marking pass and either the file build or the report. A month of 13 skips
    ''' CR_fValidaCompetencia; any other month that fails validation shows message 535 and returns
    ''' focus to the box. The column check on ESO_S2299_REMUN comes first because UltEvtCompet is
    ''' written and filtered on later. For the report, option 0 selects UltEvtCompet 2, option 1
    ''' selects UltEvtCompet 1, and the remaining option filters by sCodCPF. Every path after the
    ''' cursor change ends at L21.
    ''' </summary>
    Private Sub sImprime()
10000:  On Error GoTo L23

        ' Reused for every SQL statement and finally for the report selection formula, so each use
        ' rebuilds it from its first clause.
        Dim wSql As String = ""
        ' Progress step in percent per processed row: 100 divided by the row count. For example,
        ' 40 rows give 2.5, so row z shows at z*2.5 and the last row shows at 100. The file passes
        ' set it only in pass 0 and reuse it in pass 1, which reads the same filtered rows.
        Dim x As Double
        ' Chosen output path; wNomRel below is this same variable, since VB names ignore case. An
        ' empty name ends the method before any file is opened.
        Dim wnomRel As String = ""

        ' Outer recordset. It first holds a row count, then the ESO_S2299_REMUN rows sorted by
        ' cpfTrab and then by newest DataGeracao and HoraGeracao. That order lets the marking pass
        ' treat the first row of each CPF as that worker's latest export.
        Dim pResp As ADODB.Recordset
        ' Rubric lines of one establishment and lotação group, joined with RUBRICA. Each line
        ' gives vrRubr together with rubESINSS, rubTipo, rubESInformativa and grauExp, which
        ' together pick the column and the sign of the amount.
        Dim pEvt As ADODB.Recordset
        ' Distinct establishment, lotação and chvIdentificacao groups of the current export. It is
        ' loaded twice per export, once for own-matricula items and once for cedente (PA) items,
        ' and each group drives one pEvt query.
        Dim pItm As ADODB.Recordset
        ' S-5001 return rows whose nrRecArqBase equals the export's nrReciboRetorno, sorted by
        ' ChaveSequencia. GrupoRetorno splits them into bases, tercs and basescs.
        Dim pBase As ADODB.Recordset
        ' CPF of the previous row in the marking pass; a change means the current row is the
        ' newest row of a new worker. Example: rows for CPF A at 10:00 and 09:00, then CPF B. All
        ' of A's rows are reset to 0, then A's 10:00 row becomes 2 if it has nrReciboRetorno and 1
        ' if not, and A's 09:00 row stays 0.
        Dim wCPF As String = ""
        ' Holds one output line at a time, with fields joined by ';'. The header is written at the
        ' start of pass 1. The header and every data row must list the same optional column
        ' groups, which depend on wTpCR and bAchecpTrab.
        Dim sImport As String = ""
        ' File number from FreeFile6; it is only meaningful while bAbriu is True, and L21 closes
        ' it.
        Dim hFicheiro As Short
        ' Set only after FileOpen6 returns, so L21 never closes a handle that was not opened.
        Dim bAbriu As Boolean
        ' Competence as yyyy-mm: 202405 becomes 2024-05, and 202413 becomes 2024-13.
        ' fBuscaProcessoRubrica compares it as text against the S-1010 dtIniValidade.
        Dim sCompet As String = ""
        ' bAchei does three jobs: an existing RegInc row was found, the rubric has a suspension
        ' process (the result of fBuscaProcessoRubrica), and an S-5001 row matched a RegInc row.
        ' bAchou flags that a tpCR is already in wTpCR.
        Dim bAchei, bAchou As Boolean
        ' i indexes RegInc. A lookup loop For i = 1 To UBound that finds no match leaves i at
        ' UBound+1, so RedimPreserve6 to i appends exactly one row; with only slot 0 present the
        ' loop does not run and i is 1. y indexes wTpCR (1–10) or incidence columns (1–100), and z
        ' counts processed rows for the progress bar.
        Dim i, y As Short, z As Integer
        ' Flags per incidence column 1–100, with index 0 unused. A flag becomes 1 when any export
        ' has a nonzero own total, S-5001 total or difference in that column. The flags are
        ' cleared once before pass 0 and never cleared again, so the header written in pass 1
        ' already knows every column the rows will carry.
        Dim bAchecpTrab(100) As Short
        ' Distinct S-5001 tpCR codes in order of first appearance, in slots 1–10, with '' meaning
        ' a free slot. They are filled only in pass 0. Each filled slot adds four header columns,
        ' plus four columns on row 1 of every export and four empty fields on that export's other
        ' rows.
        Dim wTpCR(10) As String
        ' PosIniTpCR is the pass number of the file loop. Pass 0 gathers tpCR codes and column
        ' flags without writing anything. Pass 1 writes the header and the rows, then leaves
        ' through GoTo L21 without printing the report. PosAchou is the third-party slot: 1 for
        ' 1218-02 and 2 for 1221-02.
        Dim PosIniTpCR, PosAchou As Short

10135:  If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_S2299_REMUN", "UltEvtCompet") Then
10140:      VB6Methods.MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
10145:      Exit Sub
10150:  End If

10155:  If Strings.Right(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 2) <> "13" And CR77Lib.oLib.CR_fValidaCompetencia(CR77Lib.oModObj.GetTextBoxValue(txeCompet)) <> 0 Then
10160:      CR77Lib.oErr.CR_Msg(535, enumTipoErro.crErro, "Crítica")
10165:      txeCompet.SetFocus()
10170:      Exit Sub
10175:  End If

10180:  sCompet = Strings.Left(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 4) & "-" & Strings.Right(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 2)

10185:  If optOpc.Item(3).Value = True Then
10190:      bAbriu = False
10195:      With CR77LibConfig.oCmdDialog
10200:          .DialogTitle = "Salva arquivo como"
10205:          .Filter = "(*.txt)|*.txt|(*.csv)|*.csv"
10210:          .InitDir = CR77LibLogin.HSIS.DiretorioTemp
10215:          .FileName = "E_" & CR77LibLogin.HSIS.CodEmpresa & "_ArqS2299xS5001_" & CR77Lib.oModObj.GetTextBoxValue(txeCompet)
10220:          .CancelError = True
10225:          .FilterIndex = 2
10230:          .Action = 2
10235:          wNomRel = .FileName
10240:          If wNomRel = "" Then
10245:              Exit Sub
10250:          End If
10255:          hFicheiro = VB6FileMethods.FreeFile6(0)
10260:          VB6FileMethods.FileOpen6(hFicheiro, wNomRel, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
10265:          bAbriu = True
10270:      End With
10275:  End If

10280:  Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

10285:  If optOpc.Item(2).Value = False Then

10290:      With CR77Lib.oProgresso
10295:          .CR_iAtivaGlobal = False
10300:          .CR_iPermiteInterromper = False
10305:          .CR_iTituloJanela = "Verificação Eventos Remuneração Trabalhador"
10310:          .CR_iTituloProcesso = "Processando..."
10315:      End With

10320:      iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))

10325:      wSql = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2299_REMUN"
10330:      wSql = wSql & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
10335:      wSql = wSql & " AND Competencia = " & CR77Lib.oModObj.GetTextBoxValue(txeCompet)
10340:      wSql = wSql & " AND Exportado = 'S'"
10345:      wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10350:      pResp = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)

10355:      If pResp.EOF() Then
10360:          GoTo L21
10365:      End If
10370:      If pResp.Fields("TtCpf").Value = 0 Then
10375:          VB6Methods.MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
10380:          CR77Lib.oProgresso.CR_Termina()
10385:          GoTo L21
10390:      End If

10395:      x = 100 / pResp.Fields("TtCpf").Value

10400:      wSql = "SELECT * FROM ESO_S2299_REMUN"
10405:      wSql = wSql & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
10410:      wSql = wSql & " AND Competencia = " & CR77Lib.oModObj.GetTextBoxValue(txeCompet)
10415:      wSql = wSql & " AND Exportado = 'S'"
10420:      wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10425:      wSql = wSql & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
10430:      pResp = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)

10435:      z = 0
10440:      wCPF = ""
10445:      While Not pResp.EOF()

                'Faz marca usa esocial
10450:          If pResp.Fields("cpfTrab").Value <> wCPF Then

10455:              wSql = "UPDATE ESO_S2299_REMUN SET "
10460:              wSql = wSql & "UltEvtCompet = 0"
10465:              wSql = wSql & " WHERE "
10470:              wSql = wSql & " CodEmpresa ='" & pResp.Fields("CodEmpresa").Value & "'"
10475:              wSql = wSql & " AND Competencia = " & pResp.Fields("Competencia").Value
10480:              wSql = wSql & " AND cpfTrab ='" & pResp.Fields("cpfTrab").Value & "'"
10485:              wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10490:              CR77LibLogin.HSIS.BDConexao.Execute(wSql)

10495:              If Not IsDBNull(pResp.Fields("nrReciboRetorno").Value) AndAlso Trim(pResp.Fields("nrReciboRetorno").Value) <> "" Then

10500:                  wSql = "UPDATE ESO_S2299_REMUN SET "
10505:                  wSql = wSql & "UltEvtCompet = 2"
10510:                  wSql = wSql & " WHERE "
10515:                  wSql = wSql & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
10520:                  wSql = wSql & " AND HoraGeracao ='" & pResp.Fields("HoraGeracao").Value & "'"
10525:                  wSql = wSql & " AND CodEmpresa ='" & pResp.Fields("CodEmpresa").Value & "'"
10530:                  wSql = wSql & " AND Competencia = " & pResp.Fields("Competencia").Value
10535:                  wSql = wSql & " AND cpfTrab ='" & pResp.Fields("cpfTrab").Value & "'"
10540:                  wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10545:                  CR77LibLogin.HSIS.BDConexao.Execute(wSql)

10550:              Else

10555:                  wSql = "UPDATE ESO_S2299_REMUN SET "
10560:                  wSql = wSql & "UltEvtCompet = 1"
10565:                  wSql = wSql & " WHERE "
10570:                  wSql = wSql & " DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
10575:                  wSql = wSql & " AND HoraGeracao ='" & pResp.Fields("HoraGeracao").Value & "'"
10580:                  wSql = wSql & " AND CodEmpresa ='" & pResp.Fields("CodEmpresa").Value & "'"
10585:                  wSql = wSql & " AND Competencia = " & pResp.Fields("Competencia").Value
10590:                  wSql = wSql & " AND cpfTrab ='" & pResp.Fields("cpfTrab").Value & "'"
10595:                  wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10600:                  CR77LibLogin.HSIS.BDConexao.Execute(wSql)

10605:              End If
                    'Faz marca usa esocial
10610:              wCPF = pResp.Fields("cpfTrab").Value
10615:          End If
10620:          z += 1

10625:          CR77Lib.oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", z * x)
10630:          pResp.MoveNext()
10635:      End While

10640:      CR77Lib.oProgresso.CR_Termina()
10645:  End If

10650:  If optOpc.Item(3).Value = True Then

10665:      For y = 1 To 100
10670:          bAchecpTrab(y) = 0
10675:      Next y

10680:      PosIniTpCR = 0
10685:      Do
10690:          If PosIniTpCR = 1 Then

10695:              With CR77Lib.oProgresso
10700:                  .CR_iAtivaGlobal = False
10705:                  .CR_iPermiteInterromper = False
10710:                  .CR_iTituloJanela = "Geração Cruzamento S-2299 x S-5001"
10715:                  .CR_iTituloProcesso = "Processando..."
10720:              End With

10725:              z = 0
10730:              sImport = "Empresa;NroFilial;Competencia;CPF;Nome;ID;Nro.Recibo"

                    'TP CR
10735:              For y = 1 To 10
10740:                  If wTpCR(y) <> "" Then
10745:                      sImport = sImport & ";" & "Codigo Receita; Valor Contrib.;Valor Desconto;Diferença"
10750:                  End If
10755:              Next

10760:              sImport = sImport & ";" & "Inscr.Estabelecimento; Cod.Lotacao; Matr.eSocial;Matr.Mitadex"

                    'TP CR por código de Rubrica
10765:              For y = 1 To 100
10770:                  If bAchecpTrab(y) = 1 Then
10775:                      sImport = sImport & ";" & "Ind.13;Tp.Valor " & y & ";Valor Mitadex; Valor eSocial; Diferença"
10780:                  End If
10785:              Next

10790:              sImport = sImport & ";" & "Terc.1218-02;Vlr.Contr.;Vlr.Descontado"
10795:              sImport = sImport & ";" & "Terc.1221-02;Vlr.Contr.;Vlr.Descontado"

10800:              VB6FileMethods.FilePrintLine6(hFicheiro, sImport)

10805:          Else

10810:              With CR77Lib.oProgresso
10815:                  .CR_iAtivaGlobal = False
10820:                  .CR_iPermiteInterromper = False
10825:                  .CR_iTituloJanela = "Geração Cruzamento S-2299 x S-5001"
10830:                  .CR_iTituloProcesso = "Processando..."
10835:              End With

10840:              z = 0

10845:          End If

10850:          If PosIniTpCR = 0 Then
10855:              wSql = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S2299_REMUN"
10860:              wSql = wSql & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
10865:              wSql = wSql & " AND Competencia = " & CR77Lib.oModObj.GetTextBoxValue(txeCompet)
10870:              wSql = wSql & " AND Exportado = 'S'"
10875:              wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10880:              wSql = wSql & " AND UltEvtCompet = 2"

10885:              pResp = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)

10890:              If pResp.EOF() Then
10895:                  GoTo L21
10900:              End If

10905:              If pResp.Fields("TtCpf").Value = 0 Then
10910:                  VB6Methods.MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
10915:                  CR77Lib.oProgresso.CR_Termina()
10920:                  GoTo L21
10925:              End If

10930:              x = 100 / pResp.Fields("TtCpf").Value
10935:          End If

10940:          wSql = "SELECT * FROM ESO_S2299_REMUN"
10945:          wSql = wSql & " WHERE CodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
10950:          wSql = wSql & " AND Competencia = " & CR77Lib.oModObj.GetTextBoxValue(txeCompet)
10955:          wSql = wSql & " AND Exportado = 'S'"
10960:          wSql = wSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
10965:          wSql = wSql & " AND UltEvtCompet = 2"
10970:          wSql = wSql & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
10975:          pResp = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
10980:          While Not pResp.EOF

10985:              VB6ArrayMethods.Redim6(RegInc, 0, 0)

                    'MATRICULA ÚNICA

10990:              wSql = "SELECT DISTINCT RECIT.ideEstabLotTpInsc, RECIT.ideEstabLotNrInsc,  "
10995:              wSql = wSql & " RECIT.ideEstabLotCodLotacao, REC.chvIdentificacao"
11000:              wSql = wSql & " FROM ESO_S2299_REMUN_REC REC, ESO_S2299_REMUN_REC_ITENS RECIT"
11005:              wSql = wSql & " WHERE REC.DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
11010:              wSql = wSql & " AND REC.HoraGeracao = '" & pResp.Fields("HoraGeracao").Value & "'"
11015:              wSql = wSql & " AND REC.CodEmpresa = '" & pResp.Fields("CodEmpresa").Value & "'"
11020:              wSql = wSql & " AND REC.chvIdentificacao = '" & pResp.Fields("chvIdentificacao").Value & "'"
11025:              wSql = wSql & " AND REC.Competencia = " & pResp.Fields("Competencia").Value
11030:              wSql = wSql & " AND REC.DataGeracao = RECIT.DataGeracao"
11035:              wSql = wSql & " AND REC.HoraGeracao = RECIT.HoraGeracao"
11040:              wSql = wSql & " AND REC.CodEmpresa = RECIT.CodEmpresa"
11045:              wSql = wSql & " AND REC.Competencia = RECIT.Competencia"
11050:              wSql = wSql & " AND REC.chvIdentificacao = RECIT.chvIdentificacao"
11055:              wSql = wSql & " AND REC.ideRecPgto = RECIT.ideRecPgto"
11060:              pItm = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
11065:              While Not pItm.EOF

11070:                  wSql = "SELECT REC.*, RECIT.*, rubESINSS, rubTipo, rubESInformativa, rubCodigoRubrica, RECIT.grauExp"
11075:                  wSql = wSql & " FROM ESO_S2299_REMUN_REC REC, ESO_S2299_REMUN_REC_ITENS RECIT, RUBRICA"
11080:                  wSql = wSql & " WHERE REC.DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
11085:                  wSql = wSql & " AND REC.HoraGeracao = '" & pResp.Fields("HoraGeracao").Value & "'"
11090:                  wSql = wSql & " AND REC.CodEmpresa = '" & pResp.Fields("CodEmpresa").Value & "'"
11095:                  wSql = wSql & " AND REC.Competencia = " & pResp.Fields("Competencia").Value
11100:                  wSql = wSql & " AND REC.DataGeracao = RECIT.DataGeracao"
11105:                  wSql = wSql & " AND REC.HoraGeracao = RECIT.HoraGeracao"
11110:                  wSql = wSql & " AND REC.CodEmpresa = RECIT.CodEmpresa"
11115:                  wSql = wSql & " AND REC.Competencia = RECIT.Competencia"
11120:                  wSql = wSql & " AND REC.chvIdentificacao = RECIT.chvIdentificacao"
11125:                  wSql = wSql & " AND REC.ideRecPgto = RECIT.ideRecPgto"
11130:                  wSql = wSql & " AND RECIT.codRubr = rubCodigoRubrica"
11135:                  wSql = wSql & " AND RECIT.ideEstabLotTpInsc = " & pItm.Fields("ideEstabLotTpInsc").Value
11140:                  wSql = wSql & " AND RECIT.ideEstabLotNrInsc = '" & pItm.Fields("ideEstabLotNrInsc").Value & "'"
11145:                  wSql = wSql & " AND RECIT.ideEstabLotCodLotacao = '" & pItm.Fields("ideEstabLotCodLotacao").Value & "'"
11150:                  wSql = wSql & " AND RECIT.chvIdentificacao = '" & pItm.Fields("chvIdentificacao").Value & "'"
11155:                  pEvt = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
                        'NÃO HÁ GRUPO DE DETALHAMENTO, SOMENTE 1 REGISTRO POR MATRÍCULA

11160:                  While Not pEvt.EOF

11165:                      bAchei = False
11170:                      For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
11175:                          If pEvt.Fields("ideChaveLocal").Value = RegInc(i).vChaveLoc And "" & pResp.Fields("matricula").Value = RegInc(i).vmatricula Then
11180:                              bAchei = True
11185:                              Exit For
11190:                          End If
11195:                      Next i
11200:                      If Not bAchei Then
11205:                          VB6ArrayMethods.RedimPreserve6(RegInc, 0, i)
11210:                          RegInc(i).vCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
11215:                          RegInc(i).vNroFilial = pResp.Fields("NroFilial").Value
11220:                          RegInc(i).vCompet = pResp.Fields("Competencia").Value
11225:                          RegInc(i).vIndApur = 0
11230:                          RegInc(i).vCpf = pResp.Fields("cpfTrab").Value
11235:                          RegInc(i).vnomeTrab = pResp.Fields("nomeTrab").Value
                                ' idEvento and nrReciboRetorno come from the outer ESO_S2299_REMUN
                                ' row. Because matricula also comes from that row, the rows of one
                                ' export differ only by ideChaveLocal, and all of them carry the
                                ' same ID and receipt.
                                RegInc(i).vidEvento = pResp.Fields("idEvento").Value
                                ' This receipt number is also the value used later to read
                                ' ESO_S5001_BASETRAB through nrRecArqBase, so S-5001 rows are tied
                                ' to the export through it.
                                RegInc(i).vnrReciboRetorno = pResp.Fields("nrReciboRetorno").Value
                                'Dados inclusão Remuneração trabalhador

11240:                          RegInc(i).vTpInsc = pEvt.Fields("ideEstabLotTpInsc").Value
11245:                          RegInc(i).vNrInsc = pEvt.Fields("ideEstabLotNrInsc").Value
11250:                          RegInc(i).vCodLot = pEvt.Fields("ideEstabLotCodLotacao").Value
11255:                          RegInc(i).vChaveLoc = pEvt.Fields("ideChaveLocal").Value
11260:                          RegInc(i).vmatricula = "" & pResp.Fields("matricula").Value
11265:                          RegInc(i).vmatrHumanus = pResp.Fields("CodPessoa").Value
11270:                          RegInc(i).vcodCateg = ""
11275:                          RegInc(i).vindSimples = 0
11280:                      End If

                            'GRAVA REGISTRO PAI DA REMUNERAÇÃO
11285:                      iRubESINSS = IIf(IsDBNull(pEvt.Fields("rubESINSS").Value), 0, pEvt.Fields("rubESINSS").Value)

11290:                      bAchei = fBuscaProcessoRubrica(CR77LibLogin.HSIS.CodEmpresa, iFilialResp, sCompet, pEvt.Fields("rubCodigoRubrica").Value)
11295:                      If iRubESINSS <> 0 Then

11300:                          iRubESINSSFN = 0

                                'TIRA CORRESPONDÊNCIA DA CONDICIONAL PARA ZERAR BASES SE HOUVER PROCESSO (Solução temporária até que se ajuste o entendimento da ESInformativa 3)
11305:                          If Not bAchei Then
11310:                              If iRubESINSS = 91 Then
11315:                                  iRubESINSS = 11
11320:                              ElseIf iRubESINSS = 92 Then
11325:                                  iRubESINSS = 12
11330:                              ElseIf iRubESINSS = 93 Then
11335:                                  iRubESINSS = 13
11340:                              ElseIf iRubESINSS = 94 Then
11345:                                  iRubESINSS = 14
11350:                              ElseIf iRubESINSS = 95 Then
11355:                                  iRubESINSS = 15
11360:                              ElseIf iRubESINSS = 96 Then
11365:                                  iRubESINSS = 16
11370:                              ElseIf iRubESINSS = 97 Then
11375:                                  iRubESINSS = 17
11380:                              ElseIf iRubESINSS = 98 Then
11385:                                  iRubESINSS = 18
11390:                              End If
11395:                          End If

11400:                          Select Case True
                                    ' Select Case True takes the first case whose expression is
                                    ' true, so the order of cases matters. Codes 11, 12, 21 and 22
                                    ' map by grauExp to columns 11–14: grauExp 0 or 1 gives 11, 2
                                    ' gives 12, 3 gives 13 and 4 gives 14. Example: rubESINSS 12
                                    ' with grauExp 3 lands in column 13.
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
11405:                                  iRubESINSSFN = 11
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 2
11410:                                  iRubESINSSFN = 12
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 3
11415:                                  iRubESINSSFN = 13
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 4
11420:                                  iRubESINSSFN = 14
                                    ' Codes 13 and 14 map by grauExp to columns 15–18, in the same
                                    ' way as the group above. Codes 25 and 26 map only when
                                    ' grauExp is 0 or 1, and then to column 15.
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14 Or iRubESINSS = 25 Or iRubESINSS = 26) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
11425:                                  iRubESINSSFN = 15
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 2
11430:                                  iRubESINSSFN = 16
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 3
11435:                                  iRubESINSSFN = 17
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 4
11440:                                  iRubESINSSFN = 18
                                    ' Codes 15 and 16 go to column 19 whatever grauExp is. After
                                    ' the remap, 17 and 18 (from 97 and 98) match no case, so the
                                    ' column stays 0 and nothing is posted in this block.
                                    Case iRubESINSS = 15 Or iRubESINSS = 16
11445:                                  iRubESINSSFN = 19
                                    ' Code 51 goes to column 31 regardless of grauExp.
                                    Case iRubESINSS = 51
11450:                                  iRubESINSSFN = 31
                                    ' Codes 21 and 22 reach column 32 here only when grauExp is
                                    ' outside 0–4, because the first group already takes grauExp
                                    ' 0–4. In that case the block below also adds the same amount
                                    ' to column 32.
                                    Case iRubESINSS = 21 Or iRubESINSS = 22
11455:                                  iRubESINSSFN = 32
                                    ' Codes 91–98 reach these cases only when
                                    ' fBuscaProcessoRubrica returned True; otherwise they were
                                    ' remapped to 11–18 above. They map by grauExp the same way:
                                    ' 91–94 go to columns 91–94 and 95–98 go to columns 95–98.
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
11460:                                  iRubESINSSFN = 91
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 2
11465:                                  iRubESINSSFN = 92
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 3
11470:                                  iRubESINSSFN = 93
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 4
11475:                                  iRubESINSSFN = 94
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
11480:                                  iRubESINSSFN = 95
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 2
11485:                                  iRubESINSSFN = 96
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 3
11490:                                  iRubESINSSFN = 97
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 4
11495:                                  iRubESINSSFN = 98
11500:                          End Select

11505:                          If iRubESINSSFN <> 0 Then
11510:                              If pEvt.Fields("rubTipo").Value = "P" Then
11515:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11520:                              ElseIf pEvt.Fields("rubTipo").Value = "D" Then
11525:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11530:                              ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
11535:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11540:                              ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
11545:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11550:                              End If
11555:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
                                    'GRAVA INCIDÊNCIA CASO HAJA QUE INCIDE CONFORME CASE
11560:                              If iRubESINSS = 21 Or iRubESINSS = 22 Then
11565:                                  iRubESINSSFN = 32
11570:                                  If pEvt.Fields("rubTipo").Value = "P" Then
11575:                                      RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11580:                                  ElseIf pEvt.Fields("rubTipo").Value = "D" Then
11585:                                      RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11590:                                  ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
11595:                                      RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11600:                                  ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
11605:                                      RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11610:                                  End If
11615:                              End If
11620:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
11625:                          End If

                                'GRAVA DEPENDENDO DA INCIDÊNCIA CRIADA EM ESO
11630:                          iRubESINSSFN = 0
11635:                          Select Case iRubESINSS
                                    ' This second Select runs for every nonzero code,
                                    ' independently of the first. Codes 31 and 32 post to column
                                    ' 21, 34 to column 22 and 35 to column 23, with the signs
                                    ' reversed from the first block: a P rubric subtracts and a D
                                    ' rubric adds. Example: a D rubric of 50.00 with code 34
                                    ' raises column 22 by 50.00.
                                    Case 31, 32
11640:                                  iRubESINSSFN = 21
                                    Case 34
11645:                                  iRubESINSSFN = 22
                                    Case 35
11650:                                  iRubESINSSFN = 23
11655:                          End Select
11660:                          If iRubESINSSFN <> 0 Then
11665:                              If pEvt.Fields("rubTipo").Value = "P" Then
11670:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11675:                              ElseIf pEvt.Fields("rubTipo").Value = "D" Then
11680:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11685:                              ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
11690:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11695:                              ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
11700:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
11705:                              End If
11710:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
11715:                          End If
11720:                      End If
11725:                      pEvt.MoveNext()
11730:                  End While

11735:                  pItm.MoveNext()
11740:              End While

                    'MATRICULA DE CEDENTE

11745:              wSql = "SELECT DISTINCT RECITPA.ideEstabLotTpInsc, RECITPA.ideEstabLotNrInsc,  "
11750:              wSql = wSql & " RECITPA.ideEstabLotCodLotacao, REC.chvIdentificacao"
11755:              wSql = wSql & " FROM ESO_S2299_REMUN_REC REC, ESO_S2299_REMUN_REC_PA RECPA,"
11760:              wSql = wSql & " ESO_S2299_REMUN_REC_ITENS_PA RECITPA"
11765:              wSql = wSql & " WHERE REC.DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
11770:              wSql = wSql & " AND REC.HoraGeracao = '" & pResp.Fields("HoraGeracao").Value & "'"
11775:              wSql = wSql & " AND REC.CodEmpresa = '" & pResp.Fields("CodEmpresa").Value & "'"
11780:              wSql = wSql & " AND REC.chvIdentificacao = '" & pResp.Fields("chvIdentificacao").Value & "'"
11785:              wSql = wSql & " AND REC.Competencia = " & pResp.Fields("Competencia").Value
11790:              wSql = wSql & " AND REC.DataGeracao = RECPA.DataGeracao"
11795:              wSql = wSql & " AND REC.HoraGeracao = RECPA.HoraGeracao"
11800:              wSql = wSql & " AND REC.CodEmpresa = RECPA.CodEmpresa"
11805:              wSql = wSql & " AND REC.Competencia = RECPA.Competencia"
11810:              wSql = wSql & " AND REC.chvIdentificacao = RECPA.chvIdentificacao"
11815:              wSql = wSql & " AND REC.ideRecPgto = RECPA.ideRecPgto"
11820:              wSql = wSql & " AND RECPA.DataGeracao = RECITPA.DataGeracao"
11825:              wSql = wSql & " AND RECPA.HoraGeracao = RECITPA.HoraGeracao"
11830:              wSql = wSql & " AND RECPA.CodEmpresa = RECITPA.CodEmpresa"
11835:              wSql = wSql & " AND RECPA.Competencia = RECITPA.Competencia"
11840:              wSql = wSql & " AND RECPA.chvIdentificacao = RECITPA.chvIdentificacao"
11845:              wSql = wSql & " AND RECPA.ideChavePeriodo = RECITPA.ideChavePeriodo"
11850:              pItm = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
11855:              While Not pItm.EOF

11860:                  wSql = "SELECT REC.*, RECPA.*, RECITPA.*, rubESINSS, rubTipo, rubESInformativa, rubCodigoRubrica, RECITPA.grauExp"
11865:                  wSql = wSql & " FROM ESO_S2299_REMUN_REC REC, ESO_S2299_REMUN_REC_PA RECPA,"
11870:                  wSql = wSql & " ESO_S2299_REMUN_REC_ITENS_PA RECITPA, RUBRICA"
11875:                  wSql = wSql & " WHERE REC.DataGeracao = " & CR77Lib.oLib.CR_FormatData(pResp.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
11880:                  wSql = wSql & " AND REC.HoraGeracao = '" & pResp.Fields("HoraGeracao").Value & "'"
11885:                  wSql = wSql & " AND REC.CodEmpresa = '" & pResp.Fields("CodEmpresa").Value & "'"
11890:                  wSql = wSql & " AND REC.chvIdentificacao = '" & pResp.Fields("chvIdentificacao").Value & "'"
11895:                  wSql = wSql & " AND REC.Competencia = " & pResp.Fields("Competencia").Value
11900:                  wSql = wSql & " AND REC.DataGeracao = RECPA.DataGeracao"
11905:                  wSql = wSql & " AND REC.HoraGeracao = RECPA.HoraGeracao"
11910:                  wSql = wSql & " AND REC.CodEmpresa = RECPA.CodEmpresa"
11915:                  wSql = wSql & " AND REC.Competencia = RECPA.Competencia"
11920:                  wSql = wSql & " AND REC.chvIdentificacao = RECPA.chvIdentificacao"
11925:                  wSql = wSql & " AND REC.ideRecPgto = RECPA.ideRecPgto"
11930:                  wSql = wSql & " AND RECPA.DataGeracao = RECITPA.DataGeracao"
11935:                  wSql = wSql & " AND RECPA.HoraGeracao = RECITPA.HoraGeracao"
11940:                  wSql = wSql & " AND RECPA.CodEmpresa = RECITPA.CodEmpresa"
11945:                  wSql = wSql & " AND RECPA.Competencia = RECITPA.Competencia"
11950:                  wSql = wSql & " AND RECPA.chvIdentificacao = RECITPA.chvIdentificacao"
11955:                  wSql = wSql & " AND RECPA.ideChavePeriodo = RECITPA.ideChavePeriodo"
11960:                  wSql = wSql & " AND RECITPA.codRubr = rubCodigoRubrica"
11965:                  wSql = wSql & " AND RECITPA.ideEstabLotTpInsc = " & pItm.Fields("ideEstabLotTpInsc").Value
11970:                  wSql = wSql & " AND RECITPA.ideEstabLotNrInsc = '" & pItm.Fields("ideEstabLotNrInsc").Value & "'"
11975:                  wSql = wSql & " AND RECITPA.ideEstabLotCodLotacao = '" & pItm.Fields("ideEstabLotCodLotacao").Value & "'"
11980:                  wSql = wSql & " AND RECITPA.chvIdentificacao = '" & pResp.Fields("chvIdentificacao").Value & "'"
11985:                  pEvt = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)
                        'NÃO HÁ GRUPO DE DETALHAMENTO, SOMENTE 1 REGISTRO POR MATRÍCULA
11990:                  While Not pEvt.EOF

11995:                      bAchei = False
12000:                      For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
12005:                          If pEvt.Fields("ideChaveLocal").Value = RegInc(i).vChaveLoc And "" & pResp.Fields("matricula").Value = RegInc(i).vmatricula Then
12010:                              bAchei = True
12015:                              Exit For
12020:                          End If
12025:                      Next i
12030:                      If Not bAchei Then
12035:                          VB6ArrayMethods.RedimPreserve6(RegInc, 0, i)
12040:                          RegInc(i).vCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
12045:                          RegInc(i).vNroFilial = pResp.Fields("NroFilial").Value
12050:                          RegInc(i).vCompet = pResp.Fields("Competencia").Value
12055:                          RegInc(i).vIndApur = 0
12060:                          RegInc(i).vCpf = pResp.Fields("cpfTrab").Value
12065:                          RegInc(i).vnomeTrab = pResp.Fields("nomeTrab").Value
                                ' Cedente (PA) items repeat the row lookup used for the
                                ' own-matricula items above, keyed on ideChaveLocal and the
                                ' export's matricula. When the key matches, both kinds of item add
                                ' into the same RegInc row. Here the pEvt query filters on the
                                ' export's chvIdentificacao rather than the group's.
                                RegInc(i).vidEvento = pResp.Fields("idEvento").Value
                                ' The same two header values are copied here, so a row first
                                ' created from a cedente item looks the same in the output as one
                                ' created from an own item.
                                RegInc(i).vnrReciboRetorno = pResp.Fields("nrReciboRetorno").Value
                                'Dados inclusão Remuneração trabalhador

12070:                          RegInc(i).vTpInsc = pEvt.Fields("ideEstabLotTpInsc").Value
12075:                          RegInc(i).vNrInsc = pEvt.Fields("ideEstabLotNrInsc").Value
12080:                          RegInc(i).vCodLot = pEvt.Fields("ideEstabLotCodLotacao").Value
12085:                          RegInc(i).vChaveLoc = pEvt.Fields("ideChaveLocal").Value
12090:                          RegInc(i).vmatricula = "" & pResp.Fields("matricula").Value
12095:                          RegInc(i).vmatrHumanus = pResp.Fields("CodPessoa").Value
12100:                          RegInc(i).vcodCateg = ""
12105:                          RegInc(i).vindSimples = 0
12110:                      End If

                            'GRAVA REGISTRO PAI DA REMUNERAÇÃO
12115:                      iRubESINSS = IIf(IsDBNull(pEvt.Fields("rubESINSS").Value), 0, pEvt.Fields("rubESINSS").Value)

12120:                      bAchei = fBuscaProcessoRubrica(CR77LibLogin.HSIS.CodEmpresa, iFilialResp, sCompet, pEvt.Fields("rubCodigoRubrica").Value)
12125:                      If iRubESINSS <> 0 Then

12130:                          iRubESINSSFN = 0

                                'TIRA CORRESPONDÊNCIA DA CONDICIONAL PARA ZERAR BASES SE HOUVER PROCESSO (Solução temporária até que se ajuste o entendimento da ESInformativa 3)
12135:                          If Not bAchei Then
12140:                              If iRubESINSS = 91 Then
12145:                                  iRubESINSS = 11
12150:                              ElseIf iRubESINSS = 92 Then
12155:                                  iRubESINSS = 12
12160:                              ElseIf iRubESINSS = 93 Then
12165:                                  iRubESINSS = 13
12170:                              ElseIf iRubESINSS = 94 Then
12175:                                  iRubESINSS = 14
12180:                              ElseIf iRubESINSS = 95 Then
12185:                                  iRubESINSS = 15
12190:                              ElseIf iRubESINSS = 96 Then
12195:                                  iRubESINSS = 16
12200:                              ElseIf iRubESINSS = 97 Then
12205:                                  iRubESINSS = 17
12210:                              ElseIf iRubESINSS = 98 Then
12215:                                  iRubESINSS = 18
12220:                              End If
12225:                          End If

12230:                          Select Case True
                                    ' This is the same code-to-column table as for the
                                    ' own-matricula items. A change to the mapping must be made in
                                    ' both blocks, or the two kinds of item will post into
                                    ' different columns.
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
12235:                                  iRubESINSSFN = 11
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 2
12240:                                  iRubESINSSFN = 12
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 3
12245:                                  iRubESINSSFN = 13
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso pEvt.Fields("grauExp").Value = 4
12250:                                  iRubESINSSFN = 14
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14 Or iRubESINSS = 25 Or iRubESINSS = 26) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
12255:                                  iRubESINSSFN = 15
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 2
12260:                                  iRubESINSSFN = 16
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 3
12265:                                  iRubESINSSFN = 17
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso pEvt.Fields("grauExp").Value = 4
12270:                                  iRubESINSSFN = 18
                                    Case iRubESINSS = 15 Or iRubESINSS = 16
12275:                                  iRubESINSSFN = 19
                                    Case iRubESINSS = 51
12280:                                  iRubESINSSFN = 31
                                    Case iRubESINSS = 21 Or iRubESINSS = 22
12285:                                  iRubESINSSFN = 32
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
12290:                                  iRubESINSSFN = 91
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 2
12295:                                  iRubESINSSFN = 92
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 3
12300:                                  iRubESINSSFN = 93
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso pEvt.Fields("grauExp").Value = 4
12305:                                  iRubESINSSFN = 94
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso (pEvt.Fields("grauExp").Value = 0 Or pEvt.Fields("grauExp").Value = 1)
12310:                                  iRubESINSSFN = 95
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 2
12315:                                  iRubESINSSFN = 96
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 3
12320:                                  iRubESINSSFN = 97
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso pEvt.Fields("grauExp").Value = 4
12325:                                  iRubESINSSFN = 98
12330:                          End Select

12335:                          If iRubESINSSFN <> 0 Then
12340:                              If pEvt.Fields("rubTipo").Value = "P" Then
12345:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12350:                              ElseIf pEvt.Fields("rubTipo").Value = "D" Then
12355:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12360:                              ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
12365:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12370:                              ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
12375:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12380:                              End If
12385:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
                                    'GRAVA INCIDÊNCIA CASO HAJA QUE INCIDE CONFORME CASE
12390:                              If iRubESINSS = 21 Or iRubESINSS = 22 Then
12395:                                  iRubESINSSFN = 32
12400:                                  If pEvt.Fields("rubTipo").Value = "P" Then
12405:                                      RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12410:                                  ElseIf pEvt.Fields("rubTipo").Value = "D" Then
12415:                                      RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12420:                                  ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
12425:                                      RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12430:                                  ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
12435:                                      RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12440:                                  End If
12445:                              End If
12450:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
12455:                          End If

                                'GRAVA DEPENDENDO DA INCIDÊNCIA CRIADA EM ESO
12460:                          iRubESINSSFN = 0
12465:                          Select Case iRubESINSS
                                    ' Same reversed-sign posting to columns 21–23 as in the
                                    ' own-matricula block.
                                    Case 31, 32
12470:                                  iRubESINSSFN = 21
                                    Case 34
12475:                                  iRubESINSSFN = 22
                                    Case 35
12480:                                  iRubESINSSFN = 23
12485:                          End Select
12490:                          If iRubESINSSFN <> 0 Then
12495:                              If pEvt.Fields("rubTipo").Value = "P" Then
12500:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12505:                              ElseIf pEvt.Fields("rubTipo").Value = "D" Then
12510:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12515:                              ElseIf pEvt.Fields("rubESInformativa").Value = 1 Then
12520:                                  RegInc(i).vTotIncid(iRubESINSSFN) = RegInc(i).vTotIncid(iRubESINSSFN) - CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12525:                              ElseIf pEvt.Fields("rubESInformativa").Value = 2 Then
12530:                                  RegInc(i).vTotIncid(iRubESINSSFN) += CR77Lib.oLib.CR_fFormataValor(0 & pEvt.Fields("vrRubr").Value)
12535:                              End If
12540:                              RegInc(i).vTotIncidInd13(iRubESINSSFN) = 0
12545:                          End If
12550:                      End If
12555:                      pEvt.MoveNext()
12560:                  End While

12565:                  pItm.MoveNext()
12570:              End While

                    'MONTA O ARQUIVO DE SAÍDA Vales

12575:              wSql = "SELECT  * FROM ESO_S5001_BASETRAB"
12580:              wSql = wSql & " WHERE nrRecArqBase = '" & pResp.Fields("nrReciboRetorno").Value & "'"
12585:              wSql = wSql & " ORDER BY ChaveSequencia Asc"

12590:              pBase = CR77LibLogin.HSIS.BDConexao.Execute(wSql, , 0)

12595:              If Not pBase.EOF Then
12600:                  y = 0
12605:                  While Not pBase.EOF
12610:                      Select Case pBase.Fields("GrupoRetorno").Value
                                ' In pass 0, a tpCR not yet in wTpCR takes the first free slot; in
                                ' pass 1 the code is only looked up. Either way y ends at the slot
                                ' used. The contribution and the discount are summed into
                                ' RegInc(1) under that slot, so they print only on the export's
                                ' first row. Example: tpCR values A, B, A use slots 1, 2, 1.
                                Case "bases"
12615:                              If PosIniTpCR = 0 Then
12620:                                  bAchou = False
12625:                                  For y = 1 To 10
12630:                                      If pBase.Fields("tpCR").Value = wTpCR(y) Then
12635:                                          bAchou = True
12640:                                          Exit For
12645:                                      End If
12650:                                  Next

12655:                                  If Not bAchou Then
12660:                                      For y = 1 To 10
12665:                                          If wTpCR(y) = "" Then
12670:                                              wTpCR(y) = pBase.Fields("tpCR").Value
12675:                                              Exit For
12680:                                          End If
12685:                                      Next
12690:                                  End If
12695:                              Else
12700:                                  For y = 1 To 10
12705:                                      If pBase.Fields("tpCR").Value = wTpCR(y) Then
12710:                                          bAchou = True
12715:                                          Exit For
12720:                                      End If
12725:                                  Next
12730:                              End If

12735:                              RegInc(1).vCalcCPtpCR(y) = pBase.Fields("tpCR").Value
12740:                              RegInc(1).vcalcCPvrCpSeg(y) += CR77Lib.oLib.CR_fFormataValor(pBase.Fields("vrCPSeg").Value)
12745:                              RegInc(1).vcalcCPvrDescSeg(y) += CR77Lib.oLib.CR_fFormataValor(pBase.Fields("vrDescSeg").Value)

                                ' A third-party row is added to the RegInc row whose establishment
                                ' type and number, lotação and matricula all match; a row with no
                                ' match is dropped. 1218-02 fills slot 1 and 1221-02 fills slot 2,
                                ' which become the two fixed Terc column groups at the end of each
                                ' line.
                                Case "tercs"
12750:                              bAchei = False
12755:                              For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
12760:                                  If pBase.Fields("tpInscEstab").Value = RegInc(i).vTpInsc And
                                              pBase.Fields("nrInscEstab").Value = RegInc(i).vNrInsc And
                                              pBase.Fields("CodLotacao").Value = RegInc(i).vCodLot And
                                              "" & pBase.Fields("matricula").Value = RegInc(i).vmatricula Then
12765:                                      bAchei = True
12770:                                      Exit For
12775:                                  End If
12780:                              Next
12785:                              If bAchei Then
12790:                                  If pBase.Fields("tpCREstab").Value = "1218-02" Then
12795:                                      PosAchou = 1
12800:                                  ElseIf pBase.Fields("tpCREstab").Value = "1221-02" Then
12805:                                      PosAchou = 2
12810:                                  End If
12815:                                  RegInc(i).vCalcTerctpCR(PosAchou) = pBase.Fields("tpCREstab").Value
12820:                                  RegInc(i).vCalcTercvrCsSegTerc(PosAchou) += CR77Lib.oLib.CR_fFormataValor(pBase.Fields("vrCSSegTerc").Value)
12825:                                  RegInc(i).vCalcTercvrDescTerc(PosAchou) += CR77Lib.oLib.CR_fFormataValor(pBase.Fields("vrDescTerc").Value)
12830:                              End If

                                ' tpValor picks the incidence column, and Valor is summed into
                                ' vTotIncidRet5001 for the matching RegInc row. After the loop,
                                ' each column's difference is the own total minus the S-5001
                                ' total. For example, 1,000.00 own and 950.00 returned give 50.00,
                                ' and any nonzero own, returned or difference value switches that
                                ' column on in bAchecpTrab.
                                Case "basescs"
12835:                              bAchei = False
12840:                              For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
12845:                                  If pBase.Fields("tpInscEstab").Value = RegInc(i).vTpInsc And
                                              pBase.Fields("nrInscEstab").Value = RegInc(i).vNrInsc And
                                              pBase.Fields("CodLotacao").Value = RegInc(i).vCodLot And
                                              "" & pBase.Fields("matricula").Value = RegInc(i).vmatricula Then
12850:                                      bAchei = True
12855:                                      Exit For
12860:                                  End If
12865:                              Next
12870:                              If bAchei Then
12875:                                  RegInc(i).vTotIncidRet5001(Val(pBase.Fields("tpValor").Value)) += CR77Lib.oLib.CR_fFormataValor(pBase.Fields("Valor").Value)
12880:                              End If

12885:                      End Select
12890:                      pBase.MoveNext()
12895:                  End While

12900:              End If

12905:              For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
12910:                  For y = 1 To 100
12915:                      RegInc(i).vTotIncidDifer(y) = VB6Methods.Format6(RegInc(i).vTotIncid(y) - RegInc(i).vTotIncidRet5001(y), "#,##0.00", 0, 0)
12920:                      If RegInc(i).vTotIncidDifer(y) <> 0 Or
                                   RegInc(i).vTotIncid(y) <> 0 Or
                                   RegInc(i).vTotIncidRet5001(y) <> 0 Then
12925:                          bAchecpTrab(y) = 1
12930:                      End If
12935:                  Next
12940:              Next

12945:              If PosIniTpCR = 1 Then
12950:                  For i = 1 To VB6ArrayMethods.UBound6(RegInc, 1)
12955:                      sImport = RegInc(i).vCodEmpresa & ";" & RegInc(i).vNroFilial & ";" & RegInc(i).vCompet
12960:                      sImport = sImport & ";" & Strings.Left(VB6Methods.Format6(RegInc(i).vCpf, "00000000000", 0, 0), 9) & "-" & Strings.Right(VB6Methods.Format6(RegInc(i).vCpf, "00000000000", 0, 0), 2)
12965:                      sImport = sImport & ";" & RegInc(i).vnomeTrab
                            ' Fields follow the header order: company, branch, competence, CPF,
                            ' name, ID and receipt. The CPF is padded to 11 digits with the last
                            ' two split off by a hyphen, so CPF 123 prints as 000000001-23.
                            sImport = sImport & ";" & RegInc(i).vidEvento
                            ' After these come the tpCR groups (filled on row 1, empty fields on
                            ' later rows to keep columns aligned), establishment and lotação, both
                            ' matrículas, then each flagged incidence column. Each flagged column
                            ' has five fields: Ind.13, the column number, the own total (Valor
                            ' Mitadex), the S-5001 total (Valor eSocial) and the difference. The
                            ' two Terc groups come last.
                            sImport = sImport & ";" & RegInc(i).vnrReciboRetorno

12970:                      If i = 1 Then
12975:                          For y = 1 To 10
12980:                              If wTpCR(y) <> "" Then
12985:                                  sImport = sImport & ";" & RegInc(i).vCalcCPtpCR(y) & ";" & RegInc(i).vcalcCPvrCpSeg(y)
12990:                                  sImport = sImport & ";" & RegInc(i).vcalcCPvrDescSeg(y)
12995:                                  sImport = sImport & ";" & VB6Methods.Format6(RegInc(i).vcalcCPvrCpSeg(y) - RegInc(i).vcalcCPvrDescSeg(y), "#,##0.00", 0, 0)
13000:                              End If
13005:                          Next y
13010:                      Else
13015:                          For y = 1 To 10
13020:                              If wTpCR(y) <> "" Then
13025:                                  sImport = sImport & ";;"
13030:                                  sImport = sImport & ";"
13035:                                  sImport = sImport & ";"
13040:                              End If
13045:                          Next
13050:                      End If

13055:                      sImport = sImport & ";" & RegInc(i).vTpInsc & "-" & RegInc(i).vNrInsc & ";" & RegInc(i).vCodLot
13060:                      sImport = sImport & ";" & RegInc(i).vmatricula & ";" & RegInc(i).vmatrHumanus

                            'TP CR por código de Rubrica
13065:                      For y = 1 To 100
13070:                          If bAchecpTrab(y) = 1 Then
13075:                              sImport = sImport & ";" & RegInc(i).vTotIncidInd13(y) & ";" & y & ";" & RegInc(i).vTotIncid(y)
13080:                              sImport = sImport & ";" & RegInc(i).vTotIncidRet5001(y) & ";" & RegInc(i).vTotIncidDifer(y)
13085:                          End If
13090:                      Next
13095:                      sImport = sImport & ";" & RegInc(i).vCalcTerctpCR(1) & ";" & RegInc(i).vCalcTercvrCsSegTerc(1)
13100:                      sImport = sImport & ";" & RegInc(i).vCalcTercvrDescTerc(1)
13105:                      sImport = sImport & ";" & RegInc(i).vCalcTerctpCR(2) & ";" & RegInc(i).vCalcTercvrCsSegTerc(2)
13110:                      sImport = sImport & ";" & RegInc(i).vCalcTercvrDescTerc(2)
13115:                      VB6FileMethods.FilePrintLine6(hFicheiro, sImport)

13120:                  Next i
13125:              End If

13130:              z += 1

13135:              If PosIniTpCR = 0 Then
13140:                  CR77Lib.oProgresso.CR_SetProgresso("Geração Cruzamento S-2299 x S-5001 Fase 1", z * x)
13145:              Else
13150:                  CR77Lib.oProgresso.CR_SetProgresso("Geração Cruzamento S-2299 x S-5001 Fase 2", z * x)
13155:              End If

13160:              pResp.MoveNext()
13165:          End While

13170:          If PosIniTpCR = 0 Then
13175:              PosIniTpCR = 1
13180:              CR77Lib.oProgresso.CR_Termina()
13185:          Else
13190:              GoTo L21
13195:          End If
13200:      Loop
13205:  End If

13210:  Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)

        'REPORT

13215:  wSql = "{ESO_S2299_REMUN.CodEmpresa} = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
13220:  wSql = wSql & " AND {ESO_S2299_REMUN.Competencia} = " & CR77Lib.oModObj.GetTextBoxValue(txeCompet)

13225:  Report1.SetFormula("NomEmpr= '" & CR77LibLogin.HSIS.NomeEmpresa & "'", 0)

13230:  If optOpc.Item(0).Value = True Then
13235:      wSql = wSql + " AND {ESO_S2299_REMUN.UltEvtCompet} = 2"
13240:      wSql = wSql + " AND {ESO_S2299_REMUN.Exportado} = 'S'"
13245:      Report1.SetFormula("Titulo= '" & "Eventos de Remuneração (S-2299)" & "'", 1)
13250:      Report1.SetFormula("SubTitulo= '" & "Exportações com Sucesso" & "'", 2)
13255:  ElseIf optOpc.Item(1).Value = True Then
13260:      wSql = wSql + " AND {ESO_S2299_REMUN.UltEvtCompet} = 1"
13265:      wSql = wSql + " AND {ESO_S2299_REMUN.Exportado} = 'S'"
13270:      Report1.SetFormula("Titulo= '" & "Eventos de Remuneração (S-2299)" & "'", 1)
13275:      Report1.SetFormula("SubTitulo= '" & "Exportações sem Recibo de Retorno" & "'", 2)
13280:  Else
13285:      wSql = wSql + " AND {ESO_S2299_REMUN.cpfTrab} = '" & sCodCPF & "'"

13290:      Report1.SetFormula("Titulo= '" & "Eventos de Remuneração (S-2299)" & "'", 1)
13295:      Report1.SetFormula("SubTitulo= '" & "Emissão Individual" & "'", 2)

13300:  End If

13305:  Report1.SelectionFormula = wSql

13310:  Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rr2299", False, 0)
13315:  If Not Report1.Action(1) Then
13320:      Call CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, enumTipoErro.crErro, "Impressão", 0)
13325:  End If

' Common exit. It closes the output file only when the file option is selected and the file was
' opened, ends the progress window and restores the cursor. The file path arrives here straight
' from pass 1, so it never reaches the report code.
L21:
13335:  If optOpc.Item(3).Value = True Then
13340:      If bAbriu Then VB6FileMethods.FileClose6(hFicheiro)
13345:  End If

13350:  CR77Lib.oProgresso.CR_Termina()

13355:  Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
13360:  Exit Sub

' Shows the error with Erl() for the failing statement's label, ends the progress window and
' resumes at L21. The file is still closed and the cursor still restored after a failure.
L23:
13370:  Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, enumTipoErro.crErro, "Impressão Erl.: " & Erl(), 0)

13375:  CR77Lib.oProgresso.CR_Termina()

13380:  Resume L21
13385:  Resume
    End Sub

    ''' <summary>
    ''' Returns True when the newest exported, receipted S-1010 rubric row with dtIniValidade up to
    ''' the competence is not a deletion and has any of slots CP0..CP16 with a process number and suspension code "90". It
    ''' returns False when there is no such row or no such slot. The answer is cached per rubric
    ''' code in vProcessoRub. The result is an Object holding a Boolean, which the caller stores in
    ''' a Boolean.
    ''' </summary>
    Private Function fBuscaProcessoRubrica(ByVal pCodEmpresa As String _
                                        , ByVal pNroFilial As Short _
                                        , ByVal pPerComp As String _
                                        , ByVal pCodRubrica As Short) As Object
        ' Errors go to L2, where CR_TrataErros chooses between retrying the statement, skipping
        ' it, or cleaning up at L1.
        On Error GoTo L2

        Dim vSql As String = ""

        'VERIFICAÇÕES DE EXISTÊNCIA DE NOME COLUNA NO BANCO DE DADOS
        Const nomProc As String = "sBuscaProcRubrica"
        'FIM - VERIFICAÇÕES DE EXISTÊNCIA DE NOME COLUNA NO BANCO DE DADOS

        Dim rs As ADODB.Recordset

        'Seta True ou False para determinar que já houve consulta e encaminha a cada processa rubrica
        If vProcessoRub(pCodRubrica) = 1 Then
            ' A cached answer returns at once without a query. The cache is keyed only by rubric
            ' code, not by company, branch or competence, so the first answer for a code is the
            ' one reused.
            fBuscaProcessoRubrica = True
            Exit Function
        ElseIf vProcessoRub(pCodRubrica) = 2 Then
            fBuscaProcessoRubrica = False
            Exit Function
        Else
            'Primeiro verifica se existe processo de exclusão ou alteração dirigida à mesma matrícula e ao mesmo evento, pois se existir, deve ser excluído do mapa
        End If

        ' Reads the rubric's S-1010 rows in the current eSocial environment that were exported
        ' with a receipt and are valid from on or before the competence. dtIniValidade is compared
        ' as text with the yyyy-mm value.
        vSql = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
        vSql = vSql & " WHERE CodEmpresa = '" & pCodEmpresa & "'"
        vSql = vSql & " AND NroFilial = " & pNroFilial
        vSql = vSql & " AND CodRubrica = " & pCodRubrica
        vSql = vSql & " AND Exportado = 'S'"
        vSql = vSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        vSql = vSql & " AND dtIniValidade <= '" & pPerComp & "'"
        vSql = vSql & " AND nroRecibo Is not Null"
        ' The empty-receipt test is added for every BDClasse other than 1; for class 1 only the
        ' null test applies.
        If CR77LibLogin.HSIS.BDClasse <> 1 Then vSql = vSql & " AND nroRecibo <> '' "

        ' Newest generation first, so the recordset's current row, the only one examined, is the
        ' latest receipted record valid for the competence.
        vSql = vSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
        rs = CR77LibLogin.HSIS.BDConexao.Execute(vSql, , 0)

        'Nenhum recibo
        If rs.EOF Then
            ' No matching row: the answer is cached as 2 and False is returned.
            fBuscaProcessoRubrica = False
            vProcessoRub(pCodRubrica) = 2
            GoTo L1

        ElseIf (rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A") Then
            ' A deletion (E) returns False at once. An alteration (A) also starts as False but
            ' goes on to the slot checks, so an alteration that carries a suspension process still
            ' returns True.
            fBuscaProcessoRubrica = False
            vProcessoRub(pCodRubrica) = 2
            If rs.Fields("Operacao").Value = "E" Then GoTo L1
        End If

        'Se não é recibo de exclusão e possui 1 ou mais processos com códigos de suspensão 90, então sai do mapa, inclusive alterações
        fBuscaProcessoRubrica = False
        ' Default answer before the slot scan; it stays False and cached as 2 unless one slot
        ' matches.
        vProcessoRub(pCodRubrica) = 2

        ' Slots CP0 to CP16 are checked in order. The first slot with a non-blank process number
        ' and suspension code '90' (after Trim) returns True, cached as 1. Example: a process with
        ' code 90 in CP3 stops the scan at CP3.
        If Not IsDBNull(rs.Fields("nrProcessoCP0").Value) AndAlso Trim(rs.Fields("nrProcessoCP0").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP0").Value) AndAlso Trim(rs.Fields("codSuspCP0").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP1").Value) AndAlso Trim(rs.Fields("nrProcessoCP1").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP1").Value) AndAlso Trim(rs.Fields("codSuspCP1").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP2").Value) AndAlso Trim(rs.Fields("nrProcessoCP2").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP2").Value) AndAlso Trim(rs.Fields("codSuspCP2").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP3").Value) AndAlso Trim(rs.Fields("nrProcessoCP3").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP3").Value) AndAlso Trim(rs.Fields("codSuspCP3").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP4").Value) AndAlso Trim(rs.Fields("nrProcessoCP4").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP4").Value) AndAlso Trim(rs.Fields("codSuspCP4").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP5").Value) AndAlso Trim(rs.Fields("nrProcessoCP5").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP5").Value) AndAlso Trim(rs.Fields("codSuspCP5").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP6").Value) AndAlso Trim(rs.Fields("nrProcessoCP6").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP6").Value) AndAlso Trim(rs.Fields("codSuspCP6").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP7").Value) AndAlso Trim(rs.Fields("nrProcessoCP7").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP7").Value) AndAlso Trim(rs.Fields("codSuspCP7").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP8").Value) AndAlso Trim(rs.Fields("nrProcessoCP8").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP8").Value) AndAlso Trim(rs.Fields("codSuspCP8").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP9").Value) AndAlso Trim(rs.Fields("nrProcessoCP9").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP9").Value) AndAlso Trim(rs.Fields("codSuspCP9").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP10").Value) AndAlso Trim(rs.Fields("nrProcessoCP10").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP10").Value) AndAlso Trim(rs.Fields("codSuspCP10").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP11").Value) AndAlso Trim(rs.Fields("nrProcessoCP11").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP11").Value) AndAlso Trim(rs.Fields("codSuspCP11").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP12").Value) AndAlso Trim(rs.Fields("nrProcessoCP12").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP12").Value) AndAlso Trim(rs.Fields("codSuspCP12").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP13").Value) AndAlso Trim(rs.Fields("nrProcessoCP13").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP13").Value) AndAlso Trim(rs.Fields("codSuspCP13").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP14").Value) AndAlso Trim(rs.Fields("nrProcessoCP14").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP14").Value) AndAlso Trim(rs.Fields("codSuspCP14").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP15").Value) AndAlso Trim(rs.Fields("nrProcessoCP15").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP15").Value) AndAlso Trim(rs.Fields("codSuspCP15").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        ElseIf Not IsDBNull(rs.Fields("nrProcessoCP16").Value) AndAlso Trim(rs.Fields("nrProcessoCP16").Value) <> "" _
            AndAlso Not IsDBNull(rs.Fields("codSuspCP16").Value) AndAlso Trim(rs.Fields("codSuspCP16").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
            GoTo L1

        End If

' When an error happens before the query runs, rs is still Nothing and the close is skipped.
L1:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function
L2:
        ' Retry re-runs the failing statement and Ignore continues with the next one. Any other
        ' answer cleans up at L1 and returns whatever was assigned so far. If nothing was
        ' assigned, that is Nothing, which becomes False once the caller stores it in a Boolean.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, nomProc)
            Case vbRetry : Resume
            Case vbIgnore : Resume Next
        End Select
        Resume L1
        Resume
    End Function

    ''' <summary>
    ''' Forwards selector errors to the shared error display under the 'Seleção de Matrícula'
    ''' caption.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Call CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, enumTipoErro.crErro, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' When the selector confirms a person, stores that person's CPF in sCodCPF and selects option
    ''' 2. The next print then filters the report by that CPF and skips the UltEvtCompet marking
    ''' pass. With On Error Resume Next, a failed lookup leaves sCodCPF as it was and the option is
    ''' still selected.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        On Error Resume Next
        ' Lets pending window messages run before the selector's properties are read.
        VB6Methods.DoEvents6()
        If Status Then
            With CRMATR1
                sCodCPF = CR77Lib.oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
                optOpc(2).Value = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' SAI closes the form and IMPRIME runs sImprime; any other key does nothing beyond resetting
    ''' the cursor.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        On Error GoTo L1

        Select Case Button.Key
            Case "SAI"
                VB6Methods.Unload6(Me)
                Exit Sub
            Case "IMPRIME"
                Call sImprime()
        End Select
' Every path except SAI ends here with the default cursor, both after sImprime returns and after
' an error has been shown.
L0:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, enumTipoErro.crErro, "Operação", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' Creates a fresh Report1, replacing the instance from the field initializer, and sets its
    ''' preview title. It then configures the toolbar and starts the matricula selector.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        CR77LibView.CR_s76CenterForm(Me)
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000001")

        ' Limits the selector to natural persons registered as workers whose last status is
        ' admitted, with selection allowed. These settings are made before CR_fStartMATRIC is
        ' called with CRMATR1, whose answers arrive through CRMATR1_Resposta.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crTrabalhador
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crPessoaFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crAdmitido
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"

            Call CRLibMatric.CR_fStartMATRIC(CRMATR1)
        End With

    End Sub

    ''' <summary>
    ''' No work is done on unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Turns on grow-and-shrink auto sizing only once the form has first been shown.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
