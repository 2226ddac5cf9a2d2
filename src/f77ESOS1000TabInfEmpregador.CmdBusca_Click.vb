' Loads the change records for the selected list entry and marks in bold yellow every field whose
' flag in each record's change key is "1".
Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form

	Private Sub CmdBusca_Click() Handles CmdBusca.Click

		On Error GoTo Erro_Renamed
		
		Dim lCont As Short
		
		' With no selection there is nothing to look up.
		If lstLista.Text = "" Then Exit Sub
		With oEsoS1000
			
			' The entry text has a fixed layout: characters 1-10 hold the date, 14-21 the time and
			' 26 the operation.
			.DataGeracao = Strings.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.Operacao = Mid(lstLista.Text, 26, 1)
			
			.TotalSet = True
			
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
			
            .MontaSet()
            ' Retorno 0 means a record was read; the loop ends on any other value.
            Do While .Retorno = 0
                ' Each character of ChaveAlteracao flags one field; a "1" at position 3 marks
                ' txcampo(3), and because 3 is within 1 to 7, also txeCampo(3).
                For lCont = 1 To 56
                    If Mid(.ChaveAlteracao, lCont, 1) = "1" Then
                        ' &HFFFF& is yellow in OLE's BGR color order.
                        txcampo(lCont).BackColor = VBLibrary.VB6Support.FromOleColor6(&HFFFF&)
                        txcampo(lCont).FontBold = True

                        Select Case lCont

                            Case 1 To 7
                                txeCampo(lCont).BackColor = VBLibrary.VB6Support.FromOleColor6(&HFFFF&)
                                txeCampo(lCont).FontBold = True
                        End Select
                    End If
                Next lCont
                .LeProximo()
            Loop 
			
			If .Retorno = 1 Then
                If X > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
			End If
			
		End With
CMDBusca_Click_Exit: 
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		On Error GoTo 0
		Exit Sub
		
Erro_Renamed: 
        ' After the error is shown, control resumes at the exit label, so the mouse pointer is
        ' still reset.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume CMDBusca_Click_Exit
        Resume
	End Sub
End Class
