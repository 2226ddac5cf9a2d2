' Fills the grdNaoEnviado grid with events that have not yet been exported, for the event codes
' the user selected in lstNaoEnviado. The selected codes are first copied into an array. Each code
' is then mapped to its data table and two descriptive column expressions, and one SELECT per code
' is joined into a single UNION query against ESO_EVENTO_CONTROLE. The result rows, sorted by
' event, date and time, are written into the grid from row 2, and the grid grows as needed. Any
' runtime error jumps to Final, which turns grid redrawing back on and closes the recordset.
Imports ADODB
Imports CR77Util

Partial Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

    ' Mostra os eventos Não enviados
    Sub CarregaGridNaoEnviado()
        ' Accumulates the whole UNION query; it stays empty when no event code is selected, and
        ' that is what triggers the early exit to Final.
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim RowGrd As Integer
        Dim x As Integer
        ' Holds the table name chosen for the current event code; despite its name, it can be any
        ' event table, not only worker tables.
        Dim vAux_TabCpf As String = ""
        Dim vAux_TabNome As String = ""
        ' Late-bound Object so the VB6-style array helpers can create and resize it; it ends up as
        ' a zero-based array of the selected event code strings.
        Dim vAux_ListaEventos As Object = Nothing
        ' Hold SQL expressions, not values: either a qualified column such as TABLE.Column or a
        ' quoted literal label that is copied into every row.
        Dim vAux_CampoChave1 As String = ""
        Dim vAux_CampoChave2 As String = ""


        ' Any error skips straight to Final through TrataErro, so the grid is never left with
        ' redrawing switched off.
        On Error GoTo TrataErro

        ' A zero ListCount counts as False, so with an empty list nothing is queried and only the
        ' cleanup at Final runs.
        If lstNaoEnviado.ListCount Then

            ' Creates an empty array with bounds 0 to -1, so UBound6 returns -1 and the query loop
            ' below runs zero times when nothing is selected.
            VBLibrary.VB6ArrayMethods.Redim6(vAux_ListaEventos, New Integer() {0, -1})

            For x = 0 To lstNaoEnviado.ListCount - 1
                If lstNaoEnviado.Selected(x) Then
                    ' Grows the array by one slot per selected item; for example, two selected
                    ' codes leave the upper bound at 1, with the codes in slots 0 and 1.
                    VBLibrary.VB6ArrayMethods.RedimPreserve6(vAux_ListaEventos, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vAux_ListaEventos, 1) + 1})
                    vAux_ListaEventos(VBLibrary.VB6ArrayMethods.UBound6(vAux_ListaEventos, 1)) = lstNaoEnviado.List(x)
                End If
            Next

            ' Shrinking to 2 rows drops every old data row while keeping rows 0 and 1; widening to
            ' 50 then adds blank rows for the new results.
            grdNaoEnviado.Rows = 2
            grdNaoEnviado.Rows = 50


            sSQL = ""

            ' Builds one SELECT per selected code; every branch must produce the same six columns,
            ' in the same order, for the UNION to be valid.
            For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(vAux_ListaEventos, 1)

                ' The default is the SQL empty-string literal, so codes that set only a table (the
                ' S-5xxx group) show a blank description.
                vAux_CampoChave1 = "''"
                vAux_CampoChave2 = "''"

                ' Maps each event code to its table and two display expressions; several worker
                ' events (S-2100, S-2190, S-2200, S-2205, S-2206, S-2300, S-2306) all read
                ' ESO_CAD_TRABALHADOR.
                If vAux_ListaEventos(x) = "S-1000" Then
                    vAux_TabCpf = "ESO_S1000_TAB_EMPREGADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".nrInscricao"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeRazao"
                ElseIf vAux_ListaEventos(x) = "S-1005" Then
                    vAux_TabCpf = "ESO_S1005_TAB_ESTABELECIMENTO"
                    vAux_CampoChave1 = vAux_TabCpf & ".tpinscestab"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrinscestab"
                ElseIf vAux_ListaEventos(x) = "S-1010" Then
                    vAux_TabCpf = "ESO_S1010_TAB_RUBRICA"
                    vAux_CampoChave1 = vAux_TabCpf & ".CodRubrica"
                    vAux_CampoChave2 = vAux_TabCpf & ".DescRubrica"
                ElseIf vAux_ListaEventos(x) = "S-1020" Then
                    vAux_TabCpf = "ESO_S1020_TAB_LOTACAO"
                    ' A quoted literal instead of a column: every S-1020 row shows the label, then
                    ' the lotação code, for example "Lotação - 123".
                    vAux_CampoChave1 = "'Lotação'"
                    vAux_CampoChave2 = vAux_TabCpf & ".Codlotacao"
                ElseIf vAux_ListaEventos(x) = "S-1030" Then
                    vAux_TabCpf = "ESO_S1030_TAB_CARGO"
                    vAux_CampoChave1 = vAux_TabCpf & ".CodCargo"
                    vAux_CampoChave2 = vAux_TabCpf & ".DescCargo"
                ElseIf vAux_ListaEventos(x) = "S-1035" Then
                    vAux_TabCpf = "ESO_S1035_CARR_PUB"
                    vAux_CampoChave1 = vAux_TabCpf & ".CodCarreira"
                    vAux_CampoChave2 = vAux_TabCpf & ".DscCarreira"
                ElseIf vAux_ListaEventos(x) = "S-1040" Then
                    vAux_TabCpf = "ESO_S1040_TAB_FUNCAOCC"
                    vAux_CampoChave1 = vAux_TabCpf & ".CodGratificacao"
                    vAux_CampoChave2 = vAux_TabCpf & ".DescFuncao"
                ElseIf vAux_ListaEventos(x) = "S-1050" Then
                    vAux_TabCpf = "ESO_S1050_TAB_HORARIO"
                    vAux_CampoChave1 = vAux_TabCpf & ".CodJornada"
                    vAux_CampoChave2 = vAux_TabCpf & ".DescJornada"
                ElseIf vAux_ListaEventos(x) = "S-1060" Then
                    vAux_TabCpf = "ESO_S1060_TAB_AMB_TRABALHO"
                    vAux_CampoChave1 = "'Código do Ambiente'"
                    vAux_CampoChave2 = vAux_TabCpf & ".CodAmbiente"
                ElseIf vAux_ListaEventos(x) = "S-1065" Then
                    vAux_TabCpf = "ESO_S1065_TAB_EQP_PROT"
                    vAux_CampoChave1 = "'Código do Equipamento'"
                    vAux_CampoChave2 = vAux_TabCpf & ".codEP"
                ElseIf vAux_ListaEventos(x) = "S-1070" Then
                    vAux_TabCpf = "ESO_S1070_TAB_PROCESSO"
                    vAux_CampoChave1 = "'Processo'"
                    vAux_CampoChave2 = vAux_TabCpf & ".NrProcesso"
                ElseIf vAux_ListaEventos(x) = "S-1080" Then
                    vAux_TabCpf = "ESO_S1080_TAB_OPERPORTUARIO"
                    vAux_CampoChave1 = "'CNPJ Operador'"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrInscOperPortuario"
                ElseIf vAux_ListaEventos(x) = "S-1200" Then
                    vAux_TabCpf = "ESO_S1200_REMUN"
                    vAux_CampoChave1 = vAux_TabCpf & ".CpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-1202" Then
                    vAux_TabCpf = "ESO_S1202_RMRPPS"
                    vAux_CampoChave1 = vAux_TabCpf & ".cpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-1207" Then
                    vAux_TabCpf = "ESO_S1207_BEN_PREV"
                    vAux_CampoChave1 = vAux_TabCpf & ".cpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-1210" Then
                    vAux_TabCpf = "ESO_S1210_PAGTO_REND_TRAB"
                    vAux_CampoChave1 = vAux_TabCpf & ".cpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-1250" Then
                    vAux_TabCpf = "ESO_S1250_MENSAL_AQS_PRODUCAO"
                    vAux_CampoChave1 = vAux_TabCpf & ".tpInscricaoAdq"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrInscricaoAdq"
                ElseIf vAux_ListaEventos(x) = "S-1260" Then
                    vAux_TabCpf = "ESO_S1260_MENSAL_COM_PRODUCAO"
                    vAux_CampoChave1 = vAux_TabCpf & ".tpInscricaoProd"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrInscricaoProd"
                ElseIf vAux_ListaEventos(x) = "S-1270" Then
                    vAux_TabCpf = "ESO_S1270_CAD_TRAB_AVUL_NP"
                    vAux_CampoChave1 = vAux_TabCpf & ".nrInscContr"
                    vAux_CampoChave2 = vAux_TabCpf & ".codLotacaoContr"
                ElseIf vAux_ListaEventos(x) = "S-1280" Then
                    vAux_TabCpf = "ESO_S1280_INFO_COMPL_PERIODIC"
                    vAux_CampoChave1 = vAux_TabCpf & ".tpInscricao"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrInscricao"
                ElseIf vAux_ListaEventos(x) = "S-1295" Then
                    vAux_TabCpf = "ESO_S1295_SOL_TOT_PAG"
                    vAux_CampoChave1 = vAux_TabCpf & ".cpfResp"
                    vAux_CampoChave2 = vAux_TabCpf & ".nmResp"
                ElseIf vAux_ListaEventos(x) = "S-1298" Then
                    vAux_TabCpf = "ESO_S1298_REABERTURA_EVENTO"
                    ' S-1298 and S-1299 both label the row with the fixed text Competência,
                    ' followed by the table's perApuracao value.
                    vAux_CampoChave1 = "'Competência'"
                    vAux_CampoChave2 = vAux_TabCpf & ".perApuracao"
                ElseIf vAux_ListaEventos(x) = "S-1299" Then
                    vAux_TabCpf = "ESO_S1299_FECHAMENTO_EVENTO"
                    vAux_CampoChave1 = "'Competência'"
                    vAux_CampoChave2 = vAux_TabCpf & ".perApuracao"
                ElseIf vAux_ListaEventos(x) = "S-1300" Then
                    vAux_TabCpf = "ESO_S1300_CONTR_SIND_PATRON"
                    vAux_CampoChave1 = vAux_TabCpf & ".cnpjSindic"
                    vAux_CampoChave2 = vAux_TabCpf & ".tpContribSind"
                ElseIf vAux_ListaEventos(x) = "S-2100" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2190" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2200" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2205" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2206" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2210" Then
                    vAux_TabCpf = "ESO_ACID_TRABALHO"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2220" Then
                    vAux_TabCpf = "ESO_MONIT_SAU_TRAB"
                    vAux_CampoChave1 = vAux_TabCpf & ".CpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2221" Then
                    vAux_TabCpf = "ESO_EXAME_TOX_TRAB"
                    vAux_CampoChave1 = vAux_TabCpf & ".CpfTrab"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2230" Then
                    vAux_TabCpf = "ESO_AFAST_TEMPORARIO"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2240" Then
                    vAux_TabCpf = "ESO_COND_AMB_TRAB"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2241" Then
                    vAux_TabCpf = "ESO_COND_INS_PER_APOS"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2245" Then
                    vAux_TabCpf = "ESO_S2245_TREI_CAP"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2250" Then
                    vAux_TabCpf = "ESO_AVISO_PREVIO"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2260" Then
                    vAux_TabCpf = "ESO_S2260_CONVTRABINTERM"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2298" Then
                    vAux_TabCpf = "ESO_REINTEGRACAO"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2299" Then
                    vAux_TabCpf = "ESO_S2299_REMUN"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".nomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2300" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2306" Then
                    vAux_TabCpf = "ESO_CAD_TRABALHADOR"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2399" Then
                    vAux_TabCpf = "ESO_S2399_REMUN"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-2400" Then
                    vAux_TabCpf = "ESO_CAD_BENEFICIARIO"
                    vAux_CampoChave1 = vAux_TabCpf & ".Matricula"
                    vAux_CampoChave2 = vAux_TabCpf & ".NomeTrab"
                ElseIf vAux_ListaEventos(x) = "S-3000" Then
                    vAux_TabCpf = "ESO_EXCLUSAO_EVENTOS"
                    vAux_CampoChave1 = "'Recibo'"
                    vAux_CampoChave2 = vAux_TabCpf & ".nrReciboEvento"
                ElseIf vAux_ListaEventos(x) = "S-5001" Then
                    ' Only the table is set for these result events, so Campo1 and Campo2 keep the
                    ' empty-literal defaults from the top of the loop.
                    vAux_TabCpf = "ESO_S5001_BASETRAB"
                ElseIf vAux_ListaEventos(x) = "S-5002" Then
                    vAux_TabCpf = "ESO_S5002_IRRF"
                ElseIf vAux_ListaEventos(x) = "S-5011" Then
                    vAux_TabCpf = "ESO_S5011_CSCC"
                ElseIf vAux_ListaEventos(x) = "S-5012" Then
                    vAux_TabCpf = "ESO_S5012_IRRF_CC"

                End If

                ' UNION also removes duplicate rows across the event tables, in addition to the
                ' DISTINCT inside each SELECT.
                If sSQL <> "" Then sSQL = sSQL & " UNION "
                sSQL = sSQL & " SELECT DISTINCT " & vAux_TabCpf & ".datageracao as DataG, "
                sSQL = sSQL & vAux_TabCpf & ".horageracao as HoraG, "
                sSQL = sSQL & " ESO_EVENTO_CONTROLE.Evento AS Evento, "
                sSQL = sSQL & " ESO_EVENTO_CONTROLE.Idchave AS IdEvento, "
                ' The chosen expression is placed in the query through fConverteSqlTexto; its
                ' output is aliased so that rows from every table share the column names Campo1
                ' and Campo2.
                sSQL = sSQL & fConverteSqlTexto(vAux_CampoChave1) & " as Campo1, "
                sSQL = sSQL & fConverteSqlTexto(vAux_CampoChave2) & " as Campo2 "
                sSQL = sSQL & " FROM " & vAux_TabCpf
                ' Links each event row to its control record through the table's idEvento column,
                ' which supplies the Evento code and the Idchave shown in the grid.
                sSQL = sSQL & " INNER JOIN ESO_EVENTO_CONTROLE ON ESO_EVENTO_CONTROLE.Idchave  = " & vAux_TabCpf & ".idEvento "
                ' The explicit Is Null test is needed because in SQL a NULL Exportado makes the <>
                ' comparisons unknown, so those rows would otherwise be dropped.
                sSQL = sSQL + " WHERE (Exportado Is Null OR (Exportado <> 'S' AND Exportado <> 'E'))" ' Para não aparecer os já exportados
                ' Doubles any single quote so the code can sit inside a SQL string literal; the
                ' codes in the branches above contain none.
                sSQL = sSQL & " AND ESO_EVENTO_CONTROLE.Evento = '" & Replace(vAux_ListaEventos(x), "'", "''") & "'"

                ' Only when the second optAmbiente option is chosen, rows are limited to the
                ' environment type in gTipoAmbAtualeSocial; that value is added to the query
                ' without quotes.
                If optAmbiente(1).Value = True Then
                    sSQL = sSQL & " AND " & vAux_TabCpf & ".tpAmb = " & gTipoAmbAtualeSocial
                End If
            Next

            ' Reached when no code was selected, so no query is run and rs stays Nothing.
            If sSQL = "" Then GoTo Final
            ' Ordinal sorting applies to the whole UNION result: column 3 is Evento, then 1 is
            ' DataG and 2 is HoraG.
            sSQL = sSQL & " ORDER BY 3 ASC, 1 ASC, 2 ASC "

            rs = ZENTATRA.BDConexao.Execute(sSQL, , 0)
            If Not rs.EOF Then
                ' Data rows start at 2, leaving rows 0 and 1 of the grid untouched.
                RowGrd = 2
                ' Stops repainting while cells are filled one at a time; it is switched back on at
                ' Final, on both the normal path and the error path.
                grdNaoEnviado.Redraw = False


                Do While Not rs.EOF

                    grdNaoEnviado.Row = RowGrd
                    ' Null fields become empty cells; a date is shown as day/month/two-digit year.
                    grdNaoEnviado.TextMatrix(RowGrd, 0) = If(IsDBNull(rs.Fields("DataG").Value), "", VBLibrary.VB6Methods.Format6(rs.Fields("DataG").Value, "dd/mm/yy", 0, 0))
                    grdNaoEnviado.TextMatrix(RowGrd, 1) = If(IsDBNull(rs.Fields("HoraG").Value), "", rs.Fields("HoraG").Value)
                    grdNaoEnviado.TextMatrix(RowGrd, 2) = If(IsDBNull(rs.Fields("Evento").Value), "", rs.Fields("Evento").Value)
                    grdNaoEnviado.TextMatrix(RowGrd, 3) = If(IsDBNull(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)
                    vAux_TabNome = ""
                    ' Builds the description as Campo1, then " - " and the trimmed Campo2, for
                    ' example "Código do Ambiente - AMB01". A null or empty Campo2 leaves only
                    ' Campo1.
                    vAux_TabNome = vAux_TabNome & If(IsDBNull(rs.Fields("Campo1").Value), "", Trim(rs.Fields("Campo1").Value))
                    If Not IsDBNull(rs.Fields("Campo2").Value) Then If rs.Fields("Campo2").Value <> "" Then vAux_TabNome = vAux_TabNome & " - " & Trim(rs.Fields("Campo2").Value)
                    grdNaoEnviado.TextMatrix(RowGrd, 4) = vAux_TabNome
                    RowGrd = RowGrd + 1
                    ' Keeps one spare row ahead of the writer; with 50 rows (0 to 49), writing row
                    ' 49 makes RowGrd 50, which is greater than 49, so Rows becomes 51.
                    If RowGrd > (grdNaoEnviado.Rows - 1) Then
                        grdNaoEnviado.Rows = RowGrd + 1
                    End If
                    rs.MoveNext()
                Loop

            End If

            ' Leaves 25 blank rows after the last filled row. When the query returned nothing,
            ' RowGrd is still 0, so the grid is cut to 25 rows.
            grdNaoEnviado.Rows = RowGrd + 25

        End If
Final:
        ' Runs on every exit path, including after errors, so the grid always repaints again.
        grdNaoEnviado.Redraw = True

        ' The recordset exists only when the query was executed, which is why it is checked before
        ' closing.
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing

        Exit Sub
TrataErro:
        ' Errors are not reported to the user; execution resumes at Final so cleanup still
        ' happens, and the grid keeps whatever rows were written before the failure.
        Resume Final

    End Sub


End Class
