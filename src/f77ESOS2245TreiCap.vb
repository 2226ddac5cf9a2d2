' Declares the controls and per-instance state of a VB6-style Windows form built on
' VBLibrary.VB6Form. Construction raises ObjectIsInitializing and lets the designer's
' InitializeComponent create the controls. Only after that are the single text boxes, buttons and
' checked list boxes wrapped into indexed control arrays, and then the flag is cleared. Most
' helper objects in the fields are created eagerly along with the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS2245TreiCap
    Inherits VBLibrary.VB6Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			' Finally makes sure the base form is still disposed even if releasing the component
			' container throws.
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Control array indexes follow the order of the arrays built in InitializeComponents. So
	''' txCampo(0) is txCampo_009 and txCampo(3) is txCampo_000, while the button and list arrays
	''' match their name suffixes.
	''' </summary>
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
	Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
	Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
	Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
	Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
	Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
	Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
#End Region 
	
	''' <summary>
	''' Declared without New, so it stays Nothing until assigned; oExmMedPC is the same.
	''' </summary>
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
    Dim midEvento As String = ""
	Dim oEsoS2245 As New o77ESOS2245TreiCap
    Dim oEsoS2245Prof As New o77ESOS2245TreiCapPr
	Dim oEveItr As New oEventoInstr
	Dim oInstr As New oInstrutor
	Dim oDadoInst As New oDadoInstrutor
	Dim oExmMedPC As oExmMedicoPCNew
	Dim oSauExmQI As New oSauExmQuadroI
	Dim oSauExmQII As New oSauExmQuadroII
	Dim oExMdPes As New oSauExmPessNew
	Dim oExclEventos As New o77EsoExclEventos
    Dim lsUsrPrivInd As String = ""
	Dim x As Short
    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim oSauASO As New oSauASO
	Dim iExclGeracao As Boolean
	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
	Dim iFilialResp As Short
	Dim idEvExcl As Boolean
	''' <summary>
	''' With no As clause this is an Object, which is allowed because Option Strict is Off.
	''' </summary>
	Dim dtIniValidade
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
	Dim iTipoMatricula As Short
    ''' <summary>
    ''' A separate instance of this second form is created with each instance of this form, and
    ''' WithEvents lets this class handle its events.
    ''' </summary>
    Public WithEvents fESOS2245TreiCapProf As f77ESOS2245TreiCapProf = New f77ESOS2245TreiCapProf()
End Class
