' Holds the form-level state of a designer-generated partial form built on VBLibrary.VB6Form:
' ADODB recordsets, helper objects, arrays of sheet data, running totals, record buffers, company
' and branch tables, and the option and command-button control arrays. Every member is a class
' field, so its value persists across method calls on the same form instance, and any method that
' reads one depends on what earlier calls left there. Option Strict Off allows late binding and
' implicit narrowing conversions among these Short, Integer, Double and String fields.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form

	Dim oRmgOcor As oRemagOcorr
	Dim oRmgTrab As oRemagTrab
	Dim oRmgLog As oRemagLog
	Dim oSefip As oSefip

	Dim dsetrml As ADODB.Recordset
	Dim dsetmte As ADODB.Recordset 'qdo por createset
	Dim dsetrmo As ADODB.Recordset 'qdo por createset
	Dim dsetpff As ADODB.Recordset 'qdo por createset

	''' <summary>
	''' Three sets of six arrays repeat the same stems with no suffix, with 13, and with Cp13, and
	''' the sets match each other in element types.
	''' </summary>
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	Dim vtDtInicVigencia() As String
	Dim vtDtFimVigencia() As String
	Dim vtTpFol() As Short
	Dim vtCaracFolha() As Short
	Dim vtCodFolha13() As String
	Dim vtCompetFolha13() As Integer
	Dim vtDtInicVigencia13() As String
	Dim vtDtFimVigencia13() As String
	Dim vtTpFol13() As Short
	Dim vtCaracFolha13() As Short
	Dim vtCodFolhaCp13() As String
	Dim vtCompetFolhaCp13() As Integer
	Dim vtDtInicVigenciaCp13() As String
	Dim vtDtFimVigenciaCp13() As String
	Dim vtTpFolCp13() As Short
	Dim vtCaracFolhaCp13() As Short
	''' <summary>
	''' Integer scalars whose type matches the elements of vtCompetFolha and vtCompetFolha13.
	''' </summary>
	Dim llCompetencia As Integer
	Dim llCompetencia13 As Integer

	Dim SalFam As Double
	Dim SalMat As Double
	Dim SalMat13 As Double
	Dim RemSem13 As Double
	Dim Rem13 As Double
	Dim BaseCalc13 As Double
	Dim MultVinc As Double
	Dim VlrCompensado As Double
	Dim TtSalFam As Double
	Dim TtSalMat As Double
	Dim TtSalMat13 As Double
	Dim AvPrevio As Double
	Dim AvPrevio13 As Double
	Dim NrReg13 As Short
	Dim NrReg32 As Short

	Dim vtFilial() As String
	Dim vrFaseProc As Short
	Dim compet_ant As Integer 'ANO/MES
	Dim compet_post As Integer 'ANO/MES

	Dim DtInicio As String
	Dim dtFim As String

	Dim dd As String
	Dim mm As String
	Dim aa As String

	Dim RecTomador As Boolean

	Dim contSens As Short
	Dim lgOcorr As Short
	Dim vrDespr_hre As Short

	Dim ArqSefip As Short

	''' <summary>
	''' One buffer per TD_Sefip4xx record type; as fields they keep their contents between calls
	''' until they are overwritten.
	''' </summary>
	Dim Reg00 As TD_Sefip400
	Dim Reg10 As TD_Sefip410
	Dim Reg12 As TD_Sefip412
	Dim Reg13 As TD_Sefip413
	Dim Reg14 As TD_Sefip414
	Dim Reg20 As TD_Sefip420
	Dim Reg21 As TD_Sefip421
	Dim Reg30 As TD_Sefip430
	Dim Reg32 As TD_Sefip432
	Dim Reg90 As TD_Sefip490

	Dim GrTp2021 As Boolean
	Dim GrTp1012 As Boolean

	Dim IdMovDef As Boolean
	Dim ContrDesc As Double
	Dim VlrDevPrev As Double
	Dim IdAfastAcidSM As Boolean
	Dim RemAfAcidSM As Double
	Dim RecComplFGTS As Double
	Dim BaseCalc13Cpl As Double
	Dim Rem13PrevSoc As Double

	Dim tbEmpUnif() As String
	Dim tbEmp() As String
	Dim tbFil() As Short
	Dim tbFilUni() As Short
	Dim iIndEmp As Short
	Dim iNrEmpProc As Short
	Dim gpaCodGrps As Short
	Dim gpaTipoRecolhimento As Short
	Dim gpaTipoEmpresaTomador As Short
	Dim gpaNroFilial As Short

	Dim vtCdRec() As String
	Dim FolhaAberta As Boolean
	Dim IdInicio As Short

	Dim vtColab() As Integer
	Dim vtGRPS() As Integer

	Dim fFolhasCarregadas As Boolean

	Dim vFilial() As Short
	Dim vLotacao() As String
	Dim IdAtestSCtrPatr As Short

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Each control array lets several option buttons or command buttons share one name, with the
	''' individual controls told apart by index.
	''' </summary>
	Public opIndRecFgts As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opIndRecGrps As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opFinalidade As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
End Class
