' Edits or adds one global eSocial parameter (number, name and content) in a dialog that talks to
' its caller only through shared globals. Form_Load reads P_ModoOperacao: 0 loads the P_GloES
' values with the number locked, and any other value starts empty so the number can be typed or
' picked from the list form. Choosing a number fills the name and the help panel from the fixed
' tables in sDescrParam and sDescrPnl. The SALVA button checks the content against per-number
' rules and closes, after which Form_Unload writes the fields back unless lfCancela marks a
' cancel.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ParametroGlobalESocialEdita
    ' funcao : Tela de edição e inclusão de um parâmetro empresa eSocial (globais).

    Dim lfCancela As Boolean
    ''' <summary>
    ''' True only while Form_Load fills the fields in edit mode, so the Change handlers leave the
    ''' toolbar state alone during that fill.
    ''' </summary>
    Dim lfLoading As Boolean

    ''' <summary>
    ''' Construction goes through the overridable InitializeComponents, which sets
    ''' ObjectIsInitializing only while the designer code builds the controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub cmdPlist_Click() Handles cmdPList.Click
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Show(1) is modal, so P_ListNrPrGlo is read only after the list form has closed and set
        ' it.
        f77ParametroGlobalESocialLista.Show(1)
        ' If the list leaves a number outside 1 to 9, the two calls below clear the name and the
        ' panel through their Case Else branches.
        Me.txNroParam.Text = CStr(P_ListNrPrGlo)
        DoEvents6()
        ' The form repaints here so the new number shows before the name and help text are
        ' refilled.
        Me.Refresh()
        Call sDescrParam(Val(Me.txNroParam.Text))
        Call sDescrPnl(Val(Me.txNroParam.Text))
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Rotina_Erro

        ' SAI and CANCELA behave the same; only SALVA closes without setting lfCancela.
        Select Case Button.Key
            Case "SAI"
                ' SAI is a cancel in both modes: only SALVA, after its checks, hands the fields back.
                lfCancela = True
                Me.Close()
            Case "SALVA"

                If Trim(Me.txNroParam.Text) = "" Then
                    Call CR77Lib.oErr.CR_Msg(13, 64, "Crítica")
                    Me.txNroParam.SetFocus()
                    Exit Sub
                End If
                If Trim(Me.txDenom.Text) = "" Then
                    Call CR77Lib.oErr.CR_Msg(14, 64, "Crítica")
                    Me.txDenom.SetFocus()
                    Exit Sub
                End If

                ' CDbl throws on text that is not a number, for example "abc", and Rotina_Erro
                ' then shows the error and leaves the form open.
                If CDbl(Me.txNroParam.Text) = 1 Then
                    If Trim(Me.txContParam.Text) <> "4" Then
                        MsgBox6("ATENÇÃO - A partir da versão 2.4 do eSocial o conteúdo do parâmetro deve ser exclusivamente 4 (quatro)!", vbInformation)
                        Me.txDenom.SetFocus()
                        Exit Sub
                    End If
                End If

                If CDbl(Me.txNroParam.Text) = 2 Then
                    ' Content is compared as trimmed text, so only exactly "1" or "2" passes; "01"
                    ' or "1.0" is rejected.
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
                        MsgBox6("A origem das lotações tributárias não corresponde às opções disponíveis!", vbInformation, "Crítica")
                        Me.txDenom.SetFocus()
                        Exit Sub
                    End If
                End If
                If CDbl(Me.txNroParam.Text) = 3 Then
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
                        MsgBox6("O tipo da matrícula quanto ao tipo de dado não corresponde às opções disponíveis!", vbInformation, "Crítica")
                        Me.txDenom.SetFocus()
                        Exit Sub
                    End If
                End If
                If Trim(Me.txNroParam.Text) = "5" Then
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
                        MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                If Trim(Me.txNroParam.Text) = "6" Then
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
                        MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                If Trim(Me.txNroParam.Text) = "7" Then
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" Then
                        MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Number 8 is the only one with three accepted values, matching the three leiaute
                ' choices described in its help text.
                If Trim(Me.txNroParam.Text) = "8" Then
                    If Trim(Me.txContParam.Text) <> "1" And Trim(Me.txContParam.Text) <> "2" And
                                      Trim(Me.txContParam.Text) <> "3" Then

                        MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros Globais")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                If Trim(Me.txNroParam.Text) = "9" Then
                    ' The comparison is case-sensitive, so a lowercase "s" or "n" is rejected.
                    If Trim(Me.txContParam.Text) <> "S" And Trim(Me.txContParam.Text) <> "N" Then

                        MsgBox6("O conteúdo do parâmetro deve ser preenchido exclusivamente com 'S' ou 'N'!", vbCritical, "Parâmetros Globais")
                        Me.txContParam.SetFocus()
                        Exit Sub
                    End If
                End If

                ' Numbers with no branch above, such as 4 or anything above 9, close with whatever
                ' content was typed.
                Me.Close()
            Case "CANCELA"
                lfCancela = True
                Me.Close()
        End Select
        ' Reached only after a failed check has already exited or after Close, so the pointer is
        ' reset on every normal path.
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Rotina_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, vbNullString, 0)
        ' Resume clears the error state before jumping to the label, so the handler ends normally
        ' with the default pointer.
        Resume LAnaliseErro
LAnaliseErro:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End Sub
    Private Sub Form_Load() Handles MyBase.Load

        Call CR77Lib.setaHelpContextID(Me)

        Me.Icon = FMDI.Icon
        Call CR_s76CenterForm(Me)

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        ' The toolbar starts in this state; the Change handlers switch it to "0001100" once the
        ' user edits a field.
        Call CRTBAR1.CR_SetBarra("0002100")

        ' In edit mode the number cannot be changed, so the record being edited keeps its
        ' identity.
        If P_ModoOperacao = 0 Then
            lfLoading = True
            Me.lblTitulo.Caption = "Edita Parâmetros Globais"
            Me.txNroParam.Enabled = False
            Me.cmdPList.Enabled = False
            Me.txNroParam.Text = CStr(P_GloESNroSeql)
            Me.txDenom.Text = P_GloESNomeParam
            Me.frGeral.Visible = True
            Me.txContParam.Text = P_GloESContParam
            ' Only the help panel is refreshed here; sDescrParam is not called, so the stored name
            ' is kept instead of being replaced by the fixed one.
            Call sDescrPnl(P_GloESNroSeql)
        Else
            Me.lblTitulo.Caption = "Inclui Parâmetros Globais"
            Me.txNroParam.Enabled = True
            Me.cmdPList.Enabled = True
            Me.txNroParam.Text = ""
            Me.txDenom.Text = ""
            Me.frGeral.Visible = True
            Me.txContParam.Text = ""
        End If

        ' lfCancela starts false, so closing through SALVA reports a save unless a cancel path
        ' sets it again.
        lfCancela = False
        lfLoading = False

    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' lfCancela or a non-numeric number decides the result: then the caller gets P_CodRetorno = 0
        ' and no values; otherwise the three fields are copied into the P_GloES globals with P_CodRetorno = -1.
        If lfCancela Or Not IsNumeric6(Me.txNroParam.Text) Then
            P_CodRetorno = 0
        Else

            ' CShort rounds and range-checks the text, so a number outside the Short range throws
            ' here.
            P_GloESNroSeql = CShort(Me.txNroParam.Text)
            P_GloESNomeParam = Me.txDenom.Text
            P_GloESContParam = Me.txContParam.Text
            P_CodRetorno = -1


        End If

    End Sub

    ''' <summary>
    ''' Val turns an empty or non-numeric text into 0, which falls into Case Else and clears the
    ''' name. Writing txDenom also fires txDenom_Change, so choosing a number switches the toolbar
    ''' when not loading.
    ''' </summary>
    Private Sub sDescrParam(ByVal pNroParam As Short)

        Select Case pNroParam

            Case 1
                Me.txDenom.Text = "eSocial(Tipo Matrícula Utilizada)"
            Case 2
                Me.txDenom.Text = "eSocial(Origem das Lotações Tributárias)"
            Case 3
                Me.txDenom.Text = "eSocial(Matrícula Numérica Sequencial)"
            Case 4
                Me.txDenom.Text = "eSocial(Criar lote com ID xml já enviado)"
            Case 5
                Me.txDenom.Text = "Leiaute eSocial para Ambiente de Produção"
            Case 6
                Me.txDenom.Text = "Leiaute eSocial para Ambiente de Produção Restr./Homologação"
            Case 7
                Me.txDenom.Text = "Leiaute eSocial para Ambiente de Testes Humanus"
            Case 8
                Me.txDenom.Text = "Leiaute eSocial Padrão"
            Case 9
                Me.txDenom.Text = "eSocial(Não Informação Atestado S-2230-Afast. Temporário)"
            Case Else
                Me.txDenom.Text = ""


        End Select

    End Sub

    ''' <summary>
    ''' Shows the help text for each number 1 to 9 in pnlMsg, each case building it by appending
    ''' pieces to the caption; any other number clears it.
    ''' </summary>
    Private Sub sDescrPnl(ByVal pNroParam As Short)

        Select Case pNroParam

            Case 1
                Me.pnlMsg.Caption = "Obrigatório o uso da opção 4, em virtude da matrícula ser uma informação "
                Me.pnlMsg.Caption += "permanente e única durante a permanência do empregado na empresa."
            Case 2
                Me.pnlMsg.Caption = "Parãmetro que define a origem das lotações tributárias, 1 indica que a origem "
                Me.pnlMsg.Caption += "é o Cadastro de Lotações (Opção Padrão), 2 indica que a origem é o "
                Me.pnlMsg.Caption += "Cadastro de GPS, neste caso cada GPS corresponde a uma lotação tributária"
            Case 3
                Me.pnlMsg.Caption = "Parãmetro que define a matrícula do eSocial utilizada quanto o tipo do dado, "
                Me.pnlMsg.Caption += "o padrão utilizado pelo Humanus é a opção 1 (código numérico com incremento "
                Me.pnlMsg.Caption += "automático), já a opção 2 é tipicamente reservada para situações onde a matrícula "
                Me.pnlMsg.Caption += "foi herdada de aplicação anterior onde o código da matrícula foi tratado como campo texto, "
                Me.pnlMsg.Caption += "eventualmente com caracteres especias ou mesmo zeros à esquerda, a atribuição deste "
                Me.pnlMsg.Caption += "tipo de matrícula nas admissões é manual, neste caso o Humanus verificará se a matrícula atribuída "
                Me.pnlMsg.Caption += "ainda não foi utilizada. "
            Case 4
                Me.pnlMsg.Caption = "Gera Lote de IdEvento já enviado em lotes anteriores. Valores válidos S ou N."
            Case 5
                Me.pnlMsg.Caption = "Informe 1 se o ambiente eSocial de Produção esteja utilizando o leiaute 2.5, "
                Me.pnlMsg.Caption += "caso esteja utilizando o leiaute eSocial S-1.0 informe 2."

            Case 6
                Me.pnlMsg.Caption = "Informe 1 se o ambiente eSocial de Produção Restrita/Homologação esteja utilizando o leiaute 2.5, "
                Me.pnlMsg.Caption += "caso esteja utilizando o leiaute eSocial S-1.0 informe 2."
            Case 7
                Me.pnlMsg.Caption = "Informe 1 se o ambiente eSocial de Testes Humanus (Não enviado ao eSocial) esteja utilizando o leiaute 2.5, "
                Me.pnlMsg.Caption += "caso esteja utilizando o leiaute eSocial S-1.0 informe 2."
            Case 8
                Me.pnlMsg.Caption = "Parâmetro utilizado para a definição de um leiaute eSocial padrão, havendo esta definição o programa correspondente ao leiaute "
                Me.pnlMsg.Caption += " é carregado automaticamente, sem a pergunta de qual leiaute a ser utilizado. "
                Me.pnlMsg.Caption += "São 3 as opções possíveis para este parâmetro, 1 ativa o leiaute 2.5, 2 ativa o leiaute S-1.0 e "
                Me.pnlMsg.Caption += "informando 3 no parâmetro sempre será solicitado ao usuário qual o leiaute a ser utilizado."
            Case 9
                Me.pnlMsg.Caption = "Parâmetro utilizado opcionalmente para determinar a não informação das informações do atestado para o evento  "
                Me.pnlMsg.Caption += " S-2230 - Afastamento Temporário, caso o conteúdo seja assinalado com 'S' não será informado no evento nenhuma "
                Me.pnlMsg.Caption += "informação do Atestado (Código CID, Qtde. Dias Afastamente e informações do Emitente. "
                Me.pnlMsg.Caption += "A não criação do parâmetro ou o assinalamento com 'N' implicará na continuidade das informações do Atestado. "
                Me.pnlMsg.Caption += "Esta possibilidade foi introduzida pela Nota Técnica 15/2019 (revisada)."
            Case Else
                Me.pnlMsg.Caption = ""

        End Select

    End Sub

    Private Sub txContParam_Change() Handles txContParam.Change
        ' Skipped only during the edit-mode fill; in insert mode the clearing in Form_Load is not
        ' covered by this flag.
        If lfLoading Then Exit Sub
        Call CRTBAR1.CR_SetBarra("0001100")

    End Sub

    Private Sub txDenom_Change() Handles txDenom.Change
        If lfLoading Then Exit Sub
        Call CRTBAR1.CR_SetBarra("0001100")
    End Sub

    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress
        If KeyAscii = Asc(vbCr) Then
            ' Setting KeyAscii to 0 consumes Enter so the text box does not process it as a typed
            ' key.
            KeyAscii = 0
            If IsNumeric6(Me.txNroParam.Text) Then
                Call sDescrParam(Val(Me.txNroParam.Text))
                Call sDescrPnl(Val(Me.txNroParam.Text))
                ' The text is compared to numbers through implicit conversion; for 1 and 29 focus
                ' stays on the number field.
                If Me.txNroParam.Text <> 1 And Me.txNroParam.Text <> 29 Then
                    ' Moving focus fires txNroParam_LostFocus, which refills the name and panel
                    ' with the same result.
                    Me.txContParam.SetFocus()
                End If
            End If
        End If
    End Sub

    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus
        ' Non-numeric text leaves the name and panel as they were, unlike cmdPlist_Click, which
        ' clears them through Val.
        If IsNumeric6(Me.txNroParam.Text) Then
            Call sDescrParam(Val(Me.txNroParam.Text))
            Call sDescrPnl(Val(Me.txNroParam.Text))
            If Me.txNroParam.Text <> 1 And Me.txNroParam.Text <> 29 Then
                Me.txContParam.SetFocus()
            End If
        End If
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Auto-sizing is turned on only after the form is shown, letting it grow or shrink to fit
        ' its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
