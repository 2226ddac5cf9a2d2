' Lets the user create, list, edit, delete and export S-1295 records stored in table
' ESO_S1295_SOL_TOT_PAG, and flag exported ones for exclusion. The competence box drives
' everything: each change reloads lstLista with distinct generation date, time and branch entries.
' Clicking an entry fills GridHeader with that generation's records. Clicking a row copies its
' editable fields into txCampo for the toolbar to save or delete. cmdAtualizacao writes a new
' generation, pGeraXML1295 turns one record into a signed XML file, and cmdGeraExclEvento turns
' checked rows into S-3000 records. All handlers share the single oEsoS1295 object as record
' buffer and cursor, so each one sets the key fields it needs before calling MontaSet, BuscaChave,
' Salva or Exclui. Several handlers also parse the fixed-position list text "dd/mm/yyyy - hh:mm:ss
' - 0000".
Option Strict Off
Option Explicit On
Imports CRLib80
Imports VBLibrary
Imports VBLibrary.VB6Methods
Friend Class F77ESOS1295SolTotPagCont
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Event id handed in by another screen before this form is shown. When it is not empty,
    ''' Form_Activate reselects the matching generation and CmdBusca_Click restricts the grid to
    ''' that id. Form_Unload clears it so a later plain opening starts unfiltered.
    ''' </summary>
    Dim midEvento As String = ""
	
	''' <summary>
	''' Write-only entry point for the caller; only stores the id, and the lookup itself waits until
	''' the form is activated.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	''' <summary>
	''' Shared record buffer for the S-1295 table. Every handler overwrites its key fields
	''' (DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial) before reading or writing, so
	''' no handler may rely on values left by another.
	''' </summary>
	Dim oEsoS1295 As New o77EsoS1295SlTtPg
	
    ''' <summary>
    ''' Summary log manager, rebuilt at the start of each generation run and released at its end, so
    ''' each run shows only its own lines.
    ''' </summary>
    Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	Dim oFilial As New o76Filial
	
	''' <summary>
	''' Branch parameter reader. Company and branch are set once, and FilNroSequencial is changed
	''' between MontaSet calls to fetch different parameters; Retorno = 0 means the parameter
	''' exists.
	''' </summary>
	Dim oParFil As New o77ParametroFilialEsocial
	
	''' <summary>
	''' Buffer for the exclusion records written by cmdGeraExclEvento, one per checked grid row
	''' whose record is found.
	''' </summary>
	Dim oExclEventos As New o77EsoExclEventos
	
	''' <summary>
	''' Privilege key loaded in Form_Load and passed to CR_f76ChecaUsrPriv before every change,
	''' export, save or delete.
	''' </summary>
	Dim lsUsrPrivInd As String = ""
	
	''' <summary>
	''' Company type read from oEmp during generation. Val = 1 picks the CGC of the responsible
	''' branch, and any other value picks its CPF.
	''' </summary>
	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	
	Dim vtESIndCom As TD_ESIndCom()
	
	''' <summary>
	''' Branch taken from company eSocial parameter 1. Generation stops when it resolves to zero,
	''' and both generation and export read branch parameters from it.
	''' </summary>
	Dim iFilialResp As Short
	
	Dim X As Short

    ''' <summary>
    ''' Set by lstLista_Click so that EXCLUI asks to confirm deletion of the whole generation shown
    ''' in the list. EDITA, sCarregaLista and a grid double click reset it, which switches EXCLUI to
    ''' the single-record confirmation.
    ''' </summary>
    Dim iExclGeracao As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_002, txCampo_003})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        Me.ObjectIsInitializing = False
    End Sub
	
    ''' <summary>
    ''' Loads the S-5011 returns of S-1295 into the grid through CR77Lib. The S-5012 and S-5013
    ''' buttons below differ only in the return code; all three pass the same column indexes.
    ''' </summary>
    Private Sub cmd5011_Click() Handles cmd5011.Click

        Dim sEvento As String
        Dim sRetorno As String

        sEvento = "S-1295"
        sRetorno = "S-5011"

        CR77Lib.pCarregaTempRetorno(sEvento, sRetorno, GridHeader, 27, 3, 4, 5, 23, 22, 12, 13, 20, 21)

    End Sub

    Private Sub cmd5012_Click() Handles cmd5012.Click

        Dim sEvento As String
        Dim sRetorno As String

        sEvento = "S-1295"
        sRetorno = "S-5012"

        CR77Lib.pCarregaTempRetorno(sEvento, sRetorno, GridHeader, 27, 3, 4, 5, 23, 22, 12, 13, 20, 21)

    End Sub

    Private Sub cmd5013_Click() Handles cmd5013.Click

        Dim sEvento As String
        Dim sRetorno As String

        sEvento = "S-1295"
        sRetorno = "S-5013"

        CR77Lib.pCarregaTempRetorno(sEvento, sRetorno, GridHeader, 27, 3, 4, 5, 23, 22, 12, 13, 20, 21)

    End Sub

    ''' <summary>
    ''' Runs on every activation but does nothing unless the form was opened with an event id.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate

        If midEvento <> "" Then

            sCarregaTelaId()

        End If

    End Sub

    ''' <summary>
    ''' Finds the stored record with id midEvento and positions the screen on it. It writes the
    ''' competence first and then selects the lstLista entry whose date, time and branch match. Does
    ''' nothing when no row has that id.
    ''' </summary>
    Private Sub sCarregaTelaId()

        'Definição de Variaveis

        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        sSQL = ""

        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_S1295_SOL_TOT_PAG"
        ' Apostrophes in the id are doubled so the value stays inside the SQL string literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then

            With oEsoS1295
                ' Changing the competence text fires txeCompet_Change, which rebuilds lstLista for
                ' that competence. The loop below therefore searches the freshly loaded list.
                txeCompet.Text = oRs.Fields("Competencia").Value

                Dim x As Integer
                For x = 0 To lstLista.ListCount - 1

                    ' List entries have a fixed layout: date in characters 1-10, time in 14-21 and
                    ' the four-digit branch in 25-28. For example, "dd/mm/yyyy - hh:mm:ss - 0001"
                    ' matches a row with NroFilial 1.
                    If CDate6(Strings.Left(lstLista.List(x), 10)) = oRs.Fields("DataGeracao").Value Then
                        If Mid(lstLista.List(x), 14, 8) = oRs.Fields("HoraGeracao").Value Then
                            If Val(Mid(lstLista.List(x), 25, 4)) = oRs.Fields("NroFilial").Value Then
                                lstLista.Selected(x) = True
                            End If
                        End If
                    End If

                Next x

            End With

        End If

    End Sub

    ''' <summary>
    ''' Creates one new S-1295 record for the typed competence, stamped with the current date and
    ''' time as its generation key. The steps are: check privilege and the prior-event control, open
    ''' a fresh summary log, validate the competence, resolve the responsible branch and its
    ''' parameters, delete unsent rows of that competence, then save and reload the list. Every exit
    ''' after the log opens goes through Sai_Rotina, so the summary is always written and shown.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        On Error GoTo Trata_Erro

        'Definição de Variaveis

        Dim iFileHandle As Short
        Dim iRet As Short

        Dim dTime As Double
        Dim iTotal As Integer
        Dim iTotaliza As Double

        Dim sSQL As String
        Dim sCompet As String
        Dim iReg As Integer

        Dim iTipoApur As Short
        Dim iCount As Integer
        Dim lsPerApuracao As String
        Dim sDescEsocEvento As String
        Dim sData As DateTime
        Dim sHora As String

        Dim sNrInsc As String
        Dim sTpInsc As String

        Dim sNmResp As String
        Dim sCpfResp As String
        Dim sFone As String
        Dim sEmail As String

        'Verifica o Privilegio do Usuário

        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivAltera, 0) Then

            Exit Sub

        End If

        ' When this control check returns True, generation stops before any log or data is
        ' touched.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1295") Then

            Exit Sub

        End If

        If iFileHandle <> 0 Then

            VB6FileMethods.FileClose6(iFileHandle)

        End If

        ' Releases any previous summary manager before creating a new one, so lines from an
        ' earlier run do not carry over.
        oResumo = Nothing

        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp

            .CR_NomeArquivo = "Log_S1295_"

            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeAnoMesSemDia

            .CR_NroEstacao = HSIS.NroEstacao

            .CR_Titulo = "Resumo de Geração do Evento S-1295"

            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)

            .CR_GravaTexto("Data Corrente: " & Today)

            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)

            ' The log name shown pads the station number to four digits; station 7 gives
            ' "Log_S1295_0007.txt".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1295_" & Strings.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")

            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")

            .CR_GravaTexto(" ")

        End With

        'Monta totalizador

        sCompet = Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        ' Month 13 bypasses the validator. For any other month, a True result from
        ' CR_fValidaCompetencia shows message 535 and aborts the run.
        If Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(sCompet) Then

            oErr.CR_Msg(535, 16, "Crítica")

            txeCompet.SetFocus()

            GoTo Sai_Rotina

        End If

        'Seleciona Competencia

        sCompet = CRBiblioteca.GetTextBoxValue(txeCompet)

        ' A regular month gives indApuracao 1 and a period like "yyyy-mm". Month 13 switches to 2
        ' and keeps only the four-digit year, e.g. "yyyy13" gives perApuracao "yyyy".
        iTipoApur = 1

        lsPerApuracao = Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & "-" & Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        If Strings.Right(lsPerApuracao, 2) = "13" Then

            iTipoApur = 2

            lsPerApuracao = Strings.Left(oModObj.GetTextBoxValue(txeCompet), 4)

        End If

        ' CInt raises an error for non-numeric text, which sends control to Trata_Erro.
        iReg = CInt(sCompet)

        ' Waits at least one second so this generation's hh:mm:ss stamp cannot equal a generation
        ' made within the same second. The second test ends the wait if Timer wraps back to zero
        ' at midnight.
        dTime = Timer6()

        Do Until Timer6() > dTime + 1 Or Timer6() < dTime

            System.Threading.Thread.Sleep(10)

        Loop

        ' Date without time plus a separate hh:mm:ss string form the generation key that lstLista,
        ' the grid and the export all match on.
        sData = CDate(Format6(Today, "dd/mm/yyyy", 0, 0))

        sHora = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iCount = 0

        ' Progress window cannot be interrupted, so the run always reaches Sai_Rotina.
        With oProgresso

            .CR_iAtivaGlobal = False

            .CR_iPermiteInterromper = False

            .CR_iTituloJanela = "Solicitação de Totalização para Pagamento em Contingência (S-1295)"

            .CR_iTituloProcesso = "Processando..."

            iRet = .CR_SetProgresso("", 0)

        End With

        With oEmp

            .CR_CodEmpresa = HSIS.CodEmpresa

            .CR_TotalSet = False

            .CR_BuscaEmpresas()

            ' A True CR_Retorno means the company was not found, and generation stops.
            If .CR_Retorno() Then

                GoTo Sai_Rotina

            End If

            sTipoEmpresa = .CR_TipoEmpresa

        End With

        ' Val of an empty or non-numeric parameter gives 0, which triggers the message below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then

            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")

            GoTo Sai_Rotina

        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa

        oFilial.NroFilial = iFilialResp

        oFilial.Habilitado = eStatus.Todos

        oFilial.TotalSet = False

        oFilial.MontaSet()

        ' If the branch lookup fails, sNrInsc stays empty and is still passed on to
        ' ESO_NrInsc_NatJur.
        If oFilial.Retorno = 0 Then

            If Val(sTipoEmpresa) = 1 Then

                sNrInsc = oFilial.CGCCompleto

            Else

                sNrInsc = oFilial.CPFNumero

            End If

        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa

        oParFil.FilNroFilial = iFilialResp

        oParFil.FilNroSequencial = 20

        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then

            sTpInsc = oParFil.FilConteudoParam

        End If

        ' Parameter 630 is mandatory here; its content becomes the record's tpAmb, and
        ' sCarregaLista later filters the list by the current environment.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa

        oParFil.FilNroFilial = iFilialResp

        oParFil.FilNroSequencial = 630

        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then

            sDescEsocEvento = oParFil.FilConteudoParam

        Else

            MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)

            GoTo Sai_Rotina

        End If

        ' Counts every branch of the company to get a percentage step. For example, 4 branches
        ' give 25. With no branches, the If leaves the step at 0 instead of dividing by zero.
        oFilial.CodEmpresa = HSIS.CodEmpresa

        oFilial.Habilitado = eStatus.Todos

        oFilial.TotalSet = True

        oFilial.MontaSet()

        iTotal = 0

        Do While oFilial.Retorno = 0

            iTotal = iTotal + 1

            oFilial.LeProximo()

        Loop

        If iTotal Then

            iTotaliza = 100 / iTotal

        End If

        ' Reopens the branch set so oFilial is positioned again on company HSIS.CodEmpresa, whose
        ' code is copied into the record below.
        oFilial.CodEmpresa = HSIS.CodEmpresa

        oFilial.Habilitado = eStatus.Todos

        oFilial.TotalSet = True

        oFilial.MontaSet()

        'Deleta Registro Existente

        sSQL = " DELETE FROM ESO_S1295_SOL_TOT_PAG "

        sSQL = sSQL & " WHERE (exportado <> 'S' AND exportado <> 'E') "

        sSQL = sSQL & " AND competencia = " & CRBiblioteca.GetTextBoxValue(txeCompet)

        sSQL = sSQL & " AND CodEmpresa = ?"

        CR_f77Consulta(sSQL, HSIS.CodEmpresa)

        'Cria elentos de log

        With oEsoS1295

            .DataGeracao = sData

            .HoraGeracao = sHora

            .CodEmpresa = oFilial.CodEmpresa

            .NroFilial = iFilialResp

            .Competencia = CRBiblioteca.GetTextBoxValue(txeCompet)

            .indApuracao = iTipoApur

            .perApuracao = lsPerApuracao

            .IndExportacao = "S"

            .Exportado = ""

            .Evento = "S-1295"

            .tpInscricao = Val(sTipoEmpresa)

            ' Registration number is normalised from the company type, branch parameter 20 and the
            ' CGC or CPF chosen above.
            .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(Of Short)(.tpInscricao), Val(sTpInsc), sNrInsc)

            .tpAmb = sDescEsocEvento

            .procEmi = 1

            .verProc = "Humanus_" & HSIS.VERSAO

            ' Reads the responsible person's data from branch parameters 210, 220, 230 and 260.
            ' Only the sequence changes between reads, and a missing parameter leaves its field
            ' empty.
            oParFil.FilCodEmpresa = HSIS.CodEmpresa

            oParFil.FilNroFilial = iFilialResp

            oParFil.FilNroSequencial = 210

            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then

                sNmResp = oParFil.FilConteudoParam

            End If

            oParFil.FilNroSequencial = 220

            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then

                sCpfResp = oParFil.FilConteudoParam

            End If

            oParFil.FilNroSequencial = 230

            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then

                sFone = oParFil.FilConteudoParam

            End If

            oParFil.FilNroSequencial = 260

            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then

                sEmail = oParFil.FilConteudoParam

            End If

            .nmResp = sNmResp

            .cpfResp = sCpfResp

            .telefone = sFone

            .email = sEmail

            .nrReciboRetorno = ""

            ' Event id is derived from inscription type, inscription number and event code. It is
            ' the value the export uses as the XML id and file name.
            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, .Evento)

            iCount = iCount + 1

            ' BuscaChave runs before Salva(1) so the buffer is aligned with the key just filled.
            .BuscaChave()

            .Salva(1)

        End With

        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."

        oProgresso.CR_SetProgresso("Solicitação de Totalização para Pagamento em Contingência (S-1295)...", 100)

        'Recarrega lista de geração

        Call sCarregaLista()

' Common exit for success, validation failures and errors. When the run stopped before saving,
' iCount is 0 and the summary reports zero records.
Sai_Rotina:

        oProgresso.CR_Termina()

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        If iCount Then

            oResumo.CR_GravaTexto("Geração " & sData & " - " & sHora)

            oResumo.CR_GravaTexto(" ")

        End If

        oResumo.CR_GravaTexto("Total Registros Processados...........: " & iCount)

        oResumo.CR_GravaTexto(" ")

        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        oResumo.CR_ExibeResumo(True)

        If iFileHandle <> 0 Then

            VB6FileMethods.FileClose6(iFileHandle)

        End If

        oResumo = Nothing

        Exit Sub

' Shows the error and resumes at Sai_Rotina so the progress window is closed and the summary still
' appears.
Trata_Erro:

        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1295 Reabertura dos Eventos Periódicos ", 0)

        Resume Sai_Rotina

        Resume

    End Sub

    ''' <summary>
    ''' Fills GridHeader with the records of the generation selected in lstLista. It validates the
    ''' competence, loads three global edit masks and aborts with a message if any is missing, then
    ''' decodes the list text into the record key. Export is enabled only when at least one row was
    ''' added. Also called after saves and exclusions to refresh the grid.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim iRowsGrid As Short
        Dim iRowsAux As Short

        Dim sCompet As String
        Dim sMaskDbl As String = ""
        Dim sMaskInt As String = ""

        On Error GoTo Trata_Erro

        ' Incomplete competences (not six characters) leave the grid untouched.
        If Len6(CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then

            Exit Sub

        End If

        cmdExportacao.Enabled = False

        'Monta totalizador

        sCompet = Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        If Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(sCompet) Then

            X = oErr.CR_Msg(535, 16, "Crítica")

            txeCompet.SetFocus()

            GoTo Sai_Rotina

        End If

        ' Inicio M077
        Dim lDtRef As String = ""
        Dim lDtRem As String = ""

        If oModObj.CR_fGetMascEdicao(4, "global", sMaskDbl, sMaskInt) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(5, "global", lDtRef, lDtRem) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        sMaskDbl = ""
        sMaskInt = ""

        If oModObj.CR_fGetMascEdicao(20, "global", sMaskDbl, sMaskInt) > 0 Then
            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        ' Fim M077

        If lstLista.Text = "" Then

            Exit Sub

        End If

        Call sMontaGrid()

        iRowsGrid = 0

        With oEsoS1295

            .DataGeracao = Strings.Left(lstLista.Text, 10)

            .HoraGeracao = Mid(lstLista.Text, 14, 8)

            .CodEmpresa = HSIS.CodEmpresa

            .Competencia = CRBiblioteca.GetTextBoxValue(txeCompet)

            ' Branch is the last four characters of the entry, e.g. "... - 0012" gives 12.
            .NroFilial = CShort(Strings.Right(lstLista.Text, 4))

            ' When opened for a specific event, only the record with that id is listed.
            If midEvento <> "" Then

                .idEvento = midEvento

            End If

            .TotalSet = True

            .MontaSet()

            If .Retorno = 0 Then

                GridHeader.Rows = 1

                Do While .Retorno = 0

                    iRowsGrid = iRowsGrid + 1

                    ' Each row has 28 tab-separated cells in the column order of sMontaGrid.
                    ' Column 0 stays blank for the checkmark, an empty Exportado is written as a
                    ' space, indApuracao 2 shows as the 13th-salary label and every other value as
                    ' monthly payroll, and the receipt goes in column 27.
                    GridHeader.AddItem(" " & Chr(9) & oEsoS1295.DataGeracao & Chr(9) & oEsoS1295.HoraGeracao & Chr(9) & oEsoS1295.CodEmpresa & Chr(9) & oEsoS1295.Competencia & Chr(9) & oEsoS1295.NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(oEsoS1295.CodEmpresa, oEsoS1295.NroFilial) & Chr(9) & oEsoS1295.IndExportacao & Chr(9) & If(oEsoS1295.Exportado = "", " ", oEsoS1295.Exportado) & Chr(9) & oEsoS1295.Evento & Chr(9) & "" & Chr(9) & oEsoS1295.idEvento & Chr(9) & If(oEsoS1295.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & Chr(9) & oEsoS1295.perApuracao & Chr(9) & "" & Chr(9) & "" & Chr(9) & oEsoS1295.tpAmb & Chr(9) & oEsoS1295.procEmi & Chr(9) & "" & Chr(9) & oEsoS1295.verProc & Chr(9) & oEsoS1295.tpInscricao & Chr(9) & oEsoS1295.nrInscricao & Chr(9) & oEsoS1295.nmResp & Chr(9) & oEsoS1295.cpfResp & Chr(9) & oEsoS1295.telefone & Chr(9) & oEsoS1295.email & Chr(9) & "" & Chr(9) & oEsoS1295.nrReciboRetorno)

                    .LeProximo()

                Loop

                ' Short result sets get a row count based on grid height. For example, a height of
                ' 3450 gives 15 rows. Thirty blank rows are then appended, and their empty column
                ' 1 tells the click handlers to ignore them.
                If iRowsGrid < 14 Then

                    GridHeader.Rows = GridHeader.Height / 230

                End If

                For iRowsAux = 1 To 30

                    GridHeader.AddItem(" ")

                Next iRowsAux

                If iRowsGrid > 0 Then

                    cmdExportacao.Enabled = True

                Else

                    cmdExportacao.Enabled = False

                End If
            End If

        End With

Sai_Rotina:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)

        Resume Sai_Rotina

        Resume

    End Sub

    ''' <summary>
    ''' Clears the checkmark picture in column 0 on every data row (non-empty column 1). Blank
    ''' filler rows are skipped.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        Dim iReg As Short

        For iReg = 1 To CShort(GridHeader.Rows - 1)

            GridHeader.Row = iReg

            GridHeader.Col = 1

            If GridHeader.Text <> "" Then

                GridHeader.Col = 0

                GridHeader.CellPicture = LoadPicture6()

            End If

        Next iReg

    End Sub

    ''' <summary>
    ''' Exclusion-selection mode, toggled by cmdExcluiEvento and reset by lstLista_Click. While
    ''' True, grid clicks toggle checkmarks instead of only loading fields.
    ''' </summary>
    Dim idEvExcl As Boolean
	
	''' <summary>
	''' Toggles exclusion mode. Entering it shows the checkmark column (width 500) and enables the
	''' select, clear and generate buttons. Leaving it hides the column again and disables those
	''' buttons.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        If idEvExcl Then

            GridHeader.ColWidth(0) = 0

            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBoth

            Me.cmdSelecionaTodos.Enabled = False

            Me.cmdDesmarcaTodos.Enabled = False

            Me.cmdGeraExclEvento.Enabled = False

            idEvExcl = False

        Else

            GridHeader.ColWidth(0) = 500

            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBoth

            Me.cmdSelecionaTodos.Enabled = True

            Me.cmdDesmarcaTodos.Enabled = True

            Me.cmdGeraExclEvento.Enabled = True

            idEvExcl = True

        End If

    End Sub
	
    ''' <summary>
    ''' Export requires the change privilege; pGeraXML1295 repeats the check because it can be
    ''' reached only through here.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        'Verifica o Privilegio do Usuário
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivAltera, 0) Then
            Exit Sub
        End If
        Call pGeraXML1295()
    End Sub
	
	''' <summary>
	''' Builds the S-1295 XML for the selected generation, signs it and marks the record as
	''' exported. Records are read with the portable SQL dialect of oSQL (@ for dates, $[...] for
	''' strings), translated before execution. Only the first record returned is placed in the XML
	''' root object. Every null field becomes "" or 0. A generation or signing error code leaves
	''' lFlGeraDoc False and is reported with the event id.
	''' </summary>
	Private Sub pGeraXML1295()

        On Error GoTo TrataErro

        Dim oRs As ADODB.Recordset

        Dim sSQL As String

        Dim Raiz1295 As Object = Nothing

        Dim ClsXML As New HGeraXML.ClsGeraXML
        Dim ClsAssinaXML As New HAssinaXML.ClsAssinaXML

        Dim lErros As Short
        Dim lErrosAssina As Short
        Dim sRetorno As String

        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivAltera, 0) Then

            Exit Sub

        End If

        ' Branch parameter 630 is read again. Here it defaults to "0" when absent, and a value of
        ' "1" adds the not-yet-exported filter below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        Dim lsMatriz1295 As String

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630

        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then

            lsMatriz1295 = oParFil.FilConteudoParam

        Else

            lsMatriz1295 = "0"

        End If

        Dim iReg As Integer

        ' Record count drives the progress step; one record gives 100 per record. A zero count
        ' skips the division and leaves the step at 0.
        iReg = ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1295_SOL_TOT_PAG", lsMatriz1295)

        Dim iTotaliza As Double

        If iReg Then

            iTotaliza = 100 / iReg

        End If

        sSQL = ""

        sSQL = sSQL & " SELECT * FROM ESO_S1295_SOL_TOT_PAG "

        sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)

        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"

        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

        sSQL = sSQL & " AND Evento = $[" & "S-1295" & "]"

        ' With "1", rows already marked 'S' are left out, so a generation already sent is not
        ' exported again. Rows with null Exportado still qualify.
        If lsMatriz1295 = "1" Then

            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "

        End If

        If oSQL.CR_Traduz(sSQL, False) Then

            oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)

        Else

            lErros = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)

            Exit Sub

        End If

        Dim lFlGeraDoc As Boolean

        ' lFlGeraDoc starts False, so an empty result falls through to the "no XML generated"
        ' message.
        If Not oRs.EOF Then

            lFlGeraDoc = True

            Dim lNrEvento As Short = 0

            Raiz1295 = New HGeraXML.ns_evtTotConting.eSocial

            Raiz1295.evtTotConting.id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)

            Raiz1295.evtTotConting.ideEvento.indApuracao = If(IsDBNull(oRs.Fields("indApuracao").Value), 0, oRs.Fields("indApuracao").Value)

            Raiz1295.evtTotConting.ideEvento.perApur = If(IsDBNull(oRs.Fields("perApuracao").Value), "", oRs.Fields("perApuracao").Value)

            Raiz1295.evtTotConting.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)

            Raiz1295.evtTotConting.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)

            Raiz1295.evtTotConting.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)

            Raiz1295.evtTotConting.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)

            Raiz1295.evtTotConting.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)

            Raiz1295.evtTotConting.ideRespInf.nmResp = If(IsDBNull(oRs.Fields("nmResp").Value), "", oRs.Fields("nmResp").Value)

            Raiz1295.evtTotConting.ideRespInf.cpfResp = If(IsDBNull(oRs.Fields("cpfResp").Value), "", oRs.Fields("cpfResp").Value)

            Raiz1295.evtTotConting.ideRespInf.telefone = If(IsDBNull(oRs.Fields("telefone").Value), "", oRs.Fields("telefone").Value)

            Raiz1295.evtTotConting.ideRespInf.email = If(IsDBNull(oRs.Fields("email").Value), "", oRs.Fields("email").Value)

            lNrEvento = lNrEvento + 1

            oProgresso.CR_iTituloProcesso = "Processando... "

            oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iTotaliza * lNrEvento)

            ' Without the output directory from company parameter 4, the export stops after
            ' closing the progress window.
            If gCaminhoGeraXMLeSocial = "" Then

                oProgresso.CR_Termina()

                MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)

                Exit Sub

            End If

            ' Creates the output directory when Dir6 does not find it.
            If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then

                MkDir(gCaminhoGeraXMLeSocial)

            End If

            'Inicia a geração do XML

            ClsXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

            lErros = ClsXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.S1295, Raiz1295)

            ' Signing runs only when generation returned 0. It targets the file named from the
            ' directory, "S1295_" and the event id.
            If lErros = 0 Then
                lErrosAssina = ClsAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1295_" & Raiz1295.EvtTotConting.id & ".xml", vSerialCertificado, vCaminhoCertificado)
            End If

            ' Failure text accumulates as " <id> - HGERA <code>" or " <id> - HASSINA <code>", and
            ' a generation error takes precedence over a signing error.
            If lErros Then

                lFlGeraDoc = False

                sRetorno = sRetorno & " " & Raiz1295.evtTotConting.id & " - HGERA " & lErros

            ElseIf lErrosAssina Then

                lFlGeraDoc = False

                sRetorno = sRetorno & " " & Raiz1295.evtTotConting.id & " - HASSINA " & lErrosAssina

            End If

        End If

        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)

        oProgresso.CR_Termina()

        DoEvents6()

        ' On success only the exported record is flagged 'S'. oRs is still on that row, so its
        ' idEvento narrows the update, and CR_f77CtrGerEventoSet then records the event for the
        ' control checked before generation.
        If lFlGeraDoc Then

            sSQL = ""

            sSQL = sSQL & " UPDATE ESO_S1295_SOL_TOT_PAG SET "

            sSQL = sSQL & " Exportado = $[S] "

            sSQL = sSQL & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)

            sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"

            sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"

            sSQL = sSQL & " AND Evento = $[" & "S-1295" & "]"

            sSQL = sSQL & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

            If oSQL.CR_Traduz(sSQL, False) Then

                HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)

            Else

                lErros = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)

                Exit Sub

            End If

            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)

            oModObj.CR_f77CtrGerEventoSet("S-1295")

        Else

            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sRetorno, MsgBoxStyle.Exclamation)

        End If

        oRs = Nothing

        Exit Sub

TrataErro:

        lErros = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

    End Sub
	
    ''' <summary>
    ''' Creates S-3000 exclusion records for checked grid rows and flags their S-1295 records. For
    ''' each row whose column 0 picture is the picOk image, it reloads the record set by the row's
    ''' key. It writes one exclusion record unless BuscaChave finds one already, then marks every
    ''' record in the set with Exportado 'E'. Finishes by refreshing the grid.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        'Verifica o Privilegio do Usuário
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivAltera, 0) Then
            Exit Sub
        End If

        Dim y As Short

        Dim dTime As Double
        ' Same one-second wait as generation, so exclusions made in quick succession get distinct
        ' date and time stamps.
        dTime = Timer6()

        Do

            System.Threading.Thread.Sleep(10)

        Loop Until Timer6() > dTime + 1 Or Timer6() < dTime

        Dim sData As Date
        sData = CDate(Format6(Today, "dd/mm/yyyy", 0, 0))

        Dim sHora As String

        sHora = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim i As Short

        Dim lGera As Boolean
        lGera = False

        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i

            GridHeader.Col = 0

            ' Checkmark detection compares picture references, so only cells assigned
            ' picOk.Picture count as selected.
            If GridHeader.CellPicture Is Me.picOk.Picture Then

                y = y + 1

                With oEsoS1295

                    .DataGeracao = Me.GridHeader.TextMatrix(i, 1)

                    .HoraGeracao = Me.GridHeader.TextMatrix(i, 2)

                    .CodEmpresa = Me.GridHeader.TextMatrix(i, 3)

                    ' Grid competence is reduced to its first four and last two characters before
                    ' the lookup.
                    .Competencia = (Strings.Left(Me.GridHeader.TextMatrix(i, 4), 4) & Strings.Right(Me.GridHeader.TextMatrix(i, 4), 2))

                    .NroFilial = Val(Me.GridHeader.TextMatrix(i, 5))

                    .TotalSet = True

                    .MontaSet()

                    If .Retorno = 0 Then

                        ' Gera a exclusão

                        With oExclEventos

                            .DataGeracao = sData
                            .HoraGeracao = sHora
                            .CodEmpresa = oEsoS1295.CodEmpresa
                            .NroFilial = oEsoS1295.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1295.Evento
                            .versao = oEsoS1295.verProc
                            .tpAmb = oEsoS1295.tpAmb
                            .procEmi = oEsoS1295.procEmi
                            .verProc = oEsoS1295.verProc
                            .tpInscricao = oEsoS1295.tpInscricao
                            .nrInscricao = oEsoS1295.nrInscricao
                            .nrReciboEvento = oEsoS1295.nrReciboRetorno
                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1295.perApuracao
                            .nrReciboRetorno = ""
                            'verifica se o evento já foi incluido

                            If Not .BuscaChave Then

                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")

                                .Salva(1)

                                lGera = True

                            End If

                        End With

                    End If

                    ' Walks the whole set for the row key and flags each record 'E', which also
                    ' keeps it from being deleted by a later regeneration.
                    Do While .Retorno = 0

                        oEsoS1295.BuscaChave()

                        oEsoS1295.Exportado = "E"

                        oEsoS1295.Salva(2)

                        oEsoS1295.LeProximo()

                    Loop

                End With

            End If

        Next i

        ' This message may appear before the empty-selection check; y counts checked rows whether
        ' or not an exclusion was written.
        If lGera Then

            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)

        End If

        If y = 0 Then

            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")

            Exit Sub

        End If

        Call CmdBusca_Click()

    End Sub

    ''' <summary>
    ''' Checks every data row that has Exportado "S" in column 8 and a receipt in column 27. Any
    ''' other data row is skipped, and lMsg makes the warning appear once per click however many
    ''' rows fail.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

        Dim iReg As Short

        Dim lMsg As Boolean

        lMsg = False

        For iReg = 1 To CShort(GridHeader.Rows - 1)

            GridHeader.Row = iReg

            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then

                If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.Row, 27) = "" Then

                    If Not lMsg Then

                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")

                        lMsg = True

                    End If

                Else

                    GridHeader.Col = 0

                    GridHeader.CellPicture = picOk.Picture

                End If

            End If

        Next iReg

    End Sub
	
    ''' <summary>
    ''' Dispatches toolbar actions by button key. SALVA writes the three editable fields back into
    ''' the record at the selected grid row. EXCLUI deletes by the selected row's key after a
    ''' confirmation that depends on iExclGeracao, then reloads the list in every case that gets
    ''' past the confirmation. The strings passed to CR_SetBarra set the button states for each
    ''' mode.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Trata_Erro

        'Define a operacao

        Select Case Button.Key

            Case "SAI"

                Me.Close()

                Exit Sub

            Case "EDITA"

                sBloqueiaCampos(False)

                Me.CRTBAR1.CR_SetBarra("2211360")

                iExclGeracao = False

            Case "CANCELA"

                Call sLimpaCampos()

                Call sBloqueiaCampos(True)

                Me.CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                'Verifica o Privilegio do Usuário
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivAltera, 0) Then
                    Exit Sub
                End If

                With oEsoS1295

                    ' Key comes from the selected grid row, not from lstLista, so the edit applies
                    ' to the row last clicked.
                    .DataGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 1)

                    .HoraGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 2)

                    .CodEmpresa = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 3)

                    .Competencia = (Strings.Left(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 4) & Strings.Right(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 2))

                    .NroFilial = Val(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 5))

                    ' Only IndExportacao, Exportado and the receipt number are editable;
                    ' txCampo(2) is never written back.
                    .IndExportacao = txCampo(0).Text

                    .Exportado = txCampo(1).Text

                    .nrReciboRetorno = txCampo(3).Text

                    .BuscaChave()

                    .Salva(2)

                    ' On success the change is audited, the grid refreshed and the toolbar
                    ' returned to its idle state through a simulated Cancel click.
                    If .Retorno = 0 Then

                        'Chama o auditor com a mensagem

                        Call oAudit.CR_Registra("S1295 Solicitação de Totalização para Pagamento em Contingência/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)

                        Call CmdBusca_Click()

                        Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CRTBCancel)

                    End If

                End With

            Case "EXCLUI"
                'Verifica o Privilegio do Usuário
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivExclui, 0) Then
                    Exit Sub
                End If
                ' A generation just picked from the list gets a whole-generation confirmation with
                ' No as the default; otherwise the standard single-record confirmation is used.
                If iExclGeracao Then

                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") = MsgBoxResult.Yes Then

                    Else

                        GoTo Sai_Rotina

                    End If

                Else

                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then

                        GoTo Sai_Rotina

                    End If

                End If

                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' With no row selected, RowSel is forced to the first data row so the key reads
                ' below have a row to use.
                If GridHeader.RowSel <= 0 Then

                    GridHeader.RowSel = 1

                End If

                With oEsoS1295

                    .DataGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 1)

                    .HoraGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 2)

                    .CodEmpresa = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 3)

                    .Competencia = (Strings.Left(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 4) & Strings.Right(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 2))

                    .NroFilial = Val(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 5))

                    .Exclui()

                    If .Retorno = 0 Then

                        ' Chama o auditor com a mensagem

                        Call oAudit.CR_Registra("S1295 Solicitação de Totalização para Pagamento em Contingência/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)

                        Call Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CRTBCancel)

                        Call sLimpaCampos()
                        Call sMontaGrid()

                    End If

                End With

                ' Runs even when Exclui failed, so the list always reflects the table after a
                ' delete attempt.
                iExclGeracao = False

                Call sCarregaLista()

        End Select

Sai_Rotina:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        'Saida

        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        Resume Sai_Rotina

    End Sub

    ''' <summary>
    ''' Connects every data object to the shared database connection before any query can run. It
    ''' then sets up the grid, locks the edit fields, sets their lengths and fills the competence
    ''' with the current year and two-digit month (month 3 becomes "03" through "0#"). That last
    ''' assignment fires txeCompet_Change, which loads the list.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        CR77Lib.setaHelpContextID(Me)

        Me.Icon = FMDI.Icon

        Me.Top = 45

        Me.Left = 45

        'Libera privilegio do usuario

        lsUsrPrivInd = L_LIB.P_Priv.SolTtCnt

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        'Seta o painel para ficar habilitado para entrada de dados

        Call CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1295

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

        oParFil.BD = HSIS.BDConexao

        oParFil.TipoBanco = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        Call sMontaGrid()

        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        Me.txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Loads the clicked row into the edit fields. A blank row disables exclusion and resets the
    ''' toolbar. In exclusion mode the click also toggles the row's checkmark, but only for rows
    ''' exported with 'S' and carrying a receipt. After a failed MontaSet the previous field values
    ''' stay cleared.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo Trata_Erro

        With GridHeader

            .Col = 1

            If Trim(.Text) = "" Then

                Me.cmdExcluiEvento.Enabled = False

                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CRTBCancel)

                Exit Sub

            Else

                Call sLimpaCampos()
                Me.cmdExcluiEvento.Enabled = True
                If idEvExcl And Me.cmdExcluiEvento.Enabled Then

                    GridHeader.Col = 1

                    If GridHeader.Text = "" Then

                        Exit Sub

                    End If

                    If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.RowSel, 27) = "" Then

                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")

                        GridHeader.Col = 0

                        GridHeader.CellPicture = LoadPicture6()

                    Else

                        GridHeader.Col = 0

                        ' Same reference comparison as cmdGeraExclEvento, so a second click
                        ' removes the mark.
                        If GridHeader.CellPicture Is picOk.Picture Then

                            GridHeader.CellPicture = LoadPicture6()

                        Else

                            GridHeader.CellPicture = picOk.Picture

                        End If

                    End If

                End If
            End If

        End With

        With oEsoS1295

            .DataGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 1)
            .HoraGeracao = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 2)
            .CodEmpresa = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 3)
            .Competencia = (Strings.Left(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 4) & Strings.Right(Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 4), 2))
            ' With Option Strict Off the grid text is converted to the branch number on
            ' assignment.
            .NroFilial = Me.GridHeader.TextMatrix(Me.GridHeader.RowSel, 5)
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = oEsoS1295.IndExportacao

            txCampo(1).Text = oEsoS1295.Exportado

            txCampo(3).Text = oEsoS1295.nrReciboRetorno

            Me.CRTBAR1.CR_SetBarra("2122200")

        End With

Sai_Rotina:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)

        Resume Sai_Rotina

        Resume

    End Sub
	
	''' <summary>
	''' Opens the communication summary for the event id in column 11 of the double-clicked row. It
	''' also unlocks the edit fields and switches the toolbar to edit mode.
	''' </summary>
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader

            .Col = 1

            If Trim(.Text) = "" Then

                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CRTBCancel)

                Exit Sub

            Else

                .Col = 11

                F77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

                .Col = 1

                F77ESOPainelComunicacaoResumo.Show(0, Nothing)

            End If

        End With

        Call sBloqueiaCampos(False)

        Call Me.CRTBAR1.CR_SetBarra("2211360")

        Me.iExclGeracao = False

    End Sub
	
    ''' <summary>
    ''' Choosing a generation resets exclusion mode and its buttons, loads the grid and enables the
    ''' return buttons. It also flags iExclGeracao so EXCLUI would target the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()
        idEvExcl = False
        Me.cmdExcluiEvento.Enabled = False
        Me.cmdSelecionaTodos.Enabled = False
        Me.cmdDesmarcaTodos.Enabled = False
        Me.cmdGeraExclEvento.Enabled = False

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then

            Call CmdBusca_Click()

            Me.CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
            cmd5011.Enabled = True
            cmd5012.Enabled = True
            cmd5013.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Keeps the year and swaps the month. Index 3 gives month 13, so "yyyy05" becomes "yyyy13",
    ''' and index 2 gives the current month. The text change also reloads the list through
    ''' txeCompet_Change.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then

            If Me.txeCompet.Text <> "" Then

                txeCompet.Text = (Strings.Left(CStr(CRBiblioteca.GetTextBoxValue(txeCompet)), 4) + "13")

            End If

            Call sCarregaLista()

        ElseIf Index = 2 Then

            If Me.txeCompet.Text <> "" Then

                txeCompet.Text = (Strings.Left(CStr(CRBiblioteca.GetTextBoxValue(txeCompet)), 4) + Format6(Month(Today), "0#", 0, 0))

            End If

            Call sCarregaLista()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the option buttons in step with the typed competence and reloads the list on every
    ''' keystroke. sCarregaLista ignores text that is not six characters long.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change

        If Strings.Right(txeCompet.Text, 2) = "13" Then
            Me.opTpApur(3).Value = True
        Else
            Me.opTpApur(2).Value = True
        End If

        Call sCarregaLista()

    End Sub

    ''' <summary>
    ''' Rebuilds lstLista with the distinct generations of the current company and competence in the
    ''' current eSocial environment, newest first. It also resets the grid and export state. A
    ''' regular month is first validated and turned into its first and last days; month 13 uses the
    ''' literal competence yyyy13.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo Trata_Erro
        Dim sSQL As String

        Dim oRs As ADODB.Recordset

        Dim iCount As Short

        Dim sCompet As String

        Dim sDia As Short
        Dim sMes As Short
        Dim sAno As Short

        Dim sIniComp As Object = Nothing
        Dim sFimComp As Object = Nothing

        cmdExportacao.Enabled = False

        Me.iExclGeracao = False

        Call sMontaGrid()

        If Len6(CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then

            sCompet = Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            If Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" And oLib.CR_fValidaCompetencia(sCompet) Then

                X = oErr.CR_Msg(535, 16, "Crítica")

                txeCompet.SetFocus()

                GoTo Sai_Rotina

            End If

            If CShort(Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then

                sAno = CShort(Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4))
                sMes = CShort(Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2))
                ' First and last day of the month. sMes 2 with a year gives "01/02/yyyy" and the
                ' last day reported by CR_fUltimoDiaMes.
                sIniComp = Format6("01" & "/" & Format6(sMes, "0#", 0, 0) & "/" & sAno, "dd/mm/yyyy", 0, 0)
                sDia = oLib.CR_fUltimoDiaMes(sMes, sAno)
                sFimComp = Format6(sDia & "/" & Format6(sMes, "0#", 0, 0) & "/" & sAno, "dd/mm/yyyy", 0, 0)

            End If

            lstLista.Clear()

            sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

            sSQL = sSQL & " FROM ESO_S1295_SOL_TOT_PAG"

            sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

            If CShort(Strings.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then

                ' Year and two-digit month of the last day rebuild the typed competence, e.g.
                ' month 2 gives "yyyy02".
                sSQL = sSQL & " AND Competencia = " & Year(CDate(sFimComp)) & Format6(Month(CDate(sFimComp)), "0#", 0, 0)

            Else

                sSQL = sSQL & " AND Competencia = " & Strings.Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13

            End If
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            oRs = HSIS.BDConexao.Execute(sSQL, , 0)

            If Not oRs.EOF Then

                iCount = 0

                Do While Not oRs.EOF

                    ' Branch is zero-padded to four digits (7 gives "0007"), which the
                    ' fixed-position parsing elsewhere depends on.
                    lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0))

                    ' Because rows arrive newest first, reading stops right after adding the first
                    ' generation dated before the start of the competence month. That generation
                    ' stays in the list, and nothing older is read.
                    If VB6VariantMethods.DateDiff6("d", oRs.Fields("DataGeracao").Value, sIniComp, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then Exit Do

                    oRs.MoveNext()

                    iCount = iCount + 1

                Loop

            End If

        End If

Sai_Rotina:

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)

        Resume Sai_Rotina

    End Sub
	
	Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' Selects the whole competence so typing replaces it.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7

    End Sub
	
	''' <summary>
	''' True locks all four edit fields, and False unlocks them for editing.
	''' </summary>
	Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)

        Dim i As Short

        'Bloqueia os campos

        For i = 0 To 3

            Me.txCampo.Item(i).Locked = pTipo

        Next i

    End Sub

    ''' <summary>
    ''' Flag fields accept one character and the receipt number accepts 36.
    ''' </summary>
    Public Sub sDefineTamCampo()

        Me.txCampo(0).MaxLength = 1
        Me.txCampo(1).MaxLength = 1
        Me.txCampo(2).MaxLength = 1
        Me.txCampo(3).MaxLength = 36

    End Sub

    Private Sub sLimpaCampos()

        Dim i As Short

        For i = 0 To 3

            Me.txCampo(i).Text = ""

        Next i

    End Sub

    ''' <summary>
    ''' Resets GridHeader to its empty layout: a header row, 28 columns and a row count equal to
    ''' grid height divided by 230. Columns 0, 10, 14, 15, 18 and 26 have width 0. Column 0 holds
    ''' the checkmark picture and only becomes visible in exclusion mode. The column order must
    ''' match the AddItem in CmdBusca_Click and the indexes read elsewhere (1 date, 2 time, 3
    ''' company, 4 competence, 5 branch, 8 exported, 11 id, 27 receipt).
    ''' </summary>
    Public Sub sMontaGrid()

        With GridHeader

            .Clear()

            .Rows = CInt(GridHeader.Height / 230)

            .Row = 0

            .Cols = 28

            .Col = 0

            .ColWidth(0) = 0

            .FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom

            .Text = ""

            .MergeCol(0) = True

            .Col = 1

            .ColWidth(1) = 1000

            .FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Data"

            .MergeCol(1) = True

            .Col = 2

            .ColWidth(2) = 1000

            .FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Hora"

            .MergeCol(2) = True

            .Col = 3

            .ColWidth(3) = 1000

            .FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Cód.Emp."

            .MergeCol(3) = True

            .Col = 4

            .ColWidth(4) = 1200

            .FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Competência"

            .MergeCol(4) = True

            .Col = 5

            .ColWidth(5) = 1000

            .FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Nro.Filial"

            .MergeCol(5) = True

            .Col = 6

            .ColWidth(6) = 4000

            .FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "Nome Filial"

            .MergeCol(6) = True

            .Col = 7

            ' Header says "Selec." but the column receives IndExportacao from CmdBusca_Click.
            .ColWidth(7) = 800

            .FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Selec."

            .MergeCol(7) = True

            .Col = 8

            .ColWidth(8) = 800

            .FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Exportado"

            .MergeCol(8) = True

            .Col = 9

            .ColWidth(9) = 800

            .FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Evento"

            .MergeCol(9) = True

            .Col = 10

            .ColWidth(10) = 0

            .FixedAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = ""

            .MergeCol(10) = True

            .Col = 11

            .ColWidth(11) = 3500

            .FixedAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Id.Evento"

            .MergeCol(11) = True

            .Col = 12

            .ColWidth(12) = 1600

            .FixedAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Ind.Apuração"

            .MergeCol(12) = True

            .Col = 13

            .ColWidth(13) = 1500

            .FixedAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Período Apuração"

            .MergeCol(13) = True

            .Col = 14

            .ColWidth(14) = 0

            .FixedAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = ""

            .MergeCol(14) = True

            .Col = 15

            .ColWidth(15) = 0

            .FixedAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = ""

            .MergeCol(15) = True

            .Col = 16

            .ColWidth(16) = 1200

            .FixedAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Id.Ambiente"

            .MergeCol(16) = True

            .Col = 17

            .ColWidth(17) = 1200

            .FixedAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Proc.Emissão"

            .MergeCol(17) = True

            .Col = 18

            .ColWidth(18) = 0

            .FixedAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = ""

            .MergeCol(18) = True

            .Col = 19

            .ColWidth(19) = 1800

            .FixedAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Versão Proc.Emissão"

            .MergeCol(19) = True

            .Col = 20

            .ColWidth(20) = 1200

            .FixedAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Tp.Inscr."

            .MergeCol(20) = True

            .Col = 21

            .ColWidth(21) = 1600

            .FixedAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "Nr.Inscrição"

            .MergeCol(21) = True

            .Col = 22

            .ColWidth(22) = 3200

            .FixedAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "Nome do responsável"

            ' Columns 0 to 21 allow merging and 22 to 27 do not.
            .MergeCol(22) = False

            .Col = 23

            .ColWidth(23) = 2200

            .FixedAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "CPF do responsável"

            .MergeCol(23) = False

            .Col = 24

            .ColWidth(24) = 2200

            .FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "Telefone"

            .MergeCol(24) = False

            .Col = 25

            .ColWidth(25) = 4200

            .FixedAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .Text = "Email"

            .MergeCol(25) = False

            .Col = 26

            .ColWidth(26) = 0

            .FixedAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter

            .Text = ""

            .MergeCol(26) = False

            .Col = 27

            .ColWidth(27) = 4000

            .FixedAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .Text = "Nro. Recibo Retorno"

            .MergeCol(27) = False

        End With

    End Sub
	
	''' <summary>
	''' Clearing the event id stops a later opening of this form from reusing the previous filter.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        midEvento = ""

    End Sub

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Lets the form resize to fit its controls once shown.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
