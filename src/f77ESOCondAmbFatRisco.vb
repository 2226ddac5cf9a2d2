' Lists and opens S-2240 generations from ESO_COND_AMB_TRAB. sCarregaLista fills lstLista with one
' "date - time - branch" line for each distinct generation of the logged-in company and current
' environment within the month typed in txeCompet. When midEvento is set, each activation of the
' form instead shows only the generation with that event id and calls CmdBusca_Click. cmdAmbientes
' passes the selected GridHeader row to f77EsoCondAmbFatRiscoAtiv and shows it modally.
' cmdAtualizacao routes the S-2240 update by company parameter.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Imports System.Math
Imports System

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VB6Form

	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	''' <summary>
	''' When non-empty, Form_Activate reloads the list for this event id on every activation.
	''' </summary>
	Dim midEvento As String

	Private oEsoCnAmTr As o77EsoCnAmTr
	Private oEsoCnAmTrAtiv As o77EsoCnAmTrAtiv
	Private oEsoCnAmTrAtivCdAt As o77EsoCnAmTrAtivCdAt
	Private oEsoCnAMTrRisco As o77EsoCnAmTrRisco
	Private oEsoCnAMTrEpi As o77EsoCnAmTrEpi
	Private oEsoCnAMTrResp As o77EsoCnAmTrResp

	'Bibliotecas de Monitoramento da Saúde
	Private oEsoSLCRisco As o77EsoSauLotCrgRisco
	Private oEsoSLCRiscoEpi As o77EsoSauLotCrgRsEpi
	Private oSauMpRscIndiv As o77SauLotCrRsPess
	Private oSauMpRscEqpIndiv As o77SauLotCrRsEqpPess
	Private oSauCadResp As oSauPPPCadResp
	Private oSauRegAmbObs As o77SauRegAmbObs

	Private oExclEventos As o77EsoExclEventos
	Private oParGlo As o77ParametroGlobalESocial
	Private oParFil As o77ParametroFilialEsocial

	Private oCrgPeinap As o77CrgAtivPeInAp
	Private oRglPeinap As o77RglAtivPeInAp

	Private lsUsrPrivInd As String
	''' <summary>
	''' Receives the return values of the message and error calls; this code never reads it.
	''' </summary>
	Private X As Short
	'Empresa Atual Matriz/Filial
	Private oFilial As o76Filial

	Dim iExclGeracao As Boolean

	Dim sTipoEmpresa As String
	Dim sNrInEmpresa As String

	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo

	Dim iFilialResp As Short

	Dim idEvExcl As Boolean

	Dim dtIniValidade As Object
	Dim iIdentifAmbiente As String

	'TABELA DO CADASTRO DA FILIAL
	Dim sNatJuridica As String

	Dim iTipoMatricula As Short

	'TABELAS DA TIPO DE AMBIENTE
	Dim vSSTAmb() As TD_SSTAmb
	Dim vSSTAmbCodAtiv() As TD_SSTAmbCodAtiv

	Dim vSSTCodRisco() As TD_SSTCodRisco
	Dim vSSTCodRiscoEpi() As TD_SSTCodRiscoEpi

	Dim bExTabMultAmb As Boolean

	Private components As System.ComponentModel.IContainer
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

	Private Sub cmdAmbientes_Click() Handles cmdAmbientes.Click
		' A failing conversion here ends the routine, and the detail form is not opened.
		On Error GoTo Sair


		' A selection at or below zero is moved to row 1, so the columns are read from the row
		' under row 0.
		If GridHeader.RowSel <= 0 Then
			GridHeader.RowSel = 1
		End If

		f77EsoCondAmbFatRiscoAtiv.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77EsoCondAmbFatRiscoAtiv.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77EsoCondAmbFatRiscoAtiv.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)

		' CShort here and CInt below raise an error on non-numeric text.
		f77EsoCondAmbFatRiscoAtiv.CR_NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77EsoCondAmbFatRiscoAtiv.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

		f77EsoCondAmbFatRiscoAtiv.CR_NroMatricula = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 8))
		f77EsoCondAmbFatRiscoAtiv.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)

		' Show with 1 opens the detail form modally, so this handler waits until it closes.
		f77EsoCondAmbFatRiscoAtiv.Show(1, Nothing)


Sair:
	End Sub


	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

		' Parameter 10 set to "S" sends the update through the integration form. Parameter 11 only
		' adds a warning before it.
		If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 10)) = "S" Then
			If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 11)) = "S" Then
				VB6Methods.MsgBox6("ATENÇÃO - A geração automática de XML está ativada!", MsgBoxStyle.Information, "Integração dos eventos de SST")
			End If

			f77ESOIntegraSST.CR_IdEvento = "S2240"
			f77ESOIntegraSST.Show(0, Nothing)
		Else
			' In any other case the update runs directly from this form.
			Call Atualizacao_S2240()
		End If
	End Sub

	Private Sub Form_Activate() Handles Me.Activate
		If midEvento <> "" Then
			Call sCarregaTelaId()
		End If

	End Sub

	Private Sub sCarregaTelaId()

		Dim sSQL As String = ""
		Dim rsCAT As ADODB.Recordset
		Dim cmdSQL As New ADODB.Command

		sSQL = sSQL & " SELECT *"
		sSQL = sSQL & " FROM ESO_COND_AMB_TRAB"
		sSQL = sSQL & " WHERE IdEvento = ?"

		cmdSQL.ActiveConnection = CR77LibLogin.HSIS.BDConexao
		cmdSQL.CommandType = CommandTypeEnum.adCmdText
		cmdSQL.CommandText = sSQL
		' Math.Max keeps the declared parameter size at least 1, even though midEvento is checked
		' before this call.
		cmdSQL.Parameters.Append(cmdSQL.CreateParameter("IdEvento", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(midEvento)), midEvento))

		rsCAT = cmdSQL.Execute()
		' Only the first matching record is used. The list is replaced by that single entry, which
		' is selected before the search runs as if the user had picked it.
		If Not rsCAT.EOF Then
			lstLista.Clear()
			' The "000#" format pads the branch number to four digits, so 7 becomes "0007". The
			' same format is used in sCarregaLista.
			lstLista.AddItem(rsCAT.Fields("DataGeracao").Value & " - " & rsCAT.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rsCAT.Fields("NroFilial").Value, "000#"))
			lstLista.Selected(0) = True
			Call CmdBusca_Click()

		End If
		rsCAT.Close()

	End Sub

	Public Sub sCarregaLista()


		On Error GoTo L2


		Dim rsCAT As ADODB.Recordset
		Dim sSQL2 As String = ""
		Dim iCount As Short
		Dim sCompetencia As String = ""
		Dim iUltimoDiaCompet As Short
		Dim iAnoCompet As Short
		Dim iMesCompet As Short
		Dim dtIniCompet As Object = Nothing
		Dim dtFimCompet As Object = Nothing


		' The four action buttons are disabled and iExclGeracao is cleared before any list is
		' built.
		SSTab1.Tab = 0

		cmdAmbientes.Enabled = False
		cmdFatRisco.Enabled = False
		cmdRespRegAmb.Enabled = False
		cmdExportacao.Enabled = False

		iExclGeracao = False

		' Only a six-character value is processed. For "202403", the year is the first four
		' characters (2024) and the month is the last two (03).
		If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
			sCompetencia = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

			' A True result from CR_fValidaCompetencia is handled as a rejection: message 535 is
			' shown and focus returns to the field.
			If CR77Lib.oLib.CR_fValidaCompetencia(sCompetencia) Then
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
			Else
				iAnoCompet = CShort(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
				iMesCompet = CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))
				' The first and last days of the month are built as dd/mm/yyyy text. For month 4
				' of 2024, with 30 as the last day, the range is 01/04/2024 to 30/04/2024.
				dtIniCompet = VB6Methods.Format6("01/" & (VB6Methods.Format6(iMesCompet, "0#")) & "/" & CStr(iAnoCompet), "dd/mm/yyyy")
				iUltimoDiaCompet = CR77Lib.oLib.CR_fUltimoDiaMes(iMesCompet, iAnoCompet)
				dtFimCompet = VB6Methods.Format6(CStr(iUltimoDiaCompet) & "/" & (VB6Methods.Format6(iMesCompet, "0#")) & "/" & CStr(iAnoCompet), "dd/mm/yyyy")

				lstLista.Clear()

				sSQL2 = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
				sSQL2 = sSQL2 & " FROM ESO_COND_AMB_TRAB"
				sSQL2 = sSQL2 & " WHERE CodEmpresa = ?"
				sSQL2 = sSQL2 & " AND Evento = 'S-2240'"
				' The date bounds and tpAmb are written into the SQL text, formatted by
				' CR_FormatData for the database class. Only CodEmpresa is passed as a parameter.
				sSQL2 = sSQL2 & " AND (DtGeracao  <= " & CR77Lib.oLib.CR_FormatData(CStr(dtFimCompet), CR77LibLogin.HSIS.BDClasse)
				sSQL2 = sSQL2 & " AND DtGeracao  >= " & CR77Lib.oLib.CR_FormatData(CStr(dtIniCompet), CR77LibLogin.HSIS.BDClasse) & ")"
				sSQL2 = sSQL2 & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
				sSQL2 = sSQL2 & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

				Dim cmdSQL As New ADODB.Command
				cmdSQL.ActiveConnection = CR77LibLogin.HSIS.BDConexao
				cmdSQL.CommandType = CommandTypeEnum.adCmdText
				cmdSQL.CommandText = sSQL2
				cmdSQL.Parameters.Append(cmdSQL.CreateParameter("CodEmpresa", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(CR77LibLogin.HSIS.CodEmpresa))), CStr(CR77LibLogin.HSIS.CodEmpresa)))

				rsCAT = cmdSQL.Execute()
				' With no rows, the list stays empty after the Clear above and control goes
				' straight to cleanup.
				If rsCAT.EOF Then
					GoTo L1
				Else

					iCount = 0

					Do While Not rsCAT.EOF

						lstLista.AddItem(rsCAT.Fields("DataGeracao").Value & " - " & rsCAT.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rsCAT.Fields("NroFilial").Value, "000#"))
						rsCAT.MoveNext()

						iCount = iCount + 1

					Loop

				End If
			End If
		End If

L1:

		' rsCAT is still Nothing when the competence was rejected or not six characters long. The
		' state test also avoids closing a recordset that is not open.
		If Not rsCAT Is Nothing AndAlso (rsCAT.State And ObjectStateEnum.adStateOpen) <> 0 Then
			rsCAT.Close()
		End If
		MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
' After showing the error, Resume L1 still runs the cleanup, so the recordset is closed and the
' mouse pointer is reset.
L2:
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume L1



		Resume
	End Sub

	''' <summary>
	''' Sets every item of pList to pSel and then moves the current index to the first item. An
	''' empty list is left unchanged, apart from being hidden and shown again.
	''' </summary>
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)


		Dim I As Short

		' The list is hidden while the items change, so it is not redrawn after each one.
		pList.Visible = False

		For I = 0 To pList.ListCount - 1
			pList.Selected(I) = pSel
		Next I

		pList.Visible = True
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
	End Sub

End Class
