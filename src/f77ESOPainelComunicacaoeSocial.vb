' Sets up the form: the designer's InitializeComponent builds the individual controls, then
' InitializeComponents groups them into indexed control arrays so they can be addressed by
' position. Dispose releases the component container before the base form. The base
' ObjectIsInitializing flag is true only while the controls are created and grouped.
Option Explicit On
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports ADODB
Imports CRCnxMgr80.CRCnxMgr
Imports CRLgnMgr80.CRLgnMgr
Imports CRLib80.CRLib
Imports CRProg80.CRProg
Imports CRErro80.CRErro
Imports Microsoft.Win32
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.net
Imports System.Net.Security

''' <summary>
''' Painel de controle de envio de arquivo para o ESOCIAL
''' Data: 22/02/2017
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f77ESOPainelComunicacaoeSocial
  Inherits VBLibrary.VB6Form

  'Exigido pelo Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Array positions follow the order given in InitializeComponents, not the name suffixes:
  ''' optAmbiente(0) is optAmbiente_001, and txCampo runs 001, 000, 003, 005, 004.
  ''' </summary>
  Public optOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
  Public optAmbiente As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
  Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
  Public WithEvents txCampo_005 As VBLibrary.VB6TextBox
  Public WithEvents txCampo_004 As VBLibrary.VB6TextBox
  Public WithEvents optOrdem_000 As VBLibrary.VB6OptionButton
  Public WithEvents optOrdem_001 As VBLibrary.VB6OptionButton

  Private lCodPessoa As Integer
  Private lsUsrPrivInd As String = ""
  Private x As Short
  ''' <summary>
  ''' Both objects are created as the form is constructed, before the body of Sub New runs.
  ''' </summary>
  Private oParFil As New o77ParametroFilialEsocial
  Private oFilial As New o76Filial
  Dim mProtocolo As String
  Private mURLWS900 As String
  ''' <summary>
  ''' Holds the time this form instance was created.
  ''' </summary>
  Dim delayws As Date = Now

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    optOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOrdem_000, optOrdem_001})
    optAmbiente = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAmbiente_001, optAmbiente_000})
    txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_001, txCampo_000, txCampo_003, txCampo_005, txCampo_004})
    MyBase.ObjectIsInitializing = False
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Try/Finally makes the base Dispose run even if releasing the components throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

End Class
