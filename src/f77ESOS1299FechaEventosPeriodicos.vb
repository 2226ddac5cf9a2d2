' Records and exports the eSocial closing of periodic events (S-1299) for the competência in
' txeCompet. Changing the competência rebuilds lstLista with one entry per generation, shaped
' "dd/mm/yyyy - hh:mm:ss - 000#", and that text is cut by fixed positions into the date, time and
' filial key. Choosing an entry fills GridHeader through CmdBusca_Click. Grid columns 1 to 5 then
' key editing, deletion and exclusion through the shared oEsoS1299 object. cmdAtualizacao_Click
' writes a new generation, pGeraXML1299 writes and signs the selected one as XML, and
' cmdGeraExclEvento_Click writes S-3000 records for marked rows.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Imports CRLib80

Friend Class f77ESOS1299FechaEventosPeriodicos
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Event id handed in through CR_IdEvento. When it is not empty, Form_Activate preselects the
    ''' matching generation and CmdBusca_Click narrows the grid to that id. Form_Unload clears it.
    ''' </summary>
    Private midEvento As String = ""
    ''' <summary>
    ''' Shared record object for ESO_S1299_FECHAMENTO_EVENTO. Handlers load its key fields (date,
    ''' time, company, competência, filial) before calling MontaSet, BuscaChave, Salva or Exclui.
    ''' Fields that a handler does not set keep the values left by the previous call.
    ''' </summary>
    Private oEsoS1299 As New o77EsoS1299FechEvent
    ''' <summary>
    ''' Summary log of a generation run. cmdAtualizacao_Click configures a new instance for each run
    ''' and releases it after the summary is shown.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Filial record. During generation it first reads the responsible filial's CGC or CPF, then
    ''' walks the company's filiais only to count them for the progress step.
    ''' </summary>
    Private oFilial As New o76Filial
    ''' <summary>
    ''' Reader of filial eSocial parameters. Generation reads parameters 20 and 630 of the
    ''' responsible filial; export reads 630.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    ''' <summary>
    ''' Writes the S-3000 exclusion records produced by cmdGeraExclEvento_Click.
    ''' </summary>
    Private oExclEventos As New o77EsoExclEventos
    ''' <summary>
    ''' Privilege indicator set in Form_Load. It is passed to CR_f76ChecaUsrPriv before generating,
    ''' exporting, saving or deleting.
    ''' </summary>
    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' Company type from oEmp.CR_TipoEmpresa. A Val of 1 picks the filial's CGCCompleto as the
    ''' inscription, other values pick CPFNumero, and the same Val becomes tpInscricao.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private vtESIndCom() As TD_ESIndCom
    ''' <summary>
    ''' Responsible filial, taken from company eSocial parameter 1. Generation stops with a message
    ''' when it is 0. Otherwise the saved record and its filial parameters belong to this filial.
    ''' </summary>
    Private iFilialResp As Short
    ''' <summary>
    ''' Receives return values from message and error calls. Several methods declare a local X that
    ''' hides this field.
    ''' </summary>
    Private X As Short
    ''' <summary>
    ''' Reset to False whenever a list entry is clicked.
    ''' </summary>
    Private idEvExcl As Boolean

#Region " Controles Array Support "
    ''' <summary>
    ''' Handlers address the two option buttons as opTpApur(2) and opTpApur(3): 3 goes with a month
    ''' part of 13 and 2 with any other month, as txeCompet_Change sets them.
    ''' </summary>
    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' txCampo(0) to txCampo(3) carry IndExportacao, Exportado, indRetificacao and nrRecibo in
    ''' GridHeader_Click and in the SALVA toolbar action.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
#End Region

    ''' <summary>
    ''' Builds the designer controls and then the control arrays through InitializeComponents.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The caller sets this before the form is shown. The id is only acted on when the form
    ''' activates, not at assignment.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    ''' <summary>
    ''' Each of the three return buttons calls pCarregaTempRetorno with the S-1299 event, its own
    ''' return event code and GridHeader. The numbers that follow coincide with GridHeader columns
    ''' from sMontaGrid: 36 is Nro. Recibo Retorno, and 3, 4 and 5 are company, competência and
    ''' filial.
    ''' </summary>
    Private Sub cmd5013_Click() Handles cmd5013.Click
        Call pCarregaTempRetorno("S-1299", "S-5013", GridHeader, 36, 3, 4, 5, 23, 22, 12, 13, 20, 21)
    End Sub

    ''' <summary>
    ''' Activate fires each time the form regains focus. While midEvento is set, the preselection in
    ''' sCarregaTelaId therefore repeats on every activation.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If midEvento <> "" Then
            Call sCarregaTelaId()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the generation of midEvento and reproduces it on screen. Setting the competência
    ''' refills lstLista through txeCompet_Change and sCarregaLista. The method then selects the
    ''' list entry whose date, time and filial equal the stored row. With no row for the id, nothing
    ''' changes.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim Sql As String = ""
        Dim R0 As ADODB.Recordset
        Dim X As Integer

        Sql = ""
        Sql = Sql & " SELECT *"
        Sql = Sql & " FROM ESO_S1299_FECHAMENTO_EVENTO"
        ' Single quotes in the id are doubled so the SQL literal stays closed.
        Sql = Sql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        R0 = HSIS.BDConexao.Execute(Sql, , 0)
        If Not R0.EOF Then
            With oEsoS1299
                ' The loop below searches lstLista. It relies on this assignment having raised
                ' txeCompet_Change, which reloads the list for the row's competência.
                txeCompet.Text = R0("Competencia").Value
                For X = 0 To lstLista.ListCount - 1
                    ' List text positions: 1 to 10 hold the date, 14 to 21 the time and 25 to 28
                    ' the filial, as sCarregaLista writes them. For "dd/mm/yyyy - hh:mm:ss -
                    ' 0007", Mid(text, 25, 4) gives "0007" and Val gives 7.
                    If VB6Methods.CDate6(VB.Left(lstLista.List(X), 10)) = R0("DataGeracao").Value AndAlso Mid(lstLista.List(X), 14, 8) = R0("HoraGeracao").Value AndAlso Val(Mid(lstLista.List(X), 25, 4)) = R0("NroFilial").Value Then
                        lstLista.Selected(X) = True
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same call as cmd5013_Click, with S-5011 as the return event.
    ''' </summary>
    Private Sub cmd5011_Click() Handles cmd5011.Click
        Call pCarregaTempRetorno("S-1299", "S-5011", GridHeader, 36, 3, 4, 5, 23, 22, 12, 13, 20, 21)
    End Sub
    Private Sub cmd5012_Click() Handles cmd5012.Click
        Call pCarregaTempRetorno("S-1299", "S-5012", GridHeader, 36, 3, 4, 5, 23, 22, 12, 13, 20, 21)
    End Sub

    ''' <summary>
    ''' Generates a new S-1299 record for the competência in txeCompet. After the privilege and
    ''' prior-generation checks, it validates the competência and derives indApuracao and
    ''' perApuracao. It waits for a fresh second to time-stamp the run, then collects inscription,
    ''' legal nature and ambiente from the responsible filial. Finally it deletes unexported rows of
    ''' the competência, saves one record through oEsoS1299 and reloads lstLista. Every abort after
    ''' the privilege check jumps to TerminaErro, which closes the progress window.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim sSql As String = ""
        Dim sHora As String = ""
        Dim dTimer As Double
        Dim sCompetAtu As String = ""
        Dim iNroGeracoesTotal As Integer
        Dim iNroRegistros As Integer
        Dim iTipoCodigo As Short
        Dim dtPeriodoApuracao As Date
        Dim sIdPeriodoAtu As String = ""
        Dim sTipoAmb As String = ""
        Dim sNatJuridica As String = ""
        Dim sNrInscr As String = ""
        Dim iContReg As Integer
        Dim X As Short
        Dim dContador As Double
        Dim dPerc As Integer
        Dim lHandleLogAlteracao As Short

        On Error GoTo TrataErro
        ' Without execute privilege for the indicator loaded in Form_Load, the click does nothing.
        If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExecuta, 0) Then
            Exit Sub
        End If

        ' Generation stops when CR_f77CtrGerEventoPrevio answers True for S-1299. pGeraXML1299
        ' calls CR_f77CtrGerEventoSet for the same code after a successful export.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1299") Then
            GoTo TerminaErro
        End If

        If lHandleLogAlteracao <> 0 Then
            Call VB6FileMethods.FileClose6(lHandleLogAlteracao)
        End If

        ' The previous summary object is dropped and a fresh one is configured for this run. It is
        ' released again after CR_ExibeResumo.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1299_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResAcresTimeNomeArquivo
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1299"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & VB.Today)
            .CR_GravaTexto("Hora Corrente: " & VB.TimeOfDay)
            ' The station number is left-padded to four digits, so station 7 yields
            ' "Log_S1299_0007.txt" in the temporary folder.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1299_" & VB.Right(("0000" & HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Builds yyyymm from the first four and last two characters of the competência. It is used
        ' only for the validation below.
        sCompetAtu = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        ' Month 13 is not a calendar month, so only other months must pass CR_fValidaCompetencia.
        ' And does not short-circuit, so the validation still runs for 13, but its result is
        ' ignored.
        If VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia((sCompetAtu)) <> 0 Then
            Call oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo TerminaErro
        End If

        sCompetAtu = CRBiblioteca.GetTextBoxValue(txeCompet)

        ' A normal month gives indApuracao 1 with perApuracao "yyyy-mm". Month 13 switches to
        ' indApuracao 2 with the year alone. For yyyy03 this gives 1 and "yyyy-03"; for yyyy13 it
        ' gives 2 and "yyyy".
        iTipoCodigo = 1
        sIdPeriodoAtu = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & "-" & VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        If VB.Right(sIdPeriodoAtu, 2) = "13" Then
            iTipoCodigo = 2
            sIdPeriodoAtu = VB.Left(oModObj.GetTextBoxValue(txeCompet), 4)
        End If

        iContReg = CInt(sCompetAtu)

        ' Waits until the timer is more than a second past the start, or has wrapped at midnight.
        ' HoraGeracao keeps only whole seconds, and date plus time is the key the list and the
        ' export use to find a generation, so two runs must not share a second.
        dTimer = VB6Methods.Timer6()
        Do Until VB6Methods.Timer6() > dTimer + 1 Or VB6Methods.Timer6() < dTimer
            ' The short sleep keeps the wait from spinning the processor while the clock moves on.
            System.Threading.Thread.Sleep(50)
        Loop

        ' Today's date and the current whole-second time become DataGeracao and HoraGeracao of the
        ' new record. lstLista shows this pair, and export and exclusion use it to find the record
        ' again.
        dtPeriodoApuracao = VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0)
        sHora = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)
        iNroRegistros = 0

        ' The bar cannot be interrupted and starts at 0. It is closed at TerminaErro on both
        ' normal and aborted runs.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Reabertura dos Eventos Periódicos (S-1298)"
            .CR_iTituloProcesso = "Processando..."
            Call .CR_SetProgresso("", 0)
        End With

        ' A nonzero CR_Retorno from the company lookup ends the run before anything is deleted.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo TerminaErro
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Val turns an empty or non-numeric parameter into 0, which the next check rejects.
        iFilialResp = VB.Val(oModObj.CR_f77GetParamEmpESocial((HSIS.CodEmpresa), 1))

        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Crítica")
            GoTo TerminaErro
        End If

        ' Reads one filial (TotalSet False). If it is not found, sNrInscr stays empty and the
        ' inscription is derived from an empty number.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            Call .MontaSet()

            If .Retorno = 0 Then
                If VB.Val(sTipoEmpresa) = 1 Then
                    sNrInscr = .CGCCompleto
                Else
                    sNrInscr = .CPFNumero
                End If
            End If
        End With

        ' Filial parameter 20 feeds sNatJuridica. When it is absent, the value stays empty and Val
        ' later turns it into 0.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        Call oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        ' Parameter 630 supplies tpAmb and is required. Without it the run stops before deleting
        ' anything.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            Call .MontaSet()
        End With
        If oParFil.Retorno = 0 Then
            sTipoAmb = oParFil.FilConteudoParam
        Else
            VB6Methods.MsgBox6("Informe o parâmetro de Filial nº 630", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Nothing)
            GoTo TerminaErro
        End If


        ' All filiais (Habilitado = eStatus.Todos) are counted only to size the progress step, so 4
        ' filiais give dContador = 25. With none, dContador stays 0 and the bar shows 0 until the
        ' final 100.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            Call .MontaSet()
            ' The count loop reads each filial with LeProximo until Retorno becomes nonzero.
            iNroGeracoesTotal = 0
            Do While .Retorno = 0
                iNroGeracoesTotal = iNroGeracoesTotal + 1
                Call .LeProximo()
            Loop

            If iNroGeracoesTotal <> 0 Then
                dContador = 100 / iNroGeracoesTotal
                dPerc = 0
            End If

            ' The set is opened again so oFilial sits on its first filial. The save below copies
            ' CodEmpresa from it, and the progress title shows its NroFilial.
            .CodEmpresa = HSIS.CodEmpresa
            .Habilitado = eStatus.Todos
            .TotalSet = True
            Call .MontaSet()
        End With

        'exclui eventos da competencia
        sSql = " DELETE FROM ESO_S1299_FECHAMENTO_EVENTO "
        ' Rows marked exported ('S') or excluded ('E') survive a new generation. A NULL Exportado
        ' fails both comparisons under SQL null rules and is also kept.
        sSql = sSql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        ' The competência goes into the statement unquoted, as a number.
        sSql = sSql & " AND competencia = " & CRBiblioteca.GetTextBoxValue(txeCompet)
        HSIS.BDConexao.Execute(sSql, , 0)

        ' One record is written per run, for the responsible filial, keyed by the generation date
        ' and time taken above.
        With oEsoS1299
            .DataGeracao = dtPeriodoApuracao
            .HoraGeracao = sHora
            .CodEmpresa = oFilial.CodEmpresa
            .NroFilial = iFilialResp
            .Competencia = CRBiblioteca.GetTextBoxValue(txeCompet)
            .indApuracao = iTipoCodigo
            .perApuracao = sIdPeriodoAtu
            ' IndExportacao "S" and an empty Exportado leave the record open to export. They also
            ' leave it open to deletion by the next generation of the same competência.
            .IndExportacao = "S"
            .Exportado = ""
            .Evento = "S-1299"
            .versao = ""
            .nrRecibo = ""
            .indRetificacao = 1
            .nrRecibo = ""
            .tpInscricao = VB.Val(sTipoEmpresa)
            ' ESO_NrInsc_NatJur works out the inscription sent. Its inputs are the company type,
            ' the legal nature from parameter 20 and the filial's CGC or CPF.
            .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), VB.Val(sNatJuridica), sNrInscr)

            .tpAmb = sTipoAmb
            .procEmi = 1
            .verProc = "Humanus" & "_" & HSIS.VERSAO
            ' The responsible person, CPF, phone and e-mail come from filial parameters 210, 220,
            ' 230 and 260. Each is passed to ESO_Valida_Texto with limits of 70, 11, 13 and 60.
            .nmResp = ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 210), 70)
            .cpfResp = ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 220), 11)
            .telefone = ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 230), 13)
            .email = ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 260), 60)
            ' evtRemun turns "S" as soon as one of four remuneration tables has an exported row
            ' with a return receipt for the competência. Once it is "S", the remaining tables are
            ' not queried. With no S-1200 rows but an exported S-2299 row, the third and fourth
            ' lookups are skipped.
            .evtRemun = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1200_REMUN")
            If .evtRemun = "N" Then
                .evtRemun = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S2299_REMUN")
            End If
            If .evtRemun = "N" Then
                .evtRemun = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S2399_REMUN")
            End If
            If .evtRemun = "N" Then
                .evtRemun = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1202_RMRPPS")
            End If

            ' Each of these flags is "S" or "N", from fGetEventoMovtoCompetencia on its own table.
            .evtPgtos = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1210_PAGTO_REND_TRAB")
            .evtAqProd = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1250_MENSAL_AQS_PRODUCAO")
            .evtComProd = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1260_MENSAL_COM_PRODUCAO")

            .evtContratAvNP = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1270_CAD_TRAB_AVUL_NP")
            .evtInfoComplPer = fGetEventoMovtoCompetencia(VB6SpecialMethods.ByVal6(.CodEmpresa), iFilialResp, VB6SpecialMethods.ByVal6(.Competencia), "ESO_S1280_INFO_COMPL_PERIODIC")


            ' compSemMovto comes from company parameter 2. pGeraXML1299 sends it only when all six
            ' flags are "N".
            .compSemMovto = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 2)
            .nrReciboRetorno = ""
            ' CR_f77GetIdEvento builds idEvento from the company type, the inscription and the
            ' event code.
            .idEvento = oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
            .BuscaChave()

            iNroRegistros = iNroRegistros + 1

            ' Salva(1) is the call used for new records here and in cmdGeraExclEvento_Click; edits
            ' use Salva(2).
            .Salva(1)
        End With

        ' Progress is 1 × dContador: with four filiais that is 25, before the bar jumps to 100.
        dPerc = dPerc + 1

        oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
        Call oProgresso.CR_SetProgresso("Fechamento dos Eventos Periódicos (S-1299)...", (dPerc * dContador))

        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
        Call oProgresso.CR_SetProgresso("Fechamento dos Eventos Periódicos (S-1299)...", 100)

        ' The list is reloaded so the new generation appears first, since sCarregaLista orders by
        ' date and time descending.
        Call sCarregaLista()

        If iNroRegistros <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dtPeriodoApuracao & " - " & sHora)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total Registros Processados...........: " & iNroRegistros)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & VB.Today & " - " & VB.TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        If lHandleLogAlteracao <> 0 Then
            Call VB6FileMethods.FileClose6(lHandleLogAlteracao)
        End If
        oResumo = Nothing

' Both the normal end and the aborts meet here, so the progress window is closed and the pointer
' restored.
TerminaErro:
        oProgresso.CR_Termina()
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' The error is shown, and execution resumes at TerminaErro to close the progress window.
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "S-1299 Fechamento dos Eventos Periódicos ", 0)
        Resume TerminaErro
        Resume
    End Sub


    ''' <summary>
    ''' Fills GridHeader with the rows of the generation selected in lstLista. It exits early,
    ''' leaving export disabled, unless it has a six-character competência, a valid month unless
    ''' that month is 13, the three edit masks and a list selection. Loaded rows are followed by
    ''' blank padding rows. Other handlers read the empty column 1 of those rows as "no record".
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i, j As Short
        Dim sCompetAtu As String = ""
        Dim sMask As String = ""
        Dim sHelp As String = ""
        Dim sMaskCpf As String = ""
        Dim sHelpCpf As String = ""
        Dim sMaskNroCaepf As String = ""
        Dim sHelpNroCaepf As String = ""

        On Error GoTo TrataErro

        If VB6Methods.Len6(CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then
            Exit Sub
        End If

        cmdExportacao.Enabled = False

        sCompetAtu = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        If VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia((sCompetAtu)) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo TerminaErro
        End If

        ' sMask formats the inscription column. Failing to load this mask, the CPF mask or the
        ' CAEPF mask clears the toolbar and leaves.
        If oModObj.CR_fGetMascEdicao(4, "global", sHelp, sMask) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", sMaskCpf, sHelpCpf) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(20, "global", sMaskNroCaepf, sHelpNroCaepf) > 0 Then
            VB6Methods.MsgBox6("Não há máscara de edição para o código do CAEPF!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If lstLista.Text = "" Then
            Exit Sub
        End If

        Call sMontaGrid()

        j = 0

        With oEsoS1299
            ' The key is cut from the list text: the first 10 characters are the date, 8
            ' characters from position 14 the time, and the last 4 the filial, such as "0007".
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CRBiblioteca.GetTextBoxValue(txeCompet)
            .NroFilial = VB.Right(lstLista.Text, 4)

            ' With a preselected event, the query is narrowed to that id.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = False
            Call .MontaSet()

            ' When no row matches, the grid keeps only the layout from sMontaGrid.
            If .Retorno <> 0 Then
                GoTo TerminaErro
            End If

            ' Redrawing is suspended during the fill and turned back on at TerminaErro on both
            ' paths.
            GridHeader.Redraw = False
            ' Keeps only the header row, so AddItem appends from row 1.
            GridHeader.Rows = 1
            Do While .Retorno = 0
                j = j + 1
                ' Adds one row of 37 tab-separated cells in the order of sMontaGrid. Column 0
                ' stays blank for the selection picture, and columns 14, 18, 26 and 29 get empty
                ' strings. indApuracao 2 reads "2-13º Salário" and anything else "1-Folha Mensal".
                ' "S" flags read "S-Sim" and others "N-Não". An empty Exportado or nrRecibo
                ' becomes a single space. Columns 8 (Exportado), 11 (idEvento) and 36 (return
                ' receipt) are read back by other handlers.
                GridHeader.AddItem(" " & Chr(9) & .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .Competencia & Chr(9) & .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & .IndExportacao & Chr(9) & If(.Exportado = "", " ", .Exportado) & Chr(9) & .Evento & Chr(9) & .versao & Chr(9) & .idEvento & Chr(9) & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & Chr(9) & .perApuracao & Chr(9) & "" & Chr(9) & If(.nrRecibo = "", " ", .nrRecibo) & Chr(9) & .tpAmb & Chr(9) & .procEmi & Chr(9) & "" & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & VB6Methods.Format6(.nrInscricao, sMask, 0, 0) & Chr(9) & .nmResp & Chr(9) & .cpfResp & Chr(9) & .telefone & Chr(9) & .email & Chr(9) & "" & Chr(9) & If(.evtRemun = "S", "S-Sim", "N-Não") & Chr(9) & If(.evtPgtos = "S", "S-Sim", "N-Não") & Chr(9) & "" & Chr(9) & If(.evtAqProd = "S", "S-Sim", "N-Não") & Chr(9) & If(.evtComProd = "S", "S-Sim", "N-Não") & Chr(9) & If(.evtContratAvNP = "S", "S-Sim", "N-Não") & Chr(9) & If(.evtInfoComplPer = "S", "S-Sim", "N-Não") & Chr(9) & .compSemMovto & Chr(9) & If(.movFinancSocios = "S", "S-Sim", "N-Não") & Chr(9) & .nrReciboRetorno, -1)
                Call .LeProximo()
            Loop
            ' With fewer than 14 rows loaded, the row count is reset from the grid height. Then 30
            ' blank rows are appended.
            If j < 14 Then
                GridHeader.Rows = (GridHeader.Height / 230)
            End If
            For i = 1 To 30
                GridHeader.AddItem(" ", -1)
            Next
            ' Export is enabled only when at least one row was loaded.
            If j > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
        End With

TerminaErro:
        GridHeader.Redraw = True
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "CmdBusca_Click", 0)
        Resume TerminaErro
        Resume
    End Sub
    ''' <summary>
    ''' Removes the selection picture from column 0 of rows whose column 1 holds data, undoing
    ''' cmdSelecionaTodos_Click. LoadPicture6 with no file gives an empty picture.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click()
        Dim X As Short

        For X = 1 To GridHeader.Rows - 1
            GridHeader.Row = X
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next X
    End Sub
    ''' <summary>
    ''' Checks execute privilege before handing over; pGeraXML1299 repeats the same check.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        If CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExecuta, 0) Then
            Call pGeraXML1299()
        End If
    End Sub
    ''' <summary>
    ''' Exports the generation selected in lstLista as a signed S-1299 XML file. It reads the
    ''' generation's rows and maps the first one onto an ns_evtFechaEvPer.eSocial object. HGeraXML
    ''' writes it into the folder in gCaminhoGeraXMLeSocial, and that file is signed with the
    ''' configured certificate. When both steps return 0, that idEvento is marked Exportado 'S'.
    ''' Failure codes from either step go into the final message.
    ''' </summary>
    Private Sub pGeraXML1299()

        Dim sSql As String = ""
        Dim R1 As ADODB.Recordset = Nothing
        Dim objeSocial As Object = Nothing
        Dim objGeraXML As New HGeraXML.ClsGeraXML
        Dim objAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim iretArq As Short
        Dim iretAssinatura As Short
        Dim sMsgRetorno As String = ""
        Dim dContador As Double
        Dim iContReg As Integer
        Dim X As Short
        Dim ilinha As Short
        Dim lExportouEvento As Boolean
        Dim sE0 As String = ""

        On Error GoTo TrataErro

        If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExecuta, 0) Then
            Exit Sub
        End If

        ' The responsible filial's parameter 630 decides the filtering. "1" skips rows already
        ' exported; a missing parameter becomes "0", which exports regardless of Exportado.
        iFilialResp = VB.Val(oModObj.CR_f77GetParamEmpESocial((HSIS.CodEmpresa), 1))

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            Call .MontaSet()
        End With
        If oParFil.Retorno = 0 Then
            sE0 = oParFil.FilConteudoParam
        Else
            sE0 = "0"
        End If

        ' The count sets the progress step: with one row dContador is 100, and with none it stays
        ' 0.
        iContReg = ESO_ContaReg((VB.Left(lstLista.Text, 10) & ""), (VB.Mid(lstLista.Text, 14, 8) & ""), (HSIS.CodEmpresa), "ESO_S1299_FECHAMENTO_EVENTO", (sE0 & ""))

        If iContReg <> 0 Then
            dContador = 100 / iContReg
        End If

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_S1299_FECHAMENTO_EVENTO "
        ' The statement is written with @ and $[...] markers, which oSQL.CR_Traduz rewrites for
        ' the connected database. If translation fails, error 1019 is shown and nothing is
        ' exported.
        sSql = sSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSql = sSql & " AND Evento = $[S-1299]"

        ' NULL is tested explicitly because NULL <> 'S' alone would drop rows that were never
        ' marked.
        If sE0 = "1" Then
            sSql = sSql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(sSql, False) Then
            R1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            X = oErr.CR_ExibeErros(1019, (oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado), 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no row, lExportouEvento stays False and the user gets the message that no XML was
        ' generated.
        If Not R1.EOF Then

            lExportouEvento = True

            ilinha = 0

            objeSocial = New HGeraXML.ns_evtFechaEvPer.eSocial

            ilinha = ilinha + 1

            ' DBNull columns fall back to "" for text and 0 for numbers before being set on the
            ' XML object.
            objeSocial.EvtFechaEvPer.Id = If(IsDBNull(R1("idEvento").Value), "", R1("idEvento").Value)
            objeSocial.EvtFechaEvPer.ideEvento.indApuracao = If(IsDBNull(R1("indApuracao").Value), 0, R1("indApuracao").Value)
            objeSocial.EvtFechaEvPer.ideEvento.perApur = If(IsDBNull(R1("perApuracao").Value), "", R1("perApuracao").Value)
            objeSocial.EvtFechaEvPer.ideEvento.tpAmb = If(IsDBNull(R1("tpAmb").Value), 0, R1("tpAmb").Value)
            objeSocial.EvtFechaEvPer.ideEvento.procEmi = If(IsDBNull(R1("procEmi").Value), 0, R1("procEmi").Value)
            objeSocial.EvtFechaEvPer.ideEvento.verProc = If(IsDBNull(R1("verProc").Value), "", R1("verProc").Value)

            objeSocial.EvtFechaEvPer.ideEmpregador.tpInsc = If(IsDBNull(R1("tpInscricao").Value), 0, R1("tpInscricao").Value)
            objeSocial.EvtFechaEvPer.ideEmpregador.nrInsc = If(IsDBNull(R1("nrInscricao").Value), "", R1("nrInscricao").Value)

            'Responsável
            objeSocial.EvtFechaEvPer.ideRespInf.nmResp = If(IsDBNull(R1("nmResp").Value), "", R1("nmResp").Value)
            objeSocial.EvtFechaEvPer.ideRespInf.cpfResp = If(IsDBNull(R1("cpfResp").Value), "", R1("cpfResp").Value)
            objeSocial.EvtFechaEvPer.ideRespInf.telefone = If(IsDBNull(R1("telefone").Value), "", R1("telefone").Value)
            ' An empty or NULL e-mail is set to Empty6 instead of an empty string.
            objeSocial.evtFechaEvPer.ideRespInf.email = If(IsDBNull(R1("email").Value), VB6VariantMethods.Empty6, If(R1("email").Value = "", VB6VariantMethods.Empty6, R1("email").Value))

            ' Any stored value other than "S" is sent as "N".
            objeSocial.evtFechaEvPer.infoFech.evtRemun = If(R1("evtRemun").Value = "S", "S", "N")
            objeSocial.evtFechaEvPer.infoFech.evtPgtos = If(R1("evtPgtos").Value = "S", "S", "N")
            objeSocial.evtFechaEvPer.infoFech.evtAqProd = If(R1("evtAqProd").Value = "S", "S", "N")
            objeSocial.evtFechaEvPer.infoFech.evtComProd = If(R1("evtComProd").Value = "S", "S", "N")
            objeSocial.evtFechaEvPer.infoFech.evtContratAvNP = If(R1("evtContratAvNP").Value = "S", "S", "N")
            objeSocial.evtFechaEvPer.infoFech.evtInfoComplPer = If(R1("evtInfoComplPer").Value = "S", "S", "N")

            ' compSemMovto is sent only when all six flags are stored as non-NULL "N". If evtPgtos
            ' is "S", for example, it is set to Empty6 even when a value is stored.
            If Not IsDBNull(R1("evtRemun").Value) AndAlso R1("evtRemun").Value = "N" AndAlso Not IsDBNull(R1("evtPgtos").Value) AndAlso R1("evtPgtos").Value = "N" AndAlso Not IsDBNull(R1("evtAqProd").Value) AndAlso R1("evtAqProd").Value = "N" AndAlso Not IsDBNull(R1("evtComProd").Value) AndAlso R1("evtComProd").Value = "N" AndAlso Not IsDBNull(R1("evtContratAvNP").Value) AndAlso R1("evtContratAvNP").Value = "N" AndAlso Not IsDBNull(R1("evtInfoComplPer").Value) AndAlso R1("evtInfoComplPer").Value = "N" Then
                objeSocial.evtFechaEvPer.infoFech.compSemMovto = If(IsDBNull(R1("compSemMovto").Value), VB6VariantMethods.Empty6, If(R1("compSemMovto").Value = "", VB6VariantMethods.Empty6, R1("compSemMovto").Value))
            Else
                objeSocial.evtFechaEvPer.infoFech.compSemMovto = VB6VariantMethods.Empty6
            End If

            oProgresso.CR_iTituloProcesso = "Processando... "
            oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
            ' With one row and a count of 1, this sets the bar to 100.
            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", (ilinha * dContador))

            ' An empty output folder stops the export with a request for company parameter 4.
            If gCaminhoGeraXMLeSocial = "" Then
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If

            ' The folder is created when Dir6 finds no directory by that name.
            If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)
            End If

            objGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial
            ' GerarArquivo returns 0 on success, and signing is tried only then.
            iretArq = objGeraXML.GerarArquivo(17, objeSocial)

            If iretArq = 0 Then
                ' The path to sign joins the folder, "S1299_", the idEvento and ".xml" directly.
                ' The folder value must therefore end with a path separator for the file to fall
                ' inside it.
                iretAssinatura = objAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1299_" & If(IsDBNull(R1("idEvento").Value), "", R1("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
            End If

            ' Each failure is appended as the idEvento, followed by HGERA or HASSINA and the
            ' returned number.
            If iretArq <> 0 Then
                lExportouEvento = False
                sMsgRetorno = sMsgRetorno & " " & R1("idEvento").Value & " - HGERA " & iretArq
            Else
                If iretAssinatura <> 0 Then
                    lExportouEvento = False
                    sMsgRetorno = sMsgRetorno & " " & R1("idEvento").Value & " - HASSINA " & iretAssinatura
                End If
            End If

            ' Only the exported idEvento within the selected generation is marked 'S'. That
            ' protects it from deletion by the next generation and, with parameter 630 set to "1",
            ' from a new export.
            If lExportouEvento Then
                sSql = ""
                sSql = sSql & " UPDATE ESO_S1299_FECHAMENTO_EVENTO SET "
                sSql = sSql & " Exportado = $[S] "
                sSql = sSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                sSql = sSql & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
                sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sSql = sSql & " AND Evento = $[S-1299]"
                sSql = sSql & " AND idEvento = $[" & R1("idEvento").Value & "]"

                If oSQL.CR_Traduz(sSql, False) Then
                    Call HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
                Else
                    X = oErr.CR_ExibeErros(1019, (oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado), 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
            End If

        End If

        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        VB6Methods.DoEvents6()

        ' CR_f77CtrGerEventoSet records the S-1299 export; cmdAtualizacao_Click checks
        ' CR_f77CtrGerEventoPrevio for the same code.
        If lExportouEvento Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Nothing)
            Call oModObj.CR_f77CtrGerEventoSet("S-1299")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgRetorno, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Nothing)
        End If

        R1 = Nothing
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Exportação XML ambiente eSocial " & "Lin.: " & Erl(), 0)

    End Sub
    ''' <summary>
    ''' Writes an S-3000 exclusion record for rows marked with picOk in column 0 and marks the
    ''' matching S-1299 records Exportado 'E'. Each marked row is counted, and for it the S-1299
    ''' record is looked up by columns 1 to 5 of GridHeader's RowSel row. All new records share one
    ''' date and time, taken after waiting for a fresh second as cmdAtualizacao_Click does.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click()
        Dim X As Short
        Dim dTimer As Double
        Dim dtDataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim iLinha As Short

        ' Same one-second wait as generation, but in Do ... Loop Until form, so it sleeps at least
        ' once.
        dTimer = VB6Methods.Timer6()
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > dTimer + 1 Or VB6Methods.Timer6() < dTimer

        dtDataGeracao = VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0)
        sHoraGeracao = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)

        Dim bFoiGeradoEvento As Boolean = False

        X = 0

        For iLinha = 1 To GridHeader.Rows - 1
            GridHeader.Row = iLinha
            GridHeader.Col = 0
            ' A row counts as marked when its column 0 picture is the same object as
            ' picOk.Picture, as cmdSelecionaTodos_Click sets it.
            If GridHeader.CellPicture Is picOk.Picture Then
                X = X + 1

                With oEsoS1299
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    ' The competência is rebuilt from the first four and last two characters of
                    ' column 4.
                    .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = VB.Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .TotalSet = True
                    Call .MontaSet()
                    ' When no record matches, no S-3000 is written, and the marking loop below
                    ' does not run since Retorno is nonzero.
                    If .Retorno <> 0 Then
                        GoTo VerificaRetorno
                    End If
                    With oExclEventos
                        .DataGeracao = dtDataGeracao
                        .HoraGeracao = sHoraGeracao
                        .CodEmpresa = oEsoS1299.CodEmpresa
                        .NroFilial = oEsoS1299.NroFilial
                        .IndExportacao = "S"
                        .Exportado = ""
                        .Evento = oEsoS1299.Evento
                        .versao = oEsoS1299.verProc
                        .tpAmb = oEsoS1299.tpAmb
                        .procEmi = oEsoS1299.procEmi
                        .verProc = oEsoS1299.verProc
                        .tpInscricao = oEsoS1299.tpInscricao
                        .nrInscricao = oEsoS1299.nrInscricao
                        ' The receipt returned for the S-1299 record identifies the event to
                        ' exclude. Worker fields stay empty and indApuracao is 0.
                        .nrReciboEvento = oEsoS1299.nrReciboRetorno
                        .cpfTrab = ""
                        .nisTrab = ""
                        .indApuracao = 0
                        .perApuracao = oEsoS1299.perApuracao
                        .BuscaChave()
                        .nrReciboRetorno = ""
                        ' The new record gets its own id, built for event S-3000.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                        .Salva(1)
                        bFoiGeradoEvento = True
                    End With
' Each matched S-1299 record is set to Exportado 'E', which keeps it from deletion by a later
' generation of the competência.
VerificaRetorno:
                    Do While .Retorno = 0
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)
                        Call .LeProximo()
                    Loop
                End With
            End If
        Next
        ' The user is told that the S-3000 must be sent from its own screen.
        If bFoiGeradoEvento Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Nothing)
        End If
        ' With no marked row, the grid is not reloaded.
        If X = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        Call CmdBusca_Click()
    End Sub
    ''' <summary>
    ''' Marks with picOk the rows whose Exportado column reads "S" and whose return receipt column
    ''' is filled; these are the rows cmdGeraExclEvento_Click processes. The warning for other rows
    ''' is shown once per click.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click()
        Dim X As Short
        Dim lEntrou As Boolean = False

        For X = 1 To GridHeader.Rows - 1
            GridHeader.Row = X
            If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.Row, 36) = "" Then
                If Not lEntrou Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Crítica")
                    lEntrou = True
                End If
            Else
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            End If
        Next X

    End Sub


    ''' <summary>
    ''' Handles the toolbar actions. SALVA and EXCLUI take the key from GridHeader columns 1 to 5 of
    ''' RowSel, as GridHeader_Click loaded it, and need execute or delete privilege. EDITA unlocks
    ''' txCampo; CANCELA clears and locks it.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                ' SAI closes the form and leaves without passing through TerminaErro.
                Me.Close()
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra(("2211360"))

            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra(("2222200"))

            Case "SALVA"
                If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExecuta, 0) Then
                    Exit Sub
                End If

                With oEsoS1299
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = VB.Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    ' The edited values overwrite the record after BuscaChave. indRetificacao
                    ' receives the text as typed.
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    Call .BuscaChave()
                    Call .Salva(2)
                    ' On success the change is audited, the grid reloaded and the toolbar moved
                    ' on.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S1299 Fechamento dos Eventos Periódicos" & "/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        Call CmdBusca_Click()
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crProximo)
                    End If
                End With

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivExclui, 0) Then
                    Exit Sub
                End If

                ' Deletion proceeds only when the confirmation returns 6.
                If oErr.CR_Msg(12, 292, "Exclusão") = 6 Then
                    MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                    With oEsoS1299
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = VB.Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                        Call .Exclui()
                        If .Retorno = 0 Then
                            Call oAudit.CR_Registra("S1299 Fechamento dos Eventos Periódicos" & "/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crProximo)
                            Call sLimpaCampos()
                            Call sMontaGrid()
                        End If

                    End With
                    ' The list is reloaded whether or not Exclui succeeded.
                    Call sCarregaLista()
                End If

        End Select

TerminaErro:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Operação", 0)
        Resume TerminaErro

    End Sub
    ''' <summary>
    ''' Gives every record object the shared connection and database class, then builds the grid,
    ''' locks the fields and sets their lengths. The competência is set last: its Change event
    ''' selects the option button and loads lstLista, so the objects must already be connected.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)

        Me.Icon = FMDI.Icon

        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = L_LIB.P_Priv.Fechamento

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra(("2222200"))

        With oEsoS1299
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse

        End With

        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' Current year plus the zero-padded month, so month 5 gives yyyy05.
        txeCompet.Text = VB.Year(VB.Today) & VB6Methods.Format6(VB.Month(VB.Today), "0#", 0, 0)

    End Sub
    ''' <summary>
    ''' Loads the clicked row into the edit fields. A row with a blank column 1, such as the padding
    ''' added by CmdBusca_Click, only moves the toolbar on.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        With GridHeader
            ' Setting Col makes .Text read column 1 of the clicked row.
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crProximo)
                Exit Sub
            End If
            Call sLimpaCampos()
        End With

        With oEsoS1299
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2)
            ' Columns 1 to 5 must match one record; otherwise the fields stay cleared.
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .TotalSet = False
            Call .MontaSet()
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo

            CRTBAR1.CR_SetBarra(("2122200"))
        End With

TerminaErro:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "GridHeader_Click", 0)
        Resume TerminaErro
        Resume
    End Sub
    ''' <summary>
    ''' Opens f77ESOPainelComunicacaoResumo with the idEvento from column 11 of the double-clicked
    ''' row, then unlocks the fields for editing. Blank rows only move the toolbar on.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crProximo)
                Exit Sub
            End If
            .Col = 11
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            ' Col goes back to 1 so later reads of .Text see the date column.
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra(("2211360"))

    End Sub
    ''' <summary>
    ''' Clicking a generation clears the edit fields and reloads the grid through CmdBusca_Click,
    ''' which re-enables export when rows load. The return buttons are enabled only while the list
    ''' has entries.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()
        idEvExcl = False

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra(("2222200"))
            cmd5011.Enabled = True
            cmd5012.Enabled = True
            cmd5013.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Index 3 forces the month part to 13, and index 2 sets it to the current month; under index
    ''' 3, yyyy05 becomes yyyy13. Changing the text raises txeCompet_Change, which also reloads the
    ''' list, so the explicit call reloads it a second time.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
            End If
            Call sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB6Methods.Format6(VB.Month(VB.Today), "0#", 0, 0)
            End If
            Call sCarregaLista()
        End If

    End Sub
    ''' <summary>
    ''' Keeps the option buttons in step with the month part and reloads the list on each change.
    ''' sCarregaLista ignores a competência that is not six characters long.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        If VB.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If
        Call sCarregaLista()
    End Sub
    ''' <summary>
    ''' Fills lstLista with the distinct generations of the competência for the company and the
    ''' current ambiente, newest first, as "dd/mm/yyyy - hh:mm:ss - 000#". CmdBusca_Click,
    ''' sCarregaTelaId and pGeraXML1299 cut that layout by fixed positions, so it cannot change
    ''' alone. The method also resets the grid and disables export.
    ''' </summary>
    Private Sub sCarregaLista()
        Dim R1 As ADODB.Recordset
        Dim sSql As String = ""
        Dim iCont As Short
        Dim sNroCaepfAtu As String = ""
        Dim iMesAtu As Short
        Dim iAnoAtu As Short
        Dim iDia As Short
        Dim dtData13ol As Object = Nothing
        Dim dtDataLimite As Object = Nothing

        On Error GoTo TrataErro

        cmdExportacao.Enabled = False
        Call sMontaGrid()

        If VB6Methods.Len6(CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then

            ' Builds yyyymm, used only for the validation below.
            sNroCaepfAtu = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            If VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia((sNroCaepfAtu)) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo TerminaErro
            End If

            ' For a normal month, dtData13ol is the first day and dtDataLimite the last day of the
            ' month, with the day count from CR_fUltimoDiaMes. For month 13, both stay Nothing.
            If CShort(VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                iAnoAtu = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4)
                iMesAtu = VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)
                dtData13ol = VB6Methods.Format6("01/" & VB6Methods.Format6(iMesAtu, "0#", 0, 0) & "/" & CStr(iAnoAtu), "dd/mm/yyyy", 0, 0)
                iDia = oLib.CR_fUltimoDiaMes((iMesAtu), (iAnoAtu))
                dtDataLimite = VB6Methods.Format6(CStr(iDia) & "/" & VB6Methods.Format6(iMesAtu, "0#", 0, 0) & "/" & CStr(iAnoAtu), "dd/mm/yyyy", 0, 0)
            End If

            lstLista.Clear()

            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            sSql = sSql & " FROM ESO_S1299_FECHAMENTO_EVENTO"
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            If CShort(VB.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                ' Rebuilt from dtDataLimite, this equals the typed yyyymm. Month 13 uses the year
                ' followed by 13 instead.
                sSql = sSql & " AND Competencia = " & VB.Year(dtDataLimite) & VB6Methods.Format6(VB.Month(dtDataLimite), "0#", 0, 0)
            Else
                sSql = sSql & " AND Competencia = " & VB.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
            End If
            ' Only generations made for the ambiente in gTipoAmbAtualeSocial are listed.
            sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            R1 = HSIS.BDConexao.Execute(sSql, , 0)

            If Not R1.EOF Then
                iCont = 0
                Do While Not R1.EOF
                    ' The filial is padded to four digits, so filial 7 shows as "0007" and a later
                    ' Val gives 7.
                    lstLista.AddItem(R1("DataGeracao").Value & " - " & R1("HoraGeracao").Value & " - " & VB6Methods.Format6(R1("NroFilial").Value, "000#", 0, 0), -1)
                    ' The DateDiff in days from DataGeracao to the first day of the month is
                    ' positive for a generation made before the month began. That row is still
                    ' added, and then the loop stops. The list thus holds the generations from the
                    ' month start on, plus at most one older one.
                    If VB6VariantMethods.DateDiff6("d", R1("DataGeracao").Value, dtData13ol, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        Exit Do
                    End If
                    R1.MoveNext()
                    iCont = iCont + 1
                Loop
            End If

        End If

TerminaErro:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "CarregaListaAdmissao", 0)
        Resume TerminaErro

    End Sub


    ''' <summary>
    ''' Selects the first seven characters so typing replaces the whole competência.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim X As Short

        ' True locks the four edit fields; False unlocks them for EDITA and for a double-click.
        For X = 0 To 3
            txCampo(X).Locked = pTipo
        Next
    End Sub
    ''' <summary>
    ''' The lengths match the record fields edited through txCampo: three one-character flags and a
    ''' receipt of up to 36 characters.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub sLimpaCampos()
        Dim X As Short

        ' Empties the four edit fields before a row is loaded, and after a cancel or a delete.
        For X = 0 To 3
            txCampo(X).Text = ""
        Next
    End Sub
    '----------------------------------------------------------------------------------------
    Public Sub sMontaGrid()

        ' Lays out 37 columns. Their order must match the tab-separated cells in CmdBusca_Click
        ' and the indexes other handlers read: 1 to 5 as the key, plus 8, 11 and 36. Width 0 hides
        ' columns 0, 10, 14, 15, 18, 26, 29 and 35; column 0 still carries the selection picture.
        With GridHeader
            .Redraw = False
            ' Clear empties the previous cells; the row count is then set from the grid height.
            .Clear()
            .Rows = (GridHeader.Height / 230)
            ' Row 0 is the header row, so each .Text below writes a caption.
            .Row = 0

            .Cols = 37
            .Col = 0
            .ColWidth(0) = 0
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = ""
            .MergeCol(0) = False

            .Col = 1
            .ColWidth(1) = 1000
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Data"
            .MergeCol(1) = False

            .Col = 2
            .ColWidth(2) = 1000
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Hora"
            .MergeCol(2) = False

            .Col = 3
            .ColWidth(3) = 1000
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Cód.Emp."
            .MergeCol(3) = False

            .Col = 4
            .ColWidth(4) = 1200
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Competência"
            .MergeCol(4) = False

            .Col = 5
            .ColWidth(5) = 1000
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro.Filial"
            .MergeCol(5) = False

            .Col = 6
            .ColWidth(6) = 4000
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nome Filial"
            .MergeCol(6) = False

            .Col = 7
            .ColWidth(7) = 800
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Selec."
            .MergeCol(7) = False

            .Col = 8
            .ColWidth(8) = 800
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Exportado"
            .MergeCol(8) = False

            .Col = 9
            .ColWidth(9) = 800
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Evento"
            .MergeCol(9) = False

            .Col = 10
            .ColWidth(10) = 0
            .FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            .MergeCol(10) = False

            .Col = 11
            .ColWidth(11) = 3500
            .FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Evento"
            .MergeCol(11) = False

            .Col = 12
            .ColWidth(12) = 1600
            .FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Ind.Apuração"
            .MergeCol(12) = False

            .Col = 13
            .ColWidth(13) = 1500
            .FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Período Apuração"
            .MergeCol(13) = False

            .Col = 14
            .ColWidth(14) = 0
            .FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(14) = False

            .Col = 15
            .ColWidth(15) = 0
            .FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .MergeCol(15) = False

            .Col = 16
            .ColWidth(16) = 1200
            .FixedAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Ambiente"
            .MergeCol(16) = False

            .Col = 17
            .ColWidth(17) = 1200
            .FixedAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Proc.Emissão"
            .MergeCol(17) = False

            .Col = 18
            .ColWidth(18) = 0
            .FixedAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            .MergeCol(18) = False

            .Col = 19
            .ColWidth(19) = 1800
            .FixedAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Versão Proc.Emissão"
            .MergeCol(19) = False

            .Col = 20
            .ColWidth(20) = 1200
            .FixedAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr."
            .MergeCol(20) = False

            .Col = 21
            .ColWidth(21) = 1600
            .FixedAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nr.Inscrição"
            .MergeCol(21) = False

            .Col = 22
            .ColWidth(22) = 3000
            .FixedAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nome do responsável"
            .MergeCol(22) = False

            .Col = 23
            .ColWidth(23) = 1600
            .FixedAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "CPF do responsável"
            .MergeCol(23) = False

            .Col = 24
            .ColWidth(24) = 1600
            .FixedAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Telefone"
            .MergeCol(24) = False

            .Col = 25
            .ColWidth(25) = 4000
            .FixedAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "E-mail"
            .MergeCol(25) = False

            .Col = 26
            .ColWidth(26) = 0
            .FixedAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(26) = False

            .Col = 27
            .ColWidth(27) = 2200
            .FixedAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Eventos Remuneração"
            .MergeCol(27) = False

            .Col = 28
            .ColWidth(28) = 2200
            .FixedAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Pagamento Rendimentos"
            .MergeCol(28) = False

            .Col = 29
            .ColWidth(29) = 0
            .FixedAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(29) = False

            .Col = 30
            .ColWidth(30) = 2200
            .FixedAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Aquis. Produto Rural"
            .MergeCol(30) = False

            .Col = 31
            .ColWidth(31) = 2200
            .FixedAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Comerc. Produção"
            .MergeCol(31) = False

            .Col = 32
            .ColWidth(32) = 2200
            .FixedAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Trab.Avul.Não Portuários"
            .MergeCol(32) = False

            .Col = 33
            .ColWidth(33) = 2200
            .FixedAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Info.Compl.Desoneração"
            .MergeCol(33) = False

            .Col = 34
            .ColWidth(34) = 2200
            .FixedAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Comp.Sem Movimento"
            .MergeCol(34) = False

            .Col = 35
            .ColWidth(35) = 0
            .FixedAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .MergeCol(35) = False

            .Col = 36
            .ColWidth(36) = 4000
            .FixedAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Recibo Retorno"
            .MergeCol(36) = False


            .Redraw = True

        End With
    End Sub
    ''' <summary>
    ''' Clearing the id stops a later activation from preselecting again unless CR_IdEvento is set
    ''' anew.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
    End Sub
    '----------------------------------------------------------------
    Public Function fGetEventoMovtoCompetencia(ByVal pCodEmp As String, ByVal pNroFilial As Short, ByVal pCompet As Integer, ByVal pTabela As String) As String

        Dim sRetorno As String
        Dim Sql1 As String = " SELECT CodEmpresa FROM " & pTabela
        Dim R1 As ADODB.Recordset

        On Error GoTo TrataErro

        ' Returns "S" when the table has at least one row of the company and competência with
        ' Exportado 'S' and a non-NULL return receipt. Otherwise it returns "N", including when
        ' the query fails, such as on a missing table, after the error is reported.
        sRetorno = "N"

        Sql1 = Sql1 & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        Sql1 = Sql1 & " AND Competencia= " & pCompet
        Sql1 = Sql1 & " AND Exportado = 'S' "
        Sql1 = Sql1 & " AND nrReciboRetorno Is not Null"
        ' For database class 1, only NULL receipts are excluded; other classes also exclude an
        ' empty receipt.
        If HSIS.BDClasse <> 1 Then
            Sql1 = Sql1 & " AND nrReciboRetorno <> '' "
        End If

        R1 = HSIS.BDConexao.Execute(Sql1, , 0)
        If Not R1.EOF Then
            sRetorno = "S"
        End If

TerminaErro:
        Return sRetorno

TrataErro:
        sRetorno = "N"
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Filial eSocial")
        Resume TerminaErro

    End Function

    ''' <summary>
    ''' Returns True when SELECT * on the table runs without error, and False when it raises one, as
    ''' for a missing table.
    ''' </summary>
    Public Function fSeJaExisteTabela(ByVal pTabela As String) As Boolean

        Dim sSql As String

        sSql = "SELECT * FROM " & pTabela

        On Error GoTo TrataErro

        Call HSIS.BDConexao.Execute(sSql, , 0)

        fSeJaExisteTabela = True

TerminaErro:
        Exit Function

TrataErro:
        fSeJaExisteTabela = False
        Resume TerminaErro

    End Function


    ''' <summary>
    ''' Once the form is first shown, it grows or shrinks to fit its controls.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

End Class
