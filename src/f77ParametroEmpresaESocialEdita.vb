' Edits one eSocial company parameter, or adds a new one, and exchanges values with the caller
' through shared variables. In edit mode (P_ModoOperacao = 0), Form_Load fills the fields from
' P_EmpESNroSeql, P_EmpESNomeParam and P_EmpESContParam and locks the number. Otherwise the fields
' start empty, and the number is typed or picked from a list form, which fills the name and the
' help panel. "SALVA" runs checks that depend on the number, then closes; Form_Unload either
' writes the fields back with P_CodRetorno = -1 or returns 0 when lfCancela is set. Numbers 8 to
' 11 are accepted only for two CustomID values, a check repeated in four handlers.
Imports System.Windows.Forms
Imports VBLibrary

Friend Class f77ParametroEmpresaESocialEdita
    Inherits VB6Form

    ''' <summary>
    ''' Set only by the "SAI" and "CANCELA" buttons just before closing, and cleared in Form_Load.
    ''' Form_Unload reads it to choose between returning 0 and copying the fields back.
    ''' </summary>
    Dim lfCancela As Boolean
    ''' <summary>
    ''' True only while Form_Load copies stored values into the text boxes in edit mode, so the
    ''' Change handlers do not switch the toolbar state for those assignments.
    ''' </summary>
    Dim lfLoading As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opens the list form modally and takes the chosen number from P_ListNrPrEmp. It then applies
    ''' the same CustomID rule as typing, and fills the name and panel only if the number passes.
    ''' The hourglass pointer is reset on both the rejected path and the normal path.
    ''' </summary>
    Private Sub cmdPlist_Click() Handles cmdPList.Click

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        f77ParametroEmpresaESocialLista.Show(VBRUN.FormShowConstants.vbModal)
        txNroParam.Text = P_ListNrPrEmp

        ' Val of empty or non-numeric text gives 0, which matches no case here, so sDescrParam and
        ' sDescrPnl below clear the name and panel through their Case Else.
        Select Case Val(txNroParam.Text)
            Case 8, 9, 10, 11
                Select Case CR77LibLogin.HSIS.CustomID
                    Case "CST0004", "DMS0000"
                        'OK
                    Case Else
                        MsgBox6("Rotina de importação dos eventos SST associada a este parâmetro não disponível!", MsgBoxStyle.Information, "Crítica")
                        txNroParam.Text = ""
                        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Exit Sub
                End Select
        End Select

        ' Lets pending window messages run and repaints before the fields are refilled, since the
        ' modal list form has just closed.
        DoEvents6()
        Refresh()

        Call sDescrParam(Val(txNroParam.Text))
        Call sDescrPnl(Val(txNroParam.Text))

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Handles the toolbar keys. A runtime error, such as CDbl on a number text that is not
    ''' numeric, goes to Trata_Erro, which shows the error and resumes at Trata_Saida. That resets
    ''' the pointer and leaves the form open.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro
        Select Case button.Key
            Case "SAI"

                ' "SAI" counts as a cancel in both modes: only "SALVA", after its checks, has
                ' Form_Unload copy the fields back.
                lfCancela = True
                Me.Close()
                Exit Sub
            Case "SALVA"

                ' The "SALVA" checks run in a fixed order, and the first failure shows a message
                ' and returns with the form still open. Only reaching Me.Close at the end, with
                ' lfCancela still False, lets Form_Unload write the fields back.
                If Trim(Me.txNroParam.Text) = "" Then
                    Call oErr.CR_Msg(13, 64, "Crítica")
                    Me.txNroParam.SetFocus()
                    Exit Sub
                End If

                Select Case Val(Me.txNroParam.Text)
                    Case 8, 9, 10, 11
                        Select Case CR77LibLogin.HSIS.CustomID
                            Case "CST0004", "DMS0000"
                                'OK
                            Case Else
                                MsgBox6("Rotina de importação dos eventos SST associada a este parâmetro não disponível!", MsgBoxStyle.Information, "Crítica")
                                Me.txNroParam.Text = ""
                                Me.txNroParam.SetFocus()
                                Exit Sub
                        End Select
                End Select

                If Trim(Me.txDenom.Text) = "" Then
                    Call oErr.CR_Msg(14, 64, "Crítica")
                    Me.txDenom.SetFocus()
                    Exit Sub
                End If

                ' Every number except 1 and 29 needs some content. Number 1 is checked below by
                ' looking its content up instead. Example: number 3 with empty content stops here
                ' with message 24.
                If CDbl(Me.txNroParam.Text) <> 1 And CDbl(Me.txNroParam.Text) <> 29 Then
                    If Trim(Me.txContParam.Text) = "" Then
                        Call oErr.CR_Msg(24, 64, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                If Me.txNroParam.Text = "1" Then
                    ' The content is read with Val as a branch number, and a blank name returned
                    ' for it rejects the entry. Example: content "abc" becomes 0 before the
                    ' lookup.
                    If Trim(CR77Lib.oModObj.CR_fGetNomeFilial(Val(Me.txContParam.Text))) = "" Then
                        Call oErr.CR_Msg(24, 64, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Path parameters 4, 5, 8 and 9 must end in a backslash. Example: "C:\eSocialXML"
                ' is rejected, while "C:\eSocialXML\" passes. Empty content has already been
                ' stopped by the earlier check.
                If Me.txNroParam.Text = "4" Then
                    If Right(Me.txContParam.Text, 1) <> "\" Then
                        MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", MsgBoxStyle.Information, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If


                If Me.txNroParam.Text = "5" Then
                    If Right(Me.txContParam.Text, 1) <> "\" Then
                        MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", MsgBoxStyle.Information, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If


                If Me.txNroParam.Text = "8" Then
                    If Right(Me.txContParam.Text, 1) <> "\" Then
                        MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", MsgBoxStyle.Information, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If


                If Me.txNroParam.Text = "9" Then
                    If Right(Me.txContParam.Text, 1) <> "\" Then
                        MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", MsgBoxStyle.Information, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If


                ' Setting parameter 10 to "S" requires parameters 8 and 9 to already be stored for
                ' the current company, read back through CR_f77GetParamEmpESocial. Focus is not
                ' moved on this failure, and any other value of 10 skips the check.
                If Me.txNroParam.Text = "10" Then
                    If Trim(Me.txContParam.Text) = "S" Then
                        If Trim(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 8)) = "" Then
                            MsgBox6("Para ativar esse parâmetro é obrigatório o preenchimento do parâmetro nro. 8!", MsgBoxStyle.Information, "Crítica")
                            Exit Sub
                        End If
                        If Trim(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 9)) = "" Then
                            MsgBox6("Para ativar esse parâmetro é obrigatório o preenchimento do parâmetro nro. 9!", MsgBoxStyle.Information, "Crítica")
                            Exit Sub
                        End If
                    End If
                End If

                If Me.txNroParam.Text = "7" Then
                    ' Procura observação dos dados funcionais, caso esteja vazia dá crítica
                    If Trim(Me.txContParam.Text) = "" Then
                        Call oErr.CR_Msg(24, 64, "Crítica")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Reached only after every check has passed. Because lfCancela is still False,
                ' Form_Unload copies the three fields into the shared variables and returns -1.
                Me.Close()
                Exit Sub
            Case "CANCELA"
                lfCancela = True
                Me.Close()
                Exit Sub
        End Select
Trata_Saida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Trata_Saida

    End Sub


    ''' <summary>
    ''' Centres the form, sets the help context and icon, and gives the toolbar its starting state
    ''' string. The Change handlers later replace that state with "0001100" once the user edits a
    ''' field.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load


        Call CR77Lib.setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        Call CR_s76CenterForm(Me)

        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0002100")

        If P_ModoOperacao = 0 Then
            lfLoading = True
            lblTitulo.Caption = "Edita Parâmetros Empresa"
            Me.txNroParam.Enabled = False
            Me.cmdPList.Enabled = False
            Me.txNroParam.Text = P_EmpESNroSeql
            Me.txDenom.Text = P_EmpESNomeParam
            Me.frGeral.Visible = True
            Me.txContParam.Text = P_EmpESContParam
            ' In edit mode only the help panel is rebuilt. The name shown is the stored
            ' P_EmpESNomeParam, not the fixed text that sDescrParam would supply.
            Call sDescrPnl(P_EmpESNroSeql)
        Else
            lblTitulo.Caption = "Inclui Parâmetros Empresa"
            Me.txNroParam.Enabled = True
            Me.cmdPList.Enabled = True
            Me.txNroParam.Text = ""
            Me.txDenom.Text = ""
            Me.frGeral.Visible = True
            Me.txContParam.Text = ""
        End If
        lfCancela = False
        lfLoading = False

    End Sub

    ''' <summary>
    ''' The copy-back branch converts the number text with CShort, which needs numeric text that
    ''' fits in a Short. The "SALVA" checks ensure the text is not empty before closing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Se pressionado o botao Cancela

        If lfCancela Then
            P_CodRetorno = 0
        Else
            ' Runs whenever the form closes without lfCancela set, that is through "SALVA" after
            ' its checks: the fields are written back and -1 is returned.
            P_EmpESNroSeql = CShort(txNroParam.Text)
            P_EmpESNomeParam = txDenom.Text
            P_EmpESContParam = txContParam.Text
            P_CodRetorno = -1
        End If

    End Sub


    ''' <summary>
    ''' Maps numbers 1 to 11 to fixed names and clears the name for any other number, overwriting
    ''' whatever the user typed. Number 29 is exempt in the "SALVA" checks but has no name here, so
    ''' choosing it leaves the name empty, and "SALVA" then stops with message 14.
    ''' </summary>
    Private Sub sDescrParam(ByRef pNroParam As Short)

        'Retorna a descrição do parâmetro compatível com seu número

        Select Case pNroParam
            Case 1
                txDenom.Text = "eSocial(Filial Responsável/Matriz/Empregador)"
            Case 2
                txDenom.Text = "Primeira competência sem movimento"
            Case 3
                txDenom.Text = "Repasse financeiro para os sócios no ano anterior"
            Case 4
                txDenom.Text = "Caminho para geração do arquivo XML"
            Case 5
                txDenom.Text = "Caminho para armazenamento do arquivo XML enviado"
            Case 6
                txDenom.Text = "Envio automático de XML gerado ao ambiente do eSocial"
            Case 7
                txDenom.Text = "Busca observação da tela dos Dados Funcionais"
            Case 8
                txDenom.Text = "Caminho para importação do arquivo XML da integração SST"
            Case 9
                txDenom.Text = "Caminho para armazenamento do arquivo XML importado pela integração SST"
            Case 10
                txDenom.Text = "Utiliza integração de eventos de SST"
            Case 11
                txDenom.Text = "Geração automática de XML importado na integração SST"
            Case Else
                txDenom.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Builds the help text for the chosen number by appending pieces to pnlMsg.Caption. Any
    ''' unknown number clears the panel. The example paths for 4, 5, 8 and 9 end in a backslash,
    ''' which is the format the "SALVA" checks require.
    ''' </summary>
    Private Sub sDescrPnl(ByRef pNroParam As Short)

        '   Redefine o conteudo da barra de mensagens conforme o item/parametro selecionado.

        Select Case pNroParam
            Case 1
                pnlMsg.Caption = "Número de ordem da filial matriz/responsável pelo eSocial, corresponde à identificação"
                pnlMsg.Caption = pnlMsg.Caption & " do empregador. Informe somente números, por exemplo,"
                pnlMsg.Caption = pnlMsg.Caption & " sendo a filial/estabelecimento responsável a de número 1, informe somente"
                pnlMsg.Caption = pnlMsg.Caption & " o número 1."
            Case 2
                pnlMsg.Caption = "Informar a primeira competência a partir da qual não houve movimento, cuja situação"
                pnlMsg.Caption = pnlMsg.Caption & " perdura até a competência atual. Validação: Preenchimento obrigatório se todos os Eventos a"
                pnlMsg.Caption = pnlMsg.Caption & " seguir mencionados não tiverem movimentação: Evento(S-1200), Evento(S-2299), Evento(S-2399),"
                pnlMsg.Caption = pnlMsg.Caption & " Evento(S-1210), Evento(S-1250), Evento(S-1260), Evento(S-1270) e Evento(S-1280). Ex. 2017-05"
            Case 3
                pnlMsg.Caption = "Houve repasse financeiro de qualquer natureza da empresa para"
                pnlMsg.Caption = pnlMsg.Caption & " os sócios no ano anterior?"
                pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
                pnlMsg.Caption = pnlMsg.Caption & " N - Não."
                pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."

            Case 4
                pnlMsg.Caption = "Caminho para geração do arquivo XML. Ex.: C:\eSocialXML\"
            Case 5
                pnlMsg.Caption = "Caminho para armazenamento do arquivo XML enviado. Ex.: C:\eSocialXML\Enviados\"
            Case 6
                pnlMsg.Caption = "Envio automático dos arquivos XML ao ambiente do eSocial"
                pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
                pnlMsg.Caption = pnlMsg.Caption & " N - Não."
                pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."
            Case 7
                pnlMsg.Caption = "Busca campo de observação da tela de Dados Funcionais para compor o campo Observações "
                pnlMsg.Caption = pnlMsg.Caption & "relacionado com informações do contrato de trabalho S-2200"
                pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
                pnlMsg.Caption = pnlMsg.Caption & " N - Não."
                pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."

            Case 8
                pnlMsg.Caption = "Caminho para importação do arquivo XML dos eventos de SST. Ex.: C:\SSTXML\"
            Case 9
                pnlMsg.Caption = "Caminho para armazenamento do arquivo XML importado pela integração de SST. Ex.: C:\SSTXML\Importado\"
            Case 10
                pnlMsg.Caption = "Utiliza integração de eventos de SST"
                pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
                pnlMsg.Caption = pnlMsg.Caption & " N - Não."
                pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."
            Case 11
                pnlMsg.Caption = "Geração automática de XML importado na integração de SST"
                pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
                pnlMsg.Caption = pnlMsg.Caption & " N - Não."
                pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."

            Case Else
                pnlMsg.Caption = ""

        End Select
    End Sub

    ''' <summary>
    ''' After loading, any edit of the content switches the toolbar to the "0001100" state. In edit
    ''' mode the assignments made in Form_Load are skipped because lfLoading is True.
    ''' </summary>
    Private Sub txContParam_Change() Handles txContParam.Change
        If Not lfLoading Then
            Me.CRTBAR1.CR_SetBarra("0001100")
        End If

    End Sub

    ''' <summary>
    ''' Same toolbar switch as the content field, guarded by lfLoading for the same reason.
    ''' </summary>
    Private Sub txDenom_Change() Handles txDenom.Change
        If Not lfLoading Then
            Me.CRTBAR1.CR_SetBarra("0001100")
        End If

    End Sub

    ''' <summary>
    ''' Enter is swallowed by setting KeyAscii to 0, and non-numeric text is ignored. A numeric
    ''' number gets the CustomID rule, the name, the panel, and a focus move to the content, except
    ''' for 1 and 29. Moving focus away also raises txNroParam_LostFocus, which repeats the check
    ''' and the fill.
    ''' </summary>
    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress
        If KeyAscii = Keys.Enter Then
            KeyAscii = 0

            If IsNumeric6(Me.txNroParam.Text) Then
                Select Case Val(Me.txNroParam.Text)
                    Case 8, 9, 10, 11
                        Select Case CR77LibLogin.HSIS.CustomID
                            Case "CST0004", "DMS0000"
                                'OK
                            Case Else
                                MsgBox6("Rotina de importação dos eventos SST associada a este parâmetro não disponível!", MsgBoxStyle.Information, "Crítica")
                                Me.txNroParam.Text = ""
                                Me.txNroParam.SetFocus()
                                Exit Sub
                        End Select
                End Select

                Call sDescrParam(Val(txNroParam.Text))
                Call sDescrPnl(Val(txNroParam.Text))
                If CDbl(Me.txNroParam.Text) <> 1 And CDbl(Me.txNroParam.Text) <> 29 Then
                    Me.txContParam.SetFocus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same rule and fill as pressing Enter whenever the number field loses focus with
    ''' numeric text. Example: number 10 under another CustomID shows the message, clears the field
    ''' and puts focus back on it.
    ''' </summary>
    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus
        If IsNumeric6(Me.txNroParam.Text) Then
            Select Case Val(Me.txNroParam.Text)
                Case 8, 9, 10, 11
                    Select Case CR77LibLogin.HSIS.CustomID
                        Case "CST0004", "DMS0000"
                            'OK
                        Case Else
                            MsgBox6("Rotina de importação dos eventos SST associada a este parâmetro não disponível!", MsgBoxStyle.Information, "Crítica")
                            Me.txNroParam.Text = ""
                            Me.txNroParam.SetFocus()
                            Exit Sub
                    End Select
            End Select

            Call sDescrParam(Val(txNroParam.Text))
            Call sDescrPnl(Val(txNroParam.Text))
            If CDbl(Me.txNroParam.Text) <> 1 And CDbl(Me.txNroParam.Text) <> 29 Then
                Me.txContParam.SetFocus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns on autosizing only after the form is shown, so it grows or shrinks to fit its
    ''' controls.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub
End Class
