' Declares the designer half of a form built on VB6Form, with its control arrays and the business
' objects and state fields the rest of the class shares. The constructor builds the designer
' controls, then groups the separately named controls into arrays. Dispose releases designer
' components before the base form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VB6 = VBLibrary
Imports System
Imports HGeraXML2_5
Imports HAssinaXML

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS2400BeneficiarioEntPubl
	Inherits VBLibrary.VB6Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' These arrays are filled in InitializeComponents only after InitializeComponent has created
	''' the named controls, so they stay Nothing until then.
	''' </summary>
	Public opAlter As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

	Private midEvento As String = ""
	''' <summary>
	''' These objects are created with each form instance, so their state lasts as long as the form.
	''' </summary>
	Dim oEsoS2400 As New o77ESOCadBeneficiario
	Dim oEsoS2400Dep As New o77ESOCadBenefDep
	Dim oCadBnfPrev As New o77CadBenefPrevid
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	Dim oExclEventos As New o77EsoExclEventos
	Dim oParFil As New o77ParametroFilialEsocial
    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oFilial As New o76Filial
	Dim oDep As New o76Dependente
	
	Dim iExclGeracao As Boolean
	Dim bHistAnterior As Boolean
	Dim X As Short
	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	Dim lsUsrPrivInd As String = ""
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim mTipoAlteracao As Short
    Dim iFilialResp As Short
    Dim DataChave As Date
    Dim HoraChave As String = ""
    Dim sParam As String = ""
	Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
    Dim iAnoFimValidade As Short
    Dim iMesFimValidade As Short
    Dim idEvExcl As Boolean

#Region "Windows Form Designer generated code "
''' <summary>
''' Setup runs with ObjectIsInitializing set to True and resets it to False once the arrays exist.
''' </summary>
<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
	InitializeComponents()
End Sub
<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
	MyBase.ObjectIsInitializing = True
	'This call is required by the Windows Form Designer.
	InitializeComponent()
	opAlter = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opAlter_001, Me.opAlter_000})
	opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opRet_001, Me.opRet_000})
	cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdTodDes_003, Me.cmdTodDes_002, Me.cmdTodDes_001, Me.cmdTodDes_000})
	cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdTodSel_003, Me.cmdTodSel_002, Me.cmdTodSel_001, Me.cmdTodSel_000})
	lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {Me.lstDados_003, Me.lstDados_002, Me.lstDados_001, Me.lstDados_000})
	txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {Me.txcampo_004, Me.txcampo_002, Me.txcampo_003, Me.txcampo_001, Me.txcampo_000})
	MyBase.ObjectIsInitializing = False
End Sub
'Form overrides dispose to clean up the component list.
<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
	' The Finally block makes sure the base form is disposed even if releasing components throws.
	Try
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
	Finally
		MyBase.Dispose(disposing)
	End Try
End Sub
#End Region 
End Class
