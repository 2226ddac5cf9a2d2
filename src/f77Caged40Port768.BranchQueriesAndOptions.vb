' Holds the per-run state of this form and the lookups that fill it from the database, plus
' handlers that switch form controls on and off. fPesqPrCagEmp loads company parameters 15 to 18
' first, because fPesqFil reads tipo_inscr when opTpProc(0) is set. fPesqFil and fPesqPrCagFil
' then load one branch's registration, address, phone and declaration parameters into the shared
' fields. Both lookups start from sCodEmp and, when chkProcUnif is checked, retry with the codes
' in tbEmpUnif. Each lookup returns 0 on success or -1 after showing a message, and always closes
' its recordset through the Fim label.
Option Strict Off
Option Explicit On

Partial Friend Class f77Caged40Port768
	Inherits VBLibrary.VB6Form
	
	Dim oHstExameCAGED As New o77RglHstExmCaged
	Dim sCBO As String = ""
	Dim lsDtCompet As String = ""
	Dim Sql As String = ""
	Dim vrOcorrencia As String = ""
	'V.1.03
	Dim tipo_inscr As String = ""
	''' <summary>
	''' These strings are shared outputs: fPesqPrCagEmp fills tipo_inscr to emprPeqMicro, fPesqFil
	''' fills the registration, name, address and phone fields, and fPesqPrCagFil fills prim_declar,
	''' ult_declar, cod_ativ and alt_ender.
	''' </summary>
	Dim filial_conv As String = ""
	Dim inscr_filial_conv As String = ""
	Dim nro_conv As String = ""
	Dim emprPeqMicro As String = ""
	Dim NomeFilial As String = ""
	Dim tipoFilial As String = ""
	Dim inscr_empr As String = ""
	Dim prim_declar As String = ""
	Dim cod_ativ As String = ""
	Dim ult_declar As String = ""
	Dim alt_ender As String = ""
	Dim rua As String = ""
	Dim numero As String = ""
	Dim complem As String = ""
	Dim bairro As String = ""
	Dim cidade As String = ""
	Dim estado As String = ""
	Dim cep As String = ""
	Dim dddtelef As String = ""
	Dim nroTelef As String = ""
	Dim ramalTelef As String = ""

	Dim RegA As New TD_Caged40_A
	Dim RegB As New TD_Caged40_B
	Dim RegC As New TD_Caged40_CPortExmToxic

	Dim RegAtx As String = ""
	Dim RegBtx As String = ""
	Dim RegCTx As String = ""

	Dim sCodEmpUnif As String = ""
	''' <summary>
	''' Fixed at 10000 entries, indexes 0 to 9999.
	''' </summary>
	Dim tbFilProc(9999) As Short
	Dim sListaEmp As String = ""
	''' <summary>
	''' Company code that every lookup in this file queries first.
	''' </summary>
	Dim sCodEmp As String = ""

	Dim Report1 As New CRRelMgr80.CRGerenciadorRelatorios
	Dim vrTipoDefic As String = ""

	''' <summary>
	''' pTpFl = 1 writes the registration to inscr_filial_conv and also splits the phone; any other
	''' value writes inscr_empr and leaves the phone fields blank.
	''' </summary>
	Private Function fPesqFil(ByVal pTpFl As Short, ByVal pNroFilial As Short) As Short
		Dim sSql As String = ""
		Dim lRc, i As Short
		Dim RsFil As ADODB.Recordset
		Dim lsTel As String = ""
		Dim lsCodEmp As String = ""

		On Error GoTo VB6Added77
		' Blanks the address and phone fields before the query, so a failed lookup leaves no
		' values from the previous branch. inscr_filial_conv and inscr_empr are not blanked here.
		NomeFilial = ""
		tipoFilial = ""
		rua = ""
		numero = ""
		complem = ""
		bairro = ""
		cidade = ""
		estado = ""
		cep = ""
		dddtelef = ""
		nroTelef = ""
		ramalTelef = ""
		lsCodEmp = sCodEmp
		i = 0
Ler_Filial: 
		sSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(lsCodEmp, "'", "''") & "'"
		sSql = sSql & " AND filNroFilial = " & CStr(pNroFilial)
		RsFil = HSIS.BDConexao.Execute(sSql)
		If RsFil.EOF Then
			' With pTpFl = 1, a missing branch fails at once with message 378, without trying the
			' unified company codes.
			If pTpFl = 1 Then
				lRc = oErr.CR_Msg(378, 16, "Crítica")
				fPesqFil = -1
				GoTo Fim
			End If
			If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
				VBLibrary.VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " & pTpFl & " " & lsCodEmp & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
				fPesqFil = -1
				GoTo Fim
			Else
				' Each pass advances i by one, switches to the next code in tbEmpUnif and jumps
				' back to the query, which leaves the loop early. Once i passes the array's upper
				' bound, the body is skipped and the branch is reported as missing.
				For i = i + 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmpUnif, 1)
					lsCodEmp = tbEmpUnif(i)
					RsFil.Close()
					GoTo Ler_Filial
				Next i
				VBLibrary.VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " & pTpFl & " " & lsCodEmp & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
				fPesqFil = -1
				GoTo Fim
			End If
		End If
		' With opTpProc(0) set, the column depends on tipo_inscr from fPesqPrCagEmp: "1" reads
		' filCGCCompleto and any other value reads filCEINumero. The other mode prefers a nonblank
		' CGC and records the choice in tipoFilial ("1" for CGC, "2" for CEI).
		If opTpProc(0).Value Then
			If tipo_inscr = "1" Then
				If pTpFl = 1 Then
					inscr_filial_conv = RsFil.Fields("filCGCCompleto").Value
				Else
					inscr_empr = RsFil.Fields("filCGCCompleto").Value
				End If
			Else
				If pTpFl = 1 Then
					inscr_filial_conv = RsFil.Fields("filCEINumero").Value
				Else
					inscr_empr = RsFil.Fields("filCEINumero").Value
				End If
			End If
		Else
			If Not IsDBNull(RsFil.Fields("filCGCCompleto").Value) Then
				If Trim(RsFil.Fields("filCGCCompleto").Value) <> "" Then
					If pTpFl = 1 Then
						inscr_filial_conv = RsFil.Fields("filCGCCompleto").Value
					Else
						inscr_empr = RsFil.Fields("filCGCCompleto").Value
					End If
					tipoFilial = "1"
				Else
					If pTpFl = 1 Then
						inscr_filial_conv = RsFil.Fields("filCEINumero").Value
					Else
						inscr_empr = RsFil.Fields("filCEINumero").Value
					End If
					tipoFilial = "2"
				End If
			Else
				If pTpFl = 1 Then
					inscr_filial_conv = RsFil.Fields("filCEINumero").Value
				Else
					inscr_empr = RsFil.Fields("filCEINumero").Value
				End If
				tipoFilial = "2"
			End If
		End If
		NomeFilial = Trim(RsFil.Fields("filNomeFilial").Value)
		' The street line is the lookup result for the street-type code, a space, and the street
		' name.
		rua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & RsFil.Fields("filCodTipoLogradouro").Value, 0)
		rua = rua & " " & RsFil.Fields("filEndRua").Value
		numero = "" & RsFil.Fields("filEndNumero").Value
		complem = "" & RsFil.Fields("filEndComplem").Value
		bairro = "" & RsFil.Fields("filEndBairro").Value
		cidade = "" & RsFil.Fields("filEndCidade").Value
		estado = "" & RsFil.Fields("filEndEstado").Value
		cep = "" & RsFil.Fields("filEndCEP").Value
		ramalTelef = "" & RsFil.Fields("filRamal").Value
		lsTel = "" & RsFil.Fields("filTelefone").Value
		If pTpFl = 1 Then
			' The phone must be "area-number" with numeric text on both sides of the first hyphen.
			' For example, "11-55551234" gives i = 3, dddtelef = "11" and nroTelef = "55551234".
			i = InStr(lsTel, "-")
			If i = 0 Then
				lRc = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsCodEmp & "/" & pNroFilial)
				fPesqFil = -1
				GoTo Fim
			End If
			If Not VBLibrary.VB6Methods.IsNumeric6(Mid(lsTel, 1, i - 1)) Then
				lRc = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsCodEmp & "/" & pNroFilial)
				fPesqFil = -1
				GoTo Fim
			End If
			If Not VBLibrary.VB6Methods.IsNumeric6(Mid(lsTel, i + 1, VBLibrary.VB6Methods.Len6(lsTel))) Then
				lRc = oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " & lsCodEmp & "/" & pNroFilial)
				fPesqFil = -1
				GoTo Fim
			End If
			dddtelef = Mid(lsTel, 1, i - 1)
			nroTelef = Mid(lsTel, i + 1, VBLibrary.VB6Methods.Len6(lsTel))
		End If
		fPesqFil = 0
Fim: 
		If Not RsFil Is Nothing Then
			RsFil.Close()
		End If
		RsFil = Nothing
		sSql = ""
		Exit Function
VB6Added77: 
		' CR_TrataErros decides the outcome: 4 retries the failing statement, 5 skips it, and
		' anything else returns -1 through Fim.
		lRc = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CAGED")
		Select Case lRc
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fPesqFil = -1
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Loads company parameters with sequence 15 to 18 for sCodEmp. Rows missing from the table
	''' leave the matching field blank.
	''' </summary>
	Private Function fPesqPrCagEmp() As Short
		Dim sSql As String = ""
		Dim brc As Short
		Dim RsParEmp As ADODB.Recordset
		
		On Error GoTo VB6Added79
		tipo_inscr = ""
		filial_conv = ""
		nro_conv = ""
		emprPeqMicro = ""
Ler_Par_Emp_CAGED: 
		sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sSql = sSql & " AND parEmpNroSequencial > 14 AND parEmpNroSequencial < 19"
		RsParEmp = HSIS.BDConexao.Execute(sSql)
		Do While Not RsParEmp.EOF
			Select Case RsParEmp.Fields("parEmpNroSequencial").Value
				Case 15
					tipo_inscr = Trim(RsParEmp.Fields("parEmpConteudoParam").Value) & ""
				Case 16
					filial_conv = Trim(RsParEmp.Fields("parEmpConteudoParam").Value) & ""
				Case 17
					nro_conv = Trim(RsParEmp.Fields("parEmpConteudoParam").Value) & ""
				Case 18
					emprPeqMicro = Trim(RsParEmp.Fields("parEmpConteudoParam").Value) & ""
			End Select
			RsParEmp.MoveNext()
		Loop 
		
		' Parameters 15, 16 and 18 are required, but 17 (nro_conv) may be blank.
		If tipo_inscr = "" Or filial_conv = "" Or emprPeqMicro = "" Then
			brc = oErr.CR_Msg(265, 16, "CAGED")
			fPesqPrCagEmp = -1
			GoTo Fim
		End If
		fPesqPrCagEmp = 0
Fim: 
		If Not RsParEmp Is Nothing Then
			RsParEmp.Close()
		End If
		RsParEmp = Nothing
		sSql = ""
		Exit Function
		
VB6Added79: 
		brc = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CAGED")
		Select Case brc
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fPesqPrCagEmp = -1
		Resume Fim
		
	End Function
	
	''' <summary>
	''' Loads parameters 10 to 13 of one branch. All four must be numeric, or message 266 is shown.
	''' </summary>
	Private Function fPesqPrCagFil(ByVal pNroFilial As Integer) As Short
		Dim sSql As String = ""
		Dim brc, i As Short
		Dim RsParFil As ADODB.Recordset
		Dim lsCodEmp As String = ""

		On Error GoTo VB6Added80
		prim_declar = ""
		ult_declar = ""
		alt_ender = ""
		cod_ativ = ""
		lsCodEmp = sCodEmp

		i = 0
Ler_Par_Fil_CAGED: 
		sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(lsCodEmp, "'", "''") & "'"
		sSql = sSql & " AND parFilNroFilial = " & pNroFilial
		sSql = sSql & " AND parFilNroSequencial > 9 AND parFilNroSequencial < 14"
		RsParFil = HSIS.BDConexao.Execute(sSql)
		' With chkProcUnif unchecked, an empty result falls through to the numeric check with all
		' four values still blank.
		If RsParFil.EOF Then
			If chkProcUnif.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
				' Uses the same retry as fPesqFil: each pass tries the next tbEmpUnif code until
				' one returns rows or the array runs out.
				For i = i + 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmpUnif, 1)
					lsCodEmp = tbEmpUnif(i)
					RsParFil.Close()
					GoTo Ler_Par_Fil_CAGED
				Next i
				VBLibrary.VB6Methods.MsgBox6("Parâmetros de Filial inexistentes! CAGED - PesquisaParFilial  " & lsCodEmp & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
				fPesqPrCagFil = -1
				GoTo Fim
			End If
		End If
		Do While Not RsParFil.EOF
			Select Case RsParFil.Fields("ParFilNroSequencial").Value
				Case 10
					prim_declar = Trim(RsParFil.Fields("parFilConteudoParam").Value) & ""
				Case 11
					ult_declar = Trim(RsParFil.Fields("parFilConteudoParam").Value) & ""
				Case 12
					alt_ender = Trim(RsParFil.Fields("parFilConteudoParam").Value) & ""
				Case 13
					cod_ativ = Trim(RsParFil.Fields("parFilConteudoParam").Value) & ""
			End Select
			RsParFil.MoveNext()
		Loop 
		If Not VBLibrary.VB6Methods.IsNumeric6(prim_declar) Or Not VBLibrary.VB6Methods.IsNumeric6(ult_declar) Or Not VBLibrary.VB6Methods.IsNumeric6(alt_ender) Or Not VBLibrary.VB6Methods.IsNumeric6(cod_ativ) Then
			brc = oErr.CR_Msg(266, 16, "CAGED")
			fPesqPrCagFil = -1
		Else
			fPesqPrCagFil = 0
		End If
Fim: 
		If Not RsParFil Is Nothing Then
			RsParFil.Close()
		End If
		RsParFil = Nothing
		sSql = ""
		Exit Function
		
VB6Added80: 
		brc = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CAGED")
		Select Case brc
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fPesqPrCagFil = -1
		Resume Fim
	End Function
	
	Private Sub lstTpPes_Click() Handles lstTpPes.Click
		
	End Sub
	
	''' <summary>
	''' pModo 0 lists type 1 of tppTipoFisJur, 2 lists every type, and 4 also requires
	''' tppPesFisCadastro = 1. Items are added after whatever the list already holds.
	''' </summary>
	Private Sub sCarregaTpPess(ByRef pLstTpPess As VBLibrary.VB6ListBox, ByRef pModo As Short)
		Dim sSql As String = ""
		Dim RsTpPess As ADODB.Recordset
		Dim i As Short
		
		On Error GoTo VB6Added81
		Select Case pModo
			Case 0
				sSql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"
			Case 2
				sSql = "SELECT * FROM TIPO_PESSOA" '#enq-todos
			Case 4
				sSql = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"
		End Select
		RsTpPess = HSIS.BDConexao.Execute(sSql)
		i = 0
		' vtTpPess ends with an upper bound equal to the number of rows added, but this loop does
		' not fill its elements.
		ReDim vtTpPess(0)
		
		Do While Not RsTpPess.EOF
			pLstTpPess.AddItem(RsTpPess.Fields("tppCodTipoPessoa").Value & "-" & RsTpPess.Fields("tppDenominacao").Value, -1)
			i = i + 1
			ReDim Preserve vtTpPess(i)
			RsTpPess.MoveNext()
		Loop 
Fim: 
		If Not RsTpPess Is Nothing Then
			RsTpPess.Close()
		End If
		RsTpPess = Nothing
		Exit Sub
		
VB6Added81: 
		' Unlike the lookups, this routine gives no retry or skip; it always goes to Fim.
		Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "CAGED")
		Resume Fim
	End Sub
	
	''' <summary>
	''' Index follows the opAprRem control array, where index 0 is opAprRem_001. That choice clears
	''' and disables the gratification checkbox, and the other option only enables it again.
	''' </summary>
	Private Sub opAprRem_Click(ByRef Index As Short)
		
		If Index = 0 Then
			chkBuscaGratificacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			chkBuscaGratificacao.Enabled = False
		Else
			chkBuscaGratificacao.Enabled = True
		End If
		
	End Sub
	
	Private Sub opGeracao_Click(ByRef Index As Short)
		
		' Index 0, which is opGeracao_001 in the control array, enables the date range and frame
		' and selects the first optSegDesemp option. The other choice clears the dates and both
		' options so no stale range stays.
		If Index = 0 Then
			txeDataInicio.Enabled = True
			txeDataFinal.Enabled = True
			frmCAGED2.Enabled = True
			optSegDesemp(0).Value = True
		Else
			txeDataInicio.Text = ""
			txeDataFinal.Text = ""
			txeDataInicio.Enabled = False
			txeDataFinal.Enabled = False
			frmCAGED2.Enabled = False
			optSegDesemp(0).Value = False
			optSegDesemp(1).Value = False
		End If
	End Sub
	
	Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
		
		' A blank competence resets llCompetencia to 0 and lsDtCompet to an empty string.
		' Otherwise both take the same text value.
		If CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet) <> "" Then
			llCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
			lsDtCompet = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
		Else
			llCompetencia = 0
			lsDtCompet = ""
		End If
    End Sub

    ''' <summary>
    ''' Auto-sizing is switched on only after the form is shown, so the form grows or shrinks to fit
    ''' its controls from then on.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

	''' <summary>
	''' Builds the designer controls and then the control arrays that the Index handlers rely on.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		optSegDesemp = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optSegDesemp_000, optSegDesemp_001})
		opGeracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opGeracao_001, opGeracao_000})
		opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpProc_000, opTpProc_001})
		opAprRem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opAprRem_001, opAprRem_000})
		MyBase.ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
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
End Class
