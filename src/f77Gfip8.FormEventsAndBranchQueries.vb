' Handles this form's toolbar, select-all, load and unload events, and looks up company and branch
' parameters from the database into form-level variables for later use. Form_Load creates the data
' objects on the shared HSIS connection, fills the lists and grid, and raises a shared counter
' that Form_Unload lowers again. The lookup functions clear their output variables first, then
' return 0 on success and -1 on failure. When unified processing is checked, they also search the
' companies in tbEmpUnif. Errors go through CR_TrataErros: a result of 4 retries the failing
' statement, 5 continues after it, and anything else returns -1 through the cleanup label.
Option Strict Off
Option Explicit On
Imports VBLibrary
Partial Friend Class f77Gfip8
	Inherits VB6Form

	''' <summary>
	''' Selects every entry in LstGRPS. The list is hidden while the loop runs and shown again
	''' afterwards, so it is redrawn once rather than after each selection.
	''' </summary>
	Private Sub cmdSelGRPSTodos_Click() Handles cmdSelGRPSTodos.Click
		Dim i As Short
        LstGRPS.Visible = False
        ' With an empty list the upper bound is -1, so the loop body does not run.
        For i = 0 To LstGRPS.ListCount - 1
            LstGRPS.set_Selected(CInt(i), True)
        Next 
        LstGRPS.Visible = True
    End Sub
	
	''' <summary>
	''' Only the "SAI" key has an action, which closes the form. Any other key falls through to
	''' Saida, which restores the default mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Trata_Erro
		
		
		
		Select Case Button.Key
			
			
			Case "SAI"
				Me.Close()
				Exit Sub
			
			
		End Select
		
Saida: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
' The error is shown through CR_ExibeErros, and control resumes at Saida so the pointer is still
' reset.
Trata_Erro: 
		Dim MsgErro As Short
		MsgErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume Saida
		
	End Sub
	
	
	Private Sub Form_Load() Handles MyBase.Load
		CR77Lib.setaHelpContextID(Me)
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 45
		Me.Left = 45
		
		' I_ProcGeracaoAtivo goes up here and down in Form_Unload, so each load must be matched by
		' one unload.
		I_ProcGeracaoAtivo = I_ProcGeracaoAtivo + 1
		
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		
		CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
		
		
		CRTBAR1.CR_MostraTitulo(False)
		CRTBAR1.CR_SetBarra("0")
		
		
		' Menu option 8 stays disabled while this form is open; Form_Unload enables it again.
		MDIPrevSocial.mnuOperOpc(8).Enabled = False
		
        IdInicio = 0
        'Tabelas utilizadas pelo sefip
		oRmgOcor = New oRemagOcorr
		' Each data object gets the same connection and database class from HSIS.
		With oRmgOcor
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		oRmgTrab = New oRemagTrab
		With oRmgTrab
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		
		oRmgLog = New oRemagLog
		With oRmgLog
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		oSefip = New oSefip
		With oSefip
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		
		' chkGlobal can be used only when CR_Restricao is 0.
		If oSegMgr.CR_Restricao = 0 Then
            chkGlobal.Enabled = True
        Else
            chkGlobal.Enabled = False
        End If
		' sCodEmp must be set before the list loaders and lookup functions run, because they use
		' it in their queries.
		sCodEmp = HSIS.CodEmpresa
		
		sListaFilial()
		sListaLotacao()
		sListaGRPS()
		lbCodRec.Caption = ""
		
		With grCot
			
			' The column count and widths are set before sMontaCabec writes the headers.
			.Cols = 8
			
			' The row count comes from the grid height in units of 230. For example, a height of
			' 2300 gives 10 rows, and CInt rounds any fraction.
			.Rows = CInt(grCot.Height / 230)
			
			.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			
			.set_ColWidth(0, 750)
			.set_ColWidth(1, 3100)
			.set_ColWidth(2, 625)
			.set_ColWidth(3, 875)
			.set_ColWidth(4, 1000)
			.set_ColWidth(5, 1245)
			.set_ColWidth(6, 1245)
			.set_ColWidth(7, 895)
			
		End With
		
		sMontaCabec()
		
		
		Call sCarregaCdRec(lstCdRec)
		
		' If the branch-group combo cannot be loaded, message 260 is shown and cmdGeraSefip is
		' disabled. The form still stays open.
		If fCarregaGrpFilSefip(cbGrpFil) = -1 Then
            CR77Lib.oErr.CR_Msg(260, 16, "Crítica")
            cmdGeraSefip.Enabled = False

        End If

	End Sub
	
	
	''' <summary>
	''' On Error Resume Next lets every cleanup step run even if one fails, so the menu is
	''' re-enabled and the counter is still decremented.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		On Error Resume Next
		
		MDIPrevSocial.mnuOperOpc(8).Enabled = True
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		ChDrive((HSIS.Drive))
		
		dsetmte = Nothing
		dsetrml = Nothing
		dsetrmo = Nothing
		dsetpff = Nothing
		Report1 = Nothing
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		
		I_ProcGeracaoAtivo = I_ProcGeracaoAtivo - 1
		
	End Sub
	
	
	''' <summary>
	''' Looks up one branch, first for sCodEmp. When pTpFl is 1, the registration number goes to
	''' inscr_empr_resp; otherwise it goes to inscr_empr. The name and address parts go to
	''' form-level variables. Returns 0 when found and -1 when not found or on error.
	''' </summary>
	Private Function fPesqFil(ByVal pTpFl As Short, ByVal pNroFilial As Short) As Short
		
		Dim ssql As String
		Dim prSec As ADODB.Recordset
		Dim i As Short
		Dim EmpProc As String
		Dim erro_pesq As Short
		
		On Error GoTo Trata_Erro
		
		NomeFilial = ""
        tipoFilial = ""
        rua = ""
        numero = ""
        complem = ""
        bairro = ""
        cidade = ""
        estado = ""
        cep = ""
        EmpProc = sCodEmp
        i = 0
		
TrataEmp: 
		'Variavel EmpProc deve ser alterada caso inicia pesquisa para empresa unificada
        ssql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(EmpProc, "'", "''") & "'"
        ssql = ssql & " AND filNroFilial = " & CStr(pNroFilial)
		prSec = HSIS.BDConexao.Execute(ssql)
        If prSec.EOF Then
            ' A missing branch with pTpFl = 1 always fails with message 378. For other types, the
            ' lookup fails only when unified processing is unchecked.
            If pTpFl = 1 Then
                fPesqFil = -1
                erro_pesq = CR77Lib.oErr.CR_Msg(378, 16, "Crítica")
            Else
                If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    fPesqFil = -1
                    VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! " & "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & EmpProc & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                Else    'Processamento Unificado
                    ' Each pass assigns the next company and jumps back to TrataEmp, keeping i.
                    ' For example, with three unified companies and none matching, the search
                    ' tries sCodEmp, then tbEmpUnif(1), (2) and (3). The range then becomes 4 to 3
                    ' and is empty, so the message below is shown.
                    For i = i + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                        EmpProc = tbEmpUnif(i)
                        prSec.Close()
                        prSec = Nothing
                        GoTo TrataEmp
                    Next i
                    
                    VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! " & "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & EmpProc & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                    fPesqFil = -1
                End If
            End If
        Else
            If Not prSec.EOF Then
                ' With opTpProc(0) selected, tipo_inscr "1" picks filCGCCompleto and any other
                ' value picks filCEINumero; tipoFilial is left empty on this path. The other mode
                ' uses the CGC field when it is non-null and non-blank, otherwise the CEI field,
                ' and records tipoFilial as "1" or "2".
                If opTpProc(0).Value Then 'Modelo Paulista
                    If tipo_inscr = "1" Then
                        If pTpFl = 1 Then
                            inscr_empr_resp = prSec.Fields("filCGCCompleto").Value
                        Else
                            inscr_empr = prSec.Fields("filCGCCompleto").Value
                        End If
                    Else
                        If pTpFl = 1 Then
                            inscr_empr_resp = prSec.Fields("filCEINumero").Value
                        Else
                            inscr_empr = prSec.Fields("filCEINumero").Value
                        End If
                    End If
                Else
                    If Not IsDBNull(prSec.Fields("filCGCCompleto").Value) AndAlso Trim(prSec.Fields("filCGCCompleto").Value) <> "" Then
                        If pTpFl = 1 Then
                            inscr_empr_resp = prSec.Fields("filCGCCompleto").Value
                        Else
                            inscr_empr = prSec.Fields("filCGCCompleto").Value
                        End If
                        tipoFilial = "1" 'CNPJ
                    Else
                        If pTpFl = 1 Then
                            inscr_empr_resp = prSec.Fields("filCEINumero").Value
                        Else
                            inscr_empr = prSec.Fields("filCEINumero").Value
                        End If
                        tipoFilial = "2" 'CEI
                    End If
                End If
                
                
                NomeFilial = Trim(prSec.Fields("filNomeFilial").Value)
                'Monta o endereco completo da Filial
                rua = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & prSec.Fields("filCodTipoLogradouro").Value, 0)
                rua = rua & " " & prSec.Fields("filEndRua").Value
                ' Prefixing "" turns a null field into an empty string before Trim.
                numero = Trim("" & prSec.Fields("filEndNumero").Value)
                complem = Trim("" & prSec.Fields("filEndComplem").Value)
                bairro = Trim("" & prSec.Fields("filEndBairro").Value)
                cidade = Trim("" & prSec.Fields("filEndCidade").Value)
                estado = Trim("" & prSec.Fields("filEndEstado").Value)
                cep = Trim("" & prSec.Fields("filEndCEP").Value)
            End If
            
            fPesqFil = 0
        End If
' Reached both on success and from Trata_Erro, so the recordset is closed on every exit path.
ErrorHandler: 
		If Not prSec Is Nothing Then
			prSec.Close()
		End If
		prSec = Nothing
		
		ssql = ""
		Exit Function
		
Trata_Erro: 
		
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & EmpProc & "-" & CStr(pNroFilial))
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFil = -1
		Resume ErrorHandler
		
		
	End Function
	
	
	''' <summary>
	''' Fills vtFilial with the numbers of the branches whose parameter sequence 6 equals pGrpFil,
	''' sorted by branch number. It searches either sCodEmp or all companies in tbEmpUnif. A count
	''' query sizes the array first, then a second query fills it.
	''' </summary>
	Private Function fPesqFilGrp(ByVal pGrpFil As String) As Short
		
		Dim ssql As String
		Dim prSec As ADODB.Recordset
		Dim i, j As Short
        Dim nr As Short

		On Error GoTo Trata_Erro
		
		ssql = "SELECT count(parFilNroFilial) AS NrFil FROM PARAMETRO_FILIAL WHERE"
		If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			ssql = ssql & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		Else
			' Builds a parenthesised OR list so the AND conditions that follow apply to every
			' company. For example, two companies give "(parFilCodEmpresa = 'A' OR
			' parFilCodEmpresa = 'B')".
			For i = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
				If i = 1 Then
					ssql = ssql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
				Else
					ssql = ssql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
				End If
			Next i
			ssql = ssql & ")"
		End If
		ssql = ssql & " AND parFilNroSequencial = 6"
		ssql = ssql & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		
		nr = 0
		prSec = HSIS.BDConexao.Execute(ssql)
		If Not prSec.EOF Then
			nr = prSec.Fields("NrFil").Value
		End If
		
		' ReDim to nr gives indexes 0 to nr. Entries are filled from 1, so index 0 is not used,
		' and a count of 0 leaves a one-element array with nothing filled.
		ReDim vtFilial(nr)
		
		ssql = "SELECT parFilNroFilial FROM PARAMETRO_FILIAL WHERE"
		If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			ssql = ssql & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		Else
			For i = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
				If i = 1 Then
					ssql = ssql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
				Else
					ssql = ssql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
				End If
			Next i
			ssql = ssql & ")"
		End If
		ssql = ssql & " AND parFilNroSequencial = 6"
		ssql = ssql & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		ssql = ssql & " ORDER BY parFilNroFilial"
		' The count recordset is closed before the list query reuses prSec.
		prSec.Close()
		prSec = Nothing
		prSec = HSIS.BDConexao.Execute(ssql)
		
		i = 0
		While Not prSec.EOF
			i = i + 1
			vtFilial(i) = prSec.Fields("parFilNroFilial").Value
			prSec.MoveNext()
		End While
		
		
		fPesqFilGrp = 0
		
ErrorHandler: 
		If Not prSec Is Nothing Then
			prSec.Close()
		End If
		prSec = Nothing
		
		ssql = ""
		Exit Function
		
Trata_Erro: 
		
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "PesqGrupoFiliais")
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFilGrp = -1
		Resume ErrorHandler
		
		
	End Function
	
	
	''' <summary>
	''' Reads PARAMETRO_EMPRESA rows with sequence 2 to 13 for sCodEmp into form-level variables.
	''' Only sequences 3, 4, 5, 6, 10, 11, 12 and 13 are kept; other rows in the range are skipped
	''' by the Select Case.
	''' </summary>
	Private Function fPesqPrRmgEmp() As Short
		
		Dim ssql As String
		Dim prSec As ADODB.Recordset
		Dim erro_pesq As Short
		
		On Error GoTo Trata_Erro
		
		tipo_inscr = ""
		filial_resp = ""
		contato = ""
		Telefone = ""
		EndEMail = ""
		simples = ""
		TpInscrFornecFolha = ""
		InscrFornecFolha = ""
		
		ssql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		ssql = ssql & " AND parEmpNroSequencial > 1 AND parEmpNroSequencial < 14"
		prSec = HSIS.BDConexao.Execute(ssql)
		
		While Not prSec.EOF
			
			
			Select Case prSec.Fields("parEmpNroSequencial").Value
				
				
				Case 3
					tipo_inscr = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
					
				Case 4
					filial_resp = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
					
				Case 5
					contato = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
					
				Case 6
					Telefone = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
					
				Case 10
					EndEMail = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
				Case 11
					simples = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
				Case 12
					TpInscrFornecFolha = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
				Case 13
					InscrFornecFolha = Trim(prSec.Fields("parEmpConteudoParam").Value)
					
			End Select
			
			
			prSec.MoveNext()
			
		End While
		
		' Every kept value except EndEMail is required. If any is empty, message 262 is shown and
		' -1 is returned.
		If tipo_inscr = "" Or filial_resp = "" Or contato = "" Or Telefone = "" Or simples = "" Or TpInscrFornecFolha = "" Or InscrFornecFolha = "" Then
            erro_pesq = CR77Lib.oErr.CR_Msg(262, 16, "SEFIP")
            fPesqPrRmgEmp = -1
            GoTo ErrorHandler
        End If

        fPesqPrRmgEmp = 0

ErrorHandler: 
		If Not prSec Is Nothing Then
			prSec.Close()
		End If
		prSec = Nothing
		
		ssql = ""
		Exit Function
		
Trata_Erro: 
		
		
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaParEmp " & sCodEmp)
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqPrRmgEmp = -1
		
		Resume ErrorHandler
		
		
		
	End Function
	
	
	''' <summary>
	''' Reads parameter sequences 1 to 8 for one branch, keeping 1, 2, 3, 7 and 8. When unified
	''' processing is checked, it tries the tbEmpUnif companies in turn, the same way fPesqFil does.
	''' </summary>
	Private Function fPesqPrRmgFil(ByVal pNroFilial As Short) As Short
		
		Dim ssql As String
		Dim prSec As ADODB.Recordset
        Dim erro_pesq As Short
		Dim i As Short
		Dim EmpProc As String
		
		On Error GoTo Trata_Erro
		
		cod_empcef = ""
		cod_central = ""
		cod_ativ = ""
		alt_ender = ""
		alt_CNAE = ""
		EmpProc = sCodEmp
		i = 0
		
TrataEmp: 
		ssql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(EmpProc, "'", "''") & "'"
		ssql = ssql & " AND parFilNroFilial = " & CStr(pNroFilial)
        ssql = ssql & " AND parFilNroSequencial > 0 AND parFilNroSequencial < 9"
        prSec = HSIS.BDConexao.Execute(ssql)
		' When unified processing is unchecked and no rows exist, the loop is skipped and the
		' required-value check below fails with message 261.
		If prSec.EOF Then
            If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then    'Processamento Unificado
                For i = i + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                    EmpProc = tbEmpUnif(i)
                    prSec.Close()
                    prSec = Nothing
                    GoTo TrataEmp
                Next i
                
                VB6Methods.MsgBox6("Parâmetros de Filial inexistentes! " & "SEFIP - PesquisaParFilial  " & EmpProc & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                fPesqPrRmgFil = -1
                GoTo ErrorHandler    'Parametros de Filial inexistentes
            End If
        End If

        While Not prSec.EOF


            Select Case prSec.Fields("ParFilNroSequencial").Value

                Case 1
                    cod_empcef = Trim(prSec.Fields("parFilConteudoParam").Value)

                Case 2
                    cod_central = Trim(prSec.Fields("parFilConteudoParam").Value)

                Case 3
                    cod_ativ = Trim(prSec.Fields("parFilConteudoParam").Value)

                Case 7
                    alt_ender = Trim(prSec.Fields("parFilConteudoParam").Value)

                Case 8
                    alt_CNAE = Trim(prSec.Fields("parFilConteudoParam").Value)

            End Select


            prSec.MoveNext()

        End While

        ' All five kept values are required; any empty one makes the function return -1.
        If cod_empcef = "" Or cod_central = "" Or cod_ativ = "" Or alt_ender = "" Or alt_CNAE = "" Then
            erro_pesq = CR77Lib.oErr.CR_Msg(261, 16, "SEFIP")
            fPesqPrRmgFil = -1
            GoTo ErrorHandler
        End If

        fPesqPrRmgFil = 0

ErrorHandler:
        If Not prSec Is Nothing Then
            prSec.Close()
        End If
        prSec = Nothing

        ssql = ""
		Exit Function
		
Trata_Erro: 
		
		' The error context includes the company code being searched, which can be a unified
		' company rather than sCodEmp.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "SEFIP - PesquisaParFilial  " & EmpProc & "-" & CStr(pNroFilial))
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqPrRmgFil = -1
		Resume ErrorHandler
		
		
	End Function

End Class
