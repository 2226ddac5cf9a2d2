''' <summary>
''' Parâmetros eSocial de filial: the branch is chosen in cbFilial ("0001 - MATRIZ": the first four
''' characters are its number, as the certificate screen reads them); the grid lists its rows of
''' ESO_PARAMETRO_FILIAL, which are included, altered and deleted through
''' f77ParametroFilialESocialEdita (P_ModoOperacao 1 include, 0 alter with the row in P_FilES*;
''' P_CodRetorno = -1 hands back the values to save) and o77ParametroFilialEsocial.
''' cmdCertificado opens the branch's digital certificate (f77ParametroFilESocialCertificado),
''' cmdSoftwareHouse its software houses (f77ParametroFilESocialSHouse).
''' </summary>
Friend Class f77ParametroFilialESocial
    Inherits VBLibrary.VB6Form

    ''' <summary>Set by f77ParametroFilESocialCertificado while it is open over this screen.</summary>
    Public vTelaAberta As Boolean

    ''' <summary>
    ''' One instance serves reading, saving and deleting, so its key fields (company, branch,
    ''' number) are set again before each of those calls.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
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
    ''' The bar starts as "2220000" with no branch chosen; selecting the first branch at the end
    ''' raises cbFilial_Click in a VB6 combo, which lists the rows and sets the bar again.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        lsUsrPrivInd = L_LIB.P_Priv.CadParamES
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2220000")

        ' The connection and the database class must be handed over before the first MontaSet.
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse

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

        ' The company's branches; choosing one (cbFilial_Click) lists its parameters.
        With CR77Lib.oSQL
            ' When CR_Traduz returns False, its message and the SQL it produced are shown and the
            ' combo stays empty.
            If .CR_Traduz("SELECT filNroFilial, filNomeFilial FROM FILIAL WHERE filCodEmpresa =$[" & CR77LibLogin.HSIS.CodEmpresa & "] ORDER BY filNroFilial", False) Then
                rs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
                Do While Not rs.EOF
                    ' The "0000" format pads the number to four digits: branch 7 becomes "0007 -
                    ' name", which is what fNroFilial reads back.
                    cbFilial.AddItem(VBLibrary.VB6Methods.Format6(rs.Fields("filNroFilial").Value, "0000", 0, 0) & " - " & rs.Fields("filNomeFilial").Value)
                    rs.MoveNext()
                Loop
                rs = Nothing
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Parâmetros de Filial", 0)
            End If
        End With
        ' The certificate button stays disabled until a branch is chosen; with no branches nothing
        ' raises Click, so it stays disabled and the grid keeps only its header.
        cmdCertificado.Enabled = False
        If cbFilial.ListCount > 0 Then cbFilial.ListIndex = 0
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Parâmetros de Filial", 0)
    End Sub

    Private Sub cbFilial_Click() Handles cbFilial.Click
        cmdCertificado.Enabled = True
        Call sMostraGrid()
    End Sub

    ''' <summary>
    ''' Val of the first four characters: "0007 - name" gives 7, and an empty combo text gives 0.
    ''' </summary>
    Private Function fNroFilial() As Short
        fNroFilial = Val(Strings.Left(cbFilial.Text, 4))
    End Function

    ''' <summary>Fills the grid with the chosen branch's parameters; only Incluir is enabled until a row is clicked.</summary>
    Private Sub sMostraGrid()
        Dim iLin As Integer

        On Error GoTo TrataErro
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Rows = 1 drops the old rows, then the grid is sized to what its height holds at 235 a
        ' row (a height of 2350 gives 10 rows); more rows are added only when the data outgrows
        ' that.
        grCot.Rows = 1
        grCot.Rows = CInt(grCot.Height / 235)
        iLin = 1
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = fNroFilial()
            ' Number 0 reads every parameter of the branch.
            .FilNroSequencial = 0
            .MontaSet()
            ' Each pass shows the row just read; the loop stops at the first read whose Retorno is
            ' not 0.
            Do While .Retorno = 0
                If iLin > grCot.Rows - 1 Then grCot.Rows = iLin + 1
                grCot.TextMatrix(iLin, 0) = CStr(.FilNroSequencial)
                grCot.TextMatrix(iLin, 1) = .FilNomeParam
                grCot.TextMatrix(iLin, 2) = .FilConteudoParam
                iLin = iLin + 1
                .LeProximo()
            Loop
        End With
        CRTBAR1.CR_SetBarra("1220000")
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Parâmetros de Filial", 0)
        ' Resume Saida restores the default pointer even when the read fails midway.
        Resume Saida
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            ' P_CodRetorno is reset before the dialog so that a -1 left by an earlier dialog can't
            ' start a save; only the dialog setting -1 leads to sSalva.
            Case "INCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then Exit Sub
                L_LIB.P_ModoOperacao = 1
                L_LIB.P_CodRetorno = 0
                f77ParametroFilialESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(1)

            Case "EDITA"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                L_LIB.P_ModoOperacao = 0
                L_LIB.P_CodRetorno = 0
                ' The row's number, name and content go out through P_FilES*, and sSalva reads
                ' those same globals back, so whatever the dialog leaves there is what gets saved.
                L_LIB.P_FilESNroSeql = CShort(grCot.TextMatrix(grCot.Row, 0))
                L_LIB.P_FilESNomeParam = grCot.TextMatrix(grCot.Row, 1)
                L_LIB.P_FilESContParam = grCot.TextMatrix(grCot.Row, 2)
                f77ParametroFilialESocialEdita.Show(1)
                If L_LIB.P_CodRetorno = -1 Then Call sSalva(2)

            ' Deleting needs the privilege, a numbered row and Yes on the confirmation; the audit
            ' entry is written only when Exclui returns 0, yet the grid is refilled either way.
            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = MsgBoxResult.Yes Then
                    With oParFil
                        .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .FilNroFilial = fNroFilial()
                        .FilNroSequencial = CShort(grCot.TextMatrix(grCot.Row, 0))
                        .Exclui()
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Filial/Exclui/Filial: " & .FilNroFilial & " Nro.: " & .FilNroSequencial)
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

    ''' <summary>Saves what the dialog handed back for the chosen branch: pModo 1 includes, 2 alters.</summary>
    Private Sub sSalva(ByVal pModo As Short)
        ' The branch is taken from the combo at save time; the result of BuscaChave is not tested
        ' here, so pModo alone chooses between including and altering.
        With oParFil
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = fNroFilial()
            .FilNroSequencial = L_LIB.P_FilESNroSeql
            .FilNomeParam = L_LIB.P_FilESNomeParam
            .FilConteudoParam = L_LIB.P_FilESContParam
            .BuscaChave()
            .Salva(pModo)
            If .Retorno = 0 Then
                CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Filial/" & IIf(pModo = 1, "Inclui", "Altera") & "/Filial: " & .FilNroFilial & " Nro.: " & .FilNroSequencial & " Conteúdo: " & .FilConteudoParam)
            End If
        End With
        ' The grid is refilled even when Salva fails, so it shows what the table holds.
        Call sMostraGrid()
    End Sub

    Private Sub cmdCertificado_Click() Handles cmdCertificado.Click
        f77ParametroFilESocialCertificado.Show(1)
    End Sub

    Private Sub cmdSoftwareHouse_Click() Handles cmdSoftwareHouse.Click
        f77ParametroFilESocialSHouse.Show(1)
    End Sub

    ''' <summary>
    ''' Only a row with a number in column 0 enables Editar and Excluir; a blank filler row sets the
    ''' bar back to Incluir only.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            CRTBAR1.CR_SetBarra("1110000")
        Else
            CRTBAR1.CR_SetBarra("1220000")
        End If
    End Sub

    ''' <summary>
    ''' A double-click goes through the Editar button, so it takes the EDITA path with its privilege
    ''' check.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
        End If
    End Sub

End Class
