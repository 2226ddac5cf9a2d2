' Window for linking a digital certificate to an eSocial company branch. Command1 reads a
' certificate through HAssinaXML and parses its reply into CNPJ, company name, expiry date and
' serial; the toolbar then saves, deletes or cancels. Saving and deleting work on
' ESO_CERTIFICADO_DIGITAL, keyed by the logged-in company and the branch number taken from the
' first four characters of the branch combo on f77ParametroFilialESocial, so that form must be
' loaded first. Form_Load reads the certificate path parameter, loads any stored certificate into
' the fields and sets the parent form's vTelaAberta flag, which Form_Unload clears.
Imports System.Windows.Forms
Imports CR77Lib
Imports CR77Util
Imports CR77Display
Imports VB = VBLibrary
Partial Class f77ParametroFilESocialCertificado
    Inherits VB.VB6Form

    ''' <summary>
    ''' Privilege string from L_LIB.P_Priv.CadParamES, loaded in Form_Load and checked before INCLUI
    ''' and EXCLUI.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Branch parameter object that Form_Load fills and queries once, for sequence 900, to get the
    ''' certificate path.
    ''' </summary>
    Dim oParFil As New o77ParametroFilialEsocial
    ''' <summary>
    ''' Serial of the last certificate read and accepted by Command1, later passed to
    ''' SalvaCertificado as the ChaveCript value; reset to empty on every read and on an expired
    ''' certificate.
    ''' </summary>
    Dim vSerialCert As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub Command1_Click() Handles Command1.Click
        Dim oAssin As New HAssinaXML.ClsAssinaXML
        Dim vRazaoCert As String = ""
        Dim vCnpjObtido As String = ""
        Dim vDataCert As Object = Nothing
        Dim vMensagem As String = ""

        On Error GoTo Erro_Rotina
        ' The reply is one string tagged with PJ=, RZ=, DV= and NS= markers in that order; an
        ' empty reply means the certificate could not be read.
        vMensagem = oAssin.LeCertificado(0, CR77LibWS_eSocial.vCaminhoCertificado, txSearch.text)
        vSerialCert = ""
        If vMensagem <> "" Then
            ' Length works out to InStr("RZ=") - 4, so with PJ= at 1 and RZ= at 18 it takes the 14
            ' characters from 4 to 17, exactly the text between the two markers.
            vCnpjObtido = Mid(vMensagem, InStr(vMensagem, "PJ=") + 3, VB.VB6Methods.Len6(vMensagem) - (VB.VB6Methods.Len6(vMensagem) - InStr(vMensagem, "RZ=")) - 4)
            ' Length is InStr("DV=") minus the CNPJ length minus 7; continuing the example with
            ' DV= at 30, it starts at 21 and takes 9 characters, ending just before DV=.
            vRazaoCert = Mid(vMensagem, InStr(vMensagem, "RZ=") + 3, InStr(vMensagem, "DV=") - (VB.VB6Methods.Len6(vCnpjObtido) + 7))
            vDataCert = Mid(vMensagem, InStr(vMensagem, "DV=") + 3, 10)
            ' Takes everything after NS= to the end of the string; with NS= at 40 in a
            ' 50-character reply, that is 8 characters starting at 43.
            vSerialCert = Mid(vMensagem, InStr(vMensagem, "NS=") + 3, VB.VB6Methods.Len6(vMensagem) - (InStr(vMensagem, "NS=") + 2))
            ' An expired certificate fills no fields, so the screen keeps its previous values.
            If VB.VB6Methods.CDate6(vDataCert) < Today Then
                vSerialCert = ""
                VB.VB6Methods.MsgBox6("Validade do Certificado Digital inválida!", MsgBoxStyle.Exclamation, Nothing)
                Exit Sub
            End If
            txtCNPJ.text = vCnpjObtido
            txtRazao.text = vRazaoCert
            txtData.text = vDataCert
        Else
            LimpaTela()
            VB.VB6Methods.MsgBox6("Certificado Digital inválido!", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If
        Exit Sub
' Any failure while reading or converting, including a malformed expiry date, ends here with the
' same message as an empty reply.
Erro_Rotina:
        VB.VB6Methods.MsgBox6("Certificado Digital inválido!", MsgBoxStyle.Exclamation, Nothing)
        Exit Sub
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal button As VB.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "INCLUI"
                ' The privilege check shows nothing itself here; a false result just leaves the
                ' screen unchanged.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIns, 0) Then
                    Exit Sub
                End If
                Command1.Enabled = True
                LimpaTela()
                CRTBAR1.CR_SetBarra("2022000")
                txtRazao.SetFocus()
                ' The hourglass set here is reset at the common exit below, since INCLUI leaves
                ' the Select without Exit Sub.
                MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass
                VB.VB6Methods.DoEvents6()
                Call Me.Refresh()
            Case "SALVA"
                ' The branch number is the numeric value of the first four characters of the
                ' parent form's combo text; the fields are passed by value so the save cannot
                ' alter them.
                SalvaCertificado(CR77LibLogin.HSIS.CodEmpresa, Val(Strings.Left(f77ParametroFilialESocial.cbFilial.text, 4)), VB.VB6SpecialMethods.ByVal6(txtRazao.text), VB.VB6SpecialMethods.ByVal6(txtCNPJ.text), VB.VB6SpecialMethods.ByVal6(txtData.text), vSerialCert)
                ' After saving, the shared serial is reloaded from the database for the branch
                ' held in eSocial company parameter 1, not for the combo branch just saved.
                CR77LibWS_eSocial.vSerialCertificado = CR77LibWS_eSocial.BuscaSerialCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))))
                Me.Close()
                Exit Sub
            Case "EDITA"
            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) Then
                    Exit Sub
                End If
                ' Delete, reload and clear run in that order, so the fields are cleared even when
                ' the reload finds nothing.
                ExcluiCertificado(CR77LibLogin.HSIS.CodEmpresa, Val(Strings.Left(f77ParametroFilialESocial.cbFilial.text, 4)))
                BuscaCertificado(CR77LibLogin.HSIS.CodEmpresa, Val(Strings.Left(f77ParametroFilialESocial.cbFilial.text, 4)))
                LimpaTela()
                Me.Close()
                Exit Sub
            Case "CANCELA"
                ' Returns the shared operation mode to 0 before resetting the toolbar.
                L_LIB.P_ModoOperacao = 0
                LimpaTela()
                CRTBAR1.CR_SetBarra("1222200")
                Exit Sub
        End Select
        MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' Errors re-raised by ExcluiCertificado and SalvaCertificado are shown here, then the
        ' cursor is reset at LB_FIM.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, CShort(vbCritical), "Operação", 0)
        Resume LB_FIM
LB_FIM:
        MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End Sub

    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress

        ' Enter moves focus to the next control by sending a Tab.
        If KeyAscii = Keys.Enter Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub

    ''' <summary>
    ''' Removes every certificate row for the company and branch; errors are re-raised to the
    ''' caller.
    ''' </summary>
    Sub ExcluiCertificado(ByVal pEmpresa As String, ByVal pFilial As Integer)
        Dim sSQL As String = ""

        On Error GoTo Erro_Rotina
        'Deleta registros de Certificado Digital
        sSQL = ""
        sSQL = sSQL & " DELETE FROM ESO_CERTIFICADO_DIGITAL "
        ' Single quotes are doubled so that a company code containing a quote stays inside the
        ' literal.
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND NroFilial = " & pFilial
        CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
        Exit Sub
Erro_Rotina:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Inserts or updates the single certificate row for the company and branch, depending on
    ''' whether a row already exists; the serial is stored in ChaveCript.
    ''' </summary>
    Sub SalvaCertificado(ByVal pEmpresa As String, ByVal pFilial As Integer, ByVal pRazaoSoc As String, ByVal pCNPJ As String, ByVal pValidade As Object, ByVal pSerial As String)
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo Erro_Rotina

        'Busca Certificado
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND NroFilial = " & pFilial
        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If rs.EOF Then
            sSQL = ""
            sSQL = sSQL & " INSERT INTO ESO_CERTIFICADO_DIGITAL( "
            sSQL = sSQL & " CodEmpresa, "
            sSQL = sSQL & " NroFilial, "
            sSQL = sSQL & " Razao, "
            sSQL = sSQL & " CNPJ, "
            sSQL = sSQL & " ChaveCript, "
            sSQL = sSQL & " Validade) VALUES ("
            sSQL = sSQL & "'" & Replace(pEmpresa, "'", "''") & "', "
            sSQL = sSQL & pFilial & ", "
            sSQL = sSQL & "'" & Replace(pRazaoSoc, "'", "''") & "', "
            sSQL = sSQL & "'" & Replace(pCNPJ, "'", "''") & "', "
            sSQL = sSQL & "'" & Replace(pSerial, "'", "''") & "', "
            ' The date literal is formatted for the database type in BDClasse.
            sSQL = sSQL & CR77Lib.oLib.CR_FormatDataEdit(pValidade, CR77LibLogin.HSIS.BDClasse, "") & ")"
        Else
            sSQL = ""
            sSQL = sSQL & " UPDATE ESO_CERTIFICADO_DIGITAL SET "
            sSQL = sSQL & " Razao = '" & Replace(pRazaoSoc, "'", "''") & "', "
            sSQL = sSQL & " CNPJ = '" & Replace(pCNPJ, "'", "''") & "', "
            sSQL = sSQL & " ChaveCript = '" & Replace(pSerial, "'", "''") & "', "
            sSQL = sSQL & " Validade = " & CR77Lib.oLib.CR_FormatDataEdit(pValidade, CR77LibLogin.HSIS.BDClasse, "") & " "
            sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND NroFilial = " & pFilial
        End If
        ' The lookup recordset is closed before the write runs on the same connection.
        rs.Close()
        CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
        Exit Sub
Erro_Rotina:
        ' Closes the lookup recordset only if it was opened, then passes the error up.
        If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills the three fields from the stored row, or clears them when there is none.
    ''' </summary>
    Sub BuscaCertificado(ByVal pEmpresa As String, ByVal pFilial As Integer)
        Dim sSQL As String = ""
        Dim rsCert As ADODB.Recordset

        On Error GoTo Erro_Rotina
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND NroFilial = " & pFilial
        rsCert = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If rsCert.EOF Then
            txtRazao.text = ""
            txtCNPJ.text = ""
            txtData.text = ""
        Else
            txtRazao.text = rsCert.Fields("razao").Value
            txtCNPJ.text = rsCert.Fields("cnpj").Value
            txtData.text = rsCert.Fields("Validade").Value
        End If
' Reached both after a normal load and on error, so the recordset is always closed and any error
' is dropped without a message.
Erro_Rotina:
        If Not rsCert Is Nothing AndAlso rsCert.State = ADODB.ObjectStateEnum.adStateOpen Then rsCert.Close()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Left = 5000
        Me.Top = 2210
        lsUsrPrivInd = L_LIB.P_Priv.CadParamES
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        ' The fields are cleared first, so they stay empty if the lookup fails.
        Call LimpaTela()
        BuscaCertificado(CR77LibLogin.HSIS.CodEmpresa, Val(Strings.Left(f77ParametroFilialESocial.cbFilial.text, 4)))
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        ' Branch and sequence 900 select the parameter row that holds the certificate path.
        oParFil.FilNroFilial = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
        oParFil.FilNroSequencial = 900

        oParFil.MontaSet()
        ' A zero Retorno means the parameter was found; its content becomes the shared certificate
        ' path and the filter frame is hidden, with the data frame moved up to take its place.
        If oParFil.Retorno = 0 Then
            CR77LibWS_eSocial.vCaminhoCertificado = oParFil.FilConteudoParam
            fraFiltro.Visible = False
            frmDados1.Location = New System.Drawing.Point(0, 88)
        Else
            CR77LibWS_eSocial.vCaminhoCertificado = ""
            fraFiltro.Visible = True
        End If
        ' The toolbar state depends on whether a stored certificate was loaded.
        If txtRazao.text = "" Then
            CRTBAR1.CR_SetBarra("1022000")
        Else
            CRTBAR1.CR_SetBarra("2012000")
        End If
        f77ParametroFilialESocial.vTelaAberta = True
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        f77ParametroFilialESocial.vTelaAberta = False
        MousePointer = VB.VBRUN.MousePointerConstants.vbHourglass
        On Error Resume Next
        ' Errors from here on are ignored so the cursor is always restored.
        f77ParametroFilESocialSHouse = Nothing
        MousePointer = VB.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub LimpaTela()
        txtCNPJ.Text = ""
        txtRazao.Text = ""
        txtData.Text = ""
    End Sub

    ''' <summary>
    ''' Returns the highest parFilNroDetalhe for the company and branch plus one, so a maximum of 7
    ''' gives 8 and no rows gives 1; on error it shows a message and returns 0.
    ''' </summary>
    Private Function f77BuscaSequencia(ByVal pCodEmpresa As String, ByVal pCodFilial As Integer) As Integer
        Dim sSQL As String = ""
        Dim RSDelphi As ADODB.Recordset

        On Error GoTo Trata_Erro
        f77BuscaSequencia = 0

        sSQL = ""
        sSQL = sSQL & " SELECT MAX(parFilNroDetalhe) as MaxCod "
        sSQL = sSQL & " FROM PARAMETRO_ESOCIAL_FIL_SHOUSE "
        sSQL = sSQL & " WHERE parFilCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND parFilNroFilial = " & pCodFilial
        RSDelphi = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        f77BuscaSequencia = If(Not IsDBNull(RSDelphi.Fields("MaxCod").Value), RSDelphi.Fields("MaxCod").Value + 1, 1)
        RSDelphi = Nothing
        Exit Function

Erro_Rotina:
        RSDelphi = Nothing
        Exit Function
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, CShort(vbCritical), "Carga das Empresas BuscaSequencia", 0)
        Resume Erro_Rotina
    End Function

    Private Sub txtCNPJ_GotFocus() Handles txtCNPJ.GotFocus
        On Error GoTo Trata_Erro
        ' Selects the whole text on entry, so typing replaces it.
        txtCNPJ.SelStart = 0
        txtCNPJ.SelLength = VB.VB6Methods.Len6(txtCNPJ.text)

        Exit Sub
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, CShort(vbCritical), "Carga das Empresas txtCNPJ_GotFocus", 0)
        Resume Erro_Rotina
Erro_Rotina:
        Exit Sub
    End Sub

    Private Sub txtCNPJ_KeyPress(ByRef KeyAscii As Short) Handles txtCNPJ.KeyPress
        If KeyAscii = Keys.Enter Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub

    Private Sub txtRazao_Change() Handles txtRazao.Change
        ' Any edit of the company name switches the toolbar to a different state.
        CRTBAR1.CR_SetBarra("2021000")
    End Sub

    Private Sub txtRazao_GotFocus() Handles txtRazao.GotFocus
        On Error GoTo Trata_Erro

        txtRazao.SelStart = 0
        txtRazao.SelLength = VB.VB6Methods.Len6(txtRazao.Text)

        Exit Sub
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, CShort(vbCritical), "Carga das Empresas txtRazao_GotFocus", 0)
        Resume Erro_Rotina
Erro_Rotina:
        Exit Sub
    End Sub

    Private Sub txtRazao_KeyPress(ByRef KeyAscii As Short) Handles txtRazao.KeyPress
        If KeyAscii = Keys.Enter Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Auto-sizing is switched on only after the form is shown.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    Private Sub cmdLimpaFiltro_Click() Handles cmdLimpaFiltro.Click
        ' Clears the search text that Command1 passes to the certificate reader.
        txSearch.Text = ""
    End Sub

End Class
