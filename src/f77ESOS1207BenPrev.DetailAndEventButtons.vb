' Loads reference lists into the lstDados boxes, clears row marks in two grids, switches an
' event-deletion mode on and off, and starts the XML generation. sCarregaDados takes an index that
' picks both the query and the list box it fills. The deletion toggle keeps its state in idEvExcl
' and shows or hides GridHeader column 0, the same column that cmdDesmarcaTodos clears.
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Index 0 loads the current company's branches, 1 loads the P_EmpLotac company's lotacoes, and
    ''' 2 loads the person types. Any other index runs no query but still restores the cursor.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)

		Dim ChN1 As ADODB.Recordset
		
		On Error GoTo Trata_Erro
		
        Dim rc As Short
		Dim sSql As String
		
		sSql = ""
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		Select Case pIndex
			Case 0
				sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
				sSql = sSql & " FROM "
				sSql = sSql & "FILIAL"
				sSql = sSql & " WHERE "
                ' Single quotes are doubled so the company code cannot end the SQL string literal
                ' early.
                sSql = sSql & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' A Null habilitado flag is treated the same as 0.
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
				sSql = sSql & " ORDER BY "
				sSql = sSql & "filCodEmpresa ASC, filNroFilial ASC"

                ChN1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
				lstDados(pIndex).Clear()
				Do While Not ChN1.EOF
					lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(ChN1.Fields("filNroFilial").Value, 4, "0") & " - " & ChN1.Fields("filNomeFilial").Value)
					' ItemData keeps the raw branch number, so callers can read it without parsing
					' the displayed text.
					lstDados(pIndex).set_ItemData(lstDados(pIndex).NewIndex, ChN1.Fields("filNroFilial").Value)
					ChN1.MoveNext()
				Loop

			Case 1
				sSql = "SELECT lotCodLotacao, lotDenominacao"
				sSql = sSql & " FROM "
				sSql = sSql & "LOTACAO"
				sSql = sSql & " WHERE "
                sSql = sSql & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
				sSql = sSql & " ORDER BY "
				sSql = sSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                ChN1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

				lstDados(pIndex).Clear()
				Do While Not ChN1.EOF
					' The code is padded with spaces and cut to 17 characters so the " - "
					' separators line up. A code longer than 17 characters is truncated.
					lstDados(pIndex).AddItem(VB.Left(ChN1.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & ChN1.Fields("lotDenominacao").Value)
					ChN1.MoveNext()
				Loop
			
			Case 2
				sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
				sSql = sSql & " FROM "
				sSql = sSql & "TIPO_PESSOA"
				sSql = sSql & " WHERE "
				sSql = sSql & " tppESParticipaESocial = 1"
				sSql = sSql & " AND tppESTipoVinculo = 1"
                sSql = sSql & " AND (tppESTpRegimePrev = 9)"
				sSql = sSql & " ORDER BY "
				sSql = sSql & "tppCodTipoPessoa ASC"

                ChN1 = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)

				lstDados(pIndex).Clear()
				Do While Not ChN1.EOF
					lstDados(pIndex).AddItem(ChN1.Fields("tppCodTipoPessoa").Value & " - " & ChN1.Fields("tppDenominacao").Value)
					ChN1.MoveNext()
				Loop
			
		End Select
		
TrataSaida:
		' ChN1 stays Nothing when no query ran, for example with an index outside 0 to 2 or after
		' an error before Execute.
		If Not ChN1 Is Nothing Then
			ChN1.Close()
		End If
		ChN1 = Nothing
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Trata_Erro:
        rc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
		' When rc is 5, execution resumes after the failing statement. Otherwise it jumps to the
		' cleanup, so the recordset is closed and the cursor restored.
		If rc = 5 Then
			Resume Next
		Else
			Resume TrataSaida
		End If
	End Sub
	
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short
        ' Row 0 is the header. Only rows with text in column 1 have their column 0 picture (the
        ' mark) cleared.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing)
            End If
        Next i
    End Sub
    Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
        Dim i As Short
        ' grCot checks column 0 for text but clears the picture in column 2.
        For i = 1 To grCot.Rows - 1
            grCot.Row = i
            grCot.Col = 0
            If grCot.Text <> "" Then
                grCot.Col = 2
                grCot.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing)
            End If
        Next i
    End Sub
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' A column width of 0 hides the marker column and 500 shows it, and the three buttons
        ' follow the same state.
        If idEvExcl Then 'se opção estiver marcada, desmarca
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' pGeraXML1207 runs only when the EXECUTAR privilege check on lsUsrPrivInd passes.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEXECUTAR, 0) Then
            pGeraXML1207()
        End If
    End Sub
End Class
