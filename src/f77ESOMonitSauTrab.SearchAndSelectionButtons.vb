' Loads the records of one generation batch, picked in lstLista, into GridHeader and drives the
' actions on that grid. CmdBusca_Click reads from oEsoMonitSau when mTipoEvento is 1 and from
' oEsoExameToxTrab otherwise. Both paths write rows with the same 51-column layout, so column 17
' holds Exportado and column 50 holds nrReciboRetorno in either mode. cmdSelecionaTodos_Click and
' cmdExames_Click read cells by fixed column index, so any change to the AddItem column order must
' be made in those handlers too.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports System.Security.Permissions
Imports System.ComponentModel

Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Receives the return value of CR77Lib.oErr.CR_ExibeErros in the search error handler.
    ''' </summary>
    Dim X As Short
    ''' <summary>
    ''' Code-to-description table for the category column. CmdBusca_Click searches indexes 1 to 10,
    ''' so the array must reach index 10 before a search runs.
    ''' </summary>
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    ''' <summary>
    ''' Code-to-description table for the bond-type column, searched over indexes 1 to 10 in the
    ''' same way as vtESTipoCategoria.
    ''' </summary>
    Dim vtESTipoVinculo() As TD_ESTipoVinculo

    ''' <summary>
    ''' Chooses the data source for CmdBusca_Click: 1 reads monitoring records, and any other value
    ''' reads toxicology exam records.
    ''' </summary>
    Dim mTipoEvento As Short

    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFED6D-8D1C-48A7-BFA5-9DFE8EB6FDE7"'
   
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		
        Dim T As String
		Dim I As Short
		Dim vCateg As String
		Dim vTpVinc As String
		Dim vTpASO As String
		Dim vResultASO As String
        Dim vASO As String

        Dim vRes As Short

        Dim sIndRecusa As String
        Dim sIndRecusaExam As String

        vASO = ""
        vRes = 1
        sIndRecusa = ""

		
		' Any failure below jumps to Erro_cmdBusca, which shows the error and resumes at
		' Fim_cmdBusca, so the mouse pointer is reset on both the success path and the error path.
		On Error GoTo Erro_cmdBusca
		
		' With nothing selected in lstLista there is no batch key to parse, so the grid is left
		' untouched.
		If lstLista.Text = "" Then Exit Sub
		
		sMontaGrid()
        T = ""
		I = 0
		SSTab1.Tab = 0
		If mTipoEvento = 1 Then
            With oEsoMonitSau
                ' The batch key is read by fixed position in the list text: characters 1–10 give
                ' the date, 14–21 the time and 25–28 the branch number. CShort raises an error,
                ' handled by Erro_cmdBusca, if those four characters are not numeric.
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))
                ' The event id filter is applied only when midEvento has a value. Otherwise the
                ' whole batch is read.
                If midEvento <> "" Then .idEvento = midEvento

                .TotalSet = True
                .MontaSet()

                ' A non-zero Retorno after MontaSet means no rows were read. In that case the grid
                ' keeps the state sMontaGrid gave it, and the buttons keep their previous enabled
                ' state.
                If .Retorno = 0 Then

                    ' Drops every row except the header, so each AddItem below appends a data row
                    ' after it.
                    GridHeader.Rows = 1
                    Do While .Retorno = 0
                        I = I + 1

                        vCateg = ""
                        vTpVinc = ""
                        vTpASO = ""
                        vResultASO = ""

                        For vRes = 1 To 10
                            ' Linear search over the table. The first matching code wins, and a
                            ' code with no match leaves the column blank.
                            If .ESTipoCategoria = vtESTipoCategoria(vRes).CodTipo Then
                                vCateg = vtESTipoCategoria(vRes).DenTipo
                                Exit For
                            End If
                        Next

                        For vRes = 1 To 10
                            If .ESTipoVinculo = vtESTipoVinculo(vRes).CodTipo Then
                                vTpVinc = vtESTipoVinculo(vRes).DenTipo
                                Exit For
                            End If
                        Next

                        ' Any tpASO other than 0, 1, 2, 3, 4 or 9 leaves the text empty.
                        ' cmdExames_Click later rebuilds the number from the leading characters of
                        ' this text.
                        Select Case .tpASO
                            Case 0
                                vTpASO = "0-Admissão"
                            Case 1
                                vTpASO = "1-Periódico"
                            Case 2
                                vTpASO = "2-Retorno"
                            Case 3
                                vTpASO = "3-Mudança Função"
                            Case 4
                                vTpASO = "4-Pontual"
                            Case 9
                                vTpASO = "9-Demissional"
                        End Select

                        Select Case .resultadoASO
                            Case 1
                                vResultASO = "1-Apto"
                            Case 2
                                vResultASO = "2-Inapto"
                        End Select

                        ' Appends the row as 51 tab-separated cells. Column 0 is left empty so
                        ' cmdSelecionaTodos_Click can place the selection picture there, and the
                        ' seven blank cells keep nrReciboRetorno in column 50.
                        GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & vCateg & vbTab & vTpVinc & vbTab & VB6.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .CodCateg & vbTab & vASO & vbTab & VB6.Format6(.dtASO, "dd/mm/yyyy", 0, 0) & vbTab & vTpASO & vbTab & vResultASO & vbTab & .cpfMedicoAso & vbTab & .nisMedicoAso & vbTab & .nomeMedico & vbTab & .nrCRM & vbTab & .ufCRM & vbTab & .cpfResponsavelMonit & vbTab & .nisResponsavelMonit & vbTab & .nomeResponsavelMonit & vbTab & .nrCRMRespMonit & vbTab & .ufCRMRespMonit & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & .nrReciboRetorno, -1)

                        .LeProximo()

                    Loop

                    ' When fewer than 14 records are read, the row count is recalculated from the
                    ' control height to pad the visible area with empty rows. For example, a
                    ' Height of 3450 gives 15 rows.
                    If I < 14 Then
                        GridHeader.Rows = GridHeader.Height / 230
                    End If

                    ' Export is offered only when at least one record was read.
                    If I > 0 Then
                        cmdExportacao.Enabled = True
                    Else
                        cmdExportacao.Enabled = False
                    End If

                    ' In monitoring mode the exams button is disabled after every search, and
                    ' nothing in this file enables it again.
                    cmdExames.Enabled = False

                End If
            End With


        Else
            With oEsoExameToxTrab
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))
                If midEvento <> "" Then .idEvento = midEvento

                .TotalSet = True
                .MontaSet()

                If .Retorno = 0 Then

                    GridHeader.Rows = 1
                    Do While .Retorno = 0
                        I = I + 1

                        vCateg = ""
                        vTpVinc = ""
                        vTpASO = ""
                        vResultASO = ""
                        vASO = ""

                        sIndRecusa = ""
                        sIndRecusaExam = ""

                        For vRes = 1 To 10
                            If .ESTipoCategoria = vtESTipoCategoria(vRes).CodTipo Then
                                vCateg = vtESTipoCategoria(vRes).DenTipo
                                Exit For
                            End If
                        Next

                        For vRes = 1 To 10
                            If .ESTipoVinculo = vtESTipoVinculo(vRes).CodTipo Then
                                vTpVinc = vtESTipoVinculo(vRes).DenTipo
                                Exit For
                            End If
                        Next


                        ' Toxicology rows leave the 11 monitoring-specific columns 32–42 blank and
                        ' put the exam data in columns 43–49, so nrReciboRetorno still lands in
                        ' column 50.
                        GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & vCateg & vbTab & vTpVinc & vbTab & VB6.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .CodCateg & vbTab & vASO & vbTab & VB6.Format6(.dtASO, "dd/mm/yyyy", 0, 0) & vbTab & vTpASO & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & VB6.Format6(.dtExameTox, "dd/mm/yyyy", 0, 0) & vbTab & .CnpjLabTox & vbTab & .CodSeqlExameTox & vbTab & .nomeMedTox & vbTab & .nrCrmTox & vbTab & .ufCrmTox & vbTab & .indRecusa & vbTab & .nrReciboRetorno, -1)

                        .LeProximo()

                    Loop

                    If I < 14 Then
                        GridHeader.Rows = GridHeader.Height / 230
                    End If

                    If I > 0 Then
                        cmdExportacao.Enabled = True
                    Else
                        cmdExportacao.Enabled = False
                    End If


                End If
            End With

        End If

		
		
Fim_cmdBusca: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro_cmdBusca:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Fim_cmdBusca
    End Sub

    Private Sub cmdExames_Click() Handles cmdExames.Click
        ' A failed conversion skips only that assignment, and the exams form still opens with
        ' whatever values were set.
        On Error Resume Next

        f77ESOMonitSauTrabExames.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOMonitSauTrabExames.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOMonitSauTrabExames.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOMonitSauTrabExames.CR_NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
        f77ESOMonitSauTrabExames.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOMonitSauTrabExames.CR_NroMatricula = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 8))
        f77ESOMonitSauTrabExames.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 27)
        f77ESOMonitSauTrabExames.CR_dtASO = GridHeader.TextMatrix(GridHeader.RowSel, 30)
        ' Keeps the leading two characters of the ASO type text. For example, "9-Demissional"
        ' gives "9-", which Val turns into 9, and an empty cell gives 0.
        f77ESOMonitSauTrabExames.CR_tpASO = CShort(Val(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 31), 2)))

        ' Opens the exams form modally, so this handler waits until it is closed.
        f77ESOMonitSauTrabExames.Show(1, Nothing)

    End Sub

    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim I As Short

        '''todas será marcada apenas as que possuirem data de envio preenchido e foram enviadas com sucesso!

        Dim J As Short
        Dim bMsg As Boolean
        Dim cTesteSelecao As String

        ' Row 0 is the header, so only rows 1 to Rows-1 are scanned.
        J = GridHeader.Rows - 1

        bMsg = False
        cTesteSelecao = ""

        For I = 1 To J
            GridHeader.Row = I
            GridHeader.Col = 50
            cTesteSelecao = GridHeader.Text

            GridHeader.Col = 17
            ' A row is marked only when column 17 is "S" and column 50, the return receipt, is not
            ' empty. Rows that were marked before are not cleared.
            If GridHeader.Text = "S" And Not cTesteSelecao = "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1
                ' Padding rows have an empty column 1 and are skipped without a message. A real
                ' record that fails the test triggers the warning, which bMsg limits to one per
                ' click.
                If Not GridHeader.Text = "" Then
                    If Not bMsg Then
                        VB6.MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        bMsg = True
                    End If
                End If
            End If
        Next I

    End Sub

    Private Sub cmdTodDes_Click(ByRef Index As Short)

        ' Passes False to sMarcaDesmarcaTodos for the list at Index.
        sMarcaDesmarcaTodos(lstDados(Index), False)

    End Sub

	Private Sub cmdTodSel_Click(ByRef Index As Short)
		
        ' Passes True to sMarcaDesmarcaTodos for the list at Index.
        sMarcaDesmarcaTodos(lstDados(Index), True)

    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		
		' This local X hides the form-level X, so the result of the error display is dropped when
		' the handler returns.
		Dim X As Short
		' Sends the error raised by the CRMATR1 control to the shared error display, passing its
		' Tipo through unchanged.
		X = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
		
	End Sub
End Class
