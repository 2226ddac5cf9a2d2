' Fills list controls on this form from the database. Two loaders read a six-character competence
' (year then month) from txeCompet and turn it into the first and last day of that month. They
' then list each distinct generation date, time and branch of ESO_CAD_TRABALHADOR rows for event
' S-2206 or S-2306 in the current eSocial environment, newest first. Both disable cmdExportacao
' and reset iExclGeracao before loading. sCarregaDados refills one of the lstDados lists by index,
' and sMarcaDesmarcaTodos checks or unchecks every item of a checked list.
Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form
#Region "Declaracoes"
	
#End Region 'Declaracoes
	
	Private Sub sCarregaListaAltContrComVinc()
		On Error GoTo Err_Carrega
		Dim rs As ADODB.Recordset = Nothing
		Dim sSql As String = ""
        Dim iReg As Short
        Dim sCompet As String = ""
		Dim iFimMes, iMes, iAno As Short
		Dim dDataInic, dDataFim As Object
		
		
		dDataInic = Nothing
		dDataFim = Nothing
		
		cmdExportacao.Enabled = False
		iExclGeracao = False
		
		' Any length other than 6 skips all loading and goes straight to cleanup, so lstLista
		' keeps its old contents.
		If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
			sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
			' A True result from CR_fValidaCompetencia is handled as a rejected competence:
			' message 535 is shown and focus goes back to the field, with no query run.
			If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
			Else
				iAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
				iMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))
				
				' For year 2024 and month 3 this gives "01/03/2024". If CR_fUltimoDiaMes returns
				' 31, dDataFim becomes "31/03/2024". Both are dd/mm/yyyy strings, and
				' CR_FormatData converts them for the database class.
				dDataInic = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
				iFimMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
				dDataFim = VBLibrary.VB6Methods.Format6(CStr(iFimMes) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
				
				sMontaGrid()
				lstLista.Clear()
				
				sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
				sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
				' The company code has its single quotes doubled so it cannot end the SQL literal.
				' The tpAmb filter keeps generations from other eSocial environments out of the
				' list.
				sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				sSql = sSql & " AND Evento = 'S-2206'"
				sSql = sSql & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(dDataFim, CR77LibLogin.HSIS.BDClasse)
				sSql = sSql & " AND DataGeracao  >= " & CR77Lib.oLib.CR_FormatData(dDataInic, CR77LibLogin.HSIS.BDClasse)
				sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
				
				' DISTINCT merges all worker rows of one generation into a single entry. The
				' descending order puts the latest generation at the top of lstLista.
				sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
				
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				If Not rs.EOF Then
					iReg = 0
					
					Do While Not rs.EOF
                        ' Each entry reads "date - time - branch", with the branch padded to four
                        ' digits; for example, branch 7 shows as 0007.
                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
						
						' A positive day difference means the generation date falls before the
						' first day of the month. The row has already been added when this check
						' ends the loop.
						If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dDataInic, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
							Exit Do
						End If
						
						rs.MoveNext()
						iReg = iReg + 1
					Loop 
				End If
			End If
		End If
		
		
Fim_Carrega:
		' rs is still Nothing when validation fails or an error happens before Execute, so the
		' Close is guarded. The error handler resumes here too, which means the mouse pointer is
		' always reset.
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Err_Carrega: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAlteraçõesContrComVinc", 0)
		Resume Fim_Carrega
		
	End Sub
	
	''' <summary>
	''' Same flow as the S-2206 loader, but it lists generations of event S-2306 and reports errors
	''' under its own routine name.
	''' </summary>
	Private Sub sCarregaListaAltContrSemVinc()
		On Error GoTo Err_Carrega
		Dim rs As ADODB.Recordset = Nothing
		Dim sSql As String = ""
        Dim iReg As Short
        Dim sCompet As String = ""
		Dim iFimMes, iMes, iAno As Short
		Dim dDataInic, dDataFim As Object
		
		
		dDataInic = Nothing
		dDataFim = Nothing
		
		cmdExportacao.Enabled = False
		iExclGeracao = False
		
		If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
			sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
			If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
			Else
				iAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
				iMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))
				
				dDataInic = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
				iFimMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
				dDataFim = VBLibrary.VB6Methods.Format6(CStr(iFimMes) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
				
				sMontaGrid()
				lstLista.Clear()
				
				sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
				sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
				sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				sSql = sSql & " AND Evento = 'S-2306'"
				sSql = sSql & " AND DataGeracao <= " & CR77Lib.oLib.CR_FormatData(dDataFim, CR77LibLogin.HSIS.BDClasse)
				sSql = sSql & " AND DataGeracao >= " & CR77Lib.oLib.CR_FormatData(dDataInic, CR77LibLogin.HSIS.BDClasse)
				sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
				sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
				
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				If Not rs.EOF Then
					iReg = 0
					Do While Not rs.EOF
						lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
						
						If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dDataInic, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
							Exit Do
						End If
						
						rs.MoveNext()
						iReg = iReg + 1
					Loop 
				End If
			End If
		End If
		
		
Fim_Carrega:
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Err_Carrega: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAlteraçõesContrSemVinc", 0)
		Resume Fim_Carrega
		
	End Sub
	
	''' <summary>
	''' The list is hidden while every item is set to pSel and shown again afterwards. When the list
	''' has items, the first one becomes current.
	''' </summary>
	Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)
		
		Dim Index As Short
		
		pList.Visible = False
		
		For Index = 0 To pList.ListCount - 1
			pList.Selected(Index) = pSel
		Next Index
		
		pList.Visible = True
		
		If pList.ListCount > 0 Then pList.ListIndex = 0
		
	End Sub
		
	
	''' <summary>
	''' pIndex chooses both the query and the lstDados list that is cleared and refilled. Any index
	''' other than 0, 1 or 2 runs no query and only restores the pointer.
	''' </summary>
	Private Sub sCarregaDados(ByVal pIndex As Short)
		Dim rs As ADODB.Recordset = Nothing
		Dim sSQL As String = ""
        Dim iRetorno As Short

        On Error GoTo Err_Sub

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		Select Case pIndex
			Case 0 '---- Lista Empresas ----
				sSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				sSQL = sSQL & " FROM " & "FILIAL"
				sSQL = sSQL & " WHERE "
				sSQL = sSQL & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
				' Only branches whose filHabilitado is 0 or null are listed.
				sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "filCodEmpresa ASC, filNroFilial ASC"
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
				lstDados(pIndex).Clear()
				Do While Not rs.EOF
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
					' ItemData keeps the numeric branch number, so a selected entry can be mapped
					' back without parsing its "0007 - name" text.
					lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
					rs.MoveNext()
				Loop 
			Case 1 '--- Lotação ----
				sSQL = "SELECT lotCodLotacao, lotDenominacao"
				sSQL = sSQL & " FROM " & "LOTACAO"
				sSQL = sSQL & " WHERE "
				' Lotações are filtered by CR77Lib.P_EmpLotac, not by the login company used for
				' branches.
				sSQL = sSQL & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
				sSQL = sSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				sSQL = sSQL & " ORDER BY "
				sSQL = sSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
				rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
				lstDados(pIndex).Clear()
				Do While Not rs.EOF
                    ' The code is padded with spaces and cut to 17 characters so the " - "
                    ' separators line up across entries.
                    lstDados(pIndex).AddItem(Strings.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
					rs.MoveNext()
				Loop 
            Case 2 '--- TipoPessoa --- '25/04/2012

                sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSQL = sSQL & " FROM " & "TIPO_PESSOA"
                sSQL = sSQL & " WHERE "
                ' Only person types flagged as taking part in eSocial are offered.
                sSQL = sSQL & " tppESParticipaESocial = 1"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "tppCodTipoPessoa ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
                lstDados(pIndex).Clear()
                Do While Not rs.EOF
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                Loop

		End Select
Resume_Sub: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Err_Sub: 
		iRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		' A return of 5 from CR_TrataErros continues at the statement after the one that failed.
		' Any other value jumps to cleanup, which closes rs and restores the default pointer.
		If iRetorno = 5 Then Resume Next
		Resume Resume_Sub
		
	End Sub
End Class
