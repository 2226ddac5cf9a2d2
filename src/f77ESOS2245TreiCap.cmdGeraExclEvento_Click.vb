' For each grid row whose first cell shows the picOk picture, loads the matching S-2245 record
' through oEsoS2245, sets its Exportado to "E" and saves it, then fills oExclEventos from that
' record and saves a new S-3000 exclusion stamped with the current date and time. Two flags, set
' inside the loop, decide which message the user sees at the end.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS2245TreiCap
	
	Inherits VB6Form
	'*********************************************************************************
	' Class.....: 77ESOS2245TreiCap.frm
	' Function..: Tela de cadastro do Trein/Cap LAUDO 07060
	' Date......: 18/12/2014 10:51:48
	'*********************************************************************************
	
	
	
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		
		
		' Waits about one second. The second test ends the wait early if Timer6 falls below the
		' start value.
		Dim dTimer As Double = Timer6()
		Do While Timer6() <= dTimer + 1 AndAlso Timer6() >= dTimer
			
		Loop 
		
		' Every exclusion made in this click shares this date and hr_Geracao.
		Dim dt_Geracao As Date = CDate(Format6(Today, "dd/mm/yyyy"))
		Dim hr_Geracao As String = ""
		
		hr_Geracao = Format6(TimeOfDay, "hh:mm:ss")
		
		
		
		Dim LinhaGrid As Short
		
		Dim ExisteSel As Boolean
		
		Dim GeraExc As Boolean
		GeraExc = False
		
		
		Dim TotLinhas As Short
		
		TotLinhas = GridHeader.Rows - 1
		ExisteSel = False
		' Row 0 is skipped. With only that row, the loop never runs and the "none selected"
		' message appears.
		For LinhaGrid = 1 To TotLinhas
			GridHeader.Row = LinhaGrid
			
			GridHeader.Col = 0
			If GridHeader.CellPicture Is picOk.Picture Then
				ExisteSel = True
				With oEsoS2245
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
					
					.TotalSet = False
					.MontaSet()
					' A selected row whose MontaSet leaves Retorno nonzero sets ExisteSel but
					' produces no exclusion.
					If .Retorno = 0 Then
						.BuscaChave()
						.Exportado = "E"
						.Salva(2)
						
						With oExclEventos
							.DataGeracao = dt_Geracao
							.HoraGeracao = hr_Geracao
							.CodEmpresa = oEsoS2245.CodEmpresa
							.NroFilial = oEsoS2245.NroFilial
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = oEsoS2245.Evento
							.versao = oEsoS2245.verProc
							.tpAmb = oEsoS2245.tpAmb
							.procEmi = oEsoS2245.procEmi
							.verProc = oEsoS2245.verProc
							
							.tpInscricao = oEsoS2245.tpInscricao
							.nrInscricao = oEsoS2245.nrInscricao
							' The exclusion points at the original event through its return
							' receipt.
							.nrReciboEvento = oEsoS2245.nrReciboRetorno
							.cpfTrab = oEsoS2245.cpfTrab
							.nisTrab = oEsoS2245.nisTrab
							.indApuracao = 0
							.perApuracao = ""
							.nrReciboRetorno = ""
							
							.BuscaChave()
							
							.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
							
							.Salva(1)
							
							GeraExc = True
						End With
					End If
				End With
			End If
		Next 
		' If rows were selected but none passed the Retorno check, neither message is shown.
		If GeraExc Then
			MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
		End If
		If Not ExisteSel Then
			MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
		End If
	End Sub
End Class
