' Part of a form that declares its VB6-style controls, takes an event identifier from callers, and
' sends the update button either to the SST integration form or to the local S2245 update. The
' identifier passes through midEvento: the write-only property stores it and Form_Activate reads
' it, so a caller must assign it before activation for the screen to load by id.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOS2245TreiCap
	Inherits VBLibrary.VB6Form

    Public WithEvents picOk As VB6PictureBox
    Public WithEvents frCompetencia As VB6Frame
    Public WithEvents Label3 As VB6Label
    Public WithEvents SSTab1 As VB6SSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdExames As VB6CommandButton
    Public WithEvents cmdExcluiEvento As VB6CommandButton
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As VB6Frame
    Public WithEvents Label8 As VB6Label
    Public WithEvents Label6 As VB6Label
    Public WithEvents Label11 As VB6Label
    Public WithEvents Label80 As VB6Label
    Public WithEvents Label79 As VB6Label
    Public WithEvents Label9 As VB6Label
    Public WithEvents Label10 As VB6Label
    Public WithEvents frGeracao As VB6Frame
    Public WithEvents cmdAtualizacao As VB6CommandButton
    Public WithEvents frIntervaloGeracao As VB6Frame
    Public WithEvents txeDataInicial As VB6MaskEdBox
    Public WithEvents txeDataFinal As VB6MaskEdBox
    Public WithEvents Label2 As VB6Label
    Public WithEvents Label5 As VB6Label
    Public WithEvents SSTab2 As VB6SSTab
    Public WithEvents SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Label34 As VB6Label
    Public WithEvents SSTab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents SSTab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents CmdBusca As VB6CommandButton
    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents Picture1 As VB6PictureBox
    Public WithEvents lblDescrTitulo As VB6Label
    Public WithEvents lblTitulo As VB6Label
    Public WithEvents lblTitLista As VB6Label
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR

	''' <summary>
	''' Write-only: the stored value is read back only by Form_Activate here.
	''' </summary>
	Public WriteOnly Property CR_IdEvento As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

		' When company eSocial parameter 10 is "S", the work goes to f77ESOIntegraSST and Exit Sub
		' skips Atualizacao_S2245.
		If Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 10)) = "S" Then

			' Parameter 11 only adds a notice; the handoff below happens either way.
			If Trim(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 11)) = "S" Then
				Call MsgBox6("ATENÇÃO - A geração automática de XML está ativada!", MsgBoxStyle.Information, "Integração dos eventos de SST")
			End If

			' The id is assigned before Show, so it is already set when that form appears.
			My.Forms.f77ESOIntegraSST.CR_IdEvento = "S2245"
			My.Forms.f77ESOIntegraSST.Show(0, Nothing)
			Exit Sub
		End If

		Atualizacao_S2245()
	End Sub

	Private Sub Form_Activate() Handles Me.Activate

		' An empty id, as when the property was never set, leaves the screen unloaded.
		If midEvento <> "" Then
			sCarregaTelaId()
		End If

	End Sub
End Class
