' Loads the S-1060 environment records of the generation selected in lstLista into GridHeader. The
' handler parses date, time and branch from the selected text and passes them to oEsoS1060. It
' calls MontaSet, then steps with LeProximo while Retorno stays 0. One row is added per run of
' consecutive records sharing environment code and operation, with flagged columns painted yellow.
' Every path ends at cleanup that restores drawing and the pointer.
Option Strict Off
Option Explicit On

Imports VB = VBLibrary.ConstantsAndMore

Partial Friend Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form

#Region "Código gerado pelo Windows Form Designer "
#End Region

	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		
		Dim iCont As Short
        Dim iCont2 As Short
        Dim sDescrTp As String
        Dim sAuxAmbTrab As String
		
		On Error GoTo L1
		
		' An empty selection exits before sMontaGrid runs, so the grid keeps its current contents.
		If lstLista.Text = "" Then Exit Sub
		
		sMontaGrid()
		
		iCont = 0
		
		With oEsoS1060
			' Fields are read by fixed position: characters 1-10 are the date, 14-21 the time and
			' 25-28 the branch, so the list text must keep these offsets.
			.DataGeracao = Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = Mid(lstLista.Text, 25, 4)
			.TotalSet = True
			If (midEvento <> "") Then .idEvento = midEvento
			.MontaSet()
			' A nonzero Retorno means nothing to show, so control jumps to the cleanup and the
			' export button is left as it was.
			If .Retorno <> 0 Then GoTo L0
			GridHeader.Redraw = False
			sAlinhaCamposDetalhe()
			GridHeader.Rows = 1
            sAuxAmbTrab = ""
			While .Retorno = 0
				iCont = iCont + 1

				sDescrTp = ""
                ' Only entries 1 to 4 are searched; with no match the description column stays
                ' empty.
                For iCont2 = 1 To 4
                    If (.tpInscAmbiente = vtESTipoInscricao(iCont2).CodTipo) Then
                        sDescrTp = vtESTipoInscricao(iCont2).DenTipo
                        Exit For
                    End If
                Next iCont2

                ' Only the previous key is compared: keys A_1, A_1, B_1 give two rows, while A_1,
                ' B_1, A_1 give three. iCont still counts every record.
                If ((.CodAmbiente & "_" & .Operacao) <> sAuxAmbTrab) Then

                    GridHeader.AddItem(.DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & .Operacao & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) & .Evento & Chr(9) & .versao & Chr(9) & .idEvento & Chr(9) & .tpAmb & Chr(9) & .procEmi & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) & .dtIniValidade & Chr(9) & .dtFimValidade & Chr(9) & .CodAmbiente & Chr(9) & sDescrTp & Chr(9) & .nrInscAmbiente & Chr(9) & .codLotacaoAmbiente & Chr(9) & If(.LocalAmbiente = 1, "Empregador", If(.LocalAmbiente = 2, "Terceiros", "Pres.Serv.Terc.")) & Chr(9) & .DescrAmbiente & Chr(9) & .nmAmb & Chr(9) & "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & .dtIniNovaValidadeAlt & Chr(9) & .dtFimNovaValidadeAlt & Chr(9) & .nroRecibo & Chr(9) & .ChaveAlteracao & Chr(9) & .IdentAmbiente, -1)

                    ' Only columns 19 to 30 act. A "1" at position 20 of ChaveAlteracao paints
                    ' column 20 of the row just added.
                    For iCont2 = 1 To 40
                        If (iCont2 >= 19 And iCont2 <= 30) Then
                            If (Mid(.ChaveAlteracao, iCont2, 1) = "1") Then
                                GridHeader.Col = iCont2
                                GridHeader.Row = GridHeader.Rows - 1
                                GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(VB.ColorConstants.vbYellow)
                            End If
                        End If
                    Next iCont2
                    sAuxAmbTrab = .CodAmbiente & "_" & .Operacao

                End If

                .LeProximo()
            End While
			' With fewer than 14 records, the row count becomes the grid height divided by 230,
			' padding the visible area with rows.
			If (iCont < 14) Then
				GridHeader.Rows = GridHeader.Height / 230
			End If
			
            If (iCont > 0) Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

            ' A true S-1000 check disables export and warns the user.
            If Not CR77Lib.ESO_Valida_Sem_Retorno_S1000 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
            End If

        End With
		
L0: 
		GridHeader.Redraw = True
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L1: 
		'UPGRADE_WARNING: Couldn't resolve default property of object oErr. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBD2A14-2675-4E3D-AF35-DFCFD96EEC42"'
		'UPGRADE_WARNING: Couldn't resolve default property of object Err().Number. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		'UPGRADE_WARNING: Couldn't resolve default property of object Err().Description. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		'UPGRADE_WARNING: Couldn't resolve default property of object oErr.CR_ExibeErros(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6DBD2A14-2675-4E3D-AF35-DFCFD96EEC42"'
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		' Resuming at L0 restores Redraw and the mouse pointer after an error.
		Resume L0
		Resume
	End Sub
End Class
