' Lists the S-2399 remuneration batches already generated for a competence, fills the filter check
' lists and grids, and starts the XML export. sCarregaLista reads the competence from txeCompet
' and validates it. It then queries ESO_S2399_REMUN by company, competence and current eSocial
' environment, and fills lstLista with the batches, newest first. sCarregaDados fills one entry of
' lstDados per index from FILIAL, LOTACAO or TIPO_PESSOA. A row counts as marked when its grid
' cell holds a picture, which the clear buttons remove. idEvExcl switches the event-exclusion mode
' on and off.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS2399Deslig
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' Receives the return codes of the message and error display calls made in this form.
	''' </summary>
	Private X As Short
	''' <summary>
	''' Reset to False each time sCarregaLista reloads the batch list.
	''' </summary>
	Private iExclGeracao As Boolean
	''' <summary>
	''' True while event-exclusion mode is on; cmdExcluiEvento_Click flips it, and the mode shows
	''' GridHeader column 0 and enables the selection and generation buttons.
	''' </summary>
	Private idEvExcl As Boolean
	''' <summary>
	''' Indexed 0 to 2 to match the cases of sCarregaDados: branches, lotations and person types.
	''' </summary>
	Public lstDados As VB6ControlArray(Of VB6CheckedListBox)
	
	''' <summary>
	''' The competence is the six-character text of txeCompet, four digits of year followed by two
	''' of month. Month 13 is accepted even when the validator rejects it.
	''' </summary>
	Private Sub sCarregaLista()
		
		On Error GoTo Trata_Erro
		
		Dim rs As ADODB.Recordset
		Dim iIndice As Short
		Dim sSQL As String
		Dim sCompetencia As String
		Dim vDataPagto As Object = Nothing
		Dim iindice_aux, iCompAnoAux, iCompMesAux As Short
		
		' Export is disabled at the start of every reload attempt, including attempts that exit
		' early.
		cmdExportacao.Enabled = False
		
		iExclGeracao = False
		SSTab1.Tab = 0
		
		' Input of any other length exits without a message, and lstLista keeps its previous
		' contents; rs is still Nothing here, which the cleanup check at EndSub allows for.
		If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then GoTo EndSub
		
		sCompetencia = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
		' A nonzero result from the validator means the competence is invalid, but month 13 skips
		' the error message and goes on.
		If CR77Lib.oLib.CR_fValidaCompetencia((sCompetencia)) <> 0 Then
			If VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) <> "13" Then
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
				GoTo EndSub
			End If
		End If
		
		' For a regular month the last day is built, e.g. "202402" gives year 2024 and month 2; if
		' CR_fUltimoDiaMes returns 29, vDataPagto becomes "29/02/2024".
		If CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
			
			iCompAnoAux = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
			iCompMesAux = VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
			VB6Methods.Format6("01/" & VB6Methods.Format6(iCompMesAux, "0#", 0, 0) & "/" & iCompAnoAux, "dd/mm/yyyy", 0, 0)
			
			iindice_aux = CR77Lib.oLib.CR_fUltimoDiaMes((iCompMesAux), (iCompAnoAux))
			
			vDataPagto = VB6Methods.Format6(iindice_aux & "/" & VB6Methods.Format6(iCompMesAux, "0#", 0, 0) & "/" & iCompAnoAux, "dd/mm/yyyy", 0, 0)
		End If
		
		If CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
			sSQL = sSQL & " AND Competencia = " & Year(vDataPagto) & VB6Methods.Format6(Month(vDataPagto), "0#", 0, 0)
		Else
			sSQL = sSQL & " AND Competencia = " & VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
		End If
		
		' Rebuilds the grid before lstLista is cleared and refilled.
		Call sMontaGrid()
		
		lstLista.Clear()
		
		sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
		sSQL = sSQL & " FROM ESO_S2399_REMUN"
		
		' Single quotes in the company code are doubled so the literal stays closed.
		sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
		
		' A regular month gives Year and two-digit Month of vDataPagto, e.g. 202402; month 13
		' gives the year followed by 13, e.g. 202313.
		If CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
			sSQL = sSQL & " AND Competencia = " & Year(vDataPagto) & VB6Methods.Format6(Month(vDataPagto), "0#", 0, 0)
		Else
			sSQL = sSQL & " AND Competencia = " & CInt(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) & 13
		End If
		
		' Only batches generated for the current eSocial environment type are listed.
		sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		
		' Newest generation comes first in lstLista.
		sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
		If rs.EOF Then GoTo EndSub
		
		iIndice = 0
		Do While Not rs.EOF
			
			' Each item reads date - time - branch, with the branch padded to four digits, so
			' branch 7 shows as 0007.
			lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
			
			rs.MoveNext()
			iIndice = iIndice + 1
		Loop 
		
' Shared exit for the normal path, the early exits and the error path; the recordset is closed
' only when it exists and is open.
EndSub: 
		If Not rs Is Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
		rs = Nothing
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Trata_Erro: 
		' After the error is shown, control goes on to the cleanup at EndSub, so the mouse pointer
		' is restored.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume EndSub
		Resume 
	End Sub
	
	''' <summary>
	''' On an empty list the loop does nothing and ListIndex is not touched.
	''' </summary>
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, pSel As Boolean)
		'   Usada para Marcar/Desmarcar todos os itens de uma caixa de listagem
		'   Parâmetros: pList  -  Nome da caixa que terá seus items marcados ou desmarcados
		'               pSel   -  Deve ser TRUE ou FALSE
		Dim iIndice As Short
		
		' Hidden while looping so the list is not repainted for each item.
		pList.Visible = False
		For iIndice = 0 To pList.ListCount - 1
			pList.Selected(iIndice) = pSel
		Next 
		pList.Visible = True
		
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If
	End Sub
	
	''' <summary>
	''' Sets 37 columns, indices 0 to 36, so GridHeader needs at least that many. Most are centred
	''' at the bottom, 6, 20, 23, 26, 28, 33 and 36 are left-aligned, and 34 is right-aligned and
	''' centred vertically.
	''' </summary>
	Public Sub sAlinhaCamposDetalhe()
		
		GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		GridHeader.ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
		GridHeader.ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
		GridHeader.ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		
	End Sub
	
	''' <summary>
	''' Any pIndex other than 0, 1 or 2 runs no query and leaves rs as Nothing, which ExitP checks
	''' for before closing.
	''' </summary>
	Private Sub sCarregaDados(ByVal pIndex As Short)
		
		Dim rs As ADODB.Recordset
		
		On Error GoTo Erro_Verifica
		
		Dim vMsg As Short
		Dim sSQL As String
		
		sSQL = ""
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case pIndex
			Case 0
				sSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				sSQL = sSQL & " FROM " & "FILIAL"
				sSQL = sSQL & " WHERE "
				sSQL = sSQL & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "filCodEmpresa ASC, filNroFilial ASC"
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
				
				lstDados(pIndex).Clear()
				Do While Not rs.EOF
					' Branch numbers are right-justified with zeros to four places; ItemData keeps
					' the numeric branch so the selection can be read without parsing the text.
					lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
					lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
					rs.MoveNext()
				Loop 
			Case 1
				sSQL = "SELECT lotCodLotacao, lotDenominacao"
				sSQL = sSQL & " FROM " & "LOTACAO"
				sSQL = sSQL & " WHERE "
				' Lotations are filtered by CR77Lib.P_EmpLotac rather than by the login company.
				sSQL = sSQL & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
				sSQL = sSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
				
				lstDados(pIndex).Clear()
				Do While Not rs.EOF
					' The code is padded or cut to 17 characters so the denominations line up.
					lstDados(pIndex).AddItem(VB.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
					rs.MoveNext()
				Loop 
			Case 2
				sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSQL = sSQL & " FROM " & "TIPO_PESSOA"
				sSQL = sSQL & " WHERE "
				' Only person types that take part in eSocial, with tppESTipoVinculo 2 and
				' tppESTpRegimePrev 1, are listed.
				sSQL = sSQL & " tppESParticipaESocial = 1"
				sSQL = sSQL & " AND tppESTipoVinculo = 2"
				sSQL = sSQL & " AND (tppESTpRegimePrev = 1)"
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "tppCodTipoPessoa ASC"
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
				
				lstDados(pIndex).Clear()
				Do While Not rs.EOF
					lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
					rs.MoveNext()
				Loop 
		End Select
		
ExitP: 
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Erro_Verifica: 
		vMsg = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		' A result of 5 resumes at the statement after the failing one; any other result goes to
		' cleanup.
		If vMsg = 5 Then
			Resume Next
		Else
			Resume ExitP
		End If
		
	End Sub
	
	
	''' <summary>
	''' Loads the S-5001 returns for S-2399 into GridHeader through the shared routine, which
	''' receives the numeric arguments as given.
	''' </summary>
	Private Sub cmd5001_Click() Handles cmd5001.Click
		'5001
		Call CR77Lib.pCarregaTempRetorno("S-2399", "S-5001", GridHeader, 36, 3, 4, 5, 7, 26, 21, 4, 24, 25)
	End Sub
	
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		Dim iSeleciona As Short
		
		' Row 0 is the header and is skipped. Only rows with a value in column 1 lose the picture
		' in column 0. The grid is left on the last row visited.
		For iSeleciona = 1 To GridHeader.Rows - 1
			GridHeader.Row = iSeleciona
			GridHeader.Col = 1
			If GridHeader.Text <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			End If
		Next 
	End Sub
	
	Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
		Dim iSeleciona As Short
		
		' Same clearing for grCot, but the row is tested on column 0 and the picture is removed
		' from column 2.
		For iSeleciona = 1 To grCot.Rows - 1
			grCot.Row = iSeleciona
			grCot.Col = 0
			If grCot.Text <> "" Then
				grCot.Col = 2
				grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Hiding column 0 with width 0 also hides the marks, and the selection buttons are disabled
	''' along with it.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		If idEvExcl = True Then
			GridHeader.ColWidth(0) = 0
			cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
			GridHeader.ColWidth(0) = 500
			cmdSelecionaTodos.Enabled = True
			cmdDesmarcaTodos.Enabled = True
			cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
	End Sub
	
	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
		' Without the execute privilege the click does nothing here and pGeraXML2399 is not
		' called.
		If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.PrivExecuta, 0) = True Then
			Call pGeraXML2399()
		End If
	End Sub
End Class
