' Form behind an S-1200 remuneration screen; the code shown loads stored data and supports the
' value calculation. sCarregaRubricasDepara fills vtRubDepara from RUBRICA with each flagged
' rubric's mapped pair, and fVerifDepara looks a rubric up in that array. Setting CR_IdEvento
' makes Form_Activate load one stored ESO_S1200_REMUN event into the list and disable four
' buttons. fBuscaVlrSubGrupo sums a person's financial values for one competence and rubric
' group/subgroup, limited to the sheets held in the parallel vtCodFolha, vtTpFol,
' vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha arrays, which must be filled first and share
' the same indexes starting at 1.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class f77ESOS1200RemunRGPS
Inherits VBLibrary.VB6Form
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	
	Dim vtDtInicVigencia() As Object
	Dim vtDtFimVigencia() As Object
	''' <summary>
	''' A value of 2 makes fBuscaVlrSubGrupo match that sheet by code and characteristic only,
	''' ignoring the validity dates.
	''' </summary>
	Dim vtTpFol() As Short
	Dim vtCaracFolha() As Short
	
	Dim iGrpRubMVinc As Short
	Dim iCmpUsrMVinc As Short
	
	Dim iMetodoRateio As Short
	
	Dim FolhaAberta As Boolean
	Dim idUtlFichaRateio As Short
	
	Dim X As Short
	
	Dim iExclGeracao As Boolean
	
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
	
	Dim iFilialResp As Short
	Dim idEvExcl As Boolean
	Dim dtIniValidade As Object
	
	Dim iTipoMatricula As Short
	
	Dim idRubDiasTrabCI As Short
	Dim idRubDiasTrabAv As Short
	
	Dim lCompetIniVal As Integer
	
	Dim iOrigLotacTrib As Short
	
	Dim vtCodPessoa() As Integer
	Dim vtNroFilial() As Short
	Dim vtCodLotac() As String
	Dim vtTpPessoa() As String
	
	''' <summary>
	''' Uses indexes from 1; slot 0 is an unused placeholder left by ReDim vtRubDepara(0).
	''' </summary>
	Dim vtRubDepara() As TD_RubDepara
	
	'Exigido pelo Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	
	''' <summary>
	''' Both outputs are zeroed first, so an unmatched rubric returns False with 0/0. When a rubric
	''' appears more than once, the first match wins.
	''' </summary>
	Function fVerifDepara(ByVal pCodRub As Short, ByRef pCodRubProv As Short, ByRef pCodRubDesc As Short) As Boolean
		On Error GoTo L1
		Dim i As Short
		
		
		pCodRubProv = 0
		pCodRubDesc = 0
		
		fVerifDepara = False
		
		' Starts at 1 to skip the placeholder slot; with no mapped rubrics the upper bound is 0
		' and the loop does not run.
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtRubDepara, 1)
			If vtRubDepara(i).RubOrig = pCodRub Then
				pCodRubProv = vtRubDepara(i).RubProv
				pCodRubDesc = vtRubDepara(i).RubDesc
				fVerifDepara = True
				Exit For
			End If
		Next 
		
L0: 
		Exit Function
L1: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Depara")
		' On error it returns False, and the outputs keep whatever was already assigned to them.
		fVerifDepara = False
		Resume L0
	End Function
	
	Private Sub sCarregaRubricasDepara()
		On Error GoTo L0
		
		Dim i As Short
		
		Dim sSQL As String
		Dim rs As ADODB.Recordset
		
		sSQL = "SELECT * FROM RUBRICA "
		
		' Resets the array before the query, so no flagged rubrics leaves only the placeholder.
		ReDim vtRubDepara(0)
		
		sSQL = sSQL & " WHERE rubCodEmpresa='" & Replace(CR77Lib.P_EmpRubrica, "'", "''") & "'"
		sSQL = sSQL & " AND (rubRubDepara is not null and rubRubDepara=1)"
		sSQL = sSQL & " ORDER BY rubCodigoRubrica ASC"
		
		rs = ZENTATRA.BDConexao.Execute(sSQL)
		
		If rs.EOF = True Then
			rs.Close()
			Exit Sub
		End If
		
		Do While rs.EOF = False
			
			
			' i is a Short, so more than 32767 rows overflows and goes to the error handler.
			i = i + 1
			ReDim Preserve vtRubDepara(i)
			
			vtRubDepara(i).RubOrig = rs.Fields("rubCodigoRubrica").Value
			' Prefixing "0" turns a null column into 0 instead of raising; for example "0" & 12
			' gives "012", stored as 12.
			vtRubDepara(i).RubProv = 0 & rs.Fields("rubCodRubProv").Value
			vtRubDepara(i).RubDesc = 0 & rs.Fields("rubCodRUbDesc").Value
			
			
			rs.MoveNext()
		Loop 
		
		rs.Close()
		Exit Sub
		
L0: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carrega Rubricas Depara", 0)
		' rs is still Nothing if Execute failed before any assignment.
		If Not rs Is Nothing Then
			If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		End If
	End Sub
	
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	Private Sub cmd5003_Click() Handles cmd5003.Click
		
		CR77Lib.pCarregaTempRetorno("S-1200", "S-5003", GridHeader, 41, 3, 4, 5, 7, 28, 21, 22, 26, 27)
		
	End Sub
	
	Private Sub Form_Activate() Handles Me.Activate
		' Runs on every activation, so the stored event is reloaded each time the form regains
		' focus.
		If midEvento <> "" Then
			sCarregaTelaId()
		End If
	End Sub
	
	Private Sub sCarregaTelaId()
		Dim sSQL As String
		Dim rs As ADODB.Recordset
		Dim iIndex As Integer
		
		sSQL = ""
		
		sSQL = sSQL & " SELECT *"
		sSQL = sSQL & " FROM ESO_S1200_REMUN"
		sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		
		rs = ZENTATRA.BDConexao.Execute(sSQL)
		
		If rs.EOF = False Then
			
			txeCompet.Text = rs.Fields("Competencia").Value
			
			lstLista.Clear()
			lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
			' iIndex is never assigned and stays 0, which selects the single item just added after
			' Clear.
			lstLista.Selected(iIndex) = True
			
			cmdOutrosVinc.Enabled = False
			cmdProcJud.Enabled = False
			cmdRemPerApur.Enabled = False
			cmdRemPerAnt.Enabled = False
		End If
		
		' This close is unconditional; rs is closed whether or not a row was found.
		rs.Close()
	End Sub
	
	Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		On Error GoTo L1
		Dim sSql As String
		Dim RS As ADODB.Recordset
		Dim i As Short
		Dim dVlr As Double
		
		sSql = ""
		
		' Starting at 0 means a failed query or a NULL sum still leaves a defined result.
		pVlrSG = 0
		
		sSql = "SELECT " & " sum(finValorMonetario) " & " AS VLR"
		
		sSql = sSql & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		
		sSql = sSql & " WHERE finCodPessoa=" & pCodPessoa
		sSql = sSql & " AND finDataCompet =" & pCompet
		
		sSql = sSql & " AND grrCodGrupo = " & pGrupo
		sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"
		sSql = sSql & " AND grrCodSubGrupo = " & pSubGrupo
		
		
		' The first sheet opens "AND ((" and each later one adds " OR (", giving, for two sheets,
		' AND ((A) OR (B)). With no sheets loaded, no sheet filter is added.
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If i = 1 Then
				
				' Type 2 leaves out the validity-date conditions.
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "'" & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), ZENTATRA.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), ZENTATRA.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
					
				Else
					
					
					sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
				End If
			Else 
				
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "'" & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), ZENTATRA.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), ZENTATRA.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
				Else
					
					sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
				End If
				
			End If
		Next 
		
		' Closes the outer parenthesis only when the loop added at least one sheet, which keeps
		' the SQL balanced.
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sSql = sSql & ") "
		End If
		
		RS = ZENTATRA.BDConexao.Execute(sSql)
		
		
		' SUM returns one row even when nothing matches, with a NULL value, which is why the null
		' check follows.
		If Not RS.EOF Then
			
			dVlr = 0
			If Not IsDbNull(RS.Fields("Vlr").Value) Then
				dVlr = CR77Lib.oLib.CR_fFormataValor(RS.Fields("Vlr").Value)
			End If
			pVlrSG = dVlr
		End If
		
		
		fBuscaVlrSubGrupo = True
		
L0: 
		' RS is Nothing when Execute failed, so it is closed only if it was created.
		If Not RS Is Nothing Then
			RS.Close()
		End If
		RS = Nothing
		Exit Function
L1: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
		fBuscaVlrSubGrupo = False
		Resume L0
	End Function
End Class
