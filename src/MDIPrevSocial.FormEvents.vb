' Runs the main MDI form: its startup, company selection, closing and help-menu events. Load
' registers the form, runs the library start-up and update checks, and connects the shared
' objects. It then reads eSocial global, module and company parameters into shared globals and
' sets the menus and caption to match. Picking a company in cbEmpresa reloads the same
' company-dependent globals (paths, environment type, certificate serial and path) for the new
' HSIS.CodEmpresa. Each oParFil lookup sets the connection, company, branch and sequence before
' MontaSet, and only then reads Retorno and FilConteudoParam. Unload closes the customizations and
' the shared connection, and QueryUnload blocks closing while fModuloBloqueado is set.
#Region " Imports "
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
#End Region

Partial Class MDIPrevSocial
    Inherits VBLibrary.VB6MdiForm

#Region " Menus "

    ''' <summary>
    ''' Declared WithEvents so that handlers on this form can bind to the events of whatever
    ''' f77ESOS2100CadInicialVinc instance is assigned to it.
    ''' </summary>
    Private WithEvents fESOS2100CadInicialVinc As f77ESOS2100CadInicialVinc

#End Region

#Region " Eventos "


    ''' <summary>
    ''' Everything after the split runs only when CR_f77IniciaEmpresa succeeds. On failure the
    ''' status panel stays blank and picSelEmp stays open.
    ''' </summary>
    Private Sub cbEmpresa_Click() Handles cbEmpresa.Click
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        ' Copies SelectedIndex into the VB6-style ListIndex so both properties report the new
        ' choice.
        cbEmpresa.ListIndex = cbEmpresa.SelectedIndex
        ' Cleared first so the panel is empty unless the company starts successfully.
        stBar_Panel2.Text = ""
        ' The code is the trimmed text before the first hyphen and the name is the trimmed text
        ' after it. For example, "001 - Loja - Centro" gives code "001" and name "Loja - Centro",
        ' so later hyphens stay in the name.
        HSIS.CodEmpresa = Trim(VB.Left(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") - 1))
        HSIS.NomeEmpresa = Trim(VB.Mid(cbEmpresa.Text, InStr(cbEmpresa.Text, "-") + 1))
        If CR_f77IniciaEmpresa() Then
            stBar_Panel2.Text = HSIS.CodEmpresa & "-" & HSIS.NomeEmpresa
            '==========================================================================
            'Carrega o tipo de ambiente padrão para uso em ambos os módulos
            '==========================================================================
            oParFil.BD = HSIS.BDConexao : oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            ' The branch number is company parameter 1 passed through Val, so text such as "2"
            ' gives 2 and non-numeric text gives 0.
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()
            ' Only a Retorno of 0 takes the stored value; any other return sets the environment
            ' type to "0".
            If oParFil.Retorno = 0 Then
                gTipoAmbAtualeSocial = oParFil.FilConteudoParam
            Else
                gTipoAmbAtualeSocial = "0"
            End If


            ' The paths are reread for the chosen company so that XML, batch and import routines
            ' use that company's folders (parameters 4, 5, 8 and 9).
            gCaminhoGeraXMLeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
            gCaminhoGeraLOTEeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 5)
            gCaminhoImportaXMLSoc = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 8)
            gCaminhoImportadoXMLSoc = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 9)


            ' Looks up the certificate serial with the same branch number that the parameter reads
            ' use.
            vSerialCertificado = BuscaSerialCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))


            '==========================================================================
            'Carrega o caminho padrão do Certificado para ser usado em todo o Sistema
            '==========================================================================
            oParFil.BD = HSIS.BDConexao : oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 900
            oParFil.MontaSet()
            ' Same lookup pattern with sequence 900; a non-zero Retorno leaves the certificate
            ' path empty.
            If oParFil.Retorno = 0 Then
                vCaminhoCertificado = oParFil.FilConteudoParam
            Else
                vCaminhoCertificado = ""
            End If


            ' Both suffixes are removed before one is appended, so switching companies repeatedly
            ' never stacks them. For example, "X (Produção)" with environment "0" becomes "X
            ' (Produção restrita/Homologação)". Only the value 1 gives the production suffix.
            Caption = Replace(Caption, " (Produção)", "")
            Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
            Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

            ' Writes the selected company code to the local-machine registry under SOFTWARE, in a
            ' subkey that includes HSIS.VERSAO.
            With oRegistry
                .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.chHKEY_LOCAL_MACHINE
                .CR_PermanentKey = "SOFTWARE"
                .CR_SubKey = "Mitadex\" & HSIS.VERSAO
                .CR_GravaValor("UltimaSelecao", "Empresa", HSIS.CodEmpresa)
            End With

            ' oModObj and oAudit receive the new company, so later module calls and audit records
            ' refer to it.
            With oModObj
                .CR_NroWSAtual = HSIS.NroEstacao
                .CR_CodEmpresa = HSIS.CodEmpresa
                .CR_TipoRestricao = oSegMgr.CR_TipoRestricao(HSIS.CodEmpresa)
            End With
            oAudit.CR_aCodEmpresa = HSIS.CodEmpresa

            ' The status is set to -1 first and lowered to 0 only when L_fVerificaAcesso returns
            ' False.
            sSetStatus(-1)
            If Not L_fVerificaAcesso() Then sSetStatus(0)


            ' When the check returns False, the warning is shown and also written to the audit
            ' log; the selection continues either way.
            If Not oModObj.CR_f77VerifAtivExecCompet(HSIS.CodEmpresa, 0) Then
                VB6Methods.MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
                oAudit.CR_Registra("Aviso - Atividades previstas para dias anteriores não realizadas")
            End If


            '==========================================================================
            'Carrega o tipo de ambiente para homologação, produção ou produção restrita e 
            'joga na Caption da tela
            '==========================================================================
            oParFil.BD = HSIS.BDConexao : oParFil.TipoBanco = HSIS.BDClasse
            ' Sequence 630 is read again after the access and activity checks, and the caption
            ' below is rebuilt from this value.
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                gTipoAmbAtualeSocial = oParFil.FilConteudoParam
            Else
                gTipoAmbAtualeSocial = "0"
            End If


            Caption = Replace(Caption, " (Produção)", "")
            Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
            Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")


            ' Item 15 and its separator start hidden. They appear only when company parameters 10
            ' and 11 are both exactly "S" after trimming, and only for CST0004 and DMS0000.
            mnueSocialTipoEventos_014.Visible = False
            mnueSocialTipoEventos(15).Visible = False
            If (Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 10)) = "S" AndAlso Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 11)) = "S") Then
                mnueSocialTipoEventos_014.Visible = True
                mnueSocialTipoEventos(15).Visible = True
            End If
            ' The empty Case keeps the parameter-based visibility for these two custom IDs; every
            ' other ID hides both items.
            Select Case HSIS.CustomID
                Case "CST0004", "DMS0000"
                Case Else
                    mnueSocialTipoEventos_014.Visible = False
                    mnueSocialTipoEventos(15).Visible = False
            End Select

            ' picSelEmp is hidden only after the crypto-key check, and only on the successful
            ' path.
            fVerificaChaveCripto()
            picSelEmp.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Closes the selection panel without changing the current company.
    ''' </summary>
    Private Sub cmdFechaPic_Click() Handles cmdFechaPic.Click
        picSelEmp.Visible = False
    End Sub

    ''' <summary>
    ''' Any failed start-up step jumps to ErroLoad, which flags the failure and closes the form.
    ''' Runtime errors first pass through TrataErro, which shows the error, and then fall into
    ''' ErroLoad.
    ''' </summary>
    Private Sub MDIForm_Load() Handles MyBase.Load
        On Error GoTo TrataErro
        ' windowState serves as a scratch holder for several return values, not only a window
        ' state.
        Dim List As String = "", windowState As Short
        Dim Teste As String = ""
        Dim iTipoMatrESocial As Short
        Dim iTipoAmbeSocial As String = ""

        CR_s76SetMDI(Me)
        ' Reset so that QueryUnload asks for confirmation unless a later step fails.
        fErroCargaMDI = False
        '-->Para não aparecer o picSelEmp em tempo de desenho
        picSelEmp.Visible = False
        mnuArqOpc(4).Checked = HSIS.MostraTituloTBar
        windowState = App6.PrevInstance
        If Not CR_f77Inicializa(windowState, VB.Command(), 0) Then GoTo ErroLoad
        windowState = CR_f77VerificaAtualizacao()
        ' Only 0 or 1 from the update check lets loading continue; for example, -1 or 2 aborts it.
        If windowState < 0 Or windowState > 1 Then GoTo ErroLoad
        I_sPrivilegiosCustom = VB.Command()
        If Not CR_f76CarregaEmpresasUsuario() Then GoTo ErroLoad

        fBuscaChaveClienteNaMitadex()
        ' Every "777" in the license version text appears as "800" on the status panel.
        stBar_Panel4.Text = "Versão: " & gVersaoLicenca.Replace("777", "800")

        windowState = CR_f77CarregaCustomizacoes()
        App6.HelpFile = CR_f76SetCaminhoAjuda("CRPsf77.chm")
        setaHelpContextID(Me)

        ' oCadPes connects with the same database class and connection string as the session.
        oCadPes = New CRCadPes80.CRCadastroDePessoal
        With oCadPes
            .CR_iDBClasse = HSIS.BDClasse
            .CR_iDBConectStr = HSIS.BDCnxString
            .CR_Conecta()
        End With
        With oOpcMgr
            .CR_Conexao = HSIS.BDConexao
            .CR_NroModulo = HSIS.NroModulo
            .CR_ClasseBD = HSIS.BDClasse
            .CR_UserNivel = HSIS.UsrNivel
            .CR_MostraTitulo = HSIS.MostraTituloTBar
            .CR_NomeModulo = HSIS.CustomID
            ' If the option manager fails to initialize, loading aborts.
            If Not .CR_Inicializa() Then
                GoTo ErroLoad
            End If
        End With
        '-->Carregar as opções do módulo que são armazenadas fora do XML
        L_sCarregaOpcoes()
        PS_sCarregaOpcoes()


        '==========================================================================
        'Carrega o tipo de matricula usado no eSocial
        '==========================================================================
        iTipoAmbeSocial = oModObj.CR_fGetParamGlobalESocial(3)
        ' A blank global parameter 3 sets the matrícula type to 1. Otherwise Val applies, so "2"
        ' gives 2 and non-numeric text gives 0.
        If Trim(iTipoAmbeSocial) = "" Then
            I_TpMatrESocial = 1
        Else
            I_TpMatrESocial = Val(iTipoAmbeSocial)
        End If
        '==========================================================================
        'FIM DA Carga do tipo de matricula usado no eSocial
        '==========================================================================

        windowState = oFAD.CR_fGetOpcaoModulo(6, 26, List)
        iTipoMatrESocial = Val(Trim(List))
        ' The "*" asks only whether the table exists; without it, both rateio menu items are
        ' hidden.
        If Not oModObj.CR_f77ExisteColunaTabela("REMAG_TRAB_RATEIO", "*") Then
            mnuOperOpc_006.Visible = False 'Rateio por Secao no MAG
            mnuOperOpc_007.Visible = False 'Rateio por Secao no MAG
        End If

        ' The CAGED menu and toolbar button depend on this column. The Else branch shows the menu
        ' again but does not change the button.
        If Not oModObj.CR_f77ExisteColunaTabela("PESSOA_FIS_FUNC", "pffCAGEDSegDesemprego") Then
            mnuOperOpc(0).Visible = False 'CAGED
            Toolbar.Buttons("CAGED").Enabled = False
        Else
            mnuOperOpc(0).Visible = True
        End If
        ' The module starts unlocked so that QueryUnload does not block closing.
        fModuloBloqueado = False

        stBar_Panel3.Text = "ATIVO"
        mnuArqOpc(3).Tag = "D"
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        'Chamada da rotina de Mensagem de aviso de certificado digital do eSocial
        msgCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

        'Para que a barra de status não atrapalhe c o botao de Importar dados 
        'e-Social
        txtXML.Left = Me.Width - 5850
        ' Keeps both text boxes 5850 units from the right edge; MDIForm_Resize repeats this
        ' positioning.
        txtXMLauto.Left = Me.Width - 5850

        '==========================================================================
        'Carrega o caminho padrão a ser usado em todo o Sistema
        '==========================================================================

        gCaminhoGeraXMLeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
        gCaminhoGeraLOTEeSocial = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 5)
        gCaminhoImportaXMLSoc = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 8)
        gCaminhoImportadoXMLSoc = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 9)


        '==========================================================================
        'Verificação se é para usar o cálculo certo para colocar 
        'como 4.0 o AcumuladosPA na tabela de escrituraçao fiscal 
        '==========================================================================
        If oModObj.CR_fGetParamGlobalESocial(1) <> "4" Then
            ' Any value other than exactly "4" disables the eSocial menu, and the matrícula check
            ' below is skipped.
            VB6Methods.MsgBox6("ATENÇÃO - O conteúdo do parâmetro global nº 1 deve ser alterado para 4, depois de alterado, reinicie o módulo!", MsgBoxStyle.Information, Nothing)
            mnueSocial.Enabled = False
        Else
            '==========================================================================
            'FIM Verificação se é para usar o cálculo certo para colocar 
            'como 4.0 o acumuladosPA na tabela de escrituraçao fiscal 
            '==========================================================================

            If I_TpMatrESocial = 1 Then
                ' Only for matrícula type 1: looks for at least one person of this company with a
                ' non-zero eSocial matrícula. The company code has its quotes doubled before it
                ' goes into the query text.
                Teste = ""
                Teste = "SELECT * FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC WHERE (pffESMatrESocial Is Not Null And pffESMatrESocial <> 0)"
                Teste = Teste & " AND MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa"
                Teste = Teste & " AND MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

                Dim recPES As ADODB.Recordset = HSIS.BDConexao.Execute(Teste, , 0)

                ' EOF means no such row; the message is only a warning and loading continues.
                If recPES.EOF Then
                    VB6Methods.MsgBox6("ATENÇÃO - Execute a rotina de geração de matrículas do eSocial! Após, reinicie o módulo!", MsgBoxStyle.Exclamation, Nothing)
                End If
                recPES.Close()

            End If
        End If


        ' Certificate serial for the company active at start-up, using the branch from parameter
        ' 1.
        vSerialCertificado = BuscaSerialCertificado(HSIS.CodEmpresa, Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

        If Not fSeJaExisteTabela("ESO_REG_PRELIMINAR") Then
            'o comando do If fSeJaExisteTabela serve para verificar se já foi criada a tabela ESO_REG_PRELIMINAR
            'cas não aja não irá está habilitado no menu a opção de eventos preliminares
            mnuCadOpc_010.Visible = False
            mnuCadOpc_011.Visible = False
        Else
            mnuCadOpc_010.Visible = True
            mnuCadOpc_011.Visible = True
        End If

        ' iTipoAmbeSocial is reused for module option 9/26; only a trimmed "1" hides
        ' Toolbar_Button99, and other values leave it as it is.
        oFAD.CR_fGetOpcaoModulo(9, 26, iTipoAmbeSocial)
        If iTipoAmbeSocial.Trim = "1" Then
            Toolbar_Button99.Visible = False
        End If

        mnueSocialTipoEventos_014.Visible = False
        mnueSocialTipoEventos(15).Visible = False
        ' Same visibility rule as on company selection, applied here to the start-up company.
        If (Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 10)) = "S" AndAlso Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 11)) = "S") Then
            mnueSocialTipoEventos_014.Visible = True
            mnueSocialTipoEventos(15).Visible = True
        End If

        Select Case HSIS.CustomID
            Case "CST0004", "DMS0000"
            Case Else
                mnueSocialTipoEventos_014.Visible = False
                mnueSocialTipoEventos(15).Visible = False
        End Select


        '==========================================================================
        'Carrega o tipo de ambiente padrão para uso em ambos os módulos
        '==========================================================================
        oParFil.BD = HSIS.BDConexao : oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' A non-zero Retorno leaves the environment type at "0", which produces the
        ' restricted/homologation caption.
        If oParFil.Retorno = 0 Then
            gTipoAmbAtualeSocial = oParFil.FilConteudoParam
        Else
            gTipoAmbAtualeSocial = "0"
        End If


        '==========================================================================
        'Carrega o tipo de ambiente para homologação, produção ou produção restrita e 
        'joga na Caption da tela
        '==========================================================================
        Caption = Replace(Caption, " (Produção)", "")
        Caption = Replace(Caption, " (Produção restrita/Homologação)", "")
        Caption = Caption & If(gTipoAmbAtualeSocial = 1, " (Produção)", " (Produção restrita/Homologação)")

        ' The form is shown only after all setup succeeds, so a failed load closes without ever
        ' appearing.
        Me.Show(0, Nothing)

        ' Keeps the success path from running into the error labels below.
        Exit Sub
TrataErro:
        ' Shows the error through oErr, then falls through to ErroLoad.
        windowState = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga da MDI", 0)
ErroLoad:
        ' This flag makes QueryUnload skip the exit confirmation.
        fErroCargaMDI = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads the certificate row for the company and branch and warns about its Validade date.
    ''' DateDiff in days from today below 0 means expired, and 0 to 30 means it expires soon. For
    ''' example, a date 10 days ahead shows "vencerá dia …", while yesterday gives -1, which reports
    ''' expired. A missing row or a non-date value shows nothing.
    ''' </summary>
    Private Sub msgCertificado(ByVal pEmpresa As String, ByVal pFilial As Integer)

        Dim sSql As String = ""
        Dim rsCert As ADODB.Recordset

        On Error GoTo TrataErro

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        ' Quotes in the company code are doubled; the branch number is added as a plain number.
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pFilial

        rsCert = HSIS.BDConexao.Execute(sSql, , 0)


        If rsCert.EOF = False Then
            If VB6Methods.IsDate6(rsCert.Fields("Validade").Value) Then
                If VB6VariantMethods.DateDiff6("d", Today, rsCert.Fields("Validade").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    VB6Methods.MsgBox6("ATENÇÃO - O certificado digital está vencido!", MsgBoxStyle.Information, Nothing)
                Else
                    If VB6VariantMethods.DateDiff6("d", Today, rsCert.Fields("Validade").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 30 Then
                        VB6Methods.MsgBox6("ATENÇÃO - O certificado digital vencerá dia " & rsCert.Fields("Validade").Value & "!", MsgBoxStyle.Information, Nothing)
                    End If
                End If
            End If
        End If


' This label is reached both normally and on error, so an open recordset is closed on either path.
TrataErro:
        If rsCert IsNot Nothing AndAlso rsCert.State = ADODB.ObjectStateEnum.adStateOpen Then rsCert.Close()


    End Sub

    ''' <summary>
    ''' A locked module always cancels the close. Otherwise, confirmation is asked only after a
    ''' successful load; after a failed load Cancel is left unchanged.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
        If fModuloBloqueado Then
            VB6Methods.MsgBox6("Desbloqueie o Módulo para encerrar!", MsgBoxStyle.Critical, "Aviso")
            Cancel = 1
        Else
            If Not fErroCargaMDI Then
                Cancel = CR_f76ConfirmaEncerramento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repositions the two text boxes on every resize, using the same offset as Load.
    ''' </summary>
    Private Sub MDIForm_Resize() Handles Me.Resize
        Me.txtXML.Left = Me.Width - 5850
        Me.txtXMLauto.Left = Me.Width - 5850
    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored so that the connection is still closed if closing the customizations
        ' fails.
        On Error Resume Next
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        CR_s77FechaCustomizacoes()

        HSIS.BDConexao.Close()
        ' Clears the shared reference so it no longer points to the closed connection.
        HSIS.BDConexao = Nothing
    End Sub

#End Region

#Region " Menu Ajuda no Sistema "

    ''' <summary>
    ''' Index 0 opens the help file and 2 shows session info modally; any other index only hides the
    ''' selection panel.
    ''' </summary>
    Private Sub mnuAjuOpc_Click(ByRef Index As Short)
        On Error Resume Next
        picSelEmp.Visible = False
        Select Case Index
            Case 0
                CR_s77ObtemAjuda(App6.HelpFile)
            Case 2
                f77InfoSessao.Show(1, Nothing)
        End Select
    End Sub

#End Region
End Class
