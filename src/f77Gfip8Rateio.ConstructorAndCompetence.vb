' Partial form class that holds the working state for building typed records (the RegNN objects
' paired with RegNNTx strings), employer and headquarters address fields, and grouping codes, and
' that reacts to the competence inputs. Typing a competence and pressing Enter, or leaving the
' field, stores it in llCompetencia and decides whether txeCompet13 is enabled. Pressing Enter
' also reloads the folhas. Editing the competence clears fFolhasCarregadas, so tab 2 reloads the
' folhas on its next click. Tab 4 fills lstColab only while IdInicio is 0 and then sets it to 1,
' so it loads once.
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    Private oCmDialog As New VBLibrary.VB6CommonDialog

    Dim Report1 As New CRRelMgr80.CRGerenciadorRelatorios

    Dim CategTrab As String = ""
    Dim vrOcorrencia As String = ""
    Dim tipo_inscr As String = ""
    Dim filial_resp As String = ""
    Dim inscr_empr_resp As String = ""
    Dim telefone As String = ""
    Dim contato As String = ""
    Dim endEMail As String = ""
    Dim simples As String = ""
    Dim TpInscrFornecFolha As String = ""
    Dim InscrFornecFolha As String = ""
    Dim inscr_empr As String = ""
    Dim cod_empcef As String = ""
    Dim cod_central As String = ""
    Dim cod_ativ As String = ""
    Dim alt_ender As String = ""
    Dim alt_CNAE As String = ""
    Dim NomeFilial As String = ""
    Dim tipoFilial As String = ""

    'Endereço da Sede
    Dim rua As String = ""
    Dim numero As String = ""
    Dim complem As String = ""
    Dim bairro As String = ""
    Dim cidade As String = ""
    Dim estado As String = ""
    Dim cep As String = ""
    'Fim Endereço Sede

    Dim Reg00 As New TD_Sefip400
    Dim Reg10 As New TD_Sefip410
    Dim Reg12 As New TD_Sefip412
    Dim Reg13 As New TD_Sefip413
    Dim Reg14 As New TD_Sefip414
    Dim Reg20 As New TD_Sefip420
    Dim Reg21 As New TD_Sefip421
    Dim Reg30 As New TD_Sefip430
    Dim Reg32 As New TD_Sefip432
    Dim Reg90 As New TD_Sefip490
    Dim Reg00Tx As String = ""
    Dim Reg10Tx As String = ""
    Dim Reg12Tx As String = ""
    Dim Reg13Tx As String = ""
    Dim Reg14Tx As String = ""
    Dim Reg20Tx As String = ""
    Dim Reg21Tx As String = ""
    Dim Reg30Tx As String = ""
    Dim Reg32Tx As String = ""
    Dim Reg90Tx As String = ""

    Dim sCodEmpUnif As String = ""
    Dim sListaEmp As String = ""
    Dim sCodEmp As String = ""

    Dim gpaCodCeiRecolhCei As String = ""
    Dim gpaCodCgcTomador As String = ""
    Dim gpaCodCeiTomador As String = ""
    Dim gpaCodRecolhimento As String = ""
    Dim gpaCodLotacao As String = ""

    'Required by the Windows Form Designer

    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        ' The tab index picks lazy loading. Tab 2 reloads while fFolhasCarregadas is False, and
        ' tab 4 loads only on the first visit.
        Select Case SSTab1.Tab
            Case 2
                If Not fFolhasCarregadas Then
                    sBuscaFolhas()
                End If
            Case 4
                If IdInicio = 0 Then
                    sCarregaColab(lstColab)
                    IdInicio = 1
                End If
        End Select
    End Sub
    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Any edit invalidates the loaded folhas and empties grCot, so stale rows from the
        ' previous competence never stay on screen.
        fFolhasCarregadas = False
        grCot.Clear()
        sMontaCabec()
    End Sub

    Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
        ' KeyAscii 13 is Enter. Other keys fall through with no effect.
        If KeyAscii = 13 Then
            If CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet) <> "" Then
                ' An empty box maps to 0 instead of converting an empty string.
                llCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            Else
                llCompetencia = 0

            End If

            ' Only text ending in "12" counts as December. The 13th-salary competence then opens
            ' only when chkRec13Sal is not checked (Value other than 1). For example, text ending
            ' in "12" with the checkbox at 0 enables txeCompet13, and text ending in "11" always
            ' disables it.
            If Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Then
                txeCompet13.Enabled = False
            Else
                'SE FOR DEZEMBRO VERIFICA SE DEVE ATIVAR O 13
                If chkRec13Sal.Value = 1 Then
                    txeCompet13.Enabled = False
                Else
                    txeCompet13.Enabled = True
                End If

            End If

            ' Enter reloads the folhas without checking fFolhasCarregadas, unlike the tab click.
            sBuscaFolhas()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same competence and December logic as Enter, but loads no folhas.
    ''' </summary>
    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet) <> "" Then
            llCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
        Else
            llCompetencia = 0
        End If

        If Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "12" Then
            txeCompet13.Enabled = False
        Else
            'SE FOR DEZEMBRO VERIFICA SE DEVE ATIVAR O 13
            If chkRec13Sal.Value = 1 Then
                txeCompet13.Enabled = False
            Else
                txeCompet13.Enabled = True
            End If

        End If

    End Sub
    Private Sub txeCompet13_LostFocus() Handles txeCompet13.LostFocus
        If CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13) <> "" Then
            ' An empty 13th competence is stored as 0.
            llCompetencia13 = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet13)
        Else
            llCompetencia13 = 0
        End If
    End Sub

    Private Sub txeDtRecFgts_GotFocus() Handles txeDtRecFgts.GotFocus
        ' The date mask is applied only when the field gains focus.
        txeDtRecFgts.Mask = "##/##/####"
    End Sub

    Private Sub txeDtRecGrps_GotFocus() Handles txeDtRecGrps.GotFocus
        txeDtRecGrps.Mask = "##/##/####"
    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' InitializeComponents then groups the designer controls into control arrays. Some arrays
        ' list their controls in an order that does not follow the numeric suffixes, such as
        ' cmdPLst starting with _001 and opFinalidade starting with _005.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opIndRecFgts = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opIndRecFgts_000, opIndRecFgts_001, opIndRecFgts_002})
        opIndRecGrps = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opIndRecGrps_000, opIndRecGrps_001, opIndRecGrps_002})
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001, cmdPLst_002, cmdPLst_000})
        opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpProc_001, opTpProc_000})
        opFinalidade = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opFinalidade_005, opFinalidade_001, opFinalidade_002, opFinalidade_003, opFinalidade_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are freed only on an explicit dispose. Finally makes sure the
            ' base form is disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
