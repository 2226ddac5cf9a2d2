' Builds and shows eSocial S-2400 beneficiary event data for this form. Dependentes walks the
' person's dependents in oDep, derives each one's flags into oEsoS2400Dep, compares them with the
' previously stored values to set a change key, and saves each record. CmdBusca_Click reads the
' event set for the entry picked in lstLista twice: first to count rows for the progress bar, then
' to fill GridHeader and highlight flagged columns. The remaining handlers read the selected grid
' row to open the dependents form, clear the column-0 pictures, toggle the deletion-selection mode
' held in idEvExcl, and start S-2400 or S-2405 XML generation.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS2400BeneficiarioEntPubl
	Inherits VB6Form
	
	''' <summary>
	''' Before calling, oFilial, F_LEGAIS.oCadPes, DataChave and HoraChave must already refer to the
	''' worker and the generation key. Idade, DLim, dFalec, dDtVerif and dNasc serve as scratch
	''' values. bAlteracaoDep returns True when any saved dependent is new or differs from its
	''' stored copy.
	''' </summary>
	Private Sub Dependentes(ByVal dset As ADODB.Recordset, ByRef bAlteracaoDep As Boolean, ByRef Idade As Integer, ByRef DLim As Date, ByRef dtRefComp As String, ByRef dFalec As String, ByRef dDtVerif As String, ByRef dNasc As String, ByRef bNaoApagaDep As Boolean)
		With oDep
			.CodPessoa = dset.Fields("mteCodPessoa").Value
			.TotalSet = True
			.MontaSet()
			bAlteracaoDep = False
			Do While .Retorno = 0
                ' Dependents with an empty or "00" eSocial type are not saved, but the loop still
                ' advances past them at LeProximo.
                If .ESTpDepESocial <> "" And .ESTpDepESocial <> "00" Then
                    With oEsoS2400Dep
                        .DataGeracao = DataChave
                        .HoraGeracao = HoraChave
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = dset.Fields("mteCodPessoa").Value
                        .chvIdentificacao = dset.Fields("mteCodPessoa").Value
                        .matricula = dset.Fields("mteNroMatrExterno").Value


                        .NroDependente = oDep.NroDepend
                        ' ESO_Valida_Texto receives each text field with its eSocial size: 2 for
                        ' the type, 60 for the name and 11 for the CPF.
                        .tpDep = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.ESTpDepESocial), 2)
                        .nomeDep = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
                        .dtNascto = oDep.DataNascDep
                        .cpfDep = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.CPFNumeroDigito), 11)
                        ' Only "0" maps to "M"; any other value, including an empty one, becomes
                        ' "F".
                        .sexoDep = If(oDep.SexoDepend = "0", "M", "F")

                        If oDep.ValidoIRRF = True Then
                            ' A limit of zero or less means no age cap, so a dependent valid for
                            ' IRRF is always "S".
                            If oDep.IdadeLimiteIRRF > 0 Then
                                Idade = oDep.IdadeLimiteIRRF
                                ' DLim is the reference date minus the limit in years. With a
                                ' limit of 21, a dependent born on or after that date is "S"; one
                                ' born a day earlier is "N".
                                DLim = VB6VariantMethods.DateAdd6("yyyy", (Idade * (-1)), dtRefComp)
                                ' Comparing fixed-width yyyy/mm/dd strings as text gives
                                ' chronological order, because the most significant part comes
                                ' first.
                                If VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(DLim, "yyyy/mm/dd", 0, 0) Then
                                    .depIRRF = "S"
                                Else
                                    .depIRRF = "N"
                                End If
                            Else
                                .depIRRF = "S"
                            End If
                        Else
                            .depIRRF = "N"
                        End If

                        ' Incapacity codes 1, 2 and 3 give "S"; every other value gives "N".
                        .incFisMen = If(oDep.ESIncapFisicaMental = "1" Or oDep.ESIncapFisicaMental = "2" Or oDep.ESIncapFisicaMental = "3", "S", "N")

                        ' Starts as "N"; only ESDepPrevid = 1 can change it.
                        .depFinsPrev = "N"
                        If oDep.ESDepPrevid = 1 Then
                            ' A permanent pension dependent is "S" regardless of age or death
                            ' date.
                            If oDep.ESDepPrevidPermanente = 1 Then
                                .depFinsPrev = "S"
                            Else
                                dFalec = oDep.DtFalecimento
                                Idade = oDep.ESDepPrevidIdadeLim
                                dDtVerif = dtRefComp
                                dNasc = oDep.DataNascDep

                                ' Uses the same age window as the IRRF check but with
                                ' ESDepPrevidIdadeLim. A limit of 0 makes DLim the reference date
                                ' itself.
                                DLim = VB6VariantMethods.DateAdd6("yyyy", (Idade * (-1)), dDtVerif)
                                If VB6Methods.Format6(dNasc, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(DLim, "yyyy/mm/dd", 0, 0) Then
                                    ' Within the age window, the dependent still needs no valid
                                    ' death date, or a death date after today's system date rather
                                    ' than after the reference date.
                                    If Not VB6Methods.IsDate6(dFalec) Or (VB6Methods.IsDate6(dFalec) And VB6Methods.Format6(dFalec, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(Today, "yyyy/mm/dd", 0, 0)) Then
                                        .depFinsPrev = "S"
                                    End If
                                End If
                            End If
                        End If

                        ' A nonzero Retorno from MontaSetAnt is treated as having no stored copy,
                        ' so the record is marked "1". Otherwise the H-prefixed fields are
                        ' compared with the new values.
                        .MontaSetAnt()
                        .ChaveAlteracao = ""
                        If .Retorno <> 0 Then
                            bAlteracaoDep = True
                            .ChaveAlteracao = "1"
                        Else
                            ' Only type, name, birth date, CPF and depIRRF are compared.
                            ' Differences in sex, incFisMen or depFinsPrev do not produce "2".
                            If .tpDep <> .HtpDep Then .ChaveAlteracao = "2"
                            If .nomeDep <> .HnomeDep Then .ChaveAlteracao = "2"
                            If .dtNascto <> .HdtNascto Then .ChaveAlteracao = "2"
                            If .cpfDep <> .HcpfDep Then .ChaveAlteracao = "2"
                            If .depIRRF <> .HdepIRRF Then .ChaveAlteracao = "2"

                            If .ChaveAlteracao = "2" Then bAlteracaoDep = True
                        End If

                        ' Every processed dependent is saved, whether or not it changed.
                        .BuscaChave()
                        .Salva(1)
                    End With
                End If
                ' This LeProximo belongs to oDep from the outer With, because the inner With has
                ' already ended.
                .LeProximo()
            Loop
			' When bNaoApagaDep is False, ExcluiDependentes runs once after the loop for this
			' generation date, time, company, branch and person.
			If bNaoApagaDep = False Then
				With oEsoS2400Dep
					.DataGeracao = DataChave
					.HoraGeracao = HoraChave
					.CodEmpresa = oFilial.CodEmpresa
					.NroFilial = oFilial.NroFilial
					.chvIdentificacao = dset.Fields("mteCodPessoa").Value
					.ExcluiDependentes()
				End With
			End If
		End With
	End Sub
	
	''' <summary>
	''' lstLista.Text is read by position: characters 1–10 hold the date, 14–21 the time and 25–28
	''' the branch.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim pTotal As Double
        Dim i As Short
        Dim j As Short
        Dim n As Integer
        Dim denCat As String = ""
        Dim denVinc As String = ""
        Dim denRaca As String = ""
        Dim denEstadoCivil As String = ""

		On Error GoTo Trata_Erro

        ' Returns when nothing is selected, so the later empty-text branch is never taken.
        If lstLista.Text = "" Then Exit Sub

        i = 0
        SSTab1.Tab = 0
        If lstLista.Text = "" Then
        Else
            With oEsoS2400
                .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                .HoraGeracao = Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = Microsoft.VisualBasic.Mid(lstLista.Text, 25, 4)
                .TotalSet = True
                ' Values of mTipoAlteracao other than 1 or 2 leave TipoEvento as it was.
                If mTipoAlteracao = 1 Then
                    .TipoEvento = 1
                ElseIf mTipoAlteracao = 2 Then
                    .TipoEvento = 2
                End If
                .MontaSet()
                If .Retorno <> 0 Then
                    GoTo Sai_Rotina
                End If

                ' The first pass only counts rows. With n = 4, pTotal is 25 and row i reports i ×
                ' 25 percent.
                n = 0
                Do While .Retorno = 0
                    n = n + 1
                    .LeProximo()
                Loop

            End With
            If n <> 0 Then pTotal = 100 / n

            With oEsoS2400
                .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                .HoraGeracao = Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8)
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = Microsoft.VisualBasic.Mid(lstLista.Text, 25, 4)
                ' The second query also filters by idEvento. The count from the first pass is used
                ' only to scale the progress bar.
                .idEvento = midEvento
                .TotalSet = True
                If mTipoAlteracao = 1 Then
                    .TipoEvento = 1
                ElseIf mTipoAlteracao = 2 Then
                    .TipoEvento = 2
                End If

                .MontaSet()
                CR77LibWS_eSocial.gAbrirSomenteEvento = False

                If .Retorno <> 0 Then GoTo Sai_Rotina

                Call sMontaGrid()

                GridHeader.Redraw = False
                ' Keeps only the header row before data rows are added.
                GridHeader.Rows = 1

                Do While .Retorno = 0
                    i = i + 1

                    denEstadoCivil = ""
                    denCat = ""
                    denVinc = ""
                    ' Lookup tables are searched at indices 1–15 and 1–10. A code with no match
                    ' leaves its description blank.
                    For j = 1 To 15
                        If .ESTipoCategoria = vtESTipoCategoria(j).CodTipo Then
                            denCat = vtESTipoCategoria(j).DenTipo
                            Exit For
                        End If
                    Next
                    For j = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(j).CodTipo Then
                            denVinc = vtESTipoVinculo(j).DenTipo
                            Exit For
                        End If
                    Next

                    ' Race codes outside 1–5 show "6 - Não Informado". Marital status outside 1–5
                    ' stays blank because it is reset above.
                    Select Case .RacaCor
                        Case 1
                            denRaca = "1 - Branca"
                        Case 2
                            denRaca = "2 - Negra"
                        Case 3
                            denRaca = "3 - Parda"
                        Case 4
                            denRaca = "4 - Amarela"
                        Case 5
                            denRaca = "5 - Indígena"
                        Case Else
                            denRaca = "6 - Não Informado"
                    End Select

                    Select Case .EstadoCivil
                        Case 1
                            denEstadoCivil = "1 - Solteiro"
                        Case 2
                            denEstadoCivil = "2 - Casado"
                        Case 3
                            denEstadoCivil = "3 - Divorciado"
                        Case 4
                            denEstadoCivil = "4 - Separado"
                        Case 5
                            denEstadoCivil = "5 - Viúvo"
                    End Select
                    ' Column 0 is left blank for the selection picture. The order matters because
                    ' other handlers read cells by index: 1 date, 2 time, 3 company, 4 branch, 8
                    ' CodPessoa, 9 chvIdentificacao, 29 nomeTrab. ChaveAlteracao is last.
                    GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab _
                    & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & denCat & vbTab & denVinc & vbTab & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) _
                    & vbTab & VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .versao _
                    & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & "" & vbTab & .verProc _
                    & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & VB6Methods.Format6(.dtAlteracao, "dd/mm/yyyy", 0, 0) & vbTab & .Sexo & vbTab & denRaca & vbTab & denEstadoCivil & vbTab & .incFisMen _
                        & vbTab & VB6Methods.Format6(.dtIncFisMen, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0) & vbTab & .codMunicipioNascto & vbTab & .ufNascto & vbTab & .paisNascto _
                        & vbTab & .paisNacionalidade & vbTab & .NomeMae & vbTab & .nomePai _
                        & vbTab & .tpLogradouroEndBR & vbTab & .descLogradouroEndBR & vbTab & .nrLogradouroEndBR & vbTab & .complementoEndBR & vbTab & .bairroEndBR & vbTab & .cepEndBR _
                        & vbTab & .codMunicipioEndBR & vbTab & .ufEndBR _
                        & vbTab & .paisResidenciaEndExt & vbTab & .descLogradouroEndExt & vbTab & .nrLogradouroEndExt & vbTab & .complementoEndExt & vbTab & .bairroEndExt & vbTab & .nomeCidadeEndExt _
                        & vbTab & .codPostalEndExt _
                        & vbTab & .nrReciboRetorno _
                        & vbTab & .ChaveAlteracao, -1)


                    ' ChaveAlteracao is read one character per column: a "1" at position j colours
                    ' column j of row i yellow (OLE colour 65535). For example, "0010" colours
                    ' column 3.
                    For j = 1 To 60
                        If Mid(.ChaveAlteracao, j, 1) = "1" Then
                            GridHeader.Col = j
                            GridHeader.Row = i
                            GridHeader.CellBackColor = VB6Support.FromOleColor6(65535)
                        End If
                        ' Column 60 also gets the text "Alterou" or "Não Alterou". A key shorter
                        ' than 60 characters yields "" there, so it shows "Não Alterou".
                        If j = 60 Then
                            If Mid(.ChaveAlteracao, j, 1) = "1" Then
                                GridHeader.Col = j
                                GridHeader.Row = i
                                GridHeader.Text = "Alterou"
                                GridHeader.CellBackColor = VB6Support.FromOleColor6(65535)
                            Else
                                GridHeader.Col = j
                                GridHeader.Row = i
                                GridHeader.Text = "Não Alterou"
                            End If
                        End If

                    Next

                    oProgresso.CR_iTituloProcesso = "Carregando... "
                    oProgresso.CR_iTituloJanela = "Lendo informações"
                    oProgresso.CR_SetProgresso("Processando Registros...", i * pTotal)
                    .LeProximo()
                Loop

                ' Appends 30 blank rows. With fewer than 14 data rows, Rows is then reset to
                ' Height / 230 to size the grid to the control.
                For j = 1 To 30
                    GridHeader.AddItem("", -1)
                Next
                If i < 14 Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If
                ' Export is enabled only when at least one row was loaded.
                If i > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
            End With
            oProgresso.CR_SetProgresso("Processando Registros......", 100)
            oProgresso.CR_Termina()
            GridHeader.Redraw = True
        End If
' Every path, including errors, ends here and restores the mouse pointer.
Sai_Rotina:
        Me.MousePointer = 0
        Exit Sub

' Restores redraw and closes the progress window before showing the error, so the grid does not
' stay frozen.
Trata_Erro:
        GridHeader.Redraw = True
        oProgresso.CR_Termina()
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Sai_Rotina
        Resume
	End Sub
	
	''' <summary>
	''' With On Error Resume Next, a failure in any step is skipped silently and the form may open
	''' with partial data. Show(1) opens it modally.
	''' </summary>
	Private Sub cmdDependentes_Click() Handles cmdDependentes.Click
        On Error Resume Next
        fESOS2400BenefEntPublDep = New f77ESOS2400BenefEntPublDep
        fESOS2400BenefEntPublDep.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        fESOS2400BenefEntPublDep.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        fESOS2400BenefEntPublDep.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        fESOS2400BenefEntPublDep.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        fESOS2400BenefEntPublDep.CR_ChvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        fESOS2400BenefEntPublDep.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        fESOS2400BenefEntPublDep.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 29)
        fESOS2400BenefEntPublDep.Show(1, Nothing)

	End Sub
	
	''' <summary>
	''' Rows with an empty column 1, such as the blank padding rows, are skipped. For the others,
	''' the column-0 picture is cleared.
	''' </summary>
	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
		Dim i As Short
        With GridHeader
            For i = 1 To .Rows - 1
                .Row = i
                .Col = 1
                If .Text <> "" Then
                    .Col = 0
                    .CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        End With
	End Sub
	
	''' <summary>
	''' Toggles selection mode. Width 0 hides the picture column and disables the selection buttons;
	''' width 500 shows it and enables them.
	''' </summary>
	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
		
		If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
            Me.GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If
	End Sub

    ''' <summary>
    ''' Neither option selected means no XML is generated.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        If Me.opAlter(0).Value = True Then
            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2400", MsgBoxStyle.Information, Nothing)
            pGeraXML2400()
        ElseIf Me.opAlter(1).Value = True Then
            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2405", MsgBoxStyle.Information, Nothing)
            pGeraXML2405()
        End If
    End Sub

End Class
