' Main MDI window of the eSocial module: menu, toolbar and timer handlers, monitor tracking,
' control-array setup and disposal. Timer1 measures how long the user has been idle with
' GetLastInputInfo and GetTickCount, and locks the module when the idle limit or a restricted hour
' is reached. After locking, it retries an internal login on each tick until one succeeds, then
' unlocks. It shares I_ModBloqInatRestAcesso, I_TempoAnterior and its own interval (1000 ms while
' locked, 60000 ms after unlock) across ticks. tmrMsgXML shows the eSocial environment in the
' caption, checks the XML folder, builds the lot folders and, in automatic mode, generates lots.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Imports VB = VBLibrary.VB6Methods
Imports VBLibrary
Imports Microsoft.Win32
Imports CR77Lib
Imports CR77LibLogin
Imports CR77LibWAPI
Imports CR77LibView
Imports System
Imports System.Management

Partial Friend Class MDIPrevSocial
    Inherits VB6MdiForm

    ''' <summary>
    ''' Reused on every tmrMsgXML tick; connection, company and branch are reassigned before each
    ''' MontaSet, so no earlier read leaks into the next.
    ''' </summary>
    Dim oParFil As New o77ParametroFilialEsocial

    ''' <summary>
    ''' Shows the hourglass and hides picSelEmp before dispatching; index 0 opens the group listing.
    ''' </summary>
    Private Sub mnuRelatOpc_Click(ByRef Index As Short)
        On Error GoTo TrataErro

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        picSelEmp.Visible = False

        Select Case Index
            Case 0 'Listar grupos
                Call f77GrpsImprime.Show()
        End Select

' Reached both normally and through Resume from TrataErro, so the cursor is restored even when
' Show fails.
sai:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 0, "Relatórios", 0)
        Resume sai
    End Sub

    Private Sub mnuRescOpc_Click(ByRef Index As Short)
        ' Errors are ignored, and index 0 matches a case with no action.
        On Error Resume Next

        Select Case Index
            Case 1
                Call f77Grrf.Show()
            Case 2
                Call f77HomologNet.Show()
            Case 0
        End Select

    End Sub

    ''' <summary>
    ''' Locks the module, disabling menus and forms, when the idle or hour rules say so, then tries
    ''' a fresh login on each tick until it unlocks.
    ''' </summary>
    Private Sub Timer1_Timer() Handles Timer1.Timer
        'Ao inserir tratamento de erro aqui, não tratar o erro
        '  Rotina atualmente pertencente ao modulo EmpMgr
        '  Timer de controle de desbloqueio/bloqueio do módulo em c

        Dim ObtendoTempoOciosidade As LASTINPUTINFO

        Dim cOciosidade As Integer
        Dim oP As VB6Form

        ' cbSize must be filled before the call; dwTime is the tick count of the last input.
        ' Example: GetTickCount 500000 and dwTime 380000 give 120 seconds idle.
        ObtendoTempoOciosidade.cbSize = Len6(ObtendoTempoOciosidade)
        GetLastInputInfo(ObtendoTempoOciosidade)
        cOciosidade = FormatNumber((GetTickCount() - ObtendoTempoOciosidade.dwTime) / 1000, 0)

        ' The lock decision runs only while unlocked; I_TempoAnterior keeps this tick's idle
        ' seconds as the reference for the unlock check below.
        If I_ModBloqInatRestAcesso = False Then
            I_TempoAnterior = cOciosidade

            ' Hour restriction applies only when enabled (1) and the user's level is nonzero;
            ' level 0 falls to the idle-only rule.
            If I_RestricaoHorario = 1 And HSIS.UsrNivel <> 0 Then
                ' False means the user is inside allowed hours, so only the idle limit can lock;
                ' True locks at once.
                If oModObj.CR_f77VerificaRestrHorario(HSIS.UsrNome, I_ProcGeracaoAtivo) = False Then
                    '  Usuário pode acessar sistema
                    If I_TempoMaxInatividade > 0 Then
                        ' The limit is in minutes and idle time in seconds: a limit of 10 gives
                        ' 600, so 599 seconds exits and 600 locks.
                        If cOciosidade >= (I_TempoMaxInatividade * 60) Then
                            '  Estourou o tempo de inatividade
                            oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                        Else
                            Exit Sub
                        End If
                    Else
                        ' A limit of zero or less turns idle locking off, leaving nothing to lock
                        ' for.
                        Exit Sub
                    End If
                Else
                    '  usuário tentando acessar sistema no horario restrito
                    oAudit.CR_Registra("Módulo bloqueado por entrada em horário restrito")
                End If
            Else
                If I_TempoMaxInatividade > 0 Then
                    If cOciosidade >= (I_TempoMaxInatividade * 60) Then
                        '  Estourou o tempo de inatividade
                        oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            ' While locked, the timer ticks every second so the unlock attempt reacts quickly; the
            ' flag makes later ticks skip the lock decision.
            FMDI.Timer1.Interval = 1000
            I_ModBloqInatRestAcesso = True
            sSetStatus(0)
            '  Bloqueando ações em c
            '** desabilitando as seguintes opções
            '  Empresa
            FMDI.mnuArqOpc(0).Enabled = False
            '  Localizar
            FMDI.mnuArqOpc(2).Enabled = False
            '  Apresenta/Limpa
            FMDI.mnuArqOpc(3).Enabled = False
            '  Parâmetro de impressão
            FMDI.mnuArqOpc(4).Enabled = False
            '  Selecionar exibição padrão
            FMDI.mnuArqOpc(6).Enabled = False
            picSelEmp.Visible = False
            Toolbar.Buttons("EMPRESA").Enabled = False
            stBar_Panel3.Text = "BLOQUEADO"

            ' Every visible form except this MDI window is disabled, so the shell stays usable
            ' while child windows are frozen.
            For Each oP In VisualBasic6_Support.Forms6
                If oP.Visible = True And oP.Name <> Me.Name Then
                    oP.Enabled = False
                End If
            Next 'oP
        End If

        ' With a generation process active, login is skipped until idle time drops below the value
        ' stored at lock time. Example: locked at 600 s, a tick at 601 s exits; after a mouse move
        ' (0 s) login proceeds.
        If I_ProcGeracaoAtivo > 0 And cOciosidade >= I_TempoAnterior Then
            Exit Sub
        End If

        Dim Ret As CRLgnMgr80.CRPerfil
        ' A Nothing result or an empty CR_UserID leaves everything locked, and the next tick tries
        ' again.
        Ret = oLogin.CR_LoginInternoFlexivel(HSIS.UsrNome)

        If Not Ret Is Nothing Then
            If Ret.CR_UserID <> "" Then
                '  Retornou login e senha não expirou
                HSIS.UsrNivel = Ret.CR_UserNivel
                ' The session takes the identity just returned, which may be a different user than
                ' before the lock; the audit user id is stored in upper case.
                HSIS.UsrNome = Ret.CR_UserID
                HSIS.UsrNomeNivel = Ret.CR_UserNomeNivel
                HSIS.UsrPrivilegioNivel = Ret.CR_UserPrivilegioNivel
                oAudit.CR_aUserID = UCase(HSIS.UsrNome)
                sSetStatus(-1)
                '  Pode acessar
                '  Verificando plataforma de acesso (LAN/WAN)
                Dim bRet As Boolean = L_fVerificaAcesso()

                ' A denied access check only sets status back to 0; the re-enabling below still
                ' runs.
                If bRet = False Then
                    '  Acesso nego
                    sSetStatus(0)
                End If

                '**  Habilitando as seguintes opções
                '  Empresa
                FMDI.mnuArqOpc(0).Enabled = True
                '  Apresenta/Limpa
                FMDI.mnuArqOpc(3).Enabled = True
                '  Localizar
                FMDI.mnuArqOpc(2).Enabled = True
                '  Parâmetro de impressão
                FMDI.mnuArqOpc(4).Enabled = True
                '  Selecionar exibição padrão
                FMDI.mnuArqOpc(6).Enabled = True
                stBar_Panel3.Text = "ATIVO"

                ' Any disabled form is re-enabled here, not only those the lock disabled.
                For Each oP In VisualBasic6_Support.Forms6
                    If oP.Enabled = False Then
                        oP.Enabled = True
                    End If
                Next 'oP

                I_ModBloqInatRestAcesso = False
                ' Back to the one-minute cadence, with the idle reference reset so the next lock
                ' decision starts fresh.
                FMDI.Timer1.Interval = 60000
                I_TempoAnterior = cOciosidade
                oAudit.CR_Registra("Módulo desbloqueado")
            End If
        End If
    End Sub

    Private Sub tmrMsgXML_Timer() Handles tmrMsgXML.Timer

        On Error GoTo ErroGera

        ' Nothing is checked while the eSocial menu is disabled.
        If mnueSocial.Enabled = False Then Exit Sub

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Val turns a non-numeric parameter 1 into 0; MontaSet reads with the company, branch and
        ' sequence set here.
        oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            '28/06/2017 - No sistema antigo não havia micro serviço OnLine. Estas alterações tratam os novos tipos de ambientes para Produção e Produção restrita.
            gTipoAmbAtualeSocial = oParFil.FilConteudoParam
        Else
            ' Any nonzero Retorno falls back to "0", which the caption below shows as restricted
            ' production.
            gTipoAmbAtualeSocial = "0"
        End If

        ' Both suffixes are stripped first so repeated ticks never stack them; only value 1 marks
        ' production.
        Me.Caption = Replace(Me.Caption, " (Produção)", "")
        Me.Caption = Replace(Me.Caption, " (Produção restrita/Homologação)", "")
        If gTipoAmbAtualeSocial = 1 Then
            Me.Caption = Me.Caption & " (Produção)"
        Else
            Me.Caption = Me.Caption & " (Produção restrita/Homologação)"
        End If

        ' When the XML folder is missing it is only created this tick; the file checks run on the
        ' next tick.
        If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) <> "" Then
            ' Returns non-empty when at least one .xml file exists in the folder.
            If Dir6(gCaminhoGeraXMLeSocial & "*.xml", FileAttribute.Directory) <> "" Then
                ' Parameter 6 picks the indicator: "N" shows txtXML (manual), "S" shows txtXMLauto
                ' and triggers lot generation below, and any other value hides both.
                If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 6) = "N" Then
                    txtXML.Visible = True
                    txtXMLauto.Visible = False
                ElseIf oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 6) = "S" Then
                    txtXML.Visible = False
                    txtXMLauto.Visible = True
                Else
                    txtXML.Visible = False
                    txtXMLauto.Visible = False
                End If

                '21.12.2018 - Cria diretório se não existir - inicio
                If Dir6(gCaminhoGeraLOTEeSocial, FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial)
                End If

                If Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
                End If

                If Dir6(gCaminhoGeraLOTEeSocial & "Lotes\Recebidos\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\Recebidos\")
                End If

                If Dir6(gCaminhoGeraLOTEeSocial & "Lotes\Enviados\", FileAttribute.Directory) = "" Then
                    MkDir(gCaminhoGeraLOTEeSocial & "Lotes\Enviados\")
                End If
                '21.12.2018 - Cria diretório se não existir - final
                If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 6) = "S" Then
                    ' Automatic mode generates lots on every tick that finds XML files.
                    Call CR_77GeraLoteXML(False, "")
                End If
            Else
                txtXML.Visible = False
                txtXMLauto.Visible = False
            End If
        Else
            MkDir(gCaminhoGeraXMLeSocial)
        End If

        Exit Sub
ErroGera:
        ' Any failure, including a MkDir or parameter lookup error, ends here with a message and
        ' no Resume, so the rest of the tick is abandoned.
        MsgBox6("Parâmetro do caminho de geração e/ou envio de arquivos XML inválido!", MsgBoxStyle.Information, "Parâmetros eSocial")
    End Sub

    Private Sub Toolbar_ButtonClick(ByVal Button As VBLibrary.VB6Button) Handles Toolbar.ButtonClick
        ' Button keys are forwarded to the menu handlers with the matching index, so toolbar and
        ' menu share one code path.
        Select Case Button.Key
            Case "SAI" 'Sair
                Call mnuArqOpc_Click(6)
            Case "EMPRESA" 'Empresa
                Call mnuArqOpc_Click(0)
            Case "CALENDAR" 'Calendário
                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                I_dArgRet = oCalend.CR_GetData("")

                MousePointer = VBRUN.MousePointerConstants.vbDefault
            Case "CALC" 'Calculadora
                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The calculator is launched only when CR_f76Executando reports it is not already
                ' running.
                If Not CR_f76Executando("Calculadora") Then
                    Call Shell("calc.exe", VbAppWinStyle.vbNormalFocus)
                End If

                MousePointer = VBRUN.MousePointerConstants.vbDefault
            Case "AJUDA" 'Ajuda
                Call mnuAjuOpc_Click(0)
            Case "CAGED"
                Call mnuOperOpc_Click(0)
            Case "SEFIP"
                Call mnuOperOpc_Click(4)
            Case "PAINEL"
                Call mnueSocialTipoEventos_Click(11)
            Case "GRAVATELA" 'Gravador de tela
                Call sAbreGravador()
            Case Else
        End Select
    End Sub

    Private Sub MDIPrevSocial_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Call GetPosMonitor()
    End Sub

    Private Sub MDIPrevSocial_Resize() Handles MyBase.Resize
        Call GetPosMonitor()

        ' The background image is reapplied after every resize for the current custom id.
        Call CR77LibView.CR_s76SetaImgFundo(HSIS.CustomID)
    End Sub

    ''' <summary>
    ''' Sets FMDINroTela to 1 when the window's horizontal center lies past the width of the first
    ''' screen. Example: X 1600, width 800 gives a center of 2000; with a 1920-wide first screen it
    ''' returns 1. A single screen always gives 0.
    ''' </summary>
    Private Sub GetPosMonitor()
        If Screen.AllScreens.Count >= 2 Then
            If (Me.Location.X + ((Me.Size.Width) \ 2)) > Screen.AllScreens(0).Bounds.Width Then
                FMDINroTela = 1
            Else
                FMDINroTela = 0
            End If
        Else
            FMDINroTela = 0
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor runs first; InitializeComponents then groups the designer menu
        ' items into control arrays for the index-based handlers.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call InitializeComponent()

        mnuArqOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuArqOpc_000, mnuArqOpc_002, mnuArqOpc_003, mnuArqOpc_004, mnuArqOpc_006})
        mnuCadOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCadOpc_000, mnuCadOpc_001, mnuCadOpc_002, mnuCadOpc_004, mnuCadOpc_005, mnuCadOpc_006, mnuCadOpc_008, mnuCadOpc_009, mnuCadOpc_011})
        mnuCadOpcParam = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCadOpcParam_000, mnuCadOpcParam_001, mnuCadOpcParam_002})
        mnuOperOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuOperOpc_000, mnuOperOpc_001, mnuOperOpc_002, mnuOperOpc_004, mnuOperOpc_006, mnuOperOpc_008})
        mnuRescOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuRescOpc_000, mnuRescOpc_001, mnuRescOpc_002})
        mnueSocialTipoEventos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocialTipoEventos_000, mnueSocialTipoEventos_001, mnueSocialTipoEventos_002, mnueSocialTipoEventos_004, mnueSocialTipoEventos_006, mnueSocialTipoEventos_007, mnueSocialTipoEventos_009, mnueSocialTipoEventos_011, mnueSocialTipoEventos_013, mnueSocialTipoEventos_015})
        mnueSocTabelas = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocTabelas_000, mnueSocTabelas_001, mnueSocTabelas_002, mnueSocTabelas_003, mnueSocTabelas_004, mnueSocTabelas_005, mnueSocTabelas_006, mnueSocTabelas_007, mnueSocTabelas_008, mnueSocTabelas_009, mnueSocTabelas_010, mnueSocTabelas_011})
        mnueSocEventos = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocEventos_000, mnueSocEventos_001, mnueSocEventos_002, mnueSocEventos_004, mnueSocEventos_006, mnueSocEventos_008, mnueSocEventos_010, mnueSocEventos_012, mnueSocEventos_014, mnueSocEventos_016, mnueSocEventos_018, mnueSocEventos_020, mnueSocEventos_022})
        mnueSocMensal = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocMensal_000, mnueSocMensal_001, mnueSocMensal_002, mnueSocMensal_003, mnueSocMensal_004, mnueSocMensal_005, mnueSocMensal_006, mnueSocMensal_007, mnueSocMensal_009, mnueSocMensal_011, mnueSocMensal_013, mnueSocMensal_015})
        mnueSocBnfPrev = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocBnfPrev_000, mnueSocBnfPrev_001})
        mnueSocialTipoEventosCadINI = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnueSocialTipoEventosCadINI_001, mnueSocialTipoEventosCadINI_002})
        mnuHistOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuHistOpc_000})
        mnuRelatOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuRelatOpc_000})
        mnuCustomOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuCustomOpc_000})
        mnuAjuOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuAjuOpc_000, mnuAjuOpc_002})

        Me.ObjectIsInitializing = False
    End Sub

    ' O MDIForm substitui o método Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are disposed only on explicit disposal; Finally makes sure the base
        ' form is disposed even if that throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
