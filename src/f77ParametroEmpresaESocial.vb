''' <summary>
''' Parâmetros eSocial da empresa em uso: lists the company's rows of ESO_PARAMETRO_EMPRESA and
''' includes, alters and deletes them. Include and alter open f77ParametroEmpresaESocialEdita
''' modally with P_ModoOperacao 1 (include) or 0 (alter, with the row in P_EmpES*); when it hands
''' back P_CodRetorno = -1 the P_EmpES* values are saved.
''' </summary>
Friend Class f77ParametroEmpresaESocial
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Privilege indicator for the eSocial parameter screen. It is read in Form_Load and passed to
    ''' every include, alter and delete privilege check in CRTBAR1_Clicado.
    ''' </summary>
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

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        lsUsrPrivInd = L_LIB.P_Priv.CadParamES
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        lblSubtitulo.Caption = "Parâmetros eSocial da empresa " & CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa

        ' The header row is written here only once. sMostraGrid keeps it because it shrinks the
        ' grid to one row, not zero, before refilling.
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

    ''' <summary>Fills the grid with the company's parameters; only Incluir is enabled until a row is clicked.</summary>
    Private Sub sMostraGrid()
        Dim rs As ADODB.Recordset
        Dim iLin As Integer

        On Error GoTo TrataErro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Setting Rows to 1 drops the old data rows. The grid is then padded with blank rows to
        ' fill its height: a height of 2350 gives 2350 / 235 = 10 rows, the header plus nine
        ' blanks. Blank rows have an empty column 0, which is what the click, edit and delete code
        ' tests for.
        grCot.Rows = 1
        grCot.Rows = CInt(grCot.Height / 235)
        iLin = 1
        rs = fExecuta("SELECT * FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa =$[" & CR77LibLogin.HSIS.CodEmpresa & "] ORDER BY EmpNroSequencial")
        Do While Not rs.EOF
            ' Grows the grid one row at a time once the records outnumber the padded rows.
            If iLin > grCot.Rows - 1 Then grCot.Rows = iLin + 1
            grCot.TextMatrix(iLin, 0) = CStr(rs.Fields("EmpNroSequencial").Value)
            grCot.TextMatrix(iLin, 1) = "" & rs.Fields("EmpNomeParam").Value
            grCot.TextMatrix(iLin, 2) = "" & rs.Fields("EmpConteudoParam").Value
            iLin = iLin + 1
            rs.MoveNext()
        Loop
        CRTBAR1.CR_SetBarra("1220000")
Saida:
        ' Reached on success and also, through Resume, after an error, so the hourglass is reset
        ' either way.
        rs = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Parâmetros de Empresa", 0)
        Resume Saida
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                ' Each branch checks its own privilege first and returns without doing anything
                ' when it is refused.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then Exit Sub
                L_LIB.P_ModoOperacao = 1
                ' Cleared before the modal dialog so that only a -1 set during this showing leads
                ' to a save. Any other value leaves the table untouched.
                L_LIB.P_CodRetorno = 0
                f77ParametroEmpresaESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(1)

            Case "EDITA"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
                ' Rows with an empty number are padding, so alter and delete do nothing on them.
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                L_LIB.P_ModoOperacao = 0
                L_LIB.P_CodRetorno = 0
                L_LIB.P_EmpESNroSeql = CShort(grCot.TextMatrix(grCot.Row, 0))
                L_LIB.P_EmpESNomeParam = grCot.TextMatrix(grCot.Row, 1)
                L_LIB.P_EmpESContParam = grCot.TextMatrix(grCot.Row, 2)
                f77ParametroEmpresaESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(2)

            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = MsgBoxResult.Yes Then
                    fExecuta("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa =$[" & CR77LibLogin.HSIS.CodEmpresa & "] AND EmpNroSequencial = %" & CShort(grCot.TextMatrix(grCot.Row, 0)))
                    ' The audit text reads the row before sMostraGrid rebuilds the grid, after
                    ' which that row could hold another number.
                    CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Empresa/Exclui/Nro.: " & grCot.TextMatrix(grCot.Row, 0))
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

    ''' <summary>
    ''' Saves what the dialog handed back: pModo 1 includes the number (refused when the company
    ''' has it already), 2 alters it.
    ''' </summary>
    Private Sub sSalva(ByVal pModo As Short)
        Dim sChave As String

        ' In alter mode P_EmpESNroSeql holds the number taken from the selected grid row, so the
        ' UPDATE targets that record.
        sChave = " WHERE EmpCodEmpresa =$[" & CR77LibLogin.HSIS.CodEmpresa & "] AND EmpNroSequencial = %" & L_LIB.P_EmpESNroSeql
        If pModo = 1 Then
            ' A matching record means the company already has this number. Error 15 is shown and
            ' nothing is inserted, audited or redrawn.
            If Not fExecuta("SELECT EmpNroSequencial FROM ESO_PARAMETRO_EMPRESA" & sChave).EOF Then
                CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Parâmetros de Empresa", 0)
                Exit Sub
            End If
            fExecuta("INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpNomeParam, EmpConteudoParam) VALUES ($[" &
                     CR77LibLogin.HSIS.CodEmpresa & "], %" & L_LIB.P_EmpESNroSeql & ", $[" & L_LIB.P_EmpESNomeParam & "], $[" & L_LIB.P_EmpESContParam & "])")
        Else
            ' Only name and content change; company and number stay as the key.
            fExecuta("UPDATE ESO_PARAMETRO_EMPRESA SET EmpNomeParam =$[" & L_LIB.P_EmpESNomeParam & "], EmpConteudoParam =$[" & L_LIB.P_EmpESContParam & "]" & sChave)
        End If
        CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Empresa/" & IIf(pModo = 1, "Inclui", "Altera") & "/Nro.: " & L_LIB.P_EmpESNroSeql & " Conteúdo: " & L_LIB.P_EmpESContParam)
        Call sMostraGrid()
    End Sub

    ' Runs pSQL after oSQL.CR_Traduz; a failed translation is shown and raised to the caller's
    ' error handler.
    Private Function fExecuta(ByVal pSQL As String) As ADODB.Recordset
        With CR77Lib.oSQL
            ' sSalva has no error handler of its own. A raise here during a save therefore lands
            ' in CRTBAR1_Clicado's TrataErro and is reported under "Operação".
            If Not .CR_Traduz(pSQL, False) Then
                Err.Raise(1019, "f77ParametroEmpresaESocial", .CR_MsgErro & vbNewLine & .CR_SQLGerado)
            End If
            fExecuta = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
        End With
    End Function

    Private Sub grCot_Click() Handles grCot.Click
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            ' The toolbar pattern depends on whether the clicked row holds a record number, so a
            ' padding row gets the same pattern sMostraGrid sets.
            CRTBAR1.CR_SetBarra("1110000")
        Else
            CRTBAR1.CR_SetBarra("1220000")
        End If
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            ' Hands the double-click to the toolbar's edit button; padding rows are ignored.
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
        End If
    End Sub

End Class
