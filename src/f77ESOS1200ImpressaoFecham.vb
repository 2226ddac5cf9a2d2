Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Prints S-1200 remuneration reports by event status or worker. It can also export a CSV that
''' compares payroll incidence bases with the S-5001 totals returned for each event.
''' </summary>
Friend Class f77ESOS1200ImpressaoFecham

    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Report manager used by two methods: Form_Load swaps in a fresh instance and sets its
    ''' preview, and each print run logs it on, sets the NomEmpr, Titulo and SubTitulo formulas, the
    ''' selection formula and the report file, then runs it with Action(1).
    ''' </summary>
    Dim Report1 As New CRRelMgr80.CRGerenciadorRelatorios

    ''' <summary>
    ''' CPF of the worker picked in the selector. It is written only by CRMATR1_Resposta and read
    ''' only when the individual option builds its cpfTrab filter, so it keeps its value across runs
    ''' until another worker is picked.
    ''' </summary>
    Dim sCodCPF As String = ""
    ''' <summary>
    ''' Kept at form level because the export loop needs the value read during the marking step, and
    ''' passes it to fBuscaProcessoRubrica as the NroFilial filter. It is read again on every run
    ''' that is not the individual option.
    ''' </summary>
    Dim iFilialResp As Short

    ''' <summary>
    ''' Incidence code of the current item, 0 when the rubric has none. The folding step may
    ''' overwrite it, and both the slot Select Case and the base-code mapping read the overwritten
    ''' value.
    ''' </summary>
    Dim iRubESINSS As Short
    ''' <summary>
    ''' Target slot in the current RegInc entry's totals, where 0 means the item adds nothing there.
    ''' It is reset to 0 before each mapping and reassigned to 32 for codes 21 and 22.
    ''' </summary>
    Dim iRubESINSSFN As Short

    ''' <summary>
    ''' Indexed directly by rubric code, so codes are expected to lie within 0 to 5000.
    ''' </summary>
    Dim vProcessoRub(5000) As Short

    ''' <summary>
    ''' Working list for the current event in the export. Entry 0 is left empty, so UBound6 gives
    ''' the number of real entries. Each entry holds the printed identity fields, the payroll slot
    ''' totals with their 13th-salary flags, the S-5001 totals, the differences, the bases and the
    ''' third-party values.
    ''' </summary>
    Dim RegInc() As TD_RegInc

    ''' <summary>
    ''' Construction goes through InitializeComponents. It runs the designer setup and then wraps
    ''' the option buttons into the opTpApur and optOpc arrays that the rest of the form reads by
    ''' index, all while ObjectIsInitializing is True.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_003, opTpApur_002})
        optOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOpc_003, optOpc_001, optOpc_000, optOpc_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Marks each worker's latest event, then either prints the chosen report or writes the
    ''' two-pass comparison file.
    ''' </summary>
    Private Sub sImprime()
        ' Installed before the schema check, so any database, file or dialog error raised anywhere
        ' in the routine reaches the single handler at L2.
        On Error GoTo L2

        Dim sSQL As String = ""
        Dim sFormula As String = ""
        ' Reused in turn for the row counts, the marking list and the export's event list. Each
        ' Execute replaces the previous recordset.
        Dim Rst As ADODB.Recordset
        ' Distinct establishment, lotação and person groups of one event, read first from the item
        ' tables and then from the _PA tables.
        Dim Rst1 As ADODB.Recordset
        ' Item rows of one group, joined with RUBRICA to bring the incidence code, type and
        ' informative flag.
        Dim RstItens1 As ADODB.Recordset
        ' Return rows of ESO_S5001_BASETRAB, tied to the current event by its receipt number.
        Dim Rst2 As ADODB.Recordset

        Dim sFileOutput As String = ""
        Dim iFile As Short
        ' Guards FileClose6 at L1. It can only be True when the export option is chosen and
        ' FileOpen6 has returned.
        Dim lLinBase As Boolean
        Dim sLinhaBase As String = ""
        Dim sCompet As String = ""
        Dim sCpfAnt As String = ""

        ' Progress step per row, computed from a COUNT with the same filters as the list that is
        ' then walked.
        Dim fFormula As Double

        Dim i As Short

        Dim lAchouMatr As Boolean
        Dim lAchouCodRubr As Boolean
        Dim lExisteDif As Boolean

        ' Pass number of the export: 0 collects columns, and 1 writes the header and the rows.
        Dim iInd As Short
        Dim jInd As Short
        ' Column index into vTpCr and the bases arrays. The tpCR search loops also leave it
        ' behind, and it is then used directly as the column to add into.
        Dim iInd2 As Short
        ' Third-party column: 1 for 1218-02, 2 for 1221-02, and 0 otherwise.
        Dim iTipoCR As Short


        ' Index of the RegInc entry that an item or return row belongs to. After a search loop it
        ' points at the match, or one past the end when there is none.
        Dim iIndRubr As Short


        ' Per-slot usage marks for the whole file, covering slots 1 to 100. Index 0 is never set
        ' or read. A value of 1 gives the slot its five header and row columns.
        Dim vTotIncid(100) As Short
        ' Distinct tpCR codes in first-seen order, held in slots 1 to 10. An empty string marks a
        ' free slot, and index 0 is not used.
        Dim vTpCr(10) As String

        ' Events or rows processed in the current pass, multiplied by fFormula for the progress
        ' bar.
        Dim iCont As Integer


        'BD
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1200_REMUN", "UltEvtCompet") = False Then
            ' The marks written below live in UltEvtCompet, so without that column the routine
            ' stops before reading or changing any event.
            MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        'Critica competência
        If Microsoft.VisualBasic.Right(oModObj.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(oModObj.GetTextBoxValue(txeCompet)) <> 0 Then
            ' The value is rejected only when the month is not 13 and the validator returns
            ' non-zero, so a month of 13, as in 202413, skips the validator entirely.
            oErr.CR_Msg(535, vbCritical + vbOKOnly, "Crítica")
            ' Focus returns to the competence field so the user can correct it. Nothing has been
            ' written yet.
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' Builds "YYYY-MM" for the S-1010 validity check. For example, 202403 gives 2024-03. Left
        ' 4 and Right 2 assume a six-digit YYYYMM value.
        sCompet = Microsoft.VisualBasic.Left(oModObj.GetTextBoxValue(txeCompet), 4) & "-" & Microsoft.VisualBasic.Right(oModObj.GetTextBoxValue(txeCompet), 2)

        ' Export option. The save dialog runs before any marking, so choosing no file leaves the
        ' database untouched.
        If optOpc(3).Value = True Then
            lLinBase = False
            ' The dialog starts in the temporary folder from HSIS and offers both the txt and csv
            ' filters.
            With oCmdDialog
                .DialogTitle = "Salva arquivo como"
                .Filter = "(*.txt)|*.txt|(*.csv)|*.csv"
                .InitDir = HSIS.DiretorioTemp
                ' Default name ends in 1 for Mensal and 2 for 13º Salário. For example, competence
                ' 202403 monthly gives E_<company>_ArqS1200xS5001_202403_1.
                .FileName = "E_" & HSIS.CodEmpresa & "_ArqS1200xS5001_" & oModObj.GetTextBoxValue(txeCompet) & "_" & If(opTpApur(2).Value = True, 1, 2)
                ' With CancelError set to True, an error raised by the dialog is handled at L2 and
                ' then L1. At that point lLinBase is still False, so no file is closed.
                .CancelError = True
                ' FilterIndex 2 preselects the second filter entry, the csv one.
                .FilterIndex = 2
                ' Action 2 shows the save dialog, and the code continues after the user closes it.
                .Action = 2
                ' The chosen path, or an empty string, is read back from the dialog.
                sFileOutput = .FileName
            End With

            ' An empty file name ends the routine before anything is marked or written.
            If sFileOutput = "" Then
                Exit Sub
            End If

            ' A free file number is taken just before opening, so it is still unused when
            ' FileOpen6 runs.
            iFile = FreeFile6(0)

            ' Output mode creates the file or empties an existing one. Lines are added later with
            ' FilePrintLine6.
            FileOpen6(iFile, sFileOutput, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' Set only once the file is open, so the cleanup at L1 never closes a handle that was
            ' not opened.
            lLinBase = True
        End If


        ' The hourglass stays on through marking, export and report. The cleanup at L1 restores
        ' the default pointer.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Marks are refreshed for every option except the individual report, whose filter is by
        ' CPF and ignores UltEvtCompet.
        If optOpc(2).Value = False Then
            'Relatório

            With oProgresso
                ' The progress window is set up without interruption, so the marking loop has no
                ' user-driven exit.
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Verificação Eventos Remuneração Trabalhador"
                .CR_iTituloProcesso = "Processando..."
            End With

            ' Branch taken from company parameter 1. It is used for the S-1010 rubric lookups
            ' below.
            iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            ' Uses the same filters as the marking query below, with no UltEvtCompet condition, so
            ' the count equals the number of rows the loop steps through.
            sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S1200_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
            sSQL = sSQL & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            Rst = HSIS.BDConexao.Execute(sSQL, , 0)

            ' The shared exit at L1 resets the pointer, closes the progress window and closes any
            ' open file.
            If Rst.EOF = True Then
                ' A COUNT query normally returns one row. An empty result is treated as nothing to
                ' do.
                GoTo L1
            End If
            ' A zero count exits here, before the division below.
            If Rst.Fields("TtCpf").Value = 0 Then
                MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
                ' The progress window is closed here and again at L1.
                oProgresso.CR_Termina()
                GoTo L1
            End If
            ' Progress step per row. For example, 250 rows gives 0.4 each, reaching 100 on the
            ' last row. COUNT counts rows, not distinct CPFs, matching the per-row increment
            ' below.
            fFormula = 100 / Rst.Fields("TtCpf").Value


            ' Reads every exported event of the competence and environment, whatever its current
            ' mark, so older events can be reset too.
            sSQL = "SELECT * FROM ESO_S1200_REMUN"
            sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
            sSQL = sSQL & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
            sSQL = sSQL & " AND Exportado = 'S'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
            Rst = HSIS.BDConexao.Execute(sSQL, , 0)

            ' iCont counts rows, not workers, which matches the row-based step in fFormula.
            iCont = 0
            ' Starting from an empty string makes the first row open a new worker, unless its
            ' cpfTrab is itself empty.
            sCpfAnt = ""
            Do While Rst.EOF = False

                ' Rows arrive ordered by CPF, then newest generation first, so the first row seen
                ' for each CPF is that worker's latest event for the competence.
                If Rst.Fields("cpfTrab").Value <> sCpfAnt Then

                    ' First every row of this CPF in the competence and environment is reset to 0,
                    ' exported or not. This must run before the mark below, or marks from an
                    ' earlier run would survive on older events.
                    sSQL = "UPDATE ESO_S1200_REMUN SET "
                    sSQL = sSQL & "UltEvtCompet = 0"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
                    sSQL = sSQL & " AND Competencia = " & Rst.Fields("Competencia").Value
                    sSQL = sSQL & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
                    sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                    ' Runs as a command with no recordset kept. The next update marks exactly one
                    ' of the rows just reset.
                    HSIS.BDConexao.Execute(sSQL, , -1)

                    ' The latest event becomes 2 when it has a non-blank receipt number and 1
                    ' otherwise. The report filters and the export read only these marks.
                    If IsDBNull(Rst.Fields("nrReciboRetorno").Value) = False AndAlso Trim(Rst.Fields("nrReciboRetorno").Value) <> "" Then

                        ' The target row is found by its generation date and time together with
                        ' company, competence, CPF and environment, the same values the event was
                        ' read with.
                        sSQL = "UPDATE ESO_S1200_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 2"
                        sSQL = sSQL & " WHERE "
                        sSQL = sSQL & " DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
                        sSQL = sSQL & " AND HoraGeracao ='" & Rst.Fields("HoraGeracao").Value & "'"
                        sSQL = sSQL & " AND CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
                        sSQL = sSQL & " AND Competencia = " & Rst.Fields("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
                        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                        HSIS.BDConexao.Execute(sSQL, , -1)

                    Else


                        ' A null or blank nrReciboRetorno lands here, so the event appears in the
                        ' "sem Recibo de Retorno" report option.
                        sSQL = "UPDATE ESO_S1200_REMUN SET "
                        sSQL = sSQL & "UltEvtCompet = 1"
                        sSQL = sSQL & " WHERE "
                        sSQL = sSQL & " DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse)
                        sSQL = sSQL & " AND HoraGeracao ='" & Rst.Fields("HoraGeracao").Value & "'"
                        sSQL = sSQL & " AND CodEmpresa ='" & Rst.Fields("CodEmpresa").Value & "'"
                        sSQL = sSQL & " AND Competencia = " & Rst.Fields("Competencia").Value
                        sSQL = sSQL & " AND cpfTrab ='" & Rst.Fields("cpfTrab").Value & "'"
                        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                        HSIS.BDConexao.Execute(sSQL, , -1)

                    End If
                    ' Updated only when the worker changes. Older events of the same CPF therefore
                    ' skip both updates and keep the 0 written above.
                    sCpfAnt = Rst.Fields("cpfTrab").Value
                End If
                ' Every row counts, including older events that were only reset.
                iCont = iCont + 1

                ' For example, with 4 rows fFormula is 25, and the bar reads 25, 50, 75 and 100.
                oProgresso.CR_SetProgresso("Relatórios Remuneração Trabalhador", iCont * fFormula)

                Rst.MoveNext()

            Loop
            ' Closed before the export or report begins, so each later phase opens its own window.
            oProgresso.CR_Termina()

        End If

        ' The Then branch is empty. Report options fall through to the report section, and the
        ' export runs in the Else branch.
        If optOpc(3).Value = False Then
        Else

            'Arquivo
            For jInd = 1 To 100
                ' Usage marks are cleared once per run, before pass 0, and not between passes.
                vTotIncid(jInd) = 0
            Next

            ' Export runs in two passes over the same events. Pass 0 only collects which tpCR
            ' codes and incidence slots occur. Pass 1 writes a header built from them and then the
            ' rows, so every row has the same columns.
            iInd = 0
            ' The loop has no exit condition of its own. It is left by a jump to L1, either after
            ' pass 1 or when the count finds no events.
            Do

                ' Pass 1 reopens the progress window that was closed at the end of pass 0.
                If iInd = 1 Then
                    With oProgresso
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Geração Cruzamento S-1200 x S-5001"
                        .CR_iTituloProcesso = "Processando..."
                    End With

                    ' Restarting the count lets the pass-1 bar run from 0 again, using the
                    ' fFormula from pass 0.
                    iCont = 0

                    ' Header for pass 1. Fixed identity columns come first, then one four-column
                    ' group per tpCR seen in pass 0.
                    sLinhaBase = "Empresa;NroFilial;Competencia;IndApuracao;CPF;Nome;ID;Nro.Recibo"

                    For iInd2 = 1 To 10


                        ' The rows use the same empty-slot test, which keeps each tpCR group
                        ' aligned with its header.
                        If vTpCr(iInd2) <> "" Then
                            sLinhaBase = sLinhaBase & ";Codigo Receita; Valor Contrib.;Valor Desconto;Diferença"

                        End If
                    Next
                    ' Location columns follow the bases groups, and the rows write them in the
                    ' same order.
                    sLinhaBase = sLinhaBase & ";Inscr.Estabelecimento; Cod.Lotacao; Matr.eSocial;Matr.Humanus"

                    ' One five-column group per used incidence slot. The slot number itself is
                    ' printed as Tp.Valor.
                    For jInd = 1 To 100
                        ' For example, with slots 11 and 21 marked, the header gets "Tp.Valor 11"
                        ' and then "Tp.Valor 21". Each comes with Ind.13, Humanus, eSocial and
                        ' difference columns.
                        If vTotIncid(jInd) = 1 Then
                            sLinhaBase = sLinhaBase & ";Ind.13;Tp.Valor " & jInd & ";Valor Humanus; Valor eSocial; Diferença"

                        End If
                    Next

                    ' The two third-party groups are always written, even when no event has such
                    ' values.
                    sLinhaBase = sLinhaBase & ";Terc.1218-02;Vlr.Contr.;Vlr.Descontado"

                    sLinhaBase = sLinhaBase & ";Terc.1221-02;Vlr.Contr.;Vlr.Descontado"

                    ' Written once, before the first data row of pass 1, after pass 0 has filled
                    ' vTpCr and vTotIncid.
                    FilePrintLine6(iFile, sLinhaBase)

                Else
                    ' Pass 0 uses the same window titles. Only the progress text names the phase.
                    With oProgresso
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Geração Cruzamento S-1200 x S-5001"
                        .CR_iTituloProcesso = "Processando..."
                    End With
                    iCont = 0
                End If

                ' The total is counted only in pass 0. Pass 1 reuses fFormula, which holds because
                ' both passes read the same UltEvtCompet = 2 rows.
                If iInd = 0 Then
                    ' Counts only latest events that have a receipt (mark 2), which are the rows
                    ' both passes walk.
                    sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S1200_REMUN"
                    sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
                    sSQL = sSQL & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
                    sSQL = sSQL & " AND Exportado = 'S'"
                    sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                    sSQL = sSQL & " AND UltEvtCompet = 2"
                    Rst = HSIS.BDConexao.Execute(sSQL, , 0)

                    If Rst.EOF = True Then
                        GoTo L1
                    End If
                    If Rst.Fields("TtCpf").Value = 0 Then
                        MsgBox6("Competência sem eventos!", MsgBoxStyle.Critical, "crítica")
                        oProgresso.CR_Termina()
                        GoTo L1
                    End If
                    ' For example, 8 events give a step of 12.5 per event.
                    fFormula = 100 / Rst.Fields("TtCpf").Value

                End If

                sSQL = "SELECT * FROM ESO_S1200_REMUN"
                sSQL = sSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
                sSQL = sSQL & " AND Competencia = " & oModObj.GetTextBoxValue(txeCompet)
                sSQL = sSQL & " AND Exportado = 'S'"
                sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                sSQL = sSQL & " AND UltEvtCompet = 2" 'Enviadas com sucesso
                sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
                ' Both passes use the same filter and order, so pass 1 meets the events in the
                ' order pass 0 met them.
                Rst = HSIS.BDConexao.Execute(sSQL, , 0)

                ' Each iteration builds the RegInc entries of one event, adds its S-5001 returns
                ' and computes the differences. In pass 1 it also prints one line per entry.
                Do While Rst.EOF = False

                    ' RegInc is rebuilt for each event, so entries never carry totals from one
                    ' event to the next.
                    Redim6(RegInc, 0, 0)

                    'Rst Rubricas
                    sSQL = "SELECT DISTINCT RECIT.ideEstabLotTpInsc, RECIT.ideEstabLotNrInsc,  " & _
                        " RECIT.ideEstabLotCodLotacao, REC.CodPessoa" & _
                        " FROM ESO_S1200_REMUN_REC REC, ESO_S1200_REMUN_REC_ITENS RECIT" & _
                        " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse) & _
                        " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'" & _
                        " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'" & _
                        " AND REC.CpfTrab = '" & Rst.Fields("cpfTrab").Value & "'" & _
                        " AND REC.Competencia = " & Rst.Fields("Competencia").Value & _
                        " AND REC.DataGeracao = RECIT.DataGeracao" & _
                        " AND REC.HoraGeracao = RECIT.HoraGeracao" & _
                        " AND REC.CodEmpresa = RECIT.CodEmpresa" & _
                        " AND REC.CpfTrab = RECIT.CpfTrab" & _
                        " AND REC.Competencia = RECIT.Competencia" & _
                        " AND REC.CodPessoa = RECIT.CodPessoa" & _
                        " AND REC.ideRecPgto = RECIT.ideRecPgto"

                    ' Returns one row per establishment type, number, lotação and CodPessoa
                    ' present in the event's items. The next query then reads each group in full.
                    Rst1 = HSIS.BDConexao.Execute(sSQL, , 0)

                    Do While Rst1.EOF = False

                        ' The join on codRubr = rubCodigoRubrica returns only items whose rubric
                        ' exists in RUBRICA. Other items contribute nothing.
                        sSQL = "SELECT REC.*, RECIT.*, rubESINSS, rubTipo, rubESInformativa, rubCodigoRubrica, RECIT.grauExp" & _
                               " FROM ESO_S1200_REMUN_REC REC, ESO_S1200_REMUN_REC_ITENS RECIT, RUBRICA" & _
                               " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse) & _
                               " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'" & _
                               " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'" & _
                               " AND REC.CpfTrab = '" & Rst.Fields("cpfTrab").Value & "'" & _
                               " AND REC.Competencia = " & Rst.Fields("Competencia").Value & _
                               " AND REC.DataGeracao = RECIT.DataGeracao" & _
                               " AND REC.HoraGeracao = RECIT.HoraGeracao" & _
                               " AND REC.CodEmpresa = RECIT.CodEmpresa" & _
                               " AND REC.CpfTrab = RECIT.CpfTrab" & _
                               " AND REC.Competencia = RECIT.Competencia" & _
                               " AND REC.CodPessoa = RECIT.CodPessoa" & _
                               " AND REC.ideRecPgto = RECIT.ideRecPgto" & _
                               " AND RECIT.codRubr = rubCodigoRubrica" & _
                               " AND RECIT.ideEstabLotTpInsc = " & Rst1.Fields("ideEstabLotTpInsc").Value & _
                               " AND RECIT.ideEstabLotNrInsc = '" & Rst1.Fields("ideEstabLotNrInsc").Value & "'" & _
                               " AND RECIT.ideEstabLotCodLotacao = '" & Rst1.Fields("ideEstabLotCodLotacao").Value & "'" & _
                               " AND RECIT.codPessoa = " & Rst1.Fields("CodPessoa").Value

                        RstItens1 = HSIS.BDConexao.Execute(sSQL, , 0)


                        Do While RstItens1.EOF = False

                            ' Cleared for each item, so a match from the previous item is not
                            ' reused.
                            lAchouMatr = False

                            ' Items are grouped into one RegInc entry per ideChaveLocal plus
                            ' MatrESocial pair. Entry 0 is never used; real entries start at 1.
                            For iIndRubr = 1 To UBound6(RegInc, 1)
                                ' A null MatrESocial becomes an empty string through the
                                ' concatenation, so items without one group together by
                                ' ideChaveLocal.
                                If RstItens1.Fields("ideChaveLocal").Value = RegInc(iIndRubr).vChaveLoc And "" & RstItens1.Fields("MatrESocial").Value = RegInc(iIndRubr).vmatricula Then
                                    lAchouMatr = True
                                    Exit For
                                End If
                            Next

                            If lAchouMatr = False Then
                                ' When no entry matched, the For loop leaves iIndRubr at UBound +
                                ' 1, so this grows RegInc by exactly one slot at that index. For
                                ' example, with entries 1 and 2 present the loop ends at 3 and
                                ' slot 3 is created.
                                RedimPreserve6(RegInc, 0, iIndRubr)
                                RegInc(iIndRubr).vCodEmpresa = HSIS.CodEmpresa
                                ' Event-level fields are taken from Rst, so every entry of one
                                ' event repeats the same company, branch, period, CPF, name, ID
                                ' and receipt.
                                RegInc(iIndRubr).vNroFilial = Rst.Fields("NroFilial").Value
                                RegInc(iIndRubr).vCompet = Rst.Fields("perApuracao").Value
                                RegInc(iIndRubr).vIndApur = Rst.Fields("indApuracao").Value
                                RegInc(iIndRubr).vCpf = Rst.Fields("cpfTrab").Value
                                RegInc(iIndRubr).vnomeTrab = Rst.Fields("nomeTrab").Value
                                RegInc(iIndRubr).vidEvento = Rst.Fields("idEvento").Value
                                RegInc(iIndRubr).vnrReciboRetorno = Rst.Fields("nrReciboRetorno").Value
                                ' Location fields come from the item that created the entry. Later
                                ' items with the same key still add to this entry, even when their
                                ' establishment values differ.
                                RegInc(iIndRubr).vTpInsc = RstItens1.Fields("ideEstabLotTpInsc").Value
                                RegInc(iIndRubr).vNrInsc = RstItens1.Fields("ideEstabLotNrInsc").Value
                                RegInc(iIndRubr).vCodLot = RstItens1.Fields("ideEstabLotCodLotacao").Value
                                RegInc(iIndRubr).vChaveLoc = RstItens1.Fields("ideChaveLocal").Value
                                RegInc(iIndRubr).vmatricula = "" & RstItens1.Fields("MatrESocial").Value
                                RegInc(iIndRubr).vmatrHumanus = RstItens1.Fields("matricula").Value
                                RegInc(iIndRubr).vcodCateg = "" & RstItens1.Fields("CodCateg").Value

                                ' Val over "0 &" turns a null indSimples into 0.
                                RegInc(iIndRubr).vindSimples = Val(0 & RstItens1.Fields("indSimples").Value)
                            End If

                            '01 - INSS
                            If IsDBNull(RstItens1.Fields("rubESINSS").Value) = True Then
                                ' A rubric without an incidence code skips both mappings below and
                                ' adds nothing to any slot.
                                iRubESINSS = 0
                            Else
                                iRubESINSS = RstItens1.Fields("rubESINSS").Value
                            End If

                            ' The answer is cached per rubric code, so repeated items of the same
                            ' rubric query the database once.
                            lExisteDif = fBuscaProcessoRubrica(HSIS.CodEmpresa, iFilialResp, sCompet, RstItens1.Fields("rubCodigoRubrica").Value)

                            If iRubESINSS <> 0 Then
                                ' Cleared so that an item matching no case leaves no slot to add
                                ' into.
                                iRubESINSSFN = 0
                                ' When the rubric has no suspension process, codes 91 to 98 are
                                ' folded onto 11 to 18 by subtracting 80 (93 becomes 13). Only
                                ' rubrics with such a process keep their 9x slot.
                                If lExisteDif = False Then
                                    If iRubESINSS = 91 Then
                                        iRubESINSS = 11
                                    ElseIf iRubESINSS = 92 Then
                                        iRubESINSS = 12
                                    ElseIf iRubESINSS = 93 Then
                                        iRubESINSS = 13
                                    ElseIf iRubESINSS = 94 Then
                                        iRubESINSS = 14
                                    ElseIf iRubESINSS = 95 Then
                                        iRubESINSS = 15
                                    ElseIf iRubESINSS = 96 Then
                                        iRubESINSS = 16
                                    ElseIf iRubESINSS = 97 Then
                                        iRubESINSS = 17
                                    ElseIf iRubESINSS = 98 Then
                                        iRubESINSS = 18
                                    End If
                                End If

                                ' Picks the vTotIncid slot for this item. In a Select Case the
                                ' first matching Case wins, so reordering these lines changes
                                ' which slot an item lands in.
                                Select Case True
                                        'Base normal
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 11
                                    ' For example, code 21 with grauExp 2 stops here at slot 12.
                                    ' The later case for 21 and 22 alone is reached only when
                                    ' grauExp is outside 0 to 4.
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 12
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 13
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 14
                                    ' Codes 25 and 26 take slot 15 only with grauExp 0 or 1. With
                                    ' any other grauExp no case matches, and they add nothing
                                    ' here.
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14 Or iRubESINSS = 25 Or iRubESINSS = 26) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 15
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 16
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 17
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 18
                                    ' This case has no grauExp test, so codes 15 and 16 always
                                    ' take slot 19.
                                    Case iRubESINSS = 15 Or iRubESINSS = 16 : iRubESINSSFN = 19   'Empregado doméstico
                                    ' Code 51 takes slot 31 whatever its grauExp is.
                                    Case iRubESINSS = 51 : iRubESINSSFN = 31
                                    Case iRubESINSS = 21 Or iRubESINSS = 22 : iRubESINSSFN = 32
                                        'Base dif
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 91
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 92
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 93
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 94
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 95
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 96
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 97
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 98
                                End Select

                                If iRubESINSSFN <> 0 Then
                                    ' Sign rule: rubTipo P adds and D subtracts. Otherwise
                                    ' rubESInformativa 1 adds and 2 subtracts. Any other
                                    ' combination contributes nothing.
                                    If RstItens1.Fields("rubTipo").Value = "P" Then
                                        ' "0 &" concatenates before the value is passed, so a null
                                        ' vrRubr arrives as "0" and e.g. 150.5 arrives as
                                        ' "0150.5".
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    End If
                                    ' Flags the slot as 13th-salary when indApuracao is 2. The
                                    ' last item written for a slot decides the flag.
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                    ' Codes 21 and 22 are counted twice: once in the slot chosen
                                    ' above and again in slot 32.
                                    If iRubESINSS = 21 Or iRubESINSS = 22 Then
                                        ' For example, a P item of 100.00 with code 21 and grauExp
                                        ' 1 adds 100.00 to slot 11 and another 100.00 to slot 32.
                                        iRubESINSSFN = 32
                                        If RstItens1.Fields("rubTipo").Value = "P" Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        End If
                                    End If
                                    ' Sets the flag of whatever slot iRubESINSSFN now holds: 32
                                    ' after the reassignment, otherwise the slot already flagged
                                    ' above.
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                End If

                                ' Codes 31, 32, 34 and 35 match none of the cases above, so this
                                ' second mapping is the only place they are recorded. Codes 31 and
                                ' 32 share slot 21.
                                iRubESINSSFN = 0
                                Select Case iRubESINSS
                                    'Bases
                                    Case 31, 32 : iRubESINSSFN = 21
                                    Case 34 : iRubESINSSFN = 22
                                    Case 35 : iRubESINSSFN = 23
                                End Select

                                ' For these base codes the sign is reversed: P subtracts and D
                                ' adds.
                                If iRubESINSSFN <> 0 Then
                                    ' For example, a P item of 200.00 with code 34 subtracts
                                    ' 200.00 from slot 22, while a D item of the same value adds
                                    ' it.
                                    If RstItens1.Fields("rubTipo").Value = "P" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    End If
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                End If

                            End If
                            RstItens1.MoveNext()
                        Loop
                        Rst1.MoveNext()
                    Loop

                    sSQL = "SELECT DISTINCT RECITPA.ideEstabLotTpInsc, RECITPA.ideEstabLotNrInsc,  " & _
                        " RECITPA.ideEstabLotCodLotacao, REC.CodPessoa" & _
                        " FROM ESO_S1200_REMUN_REC REC, ESO_S1200_REMUN_REC_PA RECPA," & _
                        " ESO_S1200_REMUN_REC_ITENS_PA RECITPA" & _
                        " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse) & _
                        " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'" & _
                        " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'" & _
                        " AND REC.CpfTrab = '" & Rst.Fields("cpfTrab").Value & "'" & _
                        " AND REC.Competencia = " & Rst.Fields("Competencia").Value & _
                        " AND REC.DataGeracao = RECPA.DataGeracao" & _
                        " AND REC.HoraGeracao = RECPA.HoraGeracao" & _
                        " AND REC.CodEmpresa = RECPA.CodEmpresa" & _
                        " AND REC.CpfTrab = RECPA.CpfTrab" & _
                        " AND REC.Competencia = RECPA.Competencia" & _
                        " AND REC.CodPessoa = RECPA.CodPessoa" & _
                        " AND REC.ideRecPgto = RECPA.ideRecPgto" & _
                        " AND RECPA.DataGeracao = RECITPA.DataGeracao" & _
                        " AND RECPA.HoraGeracao = RECITPA.HoraGeracao" & _
                        " AND RECPA.CodEmpresa = RECITPA.CodEmpresa" & _
                        " AND RECPA.CpfTrab = RECITPA.CpfTrab" & _
                        " AND RECPA.Competencia = RECITPA.Competencia" & _
                        " AND RECPA.CodPessoa = RECITPA.CodPessoa" & _
                        " AND RECPA.ideChavePeriodo = RECITPA.ideChavePeriodo"

                    ' The same grouping is repeated for items stored in the _PA tables, reached
                    ' through ESO_S1200_REMUN_REC_PA by ideChavePeriodo. Both blocks add into the
                    ' single RegInc array of the event.
                    Rst1 = HSIS.BDConexao.Execute(sSQL, , 0)

                    Do While Rst1.EOF = False

                        ' As in the main block, only items with a RUBRICA row are returned.
                        sSQL = "SELECT REC.*, RECPA.*, RECITPA.*, rubESINSS, rubTipo, rubESInformativa, rubCodigoRubrica, RECITPA.grauExp" & _
                               " FROM ESO_S1200_REMUN_REC REC, ESO_S1200_REMUN_REC_PA RECPA," & _
                               " ESO_S1200_REMUN_REC_ITENS_PA RECITPA, RUBRICA" & _
                               " WHERE REC.DataGeracao = " & oLib.CR_FormatData(Rst.Fields("DataGeracao").Value, HSIS.BDClasse) & _
                               " AND REC.HoraGeracao = '" & Rst.Fields("HoraGeracao").Value & "'" & _
                               " AND REC.CodEmpresa = '" & Rst.Fields("CodEmpresa").Value & "'" & _
                               " AND REC.CpfTrab = '" & Rst.Fields("cpfTrab").Value & "'" & _
                               " AND REC.Competencia = " & Rst.Fields("Competencia").Value & _
                               " AND REC.DataGeracao = RECPA.DataGeracao" & _
                               " AND REC.HoraGeracao = RECPA.HoraGeracao" & _
                               " AND REC.CodEmpresa = RECPA.CodEmpresa" & _
                               " AND REC.CpfTrab = RECPA.CpfTrab" & _
                               " AND REC.Competencia = RECPA.Competencia" & _
                               " AND REC.CodPessoa = RECPA.CodPessoa" & _
                               " AND REC.ideRecPgto = RECPA.ideRecPgto" & _
                               " AND RECPA.DataGeracao = RECITPA.DataGeracao" & _
                               " AND RECPA.HoraGeracao = RECITPA.HoraGeracao" & _
                               " AND RECPA.CodEmpresa = RECITPA.CodEmpresa" & _
                               " AND RECPA.CpfTrab = RECITPA.CpfTrab" & _
                               " AND RECPA.Competencia = RECITPA.Competencia" & _
                               " AND RECPA.CodPessoa = RECITPA.CodPessoa" & _
                               " AND RECPA.ideChavePeriodo = RECITPA.ideChavePeriodo" & _
                               " AND RECITPA.codRubr = rubCodigoRubrica" & _
                               " AND RECITPA.ideEstabLotTpInsc = " & Rst1.Fields("ideEstabLotTpInsc").Value & _
                               " AND RECITPA.ideEstabLotNrInsc = '" & Rst1.Fields("ideEstabLotNrInsc").Value & "'" & _
                               " AND RECITPA.ideEstabLotCodLotacao = '" & Rst1.Fields("ideEstabLotCodLotacao").Value & "'" & _
                               " AND RECITPA.codPessoa = " & Rst1.Fields("CodPessoa").Value

                        RstItens1 = HSIS.BDConexao.Execute(sSQL, , 0)

                        Do While RstItens1.EOF = False


                            lAchouMatr = False

                            For iIndRubr = 1 To UBound6(RegInc, 1)
                                If RstItens1.Fields("ideChaveLocal").Value = RegInc(iIndRubr).vChaveLoc And "" & RstItens1.Fields("MatrESocial").Value = RegInc(iIndRubr).vmatricula Then
                                    lAchouMatr = True
                                    Exit For
                                End If
                            Next

                            If lAchouMatr = False Then
                                ' Same grouping key as the main item block, so these items add to
                                ' the same RegInc entries when the key matches.
                                RedimPreserve6(RegInc, 0, iIndRubr)
                                RegInc(iIndRubr).vCodEmpresa = HSIS.CodEmpresa
                                RegInc(iIndRubr).vNroFilial = Rst.Fields("NroFilial").Value
                                RegInc(iIndRubr).vCompet = Rst.Fields("perApuracao").Value
                                RegInc(iIndRubr).vIndApur = Rst.Fields("indApuracao").Value
                                RegInc(iIndRubr).vCpf = Rst.Fields("cpfTrab").Value
                                RegInc(iIndRubr).vnomeTrab = Rst.Fields("nomeTrab").Value
                                RegInc(iIndRubr).vidEvento = Rst.Fields("idEvento").Value
                                RegInc(iIndRubr).vnrReciboRetorno = Rst.Fields("nrReciboRetorno").Value
                                RegInc(iIndRubr).vTpInsc = RstItens1.Fields("ideEstabLotTpInsc").Value
                                RegInc(iIndRubr).vNrInsc = RstItens1.Fields("ideEstabLotNrInsc").Value
                                RegInc(iIndRubr).vCodLot = RstItens1.Fields("ideEstabLotCodLotacao").Value
                                RegInc(iIndRubr).vChaveLoc = RstItens1.Fields("ideChaveLocal").Value
                                RegInc(iIndRubr).vmatricula = "" & RstItens1.Fields("MatrESocial").Value
                                RegInc(iIndRubr).vmatrHumanus = RstItens1.Fields("matricula").Value
                                RegInc(iIndRubr).vcodCateg = "" & RstItens1.Fields("CodCateg").Value

                                RegInc(iIndRubr).vindSimples = Val(0 & RstItens1.Fields("indSimples").Value)
                            End If

                            '01 - INSS
                            If IsDBNull(RstItens1.Fields("rubESINSS").Value) = True Then
                                iRubESINSS = 0
                            Else
                                iRubESINSS = RstItens1.Fields("rubESINSS").Value
                            End If

                            ' Rubrics already answered in the main block or for earlier events
                            ' come from the cache without a query.
                            lExisteDif = fBuscaProcessoRubrica(HSIS.CodEmpresa, iFilialResp, sCompet, RstItens1.Fields("rubCodigoRubrica").Value)

                            If iRubESINSS <> 0 Then
                                iRubESINSSFN = 0
                                ' Same folding as the main item block: without a suspension
                                ' process, codes 91 to 98 become 11 to 18.
                                If lExisteDif = False Then
                                    If iRubESINSS = 91 Then
                                        iRubESINSS = 11
                                    ElseIf iRubESINSS = 92 Then
                                        iRubESINSS = 12
                                    ElseIf iRubESINSS = 93 Then
                                        iRubESINSS = 13
                                    ElseIf iRubESINSS = 94 Then
                                        iRubESINSS = 14
                                    ElseIf iRubESINSS = 95 Then
                                        iRubESINSS = 15
                                    ElseIf iRubESINSS = 96 Then
                                        iRubESINSS = 16
                                    ElseIf iRubESINSS = 97 Then
                                        iRubESINSS = 17
                                    ElseIf iRubESINSS = 98 Then
                                        iRubESINSS = 18
                                    End If
                                End If

                                ' This table must stay identical to the one in the main block.
                                ' Both add into the same slots of the same entries, and the header
                                ' has one column group per slot.
                                Select Case True
                                        'Base normal
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 11
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 12
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 13
                                    Case (iRubESINSS = 11 Or iRubESINSS = 12 Or iRubESINSS = 21 Or iRubESINSS = 22) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 14
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14 Or iRubESINSS = 25 Or iRubESINSS = 26) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 15
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 16
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 17
                                    Case (iRubESINSS = 13 Or iRubESINSS = 14) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 18
                                    Case iRubESINSS = 15 Or iRubESINSS = 16 : iRubESINSSFN = 19   'Empregado doméstico
                                    Case iRubESINSS = 51 : iRubESINSSFN = 31
                                    Case iRubESINSS = 21 Or iRubESINSS = 22 : iRubESINSSFN = 32
                                        'Base dif
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 91
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 92
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 93
                                    Case (iRubESINSS = 91 Or iRubESINSS = 92 Or iRubESINSS = 93 Or iRubESINSS = 94) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 94
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso (RstItens1.Fields("grauExp").Value = 0 Or RstItens1.Fields("grauExp").Value = 1) : iRubESINSSFN = 95
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 2 : iRubESINSSFN = 96
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 3 : iRubESINSSFN = 97
                                    Case (iRubESINSS = 95 Or iRubESINSS = 96 Or iRubESINSS = 97 Or iRubESINSS = 98) AndAlso RstItens1.Fields("grauExp").Value = 4 : iRubESINSSFN = 98
                                End Select

                                If iRubESINSSFN <> 0 Then
                                    If RstItens1.Fields("rubTipo").Value = "P" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    End If
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                    If iRubESINSS = 21 Or iRubESINSS = 22 Then
                                        iRubESINSSFN = 32
                                        If RstItens1.Fields("rubTipo").Value = "P" Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                            RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                        End If
                                    End If
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                End If

                                iRubESINSSFN = 0
                                Select Case iRubESINSS
                                    'Bases
                                    Case 31, 32 : iRubESINSSFN = 21
                                    Case 34 : iRubESINSSFN = 22
                                    Case 35 : iRubESINSSFN = 23
                                End Select

                                ' Reversed sign for base codes, the same as in the main item
                                ' block.
                                If iRubESINSSFN <> 0 Then
                                    If RstItens1.Fields("rubTipo").Value = "P" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubTipo").Value = "D" Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 1 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) -= oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    ElseIf RstItens1.Fields("rubESInformativa").Value = 2 Then
                                        RegInc(iIndRubr).vTotIncid(iRubESINSSFN) += oLib.CR_fFormataValor(0 & RstItens1.Fields("vrRubr").Value)
                                    End If
                                    RegInc(iIndRubr).vTotIncidInd13(iRubESINSSFN) = If(Rst.Fields("indApuracao").Value = 2, 1, 0)

                                End If

                            End If
                            RstItens1.MoveNext()
                        Loop
                        Rst1.MoveNext()
                    Loop

                    'Terceiros


                    sSQL = "SELECT  * FROM ESO_S5001_BASETRAB"
                    ' Return rows are tied to the event through the receipt number the government
                    ' returned for it.
                    sSQL = sSQL & " WHERE nrRecArqBase = '" & Rst.Fields("nrReciboRetorno").Value & "'"
                    ' Return rows are read in ChaveSequencia order. In pass 0 this order decides
                    ' which free vTpCr slot, and so which column group, each new tpCR takes.
                    sSQL = sSQL & " ORDER BY ChaveSequencia Asc"
                    Rst2 = HSIS.BDConexao.Execute(sSQL, , 0)

                    ' An event with no return rows keeps its S-5001 totals at zero, so each
                    ' difference equals the payroll total.
                    If Not Rst2.EOF Then
                        iInd2 = 0
                        Do While Rst2.EOF = False
                            ' Only the groups "bases", "tercs" and "basescs" are used. Rows of any
                            ' other group are skipped.
                            Select Case Rst2.Fields("GrupoRetorno").Value
                                Case "bases"
                                    'base INSS
                                    If iInd = 0 Then
                                        lAchouCodRubr = False
                                        'Verifica se existe o tp.cr e carrega
                                        For iInd2 = 1 To 10
                                            If Rst2.Fields("tpCR").Value = vTpCr(iInd2) Then
                                                lAchouCodRubr = True
                                                Exit For
                                            End If
                                        Next
                                        If lAchouCodRubr = False Then
                                            For iInd2 = 1 To 10
                                                If vTpCr(iInd2) = "" Then
                                                    vTpCr(iInd2) = Rst2.Fields("tpCR").Value
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' In pass 1 every code of these events was stored during
                                        ' pass 0, which read the same rows, so this loop only
                                        ' locates the column.
                                        For iInd2 = 1 To 10
                                            If Rst2.Fields("tpCR").Value = vTpCr(iInd2) Then
                                                lAchouCodRubr = True
                                                Exit For
                                            End If
                                        Next

                                    End If

                                    ' The iInd2 left by the loops above is the column used here.
                                    ' Bases totals are kept on RegInc(1) only, which is why only
                                    ' the first row of each event prints them.
                                    RegInc(1).vCalcCPtpCR(iInd2) = Rst2.Fields("tpCR").Value
                                    'Valores
                                    RegInc(1).vcalcCPvrCpSeg(iInd2) += oLib.CR_fFormataValor(Rst2.Fields("vrCPSeg").Value)
                                    'Valores  Desconto
                                    RegInc(1).vcalcCPvrDescSeg(iInd2) += oLib.CR_fFormataValor(Rst2.Fields("vrDescSeg").Value)

                                Case "tercs"
                                    'Terceiros
                                    lAchouMatr = False
                                    ' Searched again from entry 1 for each return row.
                                    For iIndRubr = 1 To UBound6(RegInc, 1)
                                        ' Third-party values are matched to an entry by
                                        ' establishment type, number, lotação and eSocial
                                        ' registration. Rows with no matching entry are dropped.
                                        If Rst2.Fields("tpInscEstab").Value = RegInc(iIndRubr).vTpInsc And Rst2.Fields("nrInscEstab").Value = RegInc(iIndRubr).vNrInsc And Rst2.Fields("CodLotacao").Value = RegInc(iIndRubr).vCodLot And "" & Rst2.Fields("matricula").Value = RegInc(iIndRubr).vmatricula Then
                                            lAchouMatr = True
                                            Exit For
                                        End If
                                    Next
                                    If lAchouMatr = True Then
                                        ' Code 1218-02 goes to column 1 and 1221-02 to column 2,
                                        ' matching the two fixed Terc. header groups.
                                        If Rst2.Fields("tpCREstab").Value = "1218-02" Then
                                            iTipoCR = 1
                                        ElseIf Rst2.Fields("tpCREstab").Value = "1221-02" Then
                                            iTipoCR = 2
                                        Else
                                            ' Any other code is kept in column 0, which the export
                                            ' lines never write.
                                            iTipoCR = 0
                                        End If
                                        RegInc(iIndRubr).vCalcTerctpCR(iTipoCR) = Rst2.Fields("tpCREstab").Value
                                        ' Values accumulate, so two rows with the same code for
                                        ' one entry are summed.
                                        RegInc(iIndRubr).vCalcTercvrCsSegTerc(iTipoCR) += oLib.CR_fFormataValor(Rst2.Fields("vrCSSegTerc").Value)

                                        RegInc(iIndRubr).vCalcTercvrDescTerc(iTipoCR) += oLib.CR_fFormataValor(Rst2.Fields("vrDescTerc").Value)
                                    End If
                                Case "basescs"
                                    'Totalizador

                                    lAchouMatr = False
                                    ' Uses the same four-field match as the third-party rows.
                                    For iIndRubr = 1 To UBound6(RegInc, 1)
                                        If Rst2.Fields("tpInscEstab").Value = RegInc(iIndRubr).vTpInsc And Rst2.Fields("nrInscEstab").Value = RegInc(iIndRubr).vNrInsc And Rst2.Fields("CodLotacao").Value = RegInc(iIndRubr).vCodLot And "" & Rst2.Fields("matricula").Value = RegInc(iIndRubr).vmatricula Then
                                            lAchouMatr = True
                                            Exit For
                                        End If
                                    Next
                                    If lAchouMatr = True Then

                                        ' tpValor from the return is used directly as the slot
                                        ' index. vTotIncid slots must use the same numbering for
                                        ' the comparison columns to line up.
                                        RegInc(iIndRubr).vTotIncidRet5001(Val(Rst2.Fields("tpValor").Value)) += oLib.CR_fFormataValor(Rst2.Fields("Valor").Value)

                                    End If
                            End Select
                            Rst2.MoveNext()
                        Loop
                    End If

                    ' Runs in both passes. In pass 0 it only feeds the usage marks, and in pass 1
                    ' the differences are printed as well.
                    For iIndRubr = 1 To UBound6(RegInc, 1)
                        For jInd = 1 To 100
                            ' Difference is payroll minus returned value, formatted with two
                            ' decimals. For example, 1,500.00 payroll against 1,450.25 returned
                            ' gives 49.75.
                            RegInc(iIndRubr).vTotIncidDifer(jInd) = Format6(RegInc(iIndRubr).vTotIncid(jInd) - RegInc(iIndRubr).vTotIncidRet5001(jInd), "#,##0.00", 0, 0)

                            ' Marks a slot as used if any worker has a non-zero value there. The
                            ' pass-0 marks decide which Tp.Valor column groups the header gets.
                            If RegInc(iIndRubr).vTotIncidDifer(jInd) <> 0 Or RegInc(iIndRubr).vTotIncid(jInd) <> 0 Or RegInc(iIndRubr).vTotIncidRet5001(jInd) <> 0 Then
                                ' Marks are cleared only before pass 0, so once set, a slot stays
                                ' in the header and in every row of the file.
                                vTotIncid(jInd) = 1
                            End If

                        Next
                    Next

                    ' Pass 0 writes nothing. Only pass 1 produces data lines, one per RegInc
                    ' entry.
                    If iInd = 1 Then

                        'Impressão
                        For iIndRubr = 1 To UBound6(RegInc, 1)
                            ' The first eight fields follow the fixed header columns, from company
                            ' to receipt number.
                            sLinhaBase = RegInc(iIndRubr).vCodEmpresa & ";" & RegInc(iIndRubr).vNroFilial & ";" & RegInc(iIndRubr).vCompet
                            ' CPF is padded to 11 digits and split 9 plus 2. For example, 12345678
                            ' gives 000123456-78.
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vIndApur & ";" & Microsoft.VisualBasic.Left(Format6(RegInc(iIndRubr).vCpf, "00000000000", 0, 0), 9) & "-" & Microsoft.VisualBasic.Right(Format6(RegInc(iIndRubr).vCpf, "00000000000", 0, 0), 2)
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vnomeTrab
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vidEvento
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vnrReciboRetorno
                            ' Only the first entry carries the bases totals. Later rows write
                            ' empty fields for each declared tpCR so their columns stay aligned
                            ' with the header.
                            If iIndRubr = 1 Then


                                For iInd2 = 1 To 10


                                    If vTpCr(iInd2) <> "" Then
                                        sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vCalcCPtpCR(iInd2) & ";" & RegInc(iIndRubr).vcalcCPvrCpSeg(iInd2)
                                        sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vcalcCPvrDescSeg(iInd2)

                                        ' For example, a contribution of 1,000.00 and a discount
                                        ' of 80.00 give 920.00 in the last field of the group.
                                        sLinhaBase = sLinhaBase & ";" & Format6(RegInc(iIndRubr).vcalcCPvrCpSeg(iInd2) - RegInc(iIndRubr).vcalcCPvrDescSeg(iInd2), "#,##0.00", 0, 0)

                                    End If
                                Next

                            Else


                                For iInd2 = 1 To 10


                                    If vTpCr(iInd2) <> "" Then

                                        ' These three statements add four semicolons, one per
                                        ' empty field of the group's four columns.
                                        sLinhaBase = sLinhaBase & ";;"
                                        sLinhaBase = sLinhaBase & ";"
                                        sLinhaBase = sLinhaBase & ";"
                                    End If
                                Next

                            End If

                            ' Type and number are joined with "-" in one field, so the first
                            ' location column of the header holds both.
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vTpInsc & "-" & RegInc(iIndRubr).vNrInsc & ";" & RegInc(iIndRubr).vCodLot
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vmatricula & ";" & RegInc(iIndRubr).vmatrHumanus

                            For jInd = 1 To 100
                                If vTotIncid(jInd) = 1 Then
                                    ' Columns are emitted only for slots marked in pass 0, in slot
                                    ' order, matching the header.
                                    sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vTotIncidInd13(jInd) & ";" & jInd & ";" & RegInc(iIndRubr).vTotIncid(jInd)
                                    sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vTotIncidRet5001(jInd) & ";" & RegInc(iIndRubr).vTotIncidDifer(jInd)
                                End If
                            Next

                            'Terc.1218-02
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vCalcTerctpCR(1) & ";" & RegInc(iIndRubr).vCalcTercvrCsSegTerc(1)
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vCalcTercvrDescTerc(1)

                            'Terc.1221-02
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vCalcTerctpCR(2) & ";" & RegInc(iIndRubr).vCalcTercvrCsSegTerc(2)
                            sLinhaBase = sLinhaBase & ";" & RegInc(iIndRubr).vCalcTercvrDescTerc(2)

                            ' One line per entry of the event, written right after the event's
                            ' totals are complete.
                            FilePrintLine6(iFile, sLinhaBase)

                        Next
                    End If

                    ' Counted once per event, not once per entry.
                    iCont = iCont + 1

                    ' Progress restarts at 0 in each pass, so each phase runs from 0 to 100.
                    If iInd = 0 Then
                        oProgresso.CR_SetProgresso("Geração Cruzamento S-1200 x S-5001 Fase 1", iCont * fFormula)
                    Else
                        oProgresso.CR_SetProgresso("Geração Cruzamento S-1200 x S-5001 Fase 2", iCont * fFormula)
                    End If

                    Rst.MoveNext()
                Loop

                ' The end of pass 0 switches to pass 1 and rereads the same events from the start.
                If iInd = 0 Then
                    ' Setting the pass to 1 lets the Do loop start over, which reopens the
                    ' progress window and writes the header.
                    iInd = 1
                    oProgresso.CR_Termina()
                Else
                    ' After pass 1 the jump to L1 skips the report block, so the file option never
                    ' prints a report.
                    GoTo L1
                End If
            Loop

        End If

        'Corpo
        Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)

        ' Conditions are written in the report's formula syntax against ESO_S1200_REMUN and are
        ' shared by all three report options.
        sFormula = "{ESO_S1200_REMUN.CodEmpresa} = '" & HSIS.CodEmpresa & "'"
        sFormula = sFormula & " AND {ESO_S1200_REMUN.Competencia} = " & oModObj.GetTextBoxValue(txeCompet)
        sFormula = sFormula & " AND {ESO_S1200_REMUN.TpAmb} = " & gTipoAmbAtualeSocial
        ' The company name is passed as formula 0, and the titles follow as formulas 1 and 2.
        Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 0)

        ' Option 0 lists latest events marked 2 and option 1 lists those marked 1. The individual
        ' option filters by CPF alone.
        If optOpc(0).Value = True Then
            ' Reads the marks written in the marking step. That step runs before this option every
            ' time, so the marks are fresh.
            sFormula = sFormula & " AND {ESO_S1200_REMUN.UltEvtCompet} = 2"
            sFormula = sFormula & " AND {ESO_S1200_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)

        ElseIf optOpc(1).Value = True Then
            ' Selects latest events with no receipt, according to the marks just written.
            sFormula = sFormula & " AND {ESO_S1200_REMUN.UltEvtCompet} = 1"
            sFormula = sFormula & " AND {ESO_S1200_REMUN.Exportado} = 'S'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)

        Else

            ' sCodCPF stays empty until a worker is chosen in CRMATR1.
            sFormula = sFormula & " AND {ESO_S1200_REMUN.cpfTrab} = '" & sCodCPF & "'"

            Report1.SetFormula("Titulo= 'Eventos de Remuneração (S-1200)'", 1)
            Report1.SetFormula("SubTitulo= 'Emissão Individual'", 2)

        End If

        Report1.SelectionFormula = sFormula
        ' The report file name is built from "rr1200" by CR_f76MontaNomeExterno.
        Report1.ReportFileName = CR_f76MontaNomeExterno("rr1200", False, 0)

        ' A False result from Action(1) is reported with the manager's own error code and message.
        If Report1.Action(1) = False Then
            i = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical + vbOKOnly, "Impressão", 0)
        End If


' Common exit for normal end, empty data and errors. The file is closed only when one was opened.
L1:
        ' The file check repeats the option test because L1 is also reached from the report path
        ' and from the error handler.
        If optOpc(3).Value = True Then
            If lLinBase = True Then

                FileClose6(iFile)

            End If
        End If

        ' Closes the progress window even when an early exit already did so.
        oProgresso.CR_Termina()
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
' Shows the error, then resumes at L1 so the file, progress window and pointer are still cleaned
' up.
L2:
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Impressão", 0)
        oProgresso.CR_Termina()
        Resume L1

        Resume


    End Sub
    ''' <summary>
    ''' Returns True when the newest exported, receipted S-1010 row for the rubric is neither an
    ''' exclusion nor an alteration and has a filled process number with suspension code "90" in
    ''' any of slots CP0 to CP16.
    ''' </summary>
    Private Function fBuscaProcessoRubrica(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pPerComp As String, ByVal pCodRubrica As Short) As Object

        Dim sSQL As String = ""
        Dim Rst As ADODB.Recordset
        Dim i As Short

        ' Errors in the cache check, the query and the field reads all go to L2.
        On Error GoTo L2

        ' Cache per rubric code: 0 means not looked up yet, 1 means True and 2 means False. It is
        ' keyed only by rubric code and lives as long as the form, so later runs reuse earlier
        ' answers.
        If vProcessoRub(pCodRubrica) = 1 Then
            ' Cached answers return at once, without opening a recordset, so no cleanup is needed
            ' on this path.
            Return True
        ElseIf vProcessoRub(pCodRubrica) = 2 Then
            Return False
        End If

        sSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
        sSQL = sSQL & " WHERE CodEmpresa = '" & pCodEmpresa & "'"
        sSQL = sSQL & " AND NroFilial = " & pNroFilial
        sSQL = sSQL & " AND CodRubrica = " & pCodRubrica
        sSQL = sSQL & " AND Exportado = 'S'"
        ' For example, for 2024-03 a row starting 2024-01 qualifies and one starting 2024-05 does
        ' not. Fixed-width YYYY-MM text sorts in the same order as the months.
        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
        ' pPerComp is in "YYYY-MM" form, compared as text against dtIniValidade.
        sSQL = sSQL & " AND dtIniValidade <= '" & pPerComp & "'"
        sSQL = sSQL & " AND nroRecibo Is not Null"

        ' The empty-string test is added only when BDClasse is not 1.
        If HSIS.BDClasse <> 1 Then
            sSQL = sSQL & " AND nroRecibo <> '' "
        End If

        ' Only the first row, the newest, is inspected below.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"
        Rst = HSIS.BDConexao.Execute(sSQL, , 0)

        If Rst.EOF Then
            fBuscaProcessoRubrica = False
            ' Caching False here means later items of the same rubric skip the query.
            vProcessoRub(pCodRubrica) = 2
            GoTo L1
        End If

        ' When the newest row is an exclusion or an alteration, the result is False whatever its
        ' process fields hold.
        If Rst.Fields("Operacao").Value = "E" Or Rst.Fields("Operacao").Value = "A" Then
            fBuscaProcessoRubrica = False
            vProcessoRub(pCodRubrica) = 2
            GoTo L1
        End If

        ' Defaults to False and caches it. Only a match below turns the result into True.
        fBuscaProcessoRubrica = False
        vProcessoRub(pCodRubrica) = 2

        'Crítica - Verifica todos os processos e claificações suspensivas
        If IsDBNull(Rst.Fields("nrProcessoCP0").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP0").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP0").Value) = False AndAlso Trim(Rst.Fields("codSuspCP0").Value) = "90" Then
            ' Slots are checked in order from CP0, and the first one with a filled process number
            ' and code "90" decides. For example, a blank CP0 and a CP1 holding a process with
            ' "90" give True.
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP1").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP1").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP1").Value) = False AndAlso Trim(Rst.Fields("codSuspCP1").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP2").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP2").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP2").Value) = False AndAlso Trim(Rst.Fields("codSuspCP2").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP3").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP3").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP3").Value) = False AndAlso Trim(Rst.Fields("codSuspCP3").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP4").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP4").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP4").Value) = False AndAlso Trim(Rst.Fields("codSuspCP4").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP5").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP5").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP5").Value) = False AndAlso Trim(Rst.Fields("codSuspCP5").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP6").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP6").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP6").Value) = False AndAlso Trim(Rst.Fields("codSuspCP6").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP7").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP7").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP7").Value) = False AndAlso Trim(Rst.Fields("codSuspCP7").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP8").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP8").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP8").Value) = False AndAlso Trim(Rst.Fields("codSuspCP8").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP9").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP9").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP9").Value) = False AndAlso Trim(Rst.Fields("codSuspCP9").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP10").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP10").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP10").Value) = False AndAlso Trim(Rst.Fields("codSuspCP10").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP11").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP11").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP11").Value) = False AndAlso Trim(Rst.Fields("codSuspCP11").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP12").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP12").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP12").Value) = False AndAlso Trim(Rst.Fields("codSuspCP12").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP13").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP13").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP13").Value) = False AndAlso Trim(Rst.Fields("codSuspCP13").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP14").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP14").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP14").Value) = False AndAlso Trim(Rst.Fields("codSuspCP14").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP15").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP15").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP15").Value) = False AndAlso Trim(Rst.Fields("codSuspCP15").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1

        ElseIf IsDBNull(Rst.Fields("nrProcessoCP16").Value) = False AndAlso Trim(Rst.Fields("nrProcessoCP16").Value) <> "" AndAlso IsDBNull(Rst.Fields("codSuspCP16").Value) = False AndAlso Trim(Rst.Fields("codSuspCP16").Value) = "90" Then
            fBuscaProcessoRubrica = True
            vProcessoRub(pCodRubrica) = 1
        End If

L1:
        ' When the error handler sends control here before the query ran, Rst is still Nothing and
        ' is not closed.
        If Not (Rst Is Nothing) Then
            Rst.Close()
        End If

        Rst = Nothing

        Exit Function
' Handling is chosen from CR_TrataErros: 4 retries the failing statement, 5 skips it, and anything
' else goes to the cleanup at L1.
L2:
        i = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sBuscaProcRubrica")

        Select Case i
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        ' When an error happens before the cache is written, the slot stays 0 and the next call
        ' for that rubric queries again.
        Resume L1
        Resume
        Exit Function

    End Function
    ''' <summary>
    ''' Errors raised by the worker selector are shown with the selector's own Tipo value.
    ''' </summary>
    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim i As Short
        i = oErr.CR_ExibeErros(CodErro, Descricao, vbCritical + vbOKOnly, "Seleção de Matrícula", Tipo)
    End Sub
    ''' <summary>
    ''' A confirmed selection stores the worker's CPF and switches to the individual option, so
    ''' printing next uses it.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        ' Errors here are ignored. A failed CPF lookup leaves the previous sCodCPF in place.
        On Error Resume Next
        ' Lets pending window messages run before the selection is read.
        DoEvents6()
        If Status = True Then
            With CRMATR1
                ' The CPF is looked up from the selector's CR_oCodPessoa.
                sCodCPF = oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
                ' Selecting option 2 also makes the next run skip the marking step, because that
                ' step is bypassed for the individual option.
                optOpc(2).Value = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' "SAI" closes the form and "IMPRIME" runs sImprime. Errors end with the pointer reset at L0.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        Dim i As Short
        On Error GoTo L1
        Select Case Button.Key
            Case "SAI"
                ' The Exit Sub after Unload6 skips L0, so the pointer is not reset on this path.
                Unload6(Me)
                Exit Sub
            Case "IMPRIME"
                sImprime()
        End Select
L0:
        ' Reached after a print run and after any handled error, restoring the pointer that
        ' sImprime may have changed.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        i = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
        Resume L0
    End Sub
    Private Sub Form_Load() Handles MyBase.Load

        setaHelpContextID(Me)
        CR_s76CenterForm(Me)

        ' Replaces the instance created by the field initializer before the preview is configured.
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        ' Preview settings are applied to the fresh instance, with the window title shown to the
        ' user.
        CR_s77SetRPreviewDim(Report1, "Remuneração do Trabalhador - RGPS")

        With CRTBAR1
            .CR_MostraTitulo(HSIS.MostraTituloTBar)
            .CR_SetBarra("0000001")
        End With

        'Monta matric
        With MATRIC
            ' The selector offers every registration and person type but only workers whose last
            ' situation is active, and it allows picking one.
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crEnumTodos
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crEnumTodos
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crEnumAtiva
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        With CRMATR1
            ' Starts the selector after its filters are set, so they apply from the first display.
            Call CR_fStartMATRIC(CRMATR1)
        End With

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Clears the default form instance, so the next use creates a new form with an empty
        ' vProcessoRub cache.
        My.Forms.f77ESOS1200ImpressaoFecham = Nothing
    End Sub
    ''' <summary>
    ''' Index 3 sets month 13 and index 2 sets the current month. For example, in July 202413
    ''' becomes 202407.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then
            If txeCompet.Text <> "" Then
                ' Keeps the four-digit year and appends 13. An empty field is left alone.
                txeCompet.Text = Microsoft.VisualBasic.Left(oModObj.GetTextBoxValue(txeCompet), 4) & 13
            End If
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                ' Format "0#" pads the month to two digits, so March gives 03.
                txeCompet.Text = Microsoft.VisualBasic.Left(oModObj.GetTextBoxValue(txeCompet), 4) & Format6(Month(Today), "0#", 0, 0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Keeps the period option in step with the typed month: "13" selects 13º Salário, anything
    ''' else selects Mensal.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        ' For example, 202413 selects the 13º Salário option and 202412 selects Mensal, so the
        ' export file name ends in 2 or 1 accordingly.
        If Microsoft.VisualBasic.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

    End Sub

    ''' <summary>
    ''' Autosizing is switched on only after the form is shown, leaving the designer layout in place
    ''' until then.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
