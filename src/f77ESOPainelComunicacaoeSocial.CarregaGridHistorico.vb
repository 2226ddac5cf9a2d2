' Fills the event-history grid on this form with the events selected in lstEventos. For each
' selected event code it picks the source table and two descriptive columns, builds one SELECT
' joined to the protocol and event-control tables, and chains these with UNION into a single
' query. The query is run once and each record becomes a grid row starting at row 2, while success
' and failure totals go to three labels. Filters come from form state: date range, person code,
' the failure/success checkboxes, the ordering option, and the environment option, which is
' applied to each record after the query returns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports PrvCor.VB6.ConvHelper
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.SpecialMethods
Imports VBLibrary.VB6.barModule

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VB6Form

    ''' <summary>
    ''' Takes no parameters; all inputs are read from form controls and form-level values, and the
    ''' results are written to grdHistorico and to the lblCerto, lblErrado and lblTotal labels.
    ''' </summary>
    Public Sub CarregaGridHistorico()

        Dim tSQL As String = ""

        Dim rsHist As ADODB.Recordset

        Dim startRow As Integer

        ' Any error jumps to TrataErro, which shows the error message and resumes at Finaliza. The
        ' method then ends after restoring grid redraw and closing the recordset.
        On Error GoTo TrataErro
        If Me.lstEventos.ListCount <> 0 Then

            Dim aux As String = ""
            Dim i As Integer

            Dim aEvento As Object = Nothing
            ' Creates an empty array with upper bound -1, so if no list item is selected, the loop
            ' at the SQL-building step runs zero times, tSQL stays empty and the method jumps
            ' straight to Finaliza.
            VB6ArrayMethods.Redim6(aEvento, New Integer() {0, -1})

            Dim sTabela As String = ""

            Dim sCampoAux As String = ""
            Dim sCampoAux2 As String = ""

            For i = 0 To Me.lstEventos.ListCount - 1
                If Me.lstEventos.Selected(i) = True Then
                    ' Grows the array by one for each selected item, so selecting list items 1 and
                    ' 3 yields aEvento(0) and aEvento(1) holding those two codes in list order.
                    VB6ArrayMethods.RedimPreserve6(aEvento, New Integer() {0, VB6ArrayMethods.UBound6(aEvento, 1) + 1})
                    aEvento(VB6ArrayMethods.UBound6(aEvento, 1)) = Me.lstEventos.List(i)
                End If
            Next

            ' Cutting the grid to 2 rows and then growing it to 50 drops any earlier data rows and
            ' leaves blank rows below rows 0 and 1, which this method never writes.
            Me.grdHistorico.Rows = 2
            Me.grdHistorico.Rows = 50

            tSQL = ""

            For i = 0 To VB6ArrayMethods.UBound6(aEvento, 1)

                ' Both descriptive columns default to the SQL literal '' so every UNION branch has
                ' the same column list; the S-5001 to S-5012 branches keep these defaults and show
                ' an empty description.
                sCampoAux = "''"
                sCampoAux2 = "''"
                If aEvento(i) = "S-1000" Then
                    sTabela = "ESO_S1000_TAB_EMPREGADOR"
                    sCampoAux = "ESO_S1000_TAB_EMPREGADOR.nrInscricao"
                    sCampoAux2 = "ESO_S1000_TAB_EMPREGADOR.nomeRazao"
                ElseIf aEvento(i) = "S-1005" Then
                    sTabela = "ESO_S1005_TAB_ESTABELECIMENTO"
                    sCampoAux = "ESO_S1005_TAB_ESTABELECIMENTO.tpinscestab"
                    sCampoAux2 = "ESO_S1005_TAB_ESTABELECIMENTO.nrinscestab"
                ElseIf aEvento(i) = "S-1010" Then
                    sTabela = "ESO_S1010_TAB_RUBRICA"
                    sCampoAux = "ESO_S1010_TAB_RUBRICA.CodRubrica"
                    sCampoAux2 = "ESO_S1010_TAB_RUBRICA.DescRubrica"
                ElseIf aEvento(i) = "S-1020" Then
                    sTabela = "ESO_S1020_TAB_LOTACAO"
                    ' A quoted value such as this one is a constant SQL string, so every row of
                    ' this event shows the same label in CampoAux, followed by the real code from
                    ' CampoAux2.
                    sCampoAux = "'Lotação'"
                    sCampoAux2 = "ESO_S1020_TAB_LOTACAO.Codlotacao"
                ElseIf aEvento(i) = "S-1030" Then
                    sTabela = "ESO_S1030_TAB_CARGO"
                    sCampoAux = "ESO_S1030_TAB_CARGO.CodCargo"
                    sCampoAux2 = "ESO_S1030_TAB_CARGO.DescCargo"
                ElseIf aEvento(i) = "S-1035" Then
                    sTabela = "ESO_S1035_CARR_PUB"
                    sCampoAux = "ESO_S1035_CARR_PUB.CodCarreira"
                    sCampoAux2 = "ESO_S1035_CARR_PUB.DscCarreira"
                ElseIf aEvento(i) = "S-1040" Then
                    sTabela = "ESO_S1040_TAB_FUNCAOCC"
                    sCampoAux = "ESO_S1040_TAB_FUNCAOCC.CodGratificacao"
                    sCampoAux2 = "ESO_S1040_TAB_FUNCAOCC.DescFuncao"
                ElseIf aEvento(i) = "S-1050" Then
                    sTabela = "ESO_S1050_TAB_HORARIO"
                    sCampoAux = "ESO_S1050_TAB_HORARIO.CodJornada"
                    sCampoAux2 = "ESO_S1050_TAB_HORARIO.DescJornada"
                ElseIf aEvento(i) = "S-1060" Then
                    sTabela = "ESO_S1060_TAB_AMB_TRABALHO"
                    sCampoAux = "'Código do Ambiente'"
                    sCampoAux2 = "ESO_S1060_TAB_AMB_TRABALHO.CodAmbiente"
                ElseIf aEvento(i) = "S-1065" Then
                    sTabela = "ESO_S1065_TAB_EQP_PROT"
                    sCampoAux = "'Código do Equipamento'"
                    sCampoAux2 = "ESO_S1065_TAB_EQP_PROT.codEP"
                ElseIf aEvento(i) = "S-1070" Then
                    sTabela = "ESO_S1070_TAB_PROCESSO"
                    sCampoAux = "'Processo'"
                    sCampoAux2 = "ESO_S1070_TAB_PROCESSO.NrProcesso"
                ElseIf aEvento(i) = "S-1080" Then
                    sTabela = "ESO_S1080_TAB_OPERPORTUARIO"
                    sCampoAux = "'CNPJ Operador'"
                    sCampoAux2 = "ESO_S1080_TAB_OPERPORTUARIO.nrInscOperPortuario"
                ElseIf aEvento(i) = "S-1200" Then
                    sTabela = "ESO_S1200_REMUN"
                    sCampoAux = "ESO_S1200_REMUN.CpfTrab"
                    sCampoAux2 = "ESO_S1200_REMUN.NomeTrab"
                ElseIf aEvento(i) = "S-1202" Then
                    sTabela = "ESO_S1202_RMRPPS"
                    sCampoAux = "ESO_S1202_RMRPPS.cpfTrab"
                    sCampoAux2 = "ESO_S1202_RMRPPS.NomeTrab"
                ElseIf aEvento(i) = "S-1207" Then
                    sTabela = "ESO_S1207_BEN_PREV"
                    sCampoAux = "ESO_S1207_BEN_PREV.cpfTrab"
                    sCampoAux2 = "ESO_S1207_BEN_PREV.NomeTrab"
                ElseIf aEvento(i) = "S-1210" Then
                    sTabela = "ESO_S1210_PAGTO_REND_TRAB"
                    sCampoAux = "ESO_S1210_PAGTO_REND_TRAB.cpfTrab"
                    sCampoAux2 = "ESO_S1210_PAGTO_REND_TRAB.NomeTrab"
                ElseIf aEvento(i) = "S-1250" Then
                    sTabela = "ESO_S1250_MENSAL_AQS_PRODUCAO"
                    sCampoAux = "ESO_S1250_MENSAL_AQS_PRODUCAO.tpInscricaoAdq"
                    sCampoAux2 = "ESO_S1250_MENSAL_AQS_PRODUCAO.nrInscricaoAdq"
                ElseIf aEvento(i) = "S-1260" Then
                    sTabela = "ESO_S1260_MENSAL_COM_PRODUCAO"
                    sCampoAux = "ESO_S1260_MENSAL_COM_PRODUCAO.tpInscricaoProd"
                    sCampoAux2 = "ESO_S1260_MENSAL_COM_PRODUCAO.nrInscricaoProd"
                ElseIf aEvento(i) = "S-1270" Then
                    sTabela = "ESO_S1270_CAD_TRAB_AVUL_NP"
                    sCampoAux = "ESO_S1270_CAD_TRAB_AVUL_NP.nrInscContr"
                    sCampoAux2 = "ESO_S1270_CAD_TRAB_AVUL_NP.codLotacaoContr"
                ElseIf aEvento(i) = "S-1280" Then
                    sTabela = "ESO_S1280_INFO_COMPL_PERIODIC"
                    sCampoAux = "ESO_S1280_INFO_COMPL_PERIODIC.tpInscricao"
                    sCampoAux2 = "ESO_S1280_INFO_COMPL_PERIODIC.nrInscricao"

                ElseIf aEvento(i) = "S-1295" Then
                    sTabela = "ESO_S1295_SOL_TOT_PAG"
                    sCampoAux = "ESO_S1295_SOL_TOT_PAG.cpfResp"
                    sCampoAux2 = "ESO_S1295_SOL_TOT_PAG.nmResp"

                ElseIf aEvento(i) = "S-1298" Then
                    sTabela = "ESO_S1298_REABERTURA_EVENTO"
                    sCampoAux = "'Competência'"
                    sCampoAux2 = "ESO_S1298_REABERTURA_EVENTO.perApuracao"

                ElseIf aEvento(i) = "S-1299" Then
                    sTabela = "ESO_S1299_FECHAMENTO_EVENTO"
                    sCampoAux = "'Competência'"
                    sCampoAux2 = "ESO_S1299_FECHAMENTO_EVENTO.perApuracao"

                ElseIf aEvento(i) = "S-1300" Then
                    sTabela = "ESO_S1300_CONTR_SIND_PATRON"
                    sCampoAux = "ESO_S1300_CONTR_SIND_PATRON.cnpjSindic"
                    sCampoAux2 = "ESO_S1300_CONTR_SIND_PATRON.tpContribSind"

                ElseIf aEvento(i) = "S-2100" Then
                    ' Several worker events read the same table; the filter on
                    ' ESO_EVENTO_CONTROLE.Evento added later keeps each branch limited to its own
                    ' event code.
                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"
                ElseIf aEvento(i) = "S-2190" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"
                ElseIf aEvento(i) = "S-2200" Then

                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"

                ElseIf aEvento(i) = "S-2205" Then

                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"

                ElseIf aEvento(i) = "S-2206" Then

                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"

                ElseIf aEvento(i) = "S-2210" Then
                    sTabela = "ESO_ACID_TRABALHO"
                    sCampoAux = "ESO_ACID_TRABALHO.Matricula"
                    sCampoAux2 = "ESO_ACID_TRABALHO.NomeTrab"
                ElseIf aEvento(i) = "S-2220" Then
                    sTabela = "ESO_MONIT_SAU_TRAB"
                    sCampoAux = "ESO_MONIT_SAU_TRAB.CpfTrab"
                    sCampoAux2 = "ESO_MONIT_SAU_TRAB.NomeTrab"
                ElseIf aEvento(i) = "S-2221" Then
                    sTabela = "ESO_EXAME_TOX_TRAB"
                    sCampoAux = "ESO_EXAME_TOX_TRAB.CpfTrab"
                    sCampoAux2 = "ESO_EXAME_TOX_TRAB.NomeTrab"

                ElseIf aEvento(i) = "S-2230" Then
                    sTabela = "ESO_AFAST_TEMPORARIO"
                    sCampoAux = "ESO_AFAST_TEMPORARIO.Matricula"
                    sCampoAux2 = "ESO_AFAST_TEMPORARIO.NomeTrab"
                ElseIf aEvento(i) = "S-2240" Then
                    sTabela = "ESO_COND_AMB_TRAB"
                    sCampoAux = "ESO_COND_AMB_TRAB.Matricula"
                    sCampoAux2 = "ESO_COND_AMB_TRAB.NomeTrab"

                ElseIf aEvento(i) = "S-2241" Then
                    sTabela = "ESO_COND_INS_PER_APOS"
                    sCampoAux = "ESO_COND_INS_PER_APOS.Matricula"
                    sCampoAux2 = "ESO_COND_INS_PER_APOS.nomeTrab"

                ElseIf aEvento(i) = "S-2245" Then
                    sTabela = "ESO_S2245_TREI_CAP"
                    sCampoAux = "ESO_S2245_TREI_CAP.Matricula"
                    sCampoAux2 = "ESO_S2245_TREI_CAP.nomeTrab"

                ElseIf aEvento(i) = "S-2250" Then
                    sTabela = "ESO_AVISO_PREVIO"
                    sCampoAux = "ESO_AVISO_PREVIO.Matricula"
                    sCampoAux2 = "ESO_AVISO_PREVIO.nomeTrab"

                ElseIf aEvento(i) = "S-2260" Then
                    sTabela = "ESO_S2260_CONVTRABINTERM"
                    sCampoAux = "ESO_S2260_CONVTRABINTERM.Matricula"
                    sCampoAux2 = "ESO_S2260_CONVTRABINTERM.nomeTrab"

                ElseIf aEvento(i) = "S-2298" Then

                    sTabela = "ESO_REINTEGRACAO"
                    sCampoAux = "ESO_REINTEGRACAO.Matricula"
                    sCampoAux2 = "ESO_REINTEGRACAO.nomeTrab"

                ElseIf aEvento(i) = "S-2299" Then

                    sTabela = "ESO_S2299_REMUN"
                    sCampoAux = "ESO_S2299_REMUN.Matricula"
                    sCampoAux2 = "ESO_S2299_REMUN.nomeTrab"

                ElseIf aEvento(i) = "S-2300" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"
                ElseIf aEvento(i) = "S-2306" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                    sCampoAux = "ESO_CAD_TRABALHADOR.Matricula"
                    sCampoAux2 = "ESO_CAD_TRABALHADOR.NomeTrab"

                ElseIf aEvento(i) = "S-2399" Then
                    sTabela = "ESO_S2399_REMUN"
                    sCampoAux = "ESO_S2399_REMUN.Matricula"
                    sCampoAux2 = "ESO_S2399_REMUN.NomeTrab"

                ElseIf aEvento(i) = "S-2400" Then
                    sTabela = "ESO_CAD_BENEFICIARIO"
                    sCampoAux = "ESO_CAD_BENEFICIARIO.Matricula"
                    sCampoAux2 = "ESO_CAD_BENEFICIARIO.NomeTrab"

                ElseIf aEvento(i) = "S-3000" Then
                    sTabela = "ESO_EXCLUSAO_EVENTOS"
                    sCampoAux = "'Recibo'"
                    sCampoAux2 = "ESO_EXCLUSAO_EVENTOS.nrReciboEvento"

                ElseIf aEvento(i) = "S-5001" Then
                    sTabela = "ESO_S5001_BASETRAB"
                ElseIf aEvento(i) = "S-5002" Then
                    sTabela = "ESO_S5002_IRRF"
                ElseIf aEvento(i) = "S-5011" Then
                    sTabela = "ESO_S5011_CSCC"
                ElseIf aEvento(i) = "S-5012" Then
                    sTabela = "ESO_S5012_IRRF_CC"

                End If

                ' Branches are joined with UNION, which also removes identical rows across
                ' branches, on top of the DISTINCT inside each branch.
                If tSQL <> "" Then
                    tSQL = tSQL & " UNION "
                End If

                ' Column order matters: DataR and HoraR are the 6th and 7th columns, and the ORDER
                ' BY 6, 7 added after the loop sorts by reception date and then reception time.
                tSQL = tSQL & " SELECT DISTINCT " & sTabela & ".datageracao as DataG, "
                tSQL = tSQL & sTabela & ".horageracao as HoraG, "
                tSQL = tSQL & " ESO_EVENTO_CONTROLE.Evento AS Evento, "
                tSQL = tSQL & " ESO_EVENTO_CONTROLE.Idchave AS IdEvento, ESO_EVENTO_CONTROLE.NroRecibo AS Recibo, "
                tSQL = tSQL & " ESO_PROT_CONT.DataRecepcao AS DataR, ESO_PROT_CONT.HoraRecepcao AS HoraR, "
                tSQL = tSQL & fConverteSqlTexto(sCampoAux) & " as CampoAux, "
                tSQL = tSQL & fConverteSqlTexto(sCampoAux2) & " as CampoAux2 "
                tSQL = tSQL & " FROM " & sTabela
                ' Inner joins keep only table rows that have a protocol link, a protocol header
                ' and a control record, so events that were never sent to a protocol do not
                ' appear.
                tSQL = tSQL & " INNER JOIN ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.IdEvento = " & sTabela & ".idEvento "
                tSQL = tSQL & " INNER JOIN ESO_PROT_CONT ON ESO_PROT_CONT.CodProtControle = ESO_PROT_CONT_EVT.CodProtControle "
                tSQL = tSQL & " INNER JOIN ESO_EVENTO_CONTROLE ON ESO_EVENTO_CONTROLE.Idchave  = ESO_PROT_CONT_EVT.idEvento "

                tSQL = tSQL & " WHERE " & sTabela & ".exportado = 'S' "

                ' BDClasse selects the substring function name for the database in use: MID for 0,
                ' SUBSTR for 1 and 3, SUBSTRING for 2 and 4; any other value adds no company
                ' filter. The length is the company code length plus 2 for the "HP" prefix, so
                ' CodEmpresa "12" compares the first 4 characters with 'HP12'.
                If HSIS.BDClasse = 0 Then
                    tSQL = tSQL & " AND MID(ESO_PROT_CONT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ElseIf HSIS.BDClasse = 1 Then
                    tSQL = tSQL & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ElseIf HSIS.BDClasse = 2 Then
                    tSQL = tSQL & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ElseIf HSIS.BDClasse = 3 Then
                    tSQL = tSQL & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ElseIf HSIS.BDClasse = 4 Then
                    tSQL = tSQL & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                End If

                ' Single quotes in the event code are doubled so the value stays inside the SQL
                ' string literal.
                tSQL = tSQL & " AND ESO_EVENTO_CONTROLE.Evento = '" & Replace(aEvento(i), "'", "''") & "'"

                ' Each date bound is optional and inclusive; the formatted text goes to
                ' CR_FormatData along with BDClasse to build the date expression for this
                ' database.
                If Me.txeDataInicialHist.Text <> "" Then
                    tSQL = tSQL & " AND " & sTabela & ".datageracao >= " & oLib.CR_FormatData(Me.txeDataInicialHist.FormattedText, HSIS.BDClasse)
                End If

                If Me.txeDataFinalHist.Text <> "" Then
                    tSQL = tSQL & " AND " & sTabela & ".datageracao <= " & oLib.CR_FormatData(Me.txeDataFinalHist.FormattedText, HSIS.BDClasse)
                End If

                ' A nonzero lCodPessoa restricts rows to one person. Events in the first group are
                ' filtered by both registration number and CPF, events in the second group by CPF
                ' only, and any other event ignores the person filter.
                If lCodPessoa <> 0 Then
                    Select Case aEvento(i)
                        'se o evento possuir a tag matricula então deve filtrar por matricula do funcionário
                        Case "S-1200", "S-1202", "S-1207", "S-2100", "S-2190", "S-2200", "S-2205", "S-2206", "S-2210", "S-2220", "S-2221", "S-2230", "S-2240", "S-2241", "S-2245", "S-2298", "S-2299", "S-2399", "S-2400", "S-5001", "S-2260", "S-2250"

                            tSQL = tSQL & " AND " & sTabela & ".matricula = '" & Replace(oModObj.CR_f77GetMatrESocial(lCodPessoa), "'", "''") & "'"
                            tSQL = tSQL & " AND " & sTabela & ".cpftrab = '" & Replace(oModObj.CR_f77BuscaCPF(lCodPessoa), "'", "''") & "'"

                        Case "S-1210", "S-3000", "S-2300", "S-2306"
                            '-------------- 16/02/16 - 22290 -- desabilita a busca por pessoa nos eventos que não possuem a tag MATRICULA
                            tSQL = tSQL & " AND " & sTabela & ".cpftrab = '" & Replace(oModObj.CR_f77BuscaCPF(lCodPessoa), "'", "''") & "'"

                    End Select
                End If

                ' A filter applies only when exactly one checkbox is checked; both checked or both
                ' cleared show every record. A failure is a control record with a null receipt
                ' number, or also an empty one when BDClasse is not 1.
                If Not (((chkExibeFalha.Value = 1 And chkExibeSEMFalha.Value = 1) Or (chkExibeFalha.Value = 0 And chkExibeSEMFalha.Value = 0))) Then
                    If chkExibeFalha.Value = 1 And chkExibeSEMFalha.Value = 0 Then
                        tSQL = tSQL & " AND (ESO_EVENTO_CONTROLE.NroRecibo IS NULL"
                        If HSIS.BDClasse <> 1 Then
                            tSQL = tSQL & " OR ESO_EVENTO_CONTROLE.NroRecibo = '' "
                        End If
                        tSQL = tSQL & ") "
                    ElseIf chkExibeFalha.Value = 0 And chkExibeSEMFalha.Value = 1 Then
                        tSQL = tSQL & " AND ESO_EVENTO_CONTROLE.NroRecibo IS NOT NULL"
                        If HSIS.BDClasse <> 1 Then
                            tSQL = tSQL & " AND ESO_EVENTO_CONTROLE.NroRecibo <> '' "
                        End If
                    End If
                End If

            Next i

            If tSQL = "" Then GoTo Finaliza
            ' optOrdem(0) sorts oldest reception first, and any other choice sorts newest first.
            ' The clause applies to the whole UNION result.
            If Me.optOrdem(0).Value = True Then
                tSQL = tSQL & " ORDER BY 6 ASC, 7 ASC "
            Else
                tSQL = tSQL & " ORDER BY 6 DESC, 7 DESC "
            End If

            rsHist = HSIS.BDConexao.Execute(tSQL)

            Dim nTotalSucesso As Integer = 0
            Dim nTotalErro As Integer = 0

            ' Labels are reset to their bare prefixes before reading, and the numbers are appended
            ' only when the recordset has rows, so an empty result leaves the prefixes with no
            ' count.
            Me.lblCerto.Caption = "Total de Eventos com Sucesso: "
            Me.lblErrado.Caption = "Total de Eventos com Falha: "
            Me.lblTotal.Caption = "Total de Eventos Transmitidos: "

            If Not rsHist.EOF Then
                ' Data rows start at row 2. Redraw stays off while the grid fills, and Finaliza
                ' turns it back on, including after an error.
                startRow = 2
                Me.grdHistorico.Redraw = False
                Do While Not rsHist.EOF

                    'Filtra os recibos de acordo com o ambiente
                    '--------------------------------------------------------------------------
                    If optAmbiente(1).Value = True Then
                        ' When optAmbiente(1) is chosen, records whose environment, looked up from
                        ' idEvento, differs from gTipoAmbAtualeSocial are skipped. MoveNext runs
                        ' here and the jump to PROXIMO bypasses the MoveNext at the end of the
                        ' loop, so the record advances once, and skipped records are not counted.
                        If (fRetornaAmbiente(rsHist.Fields("idEvento").Value) <> gTipoAmbAtualeSocial) Then
                            rsHist.MoveNext()
                            GoTo PROXIMO
                        End If
                    End If
                    '--------------------------------------------------------------------------
                    Me.grdHistorico.Row = startRow

                    ' A null or empty receipt counts as a failure and anything else as a success;
                    ' these two counters are the only source for the totals.
                    If IsDBNull(rsHist.Fields("recibo").Value) OrElse (rsHist.Fields("recibo").Value = "") Then
                        nTotalErro = nTotalErro + 1
                    Else
                        nTotalSucesso = nTotalSucesso + 1
                    End If

                    ' Null fields become empty cells, and dates are shown as dd/mm/yy.
                    Me.grdHistorico.TextMatrix(startRow, 0) = If(IsDBNull(rsHist.Fields("DataG").Value), "", VB6Methods.Format6(rsHist.Fields("DataG").Value, "dd/mm/yy"))
                    Me.grdHistorico.TextMatrix(startRow, 1) = If(IsDBNull(rsHist.Fields("HoraG").Value), "", rsHist.Fields("HoraG").Value)
                    Me.grdHistorico.TextMatrix(startRow, 2) = If(IsDBNull(rsHist.Fields("Evento").Value), "", rsHist.Fields("Evento").Value)
                    Me.grdHistorico.TextMatrix(startRow, 3) = If(IsDBNull(rsHist.Fields("idEvento").Value), "", rsHist.Fields("idEvento").Value)
                    Me.grdHistorico.TextMatrix(startRow, 4) = If(IsDBNull(rsHist.Fields("recibo").Value), "Evento com FALHA", rsHist.Fields("recibo").Value)
                    Me.grdHistorico.TextMatrix(startRow, 5) = If(IsDBNull(rsHist.Fields("DataR").Value), "", VB6Methods.Format6(rsHist.Fields("DataR").Value, "dd/mm/yy"))
                    Me.grdHistorico.TextMatrix(startRow, 6) = If(IsDBNull(rsHist.Fields("HoraR").Value), "", rsHist.Fields("HoraR").Value)

                    aux = ""
                    ' The description joins CampoAux and CampoAux2 with " - " only when CampoAux2
                    ' is non-empty: "123" and "Salario" give "123 - Salario", while "Lotação" with
                    ' an empty CampoAux2 gives "Lotação".
                    aux = aux & If(IsDBNull(rsHist.Fields("CampoAux").Value), "", Trim(rsHist.Fields("CampoAux").Value))
                    'campo AUX
                    If Not IsDBNull(rsHist.Fields("CampoAux2").Value) Then
                        If rsHist.Fields("CampoAux2").Value <> "" Then
                            aux = aux & " - " & If(IsDBNull(rsHist.Fields("CampoAux2").Value), "", Trim(rsHist.Fields("CampoAux2").Value))
                        End If
                    End If

                    grdHistorico.TextMatrix(startRow, 7) = aux

                    ' The grid grows one row at a time once writing reaches its end. With 50 rows
                    ' (0 to 49), writing row 49 makes startRow 50, and Rows becomes 51.
                    startRow = startRow + 1
                    If startRow > (Me.grdHistorico.Rows - 1) Then
                        Me.grdHistorico.Rows = startRow + 1
                    End If
                    If startRow > (Me.grdHistorico.Rows - 1) Then
                        Me.grdHistorico.Rows = startRow + 1
                    End If
                    rsHist.MoveNext()
PROXIMO:
                Loop

                ' The total is the sum of the two counters, so records skipped by the environment
                ' filter are excluded.
                Me.lblCerto.Caption = Me.lblCerto.Caption & nTotalSucesso
                Me.lblErrado.Caption = Me.lblErrado.Caption & nTotalErro
                Me.lblTotal.Caption = Me.lblTotal.Caption & (nTotalSucesso + nTotalErro)

            End If

            ' Leaves 25 blank rows after the last data row. For example, 10 records fill rows 2 to
            ' 11, startRow ends at 12 and Rows becomes 37. With an empty recordset, startRow keeps
            ' its initial 0 and the grid gets 25 rows.
            Me.grdHistorico.Rows = startRow + 25

        End If

' Reached by normal completion, by the early jump when no SQL was built, and by Resume from the
' error handler, so cleanup runs on every path.
Finaliza:
        Me.grdHistorico.Redraw = True
        ' rsHist is still Nothing when no event was selected or the query never ran, which is why
        ' it is checked before Close.
        If Not rsHist Is Nothing Then
            rsHist.Close()
        End If
        rsHist = Nothing

        Exit Sub

TrataErro:
        ' Resume Finaliza clears the error state and continues into cleanup, so the grid is
        ' redrawn after the message is shown.
        VB.MsgBox("Erro ao carregar o histórico de eventos: " & VB.Err.Description, VB.MsgBoxStyle.Exclamation)
        Resume Finaliza

    End Sub

End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
