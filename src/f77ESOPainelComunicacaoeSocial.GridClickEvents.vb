' Handles clicks and double-clicks on the panel's grids. A single click on a data row (row above
' 0) passes that row to CR77LibWS_eSocial.CR_77SelecionaLinhaGrid, and the two lot grids then
' clear and refill the grid that depends on them: grdLoteProcessado fills grdEventoProcessado, and
' grdEventosLote fills grdDetEvento. A double-click reads an event id from the row and opens
' either a new f77ESOPainelComunicacaoResumo, stored in the shared field
' fESOPainelComunicacaoResumo, or, from grdHistorico, the form chosen by the row's event code. The
' Click handlers catch any error and leave quietly, while the DblClick handlers have no error
' handling of their own.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

#Region "Variáveis Friend"

#End Region

#Region "Armazena Evento nas Grids"

	''' <summary>
	''' Row 0 is the grid's fixed header, so a click on it does nothing here. Any error raised while
	''' handling the click jumps to goError, which resumes at goFim, so the handler ends without
	''' telling the user.
	''' </summary>
	Private Sub grdEventoProcessado_Click() Handles grdEventoProcessado.Click
		On Error GoTo goError
Dim iRow As Integer
Dim sMsgErro As String
		
		With grdEventoProcessado
			
			If .Row > 0 Then
				CR77LibWS_eSocial.CR_77SelecionaLinhaGrid(grdEventoProcessado, VB6SpecialMethods.ByVal6(.Row), True)
			End If
			
            If .Row > 0 Then
                If .CellFontBold = True Then

                End If
            End If
		End With
goFim: 
		Exit Sub
goError: 
		' Resume clears the pending error before leaving through goFim's Exit Sub. Ending with
		' only Exit Sub here would leave the error still active.
		Resume goFim
	End Sub
	
    ''' <summary>
    ''' Opens a fresh summary form for the double-clicked row, but only when column 0 of that row is
    ''' not blank. In this grid the event id comes from column 1.
    ''' </summary>
    Private Sub grdEventoProcessado_DblClick() Handles grdEventoProcessado.DblClick

		Dim objeto As f77ESOPainelComunicacaoResumo
		With grdEventoProcessado
			.Col = 0
			If Trim(.Text) <> "" Then
				' Every double-click replaces the shared field with a new instance, so the field
				' refers only to the most recently opened summary form.
				fESOPainelComunicacaoResumo = New f77ESOPainelComunicacaoResumo
                ' The instance passes through the local objeto for Load6 and is then copied back,
                ' so the field holds whatever reference objeto has once loading is done.
                objeto = fESOPainelComunicacaoResumo
                VB6Methods.Load6(objeto)
                fESOPainelComunicacaoResumo = objeto
                .Col = 1
                fESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                ' Column 0 is made current again before Show, so the grid's current column is the
                ' same one the handler started with.
                .Col = 0
                fESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End With

	End Sub
	
	''' <summary>
	''' Selects the clicked lot event and reloads its occurrences into grdDetEvento. The detail grid
	''' and its caption are cleared on every click, including clicks on the header row.
	''' </summary>
	Private Sub grdEventosLote_Click() Handles grdEventosLote.Click
		On Error GoTo goError
Dim iRow As Integer
Dim sMsgErro As String
		
		With grdEventosLote
			
			If .Row > 0 Then
				CR77LibWS_eSocial.CR_77SelecionaLinhaGrid(grdEventosLote, VB6SpecialMethods.ByVal6(.Row), True)
			End If
			
            If .Row > 0 Then
                ' Setting Rows to 1 drops every data row and keeps only the header. Setting it
                ' back to 50 then gives 50 empty rows, so no occurrences from the previous
                ' selection remain.
                grdDetEvento.Rows = 1
                grdDetEvento.Rows = 50
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
                ' The grid is refilled only when the current cell's font is bold, as checked after
                ' CR_77SelecionaLinhaGrid has run, and only when column 0 of the row is not blank.
                If .CellFontBold = True Then
                    If Trim(.TextMatrix(.Row, 0)) <> "" Then
                        ' Passes columns 0 and 2 of the clicked row. Column 2 is also the column
                        ' the double-click handler uses as the event id.
                        Call CarregaGridOcorrEvento(VB6SpecialMethods.ByVal6(.TextMatrix(.Row, 0)), VB6SpecialMethods.ByVal6(.TextMatrix(.Row, 2)))
                    End If
                End If
            Else
                grdDetEvento.Rows = 1
                grdDetEvento.Rows = 50
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
            End If
		End With
goFim: 
		Exit Sub
goError: 
		Resume goFim
	End Sub
	
	''' <summary>
	''' Works like the double-click on grdEventoProcessado, except that the event id is read from
	''' column 2 instead of column 1.
	''' </summary>
	Private Sub grdEventosLote_DblClick() Handles grdEventosLote.DblClick
		
		Dim objeto As f77ESOPainelComunicacaoResumo
		With grdEventosLote
			.Col = 0
			If Trim(.Text) <> "" Then
				fESOPainelComunicacaoResumo = New f77ESOPainelComunicacaoResumo
                objeto = fESOPainelComunicacaoResumo
                VB6Methods.Load6(objeto)
                fESOPainelComunicacaoResumo = objeto
                .Col = 2
                fESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 0
                fESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only hands the clicked data row to CR_77SelecionaLinhaGrid. Errors are discarded in the same
    ''' way as in the other Click handlers.
    ''' </summary>
    Private Sub grdHistorico_Click() Handles grdHistorico.Click
        On Error GoTo goError

        Dim iRow As Integer
        Dim sMsgErro As String
        Dim ok As Boolean

        With grdHistorico

            If .Row > 0 Then
                CR77LibWS_eSocial.CR_77SelecionaLinhaGrid(grdHistorico, VB6SpecialMethods.ByVal6(.Row), True)
            End If

            If .Row > 0 Then
                If .CellFontBold = True Then

                End If
            End If
        End With

goFim:
        Exit Sub

goError:
        Resume goFim
    End Sub

    ''' <summary>
    ''' Opens the form for the double-clicked history entry. Column 2 holds the event code, such as
    ''' "S-1000", and column 3 holds the id that is handed to that form. Nothing happens when column
    ''' 0 is blank.
    ''' </summary>
    Private Sub grdHistorico_DblClick() Handles grdHistorico.DblClick
        Dim sEvento As String = ""
        Dim sEvento2 As String = ""
        With grdHistorico
            .Col = 0
            If Trim(.Text) <> "" Then
                .Col = 2
                sEvento = .Text
                .Col = 3
                sEvento2 = .Text
                ' The user's answer goes into the global flag gAbrirSomenteEvento before any form
                ' is opened, so the opened form can read it. The question is asked even for codes
                ' that end up opening nothing.
                If VB6Methods.MsgBox6("Exibir apenas o evento do " & sEvento2 & " na sua origem?", vbQuestion Or vbYesNo, "Geração completa ou Evento") = vbYes Then
                    CR77LibWS_eSocial.gAbrirSomenteEvento = True
                Else
                    CR77LibWS_eSocial.gAbrirSomenteEvento = False
                End If
                ' Codes are compared as whole, exact strings. A code that matches no branch,
                ' including any extra spacing, falls through to the Else branch and opens the
                ' summary form. Every branch except the Else uses its form by name instead of
                ' creating it with New.
                If sEvento = "S-1000" Then
                    f77ESOS1000TabInfEmpregador.CR_IdEvento = sEvento2
                    f77ESOS1000TabInfEmpregador.Show(0, Nothing)
                ElseIf sEvento = "S-1005" Then
                    f77ESOS1005TabEstabelecimentos.CR_IdEvento = sEvento2
                    f77ESOS1005TabEstabelecimentos.Show(0, Nothing)
                ElseIf sEvento = "S-1010" Then
                    f77ESOS1010TabRubricas.CR_IdEvento = sEvento2
                    f77ESOS1010TabRubricas.Show(0, Nothing)
                ElseIf sEvento = "S-1020" Then
                    f77ESOS1020TabLotacoes.CR_IdEvento = sEvento2
                    f77ESOS1020TabLotacoes.Show(0, Nothing)
                ElseIf sEvento = "S-1030" Then
                    f77ESOS1030TabCargos.CR_IdEvento = sEvento2
                    f77ESOS1030TabCargos.Show(0, Nothing)
                ElseIf sEvento = "S-1035" Then
                    f77ESOS1035CarrPub.CR_IdEvento = sEvento2
                    f77ESOS1035CarrPub.Show(0, Nothing)
                ElseIf sEvento = "S-1040" Then
                    f77ESOS1040TabFuncaoCC.CR_IdEvento = sEvento2
                    f77ESOS1040TabFuncaoCC.Show(0, Nothing)
                ElseIf sEvento = "S-1050" Then
                    f77ESOS1050TabHorarios.CR_IdEvento = sEvento2
                    f77ESOS1050TabHorarios.Show(0, Nothing)
                ElseIf sEvento = "S-1060" Then
                    f77ESOS1060AmbTrabalho.CR_IdEvento = sEvento2
                    f77ESOS1060AmbTrabalho.Show(0, Nothing)
                ElseIf sEvento = "S-1065" Then

                ElseIf sEvento = "S-1070" Then
                    f77ESOS1070TabProcessos.CR_IdEvento = sEvento2
                    f77ESOS1070TabProcessos.Show(0, Nothing)
                ElseIf sEvento = "S-1080" Then
                    f77ESOS1080TabOperPortuarios.CR_IdEvento = sEvento2
                    f77ESOS1080TabOperPortuarios.Show(0, Nothing)
                ElseIf sEvento = "S-1200" Then
                    f77ESOS1200RemunRGPS.CR_IdEvento = sEvento2
                    f77ESOS1200RemunRGPS.Show(0, Nothing)
                ElseIf sEvento = "S-1202" Then
                    f77ESOS1202RemunRPPS.CR_IdEvento = sEvento2
                    f77ESOS1202RemunRPPS.Show(0, Nothing)
                ElseIf sEvento = "S-1207" Then
                    f77ESOS1207BenPrev.CR_IdEvento = sEvento2
                    f77ESOS1207BenPrev.Show(0, Nothing)
                ElseIf sEvento = "S-1210" Then
                    f77ESOS1210PagtoRendTrab.CR_IdEvento = sEvento2
                    f77ESOS1210PagtoRendTrab.Show(0, Nothing)
                ElseIf sEvento = "S-1250" Then
                    f77ESOS1250MensalAqsProducao.CR_IdEvento = sEvento2
                    f77ESOS1250MensalAqsProducao.Show(0, Nothing)
                ElseIf sEvento = "S-1260" Then
                    f77ESOS1260MensalComProducao.CR_IdEvento = sEvento2
                    f77ESOS1260MensalComProducao.Show(0, Nothing)
                ElseIf sEvento = "S-1270" Then
                    f77ESOS1270CadTrabAvulNP.CR_IdEvento = sEvento2
                    f77ESOS1270CadTrabAvulNP.Show(0, Nothing)
                ElseIf sEvento = "S-1280" Then
                    f77ESOS1280InfoComplPeriod.CR_IdEvento = sEvento2
                    f77ESOS1280InfoComplPeriod.Show(0, Nothing)
                ElseIf sEvento = "S-1295" Then
                    F77ESOS1295SolTotPagCont.CR_IdEvento = sEvento2
                    F77ESOS1295SolTotPagCont.Show(0, Nothing)
                ElseIf sEvento = "S-1298" Then
                    f77ESOS1298ReabEventosPeriodicos.CR_IdEvento = sEvento2
                    f77ESOS1298ReabEventosPeriodicos.Show(0, Nothing)
                ElseIf sEvento = "S-1299" Then
                    f77ESOS1299FechaEventosPeriodicos.CR_IdEvento = sEvento2
                    f77ESOS1299FechaEventosPeriodicos.Show(0, Nothing)
                ElseIf sEvento = "S-1300" Then
                    f77ESOS1300CSindPatr.CR_IdEvento = sEvento2
                    f77ESOS1300CSindPatr.Show(0, Nothing)
                ElseIf sEvento = "S-2190" Then
                    f77ESOS2100CadInicialVinc.CR_IdEvento = sEvento2
                    f77ESOS2100CadInicialVinc.CR_TipoEvento = 4
                    f77ESOS2100CadInicialVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2200" Then
                    f77ESOS2100CadInicialVinc.CR_IdEvento = sEvento2
                    If CR77LibWS_eSocial.CR_77GetCadInicial(sEvento2) Then
                        f77ESOS2100CadInicialVinc.CR_TipoEvento = 1
                    Else
                        f77ESOS2100CadInicialVinc.CR_TipoEvento = 2
                    End If
                    f77ESOS2100CadInicialVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2205" Then
                    f77ESOS2205AltCadVinc.CR_IdEvento = sEvento2
                    f77ESOS2205AltCadVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2206" Then
                    f77ESOS2205AltCadVinc.CR_IdEvento = sEvento2
                    f77ESOS2205AltCadVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2210" Then
                    f77ESOSAfastLegais.CR_IdEvento = sEvento2
                    f77ESOSAfastLegais.CR_TipoEvento = 1
                    f77ESOSAfastLegais.Show(0, Nothing)
                ElseIf sEvento = "S-2220" Then
                    f77ESOMonitSauTrab.CR_IdEvento = sEvento2
                    f77ESOMonitSauTrab.CR_TipoEvento = 2
                    f77ESOMonitSauTrab.Show(0, Nothing)
                ElseIf sEvento = "S-2221" Then
                    f77ESOMonitSauTrab.CR_IdEvento = sEvento2
                    f77ESOMonitSauTrab.CR_TipoEvento = 2
                    f77ESOMonitSauTrab.Show(0, Nothing)
                ElseIf sEvento = "S-2230" Then
                    f77ESOSAfastLegais.CR_IdEvento = sEvento2
                    f77ESOSAfastLegais.CR_TipoEvento = 2
                    f77ESOSAfastLegais.Show(0, Nothing)
                ElseIf sEvento = "S-2240" Then
                    f77ESOCondAmbFatRisco.CR_IdEvento = sEvento2
                    f77ESOCondAmbFatRisco.Show(0, Nothing)
                ElseIf sEvento = "S-2245" Then

                ElseIf sEvento = "S-2250" Then
                    f77EsoAvisoPrevio.CR_IdEvento = sEvento2
                    f77EsoAvisoPrevio.Show(0, Nothing)
                ElseIf sEvento = "S-2260" Then
                    f77EsoS2260ConvTrabInterm.CR_IdEvento = sEvento2
                    f77EsoS2260ConvTrabInterm.Show(0, Nothing)
                ElseIf sEvento = "S-2298" Then
                    f77EsoReintegracao.CR_IdEvento = sEvento2
                    f77EsoReintegracao.Show(0, Nothing)
                ElseIf sEvento = "S-2299" Then
                    f77ESOS2299Deslig.CR_IdEvento = sEvento2
                    f77ESOS2299Deslig.Show(0, Nothing)
                ElseIf sEvento = "S-2300" Then
                    ' CR_77GetCadInicial decides the type: 8 when it returns True and 3 otherwise,
                    ' compared with 1 and 2 for S-2200.
                    f77ESOS2100CadInicialVinc.CR_IdEvento = sEvento2
                    If CR77LibWS_eSocial.CR_77GetCadInicial(sEvento2) Then
                        f77ESOS2100CadInicialVinc.CR_TipoEvento = 8
                    Else
                        f77ESOS2100CadInicialVinc.CR_TipoEvento = 3
                    End If
                    f77ESOS2100CadInicialVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2306" Then
                    f77ESOS2205AltCadVinc.CR_IdEvento = sEvento2
                    f77ESOS2205AltCadVinc.Show(0, Nothing)
                ElseIf sEvento = "S-2399" Then
                    f77ESOS2399Deslig.CR_IdEvento = sEvento2
                    f77ESOS2399Deslig.Show(0, Nothing)
                ElseIf sEvento = "S-2400" Then
                    f77ESOS2400BeneficiarioEntPubl.CR_IdEvento = sEvento2
                    f77ESOS2400BeneficiarioEntPubl.Show(0, Nothing)
                ElseIf sEvento = "S-3000" Then
                    f77EsoExclusaoEventos.CR_IdEvento = sEvento2
                    f77EsoExclusaoEventos.Show(0, Nothing)
                Else
                    ' Any other code opens a new summary form for the column 3 id, in the same way
                    ' as the double-clicks on the lot grids.
                    Dim objeto As f77ESOPainelComunicacaoResumo
                    fESOPainelComunicacaoResumo = New f77ESOPainelComunicacaoResumo
                    objeto = fESOPainelComunicacaoResumo
                    VB6Methods.Load6(objeto)
                    fESOPainelComunicacaoResumo = objeto
                    fESOPainelComunicacaoResumo.CR_IdEvento = sEvento2
                    fESOPainelComunicacaoResumo.Show(0, Nothing)
                End If
            End If
        End With

    End Sub
#End Region

#Region "Carrega os eventos processados na Grid"
    ''' <summary>
    ''' Clears grdEventoProcessado and both counter captions before anything else, so every click
    ''' starts from an empty event grid. Events are loaded only for a bold data row whose column 0
    ''' is not blank.
    ''' </summary>
    Private Sub grdLoteProcessado_Click() Handles grdLoteProcessado.Click

        On Error GoTo goError

        grdEventoProcessado.Rows = 1
        grdEventoProcessado.Rows = 50
        lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
        lblEvtExib2.Caption = "Total de Eventos Exibidos:"

        With grdLoteProcessado

            If .Row > 0 Then
                CR77LibWS_eSocial.CR_77SelecionaLinhaGrid(grdLoteProcessado, VB6SpecialMethods.ByVal6(.Row), True)
            End If

            If .Row > 0 Then
                If .CellFontBold = True Then
                    If Trim(.TextMatrix(.Row, 0)) <> "" Then
                        ' Column 0 of the clicked lot row is the key passed to
                        ' CarregaGridEventoProcessado. That method is expected to fill
                        ' grdEventoProcessado and the captions that were just reset.
                        Call CarregaGridEventoProcessado(.TextMatrix(.Row, 0))
                    Else
                        ' These resets repeat the ones at the top of the handler, so a bold row
                        ' with a blank key, or a row that is not bold, leaves the event grid
                        ' empty.
                        grdEventoProcessado.Rows = 1
                        grdEventoProcessado.Rows = 50
                        lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
                        lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                    End If
                Else
                    grdEventoProcessado.Rows = 1
                    grdEventoProcessado.Rows = 50
                    lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
                    lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                End If
            End If
        End With

goFim:
        Exit Sub

goError:
        Resume goFim
    End Sub
#End Region

#Region "Armazena Evento Selecionado"

    ''' <summary>
    ''' Hands the clicked data row of grdNaoEnviado to CR_77SelecionaLinhaGrid and loads no other
    ''' grid.
    ''' </summary>
    Private Sub grdNaoEnviado_Click() Handles grdNaoEnviado.Click

        On Error GoTo goError

        With grdNaoEnviado

            If .Row > 0 Then
                CR77LibWS_eSocial.CR_77SelecionaLinhaGrid(grdNaoEnviado, VB6SpecialMethods.ByVal6(.Row), True)
            End If

            If .Row > 0 Then
                If .CellFontBold = True Then

                End If
            End If
        End With

goFim:
        Exit Sub

goError:
        Resume goFim
    End Sub

#End Region
End Class
