''' <summary>
''' Parâmetros eSocial globais (all companies): lists the rows of ESO_PARAMETRO_GLOBAL and
''' includes, alters and deletes them. Include and alter open f77ParametroGlobalESocialEdita
''' modally with P_ModoOperacao 1 (include) or 0 (alter, with the row in P_GloES*); when it hands
''' back P_CodRetorno = -1 the P_GloES* values are saved through o77ParametroGlobalESocial.
''' </summary>
Friend Class f77ParametroGlobalESocial
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' One instance is reused for every read, save and delete; only the number is set before
    ''' Exclui, since global rows have no company or branch key.
    ''' </summary>
    Private oParGlo As New o77ParametroGlobalESocial
    Private lsUsrPrivInd As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Unlike the branch screen, there is nothing to choose first, so the grid is listed as soon as
    ''' the form loads.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        lsUsrPrivInd = L_LIB.P_Priv.CadParamES
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        oParGlo.BD = CR77LibLogin.HSIS.BDConexao
        oParGlo.TipoBanco = CR77LibLogin.HSIS.BDClasse

        With grCot
            .Cols = 3
            .ColWidth(0) = 900
            .ColWidth(1) = 5400
            .ColWidth(2) = 3400
            .Row = 0
            .Col = 0
            .Text = "#"
            .Col = 1
            .Text = "Nome do Parâmetro"
            .Col = 2
            .Text = "Conteúdo"
        End With
        Call sMostraGrid()
    End Sub

    ''' <summary>Fills the grid with every global parameter; only Incluir is enabled until a row is clicked.</summary>
    Private Sub sMostraGrid()
        Dim iLin As Integer

        On Error GoTo TrataErro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        grCot.Rows = 1
        ' Rows = 1 clears the previous listing, then the grid is sized to its height at 235 a row
        ' (2350 gives 10 rows); larger lists add rows as they are read.
        grCot.Rows = CInt(grCot.Height / 235)
        iLin = 1
        With oParGlo
            ' TotalSet is set before MontaSet, and the loop reads rows until Retorno is no longer
            ' 0.
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0
                If iLin > grCot.Rows - 1 Then grCot.Rows = iLin + 1
                grCot.TextMatrix(iLin, 0) = CStr(.GloNroSequencial)
                grCot.TextMatrix(iLin, 1) = .GloNomeParam
                grCot.TextMatrix(iLin, 2) = .GloConteudoParam
                iLin = iLin + 1
                .LeProximo()
            Loop
        End With
        CRTBAR1.CR_SetBarra("1220000")
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Parâmetros Globais", 0)
        ' Resume Saida puts the default pointer back even after a failed read.
        Resume Saida
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            ' P_CodRetorno is cleared before the modal dialog, so only a -1 set by this dialog
            ' leads to sSalva.
            Case "INCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then Exit Sub
                L_LIB.P_ModoOperacao = 1
                L_LIB.P_CodRetorno = 0
                f77ParametroGlobalESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(1)

            Case "EDITA"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                L_LIB.P_ModoOperacao = 0
                L_LIB.P_CodRetorno = 0
                ' The chosen row travels to the dialog in P_GloES*, and sSalva saves from those
                ' same globals whatever the dialog leaves in them.
                L_LIB.P_GloESNroSeql = CShort(grCot.TextMatrix(grCot.Row, 0))
                L_LIB.P_GloESNomeParam = grCot.TextMatrix(grCot.Row, 1)
                L_LIB.P_GloESContParam = grCot.TextMatrix(grCot.Row, 2)
                f77ParametroGlobalESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(2)

            ' Deleting needs the privilege, a numbered row and Yes on the confirmation; the audit
            ' entry depends on Retorno 0, but the grid is refreshed in both cases.
            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = MsgBoxResult.Yes Then
                    With oParGlo
                        .GloNroSequencial = CShort(grCot.TextMatrix(grCot.Row, 0))
                        .Exclui()
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Globais/Exclui/Nro.: " & .GloNroSequencial)
                        End If
                    End With
                    Call sMostraGrid()
                End If
        End Select

Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Saida
    End Sub

    ''' <summary>Saves what the dialog handed back: pModo 1 includes the number, 2 alters it.</summary>
    Private Sub sSalva(ByVal pModo As Short)
        ' The result of BuscaChave is not looked at here; pModo passed by the caller alone decides
        ' include (1) or alter (2).
        With oParGlo
            .GloNroSequencial = L_LIB.P_GloESNroSeql
            .GloNomeParam = L_LIB.P_GloESNomeParam
            .GloConteudoParam = L_LIB.P_GloESContParam
            .BuscaChave()
            .Salva(pModo)
            If .Retorno = 0 Then
                CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Globais/" & IIf(pModo = 1, "Inclui", "Altera") & "/Nro.: " & .GloNroSequencial & " Conteúdo: " & .GloConteudoParam)
            End If
        End With
        ' The refresh runs even when Salva fails, so the grid matches the table.
        Call sMostraGrid()
    End Sub

    ''' <summary>
    ''' Editar and Excluir are enabled only for a row with a number in column 0; a blank filler row
    ''' leaves only Incluir.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            CRTBAR1.CR_SetBarra("1110000")
        Else
            CRTBAR1.CR_SetBarra("1220000")
        End If
    End Sub

    ''' <summary>
    ''' A double-click presses Editar, so it runs the EDITA path with its privilege check.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
        End If
    End Sub

End Class
