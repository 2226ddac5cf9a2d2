' Keeps this form's inputs in step with one another: the competence fields, the grCot mark grid,
' the frFgtsAtraso and frGrpsAtraso date frames, and three picklist lookups. The three CmdPLst
' handlers set up the shared PL1 control with different Indice, Titulo and Sql values. PL1_Change
' then uses that same Indice to send the chosen value to the matching text box. Editing the
' competence clears the grid and resets fFolhasCarregadas, so the next visit to tab 2 or an Enter
' key in txeCompet reloads through sBuscaFolhas.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports CRCnxMgr80
Imports CRSql80
Imports CRCadPes80
Imports CRLib80

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

	Private oCmDialog As New VB6CommonDialog
	Private Report1 As New CRRelMgr80.CRGerenciadorRelatorios
	''' <summary>
	''' These fields start as empty strings rather than Nothing, so comparisons and concatenations
	''' on them work before any value is assigned.
	''' </summary>
	Private CategTrab As String = ""
    Private vrOcorrencia As String = ""
    Private tipo_inscr As String = ""
    Private filial_resp As String = ""
    Private inscr_empr_resp As String = ""
    Private Telefone As String = ""
    Private contato As String = ""
    Private EndEMail As String = ""
    Private simples As String = ""
    Private TpInscrFornecFolha As String = ""
    Private InscrFornecFolha As String = ""
    Private inscr_empr As String = ""
    Private cod_empcef As String = ""
    Private cod_central As String = ""
    Private cod_ativ As String = ""
    Private alt_ender As String = ""
    Private alt_CNAE As String = ""
    Private NomeFilial As String = ""
    Private tipoFilial As String = ""
    Private rua As String = ""
    Private numero As String = ""
    Private complem As String = ""
    Private bairro As String = ""
    Private cidade As String = ""
    Private estado As String = ""
    Private cep As String = ""

    Private Reg00Tx As String = ""
    Private Reg10Tx As String = ""
    Private Reg12Tx As String = ""
    Private Reg13Tx As String = ""
    Private Reg14Tx As String = ""
    Private Reg20Tx As String = ""
    Private Reg21Tx As String = ""
    Private Reg30Tx As String = ""
    Private Reg32Tx As String = ""
    Private Reg90Tx As String = ""

    Private sCodEmpUnif As String = ""
    Private sListaEmp As String = ""
    Private sCodEmp As String = ""
    Private gpaCodCeiRecolhCei As String = ""
    Private gpaCodCgcTomador As String = ""
    Private gpaCodCeiTomador As String = ""
    Private gpaCodRecolhimento As String = ""
    Private gpaCodLotacao As String = ""

	'Required by the Windows Form Designer

	Private Sub grCot_Click() Handles grCot.Click
		' Toggles an X in columns 2 to 4 of the clicked row, but only when column 0 of that row
		' holds text. The clicked column is saved first because reading column 0 moves grCot.Col,
		' and it is restored before the target cell is read or written.
		Dim iLinha As Short = grCot.Row
		Dim iColuna As Short = grCot.Col
		grCot.Col = 0
		If Trim(grCot.Text) <> "" Then
			grCot.Col = iColuna
			If iColuna >= 2 And iColuna <= 4 Then
				If Trim(grCot.Text) <> "" Then
					grCot.Text = ""
				Else
					' Column 2 can be marked for any competence. Columns 3 and 4 raise message 549
					' unless the competence ends in 12 and chkRec13Sal is unchecked. For example,
					' a competence ending in 11 gives Right(...,2) = "11", so clicking column 3
					' shows the message and leaves the cell blank.
					If (Microsoft.VisualBasic.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Or chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked) AndAlso (iColuna >= 3 And iColuna <= 4) Then
                        oErr.CR_Msg(549, 16, "Crítica")
                    ElseIf Trim(grCot.Text) <> "" Then
                        grCot.Text = ""
                    Else
                        grCot.CellFontBold = True
                        grCot.CellForeColor = FromOleColor6(QBColor(12))
                        grCot.Text = "X"
                    End If
                End If
            End If
        End If
	End Sub
	''' <summary>
	''' Option 1 enables frFgtsAtraso and focuses its date. Any other option clears the mask before
	''' the text, so the blank is not held to the pattern that GotFocus puts back, and then disables
	''' the frame.
	''' </summary>
	Private Sub opIndRecFgts_Click(ByRef Index As Short)
		Select Case Index
			Case 1
				frFgtsAtraso.Enabled = True
				txeDtRecFgts.SetFocus()
			Case Else
				txeDtRecFgts.Mask = ""
				txeDtRecFgts.Text = ""
				frFgtsAtraso.Enabled = False
		End Select
	End Sub
    ''' <summary>
    ''' Same rule as opIndRecFgts_Click, applied to frGrpsAtraso and txeDtRecGrps.
    ''' </summary>
    Private Sub opIndRecGrps_Click(ByRef Index As Short)
        Select Case Index
            Case 1
                frGrpsAtraso.Enabled = True
                txeDtRecGrps.SetFocus()
            Case Else
                txeDtRecGrps.Mask = ""
                txeDtRecGrps.Text = ""
                frGrpsAtraso.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Indice is the value each CmdPLst handler assigned: 0 fills the code and its label, 1 fills
    ''' txCategTra, and 2 fills txOcorrencia. Whether or not a value was chosen, the hourglass set
    ''' by the buttons is reset.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        If Status Then
            Select Case Indice
                Case 0
                    txCodRec.Text = PL1.Retorno1
                    lbCodRec.Caption = PL1.Retorno2
                Case 1
                    txCategTra.Text = PL1.Retorno1
                Case 2
                    txOcorrencia.Text = PL1.Retorno1
            End Select
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Else
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub
	''' <summary>
	''' Sends picklist errors to oErr and restores the cursor that the buttons left as an hourglass.
	''' </summary>
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
    ''' <summary>
    ''' Tab 2 calls sBuscaFolhas only while fFolhasCarregadas is False. Tab 4 fills lstColab once,
    ''' guarded by IdInicio.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        If SSTab1.Tab = 2 Then
            If fFolhasCarregadas = False Then sBuscaFolhas()
        ElseIf SSTab1.Tab = 4 Then
            If IdInicio = 0 Then
                sCarregaColab(lstColab)
                IdInicio = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any edit to the competence makes loaded data stale: the flag forces a reload on the next
    ''' tab-2 visit, and the grid is cleared and its header rebuilt.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        fFolhasCarregadas = False
        grCot.Clear()
        sMontaCabec()
    End Sub
    Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
        ' Enter (13) stores the competence and reloads at once. Empty text becomes 0 instead of
        ' being converted. txeCompet13 is enabled only for a value ending in 12 with chkRec13Sal
        ' unchecked.
        If KeyAscii = 13 Then
            If CRBiblioteca.GetTextBoxValue(txeCompet) <> "" Then
                llCompetencia = CRBiblioteca.GetTextBoxValue(txeCompet)
            Else
                llCompetencia = 0
            End If
            If Microsoft.VisualBasic.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Then
                txeCompet13.Enabled = False
            Else
                If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                    txeCompet13.Enabled = False
                Else
                    txeCompet13.Enabled = True
                End If
            End If
            sBuscaFolhas()
        End If
    End Sub
    ''' <summary>
    ''' Same storing and enabling rule as the Enter key, but without reloading.
    ''' </summary>
    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If CRBiblioteca.GetTextBoxValue(txeCompet) <> "" Then
            llCompetencia = CRBiblioteca.GetTextBoxValue(txeCompet)
        Else
            llCompetencia = 0
        End If

        If Microsoft.VisualBasic.Right(CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Then
            txeCompet13.Enabled = False
        Else
            If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                txeCompet13.Enabled = False
            Else
                txeCompet13.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty text stores 0 in llCompetencia13.
    ''' </summary>
    Private Sub txeCompet13_LostFocus() Handles txeCompet13.LostFocus
        If CRBiblioteca.GetTextBoxValue(txeCompet13) <> "" Then
            llCompetencia13 = CRBiblioteca.GetTextBoxValue(txeCompet13)
        Else
            llCompetencia13 = 0
        End If
    End Sub
    ''' <summary>
    ''' The mask is set on focus because the option handlers remove it when they clear the date.
    ''' </summary>
    Private Sub txeDtRecFgts_GotFocus() Handles txeDtRecFgts.GotFocus
        txeDtRecFgts.Mask = "##/##/####"
    End Sub
    Private Sub txeDtRecGrps_GotFocus() Handles txeDtRecGrps.GotFocus
        txeDtRecGrps.Mask = "##/##/####"
    End Sub
    Private Sub f77Gfip8_MarginChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MarginChanged

    End Sub
    Private Sub CmdPLst_001_Click() Handles cmdPLst_001.Click
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        ' Tipo is reset to crNenhum before Indice is set and then to crChaveEstrangeira. All three
        ' picklist buttons follow this order.
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crNenhum
        PL1.Indice = 1
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crChaveEstrangeira
        PL1.Titulo = "Categoria"
        PL1.Sql = "CATEGTRA"
        PL1.Ativa()
    End Sub
    Private Sub CmdPLst_002_Click() Handles cmdPLst_002.Click
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crNenhum
        PL1.Indice = 2
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crChaveEstrangeira
        PL1.Titulo = "Ocorrencia"
        PL1.Sql = "TABOCOR"
        PL1.Ativa()
    End Sub
    Private Sub CmdPLst_000_Click() Handles cmdPLst_000.Click
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crNenhum
        PL1.Indice = 0
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crChaveEstrangeira
        PL1.Titulo = "Códigos de Recolhimento"
        PL1.Sql = "TABCDREC"
        PL1.Ativa()
    End Sub
    ''' <summary>
    ''' AutoSize is turned on only once the form is shown, after which the form grows or shrinks to
    ''' fit its controls.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

	''' <summary>
	''' InitializeComponents builds the control arrays after InitializeComponent, with
	''' ObjectIsInitializing set to True until they exist.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		opIndRecFgts = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opIndRecFgts_000, opIndRecFgts_001, opIndRecFgts_002})
		opIndRecGrps = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opIndRecGrps_000, opIndRecGrps_001, opIndRecGrps_002})
		cmdPLst = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdPLst_001, cmdPLst_002, cmdPLst_000})
		opTpProc = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTpProc_001, opTpProc_000})
		opFinalidade = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opFinalidade_005, opFinalidade_001, opFinalidade_002, opFinalidade_003, opFinalidade_004})
		Me.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The Finally makes sure base disposal runs even if releasing the designer components
		' throws.
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
End Class
