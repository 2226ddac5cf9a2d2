' Backs a form whose buttons hand the header grid's selected row to modal detail forms. When an
' event id has been set, activating the form reloads that event's saved competence and reselects
' the matching generation entries. A helper sums financial-record amounts for one rubric group and
' subgroup, filtered by the payrolls held in the parallel arrays declared here. Those arrays must
' be filled with matching lengths before the helper runs, and index 0 of each is never read.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77Lib
Imports CR_IntegraSoc

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1207BenPrev
	Inherits VB6Form
	
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	
	Dim FolhaAberta As Boolean
	Dim X As Short
	Dim iExclGeracao As Boolean
	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
	Dim iFilialResp As Short
	Dim idEvExcl As Boolean
	Dim dtIniValidade
	Dim iTipoMatricula As Short
	Dim lCompetIniVal As Integer
	
	''' <summary>
	''' Parallel arrays in which the same index describes one payroll; fBuscaVlrSubGrupo reads
	''' indices 1 through the upper bound of vtCodFolha.
	''' </summary>
	Dim vtCodFolha() As String
	Dim vtCompetFolha() As Integer
	Dim vtDtInicVigencia() As Object
	Dim vtDtFimVigencia() As Object
	Dim vtTpFol() As Short
	Dim vtCaracFolha() As Short
	
	Private components As System.ComponentModel.IContainer
	Public opTpApur As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public txCampo As VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public opRet As VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdTodDes As VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public cmdTodSel As VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public lstDados As VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	
	''' <summary>
	''' Setting a non-empty id makes every activation of the form reload that event through
	''' sCarregaTelaId.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Private Sub cmdProcJud_Click() Handles cmdProcJud.Click
		' Any failure, such as an empty grid or a non-numeric column 4, is skipped, and the
		' remaining assignments and the modal Show still run.
		On Error Resume Next
		
		' Columns 1, 2, 3, 4, 7 and 28 of the selected row feed the detail form's properties
		' before Show(1) opens it modally.
		f77ESOS1207ProcJud.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1207ProcJud.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1207ProcJud.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1207ProcJud.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1207ProcJud.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1207ProcJud.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1207ProcJud.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1207ProcJud.Show(1)
	End Sub
	Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click
		' Uses the same column mapping and error handling as cmdProcJud_Click, but targets a
		' different modal form.
		On Error Resume Next
		
		'Remuneração de Períodos Anteriores
		f77ESOS1207RemRecPAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1207RemRecPAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1207RemRecPAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1207RemRecPAnt.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1207RemRecPAnt.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1207RemRecPAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1207RemRecPAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 7)
		f77ESOS1207RemRecPAnt.Show(1)
	End Sub
	Private Sub Form_Activate() Handles Me.Activate
		' Activate can fire more than once, so the load repeats on each activation while an id is
		' set.
		If midEvento <> "" Then
			sCarregaTelaId()
		End If
	End Sub
	Private Sub sCarregaTelaId()
		Dim prec As ADODB.Recordset
		Dim sSql As String
		Dim i As Integer
		
		sSql = ""
		sSql = sSql & " SELECT *"
		sSql = sSql & " FROM ESO_S1207_BEN_PREV"
		' Single quotes are doubled so the id stays inside the SQL string literal.
		sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
		prec = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
		
		If Not prec.EOF Then
			'Carregando Tela
			txeCompet.Text = prec.Fields("Competencia").Value
			
			' Entries are matched by fixed positions: characters 1–10 parsed as a date, 14–21
			' against the time, and 25–28 compared numerically with the branch number. Each match
			' is selected, and earlier selections are left as they were.
			For i = 0 To lstLista.ListCount - 1
				If VB6Methods.CDate6(VB.Left(lstLista.List(i), 10)) = prec.Fields("DataGeracao").Value Then
					If (Mid(lstLista.List(i), 14, 8) = prec.Fields("HoraGeracao").Value) Then
						If Val(Mid(lstLista.List(i), 25, 4)) = prec.Fields("NroFilial").Value Then
							
							lstLista.Selected(i) = True
						End If
					End If
				End If
			Next 
		End If
		prec.Close()
		prec = Nothing
	End Sub
	
	Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		
		Dim sREC As String
		Dim pREC As ADODB.Recordset
		Dim dVlr As Double
		Dim i As Short
		
		On Error GoTo L1
		
		' Defaults to 0, so the caller gets zero when no row comes back or SUM returns NULL
		' because nothing matched.
		pVlrSG = 0
		sREC = "SELECT  sum(finValorMonetario)  AS VLR"
		sREC = sREC & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
		sREC = sREC & " WHERE finCodPessoa=" & pCodPessoa
		sREC = sREC & " AND finDataCompet =" & pCompet
		sREC = sREC & " AND grrCodGrupo = " & pGrupo
		sREC = sREC & " AND grrCodigoRubrica = finCodigoRubrica"
		sREC = sREC & " AND grrCodSubGrupo = " & pSubGrupo
		' The first payroll opens with " AND ((" and later ones add " OR (". With two payrolls the
		' result is " AND ((A) OR (B)) " once the closing parenthesis is appended. Type 2 payrolls
		' match on code and character only, ignoring validity dates.
		For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If i = 1 Then
				If vtTpFol(i) <> 2 Then
					sREC = sREC & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
				Else
					sREC = sREC & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
				End If
			Else
				If vtTpFol(i) <> 2 Then
					sREC = sREC & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(i) & ")"
				Else
					sREC = sREC & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") & "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
				End If
			End If
		Next 
		' The outer parenthesis is closed only when a payroll filter was added; with no payrolls
		' the sum covers every payroll.
		If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sREC = sREC & ") "
		End If
		pREC = CR77LibLogin.HSIS.BDConexao.Execute(sREC)
		If Not pREC.EOF Then
			dVlr = 0
			If Not IsDBNull(pREC.Fields("Vlr").Value) Then
				dVlr = CR77Lib.oLib.CR_fFormataValor(pREC.Fields("Vlr").Value)
			End If
			pVlrSG = dVlr
		End If
		fBuscaVlrSubGrupo = True
		
L0: 
		' The error path also reaches this point, where pREC may never have been assigned, hence
		' the Nothing check.
		If Not pREC Is Nothing Then
			pREC.Close()
		End If
		pREC = Nothing
		Exit Function
		
L1: 
		' The error is reported through the shared handler, the function returns False, and Resume
		' L0 still releases the recordset.
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
		fBuscaVlrSubGrupo = False
		Resume L0
	End Function
End Class
