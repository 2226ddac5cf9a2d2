''' <summary>
''' The software houses of the company's eSocial branch (company parameter 1, the branch the S-1000
''' and the certificate dialog read), kept among the branch's parameters in
''' PARAMETRO_ESOCIAL_FIL_SHOUSE through o77ParEsoFilSHouse: one detail number a software house, with
''' sequences 10 CNPJ, 20 name, 30 contact, 40 phone and 50 e-mail. The S-1000 generation copies
''' them into the employer's event. The grid lists them; a row chosen fills the fields; the toolbar
''' includes one under the next detail number, alters and deletes. f77ParametroFilialESocial opens
''' it; f77ParametroFilESocialCertificado's Unload releases it.
''' </summary>
Friend Class f77ParametroFilESocialSHouse
    Inherits VBLibrary.VB6Form

    Private oParFilSHouse As New o77ParEsoFilSHouse
    Private lsUsrPrivInd As String = ""
    Private iFilial As Short
    ' 1 while a new software house is typed, 2 while the chosen one is altered.
    Private iModo As Short

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        lsUsrPrivInd = L_LIB.P_Priv.CadParamES
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        oParFilSHouse.BDConexao = CR77LibLogin.HSIS.BDConexao
        oParFilSHouse.BDClasse = CR77LibLogin.HSIS.BDClasse
        iFilial = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
        With grCot
            .Cols = 6
            .ColWidth(0) = 500
            .ColWidth(1) = 1600
            .ColWidth(2) = 3000
            .ColWidth(3) = 2000
            .ColWidth(4) = 1400
            .ColWidth(5) = 2600
            .TextMatrix(0, 0) = "Nº"
            .TextMatrix(0, 1) = "CNPJ"
            .TextMatrix(0, 2) = "Razão Social"
            .TextMatrix(0, 3) = "Contato"
            .TextMatrix(0, 4) = "Telefone"
            .TextMatrix(0, 5) = "E-mail"
        End With
        txCampo(0).MaxLength = 14
        txCampo(1).MaxLength = 100
        txCampo(2).MaxLength = 60
        txCampo(3).MaxLength = 13
        txCampo(4).MaxLength = 60
        sBloqueiaCampos(True)
        sMostraGrid()
    End Sub

    ''' <summary>Lists the branch's software houses, one row a detail number; only Incluir is enabled.</summary>
    Private Sub sMostraGrid()
        Dim iLin As Integer

        On Error GoTo TrataErro
        grCot.Rows = 1
        grCot.Rows = CInt(grCot.Height / 235)
        iLin = 0
        With oParFilSHouse
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilial
            .MontaSet(True)
            Do While .Retorno = 0
                If iLin = 0 OrElse grCot.TextMatrix(iLin, 0) <> CStr(.FilNroDetalhe) Then
                    iLin = iLin + 1
                    If iLin > grCot.Rows - 1 Then grCot.Rows = iLin + 1
                    grCot.TextMatrix(iLin, 0) = CStr(.FilNroDetalhe)
                End If
                ' Sequence 10 goes to column 1 ... sequence 50 to column 5.
                If .FilNroSequencial Mod 10 = 0 And .FilNroSequencial >= 10 And .FilNroSequencial <= 50 Then
                    grCot.TextMatrix(iLin, .FilNroSequencial \ 10) = .FilConteudoParam
                End If
                .LeProximo()
            Loop
        End With
        CRTBAR1.CR_SetBarra("1220000")
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Software House", 0)
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        Dim i As Short
        If iModo <> 0 Then Exit Sub
        If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then
            CRTBAR1.CR_SetBarra("1220000")
            Exit Sub
        End If
        For i = 0 To 4
            txCampo(i).Text = grCot.TextMatrix(grCot.Row, i + 1)
        Next i
        CRTBAR1.CR_SetBarra("1110000")
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim i As Short

        On Error GoTo TrataErro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "INCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then Exit Sub
                iModo = 1
                For i = 0 To 4
                    txCampo(i).Text = ""
                Next i
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("0001100")
            Case "EDITA"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                iModo = 2
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("0001100")
            Case "SALVA"
                sSalva()
                iModo = 0
                sBloqueiaCampos(True)
                sMostraGrid()
            Case "CANCELA"
                iModo = 0
                sBloqueiaCampos(True)
                sMostraGrid()
            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) Then Exit Sub
                If Trim(grCot.TextMatrix(grCot.Row, 0)) = "" Then Exit Sub
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = MsgBoxResult.Yes Then
                    With oParFilSHouse
                        .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .FilNroFilial = iFilial
                        .FilNroDetalhe = CShort(grCot.TextMatrix(grCot.Row, 0))
                        .Exclui()
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Filial/Software House/Exclui/Filial: " & .FilNroFilial & " Nro.: " & .FilNroDetalhe)
                        End If
                    End With
                    sMostraGrid()
                End If
        End Select
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
    End Sub

    ''' <summary>
    ''' Saves the five fields as the sequences 10 to 50 of the software house: a new one under the
    ''' next detail number of the branch, the chosen one under its own.
    ''' </summary>
    Private Sub sSalva()
        Dim i As Short
        With oParFilSHouse
            .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .FilNroFilial = iFilial
            If iModo = 1 Then
                .FilNroDetalhe = fProximoDetalhe()
            Else
                .FilNroDetalhe = CShort(grCot.TextMatrix(grCot.Row, 0))
            End If
            For i = 0 To 4
                .FilNroSequencial = (i + 1) * 10
                .FilConteudoParam = Trim(txCampo(i).Text)
                If .BuscaChave() Then .Salva(2) Else .Salva(1)
                If .Retorno <> 0 Then Exit Sub
            Next i
            CR77Lib.oAudit.CR_Registra("Parâmetros eSocial Filial/Software House/" & IIf(iModo = 1, "Inclui", "Altera") & "/Filial: " & .FilNroFilial & " Nro.: " & .FilNroDetalhe & " CNPJ: " & Trim(txCampo(0).Text))
        End With
    End Sub

    ' The branch's highest detail number plus one; 1 for its first software house.
    Private Function fProximoDetalhe() As Short
        Dim rs As ADODB.Recordset
        With CR77Lib.oSQL
            If Not .CR_Traduz("SELECT MAX(parFilNroDetalhe) AS MaxCod FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa =$[" & CR77LibLogin.HSIS.CodEmpresa & "] AND parFilNroFilial = %" & iFilial, False) Then Return 1
            rs = CR77LibLogin.HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
        End With
        fProximoDetalhe = If(IsDBNull(rs.Fields("MaxCod").Value), 1, rs.Fields("MaxCod").Value + 1)
    End Function

    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 4
            txCampo(i).Locked = pTipo
        Next i
    End Sub

End Class
